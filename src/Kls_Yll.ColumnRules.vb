' Decides whether a candidate column of elements, StcKol, can be accepted at column Kol of the
' grid. Each check returns False at the first rule that fails and True only when every rule holds.
' Most rules are run per line Lin and are restricted to lines flagged by DgtLib(Lin) and
' LLcPln(Kol, Lin).Planif. The _SA functions only test. The _AB twins run the same tests and also
' add one to a BlocOfSol(Kol, Lin, category) counter for the rule that failed. The dispatchers
' TouKol_LIT and TouKolDeep_LIT pick between the two kinds through OptAnalyseBlocYll.
Partial Module BBase
    Partial Public Class Kls_Yll

        ''' <summary>
        ''' Tests a whole candidate column in a fixed order: the quota pass first, then the per-line
        ''' rules, which depend on whether IndexHeure(Kol) is the last slot (DernKren - 1), then the
        ''' left-side check when the slot is past PremKren. It has no side effects, so the order of
        ''' the checks only changes which failure is reached first, not the result.
        ''' </summary>
        Public Function TouKol_LIT_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            ' The quota is checked for the whole column at once, because several lines may carry
            ' the same element id and their increments must add up before any limit is compared.
            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                ' The counts are copied into a local list so that the trial increments below never
                ' touch StatOfTask. A rejected column therefore leaves the shared statistics as
                ' they were.
                CompStatOfTask.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDYllMax - 1
                    ' A line counts toward the quota only when it holds a real element (not
                    ' Klsvac.Id_TouVa), is flagged in DgtLib and is planned at this column.
                    ' Example: with StatOfTask(3)=4 and LstQuotaMax(3)=5, the first line carrying
                    ' element 3 passes (4+1=5) and raises the copy to 5; a second line with
                    ' element 3 gives 6 > 5 and the column is rejected.
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) AndAlso DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        'si in2 existe
                        'calculer +1 sur le stat correspondant
                        If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then
                            Return False
                        End If
                        ' The running count is raised after each accepted line, so the next line
                        ' with the same element id is compared against the total so far.
                        CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                    End If
                Next
                ' Only the local copy is emptied; StatOfTask keeps its values.
                CompStatOfTask.Clear()

            End If

            ' Any slot except the last one (DernKren - 1) takes this branch. Only this branch runs
            ' the right-side check EstOffBanSol_Right, and it applies the MinJourPlus rule only on
            ' the last column DernKoyll.
            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1

                    ' Lines not flagged in DgtLib or not planned at Kol are skipped entirely, so
                    ' none of the rules below constrain them.
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then

                        ' A real element gets the amplitude, column-count, right-side and strict
                        ' Id_TouVa rules. A line holding Klsvac.Id_TouVa goes to the Else and gets
                        ' only the non-strict TropDeTouVa limit.
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                ' AmplitudExcess runs only when the My_Settings_OptyMaxAmplit
                                ' option is on; with it off, amplitude never rejects a column.
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                            End If

                            ' ComptColOk_r is checked for every real element, whatever the options
                            ' are.
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                Return False
                            End If

                            ' The right-side check uses the element on this line at this column.
                            ' It is skipped in the last slot, where the other branch runs instead.
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            ' An Id_TouVa line is limited only by TropDeTouVa, and only when
                            ' My_Settings_OptyMaxDeTouVa is set.
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If

                        ' On the last column DernKoyll, every flagged line, whether it holds a
                        ' real element or Id_TouVa, must also pass ComptColOk_r_MinJourPlus when
                        ' the minimum option is on.
                        If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                    End If

                Next
            Else
                ' In the last slot the right-side check is dropped, and the minimum rule becomes
                ' ComptColOk_r_MinJour, applied whatever the column. When the last slot falls on
                ' DernKoyll, only MinJour runs here, not MinJourPlus.
                For Lin As Integer = 0 To LiDYllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        ' The minimum rule comes before the Id_TouVa split, so it applies to
                        ' Id_TouVa lines as well as to real elements.
                        If My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If

                    End If
                Next
            End If

            ' The left-side check runs only for slots after PremKren. It runs last, after every
            ' other rule has passed for all lines.
            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
            ' Reached only when no rule in any pass returned False.
            Return True
        End Function

        ''' <summary>
        ''' Runs the same checks as TouKol_LIT_SA in the same order, but adds one to BlocOfSol(Kol,
        ''' Lin, category) for the line and rule where the column failed. Categories in use: 5 for
        ''' quota, 3 for amplitude, RefOfBloc for the column count, 4 for the Id_TouVa limits and 1
        ''' for the minimum rules. Only the first failure is recorded, because each one returns at
        ''' once.
        ''' </summary>
        Public Function TouKol_LIT_AB(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                CompStatOfTask.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) AndAlso DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        'si in2 existe
                        'calculer +1 sur le stat correspondant
                        If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then
                            ' The quota failure is recorded against the line whose element pushed
                            ' the count past LstQuotaMax, not against the earlier lines that
                            ' carried the same element.
                            BlocOfSol(Kol, Lin, 5) += 1
                            Return False
                        End If
                        CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                    End If
                Next
                CompStatOfTask.Clear()

            End If

            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1

                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then

                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then
                                    ' Amplitude failures are counted in category 3 before
                                    ' returning.
                                    BlocOfSol(Kol, Lin, 3) += 1 : Return False
                                End If
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                ' The category for a failed column count comes from RefOfBloc, not
                                ' from a fixed index, so it follows whatever value RefOfBloc holds
                                ' when this runs.
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            End If

                            ' A right-side failure returns without adding to any BlocOfSol
                            ' counter.
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then
                                    ' Both the strict and the non-strict Id_TouVa limits share
                                    ' category 4.
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        End If

                        If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then
                                ' A failed minimum on the last column is recorded in category 1,
                                ' the same as the last-slot MinJour failure further down.
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                    End If

                Next
            Else
                For Lin As Integer = 0 To LiDYllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(Kol, Lin, 3) += 1 : Return False
                                End If
                            End If

                            ' In a single-line If, the statements joined by a colon all belong to
                            ' the Then part, so the counter is raised only when ComptColOk_r
                            ' fails.
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        End If

                    End If
                Next
            End If

            ' Like the right-side check, a left-side failure adds to no BlocOfSol counter.
            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Picks the recording variant when OptAnalyseBlocYll is set and the plain one otherwise.
        ''' Both return the same result for the same state; only the BlocOfSol side effect differs.
        ''' </summary>
        Public Function TouKol_LIT(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If OptAnalyseBlocYll Then
                Return TouKol_LIT_AB(Kol, StcKol)
            Else
                Return TouKol_LIT_SA(Kol, StcKol)
            End If
        End Function

        '''<summary>si l'emploi est libre: respect< stat, amplit, meme equipe, deco est, deco ouest, et quota, 
        '''et la notion de On vacances acceptés</summary>
        Public Function TouKol_LITLib_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            ' Unlike TouKol_LIT_SA, none of the passes in this function filter on DgtLib, so every
            ' line planned at Kol is constrained.
            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                CompStatOfTask.InsertRange(0, StatOfTask)

                For Lin As Integer = 0 To LiDYllMax - 1
                    ' Any line with a real element planned at Kol counts toward the quota; the
                    ' worked increment works the same as in TouKol_LIT_SA.
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) And LLcPln(Kol, Lin).Planif Then
                        'si in2 existe
                        'calculer +1 sur le stat correspondant
                        If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then Return False
                        CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                    End If
                Next
                CompStatOfTask.Clear()
            End If

            ' Here the left-side check runs before the per-line rules, so a left-side conflict
            ' ends the test before any column-count or amplitude work.
            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) And LLcPln(Kol, Lin).Planif Then
                        If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then Return False
                    End If
                Next
            End If

            ' Same slot split as TouKol_LIT_SA: only non-last slots get the right-side check and
            ' the MinJourPlus rule on DernKoyll.
            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    ' Only the Planif flag gates the rules; DgtLib is not consulted.
                    If LLcPln(Kol, Lin).Planif Then
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False

                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If
                        ' The amplitude check sits after the Id_TouVa split, so it applies to
                        ' Id_TouVa lines as well as to real elements, unlike in TouKol_LIT_SA.
                        If My_Settings_OptyMaxAmplit Then
                            If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                    End If
                    ' This minimum check sits outside the Planif test of the loop.
                    If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                        If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then Return False
                    End If
                Next
            Else
                ' Last slot: the minimum rule first, then amplitude for every planned line, then
                ' the split between real elements and Id_TouVa, with no right-side check.
                For Lin As Integer = 0 To LiDYllMax - 1
                    If LLcPln(Kol, Lin).Planif Then
                        If My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                        If My_Settings_OptyMaxAmplit Then
                            If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If
                    End If
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Recording twin of TouKol_LITLib_SA, with the same order of checks and the same BlocOfSol
        ''' categories as TouKol_LIT_AB. Quota failures go to category 5, amplitude to 3, column
        ''' count to RefOfBloc, the Id_TouVa limits to 4 and the minimums to 1.
        ''' </summary>
        Public Function TouKol_LITLib_AB(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                CompStatOfTask.InsertRange(0, StatOfTask)

                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) And LLcPln(Kol, Lin).Planif Then
                        'si in2 existe
                        'calculer +1 sur le stat correspondant
                        If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then
                            ' Recorded against the line that overflowed LstQuotaMax, after the
                            ' counts of earlier lines were added to the local copy.
                            BlocOfSol(Kol, Lin, 5) += 1
                            Return False
                        End If
                        CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                    End If
                Next
                CompStatOfTask.Clear()
            End If

            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) And LLcPln(Kol, Lin).Planif Then
                        ' A left-side failure returns without any BlocOfSol counter.
                        If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then Return False
                    End If
                Next
            End If

            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If LLcPln(Kol, Lin).Planif Then
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            End If
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                ' Counter and Return share the single-line Then, so both happen
                                ' only when TropDeTouVa_Strict is True.
                                If TropDeTouVa_Strict(Kol, Lin) Then BlocOfSol(Kol, Lin, 4) += 1 : Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then BlocOfSol(Kol, Lin, 4) += 1 : Return False
                            End If
                        End If
                        If My_Settings_OptyMaxAmplit Then
                            ' Amplitude is recorded in category 3 for any planned line, including
                            ' Id_TouVa lines.
                            If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then BlocOfSol(Kol, Lin, 3) += 1 : Return False
                        End If
                    End If
                    ' On the last column, MinJourPlus failures go to category 1.
                    If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                        If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then
                            BlocOfSol(Kol, Lin, 1) += 1 : Return False
                        End If
                    End If
                Next
            Else
                For Lin As Integer = 0 To LiDYllMax - 1
                    If LLcPln(Kol, Lin).Planif Then
                        If My_Settings_OptyMinARéal Then
                            ' The last-slot minimum is checked before amplitude and the column
                            ' count, so when several rules fail on one line, only category 1 is
                            ' raised.
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                        If My_Settings_OptyMaxAmplit Then
                            If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then BlocOfSol(Kol, Lin, 3) += 1 : Return False
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            End If
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then BlocOfSol(Kol, Lin, 4) += 1 : Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then BlocOfSol(Kol, Lin, 4) += 1 : Return False
                            End If
                        End If
                    End If

                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' teste tous les criteres pour une col, pour chaque boucle de BackTracking, pour DichoLine: True ou false,
        ''' pour un element ajouter, tous ses criteres, mais limiter sur les criter de la col:
        ''' exple: peut planif l'element de la tache, mais ne peut pas ajouter ce bloc car Kol2=Fin et que l'element entre pas
        ''' sans Amplid fin.
        ''' </summary>
        ''' <param name="Kol"></param>
        ''' <param name="Lin"></param>
        ''' <param name="EltKol"></param>
        ''' <returns></returns>
        Public Function TouKolDeep_LIT_SA(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            ' Single-cell version for one element EltKol at (Kol, Lin), without the Planif or
            ' DgtLib filter. The quota is compared directly with StatOfTask(EltKol)+1, with no
            ' column-wide copy, because only one increment is tried. Example: StatOfTask=5 and
            ' LstQuotaMax=5 give 6 > 5, so it returns False.
            If RespectQuotaMax Then
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then Return False
            End If

            ' The strict Id_TouVa limit is tested for the line whatever EltKol is, and before the
            ' slot-dependent rules.
            If My_Settings_OptyStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then Return False
            End If

            ' Non-last slots also get the right-side check. Neither branch applies the minimum
            ' rules or the non-strict TouVa limit; those are column-wide in
            ' ComptColOk_r_MinJourDeep and TropDeTouVaDeep.
            If IndexHeure(Kol) <> DernKren - 1 Then

                If My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then Return False
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    Return False
                End If
                If EstOffBanSol_Right(Kol, Lin, EltKol) Then
                    Return False
                End If
            Else
                If My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then Return False
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            ' The left-side check applies only after PremKren, as in the column-wide functions.
            If IndexHeure(Kol) > PremKren Then
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Recording twin of TouKolDeep_LIT_SA. In the non-last-slot branch, ComptColOk_r is tested
        ''' before AmplitudExcess, so when both fail, RefOfBloc is counted rather than category 3.
        ''' </summary>
        Public Function TouKolDeep_LIT_AB(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If RespectQuotaMax Then
                ' Quota failures for a single cell go to category 5, as in the column-wide
                ' functions.
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    BlocOfSol(Kol, Lin, 5) += 1 : Return False
                End If
            End If

            If My_Settings_OptyStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then
                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                End If
            End If

            If IndexHeure(Kol) <> DernKren - 1 Then
                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                End If
                If My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        BlocOfSol(Kol, Lin, 3) += 1 : Return False
                    End If
                End If
                ' A right-side failure is not counted.
                If EstOffBanSol_Right(Kol, Lin, EltKol) Then
                    Return False
                End If
            Else
                If My_Settings_OptyMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then
                        BlocOfSol(Kol, Lin, 3) += 1 : Return False
                    End If
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                End If
            End If

            If IndexHeure(Kol) > PremKren Then
                ' A left-side failure is not counted either.
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Same OptAnalyseBlocYll selection as TouKol_LIT, for a single cell.
        ''' </summary>
        Public Function TouKolDeep_LIT(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If OptAnalyseBlocYll Then
                Return TouKolDeep_LIT_AB(Kol, Lin, EltKol)
            Else
                Return TouKolDeep_LIT_SA(Kol, Lin, EltKol)
            End If
        End Function

        ''' <summary>
        ''' Returns True when a violation is found, the opposite sense from the TouKol functions. It
        ''' scans only Id_TouVa lines that are flagged in DgtLib and planned at Kol. It always
        ''' records category 4 on failure, whatever OptAnalyseBlocYll is, and returns False when
        ''' My_Settings_OptyMaxDeTouVa is off.
        ''' </summary>
        Public Function TropDeTouVaDeep(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            'PAS MODIFIER LE RETURN FALSE EN RETURN TRUE
            If My_Settings_OptyMaxDeTouVa Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    ' Only Id_TouVa lines are checked; lines with real elements are left to the
                    ' strict limit in TouKolDeep_LIT.
                    If StcKol(Lin) = Klsvac.Id_TouVa Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If TropDeTouVa(Kol, Lin) Then
                                BlocOfSol(Kol, Lin, 4) += 1
                                Return True
                            End If
                        End If
                    End If
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Column-wide minimum check that complements TouKolDeep_LIT. It returns True when the
        ''' minimums hold or when My_Settings_OptyMinARéal is off. Failures are always counted in
        ''' category 1.
        ''' </summary>
        Public Function ComptColOk_r_MinJourDeep(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If My_Settings_OptyMinARéal Then
                ' In the last slot, MinJour is checked on every flagged and planned line, even
                ' when Kol is also DernKoyll.
                If IndexHeure(Kol) = DernKren - 1 Then
                    'dernier Kren
                    For Lin As Integer = 0 To LiDYllMax - 1
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                    Next
                Else
                    ' Outside the last slot, only the last column DernKoyll has a minimum rule
                    ' (MinJourPlus); any other column passes.
                    If Kol = DernKoyll Then
                        For Lin As Integer = 0 To LiDYllMax - 1
                            If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                                If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(Kol, Lin, 1) += 1 : Return False
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            Return True
        End Function

        '''<summary>prend en compte seulement les VAD dispo et donc creé un bloc
        ''' la VA signifie chgt de bloc, car avec des vacance que seleon le contexte du moment
        ''' </summary>
        Public Function TouKol_VAD_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            ' Like TouKol_LIT_SA, plus a pass that requires stock in VacAdispo for lines flagged
            ' in VADonc. The quota, the availability pass and the usual per-line rules run in that
            ' order, then the left-side check after PremKren.
            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                ' The counts are copied so that the trial increments leave StatOfTask unchanged;
                ' the example in TouKol_LIT_SA applies as is.
                CompStatOfTask.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            'si in2 existe
                            'calculer +1 sur le stat correspondant
                            If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then Return False
                            CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                        End If
                    End If
                Next
                CompStatOfTask.Clear()
            End If


            ' Both slot branches begin with the same availability pass before the rule loop, so an
            ' exhausted VacAdispo entry rejects the column before any amplitude or count work.
            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If VADonc(Lin) Then
                                ' A line in VADonc needs at least one unit left in VacAdispo for
                                ' its element: 0 or a negative value rejects the column, 1 or more
                                ' passes. Id_TouVa lines are never checked here.
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next
                ' Once availability holds for every line, the rules below match the non-last-slot
                ' branch of TouKol_LIT_SA.
                For Lin As Integer = 0 To LiDYllMax - 1

                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then

                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False

                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If

                        If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                    End If

                Next
            Else
                'Pour le dernier Kren
                For Lin As Integer = 0 To LiDYllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        'For tout DgtLib on teste q ui equivult a des VA seulement si ces vacance ne peuvent etre placer in2,
                        'pour les VAD seulement on push un bloc line, pour le BT, mais la on peut dejà les exclure.
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            ' Same availability test as for the other slots; it runs again here
                            ' because this branch is chosen instead of that one.
                            If VADonc(Lin) Then
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next

                ' Last-slot rules matching TouKol_LIT_SA: the minimum rule first, no right-side
                ' check.
                For Lin As Integer = 0 To LiDYllMax - 1

                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False

                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False
                            End If
                        End If

                    End If

                Next
            End If

            ' The left-side check runs only after PremKren and only for real elements, after all
            ' other passes succeed.
            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then

                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
            Return True
        End Function

        '''<summary>prend en compte seulement les VAD dispo et donc cree un bloc
        ''' la VA signifie chgt de bloc, car avec des vacance que seleon le contexte du moment
        ''' </summary>
        Public Function TouKol_VAD_AB(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            ' Recording twin of TouKol_VAD_SA. A line in VADonc without stock in VacAdispo adds to
            ' category 7. The other failures use the same categories as TouKol_LIT_AB, and the
            ' side checks are not counted.
            If RespectQuotaMax Then
                Dim CompStatOfTask As New List(Of Integer)
                CompStatOfTask.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            'si in2 existe
                            'calculer +1 sur le stat correspondant
                            If CompStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then
                                ' Recorded against the line that overflowed the quota in the local
                                ' count copy.
                                BlocOfSol(Kol, Lin, 5) += 1
                                Return False
                            End If
                            CompStatOfTask(StcKol(Lin)) = CompStatOfTask(StcKol(Lin)) + 1
                        End If
                    End If
                Next
                CompStatOfTask.Clear()
            End If


            If IndexHeure(Kol) <> DernKren - 1 Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If VADonc(Lin) Then
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then
                                    ' Category 7 is used only by this availability test, for both
                                    ' slot branches.
                                    BlocOfSol(Kol, Lin, 7) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next
                For Lin As Integer = 0 To LiDYllMax - 1

                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then

                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(Kol, Lin, 3) += 1 : Return False
                                End If
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                ' The column-count failure category comes from RefOfBloc, as in
                                ' the other recording functions.
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            End If

                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False
                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        End If

                        If Kol = DernKoyll AndAlso My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                    End If

                Next
            Else
                For Lin As Integer = 0 To LiDYllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        'For tout DgtLib on teste q ui equivult a des VA seulement si ces vacance ne peuvent etre placer in2,
                        'pour les VAD seulement on push un bloc line, pour le BT, mais la on peut dejà les exclure.
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            If VADonc(Lin) Then
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then
                                    ' The last-slot availability failure also goes to category 7,
                                    ' so counts from both slots add up in the same cell of
                                    ' BlocOfSol.
                                    BlocOfSol(Kol, Lin, 7) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next

                For Lin As Integer = 0 To LiDYllMax - 1

                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If My_Settings_OptyMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then
                                ' In the last slot, the minimum failure is recorded before
                                ' amplitude or column count could be checked for that line.
                                BlocOfSol(Kol, Lin, 1) += 1 : Return False
                            End If
                        End If
                        If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then
                            'si ligne2 existe,
                            If My_Settings_OptyMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(Kol, Lin, 3) += 1 : Return False
                                End If
                            End If

                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1 : Return False
                            End If

                            If My_Settings_OptyStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptyMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then
                                    BlocOfSol(Kol, Lin, 4) += 1 : Return False
                                End If
                            End If
                        End If

                    End If

                Next
            End If


            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Not (StcKol(Lin) = Klsvac.Id_TouVa) Then

                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
            ' Reached only when quota, availability, the per-line rules and the left-side check
            ' all passed, so no counter was changed.
            Return True
        End Function

    End Class
End Module
