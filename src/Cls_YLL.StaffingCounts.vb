' Computes hour totals, run lengths and counts of requirements still to fill for a planning grid
' in which each cell LLcPln(column, line) holds a task id and the running counters ComptT, ComptN
' and ComptJ. Because the counters are running totals, the hours over columns a..b are the counter
' at b minus the counter at a-1. Three column windows recur: the zone PremKoyll..DernKoyll, the
' cycle ClsByc.PreColOtt..DerColOtt, and PreColRet..DerColRet, which takes the cycle's place when
' CyclePartiel is set. The Try variants read zone task ids from SolTry.KolPln and counters from
' CptTry instead of the grid. RestAPourv_SurZon briefly blanks free zone cells, recounts PrsPln
' and then puts both back; RestAPourv and its callers build on it, and UneVacRestApourv rebuilds
' AllReqPourCyc before querying it.
Partial Module OBase
    Partial Public Class Cls_YLL

        ''' <summary>
        ''' For each working cell, extends the run back and forward and takes the counter
        ''' difference. Two cells back and three forward from column 10 give ComptT(13) - ComptT(7).
        ''' A run reaching column 0 is measured from column 0.
        ''' </summary>
        Public Function MaxMnsConsec_SurZon(Lin As Integer) As Integer
            Dim VConsec As Integer, VMaxConsec As Integer, CConsecEnAval As Integer, CConsecEnAmont As Integer
            VMaxConsec = 0
            VConsec = 0

            ' Cells holding Id_TouVa are skipped, so a zone with no other task returns 0. Each
            ' working cell measures its whole run again, so a run of n cells is measured n times;
            ' the maximum is the same either way.
            For col As Integer = PremKoyll To DernKoyll
                If LLcPln(col, Lin).IdTask <> ClsVac.Id_TouVa Then
                    CConsecEnAval = ConsecEnAval(col, Lin)
                    CConsecEnAmont = ConsecEnAmont(col, Lin)
                    ' CptConsec_m handles a run that starts at column 0, where no column -1 exists
                    ' to subtract.
                    VConsec = CptConsec_m(col - CConsecEnAmont, col + CConsecEnAval, Lin)
                    If VConsec > VMaxConsec Then VMaxConsec = VConsec
                End If
            Next

            Return VMaxConsec
        End Function

        ''' <summary>
        ''' Works like MaxMnsConsec_SurZon but scans the cycle columns ClsByc.PreColOtt..DerColOtt
        ''' instead of the zone. Runs may still reach past the cycle edges, because ConsecEnAval and
        ''' ConsecEnAmont decide how far each run extends.
        ''' </summary>
        Public Function MaxMnsConsec_SurCyc(Lin As Integer) As Integer
            Dim VConsec As Integer, VMaxConsec As Integer, CConsecEnAval As Integer, CConsecEnAmont As Integer
            VMaxConsec = 0
            VConsec = 0

            For col As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                If LLcPln(col, Lin).IdTask <> ClsVac.Id_TouVa Then
                    CConsecEnAval = ConsecEnAval(col, Lin)
                    CConsecEnAmont = ConsecEnAmont(col, Lin)
                    VConsec = CptConsec_m(col - CConsecEnAmont, col + CConsecEnAval, Lin)
                    If VConsec > VMaxConsec Then VMaxConsec = VConsec
                End If
            Next

            Return VMaxConsec
        End Function


        ''' <summary>
        ''' Adds HTCompta plus HTReport of the task in every zone cell whose LLibre is false; free
        ''' cells add nothing. Example: two locked cells with 8+1 and 6+0 give 15.
        ''' </summary>
        Public Function CptFixe_SurZon(lin As Integer) As Integer
            CptFixe_SurZon = 0
            For koyll As Integer = PremKoyll To DernKoyll
                With LLcPln(koyll, lin)
                    If Not (.LLibre) Then
                        CptFixe_SurZon += ClsVac.lstVac(.IdTask).HTCompta + ClsVac.lstVac(.IdTask).HTReport
                    End If
                End With
            Next
        End Function

        ''' <summary>
        ''' Cycle total read from the running counter, so it reads column PreColOtt-1 and needs
        ''' PreColOtt to be at least 1. In the non-cyclic model with carry-over shown, the HTReport
        ''' of the last cycle task is removed and that of the task just before the cycle is added
        ''' back. Example: counters 160 and 20 with carry-overs 2 (end) and 3 (before start) give
        ''' 160-20-2+3 = 141.
        ''' </summary>
        Public Function Cpt_AttOtt(Lin As Integer) As Integer
            With ClsByc
                If ModèleCyclique Then
                    Return LLcPln(.DerColOtt, Lin).ComptT - LLcPln(.PreColOtt - 1, Lin).ComptT
                Else
                    If My_Settings_AfficherReport Then
                        Return LLcPln(.DerColOtt, Lin).ComptT - LLcPln(.PreColOtt - 1, Lin).ComptT - ClsVac.lstVac(LLcPln(.DerColOtt, Lin).IdTask).HTReport + ClsVac.lstVac(LLcPln(.PreColOtt - 1, Lin).IdTask).HTReport
                    Else
                        Return LLcPln(.DerColOtt, Lin).ComptT - LLcPln(.PreColOtt - 1, Lin).ComptT
                    End If
                End If
            End With
        End Function

        Public Function CptTot_AttOtt() As Integer
            Dim V As Integer = 0
            For lin As Integer = 0 To LiDYllMax - 1
                V += Cpt_AttOtt(lin)
            Next
            Return V
        End Function

        ''' <summary>
        ''' Same three cases as Cpt_AttOtt, but the totals come from CptTry with counter type 2 and
        ''' the carry-over task ids come from SolTry.KolPln at DerColOtt and PreColOtt-1.
        ''' </summary>
        Public Function CptTry_AttOtt(Lin As Integer) As Integer
            With ClsByc
                If ModèleCyclique Then
                    Return CptTry(.DerColOtt, Lin, 2) - CptTry(.PreColOtt - 1, Lin, 2)
                Else
                    If My_Settings_AfficherReport Then
                        Return CptTry(.DerColOtt, Lin, 2) - CptTry(.PreColOtt - 1, Lin, 2) - ClsVac.lstVac(SolTry.KolPln(.DerColOtt, Lin)).HTReport + ClsVac.lstVac(SolTry.KolPln(.PreColOtt - 1, Lin)).HTReport
                    Else
                        Return CptTry(.DerColOtt, Lin, 2) - CptTry(.PreColOtt - 1, Lin, 2)
                    End If
                End If
            End With
        End Function

        ''' <summary>
        ''' Positive when CptVisOtt is above the hours attributed over the cycle, negative when
        ''' below.
        ''' </summary>
        Public Function EcarDe_VisOtt(Lin As Integer) As Integer
            Return CptVisOtt(Lin) - Cpt_AttOtt(Lin)
        End Function
        ''' <summary>
        ''' Same gap as EcarDe_VisOtt, measured against the trial totals of CptTry_AttOtt.
        ''' </summary>
        Public Function EcarDe_VisOtt_Try(Lin As Integer) As Integer
            Return CptVisOtt(Lin) - CptTry_AttOtt(Lin)
        End Function
        ''' <summary>
        ''' Hours over the zone on one line, from the running counter; PremKoyll must be at least 1
        ''' for column PremKoyll-1 to exist.
        ''' </summary>
        Public Function EcarDeCpt_SurZon(Lin As Integer) As Integer
            Return LLcPln(DernKoyll, Lin).ComptT - LLcPln(PremKoyll - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Repeats the EcarDeCpt_SurZon formula inline for each line and sums the results.
        ''' </summary>
        Public Function EcarTotDeCpt_SurZon() As Integer
            Dim V As Integer = 0
            For lin As Integer = 0 To LiDYllMax - 1
                V += LLcPln(DernKoyll, lin).ComptT - LLcPln(PremKoyll - 1, lin).ComptT
            Next
            Return V
        End Function

        ''' <summary>
        ''' Zone hours taken from the trial counters, with counter type 2 as in CptTry_AttOtt.
        ''' </summary>
        Public Function EcarDeCptTry_SurZon(Lin As Integer) As Integer
            Return CptTry(DernKoyll, Lin, 2) - CptTry(PremKoyll - 1, Lin, 2)
        End Function

        ''' <summary>
        ''' Hours over the retained range PreColRet..DerColRet on one line.
        ''' </summary>
        Public Function EcarDeCpt_SurZonRet(Lin As Integer) As Integer
            Return LLcPln(DerColRet, Lin).ComptT - LLcPln(PreColRet - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' For the line's profile, adds MaxAptParCyc times the task's HTGlobal for each aptitude
        ''' 0..RangDerAct flagged AcqPourCyc. Example: aptitudes at 3 x 8 h and 1 x 12 h give 36.
        ''' </summary>
        Public Function Compt_VADVisOtt(Lin As Integer) As Integer
            Dim TC As Integer = 0

            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                For i As Integer = 0 To ClsVac.RangDerAct
                    If .VacApt(i).AcqPourCyc Then TC += .VacApt(i).MaxAptParCyc * ClsVac.RefVac(.VacApt(i).NomApt).HTGlobal
                Next
            End With

            Return TC
        End Function

        ''' <summary>
        ''' Same sum as Compt_VADVisOtt, read from a supplied profile record instead of the line's
        ''' profile.
        ''' </summary>
        Public Function Compt_VADVisOtt_ParDgt(ByRef RefDgt As Stc_Dgt) As Integer
            Dim TC As Integer = 0

            For i As Integer = 0 To ClsVac.RangDerAct
                If RefDgt.VacApt(i).AcqPourCyc Then TC += RefDgt.VacApt(i).MaxAptParCyc * ClsVac.RefVac(RefDgt.VacApt(i).NomApt).HTGlobal
            Next

            Return TC
        End Function

        ''' <summary>
        ''' Takes the full-cycle target, adds the hours attributed over the cycle and removes those
        ''' over the retained range; ParfEcar_X uses it when CyclePartiel is set.
        ''' </summary>
        Public Function Compt_VADVisOttiel(Lin As Integer) As Integer
            Return Compt_VADVisOtt(Lin) + Cpt_AttOtt(Lin) - EcarDeCpt_SurZonRet(Lin)
        End Function

        ''' <summary>
        ''' Starts from the aptitude's MaxAptParCyc and removes one for each use in the window:
        ''' every cell outside the zone holding the task, but inside the zone only cells that are
        ''' DDispo and not LLibre. Example: max 4 with one use before the zone, one locked use in it
        ''' and one after gives 1. The result can go below 0.
        ''' </summary>
        Public Function VAD_DisPourZon(i As Integer, Lin As Integer) As Integer
            Dim PreColZone As Integer, DerColZone As Integer
            If CyclePartiel Then
                PreColZone = PreColRet
                DerColZone = DerColRet
            Else
                PreColZone = ClsByc.PreColOtt
                DerColZone = ClsByc.DerColOtt
            End If

            VAD_DisPourZon = ClsDgt.lstDgt(IdDgt_Lin(Lin)).VacApt(i).MaxAptParCyc
            ' Aptitude rank i is turned into a task id here, because the grid stores task ids.
            Dim IdApt As Integer = ClsVac.IdAptDansLstVac(i)
            ' Empty when the zone starts at or before the window start.
            For col As Integer = PreColZone To PremKoyll - 1
                If LLcPln(col, Lin).IdTask = IdApt Then VAD_DisPourZon -= 1
            Next

            For col As Integer = PremKoyll To DernKoyll
                With LLcPln(col, Lin)
                    If .IdTask = IdApt Then
                        If .DDispo And Not (.LLibre) Then VAD_DisPourZon -= 1
                    End If
                End With
            Next

            For col As Integer = DernKoyll + 1 To DerColZone
                If LLcPln(col, Lin).IdTask = IdApt Then VAD_DisPourZon -= 1
            Next

        End Function

        ''' <summary>
        ''' Remaining aptitude uses from VAD_DisPourZon, weighted by HTGlobal, over aptitudes
        ''' flagged AcqPourCyc; negative remainders lower the total.
        ''' </summary>
        Public Function Compt_VADDisZon(Lin As Integer) As Integer
            Dim TC As Integer = 0
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))

                For i As Integer = 0 To ClsVac.RangDerAct
                    If .VacApt(i).AcqPourCyc Then TC += VAD_DisPourZon(i, Lin) * ClsVac.RefVac(.VacApt(i).NomApt).HTGlobal
                Next
            End With

            Return TC

        End Function

        ''' <summary>
        ''' Same retained-range adjustment as Compt_VADVisOttiel, applied to the remaining hours.
        ''' </summary>
        Public Function Compt_VADDisZoniel(Lin As Integer) As Integer
            Return Compt_VADDisZon(Lin) + Cpt_AttOtt(Lin) - EcarDeCpt_SurZonRet(Lin)
        End Function

        ''' <summary>
        ''' Target hours minus CptVisOtt; the adjusted target is used for a partial cycle.
        ''' </summary>
        Public Function ParfEcar_X(Lin As Integer) As Integer
            If CyclePartiel Then
                Return Compt_VADVisOttiel(Lin) - CptVisOtt(Lin)
            Else
                Return Compt_VADVisOtt(Lin) - CptVisOtt(Lin)
            End If
        End Function

        ''' <summary>
        ''' Lines flagged DgtRen are left out. DgtLib lines use ParfEcar_X and the others use
        ''' EcarDe_VisOtt. Absolute values keep gaps of opposite sign from cancelling: +5 and -5 add
        ''' up to 10.
        ''' </summary>
        Public Function ParfaitEcart() As Integer
            ParfaitEcart = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                If Not (DgtRen(Lin)) Then

                    If DgtLib(Lin) Then
                        ParfaitEcart += Math.Abs(ParfEcar_X(Lin))
                    Else
                        ParfaitEcart += Math.Abs(EcarDe_VisOtt(Lin))
                    End If

                End If
            Next

        End Function

        ''' <summary>
        ''' Hours over the retained range when CyclePart is set, otherwise over the cycle; both read
        ''' the counter one column before the window start.
        ''' </summary>
        Public Function ComptAttribués(CyclePart As Boolean, lin As Integer) As Integer
            If CyclePart Then Return LLcPln(DerColRet, lin).ComptT - LLcPln(PreColRet - 1, lin).ComptT
            Return LLcPln(ClsByc.DerColOtt, lin).ComptT - LLcPln(ClsByc.PreColOtt - 1, lin).ComptT
        End Function

        Public Function Cpt_AttOtt_ExSol(CyclePart As Boolean, Lin As Integer) As Integer
            ' Replaces the zone's full counter span with the hours of its locked cells only, so
            ' free zone cells drop out of the total.
            Return ComptAttribués(CyclePart, Lin) - EcarDeCpt_SurZon(Lin) + CptFixe_SurZon(Lin)
        End Function

        ''' <summary>
        ''' Rank of the column's date given by RangJDOttEnCours, using the current cycle combination
        ''' inside the cycle, the next one after it and the previous one before it.
        ''' </summary>
        Public Function JourDuCycle(Col As Integer) As Integer
            With SemEnCours
                If Col >= ClsByc.PreColOtt And Col <= ClsByc.DerColOtt Then
                    Return .RangJDOttEnCours(JrsPln(Col), ClsByc.IdCombOttEnCours)
                ElseIf Col > ClsByc.DerColOtt Then
                    Return .RangJDOttEnCours(JrsPln(Col), ClsByc.IdCombOttEnCours + 1)
                Else
                    Return .RangJDOttEnCours(JrsPln(Col), ClsByc.IdCombOttEnCours - 1)
                End If
            End With
        End Function

        ''' <summary>
        ''' DayOfWeek is 0 on Sunday, so Sunday is mapped to 7 and the base column is the previous
        ''' Sunday when columns are consecutive days. Example: a Wednesday gives 3, so the total
        ''' covers Monday to Wednesday. The carry-over at the base column is added and the one at
        ''' col is removed. When the base column would be below 0, RTemp keeps its default of 0.
        ''' </summary>
        Public Function CptHebdo_T(col As Integer, Lin As Integer) As Integer
            Dim NbrJrDeltaLun As Integer = JrsPln(col).DayOfWeek
            If NbrJrDeltaLun = 0 Then NbrJrDeltaLun = 7
            Dim RTemp As Integer
            If col - NbrJrDeltaLun >= 0 Then
                RTemp = LLcPln(col, Lin).ComptT - LLcPln(col - NbrJrDeltaLun, Lin).ComptT _
        + ClsVac.lstVac(LLcPln(col - NbrJrDeltaLun, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(col, Lin).IdTask).HTReport
            End If
            Return RTemp
        End Function

        ''' <summary>
        ''' Same weekly window as CptHebdo_T, using ComptN and HNReport.
        ''' </summary>
        Public Function CptHebdo_N(col As Integer, Lin As Integer) As Integer
            Dim NbrJrDeltaLun As Integer = JrsPln(col).DayOfWeek
            If NbrJrDeltaLun = 0 Then NbrJrDeltaLun = 7
            Dim RTemp As Integer
            If col - NbrJrDeltaLun >= 0 Then
                RTemp = LLcPln(col, Lin).ComptN - LLcPln(col - NbrJrDeltaLun, Lin).ComptN _
        + ClsVac.lstVac(LLcPln(col - NbrJrDeltaLun, Lin).IdTask).HNReport - ClsVac.lstVac(LLcPln(col, Lin).IdTask).HNReport
            End If
            Return RTemp
        End Function

        ''' <summary>
        ''' Same weekly window as CptHebdo_T, using ComptJ and HJReport.
        ''' </summary>
        Public Function CptHebdo_J(col As Integer, Lin As Integer) As Integer
            Dim NbrJrDeltaLun As Integer = JrsPln(col).DayOfWeek
            If NbrJrDeltaLun = 0 Then NbrJrDeltaLun = 7
            Dim RTemp As Integer
            If col - NbrJrDeltaLun >= 0 Then
                RTemp = LLcPln(col, Lin).ComptJ - LLcPln(col - NbrJrDeltaLun, Lin).ComptJ _
        + ClsVac.lstVac(LLcPln(col - NbrJrDeltaLun, Lin).IdTask).HJReport - ClsVac.lstVac(LLcPln(col, Lin).IdTask).HJReport
            End If
            Return RTemp
        End Function

        ''' <summary>
        ''' Inclusive total over colDeb..colFin. When colDeb is 0 the counter at colFin is the whole
        ''' total, so the counter is taken to start at column 0.
        ''' </summary>
        Public Function CptConsec_m(colDeb As Integer, colFin As Integer, Lin As Integer) As Integer
            If colDeb > 0 Then Return LLcPln(colFin, Lin).ComptT - LLcPln(colDeb - 1, Lin).ComptT
            Return LLcPln(colFin, Lin).ComptT
        End Function

        ''' <summary>
        ''' Has no guard for colDeb 0, so it needs colDeb to be at least 1.
        ''' </summary>
        Public Function CptConsec_r(colDeb As Integer, colFin As Integer, Lin As Integer) As Integer
            Return LLcPln(colFin, Lin).ComptT - LLcPln(colDeb - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Hours of the run ending at Col, read from the counter chosen by TypC: 0 for ComptN, 1
        ''' for ComptJ, anything else for ComptT. Id_TouVa cells give 0. Example: Col 10 with 2 run
        ''' cells before it gives counter(10) - counter(7). When Col is not above NbrConsec, the run
        ''' reaches column 0 and the counter itself is returned.
        ''' </summary>
        Public Function CptConsec_PourFormYll(Col As Integer, Lin As Integer, TypC As Integer) As Integer
            With LLcPln(Col, Lin)
                If .IdTask = ClsVac.Id_TouVa Then Return 0

                Dim NbrConsec As Integer = ConsecEnAmont(Col, Lin)
                If Col > NbrConsec Then
                    Select Case TypC
                        Case 0
                            Return .ComptN - LLcPln(Col - NbrConsec - 1, Lin).ComptN
                        Case 1
                            Return .ComptJ - LLcPln(Col - NbrConsec - 1, Lin).ComptJ
                        Case Else
                            Return .ComptT - LLcPln(Col - NbrConsec - 1, Lin).ComptT
                    End Select
                Else
                    Select Case TypC
                        Case 0
                            Return .ComptN
                        Case 1
                            Return .ComptJ
                        Case Else
                            Return .ComptT
                    End Select
                End If

            End With

        End Function

        ''' <summary>
        ''' Trial version of CptConsec_PourFormYll: zone columns take their task from SolTry.KolPln,
        ''' the run comes from ConsecEnAmontTry and the totals come from CptTry with the same TypC.
        ''' </summary>
        Public Function CptConsec_PourFormYllTry(Col As Integer, Lin As Integer, TypC As Integer) As Integer
            Dim IdTask As Integer
            If Col >= PremKoyll And Col <= DernKoyll Then IdTask = SolTry.KolPln(Col, Lin) Else IdTask = LLcPln(Col, Lin).IdTask
            If IdTask = ClsVac.Id_TouVa Then Return 0

            Dim NbrConsec As Integer = ConsecEnAmontTry(Col, Lin)
            If Col > NbrConsec Then
                Return CptTry(Col, Lin, TypC) - CptTry(Col - NbrConsec - 1, Lin, TypC)
            Else
                Return CptTry(Col, Lin, TypC)
            End If
        End Function

        ''' <summary>
        ''' Rebuilds AllReqPourCyc from scratch over the retained range or the cycle. For a column
        ''' whose ModYVoW is set, it adds the task id held by every line; otherwise it adds the list
        ''' index of each of its NbrDeReq requirement names. Duplicates are kept, one entry per line
        ''' or per requirement.
        ''' </summary>
        Public Sub INIT_AllReqPourCyc()
            Dim PreColZone As Integer, DerColZone As Integer
            If CyclePartiel Then
                PreColZone = PreColRet
                DerColZone = DerColRet
            Else
                PreColZone = ClsByc.PreColOtt
                DerColZone = ClsByc.DerColOtt
            End If

            AllReqPourCyc.Clear()

            For col As Integer = PreColZone To DerColZone
                If ClsGnt.lstGnt(IdGnt_Col(col)).ModYVoW Then
                    For lin As Integer = 0 To LiDYllMax - 1
                        AllReqPourCyc.Add(LLcPln(col, lin).IdTask)
                    Next
                Else
                    For i As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(col)).NbrDeReq - 1
                        AllReqPourCyc.Add(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(col)).PrsReq(i).NomReq))
                    Next
                End If
            Next
        End Sub


        ''' <summary>
        ''' Counts occurrences of UnVid in PrsPln over the zone as they would be if every free,
        ''' available zone cell were empty. Grid and PrsPln are saved, changed, recounted and then
        ''' restored before returning.
        ''' </summary>
        Public Function RestAPourv_SurZon(UnVid As Integer) As Integer
            'TmpSauvGns
            RestAPourv_SurZon = 0
            For lin As Integer = 0 To LiDYllMax - 1
                DgtLib_Back(lin) = DgtLib(lin)
                For s As Integer = PremKoyll To DernKoyll
                    ' Only zone task ids are saved, since only zone cells are changed below.
                    BackPln(s, lin).IdTask = LLcPln(s, lin).IdTask
                Next
            Next


            For lin As Integer = 0 To LiDYllMax - 1
                For s As Integer = PremKoyll To DernKoyll
                    With LLcPln(s, lin)
                        If .DDispo And .LLibre Then .IdTask = ClsVac.Id_TouVa
                    End With
                Next
            Next

            For s As Integer = PremKoyll To DernKoyll
                ' LastPrs must take its copy before ACTU_PrsPln recomputes the column, or the
                ' restore below would copy back the recomputed list.
                LastPrs(s).Clear()
                LastPrs(s).AddRange(PrsPln(s))
                ACTU_PrsPln(s)
            Next

            For s As Integer = PremKoyll To DernKoyll
                For i As Integer = 0 To PrsPln(s).Count - 1
                    If PrsPln(s)(i) = UnVid Then RestAPourv_SurZon += 1
                Next
            Next

            'Restituer TmpSauvGns
            For lin As Integer = 0 To LiDYllMax - 1
                For s As Integer = PremKoyll To DernKoyll
                    LLcPln(s, lin).IdTask = BackPln(s, lin).IdTask
                Next
            Next
            For s As Integer = PremKoyll To DernKoyll
                PrsPln(s).Clear()
                PrsPln(s).AddRange(LastPrs(s))
            Next

        End Function

        ''' <summary>
        ''' Returns the count of UnVid still to be placed. It counts columns of the retained range
        ''' or the cycle outside the zone, adds the zone count from RestAPourv_SurZon, subtracts
        ''' per-line allowances and adds uses outside the search. The result can be negative, and
        ''' callers test it against 0.
        ''' </summary>
        Public Function RestAPourv(UnVid As Integer) As Integer
            Dim PreColZone As Integer, CorrectColZone As Integer, DerColZone As Integer, PreCorCol As Integer
            Dim TmpReste As Integer
            RestAPourv = 0

            If CyclePartiel Then
                PreColZone = PreColRet
                CorrectColZone = PremKoyll
                DerColZone = DernKoyll
                PreCorCol = DerColRet
            Else
                PreColZone = ClsByc.PreColOtt
                CorrectColZone = PremKoyll
                DerColZone = DernKoyll
                PreCorCol = ClsByc.DerColOtt
                ' In the cyclic model a zone outside the cycle is shifted by JrsParCyc into it.
                ' Example: cycle 30..57, JrsParCyc 28, zone 10..12 becomes 38..40, so 30..37 and
                ' 41..57 are counted. A zone straddling the cycle start counts
                ' DernKoyll+1..PremKoyll+JrsParCyc-1 and leaves the second loop empty. A zone
                ' straddling the end counts DernKoyll-JrsParCyc+1..PremKoyll-1 only.
                If ModèleCyclique Then
                    If PremKoyll < ClsByc.PreColOtt Then
                        If DernKoyll < ClsByc.PreColOtt Then
                            PreColZone = ClsByc.PreColOtt
                            CorrectColZone = PremKoyll + JrsParCyc
                            DerColZone = DernKoyll + JrsParCyc
                            PreCorCol = ClsByc.DerColOtt
                        Else
                            PreColZone = DernKoyll + 1
                            CorrectColZone = PremKoyll + JrsParCyc
                            DerColZone = 0
                            PreCorCol = 0
                        End If
                    Else
                        If PremKoyll > ClsByc.DerColOtt Then
                            PreColZone = ClsByc.PreColOtt
                            CorrectColZone = PremKoyll - JrsParCyc
                            DerColZone = DernKoyll - JrsParCyc
                            PreCorCol = ClsByc.DerColOtt
                        ElseIf DernKoyll > ClsByc.DerColOtt Then
                            PreColZone = 0
                            CorrectColZone = 0
                            DerColZone = DernKoyll - JrsParCyc
                            PreCorCol = PremKoyll - 1
                        End If
                    End If
                End If
            End If

            For s As Integer = PreColZone To CorrectColZone - 1
                For i As Integer = 0 To PrsPln(s).Count - 1
                    If PrsPln(s)(i) = UnVid Then RestAPourv += 1
                Next
                ' For columns without ModYVoW, the running total, not just this column's share, is
                ' capped at the column's surplus over FacultatiMax and reset to 0 when there is
                ' none. Example: a total of 3 with 4 listed and FacultatiMax 2 becomes 2.
                If Not (ClsGnt.lstGnt(IdGnt_Col(s)).ModYVoW) Then
                    TmpReste = PrsPln(s).Count - ClsGnt.lstGnt(IdGnt_Col(s)).FacultatiMax
                    If TmpReste > 0 Then
                        If RestAPourv > TmpReste Then
                            RestAPourv = TmpReste
                        End If
                    Else
                        RestAPourv = 0
                    End If
                End If
            Next

            For s As Integer = DerColZone + 1 To PreCorCol
                For i As Integer = 0 To PrsPln(s).Count - 1
                    If PrsPln(s)(i) = UnVid Then RestAPourv += 1
                Next
                If Not (ClsGnt.lstGnt(IdGnt_Col(s)).ModYVoW) Then
                    TmpReste = PrsPln(s).Count - ClsGnt.lstGnt(IdGnt_Col(s)).FacultatiMax
                    If TmpReste > 0 Then
                        If RestAPourv > TmpReste Then
                            RestAPourv = TmpReste
                        End If
                    Else
                        RestAPourv = 0
                    End If
                End If
            Next

            ' Zone occurrences are counted with free cells emptied; see RestAPourv_SurZon.
            RestAPourv += RestAPourv_SurZon(UnVid)

            'Recherche du nbr de requis non satisfait cf VAttrib pour le JDOtt
            '============================================================
            For lin As Integer = 0 To LiDYllMax - 1
                With ClsDgt.lstDgt(IdDgt_Lin(lin))
                    ' A line holding the aptitude lowers the count by its MaxAptParCyc when VADonc
                    ' is set. Otherwise the count becomes 0 and the loop ends, so no later line is
                    ' added.
                    If .AptEst_AcqForCyc(UnVid) Then
                        If VADonc(lin) Then
                            RestAPourv -= .VacApt(.IdFromVacApt(ClsVac.lstVac(UnVid).NomVac)).MaxAptParCyc
                        Else
                            RestAPourv = 0
                            Exit For
                        End If
                    End If
                    ' Every line reached adds its uses outside the search, whether or not its
                    ' profile holds the aptitude.
                    RestAPourv += VAttrib_HorRechRet(lin, UnVid)
                End With
            Next

        End Function

        ''' <summary>
        ''' Number of lines whose profile has UnVid acquired for the cycle.
        ''' </summary>
        Public Function Compétences_Dispo(UnVid As Integer) As Integer
            Compétences_Dispo = 0
            For lin As Integer = 0 To LiDYllMax - 1
                If ClsDgt.lstDgt(IdDgt_Lin(lin)).AptEst_AcqForCyc(UnVid) Then Compétences_Dispo += 1

            Next

        End Function

        ''' <summary>
        ''' True at the first DgtLib line that is not VADonc and has UnVid acquired; False if no
        ''' line matches.
        ''' </summary>
        Public Function NoVADForAll(UnVid As Integer) As Boolean
            For lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(lin) And Not (VADonc(lin)) Then
                    If ClsDgt.lstDgt(IdDgt_Lin(lin)).AptEst_AcqForCyc(UnVid) Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Uses the same window choice as RestAPourv, with the zone shifted by JrsParCyc in the
        ''' cyclic model. It returns True at the first column without ModYVoW, outside the zone,
        ''' whose PrsPln lists the task id of aptitude rank No. In the start-straddle case the
        ''' second loop is empty.
        ''' </summary>
        Public Function VacManque_HorRech(No As Integer) As Boolean
            Dim PreColZone As Integer, CorrectColStartZone As Integer, CorrectColFinZone As Integer, DerColZone As Integer, Idle As Integer
            If CyclePartiel Then
                PreColZone = PreColRet
                CorrectColStartZone = PremKoyll
                CorrectColFinZone = DernKoyll
                DerColZone = DerColRet
            Else
                PreColZone = ClsByc.PreColOtt
                CorrectColStartZone = PremKoyll
                CorrectColFinZone = DernKoyll
                DerColZone = ClsByc.DerColOtt
                If ModèleCyclique Then
                    If PremKoyll < ClsByc.PreColOtt Then
                        If DernKoyll < ClsByc.PreColOtt Then
                            PreColZone = ClsByc.PreColOtt
                            CorrectColStartZone = PremKoyll + JrsParCyc
                            CorrectColFinZone = DernKoyll + JrsParCyc
                            DerColZone = ClsByc.DerColOtt
                        Else
                            PreColZone = DernKoyll + 1
                            CorrectColStartZone = PremKoyll + JrsParCyc
                            CorrectColFinZone = 0
                            DerColZone = 0
                        End If
                    Else
                        If PremKoyll > ClsByc.DerColOtt Then
                            PreColZone = ClsByc.PreColOtt
                            CorrectColStartZone = PremKoyll - JrsParCyc
                            CorrectColFinZone = DernKoyll - JrsParCyc
                            DerColZone = ClsByc.DerColOtt
                        ElseIf DernKoyll > ClsByc.DerColOtt Then
                            PreColZone = 0
                            CorrectColStartZone = 0
                            CorrectColFinZone = DernKoyll - JrsParCyc
                            DerColZone = PremKoyll - 1
                        End If
                    End If
                End If
            End If

            Idle = ClsVac.IdAptDansLstVac(No)

            For s As Integer = PreColZone To CorrectColStartZone - 1
                If Not (ClsGnt.lstGnt(IdGnt_Col(s)).ModYVoW) Then
                    For i As Integer = 0 To PrsPln(s).Count - 1
                        If PrsPln(s)(i) = Idle Then Return True
                    Next
                End If
            Next

            For s As Integer = CorrectColFinZone + 1 To DerColZone
                If Not (ClsGnt.lstGnt(IdGnt_Col(s)).ModYVoW) Then
                    For i As Integer = 0 To PrsPln(s).Count - 1
                        If PrsPln(s)(i) = Idle Then Return True
                    Next
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Scans the retained range outside the zone. A ModYVoW column counts as lacking when it
        ''' lists more than FacultatiMax entries; any other column counts as lacking when it lists
        ''' anything at all.
        ''' </summary>
        Public Function UneVacManque_HorRech() As Boolean

            For i As Integer = PreColRet To PremKoyll - 1
                If ClsGnt.lstGnt(IdGnt_Col(i)).ModYVoW Then
                    If ClsGnt.lstGnt(IdGnt_Col(i)).FacultatiMax < PrsPln(i).Count Then Return True
                Else
                    If PrsPln(i).Count > 0 Then Return True
                End If
            Next

            For i As Integer = DernKoyll + 1 To DerColRet
                If ClsGnt.lstGnt(IdGnt_Col(i)).ModYVoW Then
                    If ClsGnt.lstGnt(IdGnt_Col(i)).FacultatiMax < PrsPln(i).Count Then Return True
                Else
                    If PrsPln(i).Count > 0 Then Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' False only when aptitude No is acquired and the line's uses outside the search exceed
        ''' MaxAptParCyc. Example: with max 2, two uses pass and three fail.
        ''' </summary>
        Public Function HorRechADispOkOne(Lin As Integer, No As Integer) As Boolean
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                If .VacApt(No).AcqPourCyc Then
                    If .VacApt(No).MaxAptParCyc < VAttrib_HorRechRet(Lin, ClsVac.IdAptDansLstVac(No)) Then
                        Return False
                    End If
                End If
            End With
            Return True
        End Function

        ''' <summary>
        ''' Applies the HorRechADispOkOne test to every acquired aptitude of every DgtLib line and
        ''' stops at the first failure; other lines are not checked.
        ''' </summary>
        Public Function HorRechADispOk() As Boolean
            For lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(lin) Then
                    With ClsDgt.lstDgt(IdDgt_Lin(lin))
                        For idvac As Integer = 0 To ClsVac.RangDerAct
                            If .VacApt(idvac).AcqPourCyc Then
                                If .VacApt(idvac).MaxAptParCyc < VAttrib_HorRechRet(lin, ClsVac.IdAptDansLstVac(idvac)) Then
                                    Return False
                                End If
                            End If
                        Next
                    End With
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' AllReqPourCyc is rebuilt first, then the loop stops at the first aptitude with a
        ''' positive remainder.
        ''' </summary>
        Public Function UneVacRestApourv() As Boolean
            INIT_AllReqPourCyc()
            For i As Integer = 0 To ClsVac.RangDerAct
                If RestAPourv(ClsVac.IdAptDansLstVac(i)) > 0 Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' And evaluates both operands, so RestAPourv runs for every aptitude, each time blanking
        ''' and restoring the zone, even after the result is already False. Negative remainders
        ''' count as satisfied here.
        ''' </summary>
        Public Function RienAPourv() As Boolean
            RienAPourv = True
            For i As Integer = 0 To ClsVac.RangDerAct
                RienAPourv = RienAPourv And (RestAPourv(ClsVac.IdAptDansLstVac(i)) <= 0)
            Next

            RienAPourv = RienAPourv And (HorRechADispOk())

        End Function

        ''' <summary>
        ''' Unlike RienAPourv, a negative remainder fails here: each aptitude must come out at
        ''' exactly 0.
        ''' </summary>
        Public Function PilAPourv() As Boolean
            PilAPourv = True

            For i As Integer = 0 To ClsVac.RangDerAct
                PilAPourv = PilAPourv And (RestAPourv(ClsVac.IdAptDansLstVac(i)) = 0)
            Next

            PilAPourv = PilAPourv And (HorRechADispOk())
        End Function


        ''' <summary>
        ''' True when every line has VADonc set, including when there are no lines.
        ''' </summary>
        Public Function FullVAD() As Boolean
            For lin As Integer = 0 To LiDYllMax - 1
                If Not (VADonc(lin)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' True when some cell in preCol..derCol (inclusive) holds UnVid with LLibre false; an
        ''' empty range gives False.
        ''' </summary>
        Public Function VacBloqued_SurZon_knl(preCol As Integer, derCol As Integer, Lin As Integer, UnVid As Integer) As Boolean

            For col As Integer = preCol To derCol
                If LLcPln(col, Lin).IdTask = UnVid Then
                    If Not (LLcPln(col, Lin).LLibre) Then Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' True when any cell in preCol..derCol holds UnVid, locked or free.
        ''' </summary>
        Public Function VacExist_SurZon_knl(preCol As Integer, derCol As Integer, Lin As Integer, UnVid As Integer) As Boolean

            For col As Integer = preCol To derCol
                If LLcPln(col, Lin).IdTask = UnVid Then
                    Return True
                End If
            Next

            Return False
        End Function


        ''' <summary>
        ''' A negative Lin skips the Return, so the function gives the Boolean default, False.
        ''' </summary>
        Public Function VacExist_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            'Ne compte que les vacance sur la colonne de l'image yll
            If Lin > -1 Then Return (VacExist_SurZon_knl(PremKoyll, DernKoyll, Lin, UnVid))

        End Function


        ''' <summary>
        ''' Counts cells holding UnVid in ColDeb..ColFin on one line, or 0 for a negative Lin. When
        ''' VAttribAccess is set, the zone is read from SolTry.KolPln and the columns before and
        ''' after it from the grid. The zone loop covers all of PremKoyll..DernKoyll whatever the
        ''' bounds, so the window is expected to contain the zone.
        ''' </summary>
        Private Function NbrVAttrib(ColDeb As Integer, ColFin As Integer, Lin As Integer, UnVid As Integer) As Integer
            'C'est très difficile de faire un calcul par zone et par cycle ainsi que par une jours 
            'dispo au jours non dispo en considérant l'historique du roulement des requis et la même chose pour les dispo 
            'dispo_non dispo dans le futur
            'C'est pour cette raison que la technique consiste à faire un enregistrement 
            'des ressources utilisées puis à les comparer au requis sur l'écart
            'Et comme le TS tient à ici: Ne sont considéré tous les non Dispo que le TS à l'intention de remplacer
            'ce sont les vacances obligatoires à remplacées
            NbrVAttrib = 0
            If Lin > -1 Then
                If VAttribAccess Then
                    'Prendre uniquement le nbr de jour disponible donc à partir de la récupitération du dernier voyant réservé 
                    '----------------------------------------------------------------------
                    'Vérif Nbr d'occurence dans la partie construite de l'yll donc hors de la zone d'essais. 
                    For col As Integer = ColDeb To PremKoyll - 1
                        If LLcPln(col, Lin).IdTask = UnVid Then NbrVAttrib += 1
                    Next
                    'Vérif Nbr d'occurence dans la zone d'essai
                    For col As Integer = PremKoyll To DernKoyll
                        If SolTry.KolPln(col, Lin) = UnVid Then NbrVAttrib += 1
                    Next
                    'Si pas de voyant encore posé!!
                    For col As Integer = DernKoyll + 1 To ColFin
                        If LLcPln(col, Lin).IdTask = UnVid Then NbrVAttrib += 1
                    Next
                Else

                    'Pour le moment ce n'est pas pris en compte: Ce seront des Oui seulement qui apparaîtront en compte
                    For col As Integer = ColDeb To ColFin
                        If LLcPln(col, Lin).IdTask = UnVid Then NbrVAttrib += 1
                    Next
                End If

            End If
        End Function

        Public Function VAttrib_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsByc.PreColOtt, ClsByc.DerColOtt, Lin, UnVid)
        End Function
        ''' <summary>
        ''' Counts over the retained range when CyclePartiel is set, otherwise over the cycle.
        ''' </summary>
        Public Function VAttrib_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Dim PreColZone As Integer, DerColZone As Integer
            If CyclePartiel Then
                PreColZone = PreColRet
                DerColZone = DerColRet
            Else
                PreColZone = ClsByc.PreColOtt
                DerColZone = ClsByc.DerColOtt
            End If
            Return NbrVAttrib(PreColZone, DerColZone, Lin, UnVid)
        End Function

        Public Function VAttrib_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoyll, DernKoyll, Lin, UnVid)
        End Function
        Public Function VAttribAll_SurZon(UnVid As Integer) As Integer
            VAttribAll_SurZon = 0
            For lin As Integer = 0 To LiDYllMax - 1
                VAttribAll_SurZon += VAttrib_SurZon(lin, UnVid)
            Next
        End Function

        ''' <summary>
        ''' Uses in the cycle outside the zone. The zone is counted the same way on both sides and
        ''' cancels out, so this assumes the zone lies inside the cycle.
        ''' </summary>
        Public Function VAttrib_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_SurCyc(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
        End Function
        ''' <summary>
        ''' Same subtraction as VAttrib_HorZon, using the retained range when CyclePartiel is set.
        ''' </summary>
        Public Function VAttrib_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_SurCycRet(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
        End Function

        ''' <summary>
        ''' Counts zone cells on the line that hold UnVid with LLibre false; it reads the grid, not
        ''' SolTry.
        ''' </summary>
        Public Function VAttrib_BloqSurZon(Lin As Integer, UnVid As Integer) As Integer
            VAttrib_BloqSurZon = 0
            'Ne compte que les vacance sur la colonne de l'image yll
            For col As Integer = PremKoyll To DernKoyll
                If LLcPln(col, Lin).IdTask = UnVid Then
                    If Not (LLcPln(col, Lin).LLibre) Then VAttrib_BloqSurZon += 1
                End If
            Next

        End Function


    End Class

End Module
