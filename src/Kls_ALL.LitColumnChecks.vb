' Scores and validates a planning solution held in the LLcPln grid, indexed by column and row. The
' Compt functions build a per-row target from item attributes. The Ecar, Agregation and Mixtion
' functions turn the grid into penalty numbers. The LIT functions decide whether a proposed
' column, or a single cell, may be accepted. The checks come in pairs: the _SA variants only
' answer yes or no, while the _AB variants also increment a BlocOfSol counter keyed by column, row
' and reason code, and TouKol_LIT and TouKolDeep_LIT pick between them from OptAnalyseBlocAll.
' AmplitudExcess briefly writes the candidate task into the grid and restores the previous one
' before it returns.
Option Compare Binary
Option Strict On
Option Explicit On

Partial Module BBase

    Partial Class Kls_ALL

#Region "Comptage ES RET COMBIN "

        ''' <summary>
        ''' Sums, for the row of RefDgt, the contribution of each item not acquired for planning
        ''' (AcqPourPln False): its forced count over the cycle times its HTCompta.
        ''' Compt_IndExAnn_SurCyc is then added once. When Lin_DgtAll finds no row (-1) the result
        ''' is 0, so a missing row and a genuine total of zero look the same.
        ''' </summary>
        Public Function Compt_Vaddon_ParDgt(ByRef RefDgt As Stk_Dgt) As Integer
            Dim VadACpt As Integer = 0
            Dim Lin As Integer = Lin_DgtAll(RefDgt)
            If Lin > -1 Then
                For j As Integer = 0 To Klsvac.RangDerAct
                    If RefDgt.VakApt(j).AcqPourPln = False Then
                        VadACpt += Forced_SurCyc(Klsvac.IdAptDansLstVak(j), Lin) * Klsvac.RefVac(RefDgt.VakApt(j).NomApt).HTCompta
                    End If
                Next
                VadACpt += Compt_IndExAnn_SurCyc(Lin)
            End If
            Return VadACpt
        End Function

        ''' <summary>
        ''' Counterpart for items acquired for planning: each adds MaxAptParPln times its HTCompta.
        ''' Together with Compt_Vaddon_ParDgt, every item 0..RangDerAct is counted through exactly
        ''' one of the two formulas. Example: MaxAptParPln 3 and HTCompta 2 add 6. A row that is not
        ''' found also gives 0.
        ''' </summary>
        Public Function Compt_VAD_ParDgt(ByRef RefDgt As Stk_Dgt) As Integer
            Dim RefVACpt As Integer = 0
            Dim Lin As Integer = Lin_DgtAll(RefDgt)
            If Lin > -1 Then
                For j As Integer = 0 To Klsvac.RangDerAct
                    With RefDgt.VakApt(j)
                        If .AcqPourPln = True Then
                            RefVACpt += .MaxAptParPln * Klsvac.RefVac(.NomApt).HTCompta
                        End If
                    End With
                Next
            End If
            Return RefVACpt

        End Function

        ''' <summary>
        ''' Full-cycle target for a digit given by reference; each half repeats the Lin_DgtAll
        ''' lookup.
        ''' </summary>
        Public Function Compt_MADCycle_ParDgt(ByRef RefDgt As Stk_Dgt) As Integer
            Return Compt_VAD_ParDgt(RefDgt) + Compt_Vaddon_ParDgt(RefDgt)
        End Function

        ''' <summary>
        ''' Row-indexed twin of Compt_Vaddon_ParDgt: the digit comes from IdDgt_Lin(Lin). There is
        ''' no -1 guard here, so Lin must already be a valid row.
        ''' </summary>
        Private Function Compt_Vaddon(ByVal Lin As Integer) As Integer
            Dim VadACpt As Integer = 0
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))
                For j As Integer = 0 To Klsvac.RangDerAct
                    If .VakApt(j).AcqPourPln = False Then
                        VadACpt += Forced_SurCyc(Klsvac.IdAptDansLstVak(j), Lin) * Klsvac.RefVac(.VakApt(j).NomApt).HTCompta
                    End If
                Next
            End With

            VadACpt += Compt_IndExAnn_SurCyc(Lin)

            Return VadACpt
        End Function

        ''' <summary>
        ''' Row-indexed twin of Compt_VAD_ParDgt, summing MaxAptParPln times HTCompta over the
        ''' acquired items of the row's digit.
        ''' </summary>
        Private Function Compt_MAD(ByVal Lin As Integer) As Integer 'compt comprise entre 2 jours J = J
            Dim RefVACpt As Integer = 0
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))
                For j As Integer = 0 To Klsvac.RangDerAct
                    With .VakApt(j)
                        If .AcqPourPln = True Then
                            RefVACpt += .MaxAptParPln * Klsvac.RefVac(.NomApt).HTCompta
                        End If
                    End With
                Next
            End With

            Return RefVACpt
        End Function

        ''' <summary>
        ''' Whole-cycle target for row Lin; ParfEcar_X and Compt_MADCyclePartiel build on it.
        ''' </summary>
        Public Function Compt_MADCycle(ByVal Lin As Integer) As Integer
            Return Compt_MAD(Lin) + Compt_Vaddon(Lin)
        End Function

        ''' <summary>
        ''' ComptT at DerColRet minus ComptT at the column just before PreColRet, which is the
        ''' change over the inclusive range PreColRet..DerColRet. Example: 10 before the range and
        ''' 14 at its end give 4. PreColRet must be at least 1 for the index to be valid.
        ''' </summary>
        Public Function EcarDeCpt_SurZonRet(ByVal Lin As Integer) As Integer
            Return LLcPln(DerColRet, Lin).ComptT - LLcPln(PreColRet - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Partial-cycle target: the full-cycle value, plus Cpt_AttOtt, minus what the row gained
        ''' across the Ret zone. Example: 20 + 3 - 4 = 19.
        ''' </summary>
        Public Function Compt_MADCyclePartiel(ByVal Lin As Integer) As Integer
            Return Compt_MADCycle(Lin) + Cpt_AttOtt(Lin) - EcarDeCpt_SurZonRet(Lin)
        End Function

#End Region


        ''' <summary>
        ''' Signed gap between the row's target and CptVisOtt. CyclePartiel picks the partial or the
        ''' full target. A positive value means the target is above CptVisOtt.
        ''' </summary>
        Public Function ParfEcar_X(ByVal Lin As Integer) As Integer
            If CyclePartiel = True Then
                Return Compt_MADCyclePartiel(Lin) - CptVisOtt(Lin)
            Else
                Return Compt_MADCycle(Lin) - CptVisOtt(Lin)
            End If
        End Function


        ''' <summary>
        ''' Total absolute gap over rows 0..LiDAllMax-1. Rows flagged DgtRen are skipped, DgtLib
        ''' rows use the target-based gap, and other rows use EcarDe_VisOtt. Taking absolute values
        ''' stops overshoot and shortfall from cancelling: gaps of +2 and -3 give 5.
        ''' </summary>
        Public Function ParfaitEcart() As Integer
            Dim SomEcar As Integer = 0
            For i As Integer = 0 To LiDAllMax - 1
                If DgtRen(i) = True Then Continue For
                If DgtLib(i) = True Then
                    SomEcar += Math.Abs(ParfEcar_X(i))
                Else
                    SomEcar += Math.Abs(EcarDe_VisOtt(i))
                End If
            Next
            Return SomEcar
        End Function

        ''' <summary>
        ''' EcarCar is the share of the column range that lies after Col: with PremKoall 0,
        ''' DernKoall 9 and Col 4 it is 5/10 = 0.5. The sum measures, over every row and active
        ''' item, how far VacAdispoDeb is from that share of VacAdispo. The / operator divides in
        ''' floating point, so the ratio is not truncated before CSng.
        ''' </summary>
        Private Function Somme_EcarDeCaraVADEtta(ByVal Col As Integer) As Single
            Dim EcarCar As Single = 1
            Dim SomEcarCar As Single = 0
            EcarCar = CSng((DernKoall - Col) / (DernKoall - PremKoall + 1))
            For ldt As Integer = 0 To LiDAllMax - 1
                For j As Integer = 0 To Klsvac.RangDerAct
                    SomEcarCar += Math.Abs(VacAdispoDeb(ldt, Klsvac.IdAptDansLstVak(j)) - EcarCar * VacAdispo(ldt, Klsvac.IdAptDansLstVak(j)))
                Next
            Next
            Return SomEcarCar
        End Function

        ''' <summary>
        ''' Penalty over free rows. A run of consecutive available cells holding a task other than
        ''' TouVa scores 1 for length 2, 2 for length 3 and 3 for length 4 or more. A run is scored
        ''' only when a TouVa or unavailable cell closes it, so runs of 0 or 1 score nothing and a
        ''' run still open at DerCol is not scored. Example: task, task, task, TouVa adds 2.
        ''' </summary>
        Private Function Agregation(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim CptCasLibre As Integer
            Dim Agrégat As Integer = 0
            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lin) = True Then
                    CptCasLibre = 0
                    For col As Integer = PreCol To DerCol
                        ' Or evaluates both sides; either condition ends the current run and
                        ' resets the counter.
                        If LLcPln(col, Lin).IdTask = Klsvac.Id_TouVa Or LLcPln(col, Lin).DDispo = False Then
                            If CptCasLibre > 1 Then
                                Select Case CptCasLibre
                                    Case 2
                                        Agrégat += 1
                                    Case 3
                                        Agrégat += 2
                                    Case Is >= 4
                                        Agrégat += 3
                                End Select
                            End If
                            CptCasLibre = 0
                        Else
                            CptCasLibre += 1
                        End If
                    Next
                End If
            Next
            Return Agrégat
        End Function

        ''' <summary>
        ''' Counts, over free rows, places where two neighbouring available non-TouVa cells hold
        ''' different tasks. Columns whose hour is not after PremKren are skipped. col runs up to
        ''' DerCol+1 and reads col-1, so PreCol must be at least 1 and DerCol+1 must be a valid
        ''' column.
        ''' </summary>
        Private Function Mixtion(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim NbrMix As Integer = 0 'nbr de mix dans le cycle
            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lin) = True Then
                    For col As Integer = PreCol To DerCol + 1
                        If Hrs_Pln(col).Hour > BBase.PremKren Then
                            If LLcPln(col, Lin).IdTask <> Klsvac.Id_TouVa And LLcPln(col, Lin).DDispo = True Then
                                If LLcPln(col - 1, Lin).IdTask <> Klsvac.Id_TouVa And LLcPln(col - 1, Lin).DDispo = True Then
                                    If LLcPln(col - 1, Lin).IdTask <> LLcPln(col, Lin).IdTask Then
                                        NbrMix += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            Return NbrMix
        End Function

        ''' <summary>
        ''' Adds Agregation and/or Mixtion over the same column range, depending on the two options;
        ''' with both options off the result is 0.
        ''' </summary>
        Public Function AgrégaMixtion(ByVal PreCol As Integer, ByVal DerCol As Integer, ByVal OptAgrégat As Boolean, ByVal OptMélange As Boolean) As Integer
            Dim CptDegAgrégaMixtion As Integer = 0
            If OptAgrégat = True Then
                CptDegAgrégaMixtion += Agregation(PreCol, DerCol)
            End If
            If OptMélange Then
                CptDegAgrégaMixtion += Mixtion(PreCol, DerCol)
            End If

            Return CptDegAgrégaMixtion
        End Function


#Region "Respect des contraintes dur"

        ''' <summary>
        ''' Fills SomEcarDeVisOtt with the total absolute gap per row. Ecartceptable becomes True
        ''' only when the whole row loop finishes. Each early exit leaves it False and records the
        ''' reason in BlocOfSol at DernKoall.
        ''' </summary>
        Public Sub CalculEcarDeVisOtt()
            Dim Ecar(LiDAllMax - 1) As Integer
            SomEcarDeVisOtt = 0
            Ecartceptable = False

            ' One active item below its minimum quota rejects the solution, counted under reason 6
            ' on row 0.
            If RespectQuotaMin = True Then
                For j As Integer = 0 To Klsvac.RangDerAct
                    If StatOfTask(Klsvac.IdAptDansLstVak(j)) < LstQuotaMin(Klsvac.IdAptDansLstVak(j)) Then
                        BlocOfSol(DernKoall, 0, 6) += 1
                        Exit Sub
                    End If
                Next
            End If

            For Lin As Integer = 0 To LiDAllMax - 1

                If DgtRen(Lin) = True Then Continue For ' ne pas prendre en compte les digits rencontre la sortie du bloc

                ' When the solution stops before DerColOtt, the counter at the next column is
                ' recomputed with CalculCompt_r and DeltApporSol is added. Otherwise the gap uses
                ' the counter's change over PreColOtt..DerColOtt. In both cases CptVisOtt is
                ' subtracted.
                If DernKoall < DerColOtt Then
                    CalculCompt_r(DernKoall + 1, Lin, LLcPln(DernKoall + 1, Lin).IdTask)
                    Ecar(Lin) = LLcPln(DernKoall + 1, Lin).ComptT + DeltApporSol(Lin) - CptVisOtt(Lin)
                Else
                    Ecar(Lin) = LLcPln(DerColOtt, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT - CptVisOtt(Lin)
                End If

                ' With this option on, a gap below -MaxEcarNeg rejects the solution under reason
                ' 8. With MaxEcarNeg 2, a gap of -3 fails while -2 passes and adds 2 to the sum.
                ' On exit, SomEcarDeVisOtt keeps whatever was summed before.
                If My_Settings_OptaEcarNeg = True Then
                    If Ecar(Lin) < -My_Settings_MaxEcarNeg Then
                        BlocOfSol(DernKoall, Lin, 8) += 1
                        Exit Sub
                    End If
                End If

                SomEcarDeVisOtt += Math.Abs(Ecar(Lin))
            Next
            Ecartceptable = True
        End Sub

#End Region
        ''' <summary>
        ''' Tells whether placing NouVid at (Kol, Lin) would make the row's worked span inside Kol's
        ''' block of EcarKren columns exceed the digit's MaxAmplit. The span runs from the first to
        ''' the last covered column, gaps included. A task covers its own column and the NCren-1
        ''' columns after it. Example: EcarKren 24 and Kol 30 give the block 24..47, and coverage
        ''' from 26 to 31 is a span of 6.
        ''' </summary>
        Private Function AmplitudExcess(ByVal Kol As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean

            Dim FlagOUI_NON(OBase.ColMaxAll) As Boolean
            Dim IntCren As Integer
            Dim DerCren As Integer
            Dim PriDeCol As Boolean = True
            Dim ColDebut As Integer
            Dim IdTaskInitKol As Integer
            Dim CompteurDeColSelec As Integer = 0
            Dim DernColSelec As Integer

            IdTaskInitKol = LLcPln(Kol, Lin).IdTask  'Temporairement on remplace l'Idtask de la case reconnais par l'Idtask soumis -> stocke Idtask  et reconnais Idtask soumis

            ' Both returns come after the restore further down, so the grid is left as it was
            ' found.
            LLcPln(Kol, Lin).IdTask = NouVid

            ' Kol Mod EcarKren is Kol's offset inside its block, so IntCren is the block start and
            ' DerCren is its last column.
            IntCren = Kol - (Kol Mod EcarKren)
            DerCren = (IntCren + EcarKren) - 1
            For CC = IntCren To DerCren

                With LLcPln(CC, Lin)
                    If .IdTask <> Klsvac.Id_TouVa And .DDispo = True Then
                        FlagOUI_NON(CC) = True
                        ' Coverage may spill past DerCren; the second loop only reads the block,
                        ' so flags set there are ignored.
                        For i = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            FlagOUI_NON(CC + i) = True
                        Next
                    End If
                End With
            Next


            ColDebut = -1
            CompteurDeColSelec = 0
            ' PriDeCol makes the first covered column ColDebut, and DernColSelec moves on to each
            ' later one. If nothing is covered, ColDebut stays -1 and the span stays 0.
            For CC = IntCren To DerCren
                With LLcPln(CC, Lin)
                    If FlagOUI_NON(CC) = True Then
                        If PriDeCol = True Then
                            ColDebut = CC
                            PriDeCol = False
                        End If
                        DernColSelec = CC
                    End If
                End With
            Next

            If ColDebut > -1 Then CompteurDeColSelec = DernColSelec - ColDebut + 1


            LLcPln(Kol, Lin).IdTask = IdTaskInitKol  ' à reconnaitre

            If CompteurDeColSelec > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxAmplit Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Same span test as AmplitudExcess, but on the grid as it stands, with no candidate task
        ''' substituted.
        ''' </summary>
        Private Function AmplitudExcess_v(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean

            Dim FlagOUI_NON(OBase.ColMaxAll) As Boolean
            Dim IntCren As Integer
            Dim DerCren As Integer
            Dim PriDeCol As Boolean = True
            Dim ColDebut As Integer
            Dim CompteurDeColSelec As Integer = 0
            Dim DernColSelec As Integer


            IntCren = Kol - (Kol Mod EcarKren)
            DerCren = (IntCren + EcarKren) - 1
            For CC = IntCren To DerCren

                With LLcPln(CC, Lin)
                    If .IdTask <> Klsvac.Id_TouVa And .DDispo = True Then
                        FlagOUI_NON(CC) = True
                        For i = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            FlagOUI_NON(CC + i) = True
                        Next
                    End If
                End With
            Next


            ColDebut = -1
            CompteurDeColSelec = 0
            For CC = IntCren To DerCren
                With LLcPln(CC, Lin)
                    If FlagOUI_NON(CC) = True Then
                        If PriDeCol = True Then
                            ColDebut = CC
                            PriDeCol = False
                        End If
                        DernColSelec = CC
                    End If
                End With
            Next

            If ColDebut > -1 Then CompteurDeColSelec = DernColSelec - ColDebut + 1

            If CompteurDeColSelec > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxAmplit Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' True when Kol holds TouVa on an available cell and the MaxDeTouVa cells just before it
        ''' are all free, available and not covered by a task span. That means the TouVa run ending
        ''' at Kol is longer than MaxDeTouVa. Example: MaxDeTouVa 3 and Kol 5 inspect columns 4, 3
        ''' and 2.
        ''' </summary>
        Private Function TropDeTouVa(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean
            Dim FlagOUI_NON(OBase.ColMaxAll) As Boolean
            Dim IntCren As Integer

            IntCren = Kol - (Kol Mod EcarKren)
            ' The block start is clamped to PremKoall. If fewer than MaxDeTouVa columns lie
            ' between it and Kol, the run cannot be too long yet, so the answer is False.
            If PremKoall > IntCren Then IntCren = PremKoall
            If Kol < (IntCren + Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa) Then Return False '=> falseTropdeTouva

            If LLcPln(Kol, Lin).DDispo = False Then Return False
            If LLcPln(Kol, Lin).IdTask <> Klsvac.Id_TouVa Then Return False

            ' Cells that hold a task or are unavailable are flagged, together with the NCren-1
            ' columns their task covers. This way a column inside a multi-column task never counts
            ' as free.
            For CC = IntCren To Kol - 1
                With LLcPln(CC, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Or .DDispo = False Then
                        FlagOUI_NON(CC) = True
                        For i = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            FlagOUI_NON(CC + i) = True
                        Next
                    End If
                End With
            Next

            For CC = 1 To Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa
                With LLcPln(Kol - CC, Lin)
                    If .LLibre = False Or .DDispo = False Or FlagOUI_NON(Kol - CC) = True Then Return False '=> falseTropdeTouva
                End With
            Next
            Return True
        End Function

        ''' <summary>
        ''' Looks for a free gap of more than MaxDeTouVa cells just before Kol that is bounded
        ''' earlier in the block by a busy, unavailable or covered cell. Unlike TropDeTouVa, it does
        ''' not read what Kol holds. Example: MaxDeTouVa 2, block start 0, Kol 6: columns 5, 4 and 3
        ''' must be free, and the result is True if any of 2, 1 or 0 is not.
        ''' </summary>
        Private Function TropDeTouVa_Strict(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean 'verif mais aussi case suivant blanche + dispo
            Dim FlagOUI_NON(OBase.ColMaxAll) As Boolean
            Dim IntCren As Integer

            IntCren = Kol - (Kol Mod EcarKren)
            If PremKoall > IntCren Then IntCren = PremKoall
            ' At least MaxDeTouVa+1 columns must separate the block start from Kol. At Kol = start
            ' + MaxDeTouVa + 1 the final backward loop is empty and the result is False.
            If Kol <= (IntCren + Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa) Then Return False '=> falseTropdeTouva

            If LLcPln(Kol, Lin).DDispo = False Then Return False

            For CC = IntCren To Kol - 1
                With LLcPln(CC, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Or .DDispo = False Then
                        FlagOUI_NON(CC) = True
                        For i = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            FlagOUI_NON(CC + i) = True
                        Next
                    End If
                End With
            Next

            ' Any non-free cell among these MaxDeTouVa+1 columns means the gap is short enough, so
            ' the answer is False.
            For CC = 1 To Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa + 1
                With LLcPln(Kol - CC, Lin)
                    If .LLibre = False Or .DDispo = False Or FlagOUI_NON(Kol - CC) = True Then Return False '=> falseTropdeTouva
                End With
            Next
            ' If the free gap reaches back to the block start, nothing bounds it and the result is
            ' False.
            For CC = Kol - Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxDeTouVa - 2 To IntCren Step -1
                With LLcPln(CC, Lin)
                    If .LLibre = False Or .DDispo = False Or FlagOUI_NON(CC) = True Then Return True '=> true
                End With
            Next
            Return False

        End Function

#Region "ToutLitSolutionAccep" 'procédure ToutLit de = Val bloc ' ini : Analyse de bloc par bloc  'scan meilleurSolution OptFiner = ini + contrôleVAAcqPourPln / stocke bloc de sol  et séléction meilleuresol

        ''' <summary>
        ''' Accepts or rejects a whole proposed column: StcKol(Lin) is the task proposed for row
        ''' Lin, and only DgtLib rows that are planifiable at Kol are checked. The first failing
        ''' check returns False. When IndexHeure(Kol) is DernKren-1, the minimum count is checked
        ''' with ComptColOk_r_MinJour and the right-hand banalisation test is skipped. Every other
        ''' column gets EstOffBanSol_Right instead, plus ComptColOk_r_MinJourPlus at DernKoall.
        ''' </summary>
        Public Function TouKol_LIT_SA(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            ' Quota counts are copied into StatTemp, so several rows proposing the same task in
            ' this column are counted together without changing StatOfTask. With StatOfTask 4 and
            ' quota 5, a first row reaches 5 and a second row rejects the column.
            If RespectQuotaMax = True Then
                Dim StatTemp As List(Of Integer) = New List(Of Integer)
                StatTemp.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            If StatTemp(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then Return False
                            StatTemp(StcKol(Lin)) += 1
                        End If
                    End If
                Next
                StatTemp.Clear()
            End If


            If IndexHeure(Kol) = DernKren - 1 Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                        If My_Settings_OptaMinARéal = True Then If ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) = False Then Return False
                        ' Non-TouVa proposals go through the span, count and strict gap checks; a
                        ' TouVa proposal is only tested for an over-long TouVa run.
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then
                            If My_Settings_OptaMaxAmplit = True Then If AmplitudExcess(Kol, Lin, StcKol(Lin)) = True Then Return False
                            If ComptColOk_r(Kol, Lin, StcKol(Lin)) = False Then Return False
                            'Controle Banalisation

                            If My_Settings_OptaStricDeTouVa = True Then If TropDeTouVa_Strict(Kol, Lin) = True Then Return False
                        Else
                            If My_Settings_OptaMaxDeTouVa = True Then If TropDeTouVa(Kol, Lin) = True Then Return False
                        End If
                    End If
                Next
            Else
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then
                            If My_Settings_OptaMaxAmplit = True Then If AmplitudExcess(Kol, Lin, StcKol(Lin)) = True Then Return False
                            If ComptColOk_r(Kol, Lin, StcKol(Lin)) = False Then Return False

                            'Controle Banalisation
                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) = True Then Return False

                            If My_Settings_OptaStricDeTouVa = True Then If TropDeTouVa_Strict(Kol, Lin) = True Then Return False
                        Else
                            If My_Settings_OptaMaxDeTouVa = True Then If TropDeTouVa(Kol, Lin) = True Then Return False
                        End If

                        ' At the solution's last column, the minimum count is checked with the
                        ' MinJourPlus variant.
                        If Kol = DernKoall Then
                            If My_Settings_OptaMinARéal = True Then If ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) = False Then Return False '.Mnm
                        End If
                    End If
                Next
            End If

            ' The left-hand banalisation test runs for every non-TouVa proposal once
            ' IndexHeure(Kol) is past PremKren, whichever branch ran above.
            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            'Controle Banalisation
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) = True Then Return False
                        End If
                    End If
                Next
            End If

            Return True
        End Function

        ''' <summary>
        ''' Applies the same checks as TouKol_LIT_SA, but before returning False it increments
        ''' BlocOfSol(Kol, Lin, reason). The reasons are: 5 for the max quota, 3 for span, RefOfBloc
        ''' for ComptColOk_r, 4 for either TouVa test, and 1 for the minimum count. Banalisation
        ''' failures return without a count. Only the first failing check is counted, so the order
        ''' of the checks decides which reason is recorded.
        ''' </summary>
        Public Function TouKol_LIT_AB(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            If RespectQuotaMax = True Then
                Dim StatTemp As List(Of Integer) = New List(Of Integer)
                StatTemp.InsertRange(0, StatOfTask)
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            ' The reason is recorded against the row whose proposal first
                            ' overflows the quota.
                            If StatTemp(StcKol(Lin)) + 1 > LstQuotaMax(StcKol(Lin)) Then
                                BlocOfSol(Kol, Lin, 5) += 1
                                Return False
                            End If
                            StatTemp(StcKol(Lin)) += 1
                        End If
                    End If
                Next
                StatTemp.Clear()
            End If

            If IndexHeure(Kol) = DernKren - 1 Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then
                            If My_Settings_OptaMaxAmplit = True Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) = True Then
                                    BlocOfSol(Kol, Lin, 3) += 1
                                    Return False
                                End If
                            End If
                            If ComptColOk_r(Kol, Lin, StcKol(Lin)) = False Then
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1
                                Return False
                            End If
                            'Controle Banalisation

                            If My_Settings_OptaStricDeTouVa = True Then
                                If TropDeTouVa_Strict(Kol, Lin) = True Then
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        Else
                            If My_Settings_OptaMaxDeTouVa = True Then
                                If TropDeTouVa(Kol, Lin) = True Then
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        End If

                        ' Here the minimum count is checked after the other tests, whereas
                        ' TouKol_LIT_SA checks it first. It applies to TouVa proposals as well.
                        If My_Settings_OptaMinARéal = True Then
                            If ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) = False Then
                                BlocOfSol(Kol, Lin, 1) += 1
                                Return False
                            End If
                        End If
                    End If
                Next
            Else
                For Lin As Integer = 0 To LiDAllMax - 1
                    If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                        If StcKol(Lin) <> Klsvac.Id_TouVa Then
                            If My_Settings_OptaMaxAmplit = True Then
                                If AmplitudExcess(Kol, Lin, StcKol(Lin)) = True Then
                                    BlocOfSol(Kol, Lin, 3) += 1
                                    Return False
                                End If
                            End If
                            If ComptColOk_r(Kol, Lin, StcKol(Lin)) = False Then
                                BlocOfSol(Kol, Lin, RefOfBloc) += 1
                                Return False
                            End If

                            'Controle Banalisation
                            If My_Settings_OptaStricDeTouVa = True Then
                                If TropDeTouVa_Strict(Kol, Lin) = True Then
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If

                            If EstOffBanSol_Right(Kol, Lin, StcKol(Lin)) = True Then Return False
                        Else
                            If My_Settings_OptaMaxDeTouVa = True Then
                                If TropDeTouVa(Kol, Lin) = True Then
                                    BlocOfSol(Kol, Lin, 4) += 1
                                    Return False
                                End If
                            End If
                        End If

                        If Kol = DernKoall Then
                            If My_Settings_OptaMinARéal = True Then
                                If ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) = False Then
                                    BlocOfSol(Kol, Lin, 1) += 1
                                    Return False
                                End If '.Mnm
                            End If
                        End If
                    End If
                Next
            End If

            If IndexHeure(Kol) > PremKren Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) <> Klsvac.Id_TouVa Then
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            'Controle Banalisation
                            If EstOffBanSol_Left(Kol, Lin, StcKol(Lin)) = True Then Return False
                        End If
                    End If
                Next
            End If

            Return True
        End Function
        ''' <summary>
        ''' OptAnalyseBlocAll chooses whether rejections are also counted in BlocOfSol.
        ''' </summary>
        Public Function TouKol_LIT(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If OptAnalyseBlocAll = True Then Return TouKol_LIT_AB(Kol, StcKol) Else Return TouKol_LIT_SA(Kol, StcKol)
        End Function

        ''' <summary>
        ''' Checks a single cell, EltKol proposed at (Kol, Lin). The quota and strict gap tests run
        ''' whatever EltKol is, TouVa included. The plain TouVa run test and the minimum-count tests
        ''' are not done here; TropDeTouVaDeep and ComptColOk_r_MinJourDeep apply them to a whole
        ''' column.
        ''' </summary>
        Public Function TouKolDeep_LIT_SA(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean

            If RespectQuotaMax = True Then
                ' There is no temporary copy here: one extra cell of EltKol must fit under
                ' LstQuotaMax given the current StatOfTask.
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then Return False
            End If

            If My_Settings_OptaStricDeTouVa = True Then If TropDeTouVa_Strict(Kol, Lin) = True Then Return False

            If IndexHeure(Kol) = DernKren - 1 Then
                If My_Settings_OptaMaxAmplit = True Then If AmplitudExcess(Kol, Lin, EltKol) = True Then Return False
                If ComptColOk_r(Kol, Lin, EltKol) = False Then Return False
            Else
                If My_Settings_OptaMaxAmplit = True Then If AmplitudExcess(Kol, Lin, EltKol) = True Then Return False
                If ComptColOk_r(Kol, Lin, EltKol) = False Then Return False
                If EstOffBanSol_Right(Kol, Lin, EltKol) = True Then Return False
            End If

            If IndexHeure(Kol) > PremKren Then
                If EstOffBanSol_Left(Kol, Lin, EltKol) = True Then Return False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Counting variant of TouKolDeep_LIT_SA, with the reason codes of TouKol_LIT_AB: 5 quota,
        ''' 4 strict gap, 3 span, RefOfBloc count. Banalisation failures are not counted.
        ''' </summary>
        Public Function TouKolDeep_LIT_AB(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If RespectQuotaMax = True Then
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    BlocOfSol(Kol, Lin, 5) += 1
                    Return False
                End If
            End If


            If My_Settings_OptaStricDeTouVa = True Then
                If TropDeTouVa_Strict(Kol, Lin) = True Then
                    BlocOfSol(Kol, Lin, 4) += 1
                    Return False
                End If
            End If

            If IndexHeure(Kol) = DernKren - 1 Then
                If My_Settings_OptaMaxAmplit = True Then
                    If AmplitudExcess(Kol, Lin, EltKol) = True Then
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If
                If ComptColOk_r(Kol, Lin, EltKol) = False Then
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If
            Else
                If My_Settings_OptaMaxAmplit = True Then
                    If AmplitudExcess(Kol, Lin, EltKol) = True Then
                        BlocOfSol(Kol, Lin, 3) += 1
                        Return False
                    End If
                End If
                If ComptColOk_r(Kol, Lin, EltKol) = False Then
                    BlocOfSol(Kol, Lin, RefOfBloc) += 1
                    Return False
                End If
                If EstOffBanSol_Right(Kol, Lin, EltKol) = True Then Return False
            End If

            If IndexHeure(Kol) > PremKren Then
                If EstOffBanSol_Left(Kol, Lin, EltKol) = True Then Return False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Dispatches on OptAnalyseBlocAll, as TouKol_LIT does.
        ''' </summary>
        Public Function TouKolDeep_LIT(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If OptAnalyseBlocAll = True Then Return TouKolDeep_LIT_AB(Kol, Lin, EltKol) Else Return TouKolDeep_LIT_SA(Kol, Lin, EltKol)
        End Function


#End Region

#Region "Controle au fil du remplissage d'une solution d'une certaine excessivité d'éléments"

        'RESPECT BLOCAGE CONTROLED Par LastCOLOK=blockKol

        Public Function TropDeTouVaDeep(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            ' Returns True, the opposite sense to the other checks, when a free planifiable row
            ' proposing TouVa at Kol has a TouVa run longer than MaxDeTouVa; the first such row is
            ' counted under reason 4. With the option off the result is False.
            If My_Settings_OptaMaxDeTouVa = True Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If StcKol(Lin) = Klsvac.Id_TouVa Then
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            If TropDeTouVa(Kol, Lin) = True Then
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
        ''' Returns False, counted under reason 1, at the first free planifiable row that fails the
        ''' minimum count. It uses ComptColOk_r_MinJour when IndexHeure(Kol) is DernKren-1, and
        ''' otherwise ComptColOk_r_MinJourPlus at DernKoall only; all other columns pass.
        ''' </summary>
        Public Function ComptColOk_r_MinJourDeep(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            If My_Settings_OptaMinARéal = True Then
                If IndexHeure(Kol) = DernKren - 1 Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                            If ComptColOk_r_MinJour(Kol, Lin, StcKol(Lin)) = False Then
                                BlocOfSol(Kol, Lin, 1) += 1
                                Return False
                            End If
                        End If
                    Next
                Else
                    If Kol = DernKoall Then
                        For Lin As Integer = 0 To LiDAllMax - 1
                            If DgtLib(Lin) = True And LLcPln(Kol, Lin).Planif = True Then
                                If ComptColOk_r_MinJourPlus(Kol, Lin, StcKol(Lin)) = False Then
                                    BlocOfSol(Kol, Lin, 1) += 1
                                    Return False
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            Return True
        End Function

#End Region
    End Class

End Module
