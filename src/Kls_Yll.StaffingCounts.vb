' Counts unfilled staffing needs and checks task assignments on the planning grid LLcPln, which
' has one column per time slot and one line per staff member. The zone PremKoyll..DernKoyll is the
' part being searched, and it is compared with the retained range PreColRet..DerColRet and the
' range PreColOtt..DerColOtt. RestAPourv and the checks built on it read the per-column lists of
' open needs in PrsPln. RestAPourv_SurZon gets its zone count by clearing the zone's free cells,
' recomputing PrsPln, counting, then restoring the grid and PrsPln. The file also estimates
' per-line counters (CptVisOtt) and copies, cuts and pastes the selected zone through the shared
' buffer Copie_Zone.
Option Explicit On
Option Strict On
Imports System.Math
Imports OBase

Partial Module BBase
Partial Public Class Kls_Yll

    ''' <summary>
    ''' Rebuilds AllReqPourCyc over the retained range. A ModYVoW column adds the task currently on
    ''' every line, so it adds exactly LiDYllMax entries. Any other column adds one task index per
    ''' declared requirement, found by name.
    ''' </summary>
    Public Sub INIT_AllReqPourCyc()
        AllReqPourCyc.Clear()
        With Me
            For C As Integer = .PreColRet To .DerColRet
                If Klsgnt.lstGnt(.IdGnt_Col(C)).ModYVoW Then
                    For V As Integer = 0 To LiDYllMax - 1
                        AllReqPourCyc.Add(.LLcPln(C, V).IdTask)
                    Next
                Else
                    For R As Integer = 0 To Klsgnt.lstGnt(.IdGnt_Col(C)).NbrDeReq - 1
                        AllReqPourCyc.Add(Klsvac.Index_LstVak(Klsgnt.lstGnt(.IdGnt_Col(C)).PrsReq(R).NomReq))
                    Next
                End If



            Next
        End With
    End Sub
    Public Function RestAPourv_SurZon(ByVal UnVid As Integer) As Integer
        'Recherche si l'effectif peut-être attribué sur la période découpée par colonne à la place d'une ligne existante sans VA ou que l'on peut déplacer.
        'En rupture se fait en VA toujours
        RestAPourv_SurZon = 0
        ' A what-if pass. The zone's grid is saved, its available free cells are emptied, the open
        ' needs are recomputed and counted, and then everything is put back, so the caller sees no
        ' lasting change to LLcPln or PrsPln.
        Dim PreCol As Integer, DerCol As Integer
        Dim V_Conta As Integer, C_Conta As Integer
        '''''''''''''''''''''''''''''''''''''''''''''logique de déplacement?
        For V_Conta = 0 To LiDYllMax - 1
            ' This snapshot of cell tasks has to be taken before the clearing loop below, because
            ' the final restore loop reads from it.
            DgtLib_Back(V_Conta) = DgtLib(V_Conta)
            PreCol = PremKoyll
            DerCol = DernKoyll
            For C_Conta = PreCol To DerCol
                BackPln(C_Conta, V_Conta).IdTask = LLcPln(C_Conta, V_Conta).IdTask
            Next
        Next
        For V_Conta = 0 To LiDYllMax - 1
            PreCol = PremKoyll
            DerCol = DernKoyll
            For C_Conta = PreCol To DerCol
                With LLcPln(C_Conta, V_Conta)
                    ' Only cells that are both available (DDispo) and free (LLibre) become the
                    ' empty task Id_TouVa. Locked cells keep their task, so their needs still
                    ' count as covered.
                    If .DDispo And .LLibre Then .IdTask = Klsvac.Id_TouVa
                End With
            Next
        Next

        For C_Conta = PremKoyll To DernKoyll
            ' The current open-need list is stashed in LastPrs before ACTU_PrsPln overwrites it,
            ' and the stash is copied back at the end.
            LastPrs(C_Conta).Clear()
            LastPrs(C_Conta).AddRange(PrsPln(C_Conta))
            ACTU_PrsPln(C_Conta)
        Next

        ' Counts every remaining occurrence of UnVid across the zone's recomputed need lists. Each
        ' occurrence is one slot the task would still leave unfilled.
        For C_Conta = PremKoyll To DernKoyll
            For V_Conta = 0 To PrsPln(C_Conta).Count - 1
                If PrsPln(C_Conta)(V_Conta) = UnVid Then
                    RestAPourv_SurZon += 1
                End If
            Next
        Next

        For V_Conta = 0 To LiDYllMax - 1
            PreCol = PremKoyll
            DerCol = DernKoyll
            For C_Conta = PreCol To DerCol
                ' Restores the tasks in the original cells. Without this step and the PrsPln
                ' restore below, the emptied zone would leak to later callers.
                LLcPln(C_Conta, V_Conta).IdTask = BackPln(C_Conta, V_Conta).IdTask
            Next
        Next
        For C_Conta = PremKoyll To DernKoyll
            PrsPln(C_Conta).Clear()
            PrsPln(C_Conta).AddRange(LastPrs(C_Conta))
        Next
    End Function
    ''' <summary>
    ''' Estimates how many more placements task UnVid needs. It adds the open needs outside the zone
    ''' to the what-if count inside the zone. It subtracts what each qualified line that is VADonc
    ''' can still take, and adds back what those lines already hold outside the search. The result
    ''' can be zero or negative.
    ''' </summary>
    Public Function RestAPourv(ByVal UnVid As Integer) As Integer
        Dim HMaxGnt As Integer
        Dim V_Conta As Integer, C_Conta As Integer

        RestAPourv = 0
        'PremKoyll : premiere colonne Border max
        For C_Conta = PreColRet To PremKoyll - 1
            For V_Conta = 0 To PrsPln(C_Conta).Count - 1
                If PrsPln(C_Conta)(V_Conta) = UnVid Then RestAPourv += 1
            Next
            'Reste à pourvoire minoré par le différentiel de besoin sur la période
            '=============================================
            If Not Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                ' The cap applies to the running total, not to this column's count alone. For
                ' example, a total of 3 with a column holding 4 open needs and FacultatiMax 2
                ' gives HMaxGnt 2, so the total drops to 2. When HMaxGnt is 0 or less, the total
                ' resets to 0.
                HMaxGnt = PrsPln(C_Conta).Count - Klsgnt.lstGnt(IdGnt_Col(C_Conta)).FacultatiMax
                If HMaxGnt > 0 Then
                    If RestAPourv > HMaxGnt Then RestAPourv = HMaxGnt
                Else
                    RestAPourv = 0
                End If
            End If
        Next
        For C_Conta = DernKoyll + 1 To DerColRet
            For V_Conta = 0 To PrsPln(C_Conta).Count - 1
                If PrsPln(C_Conta)(V_Conta) = UnVid Then RestAPourv += 1
            Next
            'Reste à pourvoire minoré par le différentiel de besoin sur la période
            '=============================================
            If Not Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                HMaxGnt = PrsPln(C_Conta).Count - Klsgnt.lstGnt(IdGnt_Col(C_Conta)).FacultatiMax
                If HMaxGnt > 0 Then
                    If RestAPourv > HMaxGnt Then RestAPourv = HMaxGnt
                Else
                    RestAPourv = 0
                End If
            End If
        Next
        'reste à pourvoire minoré par l'effectif découpé pouvant le faire 
        '================================================================
        RestAPourv += RestAPourv_SurZon(UnVid)

        'reste à pourvoire minoré par l'effectif avec VA déjà pourvut
        '============================================================
        For V_Conta = 0 To LiDYllMax - 1
            ' A qualified line that is not yet VADonc forces the result to 0 and stops the loop,
            ' which also skips adding its own VAttrib_HorRechRet term.
            With Klsdgt.lstDgt(IdDgt_Lin(V_Conta))
                If .AptEst_AcqForCyc(UnVid) Then
                    If VADonc(V_Conta) Then
                        ' The line's aptitude record is found through the task's name. Its
                        ' MaxAptParCyc is treated as the capacity this line can still absorb.
                        RestAPourv -= .VakApt(.IdFromVakApt(Klsvac.LstVak(UnVid).NomVac)).MaxAptParCyc
                    Else
                        RestAPourv = 0
                        Exit For
                    End If
                End If
                ' This term is added for every line scanned, qualified or not. It counts the
                ' placements already fixed outside the search, whether they sit outside the zone
                ' or are locked inside it.
                RestAPourv += VAttrib_HorRechRet(V_Conta, UnVid)
            End With
        Next

    End Function
    ''' <summary>
    ''' Counts the lines whose staff member has acquired the aptitude for UnVid this cycle, whether
    ''' or not the line is free.
    ''' </summary>
    Public Function Compétences_Dispo(ByVal UnVid As Integer) As Integer
        Compétences_Dispo = 0
        For V_Conta As Integer = 0 To LiDYllMax - 1
            If Klsdgt.lstDgt(IdDgt_Lin(V_Conta)).AptEst_AcqForCyc(UnVid) Then Compétences_Dispo += 1
        Next
    End Function
    ''' <summary>
    ''' True as soon as one free line (DgtLib) that is not yet VADonc is qualified for UnVid. It
    ''' stays False when there are no lines.
    ''' </summary>
    Public Function NoVADForAll(ByVal UnVid As Integer) As Boolean
        NoVADForAll = False
        For V_Conta As Integer = 0 To LiDYllMax - 1
            If DgtLib(V_Conta) And Not VADonc(V_Conta) Then
                If Klsdgt.lstDgt(IdDgt_Lin(V_Conta)).AptEst_AcqForCyc(UnVid) Then
                    NoVADForAll = True
                    Exit Function
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' No is an aptitude rank and is converted to a task id first. Only columns that are not
    ''' ModYVoW, outside the zone but inside the retained range, are checked for an open need of
    ''' that task.
    ''' </summary>
    Public Function VacManque_HorRech(ByVal No As Integer) As Boolean
        Dim UnVid As Integer, V_Conta As Integer, C_Conta As Integer
        UnVid = Klsvac.IdAptDansLstVak(No)
        'PremKoyll : premiere colonne Border max
        For C_Conta = PreColRet To PremKoyll - 1
            If Not Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                For V_Conta = 0 To PrsPln(C_Conta).Count - 1
                    If PrsPln(C_Conta)(V_Conta) = UnVid Then
                        VacManque_HorRech = True
                        Exit Function
                    End If
                Next
            End If
        Next
        For C_Conta = DernKoyll + 1 To DerColRet
            If Not Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                For V_Conta = 0 To PrsPln(C_Conta).Count - 1
                    If PrsPln(C_Conta)(V_Conta) = UnVid Then
                        VacManque_HorRech = True
                        Exit Function
                    End If
                Next
            End If
        Next
        VacManque_HorRech = False
    End Function
    ''' <summary>
    ''' Looks for any unmet need outside the zone. A ModYVoW column counts when it has more open
    ''' entries than FacultatiMax allows. Any other column counts as soon as it has a single open
    ''' entry.
    ''' </summary>
    Public Function UneVacManque_HorRech() As Boolean
        Dim C_Conta As Integer
        'PremKoyll : premiere colonne Border max
        For C_Conta = PreColRet To PremKoyll - 1
            If Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                If Klsgnt.lstGnt(IdGnt_Col(C_Conta)).FacultatiMax < PrsPln(C_Conta).Count Then
                    UneVacManque_HorRech = True
                    Exit Function
                End If
            Else
                If PrsPln(C_Conta).Count > 0 Then
                    UneVacManque_HorRech = True
                    Exit Function

                End If
            End If
        Next
        For C_Conta = DernKoyll + 1 To DerColRet
            If Klsgnt.lstGnt(IdGnt_Col(C_Conta)).ModYVoW Then
                If Klsgnt.lstGnt(IdGnt_Col(C_Conta)).FacultatiMax < PrsPln(C_Conta).Count Then
                    UneVacManque_HorRech = True
                    Exit Function
                End If
            Else
                If PrsPln(C_Conta).Count > 0 Then
                    UneVacManque_HorRech = True
                    Exit Function
                End If
            End If
        Next
        UneVacManque_HorRech = False
    End Function
    ''' <summary>
    ''' Starts as True and turns False only when the line holds more placements of aptitude No
    ''' outside the search than its MaxAptParCyc permits. An aptitude not acquired this cycle is
    ''' never checked.
    ''' </summary>
    Public Function HorRechADispOkOne(ByVal Lin As Integer, ByVal No As Integer) As Boolean
        HorRechADispOkOne = True
        With Klsdgt.lstDgt(IdDgt_Lin(Lin))
            If .VakApt(No).AcqPourCyc Then
                If .VakApt(No).MaxAptParCyc < VAttrib_HorRechRet(Lin, Klsvac.IdAptDansLstVak(No)) Then
                    'Non le dingo ne peut faire 3*2 son mini est à 6
                    HorRechADispOkOne = False
                    Exit Function
                End If
            End If
        End With

    End Function
    ''' <summary>
    ''' Applies the HorRechADispOkOne rule to every free line and every aptitude rank from 0 to
    ''' RangDerAct. It stops at the first line that is over its limit.
    ''' </summary>
    Public Function HorRechADispOk() As Boolean
        With Me
            For V_Conta As Integer = 0 To LiDYllMax - 1
                If .DgtLib(V_Conta) Then
                    With Klsdgt.lstDgt(IdDgt_Lin(V_Conta))
                        For N_Conta As Integer = 0 To Klsvac.RangDerAct
                            If .VakApt(N_Conta).AcqPourCyc Then
                                If .VakApt(N_Conta).MaxAptParCyc < VAttrib_HorRechRet(V_Conta, Klsvac.IdAptDansLstVak(N_Conta)) Then
                                    'Non le dingo ne peut faire 3*2 son mini est à 6
                                    HorRechADispOk = False
                                    Exit Function
                                End If
                            End If
                        Next
                    End With
                End If
            Next
        End With
        HorRechADispOk = True
    End Function
    Public Function UneVacRestApourv() As Boolean
        ' AllReqPourCyc is refreshed first so the counts below see the current retained range. If
        ' no task has a positive remainder, the function returns its default False.
        INIT_AllReqPourCyc()
        For vn As Integer = 0 To Klsvac.RangDerAct
            If RestAPourv(Klsvac.IdAptDansLstVak(vn)) > 0 Then
                UneVacRestApourv = True
                Exit Function
            End If
        Next
    End Function
    Public Function RienAPourv() As Boolean
        With Me
            RienAPourv = True
            For N_Conta As Integer = 0 To Klsvac.RangDerAct
                ' Uses And rather than AndAlso, so RestAPourv, including its save and restore of
                ' the zone, runs for every rank even after one has failed.
                RienAPourv = RienAPourv And (RestAPourv(Klsvac.IdAptDansLstVak(N_Conta)) <= 0)

            Next
            RienAPourv = RienAPourv And .HorRechADispOk
        End With
    End Function

    ''' <summary>
    ''' Same test as RienAPourv but stricter: every remainder must be exactly 0, so a negative
    ''' surplus also fails. VB compares before applying And, so each step tests RED = 0.
    ''' </summary>
    Public Function PilAPourv() As Boolean
        Dim RED As Integer
        With Me
            PilAPourv = True
            For N_Conta As Integer = 0 To Klsvac.RangDerAct
                RED = .RestAPourv(Klsvac.IdAptDansLstVak(N_Conta))
                PilAPourv = PilAPourv And RED = 0

            Next
            PilAPourv = PilAPourv And .HorRechADispOk
        End With
    End Function

    ''' <summary>
    ''' True only when every line is VADonc. With no lines at all it returns True.
    ''' </summary>
    Public Function FullVAD() As Boolean
        With Me
            For V_Conta As Integer = 0 To LiDYllMax - 1
                If Not .VADonc(V_Conta) Then Return False
            Next
        End With
        Return True
    End Function
    ''' <summary>
    ''' A negative Lin, such as the -1 returned by Lin_DgtYll when nothing matches, skips the scan
    ''' and yields the default False.
    ''' </summary>
    Public Function VacExist_SurCyc(ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        If Lin > -1 Then
            For C_Conta As Integer = PreColRet To DerColRet
                If LLcPln(C_Conta, Lin).IdTask = UnVid Then Return True
            Next
        End If
    End Function
    ''' <summary>
    ''' True only when task UnVid sits in a locked (not LLibre) cell between preCol and derCol on
    ''' that line.
    ''' </summary>
    Public Function VacBloqued_SurZon_knl(ByVal preCol As Integer, ByVal derCol As Integer, ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        For C_Conta As Integer = preCol To derCol
            If LLcPln(C_Conta, Lin).IdTask = UnVid Then
                If Not LLcPln(C_Conta, Lin).LLibre Then Return True
            End If
        Next
    End Function
    Public Function VacExist_SurZon_knl(ByVal preCol As Integer, ByVal derCol As Integer, ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        For C_Conta As Integer = preCol To derCol
            If LLcPln(C_Conta, Lin).IdTask = UnVid Then Return True
        Next
    End Function
    Public Function VacExist_SurZon(ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        If Lin > -1 Then
            Return VacExist_SurZon_knl(PremKoyll, DernKoyll, Lin, UnVid)
        End If
    End Function
    ''' <summary>
    ''' Covers the retained range minus the zone, as the two strips on either side of it. Or
    ''' evaluates both scans every time.
    ''' </summary>
    Public Function VacExist_HorZon(ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        If Lin > -1 Then
            Return VacExist_SurZon_knl(PreColRet, PremKoyll - 1, Lin, UnVid) Or
                VacExist_SurZon_knl(DernKoyll + 1, DerColRet, Lin, UnVid)
        End If
    End Function
    ''' <summary>
    ''' Finds placements the zone search cannot move: those outside the zone, plus locked ones
    ''' inside it.
    ''' </summary>
    Public Function ExistVAttrib_HorRech(ByVal Lin As Integer, ByVal UnVid As Integer) As Boolean
        If Lin > -1 Then
            Return VacExist_SurZon_knl(PreColRet, PremKoyll - 1, Lin, UnVid) Or
                VacExist_SurZon_knl(DernKoyll + 1, DerColRet, Lin, UnVid) Or
                VacBloqued_SurZon_knl(PremKoyll, DernKoyll, Lin, UnVid)
        End If
    End Function
    ''' <summary>
    ''' Counts cells holding UnVid on line Lin. When VAttribAccess is set, the zone columns are read
    ''' from the candidate SolTry.KolPln at absolute column v instead of the grid. In that case the
    ''' whole zone is always counted, whatever ColDeb and ColFin are.
    ''' </summary>
    Private Function NbrVAttrib(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        NbrVAttrib = 0
        If Lin > -1 Then
            If VAttribAccess Then
                For v As Integer = ColDeb To PremKoyll - 1
                    If LLcPln(v, Lin).IdTask = UnVid Then NbrVAttrib += 1
                Next
                For v As Integer = PremKoyll To DernKoyll
                    If SolTry.KolPln(v, Lin) = UnVid Then NbrVAttrib += 1
                Next
                For v As Integer = DernKoyll + 1 To ColFin
                    If LLcPln(v, Lin).IdTask = UnVid Then NbrVAttrib += 1
                Next
            Else
                For v As Integer = ColDeb To ColFin
                    If LLcPln(v, Lin).IdTask = UnVid Then NbrVAttrib += 1
                Next
            End If
        End If
    End Function
    Public Function VAttrib_SurCyc(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return NbrVAttrib(PreColOtt, DerColOtt, Lin, UnVid)
    End Function
    Public Function VAttrib_SurCycRet(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid)
    End Function
    Public Function VAttrib_SurZon(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return NbrVAttrib(PremKoyll, DernKoyll, Lin, UnVid)
    End Function
    Public Function VAttribAll_SurZon(ByVal UnVid As Integer) As Integer
        VAttribAll_SurZon = 0
        For V_Conta As Integer = 0 To LiDYllMax - 1
            VAttribAll_SurZon += VAttrib_SurZon(V_Conta, UnVid)
        Next

    End Function
    ''' <summary>
    ''' This is a difference of two counts, so it equals the count outside the zone only when the
    ''' zone lies inside PreColOtt..DerColOtt.
    ''' </summary>
    Public Function VAttrib_HorZon(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return VAttrib_SurCyc(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
    End Function
    Public Function VAttrib_HorZonRet(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return VAttrib_SurCycRet(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
    End Function
    Public Function VAttrib_BloqSurZon(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        VAttrib_BloqSurZon = 0
        For C_Conta As Integer = PremKoyll To DernKoyll
            If LLcPln(C_Conta, Lin).IdTask = UnVid Then
                If Not LLcPln(C_Conta, Lin).LLibre Then VAttrib_BloqSurZon += 1
            End If
        Next
    End Function
    ''' <summary>
    ''' Placements that stay fixed during the search: those outside the zone plus the locked ones
    ''' inside it.
    ''' </summary>
    Public Function VAttrib_HorRech(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return VAttrib_HorZon(Lin, UnVid) + VAttrib_BloqSurZon(Lin, UnVid)
    End Function
    Public Function VAttrib_HorRechRet(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
        Return VAttrib_HorZonRet(Lin, UnVid) + VAttrib_BloqSurZon(Lin, UnVid)
    End Function
    ''' <summary>
    ''' For a ModYVoW column, sums the largest HTCompta values, taking NbrDeReq - FacultatiMin of
    ''' them greedily. For example, values 120, 90 and 60 with FacultatiMin 1 give 120 + 90 = 210.
    ''' Other columns sum all their requirements.
    ''' </summary>
    Public Function HMaxReq(ByVal Col As Integer) As Integer
        HMaxReq = 0
        Dim LstVaC As New List(Of Integer)
        Dim PlusGd As Integer
        Dim Pos_Gd As Integer
        With Klsgnt.lstGnt(IdGnt_Col(Col))
            If .ModYVoW Then
                For N_Conta As Integer = 0 To .NbrDeReq - 1
                    LstVaC.Add(Klsvac.Index_LstVak(.PrsReq(N_Conta).NomReq))
                Next
                For C_Conta As Integer = 1 To .NbrDeReq - .FacultatiMin
                    PlusGd = 0
                    Pos_Gd = 0
                    For V_Conta As Integer = 0 To LstVaC.Count - 1
                        ' PlusGd starts at 0, so a requirement whose HTCompta is 0 or less is
                        ' never picked. A pick then adds 0 and removes index 0.
                        If Klsvac.LstVak(LstVaC(V_Conta)).HTCompta > PlusGd Then
                            PlusGd = Klsvac.LstVak(LstVaC(V_Conta)).HTCompta
                            Pos_Gd = V_Conta
                        End If
                    Next
                    HMaxReq += PlusGd
                    If LstVaC.Count > 0 Then LstVaC.RemoveAt(Pos_Gd)
                Next
            Else
                For V_Conta As Integer = 0 To .NbrDeReq - 1
                    HMaxReq += Klsvac.LstVak(Klsvac.Index_LstVak(.PrsReq(V_Conta).NomReq)).HTCompta
                Next
            End If
        End With
    End Function
    Public Function Cpt_MaxReqSurZon(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
        Cpt_MaxReqSurZon = 0
        For C_Conta As Integer = PreCol To DerCol
            Cpt_MaxReqSurZon += HMaxReq(C_Conta)
        Next
    End Function
    ''' <summary>
    ''' Finds the first column whose line-0 cell belongs to block IdBloc, then sums HMaxReq over
    ''' EcarKren columns starting there. If no column matches, PreCol stays 0.
    ''' </summary>
    Public Function Cpt_MaxReqPourDay(ByVal IdBloc As Integer) As Integer
        Cpt_MaxReqPourDay = 0
        Dim PreCol As Integer
        For Col As Integer = 0 To ColMaxYll
            If LLcPln(Col, 0).RefCll.IdBlc = IdBloc Then
                PreCol = Col
                Exit For
            End If
        Next
        Cpt_MaxReqPourDay = Cpt_MaxReqSurZon(PreCol, PreCol + EcarKren - 1)
    End Function
    ''' <summary>
    ''' The mirror of HMaxReq. It sums the NbrDeReq - FacultatiMax smallest HTCompta values, so
    ''' values 120, 90 and 60 with FacultatiMax 2 give 60. Here 10000 is the starting minimum for
    ''' each pick.
    ''' </summary>
    Public Function HMinReq(ByVal Col As Integer) As Integer
        HMinReq = 0
        Dim LstVaC As New List(Of Integer)
        Dim PlusPet As Integer
        Dim Pos_Gd As Integer
        With Klsgnt.lstGnt(IdGnt_Col(Col))
            If .ModYVoW Then
                For N_Conta As Integer = 0 To .NbrDeReq - 1
                    LstVaC.Add(Klsvac.Index_LstVak(.PrsReq(N_Conta).NomReq))
                Next
                For C_Conta As Integer = 1 To .NbrDeReq - .FacultatiMax
                    PlusPet = 10000
                    Pos_Gd = 0
                    For V_Conta As Integer = 0 To LstVaC.Count - 1
                        If Klsvac.LstVak(LstVaC(V_Conta)).HTCompta < PlusPet Then
                            PlusPet = Klsvac.LstVak(LstVaC(V_Conta)).HTCompta
                            Pos_Gd = V_Conta
                        End If
                    Next
                    HMinReq += PlusPet
                    If LstVaC.Count > 0 Then LstVaC.RemoveAt(Pos_Gd)
                Next
            Else
                For V_Conta As Integer = 0 To .NbrDeReq - 1
                    HMinReq += Klsvac.LstVak(Klsvac.Index_LstVak(.PrsReq(V_Conta).NomReq)).HTCompta
                Next
            End If
        End With
    End Function
    Public Function Cpt_MinReqSurZon(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
        Cpt_MinReqSurZon = 0
        For C_Conta As Integer = PreCol To DerCol
            Cpt_MinReqSurZon += HMinReq(C_Conta)
        Next
    End Function
    Public Function Cpt_MinReqPourDay(ByVal IdBloc As Integer) As Integer
        Cpt_MinReqPourDay = 0
        Dim PreCol As Integer
        For Col As Integer = 0 To ColMaxYll
            If LLcPln(Col, 0).RefCll.IdBlc = IdBloc Then
                PreCol = Col
                Exit For
            End If
        Next
        Cpt_MinReqPourDay = Cpt_MinReqSurZon(PreCol, PreCol + EcarKren - 1)

    End Function
    ''' <summary>
    ''' Covers PreColOtt up to DernKoyll. If DernKoyll falls outside the PreColOtt..DerColOtt range,
    ''' it covers up to DerColOtt instead.
    ''' </summary>
    Public Function Cpt_AllReqPourShared() As Integer
        'Calcul du besoin total à couvrir avec des lignes shared, c-à-d : somme des effectifs plus somme des positions marquées Bloquées
        Cpt_AllReqPourShared = 0
        With Me
            Dim preCol As Integer = .PreColOtt
            Dim derCol As Integer = DernKoyll
            If derCol < .PreColOtt Or derCol > .DerColOtt Then derCol = .DerColOtt
            'Un affluence = un equivalent...
            For C_Conta As Integer = preCol To derCol
                With Klsgnt.lstGnt(.IdGnt_Col(C_Conta))
                    If .ModYVoW Then
                        '7 equiv * (20 + 2) / 2 = 70
                        Cpt_AllReqPourShared = CInt(Cpt_AllReqPourShared + Round((HMaxReq(C_Conta) + HMinReq(C_Conta)) / 2))
                    Else
                        For R_Conta As Integer = 0 To .NbrDeReq - 1
                            Cpt_AllReqPourShared += Klsvac.LstVak(Klsvac.Index_LstVak(.PrsReq(R_Conta).NomReq)).HTCompta
                        Next
                    End If

                End With
            Next

            ' Work already planned on lines that are not shared is taken off the total, which
            ' leaves only the demand the shared (DgtLib) lines must cover. Empty Id_TouVa cells
            ' are skipped.
            For V_Conta As Integer = 0 To LiDYllMax - 1
                If Not DgtLib(V_Conta) Then
                    For C_Conta As Integer = preCol To derCol
                        With .LLcPln(C_Conta, V_Conta)
                            If .Planif And .IdTask <> Klsvac.Id_TouVa Then Cpt_AllReqPourShared -= Klsvac.LstVak(.IdTask).HTCompta
                        End With
                    Next
                End If
            Next
        End With

    End Function
    ''' <summary>
    ''' Starts from the day's minimum need and subtracts each free line's daily maximum, for staff
    ''' found in the block (Contient returns -1 when absent). Negating the result gives capacity
    ''' minus need: a positive value is a surplus.
    ''' </summary>
    Public Function Cpt_SurplusPourDay(ByVal IdBloc As Integer) As Integer
        'La méthode utilisée permet aller sur n'importe ligne en précisant IdBloc.
        Cpt_SurplusPourDay = Cpt_MinReqPourDay(IdBloc)
        With Me
            For c As Integer = 0 To LiDYllMax - 1
                If .DgtLib(c) Then
                    Dim Idx As Integer = KlsByk.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(.IdDgt_Lin(c)))
                    If Idx > -1 Then Cpt_SurplusPourDay -= KlsByk.TabBlc(IdBloc).MaxMnsJournalier(Idx)
                End If
            Next
        End With
        Return -Cpt_SurplusPourDay
    End Function
    ''' <summary>
    ''' Maximum need for the day minus the daily minimums of the free staff in the block. A positive
    ''' value means even the minimum shifts leave demand uncovered.
    ''' </summary>
    Public Function Cpt_DeficitPourDay(ByVal IdBloc As Integer) As Integer
        'La méthode utilisée permet aller sur n'importe ligne en précisant IdBloc.
        Cpt_DeficitPourDay = Cpt_MaxReqPourDay(IdBloc)
        With Me
            Dim Idx As Integer
            For c As Integer = 0 To LiDYllMax - 1
                If .DgtLib(c) Then
                    Idx = KlsByk.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(.IdDgt_Lin(c)))
                    If Idx > -1 Then Cpt_DeficitPourDay -= KlsByk.TabBlc(IdBloc).MinMnsJournalier(Idx)
                End If
            Next
        End With
    End Function
    ''' <summary>
    ''' Divides the shared demand evenly among the free lines. CInt rounds halves to even, so 135 /
    ''' 2 = 67.5 gives 68. With no free lines it returns 0 and skips the division.
    ''' </summary>
    Public Function Cpt_Shared() As Integer
        Cpt_Shared = 0
        For L As Integer = 0 To LiDYllMax - 1
            If DgtLib(L) Then Cpt_Shared += 1
        Next
        If Cpt_Shared > 0 Then
            Return CInt(Cpt_AllReqPourShared() / Cpt_Shared)
        Else
            Return 0
        End If

    End Function
    Public Sub CptVisOtt_EstCptLinear()
        With Me
            ' An empty PreColOtt..DerColOtt range would make the divisor below 0 or negative, so
            ' the method returns with nothing changed.
            If .DerColOtt < .PreColOtt Then Exit Sub
            .ModShared = False
            .Zérotage = False
            For V_Conta As Integer = 0 To LiDYllMax - 1
                ' Prorates CptReturn by the share of the range's columns that end at DernKoyll.
                ' For example, 4 of 10 columns with CptReturn 600 gives 240. The ComptT difference
                ' then adds what the grid records after DernKoyll.
                .CptVisOtt(V_Conta) = CInt((DernKoyll - .PreColOtt + 1) / (.DerColOtt - .PreColOtt + 1) * .CptReturn(V_Conta))
                .CptVisOtt(V_Conta) += (.LLcPln(.DerColOtt, V_Conta).ComptT - .LLcPln(DernKoyll, V_Conta).ComptT)
            Next
        End With
    End Sub
    Public Sub CptVisOtt_EstCptShared()
        With Me
            .Zérotage = False
            .ModLinear = False
            Dim [Shared] As Integer = .Cpt_Shared()
            For V_Conta As Integer = 0 To LiDYllMax - 1
                ' Every line gets the same even share from Cpt_Shared, plus its own grid counter
                ' after DernKoyll.
                .CptVisOtt(V_Conta) = [Shared] + (.LLcPln(.DerColOtt, V_Conta).ComptT - .LLcPln(DernKoyll, V_Conta).ComptT)
            Next
        End With
    End Sub
    Public Sub CptVisOtt_Return()
        With Me
            .Zérotage = False
            .ModLinear = False
            .ModShared = False
            For V_Conta As Integer = 0 To LiDYllMax - 1
                ' Brings back the saved counters and clears all three estimation modes.
                .CptVisOtt(V_Conta) = .CptReturn(V_Conta)
            Next
        End With
    End Sub
    Public Function VisOtt_isCompOtt(ByVal Lin As Integer) As Boolean
        With Me
            ' CompOttYll is turned into minutes before comparing. For example, 35 h 30 gives 35 *
            ' 60 + 30 = 2130.
            Return (.CptVisOtt(Lin) = Klsdgt.lstDgt(.IdDgt_Lin(Lin)).CompOttYll.hr * 60 + Klsdgt.lstDgt(.IdDgt_Lin(Lin)).CompOttYll.mn)
        End With
    End Function

    Public Sub CptVisOtt_EstCompOtt(ByVal Lin As Integer)
        With Me
            Dim CompOtt As Stk_Dgt = Klsdgt.lstDgt(.IdDgt_Lin(Lin))
            .CptVisOtt(Lin) = CompOtt.CompOttYll.hr * 60 + CompOtt.CompOttYll.mn
            ' CptReturn is also set, so a later CptVisOtt_Return keeps this value instead of the
            ' old one.
            .CptReturn(Lin) = .CptVisOtt(Lin)
        End With
    End Sub
    Public Sub ZérotagEst()
        'Contrôle sur l'horaire remplis par des -17:00
        With Me
            .Zérotage = True
            For L As Integer = 0 To LiDYllMax - 1
                ' The first = assigns and the second compares. Once a line fails, the If guard
                ' keeps Zérotage False for the rest. The index PreColOtt - 1 requires PreColOtt to
                ' be at least 1.
                If .Zérotage Then .Zérotage = .CptVisOtt(L) = (.LLcPln(.DerColOtt, L).ComptT - .LLcPln(.PreColOtt - 1, L).ComptT)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Refills the caller's list in place, turning any negative entry into the empty task Id_TouVa
    ''' and keeping the order and the count.
    ''' </summary>
    Public Sub IniKol_ParLst(ByRef CopLst As List(Of Integer), ByVal LstPrs As List(Of Integer))
        CopLst.Clear()
        For la As Integer = 0 To LstPrs.Count - 1
            If LstPrs(la) < 0 Then
                CopLst.Add(Klsvac.Id_TouVa)
            Else
                CopLst.Add(LstPrs(la))
            End If
        Next

    End Sub
    Public Function PEC_VakApt(ByVal No As Integer) As Boolean
        PEC_VakApt = False
        With Me
            For L As Integer = 0 To LiDYllMax - 1
                If Klsdgt.lstDgt(.IdDgt_Lin(L)).VakApt(No).AcqPourCyc Then
                    Return True
                End If
            Next
        End With
    End Function
    ''' <summary>
    ''' True when the zone is selected for a reset: ReadyForReset is set, and either ReturnToBack is
    ''' requested or no backup is ready.
    ''' </summary>
    Public Function ZoneSelect_Only() As Boolean
        With Me
            Return (.ReturnToBack Or Not .BackIsReady) And .ReadyForReset
        End With
    End Function

    ''' <summary>
    ''' Matches on day, month and year only, so the time of day is ignored. The first matching
    ''' column wins, and -1 means no match.
    ''' </summary>
    Public Function ColonneDuJour(ByVal CeJour As Date) As Integer
        ColonneDuJour = -1
        For Col As Integer = 0 To ColMaxYll
            If Hrs_Pln(Col).Day = CeJour.Day And Hrs_Pln(Col).Month = CeJour.Month And Hrs_Pln(Col).Year = CeJour.Year Then
                ColonneDuJour = Col
                Exit For
            End If
        Next
    End Function

    Public Function Lin_DgtYll(ByRef RefDgt As Stk_Dgt) As Integer
        For V_Conta As Integer = 0 To LiDYllMax - 1
            If IdDgt_Lin(V_Conta) = RefDgt.IdLst Then Return V_Conta
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Order-sensitive: lists with the same elements in a different order are not equal.
    ''' </summary>
    Public Function ListEgales(ByRef Prs1 As List(Of Integer), ByRef Prs2 As List(Of Integer)) As Boolean
        If Prs1.Count = Prs2.Count Then
            For v As Integer = 0 To Prs1.Count - 1
                If Prs1(v) <> Prs2(v) Then Return False
            Next
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The solution's columns are relative, so grid column C reads solution column C - PremColSol.
    ''' Only free cells take the solution's task, but CalculCompt_r runs on every cell of the free
    ''' lines, locked ones included.
    ''' </summary>
    Public Sub Import_CaraSol(ByRef ISol As Stk_Sol, ByVal PremColSol As Integer, ByVal DernColSol As Integer)
        With Me
            For L As Integer = 0 To LiDYllMax - 1
                If .DgtLib(L) Then
                    For C_Conta As Integer = PremColSol To DernColSol
                        If .LLcPln(C_Conta, L).LLibre Then
                            .LLcPln(C_Conta, L).IdTask = ISol.KolPln(C_Conta - PremColSol, L)
                        End If
                        .CalculCompt_r(C_Conta, L, .LLcPln(C_Conta, L).IdTask)
                    Next
                End If
            Next
        End With
    End Sub
    Public Sub Copier_ZoneSelect()
        With Me
            ' ReDim without Preserve drops the previous copy. NbrColZone is the highest column
            ' offset, which is the width minus one, so the loops below run from 0 to NbrColZone
            ' inclusive.
            ReDim Copie_Zone(DernKoyll - PremKoyll, LiDYllMax)
            NbrColZonAnt = NbrColZone
            NbrColZone = DernKoyll - PremKoyll
            For L As Integer = 0 To LiDYllMax - 1
                For Col As Integer = 0 To NbrColZone
                    With .LLcPln(PremKoyll + Col, L)
                        ' Unplanned cells, and locked cells when SaufBloqued is set, go into the
                        ' buffer as empty cells, so pasting them later clears the target.
                        If Not .Planif Or (Not .LLibre And SaufBloqued) Then
                            Copie_Zone(Col, L).Reset()
                        Else
                            Copie_Zone(Col, L).InitParLLc(LLcPln(PremKoyll + Col, L))
                        End If
                    End With
                Next
            Next
        End With
    End Sub
    Public Sub Couper_ZoneSelect()
        With Me
            ReDim Copie_Zone(DernKoyll - PremKoyll, LiDYllMax)
            NbrColZonAnt = NbrColZone
            NbrColZone = DernKoyll - PremKoyll
            For L As Integer = 0 To LiDYllMax - 1
                For Col As Integer = 0 To NbrColZone
                    With .LLcPln(PremKoyll + Col, L)
                        If Not .Planif Or (Not .LLibre And SaufBloqued) Then
                            Copie_Zone(Col, L).Reset()
                        Else
                            Copie_Zone(Col, L).InitParLLc(LLcPln(PremKoyll + Col, L))
                            ' Only the cells actually copied are cleared from the grid. Cells
                            ' skipped by the test above stay as they are.
                            LLcPln(PremKoyll + Col, L).ResetAll()
                        End If
                    End With
                Next
            Next
            ' The cycle check runs once after the whole cut rather than per cell.
            .ContrôlCyc(.PreColOtt, .DerColOtt)
        End With
    End Sub
    Public Sub Coller_ZoneSelect()
        With Me
            Dim N_ZoneSelect As Integer
            ' Clips the paste to the current zone. For example, a copy with offsets 0..4 pasted
            ' into a zone 3 columns wide (DernKoyll - PremKoyll = 2) writes only offsets 0..2.
            If PremKoyll + NbrColZone > DernKoyll Then
                N_ZoneSelect = DernKoyll - PremKoyll
            Else
                N_ZoneSelect = NbrColZone
            End If

            For L As Integer = 0 To LiDYllMax - 1
                If .DgtLib(L) Then
                    For Col As Integer = 0 To N_ZoneSelect
                        With .LLcPln(PremKoyll + Col, L)
                            ' Only free lines and planned cells receive buffer content. Other
                            ' cells keep their task.
                            If .Planif Then .InitParLLt(Copie_Zone(Col, L))
                        End With
                    Next
                End If
            Next
            .ContrôlCyc(.PreColOtt, .DerColOtt)
        End With
    End Sub
End Class
End Module
