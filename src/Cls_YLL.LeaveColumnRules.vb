' Checks proposed task assignments for a planning grid (LLcPln, indexed by column and line)
' against quota, neighbour, weekend and availability rules, then stores accepted solutions in a
' ranked list. TouKol_VAD checks a whole column StcKol and TouKolDeep_VAD checks a single cell;
' each one uses OptAnalyseBlocYll to choose between an _AB variant and an _SA variant, and the
' shown _AB variants add one to a BlocOfSol counter for the rule that rejected a line. The Inc/Dec
' helpers add or remove one column's tasks from StatOfTask and VacAdispo, which are the counts the
' quota and availability checks read. StockerSol and StockerDeepSol keep solutions in LstSol
' ranked by TotEcarot, and the deep version first discards repeats by means of packed BigInteger
' keys. NoMoreSolRequest and NoMoreTimeToWait ask the user whether to keep searching and raise
' StopReChe when the answer is no.
Imports System.Numerics
Imports System.Threading

Partial Module OBase

#Region "Classe_Cls_YLL"

    Partial Public Class Cls_YLL

        ''' <summary>
        ''' Checks column IdCol, where StcKol(i) is the task proposed for line i, and returns False
        ''' at the first broken rule. For most rules it first adds one to BlocOfSol(IdCol, line,
        ''' category); the Off/Ban/Sol checks add nothing here. A line is tested only when DgtLib(i)
        ''' and LLcPln(IdCol, i).Planif are both set. TouVa entries skip the per-task rules but
        ''' still face the TouVa-count rules. The order is fixed: quota on all lines, then left
        ''' Off/Ban/Sol on all lines, then weekday rules line by line. A column that breaks several
        ''' rules is therefore charged only to the first one.
        ''' </summary>
        Public Function TouKol_VAD_AB(IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            'Controles sui impactent toutes les colonnes
            If RespectQuotaMax Then
                ' Works on a copy so that a task placed on several lines of this column is counted
                ' cumulatively while StatOfTask stays unchanged. Example: with StatOfTask(3)=4,
                ' LstQuotaMax(3)=5 and task 3 on two lines, the first line passes (5 ≤ 5) and the
                ' second is rejected (6 > 5).
                Dim StatOfTaskTmp As New List(Of Integer)
                StatOfTaskTmp.InsertRange(0, StatOfTask) 'To avoid sending StatOfTask in ByRef (unless when modified)
                For i = 0 To LiDYllMax - 1
                    If Not StcKol(i) = ClsVac.Id_TouVa Then
                        ' VB And evaluates both operands, so LLcPln(IdCol, i) is read even when
                        ' DgtLib(i) is False; every line index must therefore be valid in both.
                        If DgtLib(i) And LLcPln(IdCol, i).Planif Then
                            If Not StatOfTaskTmp(StcKol(i)) + 1 <= LstQuotaMax(StcKol(i)) Then
                                BlocOfSol(IdCol, i, 5) += 1
                                Return False
                            Else
                                StatOfTaskTmp(StcKol(i)) = StatOfTaskTmp(StcKol(i)) + 1 'Incrémenter la StatOfTash temporaire
                            End If
                        End If
                    End If
                Next
                StatOfTaskTmp.Clear()
            End If

            'Controles qui impactent à la fois l'actuel col et/ou le Précédent
            For i = 0 To LiDYllMax - 1
                If Not StcKol(i) = ClsVac.Id_TouVa Then 'TouVa et VacBlo vide ne peut accepter row
                    If DgtLib(i) And LLcPln(IdCol, i).Planif Then 'Line activ?
                        ' This runs for all lines before any weekday rule, and a rejection here
                        ' adds nothing to BlocOfSol in this method.
                        If EstOffBanSol_Left(IdCol, i, StcKol(i)) Then
                            Return False
                        End If
                    End If
                End If
            Next



            ' The weekday of the column's date in JrsPln picks the rule set. Sunday adds the
            ' weekend-block rules, the TouVa-zone rules and pairing with the preceding column.
            ' Saturday adds the block rules under FullWE and, on the last searched column, pairing
            ' with the following column. Other days keep only the common rules.
            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday
                    For j = 0 To LiDYllMax - 1
                        If DgtLib(j) And (LLcPln(IdCol, j).Planif) Then 'Line activ?
                            ' On Sundays the minimum check ComptColOk_r_MinHeb runs for every
                            ' active line, TouVa included, and before the per-task rules, so
                            ' category 1 is charged first.
                            If My_Settings_OptyMinARéal Then 'Plancher ↕, Min Heb
                                If Not ComptColOk_r_MinHeb(IdCol, j, StcKol(j)) Then
                                    BlocOfSol(IdCol, j, 1) += 1
                                    Return False
                                End If
                            End If

                            If StcKol(j) <> ClsVac.Id_TouVa Then 'TouVa et VacBlo vide ne peut accepter row
                                ' The category charged here is whatever RefOfBloc holds when the
                                ' check fails, not a fixed index.
                                If Not ComptColOk_r(IdCol, j, StcKol(j)) Then
                                    BlocOfSol(IdCol, j, RefOfBloc) += 1
                                    Return False
                                End If

                                If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                                    If TropDeWECT_SurZon(IdCol, j) Then
                                        BlocOfSol(IdCol, j, Bloc_MaxWECT) += 1
                                        Return False
                                    End If
                                End If

                                If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                                    If TropDeWET(IdCol, j) Then
                                        BlocOfSol(IdCol, j, 10) += 1
                                        Return False
                                    End If
                                End If

                                ' VacAdispo(line, task) is the remaining availability that
                                ' DecVacDis lowers; a value below 1 rejects the task only on lines
                                ' where VADonc is set.
                                If VADonc(j) Then
                                    If VacAdispo(j, StcKol(j)) < 1 Then
                                        BlocOfSol(IdCol, j, 7) += 1
                                        Return False
                                    End If
                                End If

                                If EstOffBanSol_Right(IdCol, j, StcKol(j)) Then
                                    Return False
                                End If
                            Else
                                'Check TouVa Line between the previous and the current Sunday
                                If My_Settings_OptyMaxDeTouVa Then
                                    ' TouVa lines on a Sunday face both the TouVa count limit and,
                                    ' below, the WELC zone limit.
                                    If TropDeTouVa(IdCol, j) Then
                                        BlocOfSol(IdCol, j, 4) += 1
                                        Return False
                                    End If
                                End If

                                'Check TouVa Line between the LstWeek of Prev Month and selected Sunday
                                If My_Settings_OptyMaxDeWELC Then
                                    ' The double negation reduces to: the line's current LLcPln
                                    ' task is TouVa, or the line is LLibre. Only then is the zone
                                    ' that starts at the previous month's last week counted.
                                    If Not (Not LLcPln(IdCol, j).IdTask = ClsVac.Id_TouVa And Not LLcPln(IdCol, j).LLibre) Then
                                        If TropDeWELC_Zon(IdCol, j) Then
                                            BlocOfSol(IdCol, j, 12) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                            End If
                            If Opt_UNIWE Then
                                ' Reads column IdCol - 1, so a Sunday column needs a preceding
                                ' column in LLcPln. A task that differs from the neighbour's
                                ' passes only when neither of the two is TouVa. For example, task
                                ' 4 next to task 7 passes, while TouVa next to task 7 fails with
                                ' category 9.
                                If Not (LLcPln(IdCol - 1, j).IdTask = StcKol(j)) Then
                                    If (LLcPln(IdCol - 1, j).IdTask = ClsVac.Id_TouVa Or StcKol(j) = ClsVac.Id_TouVa) Then
                                        BlocOfSol(IdCol, j, 9) += 1
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    Next j


                Case DayOfWeek.Saturday

                    For j = 0 To LiDYllMax - 1
                        If DgtLib(j) And (LLcPln(IdCol, j).Planif) Then 'Line activ?

                            If StcKol(j) <> ClsVac.Id_TouVa Then 'TouVa et VacBlo vide ne peut accepter row
                                If Not ComptColOk_r(IdCol, j, StcKol(j)) Then
                                    BlocOfSol(IdCol, j, RefOfBloc) += 1
                                    Return False
                                End If

                                ' Without FullWE, the WECT and WET block limits are checked only
                                ' on Sunday columns.
                                If My_Settings_FullWE Then
                                    If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                                        If TropDeWECT_SurZon(IdCol, j) Then
                                            BlocOfSol(IdCol, j, Bloc_MaxWECT) += 1
                                            Return False
                                        End If
                                    End If

                                    If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                                        If TropDeWET(IdCol, j) Then
                                            BlocOfSol(IdCol, j, 10) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                                If VADonc(j) Then
                                    If VacAdispo(j, StcKol(j)) < 1 Then
                                        BlocOfSol(IdCol, j, 7) += 1
                                        Return False
                                    End If
                                End If

                                If EstOffBanSol_Right(IdCol, j, StcKol(j)) Then
                                    Return False
                                End If

                            Else

                                ' Outside Sunday, TouVa lines face only the TouVa count limit.
                                If My_Settings_OptyMaxDeTouVa Then
                                    If TropDeTouVa(IdCol, j) Then
                                        BlocOfSol(IdCol, j, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If
                            ' DernKoyll is the last searched column, and IdCol + 1 lies beyond
                            ' PremKoyll..DernKoyll, so its task is read as already fixed. The
                            ' weekend pairing is checked from the Saturday side because the Sunday
                            ' side is never checked by this search.
                            If IdCol = DernKoyll Then
                                If Opt_UNIWE Then
                                    If Not (LLcPln(IdCol + 1, j).IdTask = StcKol(j)) Then
                                        If (LLcPln(IdCol + 1, j).IdTask = ClsVac.Id_TouVa Or StcKol(j) = ClsVac.Id_TouVa) Then
                                            BlocOfSol(IdCol, j, 9) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                                ' On the last searched column, on any weekday but Sunday, the
                                ' ComptColOk_r_MinHebPlus variant applies the minimum check and
                                ' shares category 1 with the Sunday check.
                                If My_Settings_OptyMinARéal Then 'Plancher ↕, Min Heb
                                    If Not ComptColOk_r_MinHebPlus(IdCol, j, StcKol(j)) Then
                                        BlocOfSol(IdCol, j, 1) += 1
                                        Return False
                                    End If
                                End If

                            End If

                        End If
                    Next j

                Case Else

                    For j = 0 To LiDYllMax - 1
                        If DgtLib(j) And (LLcPln(IdCol, j).Planif) Then 'Line activ?

                            If Not StcKol(j) = ClsVac.Id_TouVa Then 'TouVa et VacBlo vide ne peut accepter row
                                If Not ComptColOk_r(IdCol, j, StcKol(j)) Then
                                    BlocOfSol(IdCol, j, RefOfBloc) += 1
                                    Return False
                                End If

                                If VADonc(j) Then
                                    If VacAdispo(j, StcKol(j)) < 1 Then
                                        BlocOfSol(IdCol, j, 7) += 1
                                        Return False
                                    End If
                                End If

                                If EstOffBanSol_Right(IdCol, j, StcKol(j)) Then
                                    Return False
                                End If

                            Else
                                If My_Settings_OptyMaxDeTouVa Then
                                    If TropDeTouVa(IdCol, j) Then
                                        BlocOfSol(IdCol, j, 4) += 1
                                        Return False
                                    End If
                                End If

                            End If
                            If IdCol = DernKoyll Then
                                If My_Settings_OptyMinARéal Then 'Plancher ↕, Min Heb
                                    If Not ComptColOk_r_MinHebPlus(IdCol, j, StcKol(j)) Then
                                        BlocOfSol(IdCol, j, 1) += 1
                                        Return False
                                    End If
                                End If
                            End If

                        End If
                    Next j
            End Select
            ' Reached only when every active line has passed every enabled rule.
            Return True
        End Function

        ''' <summary>
        ''' Entry point for the column check. When OptAnalyseBlocYll is set, the _AB variant also
        ''' counts each rejection per rule in BlocOfSol; otherwise TouKol_VAD_SA decides the result.
        ''' </summary>
        Public Function TouKol_VAD(Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            If OptAnalyseBlocYll Then
                Return TouKol_VAD_AB(Kol, StcKol)
            Else
                Return TouKol_VAD_SA(Kol, StcKol)
            End If

        End Function


        ''' <summary>
        ''' Checks a single cell, task EltKol on line Lin of column IdCol, and records nothing in
        ''' BlocOfSol. It has no active-line test, no MinHeb minimum checks and no TouVa-zone rules.
        ''' The order is quota, then left Off/Ban/Sol, then weekday rules. On Sundays the pairing
        ''' with column IdCol - 1 runs before the block limits, which reverses the column check's
        ''' order.
        ''' </summary>
        Public Function TouKolDeep_VAD_SA(IdCol As Integer, Lin As Integer, EltKol As Integer) As Boolean

            'Controles sui impactent toutes les colonnes
            If RespectQuotaMax Then
                ' One cell adds one task, so the stored count is compared directly; e.g.
                ' StatOfTask(2)=5 with LstQuotaMax(2)=5 is rejected (6 > 5). EltKol is tested here
                ' even when it is TouVa, so both lists need an entry at that index.
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    Return False
                End If
            End If


            'Controles qui ne peuvent concerner qu'un seul idCol 

            'L'Off/Ban/SolLeft impactent à gauche
            If EstOffBanSol_Left(IdCol, Lin, EltKol) Then
                Return False
            End If

            Select Case JrsPln(IdCol).DayOfWeek

                Case DayOfWeek.Sunday 'Sas 1
                    'Line activ?
                    If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                        Return False
                    End If

                    ' Same pairing rule as in the column check: a differing task next to a TouVa
                    ' on either side is refused.
                    If Opt_UNIWE Then
                        If Not (LLcPln(IdCol - 1, Lin).IdTask = EltKol) Then
                            If (LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa) Then
                                Return False
                            End If
                        End If
                    End If

                    If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                        If TropDeWECT_SurZon(IdCol, Lin) Then
                            Return False
                        End If
                    End If

                    If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                        If TropDeWET(IdCol, Lin) Then
                            Return False
                        End If
                    End If

                    If VADonc(Lin) Then
                        If VacAdispo(Lin, EltKol) < 1 Then
                            Return False
                        End If
                    End If

                    If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                        Return False
                    End If

                Case DayOfWeek.Saturday
                    '---------------------------------------------------------------------------------------------------------------------------------------------
                    If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                        Return False
                    End If
                    ' As in the column check, the block limits apply on Saturday only under
                    ' FullWE.
                    If My_Settings_FullWE Then
                        If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                            If TropDeWECT_SurZon(IdCol, Lin) Then
                                Return False
                            End If
                        End If

                        If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                            If TropDeWET(IdCol, Lin) Then
                                Return False
                            End If
                        End If
                    End If

                    If VADonc(Lin) Then
                        If VacAdispo(Lin, EltKol) < 1 Then
                            Return False
                        End If
                    End If

                    If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                        Return False
                    End If

                    ' Only the last searched column checks pairing with the following column,
                    ' which lies outside the search range.
                    If IdCol = DernKoyll Then
                        If Opt_UNIWE Then
                            If Not (LLcPln(IdCol + 1, Lin).IdTask = EltKol) Then
                                ' A TouVa on the following day or a TouVa candidate blocks a
                                ' differing task.
                                If (LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa) Then
                                    Return False
                                End If
                            End If
                        End If

                    End If

                    '---------------------------------------------------------------------------------------------------------------------------------------------
                Case Else

                    ' Weekdays other than Saturday and Sunday keep only the capacity, availability
                    ' and right-side Off/Ban/Sol rules.
                    If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                        Return False
                    End If

                    If VADonc(Lin) Then
                        If VacAdispo(Lin, EltKol) < 1 Then
                            Return False
                        End If
                    End If

                    If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                        Return False
                    End If


            End Select
            Return True
        End Function 'End Of TouKolDeep_VAD_SA

        ''' <summary>
        ''' Applies the same rule sequence as TouKolDeep_VAD_SA and adds one to BlocOfSol(IdCol,
        ''' Lin, category) using the column check's categories: 5 quota, RefOfBloc for ComptColOk_r,
        ''' 9 pairing, Bloc_MaxWECT, 10 WET, 7 availability. Off/Ban/Sol rejections add nothing
        ''' here.
        ''' </summary>
        Public Function TouKolDeep_VAD_AB(IdCol As Integer, Lin As Integer, EltKol As Integer) As Boolean
            If RespectQuotaMax Then
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    BlocOfSol(IdCol, Lin, 5) += 1
                    Return False
                End If
            End If

            'L'Off/Ban/SolLeft impactent à gauche
            If EstOffBanSol_Left(IdCol, Lin, EltKol) Then
                Return False
            Else
                ' Placing the Select inside Else only nests the weekday rules; the result is the
                ' same as after an early return.
                Select Case JrsPln(IdCol).DayOfWeek
                    Case DayOfWeek.Sunday

                        '---------------------------------------------------------------------------------------------------------------------------------------------
                        'Line activ?
                        If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                            Return False
                        End If

                        If Opt_UNIWE Then
                            If Not (LLcPln(IdCol - 1, Lin).IdTask = EltKol) Then
                                If (LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa) Then
                                    BlocOfSol(IdCol, Lin, 9) += 1
                                    Return False
                                End If
                            End If
                        End If

                        If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                            If TropDeWECT_SurZon(IdCol, Lin) Then
                                BlocOfSol(IdCol, Lin, Bloc_MaxWECT) += 1
                                Return False
                            End If
                        End If

                        If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                            If TropDeWET(IdCol, Lin) Then
                                BlocOfSol(IdCol, Lin, 10) += 1
                                Return False
                            End If
                        End If

                        If VADonc(Lin) Then
                            If VacAdispo(Lin, EltKol) < 1 Then
                                BlocOfSol(IdCol, Lin, 7) += 1
                                Return False
                            End If
                        End If

                        If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                            Return False
                        End If
                        '---------------------------------------------------------------------------------------------------------------------------------------------

                    Case DayOfWeek.Saturday
                        '---------------------------------------------------------------------------------------------------------------------------------------------
                        If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                            Return False
                        End If
                        If My_Settings_FullWE Then
                            If My.Settings.OptyMaxDeWECT Then 'Si rupture de blocs W>>CT 
                                If TropDeWECT_SurZon(IdCol, Lin) Then
                                    BlocOfSol(IdCol, Lin, Bloc_MaxWECT) += 1
                                    Return False
                                End If
                            End If

                            If My_Settings_OptyMaxDeWET Then 'Si rupture de blocs W>>ET 
                                If TropDeWET(IdCol, Lin) Then
                                    BlocOfSol(IdCol, Lin, 10) += 1
                                    Return False
                                End If
                            End If
                        End If

                        If VADonc(Lin) Then
                            If VacAdispo(Lin, EltKol) < 1 Then
                                BlocOfSol(IdCol, Lin, 7) += 1
                                Return False
                            End If
                        End If

                        If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                            Return False
                        End If

                        If IdCol = DernKoyll Then
                            If Opt_UNIWE Then
                                If Not (LLcPln(IdCol + 1, Lin).IdTask = EltKol) Then
                                    If (LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa) Then
                                        BlocOfSol(IdCol, Lin, 9) += 1
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                        '---------------------------------------------------------------------------------------------------------------------------------------------

                    Case Else

                        '---------------------------------------------------------------------------------------------------------------------------------------------
                        If Not ComptColOk_r(IdCol, Lin, EltKol) Then
                            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                            Return False
                        End If

                        If VADonc(Lin) Then
                            If VacAdispo(Lin, EltKol) < 1 Then
                                BlocOfSol(IdCol, Lin, 7) += 1
                                Return False
                            End If
                        End If

                        If EstOffBanSol_Right(IdCol, Lin, EltKol) Then
                            Return False
                        End If

                End Select
            End If

            Return True
        End Function

        ''' <summary>
        ''' Entry point for the single-cell check, choosing the counting or the plain variant by
        ''' OptAnalyseBlocYll.
        ''' </summary>
        Public Function TouKolDeep_VAD(Kol As Integer, Lin As Integer, EltKol As Integer) As Boolean

            If OptAnalyseBlocYll Then
                Return TouKolDeep_VAD_AB(Kol, Lin, EltKol)
            Else
                Return TouKolDeep_VAD_SA(Kol, Lin, EltKol)
            End If

        End Function

        ''' <summary>
        ''' Subtracts one from VacAdispo(line, task) for each line whose VidApt task is not TouVa.
        ''' IncVacDis undoes exactly this, so calling Inc after Dec on an unchanged KolGotRef
        ''' restores every count.
        ''' </summary>
        Private Sub DecVacDis(ByRef KolGotRef As Stc_Lgr)
            For dvd As Integer = 0 To LiDYllMax - 1
                If Not KolGotRef.VidApt(dvd) = ClsVac.Id_TouVa Then
                    VacAdispo(dvd, KolGotRef.VidApt(dvd)) -= 1
                End If
            Next dvd
        End Sub
        Private Sub IncVacDis(ByRef KolGotRef As Stc_Lgr)
            For dvd As Integer = 0 To LiDYllMax - 1
                If Not KolGotRef.VidApt(dvd) = ClsVac.Id_TouVa Then
                    VacAdispo(dvd, KolGotRef.VidApt(dvd)) += 1
                End If
            Next dvd
        End Sub
        ''' <summary>
        ''' Walks VidApt the same way but adjusts StatOfTask, the count both quota checks read; Dec
        ''' and Inc must stay balanced or later quota checks see wrong totals.
        ''' </summary>
        Private Sub DecStatOfTask(ByRef KolGotRef As Stc_Lgr)
            For dvd As Integer = 0 To LiDYllMax - 1
                If Not KolGotRef.VidApt(dvd) = ClsVac.Id_TouVa Then
                    StatOfTask(KolGotRef.VidApt(dvd)) -= 1
                End If
            Next dvd
        End Sub
        Private Sub IncStatOfTask(ByRef KolGotRef As Stc_Lgr)
            For dvd As Integer = 0 To LiDYllMax - 1
                If Not KolGotRef.VidApt(dvd) = ClsVac.Id_TouVa Then
                    StatOfTask(KolGotRef.VidApt(dvd)) += 1
                End If
            Next dvd
        End Sub

        ''' <summary>
        ''' Returns True when the search must stop. Once NumDeSolFound reaches
        ''' My_Settings_MyxSolChe, it asks how many more solutions to seek and offers the current
        ''' target as default. A positive answer raises the target. Zero, a negative value or a
        ''' non-number sets BarreProYll_Closing and StopReChe. Below the target, deep mode defers to
        ''' the stagnation check.
        ''' </summary>
        Public Function NoMoreSolRequest() As Boolean
            Dim MoreSolChe As Int64
            Dim RetRep As String = My_Settings_MyxSolChe.ToString

            ' For integers, NumDeSolFound > target − 1 is the same as NumDeSolFound ≥ target.
            If (NumDeSolFound > My_Settings_MyxSolChe - 1) Then
                If FormCop IsNot Nothing Then
                    ' Places the dialog 10 pixels right of FormCop's right edge and 5 pixels below
                    ' its top; without FormCop, DIAPosX and DIAPosY keep their earlier values.
                    DIAPosX = FormCop.Location.X + FormCop.Size.Width + 10
                    DIAPosY = FormCop.Location.Y + 5
                End If


                RetRep = MonDial_MoreSol("", Message_Attente(), LBase.Combien_de_sol_Txt, Ico_Attente, RetRep)
                If IsNumeric(RetRep) Then
                    ' An answer longer than 10 characters is replaced by the remaining headroom so
                    ' that CLng gets a small value; e.g. target 100 with LimMaxDeSolChe 1000 gives
                    ' 900.
                    If RetRep.Length > 10 Then RetRep = (LimMaxDeSolChe - My_Settings_MyxSolChe).ToString ' If number to long 
                    MoreSolChe = CLng(RetRep)
                    If MoreSolChe > 0 Then
                        ' Example: with target 100, limit 1000 and an answer of 950, the sum 1050
                        ' exceeds 1000, so 900 is added and the target becomes 1000.
                        If MoreSolChe + My_Settings_MyxSolChe > LimMaxDeSolChe Then MoreSolChe = LimMaxDeSolChe - My_Settings_MyxSolChe ' If number to long
                        My_Settings_MyxSolChe += MoreSolChe
                        ' Keeps the retained count at most one above the search target.
                        If My_Settings_MyxSolRet > My_Settings_MyxSolChe + 1 Then My_Settings_MyxSolRet = CInt(My_Settings_MyxSolChe + 1) 'Otherwise YllEvoluer get stuck when solfound = solChercher
                        ChronoYllReStart()
                    Else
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
                If My_Settings_ModeDeepY Then Return NoMoreTimeToWait()
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns True to stop. The dialog opens once ChronoYllQuest has run more than
        ''' MaxTimeForNewSol milliseconds past TimeSinceLastSol; e.g. with TimeSinceLastSol=12000
        ''' and MaxTimeForNewSol=30000 it appears after 42000 ms. The answer is in seconds, and the
        ''' default is the current window.
        ''' </summary>
        Public Function NoMoreTimeToWait() As Boolean
            Dim NewMaxTime As Integer
            Dim RetRep As String
            If ChronoYllQuest.ElapsedMilliseconds > (TimeSinceLastSol + MaxTimeForNewSol) Then
                RetRep = MonDial_Stagne(LBase.VoulezVous_Continuer_Txt, LBase.La_Recherche_Stagne_Txt _
            & vbCrLf & vbCrLf & Message_Attente(), LBase.TempsDeStagnation_Txt, (MaxTimeForNewSol \ 1000).ToString, Ico_Stagne)

                If IsNumeric(RetRep) Then
                    ' Any answer longer than five characters becomes 36000, which also keeps CInt
                    ' in range; 36000 seconds is ten hours.
                    If RetRep.Length > 5 Then RetRep = "36000" ' If number to long 
                    NewMaxTime = CInt(RetRep)
                    If NewMaxTime > 0 Then ' Lim Inf temporary
                        If NewMaxTime > 36000 Then NewMaxTime = 36000 ' Lim Sup temporary
                        ' For example, an answer of 120 gives a 120000 ms window.
                        MaxTimeForNewSol = NewMaxTime * 1000
                        ' Restarting the chrono and then reading it puts TimeSinceLastSol near 0,
                        ' so the new window counts from now.
                        ChronoYllQuest.Restart()
                        TimeSinceLastSol = CInt(ChronoYllQuest.ElapsedMilliseconds)
                    Else 'Si NewMaxTime = 0 stop
                        BarreProYll_Closing = True
                        StopReChe = True
                        MonDial_PopUp(LBase.ARRET_EN_COURS_Txt, LBase.ProgramBusy_Txt, "", Ico_Arrêt, 3)
                        Return True
                    End If
                Else
                    BarreProYll_Closing = True
                    StopReChe = True
                    MonDial_PopUp(LBase.ARRET_EN_COURS_Txt, LBase.ProgramBusy_Txt, "", Ico_Arrêt, 3)
                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Records the current solution, scored by SomEcarDeVisOtt with lower being better, in
        ''' LstSol. LstSol is kept sorted ascending by TotEcarot and capped at My_Settings_MyxSolRet
        ''' entries.
        ''' </summary>
        Private Sub StockerSol()
            Dim FlagSolMoreGood As Boolean
            Dim Idx_InserMl As Integer
            Dim Niv_ARM As Integer
            Dim kolPortSol As Stc_Sol

            ' Counted before any ranking, so NumDeSolFound includes solutions that are not
            ' retained.
            NumDeSolFound += 1 'Pour stopper les Up YLL
            ' Within SlowTime ms of the chrono, each solution costs a 1 ms sleep. After that, and
            ' only past one million solutions, free memory at or below My_Settings_FreeMem sets
            ' StopReChe and shows a warning.
            If ChronoYllQuest.ElapsedMilliseconds < SlowTime Then
                Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then 'Just prevent using of FreeMemVal if NumDeSolFound < Moins que
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show((LBase.FormPAR_FreeMem_Txt) & "  ⦋ 🖤 ⦌ : " & FreeMem_Value().ToString & " %", LBase.ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If

            ' A full list accepts only a score strictly lower than its last and worst entry; an
            ' empty list accepts any score.
            FlagSolMoreGood = If(LstSol.Count > 0, SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot, True)
            If LstSol.Count < My_Settings_MyxSolRet Or FlagSolMoreGood Then
                Idx_InserMl = -1 : Niv_ARM = 0
                ' With aggregation or mixing enabled, AgrégaMixtion rates columns
                ' PremKoyll..DernKoyll and its result breaks ties. Among equal scores, the new
                ' entry goes before the first one whose NivAgregaMix is not higher than its own.
                ' For example, scores [10,15,15] with levels 3 and 1 on the two 15s and Niv_ARM 2
                ' give an insert at index 2.
                If My_Settings_Opt_Agrégat = True Or My_Settings_Opt_Mélange = True Then
                    Niv_ARM = AgrégaMixtion(PremKoyll, DernKoyll, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)

                    For i = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(i).TotEcarot Then
                            Idx_InserMl = i
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(i).TotEcarot Then
                            If Niv_ARM < LstSol(i).NivAgregaMix Then Continue For
                            Idx_InserMl = i
                            Exit For
                        End If
                    Next

                Else
                    ' Without tie-breaking, a score equal to existing ones is placed after them,
                    ' so earlier solutions keep precedence.
                    For i = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(i).TotEcarot Then
                            Idx_InserMl = i
                            Exit For
                        End If
                    Next
                End If
                NivDeProf = DernKoyll

                ' When the list is not full, the entry is inserted at the found index, or appended
                ' when no entry scores higher (index −1).
                If LstSol.Count < My_Settings_MyxSolRet Then
                    kolPortSol = New Stc_Sol
                    kolPortSol.kolPort_InitEnModYll(SomEcarDeVisOtt, Niv_ARM)
                    If Idx_InserMl > -1 Then
                        LstSol.Insert(Idx_InserMl, kolPortSol)
                    Else
                        LstSol.Insert(LstSol.Count, kolPortSol)
                    End If
                    NumDeSolRet += 1
                Else
                    ' When the list is full, the entry is inserted and the last element removed,
                    ' so the count stays the same; e.g. [10,15,20] with cap 3 and new score 12
                    ' becomes [10,12,15]. FlagSolMoreGood ensures an index was found on this path.
                    If Idx_InserMl > -1 Then
                        kolPortSol = New Stc_Sol
                        kolPortSol.kolPort_InitEnModYll(SomEcarDeVisOtt, Niv_ARM)
                        LstSol.Insert(Idx_InserMl, kolPortSol)
                        LstSol.RemoveAt(LstSol.Count - 1)

                        ' A new best entry on a full list sets OldNivDeProf to DernKoyll − 1,
                        ' since NivDeProf was just set to DernKoyll.
                        If Idx_InserMl = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub


        Public Sub CréerDeepSolComb(ByRef SolComb As List(Of BigInteger))

            Dim StrDeCol As BigInteger

            For IdxCol = PremKoyll To DernKoyll Step +1
                StrDeCol = 0
                For IdxLin = 0 To LiDYllMax - 1
                    StrDeCol += New BigInteger(CLng(LLcPln(IdxCol, IdxLin).IdTask)) << (32 * IdxLin)
                Next
                SolComb.Add(StrDeCol)
            Next

        End Sub

        ''' <summary>
        ''' Scans LstDeepSolComb linearly for a stored list that equals LstOfComb element by element
        ''' over the stored list's length. The cost grows with stored solutions times columns.
        ''' LstOfComb must be at least as long as each stored list.
        ''' </summary>
        Public Function Contains_DeepSolComb(ByRef LstOfComb As List(Of BigInteger)) As Boolean

            Dim bContains As Boolean
            For i As Integer = 0 To LstDeepSolComb.Count - 1
                bContains = True
                With LstDeepSolComb(i)
                    For j As Integer = 0 To .Count - 1
                        If LstOfComb(j) <> .Item(j) Then

                            bContains = False
                            Exit For
                        End If
                    Next
                End With
                If bContains Then Return True
            Next

            Return False

        End Function


        ''' <summary>
        ''' Works like StockerSol but first drops a grid whose packed key is already in
        ''' LstDeepSolComb, before NumDeSolFound is counted. Every new key is kept even when the
        ''' solution is not retained in LstSol, so a dropped solution is never counted twice. It
        ''' also resets the stagnation timer that NoMoreTimeToWait reads and can switch on FullDeep.
        ''' </summary>
        Private Sub StockerDeepSol()

            Dim NewDeepSolComb As List(Of BigInteger)
            Dim FlagSolMoreGood As Boolean
            Dim IdxDeepSolToInsert As Integer
            Dim Niv_ARM As Integer
            Dim kolPortSol As Stc_Sol


            NewDeepSolComb = New List(Of BigInteger)
            CréerDeepSolComb(NewDeepSolComb)
            If Contains_DeepSolComb(NewDeepSolComb) Then
                NewDeepSolComb.Clear()
                Exit Sub
            End If

            NumDeSolFound += 1 'Pour stopper les Up YLL
            If ChronoYllQuest.ElapsedMilliseconds < SlowTime Then
                Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then 'Just prevent using of FreeMemVal if NumDeSolFound < Moins que
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show((LBase.FormPAR_FreeMem_Txt) & "  ⦋ 🤍 ⦌ : " & FreeMem_Value().ToString & " %", LBase.ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If


            ' FullDeep becomes True at every My_Settings_BifurY-th solution found, e.g. the 50th
            ' when BifurY is 50, and is never reset to False here.
            If Not FullDeep And My_Settings_BifurY > 0 Then FullDeep = NumDeSolFound Mod My_Settings_BifurY = 0

            ' Only this deep path refreshes TimeSinceLastSol; StockerSol leaves it alone.
            TimeSinceLastSol = CInt(ChronoYllQuest.ElapsedMilliseconds)
            LstDeepSolComb.Insert(LstDeepSolComb.Count, NewDeepSolComb)


            ' From here the ranking follows the same rules as StockerSol: strictly better than the
            ' worst entry when full, ties broken by NivAgregaMix when the option is on, and
            ' otherwise placed after equal scores.
            FlagSolMoreGood = If(LstSol.Count > 0, SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot, True)
            If LstSol.Count < My_Settings_MyxSolRet Or FlagSolMoreGood Then
                IdxDeepSolToInsert = -1 : Niv_ARM = 0
                If My_Settings_Opt_Agrégat = True Or My_Settings_Opt_Mélange = True Then
                    Niv_ARM = AgrégaMixtion(PremKoyll, DernKoyll, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)

                    For i = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(i).TotEcarot Then
                            IdxDeepSolToInsert = i
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(i).TotEcarot Then
                            If Niv_ARM < LstSol(i).NivAgregaMix Then Continue For
                            IdxDeepSolToInsert = i
                            Exit For
                        End If
                    Next

                Else
                    For i = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(i).TotEcarot Then
                            IdxDeepSolToInsert = i
                            Exit For
                        End If
                    Next
                End If
                NivDeProf = DernKoyll

                If LstSol.Count < My_Settings_MyxSolRet Then
                    kolPortSol = New Stc_Sol
                    kolPortSol.kolPort_InitEnModYll(SomEcarDeVisOtt, Niv_ARM)
                    If IdxDeepSolToInsert > -1 Then
                        LstSol.Insert(IdxDeepSolToInsert, kolPortSol)
                    Else
                        LstSol.Insert(LstSol.Count, kolPortSol)
                    End If
                    NumDeSolRet += 1
                Else
                    If IdxDeepSolToInsert > -1 Then
                        kolPortSol = New Stc_Sol
                        kolPortSol.kolPort_InitEnModYll(SomEcarDeVisOtt, Niv_ARM)
                        LstSol.Insert(IdxDeepSolToInsert, kolPortSol)
                        LstSol.RemoveAt(LstSol.Count - 1)

                        If IdxDeepSolToInsert = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub

    End Class

#End Region

End Module
