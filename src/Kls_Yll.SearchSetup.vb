' Prepares and reports a column-by-column combination search over a grid of lines and columns.
' TheoQuotaMax, TheoQuotaMin and AnomaQuotas check task quotas against what the columns can
' supply. The INIT_, MAJ_ and ACTU_ routines rebuild each column's PrsTry and PrsPln lists of
' pending task ids. MisEnKoll fills DesKol per column, reusing an identical earlier column when it
' can. PrepaPrest resets the counters that De_Profondum_Circumspectis and Calcul_AtteintItés later
' turn into a progress percentage for the BackgroundWorker handlers. SolGuard, SupprBackUp and
' RECUP_LstSolFromBack keep a set of parallel backup lists in step, all indexed by IdBackEnCours.
Imports System.Reflection

Partial Module BBase


    Partial Public Class Kls_Yll

        '_____________________________________________________________________
        '_____________________________________________________________________

        '_____________________________________________________________________

        Public Function TheoQuotaMax(IdApt As Integer) As Integer
            ' Upper bound for one task: the sum of Requis over every column in
            ' PremKoyll..DernKoyll whose VacPrs holds that task, counting at most the first match
            ' per column.
            Dim TotalQuota As Integer = 0
            Dim I As Integer

            For KolIdx As Integer = OBase.PremKoyll To OBase.DernKoyll
                For I = 0 To Klsvac.RangDerAct
                    ' Exit For after the first match means a task listed twice in one column's
                    ' VacPrs is still counted once.
                    If IdApt = Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(KolIdx)).VacPrs(I).NomPrs) Then
                        TotalQuota += Klsgnt.lstGnt(IdGnt_Col(KolIdx)).VacPrs(I).Requis
                        Exit For
                    End If
                Next

            Next

            Return TotalQuota
        End Function

        ''' <summary>
        ''' Lower bound for one task: the same Requis sum as TheoQuotaMax, less FacultatiMax for
        ''' each flexible (ModYVoW) column that holds the task, floored at zero. Example: Requis 3
        ''' and 2, the second column flexible with FacultatiMax 4, gives 3 + 2 - 4 = 1; with
        ''' FacultatiMax 6 it gives -1, clamped to 0.
        ''' </summary>
        Public Function TheoQuotaMin(IdApt As Integer) As Integer

            Dim TotalQuota As Integer = 0
            Dim TaskExist As Integer
            Dim I As Integer

            For KolIdx As Integer = OBase.PremKoyll To OBase.DernKoyll
                ' Reset for each column so that FacultatiMax is only subtracted when this column
                ' really holds the task.
                TaskExist = -1
                For I = 0 To Klsvac.RangDerAct
                    If IdApt = Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(KolIdx)).VacPrs(I).NomPrs) Then
                        TotalQuota += Klsgnt.lstGnt(IdGnt_Col(KolIdx)).VacPrs(I).Requis
                        TaskExist = I
                        Exit For
                    End If

                Next
                If TaskExist > -1 And Klsgnt.lstGnt(IdGnt_Col(KolIdx)).ModYVoW Then
                    TotalQuota -= Klsgnt.lstGnt(IdGnt_Col(KolIdx)).FacultatiMax
                End If

            Next


            ' Several flexible columns can subtract more than was added, so the total is clamped
            ' here.
            If TotalQuota < 0 Then TotalQuota = 0

            Return TotalQuota
        End Function

        ''' <summary>
        ''' Returns True as soon as one active task has quota settings that the columns cannot meet,
        ''' testing only the checks enabled in My.Settings. The quota arrays are read at index
        ''' DernKoyll - PremKoyll, so for columns 2..5 the entry at 3 is used.
        ''' </summary>
        Public Function AnomaQuotas() As Boolean


            If My.Settings.OptyQuotaMin Then
                For I As Integer = 0 To Klsvac.RangDerAct
                    ' A minimum quota above the most the columns can require can never be met.
                    If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(I)).QuotaMin(OBase.DernKoyll - OBase.PremKoyll) > TheoQuotaMax(Klsvac.IdAptDansLstVak(I)) Then
                        Return True
                    End If
                Next
            End If

            If My.Settings.OptyQuotaMax Then
                For I As Integer = 0 To Klsvac.RangDerAct
                    ' Compares the maximum quota with the theoretical maximum, as the code is
                    ' written.
                    If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(I)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) > TheoQuotaMax(Klsvac.IdAptDansLstVak(I)) Then
                        Return True
                    End If

                Next
            End If

            If My.Settings.OptyQuotaMax Then
                For I As Integer = 0 To Klsvac.RangDerAct
                    ' A maximum quota below the least the columns must require can never be met.
                    If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(I)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) < TheoQuotaMin(Klsvac.IdAptDansLstVak(I)) Then
                        Return True
                    End If
                Next
            End If

            Return False

        End Function

        ''' <summary>
        ''' Rebuilds PrsTry(Col) from the column's required list. It holds one task index per entry
        ''' of PrsReq (0..NbrDeReq-1), so repeated names give repeated ids.
        ''' </summary>
        Public Sub INIT_PrsTry(Col As Integer)

            Dim CptIdPrs As Integer

            ' Cleared first so repeated calls do not pile up ids.
            PrsTry(Col).Clear()

            For CptIdPrs = 0 To Klsgnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsTry(Col).Add(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(Col)).PrsReq(CptIdPrs).NomReq))
            Next

        End Sub

        ''' <summary>
        ''' Clears the task from every free (LLibre) cell in the given column range, on lines marked
        ''' in DgtLib only. Cells that are not free keep their task.
        ''' </summary>
        Public Sub Reset_ZonIté(PreCaraKollSol As Integer, DerCaraKollSol As Integer)
            For CptIdLin As Integer = 0 To OBase.LiDYllMax - 1
                If DgtLib(CptIdLin) Then
                    For CptKol As Integer = PreCaraKollSol To DerCaraKollSol
                        With LLcPln(CptKol, CptIdLin)
                            If .LLibre Then
                                .IdTask = Klsvac.Id_TouVa
                            End If

                        End With
                    Next
                End If
            Next

        End Sub


        ''' <summary>
        ''' Subtracts the tasks already planned in column Col from PrsPln(Col), so the list ends up
        ''' holding only what is still to place. A planned cell whose task is out of range, is not
        ''' required by the column, or is no longer in the list is reset to Id_TouVa.
        ''' </summary>
        Public Sub MAJ_PrsPln(Col As Integer)

            For CptIdLin As Integer = 0 To OBase.LiDYllMax - 1
                With LLcPln(Col, CptIdLin)
                    If .Planif And Not .IdTask = Klsvac.Id_TouVa Then
                        ' The bound check comes before LstVak is indexed with IdTask.
                        If .IdTask < Klsvac.LstVak.Count Then
                            If Klsgnt.lstGnt(IdGnt_Col(Col)).PrsEstReq(Klsvac.LstVak(.IdTask).NomVac) Then
                                ' Remove reports False when the id is already used up, for example
                                ' when two lines carry a task the column requires once; the later
                                ' line then loses its task.
                                If Not PrsPln(Col).Remove(.IdTask) Then
                                    .IdTask = Klsvac.Id_TouVa
                                End If
                            Else
                                .IdTask = Klsvac.Id_TouVa
                            End If
                        Else
                            .IdTask = Klsvac.Id_TouVa
                        End If
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Removes from PrsTry(Col) every task id the trial solution SolTry places in this column.
        ''' The Remove result is ignored, so an id absent from the list is passed over.
        ''' </summary>
        Public Sub MAJ_PrsTry(Col As Integer)


            For CptIdLin As Integer = 0 To OBase.LiDYllMax - 1
                If Not SolTry.KolPln(Col, CptIdLin) = Klsvac.Id_TouVa Then
                    PrsTry(Col).Remove(SolTry.KolPln(Col, CptIdLin))
                End If
            Next

        End Sub

        Private Sub MAJAll_PrsPln(premCol As Integer, dernCol As Integer)

            For COLINDX As Integer = premCol To dernCol
                MAJ_PrsPln(COLINDX)

            Next
        End Sub


        ''' <summary>
        ''' INIT_PrsPln must run first: MAJ_PrsPln only subtracts from the list, so without a fresh
        ''' list it would subtract twice.
        ''' </summary>
        Public Sub ACTU_PrsPln(Col As Integer)

            INIT_PrsPln(Col)
            MAJ_PrsPln(Col)

        End Sub

        Public Sub ACTUALL_PrsPln(premCol As Integer, dernCol As Integer)


            For COLINDX As Integer = premCol To dernCol
                ACTU_PrsPln(COLINDX)
            Next


        End Sub

        ''' <summary>
        ''' Rebuilds and then reduces PrsTry for each column in the range. The order matters for the
        ''' same reason as in ACTU_PrsPln.
        ''' </summary>
        Public Sub ACTUALL_Prstry(premCol As Integer, dernCol As Integer)


            For COLINDX As Integer = premCol To dernCol
                INIT_PrsTry(COLINDX)
                MAJ_PrsTry(COLINDX)
            Next

        End Sub


        ''' <summary>
        ''' Returns True if any column in PremKoyll..DernKoyll is flexible (ModYVoW).
        ''' FlexInOneHasChanged records whether this answer differs from the previous call, and
        ''' LastFlexInOne keeps it for the next call. If an exception is raised in the loop, neither
        ''' flag is updated and False is returned.
        ''' </summary>
        Public Function FlexInOne() As Boolean

            Try
                For Idx As Integer = OBase.PremKoyll To OBase.DernKoyll
                    If Klsgnt.lstGnt(IdGnt_Col(Idx)).ModYVoW Then
                        FlexInOneHasChanged = Not LastFlexInOne

                        LastFlexInOne = True

                        Return True
                    End If
                Next
                ' No flexible column was found, so the result changed only if the last call had
                ' found one.
                FlexInOneHasChanged = LastFlexInOne
                LastFlexInOne = False
            Catch ex As Exception

            End Try

            Return False
        End Function

        ''' <summary>
        ''' Same test over PreColOtt..DerColOtt, but with a side effect: when no flexible column is
        ''' found, or the loop throws, both quota options in My.Settings are switched off before
        ''' False is returned.
        ''' </summary>
        Public Function FlexOnAll() As Boolean
            Try
                For Idx As Integer = PreColOtt To DerColOtt
                    If Klsgnt.lstGnt(IdGnt_Col(Idx)).ModYVoW Then
                        Return True
                    End If
                Next

            Catch ex As Exception

            End Try


            My.Settings.OptyQuotaMax = False
            My.Settings.OptyQuotaMin = False

            Return False
        End Function


        ''' <summary>
        ''' Same reset as Reset_ZonIté, applied to the full search range PremKoyll..DernKoyll.
        ''' </summary>
        Public Sub PREP_LLcPln()

            For CptIdLin As Integer = 0 To OBase.LiDYllMax - 1
                If DgtLib(CptIdLin) Then
                    For CptKol As Integer = OBase.PremKoyll To OBase.DernKoyll
                        If LLcPln(CptKol, CptIdLin).LLibre Then
                            LLcPln(CptKol, CptIdLin).IdTask = Klsvac.Id_TouVa
                        End If
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' Copies each line's AptEst_AcqForCyc flags into TaskEstAcq, indexed by task then line.
        ''' Task index 0 is not filled.
        ''' </summary>
        Public Sub INIT_TaskEstAcq()

            For CptIdLin As Integer = 0 To OBase.LiDYllMax - 1
                For I As Integer = 1 To Klsvac.LstVak.Count - 1
                    TaskEstAcq(I, CptIdLin) = Klsdgt.lstDgt(IdDgt_Lin(CptIdLin)).AptEst_AcqForCyc(I)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Empties every existing DesKol list from 0 to ColMaxYll inclusive. Entries still Nothing
        ''' stay Nothing.
        ''' </summary>
        Sub INIT_CombiDesKol()
            For I As Integer = 0 To OBase.ColMaxYll
                If DesKol(I) IsNot Nothing Then DesKol(I).Clear()
            Next
        End Sub
        ''' <summary>
        ''' True only when column Col already holds at least one combination and its first
        ''' combination has one entry per line (LiDYllMax). MisEnKoll relies on this before it
        ''' copies the list to another column.
        ''' </summary>
        Function ContrôlOk_DesKol(Col As Integer)
            If DesKol(Col) IsNot Nothing Then
                If DesKol(Col).Count > 0 Then
                    Return DesKol(Col)(0).Count = OBase.LiDYllMax
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' True when a column's combination count sits exactly at LimDeCombParKoll, which MisEnKoll
        ''' reads as the generator having hit its cap.
        ''' </summary>
        Public Function MaxComBatt() As Boolean
            For Col As Integer = OBase.PremKoyll To OBase.DernKoyll
                If DesKol(Col).Count = OBase.LimDeCombParKoll Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Builds DesKol for each column in turn. A rigid column with more pending tasks than
        ''' plannable lines blocks the search. Otherwise the combinations of an earlier identical
        ''' column are copied, or KolQuest generates new ones. Afterwards the user is told if the
        ''' search was cut short.
        ''' </summary>
        Public Sub MisEnKoll()

            Dim GntIdxAnaly As Integer
            Dim GntPrevTrouvé As Boolean
            Dim KolAlreadyDone As Boolean
            ' Reset once per call; it is set when any column's generation ended with StopCombi.
            PrepAbrege = False

            For Col As Integer = OBase.PremKoyll To OBase.DernKoyll
                GntIdxAnaly = -1
                GntPrevTrouvé = True
                StopCombi = False
                With Klsgnt.lstGnt(IdGnt_Col(Col))

                    If Not .ModYVoW Then
                        ' A rigid column cannot place more pending tasks than it has plannable
                        ' lines. This method only ever sets ColBloquée, so a True value left by
                        ' earlier code also blocks.
                        If PrsPln(Col).Count > NbrDe_DgtPlanif(Col) Then ColBloquée = True
                    End If

                    If Not ColBloquée Then
                        ' Looks for an earlier column with the same mode, the same flexible bounds
                        ' when flexible, an equal pending list, and the same Planif and LLibre
                        ' flags on every line. Its combinations would then be the same.
                        For I As Integer = OBase.PremKoyll To Col - 1
                            If Klsgnt.lstGnt(IdGnt_Col(I)).ModYVoW = .ModYVoW Then
                                If .ModYVoW Then
                                    ' Only flexible columns compare FacultatiMin and FacultatiMax.
                                    ' For rigid columns GntPrevTrouvé keeps its initial True.
                                    GntPrevTrouvé = Klsgnt.lstGnt(IdGnt_Col(I)).FacultatiMin = .FacultatiMin And Klsgnt.lstGnt(IdGnt_Col(I)).FacultatiMax = .FacultatiMax
                                End If
                                If GntPrevTrouvé Then
                                    If ListEgales(PrsPln(Col), PrsPln(I)) Then
                                        GntIdxAnaly = I

                                        For Flin As Integer = 0 To OBase.LiDYllMax - 1
                                            If Not LLcPln(Col, Flin).Planif = LLcPln(I, Flin).Planif _
                                            Or Not LLcPln(Col, Flin).LLibre = LLcPln(I, Flin).LLibre Then
                                                GntIdxAnaly = -1
                                                Exit For
                                            End If
                                        Next

                                    End If
                                    If GntIdxAnaly > -1 Then Exit For
                                End If

                            End If

                        Next
                        If GntIdxAnaly > -1 Then
                            ' A match is reused only if it actually holds complete combinations.
                            ' Otherwise this column is generated afresh.
                            KolAlreadyDone = ContrôlOk_DesKol(GntIdxAnaly)
                        Else
                            KolAlreadyDone = False
                        End If


                        ' KollAnalys is set before generation or copying, so that progress reports
                        ' made meanwhile refer to this column.
                        KollAnalys = Col

                        If KolAlreadyDone Then
                            DesKol(Col).Clear()
                            DesKol(Col).AddRange(DesKol(GntIdxAnaly))
                            CombiFound = DesKol(Col).Count
                            ' Progress 0 lets the UI refresh even though nothing was generated.
                            TacheDeFond.ReportProgress(0)
                        Else
                            CombiFound = 0
                            DesKol(Col).Clear()

                            KolQuest(Col, DesKol(Col))
                        End If

                    End If

                    If ColBloquée Then
                        ' Shows the blocked column's date (long weekday format) and name, then
                        ' empties its list and leaves the loop, so later columns are not prepared.
                        MonDial_Ok(LBase.FormANT_RECHERCHE_annulée_Txt, Hrs_Pln(Col).ToString("dddd dd MMMM yyyy") & "  { " _
                               & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }  : " & LBase.Effectif_insuff_pour_Presta_Txt,
                               "", OBase.EmOrang)

                        DesKol(Col).Clear()
                        Exit For
                    End If

                End With

                ' With VariSol on, lists larger than Touillo_Seuil are shuffled so the search does
                ' not always explore them in the same order.
                If My.Settings.VariSol Then
                    If DesKol(Col).Count > OBase.Touillo_Seuil Then
                        TouilloDesKol(DesKol(Col))
                    End If
                End If

                If StopCombi Then PrepAbrege = True

            Next

            ' No warning when a column was blocked (its own message was shown) or in deep mode.
            If PrepAbrege And Not (ColBloquée Or My_Settings_ModeDeepY) Then

                If MaxComBatt() Then

                    ' At this limit the message leaves out the menu path for changing it; below it
                    ' the user is told where to raise the limit.
                    If LimDeCombParKoll = 5000000 Then
                        MonDial_Ok("", LBase.Le_Nombre_de_combi_analysées_Txt & vbNewLine & vbNewLine &
                           LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt, "", Ico_Information)
                    Else
                        MonDial_Ok("", LBase.Le_Nombre_de_combi_analysées_Txt & vbNewLine & vbNewLine &
                            LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt & vbNewLine & vbNewLine &
                            LBase.Changer_LimDeComb_Txt & vbNewLine & vbNewLine &
                            LBase.Menu_Txt & LBase.Form_AIN_MenuInit_txt & "  ⌲  " & LBase.Form_AIN_MaxComb_Txt,
                            "", Ico_Information)
                    End If

                Else

                    ' A cut short for another reason gets a timed pop-up rather than a dialog that
                    ' needs confirming.
                    MonDial_PopUp("", LBase.Analyse_Abrégée_txt & vbNewLine & vbNewLine & LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt,
                                  "", Ico_Cerveau, 3)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Compares two lines' AcqForCyc lists by count and then by NomAcq position by position, so
        ''' the same names in a different order count as different.
        ''' </summary>
        Public Function SontAcqEgales(Lin1 As Integer, Lin2 As Integer) As Integer
            If Not Klsdgt.lstDgt(IdDgt_Lin(Lin1)).Nbr_AcqCyc = Klsdgt.lstDgt(IdDgt_Lin(Lin2)).Nbr_AcqCyc Then
                Return False
            Else
                With Klsdgt.lstDgt(IdDgt_Lin(Lin1))
                    For I As Integer = 0 To .Nbr_AcqCyc - 1
                        If Not .AcqForCyc(I).NomAcq = Klsdgt.lstDgt(IdDgt_Lin(Lin2)).AcqForCyc(I).NomAcq Then Return False
                    Next
                End With


                Return True
            End If


        End Function

        ''' <summary>
        ''' Sizes VacAdispo and VacAdispoDeb to lines × (RangMaxVac + 1). For each line marked in
        ''' VADonc, it stores each active task's remaining capacity: MaxAptParCyc less
        ''' VAttrib_HorRechRet. Example: maximum 3 with 1 already attributed leaves 2. Lines not in
        ''' VADonc stay at zero.
        ''' </summary>
        Public Sub INIT_VacAdispo()

            ReDim VacAdispo(OBase.LiDYllMax - 1, Klsvac.RangMaxVac)
            ReDim VacAdispoDeb(OBase.LiDYllMax - 1, Klsvac.RangMaxVac)

            For Idx As Integer = 0 To OBase.LiDYllMax - 1
                If VADonc(Idx) Then
                    For I As Integer = 0 To Klsvac.RangDerAct
                        VacAdispo(Idx, Klsvac.IdAptDansLstVak(I)) = Klsdgt.lstDgt(IdDgt_Lin(Idx)).VakApt(I).MaxAptParCyc - VAttrib_HorRechRet(Idx, Klsvac.IdAptDansLstVak(I))
                    Next
                End If
            Next

            ' The clone is a separate array, so the search can use up VacAdispo while VacAdispoDeb
            ' keeps the starting values.
            VacAdispoDeb = VacAdispo.Clone()

        End Sub

        ''' <summary>
        ''' Called with the column the search has reached. Shallower columns are ignored. A new
        ''' deepest column updates NivDeProf and re-initialises SolTry. While the worker runs,
        ''' progress is recomputed and reported when the bar form exists.
        ''' </summary>
        Private Sub De_Profondum_Circumspectis(Col As Integer)

            If Col < NivDeProf Then
                Exit Sub
            End If

            If Col > NivDeProf Then
                NivDeProf = Col
                SolTry.kolPort_InitTry_EnModYll()
            End If

            If TachEnCours Then
                Calcul_AtteintItés()
                If BarreProYll IsNot Nothing Then TacheDeFond.ReportProgress(AtteintItés)

            End If

        End Sub

        ''' <summary>
        ''' Same depth tracking as De_Profondum_Circumspectis, without progress reporting, for deep
        ''' mode.
        ''' </summary>
        Private Sub De_ProfondumDeep_Circumspectis(Col As Integer)

            If Col < NivDeProf Then
                Exit Sub
            End If

            If Col > NivDeProf Then
                NivDeProf = Col
                SolTry.kolPort_InitTry_EnModYll()
            End If

        End Sub

        ''' <summary>
        ''' Counts the leaves already passed in a mixed-radix tree. Level ité has SolRetEnTout(ité)
        ''' branches, and SolRetAtteint(ité) is the 1-based branch being explored. Example with
        ''' MaxItés 1, totals {4,3} and reached {2,3}: level 0 adds 3×1, level 1 adds 1×2, past the
        ''' last level adds 1, giving 6 of 12.
        ''' </summary>
        Public Sub Actu_AtteintItés(ité As Integer)


            ' Past the last level, the leaf currently being explored counts as one.
            If ité > MaxItés Then
                AtteintItés += 1
                Exit Sub
            End If

            Dim Validos As Double = 1

            ' Validos is the number of leaves under one branch of this level, the product of all
            ' deeper branch counts. Zero counts are skipped so an unset level does not cancel the
            ' product.
            For I As Integer = ité + 1 To MaxItés
                If SolRetEnTout(I) > 0 Then
                    Validos *= SolRetEnTout(I)
                End If
            Next


            For CptZ As Integer = 1 To SolRetAtteint(ité) - 1
                AtteintItés += Validos
            Next

            ' A level not yet entered (0 reached) has no current branch to descend into.
            If SolRetAtteint(ité) < 1 Then
                Exit Sub
            End If


            Actu_AtteintItés(ité + 1)

        End Sub


        ''' <summary>
        ''' Turns the recursive leaf count into a percentage of MaximumItés, the product of all
        ''' non-zero branch counts over levels 0..MaxItés.
        ''' </summary>
        Public Sub Calcul_AtteintItés()

            Dim CalcValo As Single
            MaximumItés = 1

            For I As Integer = 0 To MaxItés
                If SolRetEnTout(I) > 0 Then
                    MaximumItés *= SolRetEnTout(I)
                End If
            Next

            AtteintItés = 0

            Actu_AtteintItés(0)

            CalcValo = (AtteintItés / MaximumItés) * 100

            ' Smaller percentages keep more decimals: 2 from 0.01 up, 3 from 0.001, 4 from 0.0001,
            ' and below that 0.
            If CalcValo < 0.01 Then

                If CalcValo < 0.001 Then

                    If CalcValo < 0.0001 Then
                        AtteintItés = 0
                    Else
                        AtteintItés = Math.Round(CalcValo, 4)
                    End If

                Else
                    AtteintItés = Math.Round(CalcValo, 3)
                End If

            Else
                AtteintItés = Math.Round(CalcValo, 2)
            End If

            ' Capped at 100 because the result feeds the progress bar value.
            If AtteintItés > 100 Then
                AtteintItés = 100
            End If

        End Sub

        ''' <summary>
        ''' Drops the current backup from every parallel list, including each line's list, so they
        ''' keep equal lengths. The index is then pulled back to the new last entry when it fell off
        ''' the end; it becomes -1 once all are gone.
        ''' </summary>
        Public Sub SupprBackUp()

            If LstBackSol IsNot Nothing Then
                If IdBackEnCours >= 0 And IdBackEnCours < LstBackSol.Count Then
                    LstBackSol.RemoveAt(IdBackEnCours)
                    BackLib.RemoveAt(IdBackEnCours)
                    NumDeBackSol.RemoveAt(IdBackEnCours)
                    NivDeProfBack.RemoveAt(IdBackEnCours)
                    PremKoyllBack.RemoveAt(IdBackEnCours)
                    DernKoyllBack.RemoveAt(IdBackEnCours)
                    For Y As Integer = 0 To OBase.LiDYllMax - 1
                        BloqLin_LibSol(Y).RemoveAt(IdBackEnCours)
                        DgtLib_Sol(Y).RemoveAt(IdBackEnCours)
                    Next
                    FreeCell_LockSol.RemoveAt(IdBackEnCours)
                    FullCell_LockSol.RemoveAt(IdBackEnCours)

                    MessagEndQuest.RemoveAt(IdBackEnCours)
                    BColorEndQuest.RemoveAt(IdBackEnCours)
                    FColorEndQuest.RemoveAt(IdBackEnCours)

                    If IdBackEnCours > LstBackSol.Count - 1 Then IdBackEnCours = LstBackSol.Count - 1
                End If
            End If

        End Sub

        ''' <summary>
        ''' Restores the LLibre flags of every cell, for columns 0..ColMaxYll, from the current
        ''' backup. IdBackEnCours must point at an existing backup.
        ''' </summary>
        Public Sub Restit_BackLib()
            For I As Integer = 0 To OBase.LiDYllMax - 1
                For J As Integer = 0 To OBase.ColMaxYll
                    LLcPln(J, I).LLibre = BackLib(IdBackEnCours).PlnLib(J, I)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Restores depth, solution count, column range and solutions from the current backup. Each
        ''' solution is copied into a new Stk_Sol so later changes to LstSol leave the backup as it
        ''' was. Out-of-range indices do nothing.
        ''' </summary>
        Public Sub RECUP_LstSolFromBack()



            If IdBackEnCours >= 0 And IdBackEnCours < NivDeProfBack.Count Then
                NivDeProf = NivDeProfBack(IdBackEnCours)
                NumDeSolRet = NumDeBackSol(IdBackEnCours)
                OBase.PremKoyll = PremKoyllBack(IdBackEnCours)
                OBase.DernKoyll = DernKoyllBack(IdBackEnCours)
                LstSol.Clear()
                For Each SolDuBAkc As Stk_Sol In LstBackSol(IdBackEnCours)
                    Dim SolTemp As New Stk_Sol
                    SolTemp.kolPort_InitParSol(SolDuBAkc, False)
                    LstSol.Add(SolTemp)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Saves the current search state as a backup and ends the search by setting StopReChe.
        ''' With no solution found, the trial solution is saved instead, and the depth is lowered by
        ''' one.
        ''' </summary>
        Private Sub SolGuard()

            Dim BackTemp As New Stk_Lib
            BackTemp.InitEnModYll()

            Dim SolTemp As New List(Of Stk_Sol)
            SolTemp.Clear()
            If LstSol.Count > 0 Then
                For Each SolDuBAkc As Stk_Sol In LstSol
                    Dim SolTEMP2 As New Stk_Sol
                    SolTEMP2.kolPort_InitParSol(SolDuBAkc, False)
                    SolTemp.Add(SolTEMP2)
                Next
            Else
                Dim EsSol As New Stk_Sol
                EsSol.kolPort_InitParSol(SolTry, False)
                SolTemp.Add(EsSol)
                NivDeProf -= 1
            End If


            ' The default is the "no good" colours; "mi-good" is used when the search was stopped
            ' or abbreviated but found solutions, "good" when it completed with solutions. FCoul
            ' and BCoul are read from the opposite fields and stored in the opposite lists, so the
            ' two swaps cancel out.
            Dim FCoul As Color = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
            Dim BCoul As Color = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_NoGood

            If StopReChe Or PrepAbrege Then
                If NumDeSolFound > 0 Then
                    FCoul = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    BCoul = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                End If
            Else
                If NumDeSolFound > 0 Then
                    FCoul = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    BCoul = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_Good
                End If

            End If

            ' At the last backup (or with none, IdBackEnCours -1 against Count - 1 = -1) the
            ' snapshot is appended. Otherwise it goes right after the current one and becomes
            ' current, so later backups keep their order.
            If Not (IdBackEnCours < LstBackSol.Count - 1) Then
                BackLib.Add(BackTemp)
                LstBackSol.Add(SolTemp)
                NumDeBackSol.Add(NumDeSolFound)
                NivDeProfBack.Add(NivDeProf)
                PremKoyllBack.Add(OBase.PremKoyll)
                DernKoyllBack.Add(OBase.DernKoyll)
                For Y As Integer = 0 To OBase.LiDYllMax - 1
                    BloqLin_LibSol(Y).Add(BloqLin_Lib(Y))
                    DgtLib_Sol(Y).Add(DgtLib(Y))
                Next
                FreeCell_LockSol.Add(FreeCell_Lock)
                FullCell_LockSol.Add(FullCell_Lock)

                MessagEndQuest.Add(Message_EndQuest())
                BColorEndQuest.Add(FCoul)
                FColorEndQuest.Add(BCoul)
                IdBackEnCours = LstBackSol.Count - 1
            Else
                IdBackEnCours += 1
                BackLib.Insert(IdBackEnCours, BackTemp)
                LstBackSol.Insert(IdBackEnCours, SolTemp)
                NumDeBackSol.Insert(IdBackEnCours, NumDeSolFound)
                NivDeProfBack.Insert(IdBackEnCours, NivDeProf)
                PremKoyllBack.Insert(IdBackEnCours, OBase.PremKoyll)
                DernKoyllBack.Insert(IdBackEnCours, OBase.DernKoyll)
                For Y As Integer = 0 To OBase.LiDYllMax - 1
                    BloqLin_LibSol(Y).Insert(IdBackEnCours, BloqLin_Lib(Y))
                    DgtLib_Sol(Y).Insert(IdBackEnCours, DgtLib(Y))
                Next
                FreeCell_LockSol.Insert(IdBackEnCours, FreeCell_Lock)
                FullCell_LockSol.Insert(IdBackEnCours, FullCell_Lock)

                MessagEndQuest.Insert(IdBackEnCours, Message_EndQuest())
                BColorEndQuest.Insert(IdBackEnCours, FCoul)
                FColorEndQuest.Insert(IdBackEnCours, BCoul)
            End If
            ' Setting StopReChe also stops the progress handler from updating the bar.
            StopReChe = True
        End Sub

        ''' <summary>
        ''' Resets depth, counters and per-level branch arrays (0..CrenParCyc) before a search.
        ''' MaxItés becomes the column span. Quotas are enforced only when at least one column is
        ''' flexible, and only as far as the matching settings allow.
        ''' </summary>
        Public Sub PrepaPrest()
            TempoBarre = 0
            NumDeSolRet = 0
            NivDeProf = 0
            OldNivDeProf = 0
            IdSolEnCours = 0

            MaxItés = 0

            For CptZ As Integer = 0 To CrenParCyc
                SolRetAtteint(CptZ) = 0
                SolRetEnTout(CptZ) = 0
            Next

            MaxItés = OBase.DernKoyll - OBase.PremKoyll
            Phase_II = True
            If FlexInOne() Then
                RespectQuotaMin = My.Settings.OptyQuotaMin
                RespectQuotaMax = My.Settings.OptyQuotaMax
            Else
                RespectQuotaMin = False
                RespectQuotaMax = False
            End If

            RespectQuotas = RespectQuotaMax Or RespectQuotaMin

            ' The quota tables are only built when some quota applies.
            If RespectQuotas Then
                Init_StatOfTask()
                Init_QuotaList()
            End If

        End Sub

        ''' <summary>
        ''' Creates a new BackgroundWorker for each search, with progress and cancellation enabled
        ''' and both handlers attached. The progress bar form is created once and kept hidden.
        ''' Outside deep mode a preparation dialog is created once and shown.
        ''' </summary>
        Public Sub TacheDeFond_ReadyToGo()


            TacheDeFond = New System.ComponentModel.BackgroundWorker()
            AddHandler TacheDeFond.RunWorkerCompleted, AddressOf TacheDeFond_RunWorkerCompleted
            AddHandler TacheDeFond.ProgressChanged, AddressOf TacheDeFond_ProgressChanged
            TacheDeFond.WorkerSupportsCancellation = True
            TacheDeFond.WorkerReportsProgress = True
            TachEnCours = True

            If BarreProYll Is Nothing Then
                BarreProYll = New Form_Pro()
                BarreProYll.MdiParent = OBase.FormParent
            End If


            IniLang_MorfproCop()

            BarreProYllVis = False
            BarreProYll.Visible = False

            If Not My_Settings_ModeDeepY Then


                If ProgressYll Is Nothing Then
                    Dim TitlText As String
                    ' The title gains the model marker when model mode is on or when KlsAll is
                    ' running.
                    If ModAll Or KlsAll.TachEnCours Then
                        TitlText = LBase.Titr_Préparation_recherche_Txt & " [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
                    Else
                        TitlText = LBase.Titr_Préparation_recherche_Txt & "."
                    End If

                    ProgressYll = New WindowsApplication.Form_DIA(TitlText,
                                                          Message_InfoPrepa(), LBase.AnalysAbrégée_Txt & vbNewLine _
                                                          & vbNewLine & LBase.FormANT_Forced_Stop_Txt, "", Box_NOk, Ico_Prépa,
                                                      "", StKGntLetMax, StKGntLetMax, 0, 2)

                    ProgressYll.MdiParent = OBase.FormParent
                End If

                PosiMorf_InfoCop()

                ProgressYll.Show()
                ProgressYll.Refresh()

            End If

            If MorfCop IsNot Nothing Then MorfCop.Focus()


        End Sub

        ''' <summary>
        ''' Refreshes the preview windows when the search has gone deeper than last shown or has
        ''' solutions. After solutions are shown, OldNivDeProf = NivDeProf + 1 holds further
        ''' refreshes back until the depth grows again.
        ''' </summary>
        Public Sub Aperçu_Recherche()

            If OldNivDeProf < NivDeProf Or LstSol.Count > 0 Then
                If OldNivDeProf > NivDeProf Then
                    Exit Sub

                ElseIf LstSol.Count > 0 Then
                    ' The first stored solution is loaded into SolTry so the refreshed windows
                    ' display it.
                    SolTry.kolPort_InitParSol(LstSol(0), False)
                End If

                MorfYll.Rafraichir_Session(True)
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_AllVAttribs()
                If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir_GroupAttrib()
                If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

                If LstSol.Count > 0 Then OldNivDeProf = NivDeProf + 1

                MorfYll.Refresh()

                MorfYnt.Sol_Refresh()
            End If
        End Sub

        ''' <summary>
        ''' ElapseBarre counts tenths of a second. Only even ticks not yet handled are processed, so
        ''' the UI updates at most every 200 ms. In the search phase the bar replaces the
        ''' preparation dialog the first time. Before that only the dialog message changes.
        ''' </summary>
        Private Sub TacheDeFond_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

            Dim ElapseBarre As Long = KhronoYllQuest.ElapsedMilliseconds \ 100

            If Not StopReChe Then
                If (ElapseBarre Mod 2) = 0 Then
                    If Not ElapseBarre = TempoBarre Then
                        TempoBarre = ElapseBarre

                        If Phase_II Then
                            If Not BarreProYllVis Then
                                BarreProYllVis = True
                                IniLang_MorfproCop()
                                If Not PaTouchY Then
                                    PosiMorf_BarreCop()
                                    PaTouchY = False
                                End If
                                BarreProYll.Visible = True
                                If ProgressYll IsNot Nothing Then ProgressYll.Fermer(2, False)
                                BarreProYll.Show()
                                BarreProYll.Refresh()
                            End If

                            ' Reported values above 100 are clamped because the bar's maximum is
                            ' 100.
                            If e.ProgressPercentage < 101 Then
                                BarreProYll.ProBar.Value = e.ProgressPercentage
                            Else
                                BarreProYll.ProBar.Value = 100
                            End If

                            If ClignoStartY Then
                                If ClignoDeepY Then
                                    BarreProYll.Allumer_BttnEurékaDeep(KhronoYllQuest.ElapsedMilliseconds \ 1000)
                                Else
                                    BarreProYll.Allumer_BttnEuréka(KhronoYllQuest.ElapsedMilliseconds \ 1000)
                                End If
                            End If

                            Aperçu_Recherche()

                            If LstSol.Count > 0 Then
                                MorfYnt.Afficher_NbrSol(KhronoYllQuest.ElapsedMilliseconds \ 100)

                            Else
                                If My_Settings_RelanceY > 0 And My_Settings_ModeDeepY Then
                                    MorfYnt.Afficher_Relance()
                                End If
                            End If
                        Else
                            ProgressYll.Actu_Mess1(Message_InfoPrepa())
                        End If

                    End If
                End If
            End If

        End Sub
        ''' <summary>
        ''' Runs when the worker ends. An error stops the search and is shown to the user. Solutions
        ''' are then restored and the maximum-solutions control refreshed. After a forced stop, a
        ''' pop-up is shown and the handler spins until CTRL_ALT() returns False.
        ''' </summary>
        Private Sub TacheDeFond_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

            If e.Error IsNot Nothing Then
                StopReChe = True
                MonDial_Ok("", e.Error.Message, "", Ico_ExclamaRouge)
            End If
            If MorfYnt IsNot Nothing Then MorfYnt.RestitutionDeSol()
            If MorfCop IsNot Nothing Then MorfCop.Rafraichir_UDoMaxSolChe(OBase.My_Settings_MyxSolChe)

            If Arrêt_Forcé Then
                MonDial_PopUp("", LBase.ARRET_FORCED_Txt, "", Ico_Arrêt, 2)
                While CTRL_ALT()

                End While
            End If

        End Sub

    End Class

End Module
