' Tests whether a task can go into a plan cell without breaking a person's daily, weekly and
' consecutive-work limits, and keeps the per-column pool of required tasks and the zone copy of
' the plan in step. The counter checks rely on ComptT being a running total along a row. A day's
' value is therefore ComptT(Col) minus ComptT(Col-1), and a week's is a difference seven columns
' apart, corrected by the HTReport carried over at each Sunday. Most checks write the candidate
' task into LLcPln, rebuild counters forward, test, then put the old task back and rebuild again,
' so the caller finds the plan as it was. INV_LLCLL uses ComptColOk_m to validate a swap between
' two rows, then writes both cells to the blocks and pushes them to the zone through
' Rafraichir_LLcZon.
Partial Module OBase

    Partial Public Class Cls_ALL

        ''' <summary>
        ''' Validates putting task NouVid at (Col, Lin) against the daily maximum, the daily sign
        ''' when the annex counter is negative, the weekly maximum, the length of the working run
        ''' and the minutes in that run. Each failing check shows its own dialog and later checks
        ''' still run, so one call can show several messages. Col must be at least 1, and a Monday
        ''' must exist at or before Col in JrsPln, or the backward search leaves the array.
        ''' </summary>
        Public Function ComptColOk_m(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            ComptColOk_m = True

            ' Lin_from first holds Col and then the week's Monday; it is the start of the final
            ' counter rebuild.
            Dim Lin_from, TV_less, TotSurWk, ConsecAmont, ConsecAval, CptJour, MnsConsec, DebColDC, BoucC, GdLimite As Integer
            Dim NomPrs As String = ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & "  " & ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt

            ' Both display flags are set for the duration of the check and are restored together
            ' with the old task at the end.
            Dim SavAfficheCP As Boolean = AfficheCP : AfficheCP = False
            Dim SavAffichExt As Boolean = AffichExt : AffichExt = True

            ' The old task is kept in TV_less so the cell can be put back after the test.
            TV_less = LLcPln(Col, Lin).IdTask : LLcPln(Col, Lin).IdTask = NouVid
            Lin_from = Col

            CalculCompt_m(Col, Lin, NouVid)

            'Test MAX JOURNALIER
            CptJour = LLcPln(Col, Lin).ComptT - LLcPln(Col - 1, Lin).ComptT
            ' Because ComptT is cumulative, the day's minutes are this column's total minus the
            ' previous one's; e.g. 1500 and 1020 give 480, which passes against a maximum of 600.
            ComptColOk_m = CptJour <= LLcPln(Col, Lin).LLcMaxMns
            If Not ComptColOk_m Then
                MonDial_Ok(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.Le_compteur_journalier_v1_Txt _
                           & MnsEnString(CptJour) & "  >  " & MnsEnString(LLcPln(Col, Lin).LLcMaxMns), "", EmOrang())
            Else
                ' Only when the day passes and the annex counter is negative, the day's difference
                ' must also be zero or more.
                If LLcPln(Col, Lin).ComptAnn < 0 Then ComptColOk_m = LLcPln(Col, Lin).ComptT - LLcPln(Col - 1, Lin).ComptT >= 0
                If Not ComptColOk_m Then MonDial_Ok(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.Le_compteur_journalier_v2_Txt, "", EmOrang())
            End If

            'Recherche en arriere du lundi pour identifier les limites
            DebColDC = Col : While JrsPln(DebColDC).DayOfWeek <> DayOfWeek.Monday : DebColDC -= 1 : End While

            ' DebColDC now points at Monday; the loop two lines down moves it to Sunday, so from
            ' there on it marks the week's end.
            Lin_from = DebColDC

            ' Counters are rebuilt from Monday through Sunday so the weekly total reads the
            ' candidate task and not stale values.
            CalculCompt_m(DebColDC, Lin, LLcPln(DebColDC, Lin).IdTask)

            While JrsPln(DebColDC).DayOfWeek <> DayOfWeek.Sunday : DebColDC += 1 : CalculCompt_m(DebColDC, Lin, LLcPln(DebColDC, Lin).IdTask) : End While
            With LLcPln(DebColDC, Lin)
                ' The weekly ceiling comes from the block and block row that the Sunday cell
                ' refers to.
                GdLimite = ClsBlp.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin)
            End With

            ' TOTAL SUR SEMAINE
            TotSurWk = CptHebdo_T(DebColDC, Lin)
            ' CptHebdo_T is called at the Sunday column, so the total is that of the week holding
            ' Col.
            If TotSurWk > GdLimite Then
                MonDial_Ok_Sign(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.Le_Compteur_Hebdo_dépasse_Txt _
                            & MnsEnString(TotSurWk) & "  >  " & MnsEnString(GdLimite), _
                                            "💡", LBase.Limiter_depuis_Mod_PERSO_Txt_Txt, EmOrang())
                ComptColOk_m = False
            End If

            'Recherche consécutif
            ConsecAval = ConsecEnAval(Col, Lin) : ConsecAmont = ConsecEnAmont(Col, Lin)

            'Dépassé par le Consécutif
            If ConsecAmont + ConsecAval + 1 > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec Then
                ' The run counts the days before Col, the days after it and Col itself: 3 before
                ' and 2 after make 6 days, which fails against a MaxVaConsec of 5.
                MonDial_Ok_Sign(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.La_lim_des_jours_travaillées_Txt, _
                            "💡", LBase.Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang())
                ComptColOk_m = False
            End If

            ' The minutes check needs a run of at least four days (more than 2 neighbours) and is
            ' skipped once any earlier check has failed.
            If ComptColOk_m And ConsecAmont + ConsecAval > 2 Then
                ' Counters after the week's Sunday up to the run's end are rebuilt so CptConsec_m
                ' sees the candidate across the whole run.
                For BoucC = DebColDC + 1 To Col + ConsecAval : CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next

                MnsConsec = CptConsec_m(Col - ConsecAmont, Col + ConsecAval, Lin)

                If MnsConsec > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxMnsConsec Then
                    MonDial_Ok_Sign(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.La_lim_des_heures_travaillées_Txt, _
                                "💡", LBase.Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang())
                    ComptColOk_m = False
                End If
            End If

            ' Restoring the task before the rebuild below makes the counters match the plan as it
            ' was before the call.
            LLcPln(Col, Lin).IdTask = TV_less : AfficheCP = SavAfficheCP : AffichExt = SavAffichExt

            ' Lin_from holds the Monday, so every counter from that week to DerColOtt, or past it
            ' to the Sunday and the run's end, is rebuilt with the restored task.
            For BoucC = Lin_from To Math.Max(ClsBlp.DerColOtt, Math.Max(DebColDC, Col + ConsecAval))
                CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask)
            Next
        End Function


        ''' <summary>
        ''' Tests, without changing the plan or showing a message, whether the seven days ending at
        ''' Col reach the weekly minimum once task NouVid sits at Col. Col must be at least 7.
        ''' </summary>
        Public Function ComptColOk_r_MinHeb(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim HeuresPayeesPrec, HeuresPayeesMini, Nouv_Vid As Integer

            ' Asking for the free task on a cell that is not free, or is forced, is treated as
            ' keeping the cell's current task.
            If NouVid = ClsVac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask
            'Test MIN 
            With LLcPln(Col, Lin)
                Nouv_Vid = NouVid

                ' The six days before Col come from the running total (Col-1 minus Col-7); the
                ' candidate adds its HTCompta and the HTReport of the day seven back is added,
                ' e.g. 2100 + 420 + 60 = 2580, which passes a minimum of 2400.
                HeuresPayeesPrec = LLcPln(Col - 1, Lin).ComptT - LLcPln(Col - 7, Lin).ComptT _
                            + ClsVac.lstVac(Nouv_Vid).HTCompta + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport

                ' The minimum is read from the block of the cell at Col.
                HeuresPayeesMini = ClsBlp.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin)

                ComptColOk_r_MinHeb = HeuresPayeesPrec >= HeuresPayeesMini

            End With
        End Function

        ''' <summary>
        ''' Like ComptColOk_r_MinHeb but measured on the calendar week: the candidate is written at
        ''' Col, counters are pushed forward to the Sunday and the Sunday-to-Sunday total is tested
        ''' against the minimum. The cell and its counters are restored before returning.
        ''' </summary>
        Public Function ComptColOk_r_MinHebPlus(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim HeuresPayeesPrec, HeuresPayeesMini, TaVacOld, Nouv_Vid, Lundi As Integer

            TaVacOld = LLcPln(Col, Lin).IdTask

            If NouVid = ClsVac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask

            LLcPln(Col, Lin).IdTask = NouVid

            Nouv_Vid = NouVid
            ' Col's running total is set directly from the previous column so the forward rebuild
            ' starts from the candidate.
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(Nouv_Vid).HTGlobal + LLcPln(Col, Lin).ComptAnn


            Lundi = Col
            ' Lundi ends on the Sunday at or after Col; if Col is itself a Sunday nothing further
            ' is rebuilt.
            While JrsPln(Lundi).DayOfWeek <> DayOfWeek.Sunday : Lundi += 1 : CalculCompt_r(Lundi, Lin, LLcPln(Lundi, Lin).IdTask) : End While

            'Test MIN 
            With LLcPln(Lundi, Lin)

                ' The week's total is the difference to the previous Sunday, plus that Sunday's
                ' HTReport carried in, minus this Sunday's HTReport carried out; e.g. 5000 - 2600
                ' + 60 - 30 = 2430.
                HeuresPayeesPrec = .ComptT - LLcPln(Lundi - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Lundi - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(Lundi, Lin).IdTask).HTReport

                HeuresPayeesMini = ClsBlp.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin)

            End With

            ' Putting the old task back and rebuilding up to the same Sunday undoes every counter
            ' change made above.
            LLcPln(Col, Lin).IdTask = TaVacOld
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(TaVacOld).HTGlobal + LLcPln(Col, Lin).ComptAnn
            For BoucC = Col + 1 To Lundi : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next

            ComptColOk_r_MinHebPlus = HeuresPayeesPrec >= HeuresPayeesMini
        End Function

        ''' <summary>
        ''' Returns the highest weekly total for row Lin between ColDeb and ColFin, built from task
        ''' values rather than ComptT; a partial first or last week counts as a week. Returns 0 when
        ''' no week total is positive.
        ''' </summary>
        Public Function Cpt_MaxHeb(ByVal Lin As Integer, ByVal ColDeb As Integer, ByVal ColFin As Integer) As Integer
            Dim MaxHeb, Lundi As Integer
            Cpt_MaxHeb = 0
            'Init Compteur
            If LLcPln(ColDeb, Lin).DDispo And JrsPln(ColDeb).DayOfWeek = DayOfWeek.Monday Then Lundi = ClsVac.lstVac(LLcPln(ColDeb - 1, Lin).IdTask).HTReport Else Lundi = 0

            'Boucle
            For Col = ColDeb To ColFin

                ' Only available days add to the week, each with its task's HTGlobal plus the
                ' cell's annex counter.
                If LLcPln(Col, Lin).DDispo Then
                    Lundi += ClsVac.lstVac(LLcPln(Col, Lin).IdTask).HTGlobal + LLcPln(Col, Lin).ComptAnn
                End If
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    ' At a Sunday the carry-out HTReport leaves this week; e.g. five days of 420
                    ' make 2100, and a Sunday HTReport of 30 leaves 2070.
                    If LLcPln(Col, Lin).DDispo Then Lundi -= ClsVac.lstVac(LLcPln(Col, Lin).IdTask).HTReport
                    If Lundi > Cpt_MaxHeb Then Cpt_MaxHeb = Lundi
                    ' The carried HTReport then opens the next week, unless this is the last
                    ' column or the day is unavailable, in which case the next week starts at 0.
                    If Col < ColFin And LLcPln(Col, Lin).DDispo Then Lundi = ClsVac.lstVac(LLcPln(Col, Lin).IdTask).HTReport Else Lundi = 0
                End If
            Next Col

            ' The last, possibly partial, week is compared after the loop; when ColFin is a Sunday
            ' the accumulator is already 0 here.
            If Lundi > Cpt_MaxHeb Then Cpt_MaxHeb = Lundi

        End Function

        ''' <summary>
        ''' Tests task NouVid at (Col, Lin) without messages against the weekly maximum, the run
        ''' length and the run minutes. It leaves RefOfBloc at 0, 2 or 3 for the check that failed
        ''' and does not write it when all pass. The plan is restored before returning.
        ''' </summary>
        Public Function ComptColOk_r(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim Lundi, ConsecAmont, ConsecAval As Integer

            Dim TaVacOld As Integer = LLcPln(Col, Lin).IdTask
            Dim Nouv_Vid As Integer = NouVid
            LLcPln(Col, Lin).IdTask = NouVid

            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(Nouv_Vid).HTGlobal + LLcPln(Col, Lin).ComptAnn

            ' Lundi ends on the Sunday at or after Col; the counters up to it are rebuilt with the
            ' candidate.
            Lundi = Col : While JrsPln(Lundi).DayOfWeek <> DayOfWeek.Sunday : Lundi += 1 : CalculCompt_r(Lundi, Lin, LLcPln(Lundi, Lin).IdTask) : End While
            'Test MAXHEBDOM
            With LLcPln(Lundi, Lin)
                ' Same Sunday-to-Sunday total as in ComptColOk_r_MinHebPlus, here tested against
                ' the maximum.
                Dim HeuresPayeesPrec As Integer = .ComptT - LLcPln(Lundi - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Lundi - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(Lundi, Lin).IdTask).HTReport
                Dim HeuresPayeesMaxi As Integer = ClsBlp.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin)

                ComptColOk_r = HeuresPayeesPrec <= HeuresPayeesMaxi

            End With

            'Test VACCONSEC
            'Récupère tournant LIBRE autour
            If ComptColOk_r Then
                ConsecAval = ConsecEnAval(Col, Lin) : ConsecAmont = ConsecEnAmont(Col, Lin)

                'Dépassé par le Consécutif
                ComptColOk_r = ConsecAmont + ConsecAval + 1 <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec
                If Not ComptColOk_r Then RefOfBloc = 2

                'CELL_FECOND
                If ComptColOk_r And ConsecAmont + ConsecAval + 2 > My_Settings_SeuilJrsConsec Then
                    ' The minutes check is gated by My_Settings_SeuilJrsConsec: 1 day before and 2
                    ' after give 1+2+2 = 5, which passes a threshold of 4. Counters past the
                    ' Sunday up to the run's end are extended with the plain running-total formula
                    ' before CptConsec_r reads them.
                    For BoucC = Lundi + 1 To Col + ConsecAval : LLcPln(BoucC, Lin).ComptT = LLcPln(BoucC - 1, Lin).ComptT + ClsVac.lstVac(LLcPln(BoucC, Lin).IdTask).HTGlobal + LLcPln(BoucC, Lin).ComptAnn : Next

                    ComptColOk_r = CptConsec_r(Col - ConsecAmont, Col + ConsecAval, Lin) <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxMnsConsec
                    If Not ComptColOk_r Then RefOfBloc = 3
                End If

            Else : RefOfBloc = 0
            End If

            ' Restores the old task and both counter ranges; when the weekly test failed,
            ' ConsecAval is still 0, so the last loop runs from past the Sunday to Col and does
            ' nothing.
            LLcPln(Col, Lin).IdTask = TaVacOld
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(TaVacOld).HTGlobal + LLcPln(Col, Lin).ComptAnn
            For BoucC = Col + 1 To Lundi : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
            For BoucC = Lundi + 1 To Col + ConsecAval : LLcPln(BoucC, Lin).ComptT = LLcPln(BoucC - 1, Lin).ComptT + ClsVac.lstVac(LLcPln(BoucC, Lin).IdTask).HTGlobal + LLcPln(BoucC, Lin).ComptAnn : Next
        End Function

        ''' <summary>
        ''' Counts, without changing the plan or showing messages, which limits the cell at (Col,
        ''' Lin) breaks with its current task: DéfH for the weekly maximum, DéfO for run length,
        ''' DéfC for run minutes. The counters belong to the caller and are only incremented. The
        ''' weekly test is reached only when the day is within its daily maximum and Col &gt; 6.
        ''' </summary>
        Public Function ComptColOk_v(ByVal Col As Integer, ByVal Lin As Integer, ByRef DéfC As Integer, _
                                                        ByRef DéfH As Integer, ByRef DéfO As Integer) As Boolean
            Dim ConsecAmont, ConsecAval, CétaitLundi, DecalPremDim As Integer

            ComptColOk_v = True

            With LLcPln(Col, Lin)
                'Test MAXJOUR
                If .ComptT - LLcPln(Col - 1, Lin).ComptT <= .LLcMaxMns Then
                    If Col > 6 Then

                        ' DayOfWeek as an integer is 0 for Sunday, so a non-zero value is the
                        ' number of days back to the previous Sunday.
                        CétaitLundi = JrsPln(Col).DayOfWeek
                        If CétaitLundi Then
                            ' Week to date, from the previous Sunday (with its carry-over) to Col;
                            ' e.g. on a Wednesday, Col - 3 is that Sunday.
                            DecalPremDim = .ComptT - LLcPln(Col - CétaitLundi, Lin).ComptT + ClsVac.lstVac(LLcPln(Col - CétaitLundi, Lin).IdTask).HTReport
                        Else
                            ' On a Sunday the full week is taken seven columns back, less this
                            ' Sunday's own carry-over.
                            DecalPremDim = .ComptT - LLcPln(Col - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport - ClsVac.lstVac(.IdTask).HTReport

                        End If

                        'Test UNHEBDOM
                        If DecalPremDim > ClsBlp.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin) Then DéfH += 1 : ComptColOk_v = False
                    End If

                End If
            End With

            'Récupère tournant LIBRE autour
            ConsecAval = ConsecEnAval(Col, Lin) : ConsecAmont = ConsecEnAmont(Col, Lin)

            If ConsecAmont + ConsecAval + 1 > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec Then DéfO += 1 : ComptColOk_v = False

            'CELL_FECOND
            If ConsecAmont + ConsecAval + 2 > My_Settings_SeuilJrsConsec Then
                ' Uses the same gate as ComptColOk_r, but reads the run minutes with CptConsec_m.
                If CptConsec_m(Col - ConsecAmont, Col + ConsecAval, Lin) > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxMnsConsec Then DéfC += 1 : ComptColOk_v = False
            End If

        End Function

        ''' <summary>
        ''' Looks up task Vid in the person's acquired tasks and, at index i, returns the cell
        ''' filter Xor (i + 1). For example, FiltraV 5 at index 2 gives 5 Xor 3 = 6, and applying it
        ''' again gives 5 back. If the task is not in the list, the filter is returned unchanged.
        ''' </summary>
        Public Function ModiFiltre(ByVal col As Integer, ByVal Lin As Integer, ByVal Vid As Integer) As Integer
            Dim objDgt As Stc_Dgt = ClsDgt.lstDgt(IdDgt_Lin(Lin))
            For BoucVac = 0 To objDgt.Nbr_AcqPln - 1
                If objDgt.AcqForPln(BoucVac).NomAcq = ClsVac.lstVac(Vid).NomVac Then Return LLcPln(col, Lin).FiltraV Xor BoucVac + 1
            Next
            objDgt = Nothing

            Return LLcPln(col, Lin).FiltraV
        End Function

        ''' <summary>
        ''' Swaps the tasks of rows Lin0 and Lin1 at column col; nothing is tried when the tasks are
        ''' equal, either cell is forced or either is unavailable. Forced0 records that Vid0 is
        ''' accepted on Lin1, and LibForce0 that Vid1 is accepted on Lin0; the free task is accepted
        ''' without checks. Returns True only when both are accepted and the swap was applied.
        ''' </summary>
        Public Function INV_LLCLL(ByVal col As Integer, ByVal Lin0 As Integer, ByVal Vid0 As Integer, ByVal Lin1 As Integer, ByVal Vid1 As Integer) As Boolean
            Dim Forced0, LibForce0 As Boolean
            Dim objDgt As Stc_Dgt

            If Vid0 <> Vid1 And Not LLcPln(col, Lin0).Forced And Not LLcPln(col, Lin1).Forced Then
                If LLcPln(col, Lin0).DDispo And LLcPln(col, Lin1).DDispo Then

                    If Vid0 = ClsVac.Id_TouVa Then Forced0 = True
                    If Not Forced0 Then
                        ' Acceptance needs the cell filter to allow the task, the person to hold
                        ' it or the cell to not require that, the counter checks to pass and
                        ' EstOffBan to return False.
                        If LLcPln(col, Lin1).SanFiltre(Vid0) Then
                            If ClsDgt.lstDgt(IdDgt_Lin(Lin1)).AptEst_AcqForPln(Vid0) Or Not LLcPln(col, Lin1).CRespect Then
                                If ComptColOk_m(col, Lin1, Vid0) Then
                                    If Not EstOffBan(col, Lin1, Vid0) Then Forced0 = True
                                Else
                                    ' On a counter failure EstOffBan is still called so its own
                                    ' check runs as well.
                                    EstOffBan(col, Lin1, Vid0)
                                End If
                            Else
                                objDgt = ClsDgt.lstDgt(IdDgt_Lin(Lin1))
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(Vid0).NomVac & " ] " & LBase.Ne_convient_pas_pour_Txt & objDgt.PrenomDgt & " " & objDgt.NomDgt & ".", "💡", LBase.Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang())
                                ' When the person lacks the task, EstOffBan and ComptColOk_m run
                                ' only for the messages they show; their results are not used.
                                objDgt = Nothing : EstOffBan(col, Lin1, Vid0) : ComptColOk_m(col, Lin1, Vid0)
                            End If

                        Else : MonDial_Ok("", LBase.Le_filtre_Cellule_empêche_Txt & " [ " & ClsVac.lstVac(Vid0).NomVac & " ]", "", EmOrang())
                        End If
                    End If

                    If Vid1 = ClsVac.Id_TouVa Then LibForce0 = True
                    If Not LibForce0 Then
                        If LLcPln(col, Lin0).SanFiltre(Vid1) Then
                            If ClsDgt.lstDgt(IdDgt_Lin(Lin0)).AptEst_AcqForPln(Vid1) Or Not LLcPln(col, Lin0).CRespect Then
                                If ComptColOk_m(col, Lin0, Vid1) Then
                                    If Not EstOffBan(col, Lin0, Vid1) Then LibForce0 = True
                                Else
                                    EstOffBan(col, Lin0, Vid1)
                                End If
                            Else
                                objDgt = ClsDgt.lstDgt(IdDgt_Lin(Lin0))
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(Vid1).NomVac & " ] " & LBase.Ne_convient_pas_pour_Txt _
                                                & objDgt.PrenomDgt & " " & objDgt.NomDgt & ".", "💡", LBase.Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang())
                                objDgt = Nothing
                                EstOffBan(col, Lin0, Vid1)
                                ComptColOk_m(col, Lin0, Vid1)
                            End If

                        Else : MonDial_Ok("", LBase.Le_filtre_Cellule_empêche_Txt & " [ " & ClsVac.lstVac(Vid1).NomVac & " ]", "", EmOrang())
                        End If
                    End If

                    ' If either side was refused but both filters allow the incoming tasks, the
                    ' user may confirm and force both; a filter refusal leaves no way to force.
                    If Not LibForce0 Or Not Forced0 Then
                        If (LLcPln(col, Lin0).SanFiltre(Vid1) Or Vid1 = ClsVac.Id_TouVa) And (LLcPln(col, Lin1).SanFiltre(Vid0) Or Vid0 = ClsVac.Id_TouVa) Then
                            If MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question) Then LibForce0 = True : Forced0 = True
                        End If

                    End If
                End If
            End If

            ' BDD_REELE_INVERSION ET  PLAN en MEM et AFFICH
            If Forced0 And LibForce0 Then
                ' The blocks are written and saved only when neither SolutEnCours nor PlanTempo is
                ' set; the in-memory plan and the zone are updated in every case.
                If Not SolutEnCours And Not PlanTempo Then
                    With LLcPln(col, Lin0).RefCll
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid1).NomVac
                        ClsBlp.Enreg_Bloc(.IdBlc)
                    End With

                    With LLcPln(col, Lin1).RefCll
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid0).NomVac
                        ClsBlp.Enreg_Bloc(.IdBlc)
                    End With
                End If

                LLcPln(col, Lin0).IdTask = Vid1
                LLcPln(col, Lin1).IdTask = Vid0

                Rafraichir_LLcZon(col, Lin0)
                Rafraichir_LLcZon(col, Lin1)

                ' The current cell moves to Lin1 at this column.
                ColCellEC = col : LinCellEC = Lin1

            End If

            ' ACTU_PrsPln runs even when nothing was swapped.
            ACTU_PrsPln(col)

            Return Forced0 And LibForce0
        End Function

        ''' <summary>
        ''' True when another row at col holds the same task and is planned, available and not
        ''' forced; the row itself is skipped.
        ''' </summary>
        Private Function Doublon_LLc(ByVal col As Integer, ByVal lin As Integer) As Boolean
            For Bou = 0 To LiDAllMax - 1
                If Bou <> lin AndAlso LLcPln(col, lin).IdTask = LLcPln(col, Bou).IdTask AndAlso LLcPln(col, Bou).Planif And LLcPln(col, Bou).DDispo And Not LLcPln(col, Bou).Forced Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Counts rows at col holding UnVid that are planned, available and not both forced and
        ''' external, plus every forced non-external row whatever its planned or available state,
        ''' since And binds tighter than Or.
        ''' </summary>
        Private Function TotAttribPourCol(ByVal col As Integer, ByVal UnVid As Integer) As Integer
            '(Plan) 
            Dim nbAttribBis As Integer = 0
            For Bou = 0 To LiDAllMax - 1
                With LLcPln(col, Bou)
                    If .IdTask = UnVid Then
                        If .Planif And (.DDispo And Not (.Forced And .Externe)) Or .Forced And Not .Externe Then nbAttribBis += 1
                    End If
                End With
            Next

            Return nbAttribBis
        End Function

        ''' <summary>
        ''' Counts only planned, available, non-forced rows, the same set that Doublon_LLc compares
        ''' against.
        ''' </summary>
        Private Function TotAttribNonForced(ByVal col As Integer, ByVal UnVid As Integer) As Integer
            '(Plan) 
            Dim nbAttrib As Integer = 0
            For Bou = 0 To LiDAllMax - 1
                With LLcPln(col, Bou)
                    If .IdTask = UnVid Then
                        If .Planif And .DDispo And Not .Forced Then nbAttrib += 1
                    End If
                End With
            Next

            Return nbAttrib
        End Function

        ''' <summary>
        ''' Counts the requirements of the column's IdGnt_Col entry that carry the task's name;
        ''' repeated entries each count.
        ''' </summary>
        Private Function ReqParGntDef(ByVal Col As Integer, ByVal UnVid As Integer) As Integer
            ReqParGntDef = 0
            For BouclV = 0 To ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                If ClsGnt.lstGnt(IdGnt_Col(Col)).PrsReq(BouclV).NomReq = ClsVac.lstVac(UnVid).NomVac Then ReqParGntDef += 1
            Next
        End Function

        ''' <summary>
        ''' Adds the cell's task back to the column pool PrsPln(col) once, when the pool holds fewer
        ''' copies than required and attributions do not exceed the requirement; e.g. required 2,
        ''' pool 1 and attributions 2 add one copy.
        ''' </summary>
        Public Sub RestitAptAPrs(ByVal col As Integer, ByVal Lin As Integer)
            Dim Nbr_Apt As Integer = 0

            For Bou = 0 To PrsPln(col).Count - 1
                If PrsPln(col)(Bou) = LLcPln(col, Lin).IdTask Then Nbr_Apt += 1
            Next

            Dim nbRe As Integer = ReqParGntDef(col, LLcPln(col, Lin).IdTask)


            If Nbr_Apt < nbRe AndAlso TotAttribPourCol(col, LLcPln(col, Lin).IdTask) <= nbRe Then
                PrsPln(col).Add(LLcPln(col, Lin).IdTask)
            End If
        End Sub

        Public Function StillReq(ByVal col As Integer, ByVal IdTask As Integer) As Boolean
            ' Equality counts as still required: 2 non-forced attributions against 2 required
            ' gives True.
            Return TotAttribNonForced(col, IdTask) <= ReqParGntDef(col, IdTask)
        End Function

        ''' <summary>
        ''' Adds IdTask to the column pool only when the pool has no copy of it and the column
        ''' requires it at least once; nothing is removed here.
        ''' </summary>
        Public Sub RemovAptAPrs(ByVal col As Integer, ByVal IdTask As Integer)
            Dim Nbr_Apt As Integer = 0

            For Bou = 0 To PrsPln(col).Count - 1
                If PrsPln(col)(Bou) = IdTask Then Nbr_Apt += 1
            Next

            Dim nbRe As Integer = ReqParGntDef(col, IdTask)

            If Nbr_Apt = 0 And nbRe > 0 Then
                PrsPln(col).Add(IdTask)
            End If
        End Sub

        ''' <summary>
        ''' For a forced, non-external cell, removes one pool entry equal to its task when
        ''' attributions do not exceed the requirement or the pool already holds the task.
        ''' </summary>
        Public Sub RemoveForced(ByVal col As Integer, ByVal Lin As Integer)
            Dim Nbr_Apt As Integer = 0

            With LLcPln(col, Lin)
                If .Forced And Not .Externe Then

                    For Bou = 0 To PrsPln(col).Count - 1
                        If PrsPln(col)(Bou) = .IdTask Then Nbr_Apt += 1
                    Next

                    Dim nbRe As Integer = ReqParGntDef(col, .IdTask)

                    If TotAttribPourCol(col, .IdTask) <= nbRe Or Nbr_Apt > 0 Then PrsPln(col).Remove(.IdTask)
                End If
            End With

        End Sub

        ''' <summary>
        ''' Frees a free-able cell that does not already hold the free task. Its task goes back to
        ''' the pool directly or, when forced and not external, through RestitAptAPrs, and the cell
        ''' then takes the free task.
        ''' </summary>
        Public Sub CellulATouVa(ByVal Col As Integer, ByVal Lin As Integer)
            Dim ForcedTempoHS, LibreTempoHS As Boolean
            If LLcPln(Col, Lin).IdTask <> ClsVac.Id_TouVa Then
                If LLcPln(Col, Lin).LLibre Then
                    'IMPORTANT l'ordre des DIRECTIVES IF
                    If LLcPln(Col, Lin).DDispo And Not LLcPln(Col, Lin).Forced Then PrsPln(Col).Add(LLcPln(Col, Lin).IdTask)
                    ' Forced is tested here and cleared only afterwards, so a forced cell is not
                    ' also pushed by the line above; swapping the two would add the task twice.
                    If LLcPln(Col, Lin).Forced Then
                        If Not LLcPln(Col, Lin).Externe Then RestitAptAPrs(Col, Lin)
                        LLcPln(Col, Lin).Forced = False
                    End If
                    LibreTempoHS = True
                End If

            End If

            If LibreTempoHS Then
                With LLcPln(Col, Lin).RefCll
                    ' The block cell shows "..." and takes the Forced flag, which is always False
                    ' at this point.
                    ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = "..."
                    ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(Col, Lin).Forced

                    ' The updated cell is then copied into the current-cell position ColCellEC,
                    ' LinCellEC.
                    LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa : LLcPln(ColCellEC, LinCellEC) = LLcPln(Col, Lin)

                End With

            End If

        End Sub


        ''' <summary>
        ''' Pushes one plan cell into the zone view: ColZon gives the zone column, or -1 when the
        ''' plan column lies outside the zone, and LinZon gives the zone row.
        ''' </summary>
        Public Sub Rafraichir_LLcZon(ByVal col As Integer, ByVal Lin As Integer)
            Dim colorig, figZon As Integer

            colorig = ColZon(col)

            If colorig > -1 Then
                figZon = LinZon(Lin)

                'Mise à jour de TabCll en fonction de LLcZon
                If LLcZon(colorig, figZon).RefCll.IdLin > -1 Then
                    With LLcZon(colorig, figZon).RefCll
                        ' The zone block cell is updated only when the zone cell refers to a block
                        ' row (IdLin > -1); the annex counter is stored through MnsEnMhr.
                        ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(LLcPln(col, Lin).IdTask).NomVac : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(col, Lin).Forced : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = LLcPln(col, Lin).Externe : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = LLcPln(col, Lin).DDispo : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = LLcPln(col, Lin).FiltraV : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CptAnnexe = MnsEnMhr(LLcPln(col, Lin).ComptAnn)
                    End With
                End If

                'Mise à jour de LLcZon en fonction de LLcPln
                With LLcZon(colorig, figZon)
                    .IdTask = LLcPln(col, Lin).IdTask
                    .Forced = LLcPln(col, Lin).Forced
                    .Externe = LLcPln(col, Lin).Externe
                    .DDispo = LLcPln(col, Lin).DDispo
                    .FiltraV = LLcPln(col, Lin).FiltraV
                    .ComptAnn = LLcPln(col, Lin).ComptAnn
                    ' Mise à jours du COMPTEUR
                    For BoucZ = colorig To ColMaxZon
                        ' Zone counters are running totals, so every zone column from this one to
                        ' ColMaxZon is recomputed.
                        CalculCompt_z(BoucZ, figZon, LLcZon(BoucZ, figZon).IdTask)
                    Next
                End With
            End If
        End Sub


        ''' <summary>
        ''' Range version of Rafraichir_LLcZon for one row; columns outside the zone are skipped.
        ''' </summary>
        Public Sub Rafraichir_LinZon(ByVal colDeb As Integer, ByVal colFin As Integer, ByVal Lin As Integer)
            Dim colorig, figZon As Integer
            figZon = LinZon(Lin)
            For BoucCol = colDeb To colFin
                colorig = ColZon(BoucCol)
                If colorig > -1 Then

                    'Mise à jour de TabCll en fonction de LLcZon
                    If LLcZon(colorig, figZon).RefCll.IdLin > -1 Then
                        With LLcZon(colorig, figZon).RefCll
                            ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(LLcPln(BoucCol, Lin).IdTask).NomVac : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(BoucCol, Lin).Forced : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = LLcPln(BoucCol, Lin).Externe : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = LLcPln(BoucCol, Lin).DDispo : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = LLcPln(BoucCol, Lin).FiltraV : ClsBlp.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CptAnnexe = MnsEnMhr(LLcPln(BoucCol, Lin).ComptAnn)
                        End With
                    End If

                    'Mise à jour de LLcZon en fonction de LLcPln
                    With LLcZon(colorig, figZon)
                        .IdTask = LLcPln(BoucCol, Lin).IdTask
                        .Forced = LLcPln(BoucCol, Lin).Forced
                        .Externe = LLcPln(BoucCol, Lin).Externe
                        .DDispo = LLcPln(BoucCol, Lin).DDispo
                        .FiltraV = LLcPln(BoucCol, Lin).FiltraV
                        .ComptAnn = LLcPln(BoucCol, Lin).ComptAnn
                    End With
                End If
            Next
            ' Mise à jours du COMPTEUR
            colorig = -1
            ' Finds the first column of the range that maps into the zone.
            For BoucCol = colDeb To colFin : If colorig < 0 Then colorig = ColZon(BoucCol)
            Next
            ' Counters are rebuilt once after the loop, starting from the first zone column in the range.
            If colorig > -1 Then
                For BoucZ = colorig To ColMaxZon
                    CalculCompt_z(BoucZ, figZon, LLcZon(BoucZ, figZon).IdTask)
                Next
            End If
        End Sub

        Public Sub ACTUA_LLcZon()
            ' Resyncs every row across all plan columns into the zone.
            For BoucL = 0 To LiDAllMax - 1 : Rafraichir_LinZon(0, ColMaxAll, BoucL) : Next
        End Sub

        ''' <summary>
        ''' True when the external plan cell is available, holds the free task and has no annex
        ''' minutes.
        ''' </summary>
        Public Function NoDependFromExt(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            With PlnExt(Col, Lin) : Return .IdTask = ClsVac.Id_TouVa And .ComptAnn = 0 And .DDispo : End With
        End Function

    End Class


End Module
