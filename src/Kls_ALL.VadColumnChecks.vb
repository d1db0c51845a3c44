Imports System.ComponentModel
Imports System.Numerics

Partial Module BBase

    Partial Public Class Kls_ALL



        Public Function TouKol_VAD_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            Dim cloneStatOfTask As List(Of Integer)

            If RespectQuotaMax Then
                cloneStatOfTask = New List(Of Integer)
                ' This works on a copy so the ceiling test can count this column's own days
                ' without touching StatOfTask. The shared counter changes only around the
                ' recursion in ArboriKol_LIT. Example: StatOfTask(t)=2 and LstQuotaMax(t)=3 with t
                ' on two planned days gives 3 on the first day, which is accepted, and 4 on the
                ' second, which is refused.
                cloneStatOfTask.InsertRange(0, StatOfTask)
                '-------------------------------------------------------------------------------------------- pour tous les jours 
                For Lin As Integer = 0 To LiDAllMax - 1 '                                                   pour tous les jours 
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                           veirifie que cette tâche est place "oui"
                            If cloneStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then Return False '      on verifie que le compteur ne dépasse pas le plafond
                            cloneStatOfTask(StcKol(Lin)) = cloneStatOfTask(StcKol(Lin)) + 1 '                       on incrémente le compteur de la tâche
                        End If
                    End If
                Next Lin
                cloneStatOfTask.Clear()
            End If

            ' Only the other branch runs EstOffBanSol_Right and the last-column MinJourPlus test.
            ' On this branch MinJour is applied to every planned day instead.
            If IndexHeure(Kol) = DernKren - 1 Then '                                                        SI head d'analyse est au dernier index de gardien 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                               verif si touLin sont placer "oui" dans le planning
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                            ' Vacancies are checked over all days in a pass of their own, before
                            ' any other rule is tried for the column.
                            If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then Return False '                                  on vérifie sa disponibilité
                            End If
                        End If
                    End If
                Next Lin
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                               verif si touLin sont placer "oui" dans le planning
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then '                                                        on ne tiens pas compte des tâches vides 
                            If My_Settings_OptaMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False '                                vérifie que le seuil d'amplitude n'est pas dépassé
                            End If
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False '                          vérifie le nombre de jours consécutifs de travail
                            If My_Settings_OptaStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False '                                 'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
                            End If
                        Else '                                                                                          pour les tâches vides seul le tou va adéquat est verifier 
                            If My_Settings_OptaMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False '                                        vérifie le nombre de repos complets consécutifs 
                            End If
                        End If
                        ' This sits outside the empty-task test, so it also applies to days left
                        ' empty.
                        If My_Settings_OptaMinARéal Then
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then Return False
                        End If
                    End If
                Next Lin
            Else '                                                                                          SI head d'analyse est au delà du premier index de gardien 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then '                                                        on ne tiens pas compte des tâches vides 
                            If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then Return False '                                  on vérifie sa disponibilité
                            End If
                        End If
                    End If
                Next Lin
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then '                                                        on ne tiens pas compte des tâches vides 
                            If My_Settings_OptaMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then Return False '                                vérifie que le seuil d'amplitude n'est pas dépassé
                            End If
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then Return False '                          vérifie le nombre de jours consécutifs de travail
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False '                        'pour tenter de trouver rapidement des solutions optimals     si option pas... solman autre = 0 pas travaillé  = solution solution ok-seulement si EST =0 offday est optimal
                            If My_Settings_OptaStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then Return False '                                 'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
                            End If
                        Else
                            If My_Settings_OptaMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then Return False '                                        vérifie le nombre de repos complets consécutifs 
                            End If
                        End If
                        ' This extra minimum test runs only when the last column of the range is
                        ' being placed.
                        If Kol = DernKoall Then
                            If My_Settings_OptaMinARéal Then
                                If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then Return False
                            End If
                        End If
                    End If
                Next Lin
            End If

            ' The left-side rest test runs for both branches, except at the first index.
            If IndexHeure(Kol) > PremKren Then '                                                           SI le très premier Index de gardien n'est pas atteint 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then '                                                        on ne tiens pas compte des tâches vides 
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then Return False '                         'on vérifie toujours la disponibilité du repos comp (rigoureux)
                        End If
                    End If
                Next Lin
            End If
            Return True
        End Function

        Public Function TouKol_VAD_AB(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean 'ArboTouKol_VAD_AB
            Dim cloneStatOfTask As List(Of Integer)

            If RespectQuotaMax Then
                cloneStatOfTask = New List(Of Integer)
                ' Same copy rule as in TouKol_VAD_SA. Only the first day that exceeds the ceiling
                ' is tallied, under index 5.
                cloneStatOfTask.InsertRange(0, StatOfTask)
                '-------------------------------------------------------------------------------------------- pour tous les jours 
                For Lin As Integer = 0 To LiDAllMax - 1 '                                                   pour tous les jours 
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                           veirifie que cette tâche est place "oui"
                            If cloneStatOfTask(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then 'on verifie que le compteur ne dépasse pas le plafond
                                BlocOfSol(Kol, Lin, 5) += 1 ' compt du nombre de refus
                                Return False
                            End If
                            cloneStatOfTask(StcKol(Lin)) = cloneStatOfTask(StcKol(Lin)) + 1 '                       on incrémente le compteur de la tâche
                        End If
                    End If
                Next Lin
                cloneStatOfTask.Clear()
            End If

            If IndexHeure(Kol) = DernKren - 1 Then '                                                        SI head d'analyse est au dernier index de gardien 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                               verif si touLin sont placer "oui" dans le planning
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                            If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then '                                               on vérifie sa disponibilité
                                    ' In the _AB variants only the first failing check is tallied.
                                    ' Reordering the checks changes which counter receives the
                                    ' refusal.
                                    BlocOfSol(Kol, Lin, 7) += 1 'débug incrementation a placer au bout des check obligatoire et avants les autres 
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next Lin
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                               verif si touLin sont placer "oui" dans le planning
                        ' Here the minimum-days test comes first and also applies to empty days,
                        ' while TouKol_VAD_SA runs it last. Both reject the same cases, but only
                        ' this variant records refusal reason 1 before the others.
                        If My_Settings_OptaMinARéal Then '             19 07 23
                            If Not ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 1) += 1
                                Return False
                            End If
                        End If
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                            If My_Settings_OptaMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then '                                         vérifie que le seuil d'amplitude n'est pas dépassé
                                    BlocOfSol(Kol, Lin, 3) += 1
                                    Return False
                                End If
                            End If
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then ' vérifie le nombre de jours consécutifs de travail
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1
                                Return False
                            End If
                            If My_Settings_OptaStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then 'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptaMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then 'vérifie le nombre de repos complets consécutifs 
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next Lin
            Else '                                                                                          SI head d'analyse est au delà du premier index de gardien 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then '                                               verif si tous Lin sont placer "oui" dans le planning
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                            If VADonc(Lin) Then '                                                               s'il y a une vacance donc
                                If VacAdispo(Lin, StcKol(Lin)) < 1 Then ' on vérifie sa disponibilité
                                    BlocOfSol(Kol, Lin, 7) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next Lin
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                            If My_Settings_OptaMaxAmplit Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) Then ' vérifie que le seuil d'amplitude n'est pas dépassé
                                    BlocOfSol(Kol, Lin, 3) += 1
                                    Return False
                                End If
                            End If
                            If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then ' vérifie le nombre de jours consécutifs de travail
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1
                                Return False
                            End If
                            If My_Settings_OptaStricDeTouVa Then
                                If TropDeTouVa_Strict(Kol, Lin) Then 'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then Return False '                        'pour tenter de trouver rapidement des solutions optimals     si option pas... solman autre = 0 pas travaillé  = solution solution ok-seulement si EST =0 offday est optimal , en retour arriere on verifie minimum nb jour de suite 
                        Else 'on verifie le nombre de repos complets consécutifs 
                            If My_Settings_OptaMaxDeTouVa Then
                                If TropDeTouVa(Kol, Lin) Then 'vérifie le nombre de repos complets consécutifs 
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        End If
                        If Kol = DernKoall Then
                            If My_Settings_OptaMinARéal Then ' 19 07 23
                                If Not ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(Kol, Lin, 1) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Next Lin
            End If

            ' suite  de la correction des oubliés offday over toute les colonnes par faciliter lors de la creation de solutions
            If IndexHeure(Kol) > PremKren Then '                                                           SI le très premier Index de gardien n'est pas atteint 
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then ' on ne tiens pas compte des tâches vides 
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then Return False '                        'on vérifie toujours la disponibilité du repos comp (rigoureux)
                        End If
                    End If
                Next Lin
            End If
            Return True
        End Function

        ''' <summary>
        ''' Both variants apply the same checks. The _AB variant also tallies refusals in BlocOfSol
        ''' when OptAnalyseBlocAll is set.
        ''' </summary>
        Public Function TouKol_VAD(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If OptAnalyseBlocAll Then
                Return TouKol_VAD_AB(Kol, StcKol)
            Else
                Return TouKol_VAD_SA(Kol, StcKol)
            End If
        End Function

        ''' <summary>
        ''' This checks a single cell rather than a whole column. StatOfTask is read directly
        ''' because only one day is added. The strict rest rule is tested before any index-dependent
        ''' check.
        ''' </summary>
        Public Function TouKolDeep_VAD_SA(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If RespectQuotaMax Then '--- vérifie si le plafond de la tâche est atteint 
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then Return False
            End If

            If My_Settings_OptaStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then Return False '                                 'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
            End If

            If IndexHeure(Kol) = DernKren - 1 Then '                                                        SI head d'analyse est au dernier index de gardien 
                If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                    If VacAdispo(Lin, EltKol) < 1 Then Return False '                                   on vérifie sa disponibilité
                End If
                If My_Settings_OptaMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then Return False '                             vérifie que le seuil d'amplitude n'est pas dépassé
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then Return False '                               vérifie le nombre de jours consécutifs de travail
            Else
                If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                    If VacAdispo(Lin, EltKol) < 1 Then Return False '                                   on vérifie sa disponibilité
                End If
                If My_Settings_OptaMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then Return False '                             vérifie que le seuil d'amplitude n'est pas dépassé
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then Return False '                               vérifie le nombre de jours consécutifs de travail
                If EstOffBanSol_Right(Kol, Lin, EltKol) Then Return False
            End If
            If IndexHeure(Kol) > PremKren Then '                                                           SI le très premier Index de gardien n'est pas atteint 
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then Return False '                               'on vérifie toujours la disponibilité du repos comp (rigoureux)
            End If
            Return True
        End Function

        Public Function TouKolDeep_VAD_AB(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If RespectQuotaMax Then '--- vérifie si le plafond de la tâche est atteint 
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    BlocOfSol(Kol, Lin, 5) += 1
                    Return False
                End If
            End If

            If My_Settings_OptaStricDeTouVa Then
                If TropDeTouVa_Strict(Kol, Lin) Then '                                                     'en cas de repos > 1.5 jours on ne peut avoir 2 repos a la foi > veriff bien ect 
                    BlocOfSol(Kol, Lin, 4) += 1
                    Return False
                End If
            End If

            If IndexHeure(Kol) = DernKren - 1 Then '                                                        SI head d'analyse est au dernier index de gardien 
                If VADonc(Lin) Then '                                                                       s'il y a une vacance donc
                    If VacAdispo(Lin, EltKol) < 1 Then '                                                    on vérifie si y a disponibilité
                        BlocOfSol(Kol, Lin, 7) += 1
                        Return False
                    End If
                End If

                If Not ComptColOk_r(Kol, Lin, EltKol) Then '                                                vérifie le nombre de jours consécutifs de travail
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If

                If My_Settings_OptaMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then '                                               vérifie que le seuil d'amplitude n'est pas dépassé
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If

            Else
                If VADonc(Lin) Then '                                                                   s'il y a une vacance donc
                    If VacAdispo(Lin, EltKol) < 1 Then '                                                on vérifie si y a disponibilité
                        BlocOfSol(Kol, Lin, 7) += 1
                        Return False
                    End If
                End If

                If My_Settings_OptaMaxAmplit Then
                    If AmplitudExcess(Kol, Lin, EltKol) Then '                                          vérifie que le seuil d'amplitude n'est pas dépassé
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If
                If Not ComptColOk_r(Kol, Lin, EltKol) Then '                                            vérifie le nombre de jours consécutifs de travail
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If
                If EstOffBanSol_Right(Kol, Lin, EltKol) Then Return False '                             'pour tenter de trouver rapidement des solutions optimals     si option pas... solman autre = 0 pas travaillé  = solution solution ok-seulement si EST =0 offday est optimal
            End If

            If IndexHeure(Kol) > PremKren Then '                                                        SI le très premier Index de gardien n'est pas atteint 
                If EstOffBanSol_Left(Kol, Lin, EltKol) Then Return False '                              'on vérifie toujours la disponibilité du repos comp (rigoureux)
            End If
            Return True
        End Function


        Public Function TouKolDeep_VAD(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If OptAnalyseBlocAll Then
                Return TouKolDeep_VAD_AB(Kol, Lin, EltKol)
            Else
                Return TouKolDeep_VAD_SA(Kol, Lin, EltKol)
            End If
        End Function

        Public Function NoMoreSolRequest() As Boolean

            Dim tmpReqSol As Long
            Dim StrTmpReqSol As String = My_Settings_MaxSolChe.ToString

            ' The prompt appears as soon as the found count reaches the limit. An answer that is
            ' not numeric, or is zero or negative, stops the search.
            If NumDeSolFound >= My_Settings_MaxSolChe Then ' 14-09-20..16-09- 20
                If MorfCop IsNot Nothing Then '                                                                 spéciale solution " ALL-to-one day-off "
                    DIAPosX = MorfCop.Location.X + MorfCop.Size.Width + StKGntLetMax
                    DIAPosY = MorfCop.Location.Y + 5
                End If
                StrTmpReqSol = MonDial_MoreSol("", Message_Attente(), Combien_de_sol_Txt, Ico_Attente, StrTmpReqSol)
                If IsNumeric(StrTmpReqSol) Then '---------------------------------------------------------------isNumeric-(Traporem)
                    If StrTmpReqSol.Length > StKGntLetMax Then
                        ' An over-long entry is replaced by the room left under the 1,000,000,000
                        ' ceiling.
                        StrTmpReqSol = (1000000000 - My_Settings_MaxSolChe).ToString '------------- borner a 8(query / maxsolchk=> => integer 2 147 483 647 max)
                    End If
                    tmpReqSol = CLng(Math.Round(CLng(StrTmpReqSol)))
                    If tmpReqSol > 0 Then
                        ' The total limit never exceeds 1,000,000,000. Example: with MaxSolChe =
                        ' 999,999,000, a request of 5,000 is cut to 1,000.
                        If tmpReqSol + My_Settings_MaxSolChe > 1000000000 Then
                            tmpReqSol = 1000000000 - My_Settings_MaxSolChe
                        End If
                        My_Settings_MaxSolChe += tmpReqSol
                        ' MaxSolRet is kept at no more than MaxSolChe + 1, and that value still
                        ' fits an Integer.
                        If My_Settings_MaxSolRet > My_Settings_MaxSolChe + 1 Then My_Settings_MaxSolRet = CInt(My_Settings_MaxSolChe + 1)
                        KhronoAllReStart()
                    Else
                        BarreProAll_Closing = True
                        StopReChe = True
                        Return True
                    End If
                Else
                    BarreProAll_Closing = True
                    StopReChe = True
                    Return True
                End If
            Else
                ' The stagnation prompt applies only in deep mode and only while the count limit
                ' is not reached.
                If My_Settings_ModeDeepA Then
                    Return NoMoreTimeToWait()
                End If
            End If
            Return False
        End Function

        Public Function NoMoreTimeToWait() As Boolean 'NoMoreTimeToWait
            Dim tmpSecondes As Integer
            ' The prompt fires once the chrono passes the last-solution mark plus the allowed
            ' wait.
            If KhronoAllQuest.ElapsedMilliseconds > TimeSinceLastSol + MaxTimeForNewSol Then
                Dim StrTmpSeconde As String = MonDial_Stagne(VoulezVous_Continuer_Txt, La_Recherche_Stagne_Txt & vbNewLine & vbNewLine & Message_Attente(), TempsDeStagnation_Txt, (MaxTimeForNewSol \ 1000).ToString, Ico_Stagne) '------
                If IsNumeric(StrTmpSeconde) Then '---------------------------------------------------------------isNumeric-(Traporem) 
                    ' Any answer longer than five characters, and any value above 36000, is held
                    ' to 36000 seconds (10 hours).
                    If StrTmpSeconde.Length > 5 Then StrTmpSeconde = "36000" 'borner a 36000 s
                    tmpSecondes = CInt(Math.Round(CInt(StrTmpSeconde)))
                    If tmpSecondes > 0 Then
                        If tmpSecondes > 36000 Then tmpSecondes = 36000 'MaxiLoop_de_t -----12 09 2010
                        MaxTimeForNewSol = tmpSecondes * 1000
                        ' The mark is reset with the restart, so the next prompt comes after
                        ' the new wait. Example: an answer of 30 gives a next prompt at
                        ' 30,000 ms on the restarted chrono, unless a new solution moves the
                        ' mark first.
                        TimeSinceLastSol = 0
                        KhronoAllQuest.Restart()
                    Else
                        BarreProAll_Closing = True    '-------------------------------------------------- c'est pour éviter un erreur d'oublie lors du retorwkske 20160114
                        StopReChe = True
                        MonDial_PopUp(ARRET_EN_COURS_Txt, ProgramBusy_Txt, "", Ico_Arrêt, 3)
                        Return True
                    End If
                Else
                    BarreProAll_Closing = True    '-------------------------------------------------- c'est pour éviter un erreur d'oublie lors du retorwkske 20160114
                    StopReChe = True
                    MonDial_PopUp(ARRET_EN_COURS_Txt, ProgramBusy_Txt, "", Ico_Arrêt, 3)
                    Return True '                                                                                      'on arrete
                End If
            End If
            Return False
        End Function

        Private Sub De_Profondum_Circumspectis(ByVal Col As Integer)
            ' Shallower columns are ignored. Reaching a new deepest column resets the trial
            ' solution's ports.
            If Col < NivDeProf Then Return
            If Col > NivDeProf Then
                NivDeProf = Col
                SolTry.kolPort_InitTry_EnModAll()
            End If
            If TachEnCours Then
                Calcul_AtteintItés()
                ' Progress is reported only while the background task runs and the progress bar
                ' exists.
                If BarreProAll Is Nothing Then Return
                TacheDeFond.ReportProgress(CInt(AtteintItés))
            End If
        End Sub

        ''' <summary>
        ''' This is the same depth tracking without any progress report.
        ''' </summary>
        Private Sub De_ProfondumDeep_Circumspectis(ByVal Col As Integer)
            If Col < NivDeProf Then Return
            If Col > NivDeProf Then
                NivDeProf = Col
                SolTry.kolPort_InitTry_EnModAll()
            End If
        End Sub

        Private Sub StockerSol()
            NumDeSolFound += 1

            ' Before SlowTime milliseconds have elapsed, each solution costs a 1 ms pause. The
            ' free-memory check runs only after that point and only past one million solutions. It
            ' sets StopReChe before the blocking message box.
            If KhronoAllQuest.ElapsedMilliseconds < SlowTime Then
                Threading.Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🖤 ⦌ : " & FreeMem_Value().ToString() & " %", ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If

            Dim yaInfPlusDligno As Boolean
            If LstSol.Count > 0 Then
                ' LstSol is kept sorted by ascending TotEcarot, so the last entry is the worst. A
                ' full list accepts a newcomer only if it is strictly better than that entry.
                yaInfPlusDligno = SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot
            Else
                yaInfPlusDligno = True
            End If

            If LstSol.Count < My_Settings_MaxSolRet Or yaInfPlusDligno Then
                Dim IdexPos As Integer = -1
                Dim NivDeAgrega As Integer = 0
                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    NivDeAgrega = AgrégaMixtion(PremKoall, DernKoall, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For IdSol As Integer = 0 To LstSol.Count - 1
                        ' Without the aggregation or mix options, an equal score goes after all
                        ' existing equal scores.
                        If SomEcarDeVisOtt < LstSol(IdSol).TotEcarot Then
                            IdexPos = IdSol
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(IdSol).TotEcarot Then
                            If NivDeAgrega >= LstSol(IdSol).NivAgregaMix Then
                                IdexPos = IdSol
                                Exit For
                            End If
                        End If
                    Next IdSol
                Else
                    For IdSol As Integer = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IdSol).TotEcarot Then
                            IdexPos = IdSol
                            Exit For
                        End If
                    Next IdSol
                End If

                ' Every stored solution moves the depth marker to the last column, whether or not
                ' it enters LstSol.
                NivDeProf = DernKoall
                If LstSol.Count < My_Settings_MaxSolRet Then
                    Dim NewSol As Stk_Sol = New Stk_Sol
                    NewSol.kolPort_InitEnModAll(SomEcarDeVisOtt, NivDeAgrega)

                    If IdexPos > -1 Then
                        LstSol.Insert(IdexPos, NewSol)
                    Else
                        LstSol.Insert(LstSol.Count, NewSol)
                    End If
                    NumDeSolRet += 1
                Else
                    If IdexPos > -1 Then
                        Dim NewGoodSol As Stk_Sol = New Stk_Sol
                        NewGoodSol.kolPort_InitEnModAll(SomEcarDeVisOtt, NivDeAgrega)
                        LstSol.Insert(IdexPos, NewGoodSol)
                        ' Inserting first and then removing the last entry keeps the list size at
                        ' My_Settings_MaxSolRet and drops the worst solution.
                        LstSol.RemoveAt(LstSol.Count - 1)
                        ' A new best solution lowers OldNivDeProf to one below the last column.
                        If IdexPos = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub

        Public Sub CréerDeepSolComb(ByRef SolComb As List(Of BigInteger))
            Dim LeSol As BigInteger
            For Col As Integer = PremKoall To DernKoall
                LeSol = 0
                For Lin As Integer = 0 To LiDAllMax - 1
                    ' Each column becomes one number with a base 2^32 position per day, each
                    ' holding IdTask shifted by the Integer range, so distinct columns give
                    ' distinct keys.
                    LeSol += New BigInteger(CLng(LLcPln(Col, Lin).IdTask) - Integer.MinValue) * BigInteger.Pow(New BigInteger(4294967296L), Lin)
                Next Lin
                SolComb.Add(LeSol)
            Next Col
        End Sub

        Public Function Contains_DeepSolComb(ByRef LstOfComb As List(Of BigInteger)) As Boolean
            Dim Identique As Boolean
            Dim SolStockée As List(Of BigInteger)
            ' This is a linear scan over every stored combination, comparing column keys in order.
            ' Its cost grows with each unique deep solution kept.
            For IdSol As Integer = 0 To LstDeepSolComb.Count - 1
                Identique = True
                SolStockée = LstDeepSolComb(IdSol)
                For Lin As Integer = 0 To SolStockée.Count - 1
                    If LstOfComb(Lin) = SolStockée(Lin) Then Continue For
                    Identique = False
                    Exit For
                Next Lin
                SolStockée = Nothing
                If Identique Then Return True
            Next IdSol
            Return False
        End Function

        Private Sub StockerDeepSol()
            Dim IdSol As Integer
            Dim NewSolComb As List(Of BigInteger) = New List(Of BigInteger)
            CréerDeepSolComb(NewSolComb)
            ' A deep solution already seen is dropped before NumDeSolFound, the stagnation timer
            ' or LstSol are touched. Duplicates therefore never count as progress.
            If Contains_DeepSolComb(NewSolComb) Then
                NewSolComb.Clear()
                Return
            End If
            NumDeSolFound += 1

            If KhronoAllQuest.ElapsedMilliseconds < SlowTime Then
                Threading.Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🤍 ⦌ : " & FreeMem_Value().ToString() & " %", ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            If Not FullDeep And My_Settings_BifurA > 0 Then
                ' FullDeep is only assigned while False, so once the count hits a multiple of
                ' BifurA it stays True. Example: with BifurA = 50 it switches on at the 50th
                ' unique solution. With BifurA = 0 it is never set here.
                FullDeep = ((NumDeSolFound Mod My_Settings_BifurA) = 0)
            End If
            ' Only new unique deep solutions reset the stagnation reference used by
            ' NoMoreTimeToWait.
            TimeSinceLastSol = CInt(KhronoAllQuest.ElapsedMilliseconds)
            LstDeepSolComb.Insert(LstDeepSolComb.Count, NewSolComb)
            Dim yaInfPlusDligno As Boolean
            If LstSol.Count > 0 Then
                yaInfPlusDligno = SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot
            Else
                yaInfPlusDligno = True
            End If

            If LstSol.Count < My_Settings_MaxSolRet Or yaInfPlusDligno Then
                Dim IdexPos As Integer = -1
                Dim NivDeAgrega As Integer = 0
                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    NivDeAgrega = AgrégaMixtion(PremKoall, DernKoall, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For IdSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IdSol).TotEcarot Then
                            IdexPos = IdSol
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(IdSol).TotEcarot Then
                            If NivDeAgrega >= LstSol(IdSol).NivAgregaMix Then
                                IdexPos = IdSol
                                Exit For
                            End If
                        End If
                    Next
                Else
                    For IdSol = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(IdSol).TotEcarot Then
                            IdexPos = IdSol
                            Exit For
                        End If
                    Next
                End If

                NivDeProf = DernKoall
                If LstSol.Count < My_Settings_MaxSolRet Then
                    Dim NewSol As Stk_Sol = New Stk_Sol
                    NewSol.kolPort_InitEnModAll(SomEcarDeVisOtt, NivDeAgrega)

                    If IdexPos > -1 Then
                        LstSol.Insert(IdexPos, NewSol)
                    Else
                        LstSol.Insert(LstSol.Count, NewSol)
                    End If
                    NumDeSolRet += 1
                Else
                    If IdexPos > -1 Then
                        Dim NewGoodSol As Stk_Sol = New Stk_Sol
                        NewGoodSol.kolPort_InitEnModAll(SomEcarDeVisOtt, NivDeAgrega)
                        LstSol.Insert(IdexPos, NewGoodSol)
                        LstSol.RemoveAt(LstSol.Count - 1)
                        If IdexPos = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub


        Private Sub ArboriKol_LIT(ByVal Koll As Integer)
            If CTRL_ALT() Then
                If ModAll Then
                    Arrêt_Forcé = True
                    StopReChe = True
                End If
            End If
            ' StopReChe is tested on entry at every depth, so setting it unwinds the whole
            ' recursion without trying further candidates.
            If StopReChe Then Return
            Dim nexKol As Integer = Koll + 1
            ' One index past the last column means a complete schedule, which is scored and stored
            ' only if its deviation is acceptable.
            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerSol()
                    ' Returning here skips ClignoStartA once the search is stopped.
                    If NoMoreSolRequest() Then Return '                                                              'il y'a tellement de solutions a trouver qu'il faut interrompre la recherche a cause du tri 26 07 21
                    ClignoStartA = True
                End If
            Else
                De_Profondum_Circumspectis(Koll)
                Dim CanditColTmp As List(Of Stk_Lgr) = New List(Of Stk_Lgr)
                ' Candidates are filtered by TouKol_LIT before any of them is placed. The list is
                ' built first, and only then is each candidate tried in order.
                For Tsk = 0 To DesKol(Koll).Count - 1
                    If TouKol_LIT(Koll, DesKol(Koll)(Tsk)) Then
                        Dim insertTask As Stk_Lgr = New Stk_Lgr
                        insertTask.Init(LiDAllMax - 1)
                        For Lin = 0 To DesKol(Koll)(Tsk).Count - 1
                            insertTask.IniVal(Lin, DesKol(Koll)(Tsk)(Lin))
                        Next Lin
                        CanditColTmp.Add(insertTask)
                    End If
                Next Tsk
                If CanditColTmp.Count > 0 Then
                    ' Both arrays are indexed relative to PremKoall: the count of candidates and
                    ' the one currently tried at this column.
                    SolRetEnTout(Koll - PremKoall) = CanditColTmp.Count
                    For Tsk = 0 To CanditColTmp.Count - 1
                        SolRetAtteint(Koll - PremKoall) = Tsk + 1
                        Koltiner(Koll, CanditColTmp(Tsk))
                        ' The increment before the recursive call and the decrement after it must
                        ' stay paired. That keeps StatOfTask equal to the task counts of the
                        ' columns already fixed above this depth, which the quota checks rely on.
                        If RespectQuotas Then IncStatOfTask(CanditColTmp(Tsk)) '  19 07 23
                        ArboriKol_LIT(nexKol)
                        If RespectQuotas Then DecStatOfTask(CanditColTmp(Tsk)) '  19 07 23
                    Next Tsk
                    For Lin As Integer = 0 To LiDAllMax - 1
                        With LLcPln(Koll, Lin)
                            ' Cells that are free, available and not forced get reset to the empty
                            ' task once every candidate has been tried. The caller then sees this
                            ' column blank after backtracking. Forced cells keep their value. When
                            ' no candidate passed, Koltiner never ran here, so nothing is reset.
                            If .LLibre And .DDispo And Not .Forced Then '                                    .Ajust se retire du test car retour arrière dans le cas (LLibre, DDispo, Non-Forcé, Ajusté)
                                .IdTask = Klsvac.Id_TouVa
                            End If
                        End With
                    Next Lin
                    Return
                End If
            End If
        End Sub


    End Class


End Module
