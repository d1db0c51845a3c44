' Validates and maintains the running hour counters of a planning grid where LLcPln holds one cell
' per day column and per line, with its task id and cumulative counters such as ComptT and CptTry.
' Because the counters are cumulative, a week or a run of worked days is read as the difference of
' two of them plus carried-over report values. ComptColOk_m, ComptColOk_r and
' ComptColOk_r_MinHebPlus write a candidate task into a cell, rebuild the counters, test weekly,
' consecutive-day or consecutive-minute limits, then put the saved task back and rebuild again.
' MAJ_LLCLL and INV_LLCLL run these checks before placing or swapping tasks and let the user
' override a failure. Unless SolutEnCours or Plantempo is set, they write the result back to the
' block cells, mirror it one cycle away in the cyclic model, and refresh PrsPln.
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports WindowsApplication.OBase.Cls_YLL
Imports WindowsApplication.WinFrmMain
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module OBase

    Partial Public Class Cls_YLL

        ''' <summary>
        ''' Builds cumulative counters for the trial solution: slot 0 sums HNCompta plus HNReport,
        ''' slot 1 sums HJCompta plus HJReport, and slot 2 is their total. Each column adds its
        ''' task's values to the previous column's, so columns must be filled in ascending order
        ''' with col - 1 already set. Example: a previous column of (5, 3) and a task with HN 2+1
        ''' and HJ 4+0 gives (8, 7, 15).
        ''' </summary>
        Public Sub CalculCompt_Try(col As Integer, lin As Integer, VidApt As Integer)
            If col = 0 Then
                ' Column 0 has no predecessor, so the counter starts from the task's own values.
                CptTry(col, lin, 0) = ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                CptTry(col, lin, 1) = ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport
            Else
                ' A cell holding Id_TouVa adds nothing, so the totals are carried forward
                ' unchanged.
                If VidApt = ClsVac.Id_TouVa Then
                    CptTry(col, lin, 0) = CptTry(col - 1, lin, 0)
                    CptTry(col, lin, 1) = CptTry(col - 1, lin, 1)
                Else
                    CptTry(col, lin, 0) = CptTry(col - 1, lin, 0) + ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    CptTry(col, lin, 1) = CptTry(col - 1, lin, 1) + ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport
                End If
            End If
            CptTry(col, lin, 2) = CptTry(col, lin, 0) + CptTry(col, lin, 1)
        End Sub
        ''' <summary>
        ''' Rebuilds one line's counters through CalculCompt_m from the tasks currently in LLcPln.
        ''' The cyclic model covers every column from 0, while the other model covers only PreColOtt
        ''' through one column past DerColOtt.
        ''' </summary>
        Public Sub MAJLin_Compt(Lin As Integer)

            If ModèleCyclique Then
                For x = 0 To ColMaxYll
                    CalculCompt_m(x, Lin, LLcPln(x, Lin).IdTask)
                Next
            Else
                For x = ClsByc.PreColOtt To ClsByc.DerColOtt + 1
                    CalculCompt_m(x, Lin, LLcPln(x, Lin).IdTask)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Refreshes every line from 0 to LiDYllMax - 1.
        ''' </summary>
        Public Sub MAJALL_Compt()
            For y = 0 To LiDYllMax - 1
                MAJLin_Compt(y)
            Next
        End Sub


        Public Sub MAJALL_ComptTry()
            'passe les Id de solution en compteur
            'MAJ uniquement les comptateur du mois affiché

            If ModèleCyclique Then
                For y = 0 To LiDYllMax - 1
                    ' In the cyclic model, columns before the shown range take the task of the
                    ' same cycle day one cycle later, and columns after it take the one a cycle
                    ' earlier. The ascending order from column 0 lets the running totals build up.
                    ' Example: with JrsParCyc 28, column 3 reads KolPln(31).
                    For x = 0 To ClsByc.PreColOtt - 1
                        CalculCompt_Try(x, y, SolTry.KolPln(x + JrsParCyc, y))
                    Next
                    For x = ClsByc.PreColOtt To ClsByc.DerColOtt
                        CalculCompt_Try(x, y, SolTry.KolPln(x, y))
                    Next
                    For x = ClsByc.DerColOtt + 1 To ColMaxYll
                        CalculCompt_Try(x, y, SolTry.KolPln(x - JrsParCyc, y))
                    Next
                Next
            Else
                For y = 0 To LiDYllMax - 1
                    ' Starts at PreColOtt, so CptTry at PreColOtt - 1 must already hold valid
                    ' totals whenever PreColOtt is above 0.
                    For x = ClsByc.PreColOtt To ClsByc.DerColOtt + 1
                        CalculCompt_Try(x, y, SolTry.KolPln(x, y))
                    Next
                Next
            End If
        End Sub


        ''' <summary>
        ''' Counts the consecutive worked cells right after Col, where a cell counts while it is
        ''' planned and its task is not Id_TouVa. The scan stops before ColMaxYll, so that column is
        ''' never counted. Example: with Col 10, worked columns 11 and 12, and Id_TouVa at column
        ''' 13, Conse reaches 3 and the result is 2.
        ''' </summary>
        Public Function ConsecEnAval(Col As Integer, Lin As Integer) As Integer
            Dim Conse As Integer = 1

            Do While Col + Conse < ColMaxYll
                With LLcPln(Col + Conse, Lin)
                    ' Not binds tighter than And, so the test reads (task is not Id_TouVa) And
                    ' Planif.
                    If Not .IdTask = ClsVac.Id_TouVa And .Planif Then
                        Conse += 1
                    Else : Exit Do
                    End If
                End With
            Loop
            ' Conse started at 1 as an offset, so subtracting it returns only the neighbours and
            ' leaves Col itself out.
            ConsecEnAval = Conse - 1

        End Function


        ''' <summary>
        ''' Works like ConsecEnAval but scans backwards, down to column 0 inclusive, and does not
        ''' count Col.
        ''' </summary>
        Public Function ConsecEnAmont(Col As Integer, Lin As Integer) As Integer
            Dim Conse As Integer = 1

            Do While Col >= Conse
                With LLcPln(Col - Conse, Lin)
                    If Not .IdTask = ClsVac.Id_TouVa And .Planif Then
                        Conse += 1
                    Else : Exit Do
                    End If
                End With
            Loop
            ConsecEnAmont = Conse - 1
        End Function


        ''' <summary>
        ''' Backward count against a trial solution: inside PremKoyll..DernKoyll the task comes from
        ''' SolTry.KolPln and the cell must also be planned, while outside that range the LLcPln
        ''' task is used and Planif is not tested.
        ''' </summary>
        Public Function ConsecEnAmontTry(Col As Integer, Lin As Integer) As Integer
            Dim Conse As Integer = 1

            Do While Col >= Conse
                If Col - Conse >= PremKoyll And Col - Conse <= DernKoyll Then
                    With LLcPln(Col - Conse, Lin)
                        If Not SolTry.KolPln(Col - Conse, Lin) = ClsVac.Id_TouVa And .Planif Then
                            Conse += 1
                        Else : Exit Do
                        End If
                    End With
                Else
                    With LLcPln(Col - Conse, Lin)
                        If Not .IdTask = ClsVac.Id_TouVa Then
                            Conse += 1
                        Else : Exit Do
                        End If
                    End With
                End If
            Loop

            ConsecEnAmontTry = Conse - 1

        End Function
        ''' <summary>
        ''' Tries NouVid in the cell and checks three limits for this line's lstDgt entry: the
        ''' weekly total at the week's Sunday against MaxMnsHebdom, the consecutive worked days
        ''' against MyxVaConsec, and, for longer runs, the minutes over the run against
        ''' MyxMnsConsec. Each failure shows its own dialog and sets the result to False, and the
        ''' later checks still run.
        ''' </summary>
        Public Function ComptColOk_m(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            Dim conso1 As Integer
            Dim Amont As Integer
            Dim AvaEBan As Integer
            Dim HSemaine As Integer
            Dim NomDgt0 As String
            Dim MaxMnsHebIHM As Integer

            ComptColOk_m = True
            ' Id_TouVa is accepted without touching the grid.
            If NouVid = ClsVac.Id_TouVa Then
                Exit Function
            Else
                NomDgt0 = ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & "  " & ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt

                Dim VrSavNuIdP As Integer = LLcPln(Col, Lin).IdTask 'sauve
                Dim VrSavNuCAS As Integer 'sauve Col Avt Sem


                ' The cell is overwritten temporarily so that the counter rebuild, CptHebdo_T and
                ' the consecutive scans all see the candidate task; it is restored further down.
                LLcPln(Col, Lin).IdTask = NouVid 'ecrase
                VrSavNuCAS = Col
                CalculCompt_m(Col, Lin, NouVid)
                Dim ColPrmLC As Integer = Col
                ' Walks back to the Monday of Col's week, so a Monday must exist at or before Col
                ' or the index drops below 0. Counters are then rebuilt from Monday through
                ' Sunday.
                Do While Not JrsPln(ColPrmLC).DayOfWeek = DayOfWeek.Monday
                    ColPrmLC -= 1
                Loop
                ' The restore loop starts from this Monday, which covers every column rebuilt with
                ' the candidate task.
                VrSavNuCAS = ColPrmLC
                CalculCompt_m(ColPrmLC, Lin, LLcPln(ColPrmLC, Lin).IdTask)

                Do While Not JrsPln(ColPrmLC).DayOfWeek = DayOfWeek.Sunday
                    ColPrmLC += 1
                    CalculCompt_m(ColPrmLC, Lin, LLcPln(ColPrmLC, Lin).IdTask)
                Loop
                With LLcPln(ColPrmLC, Lin)
                    ' The weekly maximum comes from the block line referenced by the Sunday cell,
                    ' not from Col's cell.
                    MaxMnsHebIHM = ClsByc.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin)
                    HSemaine = CptHebdo_T(ColPrmLC, Lin)
                    If HSemaine > MaxMnsHebIHM Then
                        MonDial_Ok_Sign(Lbl_pour_Txt & NomDgt0 & " . . .", Le_Compteur_Hebdo_dépasse_Txt & MnsEnString(HSemaine) & "  >  " & MnsEnString(MaxMnsHebIHM), "💡", Limiter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                        ComptColOk_m = False
                    End If
                End With

                AvaEBan = ConsecEnAval(Col, Lin)
                Amont = ConsecEnAmont(Col, Lin)
                ' Run length including Col. Example: two worked days before and three after give
                ' 6, and with MyxVaConsec 5 the check fails.
                conso1 = 1 + AvaEBan + Amont
                If conso1 > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec Then
                    MonDial_Ok_Sign(Lbl_pour_Txt & NomDgt0 & " . . .", La_lim_des_jours_travaillées_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang)
                    ComptColOk_m = False
                End If
                ' SIGNIFICATIF si CONSEC >1 jr
                Dim consTot As Integer = AvaEBan + Amont
                ' The minutes check runs only when the earlier checks passed and the run has more
                ' than two neighbours. Counters are first extended from Monday past Sunday up to
                ' the run's end, so the whole run reflects the candidate before CptConsec_m sums
                ' it.
                If ComptColOk_m And consTot > 2 Then
                    'Prolongation du calcul des compteurs jusqu'à la fin du segment consécutif
                    For L = ColPrmLC + 1 To Col + AvaEBan
                        CalculCompt_m(L, Lin, LLcPln(L, Lin).IdTask)
                    Next
                    'Puis vérif VARIABLE Global MinMaxTACHES
                    Dim CptSeg As Integer = CptConsec_m(Col - Amont, Col + AvaEBan, Lin) 'Compteur_accumulés de début à la fin du segment
                    If CptSeg > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxMnsConsec Then
                        MonDial_Ok_Sign(Lbl_pour_Txt & NomDgt0 & " . . .", La_lim_des_heures_travaillées_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang)
                        ComptColOk_m = False
                    End If
                End If

                LLcPln(Col, Lin).IdTask = VrSavNuIdP         'RESTITUÉ

                ' Rebuilds from the Monday to the furthest column touched (DerColOtt, the Sunday,
                ' or the run's end) so every counter again matches the restored task.
                For L = VrSavNuCAS To Math.Max(ClsByc.DerColOtt, Math.Max(ColPrmLC, Col + AvaEBan))
                    CalculCompt_m(L, Lin, LLcPln(L, Lin).IdTask)
                Next
            End If
        End Function

        ''' <summary>
        ''' Read-only test that the 7 days ending at Col reach MinMnsHebdom with NouVid in the cell.
        ''' The total is ComptT of Col - 1 minus ComptT of Col - 7, plus NouVid's HTCompta, plus the
        ''' report carried in from the task at Col - 7. Col must be at least 7.
        ''' </summary>
        Public Function ComptColOk_r_MinHeb(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            ' When Id_TouVa is asked for a cell that is not LLibre, the cell's current task is
            ' tested instead.
            If NouVid = ClsVac.Id_TouVa Then
                If Not LLcPln(Col, Lin).LLibre Then
                    NouVid = LLcPln(Col, Lin).IdTask

                End If
            End If
            With LLcPln(Col, Lin)
                Dim nC As Integer = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(NouVid).HTCompta - LLcPln(Col - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport
                Return nC >= ClsByc.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin)
            End With

        End Function

        ''' <summary>
        ''' Weekly minimum measured at the week's Sunday. NouVid is written in and ComptT is rebuilt
        ''' to Sunday with CalculCompt_r. The week is the Sunday's cumulative minus the previous
        ''' Sunday's, plus the report carried in from that Sunday, minus the one carried out of this
        ''' Sunday. Example: 2400 - 300 + 60 - 120 = 2040 is compared with MinMnsHebdom. The cell
        ''' and its counters are then restored.
        ''' </summary>
        Public Function ComptColOk_r_MinHebPlus(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            Dim VidSauv As Integer = LLcPln(Col, Lin).IdTask
            If NouVid = ClsVac.Id_TouVa Then
                If Not LLcPln(Col, Lin).LLibre Then
                    NouVid = LLcPln(Col, Lin).IdTask

                End If
            End If
            LLcPln(Col, Lin).IdTask = NouVid
            ' Col's own counter is set directly from HTGlobal, and CalculCompt_r takes over for
            ' the following days.
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(NouVid).HTGlobal
            Dim ColPrmLC As Integer = Col
            Do While Not JrsPln(ColPrmLC).DayOfWeek = DayOfWeek.Sunday
                ColPrmLC += 1
                CalculCompt_r(ColPrmLC, Lin, LLcPln(ColPrmLC, Lin).IdTask)
            Loop
            With LLcPln(ColPrmLC, Lin)
                Dim nC As Integer = .ComptT - LLcPln(ColPrmLC - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(ColPrmLC - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(ColPrmLC, Lin).IdTask).HTReport
                ComptColOk_r_MinHebPlus = nC >= ClsByc.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin)
            End With
            LLcPln(Col, Lin).IdTask = VidSauv
            For L = Col To ColPrmLC
                CalculCompt_r(L, Lin, LLcPln(L, Lin).IdTask)
            Next
        End Function

        ''' <summary>
        ''' Highest weekly total of the line between ColDeb and ColFin. On each Sunday that day's
        ''' HTReport is removed, the week is compared with the maximum, and the same HTReport opens
        ''' the next week. A trailing partial week is compared after the loop. Example: a week
        ''' summing 2500 with a Sunday report of 100 records 2400, and the next week starts at 100.
        ''' </summary>
        Public Function Cpt_MaxHeb(Lin As Integer, ColDeb As Integer, ColFin As Integer) As Integer
            Cpt_MaxHeb = 0
            Dim Ccpt As Integer
            ' When the range opens on an available Monday, the previous day's report is carried
            ' in, so ColDeb must then be at least 1.
            If LLcPln(ColDeb, Lin).DDispo And JrsPln(ColDeb).DayOfWeek = DayOfWeek.Monday Then
                Ccpt = ClsVac.lstVac(LLcPln(ColDeb - 1, Lin).IdTask).HTReport
            Else : Ccpt = 0
            End If
            For c = ColDeb To ColFin
                Ccpt += ClsVac.lstVac(LLcPln(c, Lin).IdTask).HTGlobal
                If JrsPln(c).DayOfWeek = DayOfWeek.Sunday Then
                    Ccpt -= ClsVac.lstVac(LLcPln(c, Lin).IdTask).HTReport
                    If Ccpt > Cpt_MaxHeb Then Cpt_MaxHeb = Ccpt
                    ' On the last column nothing carries over, so the check after the loop cannot
                    ' count this week twice.
                    If c < ColFin Then
                        Ccpt = ClsVac.lstVac(LLcPln(c, Lin).IdTask).HTReport
                    Else : Ccpt = 0
                    End If
                End If
            Next

            If Ccpt > Cpt_MaxHeb Then Cpt_MaxHeb = Ccpt

        End Function

        ''' <summary>
        ''' Weekly maximum check at the week's Sunday, using the same arithmetic as
        ''' ComptColOk_r_MinHebPlus, followed by the consecutive-days and consecutive-minutes
        ''' checks. It shows no dialog. RefOfBloc records the failed check: 0 for the week, 2 for
        ''' the days, 3 for the minutes. The cell and its counters are restored at the end.
        ''' </summary>
        Public Function ComptColOk_r(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            Dim VidSauv As Integer = LLcPln(Col, Lin).IdTask
            LLcPln(Col, Lin).IdTask = NouVid
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(NouVid).HTGlobal

            ' test du fin hebdo
            Dim ColPrmLC As Integer = Col
            Do While Not JrsPln(ColPrmLC).DayOfWeek = DayOfWeek.Sunday
                ColPrmLC += 1
                CalculCompt_r(ColPrmLC, Lin, LLcPln(ColPrmLC, Lin).IdTask)
            Loop
            With LLcPln(ColPrmLC, Lin)

                ComptColOk_r = .ComptT - LLcPln(ColPrmLC - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(ColPrmLC - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(ColPrmLC, Lin).IdTask).HTReport <= ClsByc.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin)


            End With

            If ComptColOk_r Then

                Dim consTot As Integer
                Dim AvaEBan As Integer
                Dim Amont As Integer

                AvaEBan = ConsecEnAval(Col, Lin)
                Amont = ConsecEnAmont(Col, Lin)
                consTot = 1 + AvaEBan + Amont
                ComptColOk_r = consTot <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec
                If Not ComptColOk_r Then RefOfBloc = 2

                ' SIGNIFICATIF si CONSEC >1 jr
                consTot = AvaEBan + Amont
                ' consTot here leaves out Col, so consTot + 2 exceeding the threshold means the
                ' run is at least My_Settings_SeuilJrsConsec days long. ComptColOk_v applies the
                ' same rule with a count that includes Col.
                If ComptColOk_r And consTot + 2 > My_Settings_SeuilJrsConsec Then
                    'Prolongation du calcul des compteurs jusqu'à la fin du segment consécutif
                    For L = ColPrmLC + 1 To Col + AvaEBan
                        ' Extends ComptT past Sunday to the run's end, adding each day's HTGlobal,
                        ' so the run's sum uses the candidate task.
                        LLcPln(L, Lin).ComptT = LLcPln(L - 1, Lin).ComptT + ClsVac.lstVac(LLcPln(L, Lin).IdTask).HTGlobal
                    Next
                    'Puis vérif VARIABLE Global MinMaxTACHES
                    Dim CptSeg As Integer = CptConsec_r(Col - Amont, Col + AvaEBan, Lin) 'Compteur_accumulés de début à la fin du segment
                    ComptColOk_r = CptSeg <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxMnsConsec
                    If Not ComptColOk_r Then RefOfBloc = 3
                End If
            Else
                RefOfBloc = 0
            End If
            LLcPln(Col, Lin).IdTask = VidSauv         'RESTITUÉ
            ' ConsecEnAval scans only after Col, and those cells are unchanged, so calling it
            ' again after the restore finds the same run end and the loop rebuilds everything the
            ' check changed.
            For L = Col To Math.Max(ColPrmLC, Col + ConsecEnAval(Col, Lin))
                CalculCompt_r(L, Lin, LLcPln(L, Lin).IdTask)
            Next

        End Function

        ''' <summary>
        ''' Validates a cell already in place. ByRef DéfH, DéfO and DéfC are only ever incremented,
        ''' once per broken limit (weekly, consecutive days, consecutive minutes), so totals build
        ''' up across calls.
        ''' </summary>
        Public Function ComptColOk_v(Col As Integer, Lin As Integer, ByRef DéfC As Integer, ByRef DéfH As Integer, ByRef DéfO As Integer) As Boolean
            'global_et_Mns_max_consecutibe

            Dim consTot As Integer
            Dim AvaEBan As Integer
            Dim Amont As Integer
            Dim Delta As Integer
            ComptColOk_v = True

            With LLcPln(Col, Lin)
                ' The day's own contribution comes from the cumulative counter. The weekly check
                ' runs only when it stays within LLcMaxMns and Col > 6, which keeps Col - 7 a
                ' valid index.
                Delta = .ComptT - LLcPln(Col - 1, Lin).ComptT
                If Delta <= .LLcMaxMns Then


                    If Col > 6 Then
                        ' DayOfWeek gives Sunday 0 to Saturday 6, so Col - DoW is the previous
                        ' Sunday. A Sunday takes the full week minus its own carried-out report,
                        ' and other days take the week so far plus the carried-in report. Example:
                        ' a Wednesday at column 20 uses ComptT(20) - ComptT(17) plus the report of
                        ' the task at column 17.
                        Dim DoW As Integer = JrsPln(Col).DayOfWeek
                        Dim CptSem As Integer
                        If DoW = 0 Then
                            CptSem = (.ComptT - LLcPln(Col - 7, Lin).ComptT) + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport - ClsVac.lstVac(.IdTask).HTReport
                        Else
                            CptSem = (.ComptT - LLcPln(Col - DoW, Lin).ComptT) + ClsVac.lstVac(LLcPln(Col - DoW, Lin).IdTask).HTReport
                        End If


                        If CptSem > ClsByc.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin) Then
                            DéfH += 1
                            ComptColOk_v = False
                        End If
                    End If


                End If

                AvaEBan = ConsecEnAval(Col, Lin)
                Amont = ConsecEnAmont(Col, Lin)
                consTot = 1 + AvaEBan + Amont
                If consTot > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec Then
                    DéfO += 1
                    ComptColOk_v = False
                End If


                ' si 1 simple consécutif alors pas besoin de calculer ni contrôler
                ' si aucun ou un seul ne peut être consecutif

                If consTot + 1 > My_Settings_SeuilJrsConsec Then
                    Dim ConsecT As Integer = CptConsec_m(Col - Amont, Col + AvaEBan, Lin)
                    If ConsecT > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxMnsConsec Then
                        DéfC += 1

                        ComptColOk_v = False
                    End If
                End If
            End With 'LLcPln(Col, Lin)

        End Function


        ''' <summary>
        ''' Swaps tasks between two lines in one column. Vid0 is tested on Lin1 and Vid1 on Lin0
        ''' with the aptitude, EstOffBan and ComptColOk_m checks, and the user may override a
        ''' failure. On success both cells, and their cycle mirrors, take the swapped ids. Equal ids
        ''' change nothing and return False, and PrsPln is refreshed in every case.
        ''' </summary>
        Public Function INV_LLCLL(col As Integer, Lin0 As Integer, Vid0 As Integer, Lin1 As Integer, Vid1 As Integer) As Boolean
            'Vérification quand Col0 /= Col1 
            'les LnId / colId / et VidId déjà changés

            Dim Ok0 As Boolean = False
            Dim Ok1 As Boolean = False
            INV_LLCLL = False
            If Vid0 <> Vid1 Then
                If Vid0 = ClsVac.Id_TouVa Then ' TuB
                    Ok0 = True
                End If

                ' When the aptitude or EstOffBan test fails, ComptColOk_m still runs and shows its
                ' messages, but its result is ignored and Ok0 stays False.
                If Not Ok0 Then ' AND COMPTLIGOK
                    If ClsDgt.lstDgt(IdDgt_Lin(Lin1)).AptEst_AcqForCyc(Vid0) = True Then 'aptitude de bloc Ajoutée ds tyte 7
                        If Not EstOffBan(col, Lin1, Vid0) Then
                            Ok0 = ComptColOk_m(col, Lin1, Vid0)
                        Else
                            ComptColOk_m(col, Lin1, Vid0)
                        End If
                    Else
                        With ClsDgt.lstDgt(IdDgt_Lin(Lin1))
                            MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(Vid0).NomVac & " ] " & Ne_convient_pas_pour_Txt & .PrenomDgt & " " & .NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                        End With
                        EstOffBan(col, Lin1, Vid0)
                        ComptColOk_m(col, Lin1, Vid0)
                    End If
                End If

                If Vid1 = ClsVac.Id_TouVa Then ' TuB
                    Ok1 = True
                End If

                If Not Ok1 Then ' AND COMPTLIGOK
                    If ClsDgt.lstDgt(IdDgt_Lin(Lin0)).AptEst_AcqForCyc(Vid1) = True Then 'aptitude de bloc Ajoutée ds tyte 7
                        If Not EstOffBan(col, Lin0, Vid1) Then
                            Ok1 = ComptColOk_m(col, Lin0, Vid1)
                        Else
                            ComptColOk_m(col, Lin0, Vid1)
                        End If
                    Else
                        With ClsDgt.lstDgt(IdDgt_Lin(Lin0))
                            MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(Vid1).NomVac & " ] " & Ne_convient_pas_pour_Txt & .PrenomDgt & " " & .NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                        End With
                        EstOffBan(col, Lin0, Vid1)
                        ComptColOk_m(col, Lin0, Vid1)
                    End If
                End If

                ' One confirmation covers both directions, and answering yes makes both pass.
                If Not Ok1 Or Not Ok0 Then
                    If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                        Ok1 = True
                        Ok0 = True
                    End If
                End If

            End If

            If Ok1 And Ok0 Then

                ' Block cells are rewritten and saved only outside SolutEnCours and Plantempo,
                ' while the LLcPln ids are swapped in either case.
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(col, Lin0).RefCll
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid1).NomVac
                        ClsByc.Enreg_Bloc(.IdBlc)
                    End With
                    With LLcPln(col, Lin1).RefCll
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid0).NomVac
                        ClsByc.Enreg_Bloc(.IdBlc)
                    End With
                End If

                LLcPln(col, Lin0).IdTask = Vid1
                LLcPln(col, Lin1).IdTask = Vid0
                ' In the cyclic model, the same day one cycle later and one cycle earlier get the
                ' same swap when it falls inside 0..ColMaxYll.
                If ModèleCyclique Then
                    If col + JrsParCyc <= ColMaxYll Then
                        If Not SolutEnCours And Not Plantempo Then
                            With LLcPln(col + JrsParCyc, Lin0).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid1).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                            With LLcPln(col + JrsParCyc, Lin1).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid0).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                        End If
                        LLcPln(col + JrsParCyc, Lin0).IdTask = Vid1
                        LLcPln(col + JrsParCyc, Lin1).IdTask = Vid0
                    End If
                    If col - JrsParCyc >= 0 Then
                        If Not SolutEnCours And Not Plantempo Then
                            With LLcPln(col - JrsParCyc, Lin0).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid1).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                            With LLcPln(col - JrsParCyc, Lin1).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(Vid0).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                        End If
                        LLcPln(col - JrsParCyc, Lin0).IdTask = Vid1
                        LLcPln(col - JrsParCyc, Lin1).IdTask = Vid0
                    End If
                End If
                ' After a swap the current cell moves to Lin1.
                ColCellEC = col
                LinCellEC = Lin1
            End If
            ACTU_PrsPln(col)
            If ModèleCyclique Then
                If col + JrsParCyc <= ColMaxYll Then ACTU_PrsPln(col + JrsParCyc)
                If col - JrsParCyc >= 0 Then ACTU_PrsPln(col - JrsParCyc)
            End If

            INV_LLCLL = Ok1 And Ok0

        End Function

        ''' <summary>
        ''' True when another line holds the same task in this column, in a cell that is DDispo and
        ''' not Forced.
        ''' </summary>
        Private Function Doublon_LLc(col As Integer, lin As Integer) As Boolean
            ''analyse les lignées
            For l = 0 To LiDYllMax - 1
                If l <> lin Then
                    If LLcPln(col, lin).IdTask = LLcPln(col, l).IdTask Then
                        If LLcPln(col, l).DDispo Then
                            If Not LLcPln(col, l).Forced Then
                                Return True
                            End If
                        End If
                    End If

                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' True when the column's lstGnt entry lists a requirement whose NomReq equals the task's
        ''' NomVac, so matching is by name.
        ''' </summary>
        Private Function ReqParGntDef(Col As Integer, UnVid As Integer) As Boolean
            Dim nbreq As Integer = 0
            For i As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                If ClsGnt.lstGnt(IdGnt_Col(Col)).PrsReq(i).NomReq = ClsVac.lstVac(UnVid).NomVac Then
                    nbreq += 1
                End If
            Next
            Return nbreq <> 0
        End Function
        ''' <summary>
        ''' Puts the cell's task back into PrsPln(col) only when the column requires it and the list
        ''' holds no copy. Example: a required task with zero copies gives 0 &lt; 1 and is added,
        ''' while one copy leaves the list unchanged.
        ''' </summary>
        Public Sub RestitAptAPrs(col As Integer, Lin As Integer)

            Dim comptr As Integer = 0
            For it = 0 To PrsPln(col).Count - 1
                If PrsPln(col)(it) = LLcPln(col, Lin).IdTask Then
                    comptr += 1
                End If
            Next
            If comptr < If(ReqParGntDef(col, LLcPln(col, Lin).IdTask), 1, 0) Then PrsPln(col).Add(LLcPln(col, Lin).IdTask)
        End Sub
        ''' <summary>
        ''' Tries to put NouVid in the cell, doing nothing when the task is unchanged or Col is 0.
        ''' Id_TouVa is accepted at once. A task in PrsPln(Col) must pass aptitude, EstOffBan and
        ''' ComptColOk_m or be confirmed by the user. A task missing from PrsPln is refused after
        ''' its messages, with no override.
        ''' </summary>
        Public Function MAJ_LLCLL(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            MAJ_LLCLL = False
            If LLcPln(Col, Lin).IdTask <> NouVid And Col > 0 Then
                If NouVid = ClsVac.Id_TouVa Then
                    MAJ_LLCLL = True
                Else
                    If PrsPln(Col).Contains(NouVid) Then
                        If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(NouVid) = True Then 'aptitude de bloc Ajoutée ds tyte 7
                            ' VB And does not short-circuit, so ComptColOk_m and its dialogs run
                            ' even when EstOffBan returns True.
                            If Not EstOffBan(Col, Lin, NouVid) And ComptColOk_m(Col, Lin, NouVid) Then
                                MAJ_LLCLL = True
                            End If
                        Else
                            MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(NouVid).NomVac & " ] " & Ne_convient_pas_pour_Txt & ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)

                            EstOffBan(Col, Lin, NouVid)
                            ComptColOk_m(Col, Lin, NouVid)
                        End If
                        If Not MAJ_LLCLL Then
                            If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                                MAJ_LLCLL = True
                            End If
                        End If
                    Else
                        ' The date uses the current culture's day and month names.
                        Dim RaisonTxxt As String = "[ " + ClsVac.lstVac(NouVid).NomVac + " ] " + N_est_pas_requise_Txt + JrsPln(Col).ToString("dddd d MMMM yyyy.")
                        If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(NouVid) = True Then
                            MonDial_Ok("", RaisonTxxt, "", EmOrang)
                        Else
                            Dim Raison2txt As String = "[ " & ClsVac.lstVac(NouVid).NomVac & " ] " & Ne_convient_pas_pour_Txt & ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & "."
                            MonDial_Ok("", RaisonTxxt, Raison2txt, EmoRouge)
                        End If
                        ' These checks run only so their messages appear, and MAJ_LLCLL stays
                        ' False.
                        EstOffBan(Col, Lin, NouVid)
                        ComptColOk_m(Col, Lin, NouVid)
                    End If
                End If
            End If
            If MAJ_LLCLL Then
                LLcPln(Col, Lin).IdTask = NouVid
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(Col, Lin).RefCll
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(NouVid).NomVac
                        ClsByc.Enreg_Bloc(.IdBlc)
                    End With
                End If
                ' Mirrors the accepted task one cycle later and one cycle earlier when those
                ' columns lie inside 0..ColMaxYll.
                If ModèleCyclique Then
                    If Col + JrsParCyc <= ColMaxYll Then
                        LLcPln(Col + JrsParCyc, Lin).IdTask = NouVid
                        If Not SolutEnCours And Not Plantempo Then
                            With LLcPln(Col + JrsParCyc, Lin).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(NouVid).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                        End If
                    End If
                    If Col - JrsParCyc >= 0 Then
                        LLcPln(Col - JrsParCyc, Lin).IdTask = NouVid
                        If Not SolutEnCours And Not Plantempo Then
                            With LLcPln(Col - JrsParCyc, Lin).RefCll
                                ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(NouVid).NomVac
                                ClsByc.Enreg_Bloc(.IdBlc)
                            End With
                        End If
                    End If
                End If
                ColCellEC = Col
                LinCellEC = Lin

            End If
            ' PrsPln is refreshed even when nothing was written.
            ACTU_PrsPln(Col)
            If ModèleCyclique Then
                If Col + JrsParCyc <= ColMaxYll Then ACTU_PrsPln(Col + JrsParCyc)
                If Col - JrsParCyc >= 0 Then ACTU_PrsPln(Col - JrsParCyc)
            End If

        End Function

    End Class

End Module
