' Counts, for one row of the planning grid, the columns in a range whose cell holds a given task
' id and passes one of several tests. It then builds cycle, zone and outside-zone totals from
' those counts by subtraction and addition. NbrVAttrib and NbrVAttrib_verZ do the counting over
' LLcPln and LLcZon; the one-line wrappers only pick the column range and the test code.
' INIT_VacAdispo turns the counts into remaining amounts per row and task. The rest drives a
' BackgroundWorker search: PrepaQuest and PrepaPrest reset state, DoWork1 or DoWork2 runs it, the
' event handlers update the forms, and TacheDeFond_Close stops it; the shared flag VAttribAccess,
' set when a search starts and cleared on close, changes where zone columns are read from.
Partial Module BBase
    Partial Public Class Kls_ALL

        '##################################################################################################################################################################################
        '#######################################################################################   Interface 1 session  ####################################################################
        '##################################################################################################################################################################################

        Private Function NbrVAttrib(ColDeb As Integer, ColFin As Integer, Lin As Integer, UnVid As Integer, TypVAttrib As Integer) As Integer

            'met à jour le nombre de colonnes où UnVid est attribué sur la ligne Lin.
            'TypVAttrib prend la valeur 
            ' 0 pour le type GrpRech 
            ' 1 pour le type Grp 
            ' 2 pour le type Ind
            ' 3 pour le type Ext
            ' 4 pour le type GrpNonForcés
            ' 5 pour le type GrpForcés

            Dim Nbr As Integer = 0

            ' A negative row index returns 0 without touching the grid, and so does any TypVAttrib
            ' outside 0 to 8, because no Case matches. Every case first requires the cell's task
            ' to equal UnVid and then applies its own test, so a range with ColFin below ColDeb
            ' counts nothing.
            If Lin > -1 Then

                Select Case TypVAttrib

                    Case 0

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                If CoVADis(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 1

                        ' With VAttribAccess True the range is cut in three: columns before
                        ' PremKoall and after DernKoall are matched on LLcPln IdTask, while the
                        ' zone PremKoall..DernKoall is matched on SolTry.KolPln. The middle loop
                        ' uses the zone bounds, not ColDeb and ColFin. When called with exactly
                        ' PremKoall..DernKoall, as the SurZon wrappers do, both outer loops run
                        ' zero times.
                        If VAttribAccess Then 'gain de temps en allant dans la Koll seulement si VAttribAccess est VeridiK

                            For Col As Integer = ColDeb To PremKoall - 1

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) Then Nbr += 1

                                End If

                            Next

                            For Col As Integer = PremKoall To DernKoall

                                If SolTry.KolPln(Col, Lin) = UnVid Then

                                    If VADribuable(Col, Lin) Then Nbr += 1

                                End If

                            Next

                            For Col As Integer = DernKoall + 1 To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) Then Nbr += 1

                                End If

                            Next

                        Else

                            ' With VAttribAccess False every column, zone included, is matched on
                            ' LLcPln IdTask.
                            For Col As Integer = ColDeb To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) Then Nbr += 1

                                End If

                            Next

                        End If

                    Case 2

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                ' Counts matching cells whose DDispo is False.
                                If Not LLcPln(Col, Lin).DDispo Then Nbr += 1

                            End If


                        Next

                    Case 3

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                If LLcPln(Col, Lin).Externe Then Nbr += 1


                            End If

                        Next

                    Case 4 'GrpNonForcés

                        If VAttribAccess Then 'gain de temps en allant dans la Koll seulement si VAttribAccess est VeridiK

                            For Col As Integer = ColDeb To PremKoall - 1

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    ' And, not AndAlso, so VADribuable is evaluated even for
                                    ' Forced cells. Case 5 is the same test with Forced True, so
                                    ' over the same range and flag state case 4 plus case 5 equals
                                    ' case 1.
                                    If VADribuable(Col, Lin) And Not LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                            For Col As Integer = PremKoall To DernKoall

                                If SolTry.KolPln(Col, Lin) = UnVid Then

                                    ' In the zone the task match comes from SolTry.KolPln, but the
                                    ' Forced flag is still read from LLcPln at the same cell.
                                    If VADribuable(Col, Lin) And Not LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                            For Col As Integer = DernKoall + 1 To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) And Not LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                        Else

                            For Col As Integer = ColDeb To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) And Not LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                        End If

                    Case 5 'GrpForcés

                        If VAttribAccess Then 'gain de temps en allant dans la Koll seulement si VAttribAccess est VeridiK

                            For Col As Integer = ColDeb To PremKoall - 1

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) And LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next
                            For Col As Integer = PremKoall To DernKoall

                                If SolTry.KolPln(Col, Lin) = UnVid Then

                                    If VADribuable(Col, Lin) And LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                            For Col As Integer = DernKoall + 1 To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) And LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                        Else

                            For Col As Integer = ColDeb To ColFin

                                If LLcPln(Col, Lin).IdTask = UnVid Then

                                    If VADribuable(Col, Lin) And LLcPln(Col, Lin).Forced Then Nbr += 1

                                End If

                            Next

                        End If

                    ' Cases 6 and 7 split CoVADis by forced state through CoVADis_nonFor and
                    ' CoVADis_For; they always match on LLcPln IdTask, even in the zone.
                    Case 6

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                If CoVADis_nonFor(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 7

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                If CoVADis_For(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 8

                        For Col As Integer = ColDeb To ColFin

                            If LLcPln(Col, Lin).IdTask = UnVid Then

                                ' And binds tighter than Or, so this reads DDispo Or (Not DDispo
                                ' And AfficheCP). That is True for every matching cell when
                                ' AfficheCP is True, and only for DDispo cells otherwise; e.g. 5
                                ' matching cells with 3 DDispo give 5 or 3.
                                If LLcPln(Col, Lin).DDispo Or Not LLcPln(Col, Lin).DDispo And AfficheCP Then Nbr += 1

                            End If

                        Next

                End Select

            End If

            Return Nbr

        End Function

        ''' <summary>
        ''' Same counting as NbrVAttrib but over LLcZon with the _verZ tests and no split on
        ''' VAttribAccess, so every column is matched on LLcZon IdTask. There is no Case 8 here, so
        ''' TypVAttrib 8 returns 0.
        ''' </summary>
        Private Function NbrVAttrib_verZ(ColDeb As Integer, ColFin As Integer, Lin As Integer, UnVid As Integer, TypVAttrib As Integer) As Integer

            'met à jour le nombre de colonnes où UnVid est attribué sur la ligne Lin.
            'TypVAttrib prend la valeur 
            ' 0 pour le type GrpRech 
            ' 1 pour le type Grp 
            ' 2 pour le type Ind
            ' 3 pour le type Ext
            ' 4 pour le type GrpNonForcés
            ' 5 pour le type GrpForcés

            Dim Nbr As Integer = 0

            If Lin > -1 Then

                Select Case TypVAttrib

                    Case 0

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If CoVADis_verZ(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 1

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If VADribuable_verZ(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 2

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If Not LLcZon(Col, Lin).DDispo Then Nbr += 1

                            End If

                        Next

                    Case 3

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If LLcZon(Col, Lin).Externe Then Nbr += 1


                            End If

                        Next

                    Case 4 'GrpNonForcés

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                ' As in NbrVAttrib, case 4 plus case 5 over the same range equals
                                ' case 1.
                                If VADribuable_verZ(Col, Lin) And Not LLcZon(Col, Lin).Forced Then Nbr += 1

                            End If

                        Next

                    Case 5 'GrpForcés

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If VADribuable_verZ(Col, Lin) And LLcZon(Col, Lin).Forced Then Nbr += 1

                            End If


                        Next

                    Case 6

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If CoVADis_nonFor_verZ(Col, Lin) Then Nbr += 1

                            End If

                        Next

                    Case 7

                        For Col As Integer = ColDeb To ColFin

                            If LLcZon(Col, Lin).IdTask = UnVid Then

                                If CoVADis_For_verZ(Col, Lin) Then Nbr += 1

                            End If

                        Next

                End Select

            End If

            Return Nbr

        End Function

        ''' <summary>
        ''' The wrappers differ only in range and test. SurCycRet uses PreColRet..DerColRet, SurCyc
        ''' uses PreColOtt..DerColOtt, SurZon uses PremKoall..DernKoall, and _verZ uses
        ''' PremZoll..DernZoll on LLcZon. The word after VAttrib picks the case: none is 1, nonFor
        ''' is 4, For is 5, Ind is 2 and Ext is 3.
        ''' </summary>
        Public Function VAttrib_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_nonFor_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_nonFor_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 5)
        End Function

        Public Function VAttrib_For_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 5)
        End Function

        Public Function VAttrib_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 1)
        End Function

        ''' <summary>
        ''' Sums the case 1 zone count over rows 0..LiDAllMax-1; a LiDAllMax of 0 gives 0.
        ''' </summary>
        Public Function VAttribAll_SurZon(UnVid As Integer) As Integer

            Dim VAllId As Integer = 0

            For DgtId As Integer = 0 To LiDAllMax - 1
                VAllId += NbrVAttrib(PremKoall, DernKoall, DgtId, UnVid, 1)
            Next

            Return VAllId

        End Function

        ''' <summary>
        ''' Bilan variants use case 8, so the result depends on AfficheCP.
        ''' </summary>
        Public Function Bilan_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 8)
        End Function

        ''' <summary>
        ''' Sums the case 8 zone count over every row.
        ''' </summary>
        Public Function BilanTot_SurZon(UnVid As Integer) As Integer

            Dim VAllId As Integer = 0

            For DgtId As Integer = 0 To LiDAllMax - 1
                VAllId += NbrVAttrib(PremKoall, DernKoall, DgtId, UnVid, 8)
            Next

            Return VAllId

        End Function

        Public Function Bilan_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 8)
        End Function


        Public Function VAttrib_nonFor_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 5)
        End Function

        Public Function VAttrib_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_nonFor_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 5)
        End Function

        ''' <summary>
        ''' HorZon values are the cycle count minus the zone count, e.g. 7 on the cycle and 3 in the
        ''' zone give 4 outside. Both terms count zone columns the same way for a given
        ''' VAttribAccess, so the zone part cancels when the zone lies inside the cycle range.
        ''' </summary>
        Public Function VAttrib_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_SurCycRet(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_nonFor_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_SurCycRet(Lin, UnVid) - VAttrib_nonFor_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_nonFor_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_SurCyc(Lin, UnVid) - VAttrib_nonFor_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_For_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_SurCycRet(Lin, UnVid) - VAttrib_For_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_For_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_SurCyc(Lin, UnVid) - VAttrib_For_SurZon(Lin, UnVid)
        End Function

        ''' <summary>
        ''' HorRech adds back the zone columns under case 0 (6 or 7 for nonFor and For), so outside
        ''' columns use VADribuable while zone columns use CoVADis; e.g. 4 outside plus 2 passing
        ''' CoVADis in the zone gives 6.
        ''' </summary>
        Public Function VAttrib_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 0)
        End Function

        Public Function VAttrib_nonFor_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function VAttrib_nonFor_HorRech(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_HorZon(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function VAttrib_For_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        Public Function VAttrib_For_HorRech(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_HorZon(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        ''' <summary>
        ''' Ind variants use case 2 (not DDispo) and Ext variants use case 3 (Externe). They have no
        ''' HorRech form, and their HorZon is the same cycle-minus-zone subtraction.
        ''' </summary>
        Public Function VAttribInd_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribInd_SurCycRet(Lin, UnVid) - VAttribInd_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribInd_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribInd_SurCyc(Lin, UnVid) - VAttribInd_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribExt_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribExt_SurCycRet(Lin, UnVid) - VAttribExt_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribExt_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribExt_SurCyc(Lin, UnVid) - VAttribExt_SurZon(Lin, UnVid)
        End Function

        ''' <summary>
        ''' Fills VacAdispo(row, task slot) with the row's MaxAptParPln for that task minus
        ''' VAttrib_HorRechRet; e.g. a maximum of 10 with 4 counted leaves 6. The ReDim statements
        ''' reset both arrays first, so rows where VADonc is False, and slots no active task maps
        ''' to, keep default values.
        ''' </summary>
        Public Sub INIT_VacAdispo()

            'appelée par TacheDefond_DoWork
            'ces compteurs donnent une vision instantannée du nombre de VA réalisables lors du TotalCalc
            'attention seulement pour la Lin donnée

            ReDim VacAdispo(LiDAllMax - 1, Klsvac.RangMaxVac)
            ReDim VacAdispoDeb(LiDAllMax - 1, Klsvac.RangMaxVac)

            For Lin As Integer = 0 To LiDAllMax - 1

                If VADonc(Lin) Then '21-04-2023

                    For IdVak = 0 To Klsvac.RangDerAct
                        ' This runs before DoWork1 sets VAttribAccess, so unless the flag is still
                        ' True the counts match zone columns on LLcPln IdTask.
                        VacAdispo(Lin, Klsvac.IdAptDansLstVak(IdVak)) = Klsdgt.lstDgt(IdDgt_Lin(Lin)).VakApt(IdVak).MaxAptParPln - VAttrib_HorRechRet(Lin, Klsvac.IdAptDansLstVak(IdVak))
                    Next

                End If

            Next

            ' Clone makes a new array, so later writes to VacAdispo cells leave VacAdispoDeb
            ' holding these starting values.
            VacAdispoDeb = VacAdispo.Clone

        End Sub

        ''' <summary>
        ''' Recomputes the same values as INIT_VacAdispo without ReDim and without touching
        ''' VacAdispoDeb. Rows where VADonc is False keep whatever they held, and both arrays must
        ''' already be dimensioned.
        ''' </summary>
        Public Sub INIT_VacAdispoDeep()

            'appelée par TacheDefond_DoWork
            'ces compteurs donnent une vision instantannée du nombre de VA réalisables lors du TotalCalc
            'attention seulement pour la Lin donnée

            For Lin As Integer = 0 To LiDAllMax - 1

                If VADonc(Lin) Then '21-04-2023

                    For IdVak = 0 To Klsvac.RangDerAct
                        VacAdispo(Lin, Klsvac.IdAptDansLstVak(IdVak)) = Klsdgt.lstDgt(IdDgt_Lin(Lin)).VakApt(IdVak).MaxAptParPln - VAttrib_HorRechRet(Lin, Klsvac.IdAptDansLstVak(IdVak))
                    Next

                End If

            Next

        End Sub

        ''' <summary>
        ''' For each row where DgtLib is True, puts KolPorteur's task for that row into column Koll,
        ''' but only when the cell is LLibre, DDispo and not Forced. CalculCompt_r then runs for
        ''' every such row with the cell's task, changed or not. KolPorteur is passed ByRef but is
        ''' only read here.
        ''' </summary>
        Public Sub Koltiner(Koll As Integer, ByRef KolPorteur As Stk_Lgr)

            'met en Koll où c'est dispo et coûteux

            For Lin As Integer = 0 To LiDAllMax - 1

                If DgtLib(Lin) Then

                    With LLcPln(Koll, Lin)

                        If .LLibre And .DDispo And Not .Forced Then

                            .IdTask = KolPorteur.VidApt(Lin)

                        End If

                        CalculCompt_r(Koll, Lin, .IdTask)

                    End With

                End If

            Next

        End Sub


        ''' <summary>
        ''' Adds to AtteintItés the 1-based rank of the current branch, reading SolRetAtteint as
        ''' digits of a mixed-radix number whose digit sizes are SolRetEnTout. Level ité adds
        ''' (SolRetAtteint(ité) - 1) times the product of the deeper sizes, with zero sizes skipped,
        ''' and then recurses one level deeper; past MaxItés it adds 1. E.g. sizes 3 and 4, reached
        ''' 2 and 3, MaxItés 1: 1*4 + 2*1 + 1 = 7.
        ''' </summary>
        Public Sub Actu_AtteintItés(ité As Integer)

            If ité > MaxItés Then

                AtteintItés += 1

            Else

                Dim Pond As Double = 1

                For k As Integer = ité + 1 To MaxItés

                    If SolRetEnTout(k) > 0 Then Pond *= SolRetEnTout(k)

                Next

                ' Adds Pond once per step below the reached value; a reached value of 0 or 1 adds
                ' nothing.
                For l As Integer = 1 To SolRetAtteint(ité) - 1

                    AtteintItés += Pond

                Next

                ' A level with SolRetAtteint 0 stops the recursion, so deeper levels add nothing.
                If SolRetAtteint(ité) >= 1 Then

                    Actu_AtteintItés(ité + 1)

                End If

            End If


        End Sub

        ''' <summary>
        ''' Turns the rank from Actu_AtteintItés into a percentage of MaximumItés, the product of
        ''' non-zero SolRetEnTout over levels 0..MaxItés. With sizes 3 and 4 and rank 7, 7/12*100
        ''' gives 58.33. AtteintItés holds the raw rank during the recursion and the percentage
        ''' afterwards.
        ''' </summary>
        Public Sub Calcul_AtteintItés()

            ' Starting at 1 keeps the product at 1 when every level size is 0, so the division
            ' below does not divide by zero.
            MaximumItés = 1

            For k As Integer = 0 To MaxItés

                If SolRetEnTout(k) > 0 Then

                    MaximumItés *= SolRetEnTout(k)

                End If

            Next

            AtteintItés = 0
            Actu_AtteintItés(0)
            Dim tmp As Single = AtteintItés / MaximumItés * 100

            ' Smaller values keep more decimals: 2 from 0.01 up, 3 below 0.01, 4 below 0.001, and
            ' anything under 0.0001 becomes 0; e.g. 0.00712 becomes 0.007.
            If tmp < 0.01 Then
                If tmp < 0.001 Then
                    If tmp < 0.0001 Then

                        AtteintItés = 0
                    Else
                        AtteintItés = Math.Round(tmp, 4)
                    End If
                Else
                    AtteintItés = Math.Round(tmp, 3)
                End If
            Else
                AtteintItés = Math.Round(tmp, 2)
            End If
            If AtteintItés > 100 Then
                AtteintItés = 100
            End If

        End Sub

        ''' <summary>
        ''' Resets solution counters, depth and the per-level sizes before a search. SolRetAtteint
        ''' and SolRetEnTout are cleared over 0..CrenParCyc, while Calcul_AtteintItés reads them
        ''' over 0..MaxItés.
        ''' </summary>
        Public Sub PrepaPrest()

            NumDeSolRet = 0
            NivDeProf = 0
            OldNivDeProf = 0
            IdSolEnCours = 0

            For cycl As Integer = 0 To CrenParCyc
                SolRetAtteint(cycl) = 0
                SolRetEnTout(cycl) = 0
            Next

            ' MaxItés is the last level index, so a zone of columns 10 to 14 gives 4 and levels 0
            ' to 4 in Calcul_AtteintItés.
            MaxItés = DernKoall - PremKoall

            ' Phase_II True makes TacheDeFond_ProgressChanged show the progress bar instead of
            ' updating the preparation message.
            Phase_II = True

            ' Quota options come from settings only when FlexInOne() is True. Otherwise both are
            ' off, and Init_StatOfTask and Init_QuotaList are skipped.
            If FlexInOne() Then

                RespectQuotaMin = My.Settings.OptaQuotaMin
                RespectQuotaMax = My.Settings.OptaQuotaMax

            Else

                RespectQuotaMin = False
                RespectQuotaMax = False

            End If


            RespectQuotas = RespectQuotaMax Or RespectQuotaMin

            If RespectQuotas Then

                Init_StatOfTask()
                Init_QuotaList()

            End If

        End Sub

        ''' <summary>
        ''' Creates a new BackgroundWorker on each call, with progress reporting and cancellation
        ''' enabled, and hooks its completion and progress events to the handlers below. The
        ''' progress bar form is created once and kept hidden until Phase_II. Outside deep mode a
        ''' preparation dialog is built once and shown; its title depends on ModAll and
        ''' KlsYll.TachEnCours.
        ''' </summary>
        Public Sub TacheDeFond_ReadyToGo()

            TacheDeFond = New System.ComponentModel.BackgroundWorker

            AddHandler TacheDeFond.RunWorkerCompleted, AddressOf Me.TacheDeFond_RunWorkerCompleted

            AddHandler TacheDeFond.ProgressChanged, AddressOf Me.TacheDeFond_ProgressChanged

            TacheDeFond.WorkerSupportsCancellation = True
            TacheDeFond.WorkerReportsProgress = True

            ' TachEnCours True is what lets TacheDeFond_Close cancel and dispose this worker.
            TachEnCours = True

            If BarreProAll Is Nothing Then

                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent

            End If

            IniLang_MorfproCop()

            BarreProAllVis = False
            BarreProAll.Visible = False

            Dim MessE As String
            Dim Titr As String

            If Not My_Settings_ModeDeepA Then

                If ProgressAll Is Nothing Then

                    MessE = LBase.AnalysAbrégée_Txt & vbCrLf & vbCrLf & LBase.FormANT_Forced_Stop_Txt

                    If Not ModAll Or KlsYll.TachEnCours Then

                        Titr = LBase.Titr_Préparation_recherche_Txt & " [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"

                    Else

                        Titr = LBase.Titr_Préparation_recherche_Txt & "."

                    End If

                    ProgressAll = New Form_DIA(Titr, Message_InfoPrepa(), MessE, "", Box_NOk, Ico_Prépa, "", StKGntLetMax, StKGntLetMax, 0, 2)

                    ProgressAll.MdiParent = FormParent

                End If

                PosiMorf_InfoCop()

                ProgressAll.Show()

                ProgressAll.Refresh()

            End If

            If MorfCop IsNot Nothing Then MorfCop.Focus()

        End Sub

        ''' <summary>
        ''' Redraws the session views with the search state. It proceeds when depth NivDeProf has
        ''' passed OldNivDeProf or solutions exist, but returns whenever OldNivDeProf is above
        ''' NivDeProf. With a solution, a refresh at depth 5 sets OldNivDeProf to 6, so later calls
        ''' skip until depth reaches 6. With no solution OldNivDeProf is not moved, so every call at
        ''' a greater depth redraws.
        ''' </summary>
        Public Sub Aperçu_Recherche()

            '21-02-2022

            If OldNivDeProf < NivDeProf Or LstSol.Count > 0 Then

                If OldNivDeProf > NivDeProf Then Return

                If LstSol.Count > 0 Then

                    ' Loads the first solution into SolTry through kolPort_InitParSol before the
                    ' forms redraw.
                    SolTry.kolPort_InitParSol(LstSol(0), True)

                End If

                MorfAll.Rafraichir_Session(True)

                If MorfLLa IsNot Nothing Then

                    MorfLLa.Rafraichir()

                End If

                If MorfDgt IsNot Nothing Then

                    MorfDgt.Rafraichir_AllVAttribs()

                End If

                If MorfDAS IsNot Nothing Then

                    MorfDAS.Rafraichir_GroupAttrib()

                End If

                If MorfPar IsNot Nothing Then

                    MorfPar.Rafraichir_BilanCours(False)

                End If

                If LstSol.Count > 0 Then

                    OldNivDeProf = NivDeProf + 1

                End If

                MorfAll.Refresh()

                MorfAnt.Sol_Refresh()


            End If

        End Sub

        ''' <summary>
        ''' Chrono counts tenths of a second. Work is done only when it is even and differs from the
        ''' last handled value, so the forms update at most once per 0.2 second step however often
        ''' progress is reported. Nothing happens once StopReChe is set.
        ''' </summary>
        Private Sub TacheDeFond_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

            Dim Chrono As Long = KhronoAllQuest.ElapsedMilliseconds \ 100

            If Not StopReChe Then

                If Chrono Mod 2 = 0 And Chrono <> TempoBarre Then

                    TempoBarre = Chrono

                    If Phase_II Then

                        ' The first report in Phase_II closes the preparation dialog and shows the
                        ' progress bar; BarreProAllVis keeps this from repeating.
                        If Not BarreProAllVis Then

                            If ProgressAll IsNot Nothing Then

                                ProgressAll.Fermer(2, True)

                            End If

                            BarreProAllVis = True

                            IniLang_MorfproCop()

                            If Not PatouchA Then

                                PosiMorf_BarreCop()

                                PatouchA = False
                            End If

                            BarreProAll.Visible = True

                            BarreProAll.Show()

                            BarreProAll.Refresh()

                        End If

                        ' Reported values above 100 are shown as 100.
                        If e.ProgressPercentage < 101 Then

                            BarreProAll.ProBar.Value = e.ProgressPercentage

                        Else

                            BarreProAll.ProBar.Value = 100

                        End If

                        ' The blinking buttons receive the elapsed time in whole seconds, with the
                        ' deep variant chosen by ClignoDeepA.
                        If ClignoStartA Then

                            If ClignoDeepA Then

                                BarreProAll.Allumer_BttnEurékaDeep(KhronoAllQuest.ElapsedMilliseconds \ 1000)

                            Else

                                BarreProAll.Allumer_BttnEuréka(KhronoAllQuest.ElapsedMilliseconds \ 1000)

                            End If

                        End If

                        Aperçu_Recherche()

                        ' With solutions, the solution display gets the elapsed tenths of a
                        ' second. Otherwise, in deep mode with a positive relaunch setting, the
                        ' relaunch display is shown.
                        If LstSol.Count > 0 Then

                            MorfAnt.Afficher_NbrSol(KhronoAllQuest.ElapsedMilliseconds \ 100)

                        Else

                            If My_Settings_RelanceA > 0 And My_Settings_ModeDeepA Then

                                MorfAnt.Afficher_Relance()

                            End If

                        End If

                    Else

                        ' Before Phase_II only the preparation dialog's message is refreshed.
                        ProgressAll.Actu_Mess1(Message_InfoPrepa())

                    End If

                End If

            End If

        End Sub

        ''' <summary>
        ''' A worker error sets StopReChe and is shown in a dialog. Solutions are restored and the
        ''' max-solutions control is refreshed whether or not there was an error. After a forced
        ''' stop, a popup is shown and the handler loops until CTRL_ALT() returns False.
        ''' </summary>
        Private Sub TacheDeFond_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

            If e.Error IsNot Nothing Then

                StopReChe = True

                MonDial_Ok("", e.Error.Message, "", Ico_ExclamaRouge)

            End If

            If MorfAnt IsNot Nothing Then

                MorfAnt.RestitutionDeSol()

            End If

            If MorfCop IsNot Nothing Then

                MorfCop.Rafraichir_UDoMaxSolChe(My_Settings_MaxSolChe)

            End If

            If Arrêt_Forcé Then

                MonDial_PopUp("", LBase.ARRET_FORCED_Txt, "", Ico_Arrêt, 2)

                While CTRL_ALT()

                End While

            End If

        End Sub

        ''' <summary>
        ''' Runs PrepaQuest, and unless it leaves ColBloquée True, PrepaPrest and INIT_VacAdispo;
        ''' only then is VAttribAccess set, so later counts read zone columns from SolTry.KolPln.
        ''' Deep mode restarts ArboriKolDeep_VAD from PremKoall until NumDeSolFound reaches
        ''' My_Settings_MaxSolChe or StopReChe is set. Otherwise ArboriKol_VAD runs once. SolGuard
        ''' runs at the end in both modes.
        ''' </summary>
        Private Sub TacheDeFond_DoWork1(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

            Dim AutoDeeper As Integer = 0

            PrepaQuest()

            If Not ColBloquée Then

                PrepaPrest()

                INIT_VacAdispo()

                VAttribAccess = True

                ' SlowTime is set three seconds ahead on the KhronoAllQuest clock.
                SlowTime = KhronoAllQuest.ElapsedMilliseconds + 3000

                If My_Settings_ModeDeepA Then

                    ' Deep mode starts the since-last-solution time now, and sets the relaunch
                    ' time My_Settings_RelanceA milliseconds ahead on the same clock.
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = KhronoAllQuest.ElapsedMilliseconds

                    LstDeepSolComb.Clear()

                    StartRelance = KhronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA

                    While NumDeSolFound < My_Settings_MaxSolChe And Not StopReChe

                        FullDeep = False

                        ' With AutoDeep each pass takes the next MultiSpeed entry. The counter is
                        ' incremented first, so with 3 entries the passes use indexes 1, 2, 0, 1
                        ' and so on.
                        If My.Settings.AutoDeep Then

                            AutoDeeper += 1

                            My_Settings_SpeedADeep = MultiSpeed(AutoDeeper Mod MultiSpeed.Count)

                        End If

                        ArboriKolDeep_VAD(PremKoall)

                    End While

                Else

                    ArboriKol_VAD(PremKoall)

                End If


                SolGuard()

            End If

        End Sub

        ''' <summary>
        ''' Same sequence as DoWork1, but with the LIT searches and without INIT_VacAdispo, so
        ''' VacAdispo keeps its earlier values.
        ''' </summary>
        Private Sub TacheDeFond_DoWork2(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

            Dim LstLgrsOrigin As New List(Of Stk_Lgr)
            Dim AutoDeeper As Integer = 0

            PrepaQuest()

            If Not ColBloquée Then

                PrepaPrest()

                VAttribAccess = True

                SlowTime = KhronoAllQuest.ElapsedMilliseconds + 3000

                If My_Settings_ModeDeepA Then

                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = KhronoAllQuest.ElapsedMilliseconds

                    LstDeepSolComb.Clear()

                    StartRelance = KhronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA

                    While NumDeSolFound < My_Settings_MaxSolChe And Not StopReChe

                        FullDeep = False

                        If My.Settings.AutoDeep Then

                            ' Same speed rotation as in DoWork1: the first pass uses index 1 Mod
                            ' MultiSpeed.Count.
                            AutoDeeper += 1

                            My_Settings_SpeedADeep = MultiSpeed(AutoDeeper Mod MultiSpeed.Count)

                        End If

                        ArboriKolDeep_LIT(PremKoall)

                    End While

                Else

                    ArboriKol_LIT(PremKoall)

                End If

                SolGuard()

            End If

        End Sub

        ''' <summary>
        ''' Stops a running search by setting StopReChe, requesting cancellation and disposing the
        ''' worker. It then clears TachEnCours and VAttribAccess, so NbrVAttrib matches zone columns
        ''' on LLcPln again. The progress forms are closed and released whether or not a search was
        ''' running.
        ''' </summary>
        Public Sub TacheDeFond_Close()

            If TachEnCours Then

                StopReChe = True

                TacheDeFond.CancelAsync()

                TacheDeFond.Dispose()

                TachEnCours = False
                VAttribAccess = False

            End If

            If BarreProAll IsNot Nothing Then

                BarreProAll.Close()
                BarreProAll = Nothing

            End If

            If ProgressAll IsNot Nothing Then

                ProgressAll.Close()
                ProgressAll = Nothing

            End If


        End Sub


        ''' <summary>
        ''' Resets search counters and the solution list, and rebuilds grid state through the INIT,
        ''' MAJALL, PREPAZON and ACTUALL calls. ColBloquée is cleared just before MisEnKoll; DoWork1
        ''' and DoWork2 read it after this returns and skip the search when it is True.
        ''' </summary>
        Public Sub PrepaQuest()

            TempoBarre = 0

            NumDeSolFound = 0

            INIT_Blocages()

            LstSol.Clear()

            ClignoDeepA = My_Settings_ModeDeepA
            ClignoStartA = False

            IdSolEnCours = 0

            INIT_LLcNoDispAnn()

            AffichExt = True

            MAJALL_Compt()

            PREPAZON_LLcPln()

            ACTUALL_PrsPln(PremKoall, DernKoall)

            INIT_DoublonPrs()

            ' Only when the zone ends before the last cycle column is DeltApporSol set. For each
            ' row it is ComptT at DerColOtt, minus ComptT just after the zone, minus ComptT just
            ' before the cycle; e.g. 20 - 12 - 3 gives 5. Otherwise DeltApporSol keeps its earlier
            ' values.
            If DernKoall < DerColOtt Then

                For Lin As Integer = 0 To LiDAllMax - 1

                    DeltApporSol(Lin) = LLcPln(DerColOtt, Lin).ComptT - LLcPln(DernKoall + 1, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT

                Next

            End If

            INIT_TaskEstAcq()

            ColBloquée = False

            MisEnKoll()

            ' Deep mode empties every DesKol list that exists from 0 to ColMaxAll.
            If My_Settings_ModeDeepA Then

                For K = 0 To ColMaxAll

                    If DesKol(K) IsNot Nothing Then DesKol(K).Clear()

                Next

            End If

            ' ProefA and ProefB define the line ProefA*Col + ProefB, which is 0 at PremKoall and
            ' 100 at DernKoall. E.g. a zone of 10 to 30 gives 5 and -50, so column 20 maps to 50.
            ' A zone of one column or fewer sets both to 0, which avoids dividing by zero.
            If DernKoall > PremKoall Then

                ProefA = 100 / (DernKoall - PremKoall)
                ProefB = -100 * PremKoall / (DernKoall - PremKoall)

            Else

                ProefA = 0
                ProefB = 0

            End If

        End Sub

    End Class

End Module
