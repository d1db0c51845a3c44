' Searches column by column for complete plans and keeps the best ones found. Four recursive
' walkers place one candidate Stk_Lgr per column with Koltiner. Before descending they adjust the
' shared counters StatOfTask and VacAdispo, restore them on return, then reset the column's free
' cells. When the column index passes DernKoyll, the plan is scored and handed to StockerSol or
' StockerDeepSol, which keep LstSol sorted by TotEcarot and capped at My_Settings_MyxSolRet.
' NoMoreSolRequest and NoMoreTimeToWait ask the user whether to raise the solution or wait limits;
' otherwise they set StopReChe, which every walker checks on entry.
Option Explicit On
Imports System
Imports System.Collections.Generic
Imports System.Numerics
Imports System.ComponentModel
Imports System.Threading

Partial Module BBase

    Partial Public Class Kls_Yll

        '------------------------------------
        '------------------------------------
        '---------------------------------
        '---------------------------------
        '---------------------------------
        '---------------------------------
        '-----------------------------------------------------
        '-----------------------------------------------------
        '=======================================================

        ''' <summary>
        ''' Recherche de solutions: Approche BlocYll ou SansActive
        ''' </summary>
        ''' <returns>
        ''' Renvoi un Boolean TRUE quand le kol répond au besoin
        ''' </returns>
        ''' ByRef -> List(Of Integer)
        Public Function TouKol_VAD(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            ' Dispatch on OBase.OptAnalyseBlocYll: the _AB checker runs when it is set and the _SA
            ' checker otherwise. Both get the same Kol, and StcKol is passed on by reference, so
            ' either may change the caller's list.
            If OBase.OptAnalyseBlocYll Then
                Return TouKol_VAD_AB(Kol, StcKol)
            Else
                Return TouKol_VAD_SA(Kol, StcKol)
            End If
        End Function
        '=================================================================================================================
        '''' <summary>
        '''' Recherche de solutions Avancée: Approche SansActive
        '''' </summary>
        Public Function TouKolDeep_VAD_SA(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean

            ' The checks run in a fixed order and the first failure returns False, so later checks
            ' are skipped for a rejected cell.
            If RespectQuotaMax Then
                ' Placing EltKol once more must not push its count past its cap:
                ' StatOfTask(EltKol)=4 with LstQuotaMax(EltKol)=4 gives 5 > 4 and rejects, while a
                ' count of 3 passes.
                If (StatOfTask(EltKol) + 1) > LstQuotaMax(EltKol) Then Return False
            End If

            ' This test is applied only when the strict setting is on, and it depends on Kol and
            ' Lin alone, not on EltKol.
            If OBase.My_Settings_OptyStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then Return False
            End If

            ' When IndexHeure(Kol) equals DernKren - 1, this branch runs the amplitude,
            ' availability and ComptColOk_r checks but skips EstOffBanSol_Right. Every other
            ' column gets those three checks plus the right-side test.
            If IndexHeure(Kol) = DernKren - 1 Then

                If OBase.My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        Return False
                    End If
                End If

                ' VacAdispo is consulted only for rows where VADonc(Lin) is true. There the (Lin,
                ' EltKol) count must be at least 1, so 0 or a negative count rejects. The walkers
                ' lower and raise these counts around each recursive step through DecVacDis and
                ' IncVacDis.
                If VADonc(Lin) Then
                    If VacAdispo(Lin, EltKol) < 1 Then Return False
                End If

                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    Return False
                End If
            Else

                If OBase.My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        Return False
                    End If
                End If

                If VADonc(Lin) Then
                    If VacAdispo(Lin, EltKol) < 1 Then Return False
                End If

                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    Return False
                End If

                If EstOffBanSol_Right(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            ' The left-side test runs only when IndexHeure(Kol) is above PremKren, so a column
            ' whose index is PremKren or lower is never checked on its left.
            If IndexHeure(Kol) > PremKren Then
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            ' Reached only when every enabled check has passed.
            Return True
        End Function
        '=================================================================================================================
        '''' <summary>
        '''' Recherche de solutions Avancée: Approche BlocYll
        '''' </summary>
        Public Function TouKolDeep_VAD_AB(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            '''~~> Premier Point de Blocage

            If RespectQuotaMax Then
                ' Same checks, order and outcomes as TouKolDeep_VAD_SA. Each rejection also adds
                ' one to BlocOfSol(Kol, Lin, k), where k differs from check to check, so the
                ' counts show which check blocks each cell most often.
                If (StatOfTask(EltKol) + 1) > LstQuotaMax(EltKol) Then
                    BlocOfSol(Kol, Lin, 5) += 1
                    Return False
                End If
            End If

            If OBase.My_Settings_OptyStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then
                    BlocOfSol(Kol, Lin, 4) += 1
                    Return False
                End If
            End If

            If IndexHeure(Kol) = DernKren - 1 Then

                If OBase.My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If

                If VADonc(Lin) Then
                    If VacAdispo(Lin, EltKol) < 1 Then
                        BlocOfSol(Kol, Lin, 7) += 1
                        Return False
                    End If
                End If

                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    ' The slot counted here is whatever RefOfBloc holds at this moment, not a
                    ' fixed index like the other checks.
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If
            Else

                If OBase.My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If

                If VADonc(Lin) Then
                    If VacAdispo(Lin, EltKol) < 1 Then
                        BlocOfSol(Kol, Lin, 7) += 1
                        Return False
                    End If
                End If

                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If

                ' Rejections from the EstOffBanSol_Right and EstOffBanSol_Left tests return False
                ' without adding to BlocOfSol.
                If EstOffBanSol_Right(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            If IndexHeure(Kol) > PremKren Then
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            Return True
        End Function

        Public Function TouKolDeep_VAD(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            ' Same dispatch as TouKol_VAD. Both targets apply the same checks in the same order;
            ' only the _AB one records blocking counts in BlocOfSol.
            If OBase.OptAnalyseBlocYll Then
                Return TouKolDeep_VAD_AB(Kol, Lin, EltKol)
            Else
                Return TouKolDeep_VAD_SA(Kol, Lin, EltKol)
            End If
        End Function

        ''' <summary>
        ''' Takes one from VacAdispo(Lin, task) for each row of the placed line set whose value is
        ''' not Klsvac.Id_TouVa; rows holding Id_TouVa are left alone. Example: task 6 on row 2
        ''' moves VacAdispo(2, 6) from 1 to 0, so while this branch is live, VADonc rows reject task
        ''' 6 on row 2.
        ''' </summary>
        Private Sub DecVacDis(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To OBase.LiDYllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then
                    VacAdispo(Lin, KolGotRef.VidApt(Lin)) -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Exact inverse of DecVacDis. It must be called with the same Stk_Lgr after the recursive
        ''' call returns, so the counts are back to their state before that candidate.
        ''' </summary>
        Private Sub IncVacDis(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To OBase.LiDYllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then
                    VacAdispo(Lin, KolGotRef.VidApt(Lin)) += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Lowers StatOfTask once per occupied row, so a task on three rows of the line set drops
        ''' by three. It undoes IncStatOfTask after the recursion returns.
        ''' </summary>
        Private Sub DecStatOfTask(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To OBase.LiDYllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then
                    StatOfTask(KolGotRef.VidApt(Lin)) -= 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Raises the count for every occupied row, so the quota test in TouKolDeep_VAD_SA and
        ''' TouKolDeep_VAD_AB sees the tasks already placed on the current branch.
        ''' </summary>
        Private Sub IncStatOfTask(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To OBase.LiDYllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then
                    StatOfTask(KolGotRef.VidApt(Lin)) += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns True when the search must stop. The solution limit counts as reached once
        ''' NumDeSolFound is at least My_Settings_MyxSolChe; with a limit of 500 it triggers on the
        ''' 500th solution. Below the limit, in ModeDeepY, the stall test in NoMoreTimeToWait
        ''' decides instead.
        ''' </summary>
        Public Function NoMoreSolRequest() As Boolean
            Dim VoulezVous_reChercher As Long
            ' Pre-fills the dialog with the current limit as text.
            Dim MX_In_TXT_REP As String = My_Settings_MyxSolChe.ToString
            '################################################################################################################################
            If NumDeSolFound > My_Settings_MyxSolChe - 1 Then

                ' Places the dialog to the right of MorfCop, offset by StKGntLetMax, and 5 below
                ' its top. Without that form, DIAPosX and DIAPosY keep their earlier values.
                If MorfCop IsNot Nothing Then
                    DIAPosX = MorfCop.Location.X + MorfCop.Size.Width + StKGntLetMax
                    DIAPosY = MorfCop.Location.Y + 5
                End If

                MX_In_TXT_REP = MonDial_MoreSol("", Message_Attente(), Combien_de_sol_Txt, Ico_Attente, MX_In_TXT_REP)

                ' A numeric reply is the number of extra solutions to seek; anything else ends the
                ' search in the outer Else.
                If IsNumeric(MX_In_TXT_REP) Then
                    ' A reply longer than StKGntLetMax characters is replaced by the largest
                    ' increase the 1000000000 cap still allows, before CLng converts it.
                    If MX_In_TXT_REP.Length > StKGntLetMax Then
                        MX_In_TXT_REP = (1000000000L - My_Settings_MyxSolChe).ToString
                    End If
                    ' After this, the reply is handled as a Long count of extra solutions.
                    VoulezVous_reChercher = CLng(MX_In_TXT_REP)
                    ' Zero or a negative count ends the search in the inner Else, just like
                    ' non-numeric input.
                    If VoulezVous_reChercher > 0 Then
                        ' Caps the new total at 1000000000: with a limit of 500 and a reply of
                        ' 999999999, the increase shrinks to 999999500 and the limit becomes
                        ' exactly 1000000000. With a reply of 200, the limit simply becomes 700.
                        If VoulezVous_reChercher + My_Settings_MyxSolChe > 1000000000 Then VoulezVous_reChercher = 1000000000 - My_Settings_MyxSolChe
                        My_Settings_MyxSolChe += VoulezVous_reChercher
                        ' Keeps My_Settings_MyxSolRet at most one above the new limit: a limit of
                        ' 700 and a retention of 800 bring retention down to 701.
                        If My_Settings_MyxSolRet > My_Settings_MyxSolChe + 1 Then My_Settings_MyxSolRet = My_Settings_MyxSolChe + 1
                        ' Restarts the timing through KhronoYllReStart. The function then falls
                        ' through to return False, so the walk continues.
                        KhronoYllReStart()
                    Else
                        ' Both stop paths set BarreProYll_Closing and StopReChe. StopReChe makes
                        ' every walker exit on its next entry, so the remaining loops finish
                        ' quickly.
                        BarreProYll_Closing = True
                        StopReChe = True
                        Return True
                    End If
                Else
                    BarreProYll_Closing = True
                    StopReChe = True
                    Return True
                End If

            Else
                ' The stall test only runs while the solution limit has not been reached.
                If My_Settings_ModeDeepY Then
                    Return NoMoreTimeToWait()
                End If
            End If
            '################################################################################################################################
            Return False
        End Function

        ''' <summary>
        ''' Returns True when the user ends a stalled search. The search counts as stalled once
        ''' KhronoYllQuest shows more than MaxTimeForNewSol beyond TimeSinceLastSol, which
        ''' StockerDeepSol stamps at each new deep solution.
        ''' </summary>
        Public Function NoMoreTimeToWait() As Boolean
            Dim VoulezVous_reChercher As Integer
            '################################################################################################################################
            If KhronoYllQuest.ElapsedMilliseconds _
                > TimeSinceLastSol + MaxTimeForNewSol Then

                ' The default shown is MaxTimeForNewSol integer-divided by 1000, and the reply is
                ' multiplied back by 1000 below, so 90000 appears as 90 and a reply of 120 stores
                ' 120000.
                Dim RpX As String = MonDial_Stagne(VoulezVous_Continuer_Txt, La_Recherche_Stagne_Txt + vbCrLf + vbCrLf + Message_Attente(),
                                         TempsDeStagnation_Txt, (MaxTimeForNewSol \ 1000).ToString,
                                         Ico_Stagne)
                If IsNumeric(RpX) Then
                    ' A reply over five characters becomes 36000 before CInt, and any larger value
                    ' is cut to 36000 as well, so MaxTimeForNewSol never exceeds 36000000.
                    If RpX.Length > 5 Then RpX = "36000"
                    VoulezVous_reChercher = CInt(RpX)
                    If VoulezVous_reChercher > 0 Then
                        If VoulezVous_reChercher > 36000 Then VoulezVous_reChercher = 36000
                        MaxTimeForNewSol = VoulezVous_reChercher * 1000
                        ' TimeSinceLastSol and KhronoYllQuest are reset together so the next stall
                        ' window starts now. Resetting only one would compare the new elapsed time
                        ' against an old base.
                        TimeSinceLastSol = 0
                        KhronoYllQuest.Restart()
                    Else
                        ' Zero, negative and non-numeric replies all stop the search, show the
                        ' MonDial_PopUp notice and return True.
                        BarreProYll_Closing = True
                        StopReChe = True
                        MonDial_PopUp(ARRET_EN_COURS_Txt, ProgramBusy_Txt, "", Ico_Arrêt, 3)
                        Return True
                    End If
                Else
                    BarreProYll_Closing = True
                    StopReChe = True
                    MonDial_PopUp(ARRET_EN_COURS_Txt, ProgramBusy_Txt, "", Ico_Arrêt, 3)
                    Return True
                End If

            End If
            '################################################################################################################################
            Return False
        End Function

        ''' <summary>
        ''' Stores a completed plan in LstSol, which stays sorted by ascending TotEcarot, lowest
        ''' first, with at most My_Settings_MyxSolRet entries. The plan's score is SomEcarDeVisOtt,
        ''' computed by CalculEcarDeVisOtt just before this call. NumDeSolFound counts every call,
        ''' whether or not the plan is kept.
        ''' </summary>
        Private Sub StockerSol()
            '################################################################################################################################
            Dim NewSol As Stk_Sol
            Dim ModifRangForNewSol As Boolean
            '#######################################################################################################################
            NumDeSolFound += 1
            '#######################################################################################################################
            If KhronoYllQuest.ElapsedMilliseconds < SlowTime Then
                ' While KhronoYllQuest is still below SlowTime, each stored solution costs a
                ' one-millisecond pause.
                Thread.Sleep(1)
            Else
                ' The memory guard is reached only after SlowTime. Beyond one million found
                ' solutions, free memory at or below My_Settings_FreeMem sets StopReChe and shows
                ' the warning.
                If (NumDeSolFound > 1000000) AndAlso (FreeMem_Value() <= My_Settings_FreeMem) Then '1000000 = ( 1 million )
                    StopReChe = True
                    MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🖤 ⦌ : " &
                                    FreeMem_Value().ToString & " %", ARRET_CRITIQUE_Txt,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            '#######################################################################################################################
            If LstSol.Count > 0 Then
                ' A plan qualifies for a full list only by scoring strictly below the last, worst
                ' entry; a tie with it is not enough. The block below runs when this is true or
                ' the list still has room.
                ModifRangForNewSol = SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot '4 9
            Else
                ' With an empty list, any plan qualifies.
                ModifRangForNewSol = True
            End If
            '#######################################################################################################################
            If LstSol.Count < My_Settings_MyxSolRet Or ModifRangForNewSol Then '10 1  
                '###################################################################################################################
                Dim IndexNewSol As Integer = -1
                ' Stays 0 unless aggregation or mixing is on, in which case AgrégaMixtion supplies
                ' the plan's tie-break level.
                Dim NivAgregaMix As Integer = 0
                '-------------------------------------
                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    ' Finds the first entry with a larger TotEcarot. On an equal score, entries
                    ' with a higher NivAgregaMix are skipped, so the plan goes before the first
                    ' equal entry whose level is not higher; equal scores end up ordered by
                    ' descending NivAgregaMix.
                    NivAgregaMix = AgrégaMixtion(PremKoyll, DernKoyll, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For IndexOldSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IndexOldSol).TotEcarot Then '4 9
                            IndexNewSol = IndexOldSol
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(IndexOldSol).TotEcarot Then '4 0
                            If NivAgregaMix < LstSol(IndexOldSol).NivAgregaMix Then Continue For
                            IndexNewSol = IndexOldSol
                            Exit For
                        End If
                    Next
                Else
                    ' Without the tie-break, the plan goes before the first strictly larger score,
                    ' after any equal ones. Kept scores 2, 5, 9 and a new score of 4 give index 1.
                    ' -1 means the plan belongs at the end.
                    For IndexOldSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IndexOldSol).TotEcarot Then '4 9
                            IndexNewSol = IndexOldSol
                            Exit For
                        End If
                    Next
                End If
                '###################################################################################################################
                NivDeProf = DernKoyll
                '###################################################################################################################
                If LstSol.Count < My_Settings_MyxSolRet Then '1 10
                    '-----------------------------------------------------------------------------------------------------------------
                    NewSol = New Stk_Sol
                    ' Builds the stored entry from the score and the tie-break level.
                    NewSol.kolPort_InitEnModYll(SomEcarDeVisOtt, NivAgregaMix)
                    ' The insert position keeps LstSol sorted.
                    If IndexNewSol > -1 Then 'Si indexsol a été modifié alors insérer le nouveau Sol à cet endroit là
                        LstSol.Insert(IndexNewSol, NewSol)
                    Else 'Si indexsol n'a pas été modifié alors ajouter le nouveau Sol à la fin de la Liste
                        LstSol.Insert(LstSol.Count, NewSol)
                    End If
                    ' NumDeSolRet counts only growth of the list, never replacements in a full
                    ' list.
                    NumDeSolRet += 1'Il est temps d'incrémenter l'index du sol retenu
                    '-----------------------------------------------------------------------------------------------------------------


                Else
                    ' In a full list the plan is inserted and the last entry dropped, so the size
                    ' stays at My_Settings_MyxSolRet. With a limit of 3 and scores 2, 5, 9, a new
                    ' 4 gives 2, 4, 5, 9 and then 2, 4, 5.
                    If IndexNewSol > -1 Then '0 1   IndexSol est supérieur à -1 s'il a été modifié auparavant

                        NewSol = New Stk_Sol
                        NewSol.kolPort_InitEnModYll(SomEcarDeVisOtt, NivAgregaMix)
                        LstSol.Insert(IndexNewSol, NewSol)
                        LstSol.RemoveAt(LstSol.Count - 1)
                        ' When the plan becomes the new best, OldNivDeProf is set one below
                        ' NivDeProf, which was just set to DernKoyll.
                        If IndexNewSol = 0 Then OldNivDeProf = NivDeProf - 1

                    End If

                End If
                '###################################################################################################################
            End If
            '#######################################################################################################################
        End Sub

        '###################################################################################################################
        Public Sub CréerDeepSolComb(ByRef SolComb As List(Of BigInteger))
            ' Builds a key for the current plan: one BigInteger per column from PremKoyll to
            ' DernKoyll, appended to SolComb, with row Lin's IdTask in bits 32*Lin through
            ' 32*Lin+31.
            Dim a_Big_Comb As BigInteger
            '---------------------------------------------
            For Col = PremKoyll To DernKoyll
                a_Big_Comb = CType(0, BigInteger)
                For Lin = 0 To LiDYllMax - 1
                    ' Masking with &HFFFFFFFFL keeps the low 32 bits, so rows never overlap and
                    ' the sum acts as a bitwise OR; -1 becomes 4294967295. Two rows with IdTask 3
                    ' and 5 give 3 + (5 << 32) = 21474836483.
                    a_Big_Comb += New BigInteger(CLng(LLcPln(Col, Lin).IdTask) And &HFFFFFFFFL) << (32 * Lin)
                Next
                SolComb.Add(a_Big_Comb)
            Next
        End Sub

        ''' <summary>
        ''' Linear scan of LstDeepSolComb; returns True as soon as one stored key matches LstOfComb
        ''' at every column index of that stored key. The cost grows with the number of stored deep
        ''' solutions.
        ''' </summary>
        Public Function Contains_DeepSolComb(ByRef LstOfComb As List(Of BigInteger)) As Boolean
            Dim IsSame As Boolean
            For My_i = 0 To LstDeepSolComb.Count - 1
                ' Taken as equal until some column value differs.
                IsSame = True
                With LstDeepSolComb(My_i) 'solution variable de LstDeepSolComb
                    For My_j = 0 To .Count - 1 'Sélectionner
                        If LstOfComb(My_j) = .Item(My_j) Then Continue For
                        IsSame = False
                        Exit For
                    Next
                End With
                If IsSame Then
                    Return True
                End If
            Next
            Return False
        End Function
        '###################################################################################################################
        Private Sub StockerDeepSol()
            ' Keeps a deep plan only if its key is new. A duplicate returns before NumDeSolFound
            ' is counted, so the same plan reached again does not count toward the limit. The
            ' ranking that follows is the same as in StockerSol.
            Dim ModifRangForNewSol As Boolean
            Dim LstDeepSolComb_or_New_And_Clear As New List(Of BigInteger)
            '###################################################################################################################
            CréerDeepSolComb(LstDeepSolComb_or_New_And_Clear)
            ' The duplicate's key is discarded and nothing else is updated.
            If Contains_DeepSolComb(LstDeepSolComb_or_New_And_Clear) Then
                LstDeepSolComb_or_New_And_Clear.Clear() : Exit Sub
            End If
            '#######################################################################################################################
            NumDeSolFound += 1
            '#######################################################################################################################
            If KhronoYllQuest.ElapsedMilliseconds < SlowTime Then
                ' Same slow-start pause and memory guard as StockerSol.
                Thread.Sleep(1)
            Else
                If (NumDeSolFound > 1000000) AndAlso (FreeMem_Value() <= My_Settings_FreeMem) Then '1000000 = ( 1 million )
                    StopReChe = True
                    MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🤍 ⦌ : " &
                                    FreeMem_Value().ToString & " %", ARRET_CRITIQUE_Txt,
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            '###################################################################################################################
            If Not FullDeep And My_Settings_BifurY > 0 Then '2 -> 2-2
                ' With My_Settings_BifurY > 0, every BifurY-th found solution sets FullDeep; with
                ' 3, that happens at 3, 6, 9 and so on. FullDeep makes both deep walkers return on
                ' their next entry. Once FullDeep is set, this line leaves it alone.
                FullDeep = ((NumDeSolFound Mod My_Settings_BifurY) = 0)  'FullDeep => 3 -> 3-3 2-2 ...  => BlocYll
            End If
            ' Stamps this solution's time for the stall test in NoMoreTimeToWait. The new key list
            ' is then appended to LstDeepSolComb so later duplicates are caught.
            TimeSinceLastSol = CInt(KhronoYllQuest.ElapsedMilliseconds)
            '#######################################################################################################################
            LstDeepSolComb.Insert(LstDeepSolComb.Count, LstDeepSolComb_or_New_And_Clear)
            '#######################################################################################################################
            If LstSol.Count > 0 Then
                ' This threshold, the insert position and the replacement below follow the same
                ' rules as in StockerSol.
                ModifRangForNewSol = SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot '4 9
            Else
                ModifRangForNewSol = True
            End If
            '#######################################################################################################################
            If LstSol.Count < My_Settings_MyxSolRet Or ModifRangForNewSol Then '10 1  
                '###################################################################################################################
                Dim IndexNewSol As Integer = -1
                Dim NivAgregaMix As Integer = 0
                '-------------------------------------
                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    NivAgregaMix = AgrégaMixtion(PremKoyll, DernKoyll, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For IndexOldSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IndexOldSol).TotEcarot Then '4 9
                            IndexNewSol = IndexOldSol
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(IndexOldSol).TotEcarot Then '4 0
                            If NivAgregaMix < LstSol(IndexOldSol).NivAgregaMix Then Continue For
                            IndexNewSol = IndexOldSol
                            Exit For
                        End If
                    Next
                Else
                    For IndexOldSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IndexOldSol).TotEcarot Then '4 9
                            IndexNewSol = IndexOldSol
                            Exit For
                        End If
                    Next
                End If
                '###################################################################################################################
                NivDeProf = DernKoyll
                '###################################################################################################################
                Dim NewSol As Stk_Sol
                If LstSol.Count < My_Settings_MyxSolRet Then '1 10
                    '-----------------------------------------------------------------------------------------------------------------
                    NewSol = New Stk_Sol
                    NewSol.kolPort_InitEnModYll(SomEcarDeVisOtt, NivAgregaMix)
                    ' Inserts at the found index, or appends when none was found.
                    If IndexNewSol > -1 Then LstSol.Insert(IndexNewSol, NewSol) _
                    Else LstSol.Insert(LstSol.Count, NewSol)
                    ' Counts list growth only.
                    NumDeSolRet += 1
                    '-----------------------------------------------------------------------------------------------------------------
                Else
                    If IndexNewSol > -1 Then

                        NewSol = New Stk_Sol
                        NewSol.kolPort_InitEnModYll(SomEcarDeVisOtt, NivAgregaMix)
                        LstSol.Insert(IndexNewSol, NewSol)
                        LstSol.RemoveAt(LstSol.Count - 1)
                        ' Same rule as StockerSol when the plan becomes the new best.
                        If IndexNewSol = 0 Then OldNivDeProf = NivDeProf - 1

                    End If

                End If
                '###################################################################################################################
            End If
            '#######################################################################################################################
        End Sub
        '###################################################################################################################

        Private Sub ArboriKol_LIT(ByVal Koll As Integer)
            '###################################################################################################################
            If CTRL_ALT() AndAlso Not ModAll Then
                ' Depth-first walk with one call per column, recursing on Koll + 1. When
                ' CTRL_ALT() is true and ModAll is not, both flags are set. From then on, every
                ' new call returns at once, so the loops above only finish their remaining
                ' iterations.
                Arrêt_Forcé = True
                StopReChe = True
            End If
            '###################################################################################################################
            If StopReChe Then Exit Sub
            '###################################################################################################################
            If Koll > DernKoyll Then 'Terminer et gérer la solution quand prof maxi
                '-----------------------------------------------------------------------------------------------------------------
                CalculEcarDeVisOtt()
                ' A plan is complete once Koll passes DernKoyll. It is stored only if
                ' Ecartceptable holds, and ClignoStartY is set only when the search carries on.
                If Ecartceptable Then
                    StockerSol()
                    '###################################################################################################################
                    If NoMoreSolRequest() Then Exit Sub
                    '###################################################################################################################
                    ClignoStartY = True
                End If
                ' No column remains, so this branch always returns here.
                Exit Sub
            End If
            '#######################################################################################################################################
            De_Profondum_Circumspectis(Koll)
            ' Candidates are the line sets in DesKol(Koll) that pass TouKol_LIT, in their stored
            ' order, each copied into a new Stk_Lgr sized with Init(LiDYllMax - 1).
            Dim KolOkSlctd_List As New List(Of Stk_Lgr)
            For LgnOkSlct = 0 To DesKol(Koll).Count - 1 'Sélectionner
                If TouKol_LIT(Koll, DesKol(Koll)(LgnOkSlct)) Then
                    Dim KolGot_Slctd As New Stk_Lgr()
                    KolGot_Slctd.Init(LiDYllMax - 1)
                    For LgnSlct = 0 To DesKol(Koll)(LgnOkSlct).Count - 1
                        KolGot_Slctd.IniVal(LgnSlct, DesKol(Koll)(LgnOkSlct)(LgnSlct))
                    Next
                    KolOkSlctd_List.Add(KolGot_Slctd)
                End If
            Next

            If KolOkSlctd_List.Count > 0 Then
                ' Both arrays are indexed from 0 at PremKoyll: the column PremKoyll+2 trying its
                ' 3rd of 7 candidates holds 7 and 3 in slot 2.
                SolRetEnTout(Koll - PremKoyll) = KolOkSlctd_List.Count
                For i = 0 To KolOkSlctd_List.Count - 1
                    '##############################################################################################################################################
                    SolRetAtteint(Koll - PremKoyll) = i + 1
                    '################################################################################################################
                    Koltiner(Koll, KolOkSlctd_List(i))
                    ' StatOfTask is raised before descending and lowered after, so it is unchanged
                    ' when the next candidate is tried. This walker leaves VacAdispo alone.
                    If RespectQuotas Then IncStatOfTask(KolOkSlctd_List(i))
                    '################################################################################  
                    ArboriKol_LIT(Koll + 1)
                    If RespectQuotas Then DecStatOfTask(KolOkSlctd_List(i))
                    '################################################################################
                Next

                ' Cells of this column with LLibre set return to Klsvac.Id_TouVa once, after every
                ' candidate has been tried. The deep walkers do this after each candidate instead.
                For LgnVid = 0 To LiDYllMax - 1
                    With LLcPln(Koll, LgnVid)
                        If Not .LLibre Then Continue For
                        .IdTask = Klsvac.Id_TouVa
                    End With
                Next

            End If
            '#######################################################################################################################################
        End Sub

        ''' <summary>
        ''' Also returns when FullDeep is set, and takes its candidates straight from KolQuestDeep
        ''' with no TouKol test in this method. It stores through StockerDeepSol, which drops
        ''' repeated plans, and reports progress after each stored plan.
        ''' </summary>
        Private Sub ArboriKolDeep_LIT(ByVal Koll As Integer)
            '###################################################################################################################
            If CTRL_ALT() AndAlso Not ModAll Then
                Arrêt_Forcé = True
                StopReChe = True
            End If
            '###################################################################################################################
            If StopReChe OrElse FullDeep Then Exit Sub
            '###################################################################################################################
            If Koll > DernKoyll Then 'Terminer et gérer la solution quand prof maxi
                '-----------------------------------------------------------------------------------------------------------------
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerDeepSol()
                    '###################################################################################################################
                    If NoMoreSolRequest() Then Exit Sub
                    '###################################################################################################################
                    ClignoStartY = True
                    ' Reports NumDeSolRet as a percentage of My_Settings_MaxSolRet: 3 of 10 gives
                    ' 30.
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))
                End If

                Exit Sub
            End If
            '#######################################################################################################################################
            De_ProfondumDeep_Circumspectis(Koll)
            '###################################################################################################################
            If My_Settings_RelanceY>0 AndAlso KhronoYllQuest.ElapsedMilliseconds > StartRelance Then
              ' Once KhronoYllQuest passes StartRelance, the next deadline moves
              ' My_Settings_RelanceY ahead and FullDeep is set. This call still loops over its
              ' candidates, but each recursive call returns at its first check, so the whole walk
              ' unwinds. A RelanceY of 0 or less disables this.
              StartRelance = KhronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
              FullDeep=True
            End If
            '#######################################################################################################################################
            Dim TmpLgnDeep As New List(Of List(Of Integer))
            Dim KolOkSlctd_List As New List(Of Stk_Lgr)
            '-------------------------------------
            KolQuestDeep(Koll, TmpLgnDeep)
            '-------------------------------------
            For LgnOkSlct = 0 To TmpLgnDeep.Count - 1 'Sélectionner
                ' Copies each line set from KolQuestDeep into its own Stk_Lgr; TmpLgnDeep is
                ' cleared once all are copied.
                Dim KolGot_Slctd As New Stk_Lgr()
                KolGot_Slctd.Init(LiDYllMax - 1)
                For LgnSlct = 0 To TmpLgnDeep(LgnOkSlct).Count - 1
                    KolGot_Slctd.IniVal(LgnSlct, TmpLgnDeep(LgnOkSlct)(LgnSlct))
                Next
                KolOkSlctd_List.Add(KolGot_Slctd)
            Next
            TmpLgnDeep.Clear()
            '-------------------------------------
            If KolOkSlctd_List.Count > 0 Then
                For i = 0 To KolOkSlctd_List.Count - 1
                    '--------------------------------------------------------------------
                    Koltiner(Koll, KolOkSlctd_List(i))
                    ' Quota counts track the current branch and are restored right after the
                    ' recursive call.
                    If RespectQuotas Then IncStatOfTask(KolOkSlctd_List(i))
                    '----------------------------------------------------------
                    ArboriKolDeep_LIT(Koll + 1)
                    If RespectQuotas Then DecStatOfTask(KolOkSlctd_List(i))
                    ' Resets the free cells of this column after each candidate, so the next one
                    ' starts from Id_TouVa in every free cell.
                    For LgnVid = 0 To LiDYllMax - 1
                        With LLcPln(Koll, LgnVid)
                            If Not .LLibre Then Continue For
                            .IdTask = Klsvac.Id_TouVa
                        End With
                    Next
                Next
                '------------------------
            End If
            '#######################################################################################################################################
        End Sub

        Private Sub ArboriKol_VAD(ByVal Koll As Integer)
            '###################################################################################################################
            If CTRL_ALT() AndAlso Not ModAll Then
                ' Same forced stop as the LIT walker.
                Arrêt_Forcé = True
                StopReChe = True
            End If
            '###################################################################################################################
            If StopReChe Then Exit Sub
            '###################################################################################################################
            If Koll > DernKoyll Then 'Terminer et gérer la solution quand prof maxi
                '-----------------------------------------------------------------------------------------------------------------
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    ' Same completion handling as ArboriKol_LIT.
                    StockerSol()
                    '###################################################################################################################
                    If NoMoreSolRequest() Then Exit Sub
                    '###################################################################################################################
                    ClignoStartY = True
                End If
                Exit Sub
            End If
            '#######################################################################################################################################
            De_Profondum_Circumspectis(Koll)
            ' Unlike the LIT walker, candidates must pass TouKol_VAD and are explored in ascending
            ' order of TouKolLimateur, so lower values are tried first.
            Dim KolOkSlctd_List As New List(Of Stk_Lgr)
            Dim CritéesIndiv As New List(Of Single)
            Dim CritèeGot_Slctd As Single
            Dim ICrit As Integer
            For LgnOkSlct = 0 To DesKol(Koll).Count - 1 'Sélectionner
                If TouKol_VAD(Koll, DesKol(Koll)(LgnOkSlct)) Then
                    Dim KolGot_Slctd As New Stk_Lgr()
                    KolGot_Slctd.Init(LiDYllMax - 1)
                    For LgnSlct = 0 To DesKol(Koll)(LgnOkSlct).Count - 1
                        KolGot_Slctd.IniVal(LgnSlct, DesKol(Koll)(LgnOkSlct)(LgnSlct))
                    Next
                    CritèeGot_Slctd = TouKolLimateur(Koll, KolGot_Slctd)
                    ' Insertion sort: a candidate goes before the first strictly larger value, so
                    ' equal values keep their discovery order. Values 3, 1, 3, 2 end up as 1, 2,
                    ' 3, 3, with the first 3 ahead of the second.
                    ICrit = -1
                    For i = 0 To CritéesIndiv.Count - 1
                        If CritèeGot_Slctd < CritéesIndiv(i) Then
                            ICrit = i
                            Exit For
                        End If
                    Next
                    If ICrit > -1 Then
                        KolOkSlctd_List.Insert(ICrit, KolGot_Slctd)
                        CritéesIndiv.Insert(ICrit, CritèeGot_Slctd)
                    Else
                        KolOkSlctd_List.Add(KolGot_Slctd)
                        CritéesIndiv.Add(CritèeGot_Slctd)
                    End If
                End If
            Next

            If KolOkSlctd_List.Count > 0 Then
                ' Same per-depth progress slots as in ArboriKol_LIT.
                SolRetEnTout(Koll - PremKoyll) = KolOkSlctd_List.Count
                For i = 0 To KolOkSlctd_List.Count - 1
                    '##############################################################################################################################################
                    SolRetAtteint(Koll - PremKoyll) = i + 1
                    '##############################################################################################################################################
                    Koltiner(Koll, KolOkSlctd_List(i))
                    ' VacAdispo is lowered before descending so deeper checks see this column's
                    ' usage, then raised back after the return; StatOfTask follows the same
                    ' pattern when RespectQuotas is set.
                    DecVacDis(KolOkSlctd_List(i))
                    If RespectQuotas Then IncStatOfTask(KolOkSlctd_List(i))
                    '------------------------
                    ArboriKol_VAD(Koll + 1)
                    '------------------------
                    IncVacDis(KolOkSlctd_List(i))
                    If RespectQuotas Then DecStatOfTask(KolOkSlctd_List(i))
                    '------------------------
                Next

                ' Free cells return to Id_TouVa once, after all candidates, as in ArboriKol_LIT.
                For LgnVid = 0 To LiDYllMax - 1
                    With LLcPln(Koll, LgnVid)
                        If Not .LLibre Then Continue For
                        .IdTask = Klsvac.Id_TouVa
                    End With
                Next

            End If
            '#######################################################################################################################################
        End Sub

        ''' <summary>
        ''' Follows ArboriKolDeep_LIT's flow, FullDeep exit and relaunch timer included, and adds
        ''' the VacAdispo bookkeeping of ArboriKol_VAD. Candidates from KolQuestDeep are tried in
        ''' the order given, without sorting.
        ''' </summary>
        Private Sub ArboriKolDeep_VAD(ByVal Koll As Integer)
            '###################################################################################################################
            If CTRL_ALT() AndAlso Not ModAll Then
                Arrêt_Forcé = True
                StopReChe = True
            End If
            '###################################################################################################################
            If StopReChe OrElse FullDeep Then Exit Sub
            '###################################################################################################################
            If Koll > DernKoyll Then 'Terminer et gérer la solution quand prof maxi
                '-----------------------------------------------------------------------------------------------------------------
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    ' Repeated plans are dropped inside StockerDeepSol.
                    StockerDeepSol()
                    '###################################################################################################################
                    If NoMoreSolRequest() Then Exit Sub
                    '###################################################################################################################
                    ClignoStartY = True
                    ' Same percentage report as ArboriKolDeep_LIT.
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))
                End If

                Exit Sub
            End If
            '#######################################################################################################################################
            De_ProfondumDeep_Circumspectis(Koll)
            '###################################################################################################################
            If My_Settings_RelanceY>0 AndAlso KhronoYllQuest.ElapsedMilliseconds > StartRelance Then
              ' Same relaunch rule: the deadline moves ahead and the walk unwinds through
              ' FullDeep.
              StartRelance = KhronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
              FullDeep=True
            End If
            '#######################################################################################################################################
            Dim TmpLgnDeep As New List(Of List(Of Integer))
            Dim KolOkSlctd_List As New List(Of Stk_Lgr)
            '------------------------
            KolQuestDeep(Koll, TmpLgnDeep)
            '------------------------
            For LgnOkSlct = 0 To TmpLgnDeep.Count - 1 'Sélectionner
                ' Each line set from KolQuestDeep becomes its own Stk_Lgr.
                Dim KolGot_Slctd As New Stk_Lgr()
                KolGot_Slctd.Init(LiDYllMax - 1)
                For LgnSlct = 0 To TmpLgnDeep(LgnOkSlct).Count - 1
                    KolGot_Slctd.IniVal(LgnSlct, TmpLgnDeep(LgnOkSlct)(LgnSlct))
                Next
                KolOkSlctd_List.Add(KolGot_Slctd)
            Next
            TmpLgnDeep.Clear()
            '------------------------
            If KolOkSlctd_List.Count > 0 Then
                For i = 0 To KolOkSlctd_List.Count - 1
                    '------------------------
                    Koltiner(Koll, KolOkSlctd_List(i))
                    ' The decrement before the recursive call and the increment after it must use
                    ' the same Stk_Lgr to keep the counts balanced.
                    DecVacDis(KolOkSlctd_List(i))
                    If RespectQuotas Then IncStatOfTask(KolOkSlctd_List(i))
                    '------------------------
                    ArboriKolDeep_VAD(Koll + 1)
                    '------------------------
                    IncVacDis(KolOkSlctd_List(i))
                    If RespectQuotas Then DecStatOfTask(KolOkSlctd_List(i))
                    '------------------------
                    For LgnVid = 0 To LiDYllMax - 1
                        With LLcPln(Koll, LgnVid)
                            If Not .LLibre Then Continue For
                            .IdTask = Klsvac.Id_TouVa
                        End With
                    Next
                Next
                '------------------------
            End If
            '#######################################################################################################################################
        End Sub

        ''' <summary>
        ''' Rebuilds PrsPln(Col) from the lstGnt entry chosen by IdGnt_Col(Col), with one
        ''' Klsvac.Index_LstVak lookup per request name, in request order, NbrDeReq entries in all.
        ''' </summary>
        Public Sub INIT_PrsPln(ByVal Col As Integer)
            ' Clearing first lets the method be called again for the same column without piling up
            ' entries.
            PrsPln(Col).Clear()
            For Gt = 0 To Klsgnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsPln(Col).Add(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(Col)).PrsReq(Gt).NomReq))
            Next
        End Sub

    End Class

End Module
