' Computes running totals, requirement counts and feasibility checks for a planning grid of
' columns and lines held in the shared class state (LLcPln, LLcZon, PrsPln, DgtLib and the column
' bounds PreColRet, PremKoall, DernKoall and DerColRet). The weekly and consecutive counters read
' cumulative per-cell counters and take the difference between two columns, then adjust for report
' amounts of the tasks at the boundary columns. RestAPourv and its callers count the requests
' still open for a vacation, both outside the zone PremKoall..DernKoall and inside it, and then
' subtract what the lines able to take it can absorb. HMaxReq, HMinReq and Complément build weekly
' requirement bounds, which Cpt_SurplusPourSem and Cpt_DeficitPourSem compare with the per-line
' weekly limits of a block. RestAPourv_SurZon temporarily rewrites grid cells and PrsPln and
' restores them before returning, so callers see no lasting change to IdTask or PrsPln.
Option Infer Off
Option Strict On
Option Explicit On

Partial Module OBase
    Partial Public Class Cls_ALL

        ''' <summary>
        ''' Returns the ComptN total from the start of col's week through col, with report amounts
        ''' added for the task just before the week and removed for the task at col. The counters
        ''' are cumulative, so one subtraction gives the week's part.
        ''' </summary>
        Public Function CptHebdo_N(ByVal col As Integer, ByVal Lin As Integer) As Integer
            Dim Labs As Integer
            Dim XRes As Integer
            Labs = CInt(JrsPln(col).DayOfWeek)
            ' DayOfWeek gives Sunday as 0. Mapping it to 7 makes Labs the number of columns from
            ' the Sunday before, so col - Labs is always the column just before the week's Monday.
            ' Example: for a Wednesday, Labs = 3, so the difference covers Monday to Wednesday.
            If Labs = 0 Then Labs = 7
            ' When the week starts before column 0, there is no reference column to subtract, and
            ' the result is 0 rather than a partial total.
            If col - Labs < 0 Then Return 0
            With LLcPln(col, Lin)
                XRes = .ComptN - LLcPln(col - Labs, Lin).ComptN
                ' An available cell counts its report only if external cells are shown or the cell
                ' is not external. An unavailable cell counts its report only when AfficheCP is
                ' set.
                If LLcPln(col - Labs, Lin).DDispo Then
                    If AffichExt Or Not LLcPln(col - Labs, Lin).Externe Then XRes += ClsVac.lstVac(LLcPln(col - Labs, Lin).IdTask).HNReport
                Else
                    If AfficheCP Then XRes += ClsVac.lstVac(LLcPln(col - Labs, Lin).IdTask).HNReport
                End If
                ' The current column's report is subtracted under the same conditions, so the part
                ' of col's task that reaches past col does not count toward this week.
                If LLcPln(col, Lin).DDispo Then
                    If AffichExt Or Not LLcPln(col, Lin).Externe Then XRes -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HNReport
                Else
                    If AfficheCP Then XRes -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HNReport
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Same computation as CptHebdo_N, but using ComptJ and HJReport.
        ''' </summary>
        Public Function CptHebdo_J(ByVal col As Integer, ByVal Lin As Integer) As Integer
            Dim Labs As Integer
            Dim XRes As Integer
            Labs = CInt(JrsPln(col).DayOfWeek)
            If Labs = 0 Then Labs = 7
            If col - Labs < 0 Then Return 0
            With LLcPln(col, Lin)
                XRes = .ComptJ - LLcPln(col - Labs, Lin).ComptJ
                If LLcPln(col - Labs, Lin).DDispo Then
                    If AffichExt Or Not LLcPln(col - Labs, Lin).Externe Then XRes += ClsVac.lstVac(LLcPln(col - Labs, Lin).IdTask).HJReport
                Else
                    If AfficheCP Then XRes += ClsVac.lstVac(LLcPln(col - Labs, Lin).IdTask).HJReport
                End If
                If LLcPln(col, Lin).DDispo Then
                    If AffichExt Or Not LLcPln(col, Lin).Externe Then XRes -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HJReport
                Else
                    If AfficheCP Then XRes -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HJReport
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Zone version using ComptT and HTReport. Col and Lin are mapped to LLcZon indices through
        ''' ColZon and LinZon, but the weekday still comes from JrsPln at the unmapped Col.
        ''' </summary>
        Public Function CptHebdo_TZon(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim Labs As Integer
            Dim XRes As Integer
            Dim jCol As Integer
            Dim jLin As Integer
            jCol = ColZon(Col)
            Labs = CInt(JrsPln(Col).DayOfWeek)
            jLin = LinZon(Lin)
            If Labs = 0 Then Labs = 7
            ' The guard is tested on the mapped column, because the reference column is jCol -
            ' Labs in LLcZon.
            If jCol - Labs < 0 Then Return 0
            With LLcZon(jCol, jLin)
                XRes = .ComptT - LLcZon(jCol - Labs, jLin).ComptT
                If LLcZon(jCol - Labs, jLin).DDispo Then
                    If AffichExt Or Not LLcZon(jCol - Labs, jLin).Externe Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HTReport
                Else
                    If AfficheCP Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HTReport
                End If
                If LLcZon(jCol, jLin).DDispo Then
                    If AffichExt Or Not LLcPln(Col, Lin).Externe Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HTReport
                Else
                    If AfficheCP Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HTReport
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Zone version of CptHebdo_N. It is built the same way as CptHebdo_TZon, with ComptN and
        ''' HNReport.
        ''' </summary>
        Public Function CptHebdo_NZon(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim Labs As Integer
            Dim XRes As Integer
            Dim jCol As Integer
            Dim jLin As Integer
            jCol = ColZon(Col)
            Labs = CInt(JrsPln(Col).DayOfWeek)
            jLin = LinZon(Lin)
            If Labs = 0 Then Labs = 7
            If jCol - Labs < 0 Then Return 0
            With LLcZon(jCol, jLin)
                XRes = .ComptN - LLcZon(jCol - Labs, jLin).ComptN
                If LLcZon(jCol - Labs, jLin).DDispo Then
                    If AffichExt Or Not LLcZon(jCol - Labs, jLin).Externe Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HNReport
                Else
                    If AfficheCP Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HNReport
                End If
                If LLcZon(jCol, jLin).DDispo Then
                    If AffichExt Or Not LLcPln(Col, Lin).Externe Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HNReport
                Else
                    If AfficheCP Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HNReport
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Zone version of CptHebdo_J. It is built the same way as CptHebdo_TZon, with ComptJ and
        ''' HJReport.
        ''' </summary>
        Public Function CptHebdo_JZon(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim Labs As Integer
            Dim XRes As Integer
            Dim jCol As Integer
            Dim jLin As Integer
            jCol = ColZon(Col)
            Labs = CInt(JrsPln(Col).DayOfWeek)
            jLin = LinZon(Lin)
            If Labs = 0 Then Labs = 7
            If jCol - Labs < 0 Then Return 0
            With LLcZon(jCol, jLin)
                XRes = .ComptJ - LLcZon(jCol - Labs, jLin).ComptJ
                If LLcZon(jCol - Labs, jLin).DDispo Then
                    If AffichExt Or Not LLcZon(jCol - Labs, jLin).Externe Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HJReport
                Else
                    If AfficheCP Then XRes += ClsVac.lstVac(LLcZon(jCol - Labs, jLin).IdTask).HJReport
                End If
                If LLcZon(jCol, jLin).DDispo Then
                    If AffichExt Or Not LLcPln(Col, Lin).Externe Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HJReport
                Else
                    If AfficheCP Then XRes -= ClsVac.lstVac(LLcZon(jCol, jLin).IdTask).HJReport
                End If
            End With
            Return XRes
        End Function

        ''' <summary>
        ''' Returns the ComptT total over ColDeb..ColFin inclusive, as the cumulative value at
        ''' ColFin minus the value just before ColDeb. Example: ColDeb 3 and ColFin 5 give ComptT(5)
        ''' - ComptT(2).
        ''' </summary>
        Public Function CptConsec_m(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            If ColDeb > 0 Then
                Return LLcPln(ColFin, Lin).ComptT - LLcPln(ColDeb - 1, Lin).ComptT
            Else
                ' With ColDeb 0 there is no earlier column, so the whole total at ColFin is
                ' returned and columns 0..ColFin are counted.
                Return LLcPln(ColFin, Lin).ComptT
            End If
        End Function
        ''' <summary>
        ''' Same difference as CptConsec_m but without the ColDeb = 0 branch, so ColDeb must be at
        ''' least 1 or index -1 is read.
        ''' </summary>
        Public Function CptConsec_r(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Return LLcPln(ColFin, Lin).ComptT - LLcPln(ColDeb - 1, Lin).ComptT
        End Function
        ''' <summary>
        ''' Zone counterpart of CptConsec_r over LLcZon, with the same requirement that ColDeb is at
        ''' least 1.
        ''' </summary>
        Public Function CptConsec_z(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Return LLcZon(ColFin, Lin).ComptT - LLcZon(ColDeb - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Returns the counter total over the consecutive run that ends at Col. The run length
        ''' comes from ConsecEnAmont, or ConsecEnAmont_NoDisp for unavailable cells. TypC selects
        ''' the counter: 0 for ComptN, 1 for ComptJ, anything else for ComptT.
        ''' </summary>
        Public Function CptConsec_PourFormAll(ByVal Col As Integer, ByVal Lin As Integer, ByVal TypC As Integer) As Integer
            Dim AmontC As Integer
            With LLcPln(Col, Lin)
                ' A cell holding Id_TouVa with no ComptAnn contributes no run, so 0 is returned
                ' before the run length is computed.
                If .IdTask = ClsVac.Id_TouVa And .ComptAnn = 0 Then Return 0
                If .DDispo Then
                    AmontC = ConsecEnAmont(Col, Lin)
                Else
                    AmontC = ConsecEnAmont_NoDisp(Col, Lin)
                End If
                ' The run covers columns Col - AmontC through Col, so the subtraction uses the
                ' column just before it. Example: Col 10 with AmontC 3 subtracts column 6 and
                ' counts columns 7 to 10. When Col <= AmontC, the run reaches column 0 and the
                ' whole cumulative value is returned.
                If Col > AmontC Then
                    Select Case TypC
                        Case 0
                            Return .ComptN - LLcPln(Col - AmontC - 1, Lin).ComptN
                        Case 1
                            Return .ComptJ - LLcPln(Col - AmontC - 1, Lin).ComptJ
                        Case Else
                            Return .ComptT - LLcPln(Col - AmontC - 1, Lin).ComptT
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
        ''' Trial version of CptConsec_PourFormAll. It reads counters through CptTry and run lengths
        ''' through the Try variants of ConsecEnAmont.
        ''' </summary>
        Public Function CptConsec_PourFormAllTry(ByVal Col As Integer, ByVal Lin As Integer, ByVal TypC As Integer) As Integer
            Dim AmontC As Integer
            Dim IT As Integer
            ' Inside the zone PremKoall..DernKoall the task is taken from the trial solution, or
            ' from LLcNoDispAnn for unavailable cells. Outside the zone the planned IdTask is
            ' used.
            If Col >= PremKoall And Col <= DernKoall Then
                If LLcPln(Col, Lin).DDispo Then
                    IT = SolTry.KolPln(Col, Lin)
                Else
                    IT = LLcNoDispAnn(Col, Lin)
                End If
            Else
                IT = LLcPln(Col, Lin).IdTask
            End If
            ' The early exit for Id_TouVa uses the chosen task IT, but the ComptAnn check still
            ' reads the planned cell.
            If IT = ClsVac.Id_TouVa And LLcPln(Col, Lin).ComptAnn = 0 Then Return 0
            If LLcPln(Col, Lin).DDispo Then
                AmontC = ConsecEnAmontTry(Col, Lin)
            Else
                AmontC = ConsecEnAmontTry_NoDisp(Col, Lin)
            End If
            If Col > AmontC Then
                Return CptTry(Col, Lin, TypC) - CptTry(Col - AmontC - 1, Lin, TypC)
            Else
                Return CptTry(Col, Lin, TypC)
            End If
        End Function

        ''' <summary>
        ''' True for a cell that is available and not external.
        ''' </summary>
        Private Function VADribuable(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return LLcPln(Col, Lin).DDispo And Not LLcPln(Col, Lin).Externe
        End Function
        Private Function VADribuable_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return LLcZon(Col, Lin).DDispo And Not LLcZon(Col, Lin).Externe
        End Function
        ''' <summary>
        ''' True for an available cell that is either not free, or forced and not external. The
        ''' _nonFor and _For variants split this set by the Forced flag. The _verZ variants apply
        ''' the same tests to LLcZon.
        ''' </summary>
        Private Function CoVADis(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return LLcPln(Col, Lin).DDispo And (Not LLcPln(Col, Lin).LLibre Or (LLcPln(Col, Lin).Forced And Not LLcPln(Col, Lin).Externe))
        End Function
        Private Function CoVADis_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return LLcZon(Col, Lin).DDispo And (Not LLcZon(Col, Lin).LLibre Or (LLcZon(Col, Lin).Forced And Not LLcZon(Col, Lin).Externe))
        End Function
        Private Function CoVADis_nonFor(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return CoVADis(Col, Lin) And Not LLcPln(Col, Lin).Forced
        End Function
        Private Function CoVADis_nonFor_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return CoVADis_verZ(Col, Lin) And Not LLcZon(Col, Lin).Forced
        End Function
        Private Function CoVADis_For(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return CoVADis(Col, Lin) And LLcPln(Col, Lin).Forced
        End Function
        Private Function CoVADis_For_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            Return CoVADis_verZ(Col, Lin) And LLcZon(Col, Lin).Forced
        End Function

        ''' <summary>
        ''' Rebuilds AllReqPourCyc over the retained columns PreColRet..DerColRet. For a column
        ''' whose ModAVoW is set, the tasks of its available non-external cells on every line are
        ''' added. Otherwise the lstVac index of each requested name is added.
        ''' </summary>
        Public Sub INIT_AllReqPourCyc()
            AllReqPourCyc.Clear()
            For I As Integer = PreColRet To DerColRet
                With ClsGnt.lstGnt(IdGnt_Col(I))
                    If .ModAVoW Then
                        For J As Integer = 0 To LiDAllMax - 1
                            With LLcPln(I, J)
                                If .DDispo And Not .Externe Then AllReqPourCyc.Add(.IdTask)
                            End With
                        Next
                    Else
                        For K As Integer = 0 To .NbrDeReq - 1
                            AllReqPourCyc.Add(ClsVac.Index_LstVac(.PrsReq(K).NomReq))
                        Next
                    End If
                End With
            Next
        End Sub


        ''' <summary>
        ''' Counts how many entries equal to UnVid PrsPln would hold in the zone once every
        ''' available, unforced, free cell is cleared to Id_TouVa. The grid tasks and PrsPln are
        ''' saved first and restored afterwards.
        ''' </summary>
        Public Function RestAPourv_SurZon(ByVal UnVid As Integer) As Integer
            Dim XRes As Integer
            XRes = 0
            For I As Integer = 0 To LiDAllMax - 1
                ' Snapshot taken before any change. IdTask is copied into BackPln for each zone
                ' column and restored from it below, so no cleared cell stays cleared.
                DgtLib_Back(I) = DgtLib(I)
                For J As Integer = PremKoall To DernKoall
                    BackPln(J, I).IdTask = LLcPln(J, I).IdTask
                Next
            Next
            For I As Integer = 0 To LiDAllMax - 1
                For K As Integer = PremKoall To DernKoall
                    With LLcPln(K, I)
                        ' Only cells placed by free choice are emptied. Forced, unavailable and
                        ' non-free cells keep their task, so the recomputed PrsPln still accounts
                        ' for them.
                        If .DDispo And Not .Forced And .LLibre Then .IdTask = ClsVac.Id_TouVa
                    End With
                Next
            Next
            For K As Integer = PremKoall To DernKoall
                ' PrsPln must be copied into LastPrs before ACTU_PrsPln recomputes it, because
                ' LastPrs is the only copy used to restore PrsPln at the end.
                LastPrs(K).Clear()
                LastPrs(K).AddRange(PrsPln(K))
                ACTU_PrsPln(K)
            Next
            For K As Integer = PremKoall To DernKoall
                For L As Integer = 0 To PrsPln(K).Count - 1
                    If PrsPln(K)(L) = UnVid Then XRes += 1
                Next
            Next
            ' The restore runs after the count, so the count sees the cleared state while callers
            ' see the original tasks and PrsPln.
            For I As Integer = 0 To LiDAllMax - 1
                For K As Integer = PremKoall To DernKoall
                    LLcPln(K, I).IdTask = BackPln(K, I).IdTask
                Next
            Next
            For K As Integer = PremKoall To DernKoall
                PrsPln(K).Clear()
                PrsPln(K).AddRange(LastPrs(K))
            Next
            Return XRes
        End Function

        ''' <summary>
        ''' Retourne le nombre de service à pourvoir pour la Vacation UnVid
        ''' </summary>
        ''' <param name="UnVid">Index de la vacation à tester dans LstVac</param>
        ''' <returns>Un Entier</returns>
        Public Function RestAPourv(ByVal UnVid As Integer) As Integer
            ' The running total XRes is capped after each column outside the zone whose ModAVoW is
            ' not set. The cap applies to the total accumulated so far, not just that column.
            ' Example: a prior total of 1 plus 2 matches gives 3; with 4 entries and FacultatiMax
            ' 2, CptPrs is 2 and XRes becomes 2. When CptPrs <= 0, the total drops to 0.
            Dim XRes As Integer
            Dim CptPrs As Integer
            Dim ColInf As Integer
            Dim Colsup As Integer
            XRes = 0
            ColInf = PreColRet
            Colsup = PremKoall - 1
            For K As Integer = ColInf To Colsup
                For L As Integer = 0 To PrsPln(K).Count - 1
                    If PrsPln(K)(L) = UnVid Then XRes += 1
                Next
                If Not ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    CptPrs = PrsPln(K).Count - ClsGnt.lstGnt(IdGnt_Col(K)).FacultatiMax
                    If CptPrs > 0 Then
                        If XRes > CptPrs Then XRes = CptPrs
                    Else
                        XRes = 0
                    End If
                End If
            Next
            ' Second pass over the columns after the zone, with the same counting and capping as
            ' the pass before the zone.
            ColInf = DernKoall + 1
            Colsup = DerColRet
            For K As Integer = ColInf To Colsup
                For L As Integer = 0 To PrsPln(K).Count - 1
                    If PrsPln(K)(L) = UnVid Then XRes += 1
                Next
                If Not ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    CptPrs = PrsPln(K).Count - ClsGnt.lstGnt(IdGnt_Col(K)).FacultatiMax
                    If CptPrs > 0 Then
                        If XRes > CptPrs Then XRes = CptPrs
                    Else
                        XRes = 0
                    End If
                End If
            Next
            ' Zone columns are counted through RestAPourv_SurZon, which counts on the cleared grid
            ' rather than on the current PrsPln.
            XRes += RestAPourv_SurZon(UnVid)
            For Lin As Integer = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                    ' Each line qualified for UnVid that is already done lowers the total by its
                    ' MaxAptParPln for that vacation. Any qualified line that is not done forces
                    ' the result to 0 and ends the loop, which also skips the VAttrib_HorRechRet
                    ' additions for that line and every later one.
                    If .AptEst_AcqForPln(UnVid) Then
                        If VADonc(Lin) Then
                            XRes -= .VacApt(.IdFromVacApt(ClsVac.lstVac(UnVid).NomVac)).MaxAptParPln
                        Else
                            XRes = 0
                            Exit For
                        End If
                    End If
                    ' Runs for every line reached, whether or not it is qualified, adding what
                    ' VAttrib_HorRechRet returns for the line and UnVid.
                    XRes += VAttrib_HorRechRet(Lin, UnVid)
                End With
            Next
            Return XRes
        End Function
        ''' <summary>
        ''' Counts the lines whose entry reports AptEst_AcqForPln for UnVid, whatever their free or
        ''' done state.
        ''' </summary>
        Public Function Compétences_Dispo(ByVal UnVid As Integer) As Integer
            Dim XRes As Integer
            XRes = 0
            For Lin As Integer = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                    If .AptEst_AcqForPln(UnVid) Then
                        XRes += 1
                    End If
                End With
            Next
            Return XRes
        End Function
        Public Function NoVADForAll(ByVal UnVid As Integer) As Boolean
            ' Retourne True ssi il existe une VAD Donc à attribuer sur la Vacation UnVid 
            For Lin As Integer = 0 To LiDAllMax - 1
                ' Only lines that are free and not yet done are checked, and the first one
                ' qualified for UnVid ends the search.
                If DgtLib(Lin) And Not VADonc(Lin) Then
                    With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                        If .AptEst_AcqForPln(UnVid) Then Return True
                    End With
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Détermine si une vacation n'est pas faisable pour absence 
        ''' </summary>
        ''' <param name="No">Index de la vaca dans lstVac</param>
        ''' <returns>Un Boolean</returns>
        Public Function VacManque_HorRech(ByVal No As Integer) As Boolean
            Dim XRes As Boolean
            Dim IdApt As Integer
            Dim ColInf As Integer
            Dim Colsup As Integer
            ' The vacation index No is converted with IdAptDansLstVac before comparing, because
            ' PrsPln holds those converted values.
            IdApt = ClsVac.IdAptDansLstVac(No)
            XRes = False
            ColInf = PreColRet
            Colsup = PremKoall - 1
            For K As Integer = ColInf To Colsup
                ' Columns with ModAVoW set are skipped, so only columns outside the zone that do
                ' not have ModAVoW can report a missing vacation. XRes is never set to True, and
                ' the function returns True only from inside the loops.
                If Not ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    For L As Integer = 0 To PrsPln(K).Count - 1
                        If PrsPln(K)(L) = IdApt Then Return True
                    Next
                End If
            Next
            ColInf = DernKoall + 1
            Colsup = DerColRet
            For K As Integer = ColInf To Colsup
                If Not ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    For L As Integer = 0 To PrsPln(K).Count - 1
                        If PrsPln(K)(L) = IdApt Then Return True
                    Next
                End If
            Next
            Return XRes
        End Function
        ''' <summary>
        ''' Returns True if any column outside the zone still has open requests. A ModAVoW column
        ''' counts only when its PrsPln has more entries than FacultatiMax; any other column counts
        ''' as soon as it has one entry.
        ''' </summary>
        Public Function UneVacManque_HorRech() As Boolean
            Dim Res As Boolean
            Res = False
            For K As Integer = PreColRet To PremKoall - 1
                If ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    If ClsGnt.lstGnt(IdGnt_Col(K)).FacultatiMax < PrsPln(K).Count Then Return True
                Else
                    If PrsPln(K).Count > 0 Then Return True
                End If
            Next
            For K As Integer = DernKoall + 1 To DerColRet
                If ClsGnt.lstGnt(IdGnt_Col(K)).ModAVoW Then
                    If ClsGnt.lstGnt(IdGnt_Col(K)).FacultatiMax < PrsPln(K).Count Then Return True
                Else
                    If PrsPln(K).Count > 0 Then Return True
                End If
            Next
            Return Res
        End Function
        ''' <summary>
        ''' And, not AndAlso, is used here, so RestAPourv runs for every vacation up to RangDerAct
        ''' even after one has failed. Each call saves and restores the zone state through
        ''' RestAPourv_SurZon. A negative count passes because the test is &lt;= 0.
        ''' </summary>
        Public Function RienAPourv() As Boolean
            Dim XRes As Boolean
            XRes = True
            For K As Integer = 0 To ClsVac.RangDerAct
                XRes = XRes And (RestAPourv(ClsVac.IdAptDansLstVac(K)) <= 0)
            Next
            XRes = XRes And HorRechADispOk()
            Return XRes
        End Function
        ''' <summary>
        ''' Differs from RienAPourv only in requiring each count to be exactly 0, so a negative
        ''' count also makes the result False.
        ''' </summary>
        Public Function PilAPourv() As Boolean
            Dim XRes As Boolean
            XRes = True
            For K As Integer = 0 To ClsVac.RangDerAct
                XRes = XRes And (RestAPourv(ClsVac.IdAptDansLstVac(K)) = 0)
            Next
            XRes = XRes And HorRechADispOk()
            Return XRes
        End Function
        ''' <summary>
        ''' Retourne True si au moins une vacation est encore à pourvoir
        ''' </summary>
        ''' <returns>Un Boolean</returns>
        Public Function UneVacRestApourv() As Boolean
            ' AllReqPourCyc is rebuilt before counting, and the loop returns at the first vacation
            ' with a positive count.
            INIT_AllReqPourCyc()
            For K As Integer = 0 To ClsVac.RangDerAct
                If RestAPourv(ClsVac.IdAptDansLstVac(K)) > 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' No indexes VacApt directly and is converted with IdAptDansLstVac for VAttrib_HorRechRet.
        ''' The line fails only when the vacation is acquired and the attributed count exceeds
        ''' MaxAptParPln. Example: MaxAptParPln 2 with 3 attributed returns False.
        ''' </summary>
        Public Function HorRechADispOkOne(ByVal Lin As Integer, ByVal No As Integer) As Boolean
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                If .VacApt(No).AcqPourPln Then
                    If .VacApt(No).MaxAptParPln < VAttrib_HorRechRet(Lin, ClsVac.IdAptDansLstVac(No)) Then Return False
                End If
            End With
            Return True
        End Function
        ''' <summary>
        ''' Applies the HorRechADispOkOne test to every free line and every vacation up to
        ''' RangDerAct. It returns False at the first line and vacation that exceed the limit.
        ''' </summary>
        Public Function HorRechADispOk() As Boolean
            For Lin As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then
                    With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                        For I As Integer = 0 To ClsVac.RangDerAct
                            With .VacApt(I)
                                If .AcqPourPln Then
                                    If .MaxAptParPln < VAttrib_HorRechRet(Lin, ClsVac.IdAptDansLstVac(I)) Then
                                        Return False
                                    End If
                                End If
                            End With
                        Next
                    End With
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' True only when VADonc holds for every line, and also when LiDAllMax is 0 because the
        ''' loop then never runs.
        ''' </summary>
        Public Function FullVAD() As Boolean
            For Lin As Integer = 0 To LiDAllMax - 1
                If Not VADonc(Lin) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Calcule un complément de charge 
        ''' Utilisation d'un décalage du début de semaine pour arriver à une planif cyclique
        ''' </summary>
        ''' <returns>La somme de HTes Thop demandées pour les colonnes avant la repetition, moins celles de la fin</returns>
        Public Function Complément(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            ' All adjustments are summed into one signed value. Additions come from the column
            ' before PreCol; subtractions come from DerCol, the last column of the range.
            Dim XRes As Integer
            Dim K As Integer
            XRes = 0
            ' ajout à charge des demandes horaires d'une colonne de la repetition mais placée avant le debut de la semaine 
            If PreCol > 0 Then
                ' Skipped when PreCol is 0, since no column precedes it.
                For K = 0 To ClsGnt.lstGnt(IdGnt_Col(PreCol - 1)).NbrDeReq - 1
                    XRes += ClsVac.lstVac(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(PreCol - 1)).PrsReq(K).NomReq)).HTReport
                Next
            End If
            ' prise en charge des demandes horaires d'une colonne de la fin de semaine mais placée apres le debut de la semaine 
            For K = 0 To ClsGnt.lstGnt(IdGnt_Col(DerCol)).NbrDeReq - 1
                XRes -= ClsVac.lstVac(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(DerCol)).PrsReq(K).NomReq)).HTReport
            Next

            ' prise en compte des préformalisation Externe debordants
            If AffichExt Then
                ' For planned external cells with a real task, the full HTGlobal of each cell in
                ' the range is added, the report of a cell just before the range is added, and the
                ' report of the cell at DerCol is subtracted.
                For Lin As Integer = 0 To LiDAllMax - 1
                    For col As Integer = PreCol To DerCol
                        With LLcPln(col, Lin)
                            If .Planif And .Externe Then
                                If Not .IdTask = ClsVac.Id_TouVa Then
                                    XRes += ClsVac.lstVac(.IdTask).HTGlobal
                                End If
                            End If
                        End With
                    Next
                    If PreCol > 0 Then
                        With LLcPln(PreCol - 1, Lin)
                            If .Planif And .Externe Then
                                If Not .IdTask = ClsVac.Id_TouVa Then
                                    XRes += ClsVac.lstVac(.IdTask).HTReport
                                End If
                            End If
                        End With
                    End If
                    With LLcPln(DerCol, Lin)
                        If .Planif And .Externe Then
                            If Not .IdTask = ClsVac.Id_TouVa Then
                                XRes -= ClsVac.lstVac(.IdTask).HTReport
                            End If
                        End If
                    End With
                Next
            End If
            ' prise en compte des préformalisation CP debordants
            If AfficheCP Then
                ' Same three steps as the external block, applied to planned unavailable cells
                ' when AfficheCP is set.
                For Lin As Integer = 0 To LiDAllMax - 1
                    For col As Integer = PreCol To DerCol
                        With LLcPln(col, Lin)
                            If .Planif And Not .DDispo Then
                                If Not .IdTask = ClsVac.Id_TouVa Then
                                    XRes += ClsVac.lstVac(.IdTask).HTGlobal
                                End If
                            End If
                        End With
                    Next
                    If PreCol > 0 Then
                        With LLcPln(PreCol - 1, Lin)
                            If .Planif And Not .DDispo Then
                                If Not .IdTask = ClsVac.Id_TouVa Then
                                    XRes += ClsVac.lstVac(.IdTask).HTReport
                                End If
                            End If
                        End With
                    End If
                    With LLcPln(DerCol, Lin)
                        If .Planif And Not .DDispo Then
                            If Not .IdTask = ClsVac.Id_TouVa Then
                                XRes -= ClsVac.lstVac(.IdTask).HTReport
                            End If
                        End If
                    End With
                Next
            End If

            ' prise en compte des congés annuels debordants
            For Lin As Integer = 0 To LiDAllMax - 1
                ' Only free lines count, and each planned cell in the range with a nonzero
                ' ComptAnn adds that value as it stands, without looking up a vacation.
                If DgtLib(Lin) Then
                    For col As Integer = PreCol To DerCol
                        With LLcPln(col, Lin)
                            If .Planif Then
                                If .ComptAnn <> 0 Then
                                    XRes += .ComptAnn
                                End If
                            End If
                        End With

                    Next
                End If
            Next
            Return XRes
        End Function

        ''' <summary>
        ''' For a ModAVoW column, HTGlobal values are picked greedily from largest to smallest,
        ''' NbrDeReq - FacultatiMin times, and each pick is removed from the list. Example: requests
        ''' of 7, 5 and 3 with FacultatiMin 1 give 7 + 5 = 12. Other columns sum every request.
        ''' </summary>
        Public Function HMaxReq(ByVal Col As Integer) As Integer
            Dim XRes As Integer
            Dim LPrs As New List(Of Integer)
            Dim MMin As Integer
            Dim PPrs As Integer
            XRes = 0
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                If .ModAVoW Then
                    For K As Integer = 0 To .NbrDeReq - 1
                        LPrs.Add(ClsVac.Index_LstVac(.PrsReq(K).NomReq))
                    Next
                    For J As Integer = 1 To .NbrDeReq - .FacultatiMin
                        MMin = 0 : PPrs = 0
                        For J1 As Integer = 0 To LPrs.Count - 1
                            ' MMin starts at 0 and the test is strict, so an empty list, or one
                            ' with no positive value, adds 0 for that pick.
                            If ClsVac.lstVac(LPrs(J1)).HTGlobal > MMin Then
                                MMin = ClsVac.lstVac(LPrs(J1)).HTGlobal
                                PPrs = J1
                            End If
                        Next
                        XRes += MMin
                        If LPrs.Count > 0 Then LPrs.RemoveAt(PPrs)
                    Next
                Else
                    For K As Integer = 0 To .NbrDeReq - 1
                        XRes += ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(K).NomReq)).HTGlobal
                    Next
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Sums HMaxReq over the seven columns starting at PreCol and then adds Complément for the
        ''' same span. PreCol + 6 must be a valid column.
        ''' </summary>
        Public Function Cpt_MaxReqHebdo(ByVal PreCol As Integer) As Integer
            Dim XRes As Integer
            XRes = 0
            For Col As Integer = PreCol To PreCol + 7 - 1
                XRes += HMaxReq(Col)
            Next
            XRes += Complément(PreCol, PreCol + 7 - 1)
            Return XRes
        End Function

        ''' <summary>
        ''' Mirror of HMaxReq. It picks the smallest HTGlobal values NbrDeReq - FacultatiMax times.
        ''' Example: requests of 7, 5 and 3 with FacultatiMax 1 give 3 + 5 = 8.
        ''' </summary>
        Public Function HMinReq(ByVal Col As Integer) As Integer
            Dim XRes As Integer
            Dim LPrs As New List(Of Integer)
            Dim MMin As Integer
            Dim PPrs As Integer
            XRes = 0
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                If .ModAVoW Then
                    For K As Integer = 0 To .NbrDeReq - 1
                        LPrs.Add(ClsVac.Index_LstVac(.PrsReq(K).NomReq))
                    Next
                    For J As Integer = 1 To .NbrDeReq - .FacultatiMax
                        MMin = 10000 : PPrs = 0
                        For J1 As Integer = 0 To LPrs.Count - 1
                            If ClsVac.lstVac(LPrs(J1)).HTGlobal < MMin Then
                                MMin = ClsVac.lstVac(LPrs(J1)).HTGlobal
                                PPrs = J1
                            End If
                        Next
                        XRes += MMin
                        If LPrs.Count > 0 Then LPrs.RemoveAt(PPrs)
                    Next
                Else
                    For K As Integer = 0 To .NbrDeReq - 1
                        XRes += ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(K).NomReq)).HTGlobal
                    Next
                End If
            End With
            Return XRes
        End Function
        ''' <summary>
        ''' Lower-bound counterpart of Cpt_MaxReqHebdo, built from HMinReq over the same seven
        ''' columns plus Complément.
        ''' </summary>
        Public Function Cpt_MinReqHebdo(ByVal PreCol As Integer) As Integer
            Dim XRes As Integer
            XRes = 0
            For Col As Integer = PreCol To PreCol + 7 - 1
                XRes += HMinReq(Col)
            Next
            XRes += Complément(PreCol, PreCol + 7 - 1)
            Return XRes
        End Function
        Public Function Cpt_MaxReqPourSem(ByVal IdBloc As Integer) As Integer

            Dim col1 As Integer
            Dim XRes As Integer
            col1 = 0

            ' The week starts at the first column whose row-0 cell belongs to block IdBloc. If no
            ' column matches, col1 stays 0.
            For K As Integer = 0 To ColMaxAll
                If LLcPln(K, 0).RefCll.IdBlc = IdBloc Then
                    col1 = K
                    Exit For
                End If
            Next

            XRes = Cpt_MaxReqHebdo(col1)
            Return XRes

        End Function
        ''' <summary>
        ''' Same block lookup as Cpt_MaxReqPourSem, feeding Cpt_MinReqHebdo.
        ''' </summary>
        Public Function Cpt_MinReqPourSem(ByVal IdBloc As Integer) As Integer

            Dim col1 As Integer
            Dim XRes As Integer
            col1 = 0
            For K As Integer = 0 To ColMaxAll
                If LLcPln(K, 0).RefCll.IdBlc = IdBloc Then
                    col1 = K
                    Exit For
                End If
            Next
            XRes = Cpt_MinReqHebdo(col1)
            Return XRes
        End Function
        ''' <summary>
        ''' Subtracts from the block's minimum weekly requirement the MaxMnsHebdom of each free line
        ''' found in the block, then negates the result. Example: a minimum of 100 with limits of 60
        ''' and 70 gives -30, and 30 is returned.
        ''' </summary>
        Public Function Cpt_SurplusPourSem(ByVal IdBloc As Integer) As Integer
            Dim XRes As Integer
            Dim j As Integer
            XRes = Cpt_MinReqPourSem(IdBloc)
            For I As Integer = 0 To LiDAllMax - 1
                If DgtLib(I) Then
                    ' Contient yields the line's position in the block, and a value of -1 leaves
                    ' the line out of the sum.
                    j = ClsBlp.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(IdDgt_Lin(I)))
                    If j > -1 Then
                        XRes -= ClsBlp.TabBlc(IdBloc).MaxMnsHebdom(j)
                    End If
                End If
            Next
            Return -XRes
        End Function
        ''' <summary>
        ''' Maximum weekly requirement of the block minus the MinMnsHebdom of each free line in it,
        ''' returned without negation. Example: a maximum of 120 with minimums of 40 and 50 returns
        ''' 30.
        ''' </summary>
        Public Function Cpt_DeficitPourSem(ByVal IdBloc As Integer) As Integer
            Dim XRes As Integer
            Dim j As Integer
            XRes = Cpt_MaxReqPourSem(IdBloc)
            For I As Integer = 0 To LiDAllMax - 1
                If DgtLib(I) Then
                    j = ClsBlp.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(IdDgt_Lin(I)))
                    If j > -1 Then
                        XRes -= ClsBlp.TabBlc(IdBloc).MinMnsHebdom(j)
                    End If
                End If
            Next
            Return XRes
        End Function

    End Class

End Module
