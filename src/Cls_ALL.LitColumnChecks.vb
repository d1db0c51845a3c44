' Scores and validates candidate schedules held in the LLcPln grid, whose cells are indexed by
' column and row. Counter helpers treat ComptT and CptTry as running values and take the value at
' a range's end minus the value just before its start. The MAD, Vaddon and VAD functions turn
' per-task allowances and forced cells into totals weighted by each task's HTGlobal, which
' ParfaitEcart and CalculEcarDeVisOtt compare with CptVisOtt row by row as sums of absolute gaps.
' Agregation and Mixtion score run lengths and task changes. The TouKol functions test a candidate
' column or cell against quotas, bans, counters and weekend limits, and the AB variant also
' tallies each rejection in BlocOfSol.
Partial Module OBase
    Partial Class Cls_ALL

        ''' <summary>
        ''' Treats CptTry(.., Lin, 2) as a running value, so the value at DernKoall minus the value
        ''' just before PremKoall is what row Lin accumulated over the zone. For example, 24 at
        ''' DernKoall and 10 at PremKoall-1 give 14.
        ''' </summary>
        Public Function EcarDeCptTry_SurZon(ByVal Lin As Integer) As Integer
            EcarDeCptTry_SurZon = CptTry(DernKoall, Lin, 2) -
                                  CptTry(PremKoall - 1, Lin, 2)
        End Function

        ''' <summary>
        ''' Same end-minus-before difference, taken over the PremZoll..DernZoll columns of LLcZon
        ''' using ComptT.
        ''' </summary>
        Public Function EcarDeCpt_SurZonZon(ByVal Lin As Integer) As Integer
            If PremZoll > 0 Then
                EcarDeCpt_SurZonZon = LLcZon(DernZoll, Lin).ComptT -
                                      LLcZon(PremZoll - 1, Lin).ComptT
            Else
                ' When PremZoll is 0 there is no column before the range, so the base is taken as
                ' zero and the value at DernZoll is the whole amount. This also keeps the index
                ' from reaching -1.
                EcarDeCpt_SurZonZon = LLcZon(DernZoll, Lin).ComptT '-termine par 0'
            End If

        End Function

        ''' <summary>
        ''' Adds annotated counts and task hours for one row over the retained columns
        ''' PreColRet..DerColRet. The two tests are independent, so one cell can add to both.
        ''' </summary>
        Public Function Compt_IndExAnn_SurCyc(ByVal lin As Integer) As Integer
            Compt_IndExAnn_SurCyc = 0

            For Col As Integer = PreColRet To DerColRet
                With LLcPln(Col, lin)

                    ' This condition is equivalent to DDispo Or AfficheCP. Available cells always
                    ' add their ComptAnn, and unavailable ones add it only when AfficheCP is set.
                    If (AfficheCP And Not .DDispo) Or .DDispo Then
                        Compt_IndExAnn_SurCyc += .ComptAnn
                    End If

                    ' Adds the task's HTGlobal for unavailable cells when AfficheCP is set, and
                    ' for external cells when AffichExt is set. An unavailable external cell with
                    ' both flags set still adds it only once, because Or joins the two cases.
                    If (AfficheCP And Not .DDispo) Or (AffichExt And .Externe) Then
                        Compt_IndExAnn_SurCyc += ClsVac.lstVac(.IdTask).HTGlobal
                    End If

                End With
            Next

        End Function

        ''' <summary>
        ''' Counts the cells of row Lin in PreColRet..DerColRet that hold task UnVid and are Forced
        ''' but not Externe. Returns zero when none match.
        ''' </summary>
        Public Function Forced_SurCyc(ByVal UnVid As Integer, ByVal Lin As Integer) As Integer
            Forced_SurCyc = 0

            For Col As Integer = PreColRet To DerColRet
                With LLcPln(Col, Lin)
                    If .IdTask = UnVid Then
                        If .Forced And Not .Externe Then '2.4.3.0
                            Forced_SurCyc += 1
                        End If
                    End If
                End With
            Next

        End Function

        ''' <summary>
        ''' Returns the remaining allowance of the i-th listed task for row Lin. It starts from the
        ''' row's MaxAptParPln for that task and subtracts one for each available cell already
        ''' holding the task in the retained columns. Outside PremKoall..DernKoall a cell is skipped
        ''' only if it is both Externe and Forced; inside the zone only LLibre cells are skipped.
        ''' The result can drop below zero. For example, max 5 with two matching cells before the
        ''' zone, one non-free and one free inside gives 5 - 2 - 1 = 2.
        ''' </summary>
        Public Function VAD_DisPourZon(ByVal i As Integer, ByVal Lin As Integer) As Integer

            Dim IdDgt As Integer = IdDgt_Lin(Lin)

            With ClsDgt.lstDgt(IdDgt)
                VAD_DisPourZon = .VacApt(i).MaxAptParPln
            End With

            ' Cells store task ids while VacApt is indexed by list position i, so the position is
            ' mapped to its id before cells are matched.
            Dim IdTask As Integer = ClsVac.IdAptDansLstVac(i)

            ' These are the retained columns that lie before the zone.
            For Col As Integer = PreColRet To PremKoall - 1
                With LLcPln(Col, Lin)
                    If .IdTask = IdTask And .DDispo Then
                        If Not (.Externe And .Forced) Then '2.4.3.0
                            VAD_DisPourZon -= 1
                        End If
                    End If
                End With
            Next

            ' Inside the zone the LLibre flag decides, not the Externe/Forced pair.
            For Col As Integer = PremKoall To DernKoall
                With LLcPln(Col, Lin)
                    If .IdTask = IdTask And .DDispo Then
                        If Not .LLibre Then
                            VAD_DisPourZon -= 1
                        End If
                    End If
                End With
            Next

            ' These are the retained columns after the zone, handled by the same rule as those
            ' before it.
            For Col As Integer = DernKoall + 1 To DerColRet
                With LLcPln(Col, Lin)
                    If .IdTask = IdTask And .DDispo Then
                        If Not (.Externe And .Forced) Then '2.4.3.0
                            VAD_DisPourZon -= 1
                        End If
                    End If
                End With
            Next

        End Function

        ''' <summary>
        ''' For the row's Dgt, sums over every task marked AcqPourPln the allowance left by
        ''' VAD_DisPourZon times the task's HTGlobal. For example, 2 left at 7 plus 1 left at 5
        ''' gives 19. A negative allowance lowers the total.
        ''' </summary>
        Public Function Compt_VADDisZon(ByVal Lin As Integer) As Integer
            Dim result As Integer = 0
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                For i As Integer = 0 To ClsVac.RangDerAct
                    If .VacApt(i).AcqPourPln Then
                        result += VAD_DisPourZon(i, Lin) * ClsVac.RefVac(.VacApt(i).NomApt).HTGlobal
                    End If
                Next
            End With
            Return result
        End Function

        ''' <summary>
        ''' Per-Dgt form of Compt_Vaddon, with the row found through Lin_DgtAll. Tasks not marked
        ''' AcqPourPln add their forced-cell count times HTGlobal, and the row's
        ''' Compt_IndExAnn_SurCyc total is added last. Keep this function in step with its
        ''' row-indexed twin.
        ''' </summary>
        Public Function Compt_Vaddon_ParDgt(ByRef RefDgt As Stc_Dgt) As Integer
            Dim result As Integer = 0
            Dim Lin As Integer = Lin_DgtAll(RefDgt)

            For i As Integer = 0 To ClsVac.RangDerAct
                ' AcqPourPln splits the tasks. Those without it count here only through their
                ' forced cells, while those with it count by their full maximum in
                ' Compt_VAD_ParDgt, so no task is counted by both.
                If RefDgt.VacApt(i).AcqPourPln = False Then
                    result += Forced_SurCyc(ClsVac.IdAptDansLstVac(i), Lin) *
                              ClsVac.RefVac(RefDgt.VacApt(i).NomApt).HTGlobal '2.3.0.0
                End If
            Next

            result += Compt_IndExAnn_SurCyc(Lin)
            Return result
        End Function

        ''' <summary>
        ''' Per-Dgt form of Compt_MAD. Each AcqPourPln task adds its full MaxAptParPln times
        ''' HTGlobal, whatever the grid currently holds.
        ''' </summary>
        Public Function Compt_VAD_ParDgt(ByRef RefDgt As Stc_Dgt) As Integer
            Dim result As Integer = 0
            Dim Lin As Integer = Lin_DgtAll(RefDgt)

            For i As Integer = 0 To ClsVac.RangDerAct
                If RefDgt.VacApt(i).AcqPourPln Then '2.3.0.0
                    result += RefDgt.VacApt(i).MaxAptParPln * ClsVac.RefVac(RefDgt.VacApt(i).NomApt).HTGlobal
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Cycle target for one Dgt: the allowance-based part plus the forced and annotated part.
        ''' Compt_MADCycle gives the same target for a row.
        ''' </summary>
        Public Function Compt_MADCycle_ParDgt(ByRef RefDgt As Stc_Dgt) As Integer ''2.3.0.0
            Return Compt_VAD_ParDgt(RefDgt) + Compt_Vaddon_ParDgt(RefDgt)
        End Function

        ''' <summary>
        ''' Row-indexed twin of Compt_Vaddon_ParDgt, reaching the Dgt through IdDgt_Lin.
        ''' </summary>
        Private Function Compt_Vaddon(ByVal Lin As Integer) As Integer
            Dim result As Integer = 0
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                For i As Integer = 0 To ClsVac.RangDerAct
                    If .VacApt(i).AcqPourPln = False Then
                        result += Forced_SurCyc(ClsVac.IdAptDansLstVac(i), Lin) * ClsVac.RefVac(.VacApt(i).NomApt).HTGlobal '2.3.0.0
                    End If
                Next
            End With
            result += Compt_IndExAnn_SurCyc(Lin)
            Return result
        End Function

        ''' <summary>
        ''' Row-indexed twin of Compt_VAD_ParDgt.
        ''' </summary>
        Private Function Compt_MAD(ByVal Lin As Integer) As Integer
            Dim result As Integer = 0
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                For i As Integer = 0 To ClsVac.RangDerAct
                    If .VacApt(i).AcqPourPln Then '2.3.0.0
                        result += .VacApt(i).MaxAptParPln * ClsVac.RefVac(.VacApt(i).NomApt).HTGlobal
                    End If
                Next
            End With
            Return result
        End Function

        ''' <summary>
        ''' Full-cycle target for row Lin, which ParfEcar_X compares with CptVisOtt.
        ''' </summary>
        Public Function Compt_MADCycle(ByVal Lin As Integer) As Integer
            Return Compt_MAD(Lin) + Compt_Vaddon(Lin)
        End Function

        ''' <summary>
        ''' How much row Lin's ComptT grew over the retained columns: the value at DerColRet minus
        ''' the value just before PreColRet.
        ''' </summary>
        Public Function EcarDeCpt_SurZonRet(ByVal Lin As Integer) As Integer
            EcarDeCpt_SurZonRet = LLcPln(DerColRet, Lin).ComptT -
                                  LLcPln(PreColRet - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Partial-cycle target: the full-cycle target plus Cpt_AttOtt, minus what the row already
        ''' accumulated over the retained columns. For example, target 40, Cpt_AttOtt 3 and 12
        ''' accumulated give 31.
        ''' </summary>
        Public Function Compt_MADCyclePartiel(ByVal Lin As Integer) As Integer
            Compt_MADCyclePartiel = Compt_MADCycle(Lin) + Cpt_AttOtt(Lin) -
                                    EcarDeCpt_SurZonRet(Lin)
                                    '2.3.9.12
        End Function

        ''' <summary>
        ''' Signed gap between the row's target and CptVisOtt. CyclePartiel selects which target is
        ''' used.
        ''' </summary>
        Public Function ParfEcar_X(ByVal Lin As Integer) As Integer
            If CyclePartiel Then
                ParfEcar_X = Compt_MADCyclePartiel(Lin) - CptVisOtt(Lin)
            Else
                ParfEcar_X = Compt_MADCycle(Lin) - CptVisOtt(Lin)
            End If
        End Function

        ''' <summary>
        ''' Global score summing absolute row gaps, so surpluses and shortfalls do not cancel out.
        ''' Rows flagged DgtRen are left out. For example, gaps of -3 and 2 give 5, where a signed
        ''' sum would give -1.
        ''' </summary>
        Public Function ParfaitEcart() As Integer
            ParfaitEcart = 0

            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtRen(Lin) = False Then '2.4.3.1
                    ' DgtLib rows use the target gap, and all other rows use EcarDe_VisOtt
                    ' instead.
                    If DgtLib(Lin) Then
                        ParfaitEcart += Math.Abs(ParfEcar_X(Lin))
                    Else
                        ParfaitEcart += Math.Abs(EcarDe_VisOtt(Lin)) '2.4.1.0
                    End If
                End If

            Next
        End Function

        ''' <summary>
        ''' Measures how far each row's per-task starting availability VacAdispoDeb is from the
        ''' share of VacAdispo expected at column Col. It sums the absolute differences over all
        ''' rows and all listed tasks.
        ''' </summary>
        Private Function Somme_EcarDeCaraVADEtta(ByVal Col As Integer) As Single
            Dim PCoefVadDeb As Single = 1     '0.*.*.*'
            Dim result As Single = 0 '0.*.*.*'

            ' This is the fraction of the zone still ahead of Col: 1 at PremKoall-1 and 0 at
            ' DernKoall. For example, PremKoall 10, DernKoall 16 and Col 12 give 4 / 7 ≈ 0.571.
            ' The / operator divides in floating point, so the fraction is not truncated. The zone
            ' must be non-empty, or the divisor is zero.
            PCoefVadDeb = (DernKoall - Col) / (DernKoall - PremKoall + 1)
            '1.0.0.1'

            For Lin As Integer = 0 To LiDAllMax - 1
                For i As Integer = 0 To ClsVac.RangDerAct

                    result += Math.Abs(VacAdispoDeb(Lin, ClsVac.IdAptDansLstVac(i)) -
                               PCoefVadDeb * VacAdispo(Lin, ClsVac.IdAptDansLstVac(i)))

                Next
            Next
            Return result '4.8.0.0

        End Function

        ''' <summary>
        ''' Penalizes runs of consecutive worked cells between PreCol and DerCol on each DgtLib row.
        ''' A run of 2 adds 1, a run of 3 adds 2, and 4 or more adds 3. A run is scored only when a
        ''' non-worked cell ends it, so a run still open at DerCol adds nothing. For example,
        ''' worked, worked, worked, then not worked adds 2.
        ''' </summary>
        Private Function Agregation(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer ''Nomb Postes Ouvrés Critiques
            Dim CptOuvré As Integer
            Agregation = 0

            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then

                    ' The counter restarts on each row, so a run never spans two rows.
                    CptOuvré = 0

                    For Col As Integer = PreCol To DerCol
                        With LLcPln(Col, Lin)
                            ' A cell counts as worked when it is available and either holds a task
                            ' other than Id_TouVa or has a positive ComptAnn.
                            If (Not (.IdTask = ClsVac.Id_TouVa) Or .ComptAnn > 0) And .DDispo Then
                                CptOuvré += 1
                            Else
                                ' A single worked cell ends its run here without any penalty.
                                If CptOuvré > 1 Then
                                    Select Case CptOuvré
                                        Case 2
                                            Agregation += 1
                                        Case 3
                                            Agregation += 2
                                        Case Is >= 4
                                            Agregation += 3
                                    End Select
                                End If
                                CptOuvré = 0
                            End If
                        End With
                    Next
                End If
            Next
            Return Agregation '2.*.9.8
        End Function

        ''' <summary>
        ''' On DgtLib rows, counts each change of task between two adjacent worked cells where the
        ''' later cell falls from Tuesday to Friday. The scan runs up to DerCol+1 so that the step
        ''' out of the last column is included.
        ''' </summary>
        Private Function Mixtion(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer  ''Nb Post Ouvr Cri
            Mixtion = 0
            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then
                    For Col As Integer = PreCol To DerCol + 1

                        ' DayOfWeek numbers Sunday 0 to Saturday 6, so this test admits only
                        ' Tuesday to Friday.
                        If JrsPln(Col).DayOfWeek > DayOfWeek.Monday And
                           JrsPln(Col).DayOfWeek < DayOfWeek.Saturday Then

                            ' Here a worked cell means available and not Id_TouVa. Unlike
                            ' Agregation, ComptAnn is not considered.
                            If Not (LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa) And
                                   LLcPln(Col, Lin).DDispo Then
                                ''Col-1 et Col du jour JrsPln(Col)
                                If Not (LLcPln(Col - 1, Lin).IdTask = ClsVac.Id_TouVa) And
                                       LLcPln(Col - 1, Lin).DDispo Then
                                    ''Col-1 et Col du jour JrsPln(Col)
                                    If Not (LLcPln(Col - 1, Lin).IdTask = LLcPln(Col, Lin).IdTask) Then
                                        ' For example, tasks A then B on two available
                                        ' non-Id_TouVa cells score 1, while A then A, or A then an
                                        ' Id_TouVa cell, score 0.
                                        Mixtion += 1
                                    End If
                                End If

                            End If

                        End If
                    Next
                End If
            Next
            Return Mixtion
        End Function

        ''' <summary>
        ''' Adds the two penalties according to the option flags, giving 0 when both are off.
        ''' </summary>
        Public Function AgrégaMixtion(ByVal PreCol As Integer, ByVal DerCol As Integer,
                                      ByVal OptAgrégat As Boolean, ByVal OptMélange As Boolean) As Integer
            AgrégaMixtion = 0

            If OptAgrégat Then
                AgrégaMixtion += Agregation(PreCol, DerCol)
            End If

            If OptMélange Then
                AgrégaMixtion += Mixtion(PreCol, DerCol)
            End If

        End Function

        ''' <summary>
        ''' Computes SomEcarDeVisOtt, the sum of absolute row gaps against CptVisOtt, and sets
        ''' Ecartceptable only when every check passes. Any early exit first bumps a BlocOfSol
        ''' counter. It then leaves Ecartceptable False and SomEcarDeVisOtt holding only the rows
        ''' summed so far.
        ''' </summary>
        Public Sub CalculEcarDeVisOtt()
            ' Ecart is rebuilt on each call, with one slot per row.
            Dim Ecart(LiDAllMax - 1) As Integer
            SomEcarDeVisOtt = 0
            Ecartceptable = False

            ' When minimum quotas apply, any listed task below its minimum rejects the whole
            ' solution before any row is measured. The rejection is recorded in slot 6 at column
            ' DernKoall, row 0.
            If RespectQuotaMin Then
                For i As Integer = 0 To ClsVac.RangDerAct
                    If StatOfTask(ClsVac.IdAptDansLstVac(i)) < LstQuotaMin(ClsVac.IdAptDansLstVac(i)) Then
                        BlocOfSol(DernKoall, 0, 6) += 1
                        Exit Sub
                    End If
                Next
            End If

            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtRen(Lin) = False Then '2.4.3.1
                    ' If the zone ends before DerColOtt, CalculCompt_r is called on the column
                    ' after the zone before its ComptT is read. The gap then adds DeltApporSol to
                    ' that running value. Otherwise the gap is the counter difference over
                    ' PreColOtt..DerColOtt.
                    If DernKoall < ClsBlp.DerColOtt Then

                        CalculCompt_r(DernKoall + 1, Lin, LLcPln(DernKoall + 1, Lin).IdTask) '2.2.2.0

                        Ecart(Lin) = LLcPln(DernKoall + 1, Lin).ComptT + DeltApporSol(Lin) - CptVisOtt(Lin)

                    Else
                        ' For example, ComptT 50 at DerColOtt, 20 before PreColOtt and CptVisOtt
                        ' 28 give a gap of 2.
                        Ecart(Lin) = LLcPln(ClsBlp.DerColOtt, Lin).ComptT -
                                     LLcPln(ClsBlp.PreColOtt - 1, Lin).ComptT -
                                     CptVisOtt(Lin)
                    End If

                    If My_Settings_AfficherReport Then
                        ' For example, HTReport 3 on the task before the range and 1 on the task
                        ' at its end raise the gap by 2.
                        Ecart(Lin) += ClsVac.lstVac(LLcPln(ClsBlp.PreColOtt - 1, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(ClsBlp.DerColOtt, Lin).IdTask).HTReport
                        'Report début et fin zone comptées : différence à rajouter à l'écart
                    End If

                    ' With OptaEcarNeg on, a row falling more than MaxEcarNeg below its target
                    ' rejects the solution. With MaxEcarNeg 4, a gap of -5 exits through slot 8,
                    ' while -4 passes.
                    If My_Settings_OptaEcarNeg Then
                        If Ecart(Lin) < (0 - My_Settings_MaxEcarNeg) Then
                            BlocOfSol(DernKoall, Lin, 8) += 1
                            Exit Sub
                        End If
                    End If

                    ' The absolute value makes surplus rows and shortfall rows both increase the
                    ' sum.
                    SomEcarDeVisOtt += Math.Abs(Ecart(Lin))

                End If

            Next
            ' This line is reached only when no check exited early.
            Ecartceptable = True '4.5.0.4'
        End Sub

        ''' <summary>
        ''' True when the cell at IdCol would end a run of more than MaxDeTouVa Id_TouVa cells
        ''' inside the zone. The cell must be available, hold Id_TouVa and have ComptAnn 0. Each of
        ''' the MaxDeTouVa cells before it must meet the same tests and also be Planif. A MaxDeTouVa
        ''' of 10 or more turns the check off.
        ''' </summary>
        Private Function TropDeTouVa(ByVal IdCol As Integer, ByVal Lin As Integer) As Boolean
            '4.1.0.0'
            If ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa >= 10 Then
                Return False
            End If

            If LLcPln(IdCol, Lin).DDispo And LLcPln(IdCol, Lin).ComptAnn = 0 And
               LLcPln(IdCol, Lin).IdTask = ClsVac.Id_TouVa Then

                ' The look-back must stay at or after PremKoall, so a run that starts before the
                ' zone is never reported. For example, with MaxDeTouVa 2 and IdCol = PremKoall+2,
                ' cells PremKoall+1 and PremKoall are checked, and three matching cells in a row
                ' return True.
                If IdCol >= PremKoall + ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa Then

                    ' The first earlier cell that does not match ends the check with False.
                    For i As Integer = 1 To ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa '4.1.0.4
                        With LLcPln(IdCol - i, Lin)
                            If Not .Planif Or Not .DDispo Or Not (.IdTask = ClsVac.Id_TouVa) Or Not (.ComptAnn = 0) Then Return False
                            '4.1.0.0'2.4.2.7'
                        End With
                    Next

                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same test as TropDeTouVa, with ColDeb replacing PremKoall as the earliest column the
        ''' look-back may reach.
        ''' </summary>
        Private Function TropDeTouVa_v(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal ColDeb As Integer) As Boolean
            '4.1.0.0'
            'Gestion Début de colonne possible-----'
            If ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa >= 10 Then
                Return False
            End If

            If LLcPln(IdCol, Lin).DDispo And LLcPln(IdCol, Lin).ComptAnn = 0 And
               LLcPln(IdCol, Lin).IdTask = ClsVac.Id_TouVa Then

                If IdCol >= ColDeb + ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa Then

                    For i As Integer = 1 To ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa '4.1.0.4
                        With LLcPln(IdCol - i, Lin)
                            If Not .Planif Or Not .DDispo Or Not (.IdTask = ClsVac.Id_TouVa) Or Not (.ComptAnn = 0) Then Return False
                            '4.1.0.0'2.4.2.7'
                        End With
                    Next

                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' True when counting iCol as a worked weekend would give row Lin more worked weekends in
        ''' the zone than its Dgt's MaxDeWET.
        ''' </summary>
        Private Function TropDeWET_SurZon(ByVal iCol As Integer, ByVal Lin As Integer) As Boolean
            ' The count starts at 1 to include the weekend at iCol itself. The scan then stops at
            ' iCol-2, leaving iCol and iCol-1 out.
            Dim CptWET As Integer = 1
            '4.1.0.0'
            'Pas de mesure si iCol < Premkoall+1'

            For jCol As Integer = PremKoall To iCol - 2 '2.3.2.3'
                '2.4.2.0'
                If JrsPln(jCol).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    ' A worked Saturday counts only when FullWE is set. jCol then moves forward
                    ' two columns and Next adds a third, so the Sunday test below is applied at
                    ' that later column.
                    With LLcPln(jCol, Lin)
                        If .Planif And .DDispo And (Not (.IdTask = ClsVac.Id_TouVa) Or .ComptAnn > 0) Then
                            CptWET += 1
                            jCol = jCol + 2
                            '2.3.2.5'
                        End If
                    End With
                End If
                ' Sundays count whether or not FullWE is set. For example, with MaxDeWET 2 and two
                ' earlier worked Sundays, 1 + 2 = 3 > 2 returns True.
                If JrsPln(jCol).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(jCol, Lin)
                        If .Planif And .DDispo And (Not (.IdTask = ClsVac.Id_TouVa) Or .ComptAnn > 0) Then
                            CptWET += 1
                        End If
                    End With
                End If
            Next
            Return CptWET > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxDeWET

        End Function

        ''' <summary>
        ''' Checks whether StcKol, which holds one task id per row, can be placed at column Kol, and
        ''' returns False at the first rule that fails. Checks run in this order: max quotas over
        ''' the whole column, left bans, then day-of-week rules per row. Only DgtLib rows with a
        ''' Planif cell at Kol are tested. Id_TouVa entries skip the quota, ban and ComptColOk_r
        ''' tests and get the TropDeTouVa test instead.
        ''' </summary>
        Public Function TouKol_LIT_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            '---Premiere colo = Premkoall-1 '
            '2.2.3.6 TouKolDeep_LIT'
            Dim Marq As List(Of Integer)
            If RespectQuotaMax Then
                Marq = New List(Of Integer)
                ' Marq is a copy of StatOfTask indexed by task id, so this column's own placements
                ' add up without changing StatOfTask. For example, with StatOfTask 4 and max 5 for
                ' a task, a first row assigning it makes 5, and a second makes 6 and is rejected.
                Marq.InsertRange(0, StatOfTask)
                For i As Integer = 0 To LiDAllMax - 1
                    If Not StcKol(i) = ClsVac.Id_TouVa Then '2.1.3.1'
                        If DgtLib(i) And LLcPln(Kol, i).Planif Then
                            If Marq(StcKol(i)) + 1 > LstQuotaMax(StcKol(i)) Then
                                Return False
                            Else
                                Marq(StcKol(i)) += 1
                            End If
                        End If
                    End If
                Next
                Marq.Clear()
            End If

            ' Left bans are checked for every row before any day-specific rule.
            For Lin As Integer = 0 To LiDAllMax - 1 '2.3.7.1 '
                If Not StcKol(Lin) = ClsVac.Id_TouVa Then '2.1.3.1'
                    If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                        If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) Then
                            Return False
                        End If
                    End If
                End If
            Next

            ' Sunday adds the MinHeb check, the weekend count and the pairing rule with the
            ' previous column. Saturday counts weekends only with FullWE and, at DernKoall, pairs
            ' forward with the next column. Other days check counters and right bans, plus
            ' MinHebPlus at DernKoall.
            Select Case JrsPln(Kol).DayOfWeek
                Case DayOfWeek.Sunday '2.3.8.6

                    For Lin As Integer = 0 To LiDAllMax - 1
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then

                            ' The MinHeb check runs for every task, Id_TouVa included, and before
                            ' the counter check.
                            If My_Settings_OptaMinARéal Then
                                If Not ComptColOk_r_MinHeb(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            End If

                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                                If My_Settings_OptaMaxDeWET Then
                                    '4.1.0.0'
                                    If TropDeWET_SurZon(Kol, Lin) Then
                                        Return False
                                    End If
                                End If
                                If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(Kol, Lin) Then
                                        Return False
                                    End If
                                End If
                            End If
                            ' With Opt_UNIWE, a task that differs from the previous column's task
                            ' is rejected when neither cell is Forced and either side is Id_TouVa.
                            ' Two different non-Id_TouVa tasks pass this rule.
                            If Opt_UNIWE Then
                                If Not LLcPln(Kol - 1, Lin).IdTask = StcKol(Lin) Then
                                    If Not LLcPln(Kol - 1, Lin).Forced And Not LLcPln(Kol, Lin).Forced Then
                                        If LLcPln(Kol - 1, Lin).IdTask = ClsVac.Id_TouVa Or StcKol(Lin) = ClsVac.Id_TouVa Then
                                            Return False
                                            '3.3.6.10'
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                Case DayOfWeek.Saturday
                    '2.3.8.6
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                                If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
                                    '4.1.0.0'
                                    If TropDeWET_SurZon(Kol, Lin) Then
                                        Return False
                                    End If
                                End If
                                If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(Kol, Lin) Then
                                        Return False
                                    End If
                                End If
                            End If

                            ' At the zone's last column the next column lies beyond the zone, so
                            ' the pairing rule is checked forward against Kol+1.
                            If Kol = DernKoall Then
                                If Opt_UNIWE Then
                                    If Not LLcPln(Kol + 1, Lin).IdTask = StcKol(Lin) Then
                                        If Not LLcPln(Kol, Lin).Forced And Not LLcPln(Kol + 1, Lin).Forced Then
                                            If LLcPln(Kol + 1, Lin).IdTask = ClsVac.Id_TouVa Or StcKol(Lin) = ClsVac.Id_TouVa Then
                                                Return False
                                                '3.3.6.5'
                                            End If
                                        End If
                                    End If
                                End If

                                If My_Settings_OptaMinARéal Then
                                    If Not ComptColOk_r_MinHebPlus(Kol, Lin, StcKol(Lin)) Then
                                        Return False
                                    End If
                                End If
                            End If

                        End If

                    Next


                ' Weekdays need MinHebPlus only on the zone's last column.
                Case Else
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If DgtLib(Lin) And LLcPln(Kol, Lin).Planif Then
                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                                If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(Kol, Lin) Then
                                        Return False
                                    End If
                                End If
                            End If

                            If Kol = DernKoall Then
                                If My_Settings_OptaMinARéal Then
                                    If Not ComptColOk_r_MinHebPlus(Kol, Lin, StcKol(Lin)) Then
                                        Return False
                                    End If
                                End If
                            End If

                        End If
                    Next

            End Select

            Return True

        End Function '2.3.9.9 '2.4.1.4'2.5.2.*'

        ''' <summary>
        ''' Single-cell form of TouKol_LIT_SA, testing task EltKol for row Lin at idcol. Here the
        ''' quota, left-ban, counter and right-ban tests also apply when EltKol is Id_TouVa. There
        ''' is no DgtLib or Planif filter, and no MinHeb, MinHebPlus or TropDeTouVa test.
        ''' </summary>
        Public Function TouKolDeep_LIT_SA(ByVal idcol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            '2.2.3.6 TouKolDeep_LIT'

            If RespectQuotaMax Then
                ' Only this one cell is added to StatOfTask, so cells tested one at a time in the
                ' same column are not summed against each other.
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    Return False
                End If
            End If

            If EstOffBanSol_Left(idcol, Lin, EltKol) Then
                Return False
            End If

            Select Case JrsPln(idcol).DayOfWeek

                Case DayOfWeek.Sunday

                    If Not ComptColOk_r(idcol, Lin, EltKol) Then
                        Return False
                    End If

                    ' On Sundays this form checks the pairing rule before the weekend count, the
                    ' reverse of the column form.
                    If Opt_UNIWE Then
                        If Not LLcPln(idcol - 1, Lin).IdTask = EltKol Then
                            If Not LLcPln(idcol - 1, Lin).Forced And Not LLcPln(idcol, Lin).Forced Then
                                If LLcPln(idcol - 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                    Return False
                                End If
                            End If
                        End If
                    End If

                    If My_Settings_OptaMaxDeWET Then
                        '4.1.0.0'
                        If TropDeWET_SurZon(idcol, Lin) Then
                            Return False
                        End If
                    End If

                    If EstOffBanSol_Right(idcol, Lin, EltKol) Then
                        Return False
                    End If

                Case DayOfWeek.Saturday

                    If Not ComptColOk_r(idcol, Lin, EltKol) Then
                        Return False

                    End If

                    If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
                        '4.1.0.0'
                        If TropDeWET_SurZon(idcol, Lin) Then
                            Return False
                        End If
                    End If

                    If EstOffBanSol_Right(idcol, Lin, EltKol) Then
                        Return False

                    End If


                    ' At DernKoall only the forward pairing rule is applied here.
                    If idcol = DernKoall Then

                        If Opt_UNIWE Then
                            If Not LLcPln(idcol + 1, Lin).IdTask = EltKol Then
                                If Not LLcPln(idcol, Lin).Forced And Not LLcPln(idcol + 1, Lin).Forced Then
                                    ' An idle Sunday beyond the zone or an idle EltKol rejects.
                                    If LLcPln(idcol + 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    End If

                Case Else

                    If Not ComptColOk_r(idcol, Lin, EltKol) Then
                        Return False

                    End If
                    If EstOffBanSol_Right(idcol, Lin, EltKol) Then
                        Return False
                    End If

            End Select
            Return True

        End Function '2.3.9.9 '2.4.1.4

        ''' <summary>
        ''' Applies the same rules in the same order as TouKol_LIT_SA, but increments
        ''' BlocOfSol(IdCol, row, slot) before most rejections. The slots are 5 for max quota, 1 for
        ''' MinHeb and MinHebPlus, RefOfBloc for ComptColOk_r, 10 for the weekend count, 4 for
        ''' TropDeTouVa and 9 for pairing. Rejections by EstOffBanSol_Left or _Right increment
        ''' nothing. Any rule change must be made in both functions so their verdicts stay equal.
        ''' </summary>
        Public Function TouKol_LIT_AB(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            '---Premiere colo = Premkoall-1 '
            Dim Marq As List(Of Integer)
            If RespectQuotaMax Then
                Marq = New List(Of Integer)
                Marq.InsertRange(0, StatOfTask)
                For i As Integer = 0 To LiDAllMax - 1
                    If Not StcKol(i) = ClsVac.Id_TouVa Then
                        If DgtLib(i) And LLcPln(IdCol, i).Planif Then
                            If Marq(StcKol(i)) + 1 > LstQuotaMax(StcKol(i)) Then
                                ' The slot is recorded on the row whose assignment first breaks
                                ' the quota.
                                BlocOfSol(IdCol, i, 5) += 1
                                Return False
                            Else
                                Marq(StcKol(i)) += 1
                            End If
                        End If
                    End If
                Next
                Marq.Clear()
            End If


            For Lin As Integer = 0 To LiDAllMax - 1 '2.3.7.1 '
                If Not StcKol(Lin) = ClsVac.Id_TouVa Then
                    If DgtLib(Lin) And LLcPln(IdCol, Lin).Planif Then
                        If EstOffBanSol_Left(IdCol, Lin, StcKol(Lin)) Then
                            Return False
                        End If
                    End If
                End If
            Next

            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday '2.3.8.6

                    For Lin As Integer = 0 To LiDAllMax - 1

                        If DgtLib(Lin) And LLcPln(IdCol, Lin).Planif Then
                            If My_Settings_OptaMinARéal Then
                                If Not ComptColOk_r_MinHeb(IdCol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(IdCol, Lin, 1) += 1
                                    Return False
                                End If
                            End If

                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(IdCol, Lin, StcKol(Lin)) Then
                                    ' The slot index is read from RefOfBloc at the moment of
                                    ' failure rather than being fixed.
                                    BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                                    Return False
                                End If
                                If My_Settings_OptaMaxDeWET Then
                                    '4.1.0.0'
                                    If TropDeWET_SurZon(IdCol, Lin) Then
                                        BlocOfSol(IdCol, Lin, 10) += 1
                                        Return False
                                    End If
                                End If
                                If EstOffBanSol_Right(IdCol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(IdCol, Lin) Then
                                        BlocOfSol(IdCol, Lin, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If
                            If Opt_UNIWE Then
                                If Not LLcPln(IdCol - 1, Lin).IdTask = StcKol(Lin) Then
                                    If Not LLcPln(IdCol - 1, Lin).Forced And Not LLcPln(IdCol, Lin).Forced Then
                                        If LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa Or StcKol(Lin) = ClsVac.Id_TouVa Then
                                            BlocOfSol(IdCol, Lin, 9) += 1
                                            Return False
                                            '3.3.6.10'
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                Case DayOfWeek.Saturday
                    '2.3.8.6
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If DgtLib(Lin) And LLcPln(IdCol, Lin).Planif Then
                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(IdCol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                                    Return False
                                End If
                                If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
                                    '4.1.0.0'
                                    If TropDeWET_SurZon(IdCol, Lin) Then
                                        BlocOfSol(IdCol, Lin, 10) += 1
                                        Return False
                                    End If
                                End If
                                If EstOffBanSol_Right(IdCol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(IdCol, Lin) Then
                                        BlocOfSol(IdCol, Lin, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If

                            If IdCol = DernKoall Then
                                If Opt_UNIWE Then
                                    If Not LLcPln(IdCol + 1, Lin).IdTask = StcKol(Lin) Then
                                        If Not LLcPln(IdCol, Lin).Forced And Not LLcPln(IdCol + 1, Lin).Forced Then
                                            If LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or StcKol(Lin) = ClsVac.Id_TouVa Then
                                                BlocOfSol(IdCol, Lin, 9) += 1
                                                Return False
                                                '3.3.6.5'
                                            End If
                                        End If
                                    End If
                                End If

                                If My_Settings_OptaMinARéal Then
                                    If Not ComptColOk_r_MinHebPlus(IdCol, Lin, StcKol(Lin)) Then
                                        BlocOfSol(IdCol, Lin, 1) += 1
                                        Return False
                                    End If
                                End If
                            End If

                        End If

                    Next


                Case Else
                    For Lin As Integer = 0 To LiDAllMax - 1

                        If DgtLib(Lin) And LLcPln(IdCol, Lin).Planif Then

                            If Not (StcKol(Lin) = ClsVac.Id_TouVa) Then
                                If Not ComptColOk_r(IdCol, Lin, StcKol(Lin)) Then
                                    BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                                    Return False
                                End If
                                If EstOffBanSol_Right(IdCol, Lin, StcKol(Lin)) Then
                                    Return False
                                End If
                            Else
                                If My_Settings_OptaMaxDeTouVa Then
                                    '4.1.0.0'
                                    If TropDeTouVa(IdCol, Lin) Then
                                        BlocOfSol(IdCol, Lin, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If

                            If IdCol = DernKoall Then
                                If My_Settings_OptaMinARéal Then
                                    If Not ComptColOk_r_MinHebPlus(IdCol, Lin, StcKol(Lin)) Then
                                        BlocOfSol(IdCol, Lin, 1) += 1
                                        Return False
                                    End If
                                End If
                            End If

                        End If
                    Next

            End Select

            Return True

        End Function '2.3.9.9 '2.4.1.4'2.5.2.*'

        ''' <summary>
        ''' Uses the recording variant when OptAnalyseBlocAll is set. Both variants apply the same
        ''' rules, so they differ only in the BlocOfSol counts.
        ''' </summary>
        Public Function TouKol_LIT(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If OptAnalyseBlocAll = True Then
                Return TouKol_LIT_AB(Kol, StcKol)
            Else
                Return TouKol_LIT_SA(Kol, StcKol)
            End If
        End Function

        ''' <summary>
        ''' Standalone form of the forward pairing rule for a Saturday at DernKoall, checked against
        ''' the column after the zone. It returns True whenever Opt_UNIWE is off or IdCol is not
        ''' that Saturday. Unlike the copies inside the TouKol functions, it tests every row with no
        ''' DgtLib or Planif filter, and it records slot 9 on rejection.
        ''' </summary>
        Public Function LastDay_IsSatAndUniWeek(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If Opt_UNIWE Then
                If JrsPln(IdCol).DayOfWeek = DayOfWeek.Saturday And IdCol = DernKoall Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If Not LLcPln(IdCol + 1, Lin).IdTask = StcKol(Lin) Then
                            If Not LLcPln(IdCol, Lin).Forced And Not LLcPln(IdCol + 1, Lin).Forced Then
                                If LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or StcKol(Lin) = ClsVac.Id_TouVa Then
                                    BlocOfSol(IdCol, Lin, 9) += 1
                                    Return False
                                    '3.3.6.5'
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            Return True
        End Function

    End Class

End Module
