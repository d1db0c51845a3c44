' Decides whether a task can go into a planning cell, checks the overflow, band and rest rules
' around a cell, and keeps each column's list of outstanding required tasks in step with the grid.
' MAJ_LLCLL is the entry point for one placement. It consults the cell filter, the person's
' qualification, PrsPln, ComptColOk_m and EstOffBan, asks the user when a rule blocks, writes an
' accepted task into the cell and into its stored block cell, then rebuilds PrsPln for the column
' through ACTU_PrsPln. PrsPln and PrsTry are built by copying a column's requirements and then
' removing one entry per task already placed, so each Init step must run before its Maj step.
' EstOffBan shows a dialog for the first broken rule, while EstOffBan_v and the EstOffBanSol pair
' test silently; TheoQuotaMax/Min and the Flex functions summarise requirement totals and flexible
' columns across a column range.
Imports System.Numerics

Partial Module OBase

    Partial Public Class Cls_ALL

        '****************************************************************
        Public Function MAJ_LLCLL(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer, ByVal CellDep_Externe As Boolean) As Boolean
            ' Tries to put task NouVid into cell (Col, Lin) and returns whether it was placed.
            ' CellDep_Externe marks a placement coming from outside the grid: it suppresses the
            ' information dialogs and, when accepted, turns the cell into a forced external one.
            ' Passing the task the cell already holds changes nothing and returns False, though
            ' PrsPln is still rebuilt at the end.
            Dim Accepte As Boolean = False
            ' Set when EstOffBan or ComptColOk_m forbids the task; it starts False, and only the
            ' external path below reads it, to choose between asking the user and accepting
            ' outright.
            Dim Empeche As Boolean
            Dim EtaitExterne As Boolean
            With LLcPln(Col, Lin)
                ' Captured before any flag changes, so the deficit/surplus refresh at the end also
                ' runs when an external cell is cleared or replaced.
                EtaitExterne = .Externe
                If .IdTask <> NouVid Then
                    ' Clearing the cell (Id_TouVa) or writing into an unavailable cell is accepted
                    ' without any rule check.
                    If NouVid = ClsVac.Id_TouVa Or Not .DDispo Then
                        ' The outgoing task goes back into the column's outstanding list only if
                        ' it had consumed a requirement, that is, the cell was available and not
                        ' forced.
                        If .DDispo And Not .Forced Then
                            PrsPln(Col).Add(.IdTask)
                        End If
                        ' Leaving a forced cell drops both the forced and the external marks, so
                        ' the incoming task is judged under the normal rules afterwards.
                        If .Forced Then
                            .Forced = False
                            .Externe = False
                        End If
                        Accepte = True
                    Else
                        ' SanFiltre is the cell's own filter. When it rejects the task, only the
                        ' notice in the Else is shown here; later, a non-external caller gets no
                        ' force prompt, because that prompt also requires SanFiltre.
                        If .SanFiltre(NouVid) Then
                            ' Normal path: the person on this line is qualified for the task, or
                            ' the cell does not enforce qualification (CRespect), and the cell is
                            ' not forced.
                            If (ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForPln(NouVid) Or Not LLcPln(Col, Lin).CRespect) And Not .Forced Then
                                If PrsPln(Col).Contains(NouVid) Then
                                    ' ComptColOk_m must pass before the sequence and rest rules
                                    ' are tried; when it fails, EstOffBan is still called below
                                    ' only for its dialog and its result is ignored.
                                    If ComptColOk_m(Col, Lin, NouVid) Then
                                        If EstOffBan(Col, Lin, NouVid) Then
                                            Empeche = True
                                        Else
                                            Accepte = True
                                        End If
                                    Else
                                        Empeche = True
                                        EstOffBan(Col, Lin, NouVid)
                                    End If
                                Else
                                    ' The task is not required in this column: a notice is shown,
                                    ' then Empeche records whether a rule would also block. VB's
                                    ' Or evaluates both sides, so EstOffBan and ComptColOk_m both
                                    ' run and may each show a dialog.
                                    If Not CellDep_Externe Then
                                        MonDial_Ok("", "[ " & ClsVac.lstVac(NouVid).NomVac & " ] " & LBase.N_est_pas_requise_Txt & JrsPln(Col).ToString("dddd d MMMM yyyy."), "", EmOrang())
                                    End If
                                    Empeche = EstOffBan(Col, Lin, NouVid) Or Not ComptColOk_m(Col, Lin, NouVid)
                                End If
                            Else
                                ' Unqualified person or forced cell. For an unforced cell the user
                                ' is told why the task does not fit. The hint sign is offered only
                                ' while the task is still required; otherwise the "not required"
                                ' line is added instead.
                                If Not .Forced Then
                                    If Not CellDep_Externe Then
                                        Dim MsgInad As String = "[ " & ClsVac.lstVac(NouVid).NomVac & " ] " & LBase.Ne_convient_pas_pour_Txt & ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & "."
                                        If PrsPln(Col).Contains(NouVid) Then
                                            MonDial_Ok_Sign("", MsgInad, "💡", LBase.Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang())
                                        Else
                                            Dim MsgNonReq As String = "[ " & ClsVac.lstVac(NouVid).NomVac & " ] " & LBase.N_est_pas_requise_Txt & JrsPln(Col).ToString("dddd d MMMM yyyy.")
                                            MonDial_Ok("", MsgInad, MsgNonReq, EmoRouge())
                                        End If
                                    End If
                                End If
                                ' Both checks run here too. A forced cell that breaks no rule is
                                ' accepted directly, since forcing already bypasses the
                                ' qualification test.
                                Empeche = EstOffBan(Col, Lin, NouVid) Or Not ComptColOk_m(Col, Lin, NouVid)
                                If Not Empeche And .Forced Then
                                    Accepte = True
                                End If
                            End If
                        Else
                            MonDial_Ok("", LBase.Le_filtre_Cellule_empêche_Txt & " [ " & ClsVac.lstVac(NouVid).NomVac & " ]", "", EmOrang())
                        End If

                        ' Second chance: a task refused above can still be kept, either by the
                        ' user's confirmation or by an external placement.
                        If Not Accepte Then
                            ' The cell is already forced but not external: the user only confirms,
                            ' and the cell's flags stay as they are.
                            If .Forced And Not .Externe Then
                                Accepte = MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question)
                            Else
                                ' An external placement is accepted silently unless a rule blocked
                                ' it, in which case the user confirms. On acceptance the cell
                                ' becomes forced and external, its filter value FiltraV is reset
                                ' to 0, and LLibre and CoBloq are set.
                                If CellDep_Externe Then
                                    If Empeche Then
                                        Accepte = MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question)
                                    Else
                                        Accepte = True
                                    End If
                                    If Accepte Then
                                        .Forced = True
                                        .Externe = True
                                        .FiltraV = 0
                                        .LLibre = True
                                        .CoBloq = True
                                    End If
                                Else
                                    ' Internal placement that passes the filter: a still-required
                                    ' task only needs confirmation, while any other task must be
                                    ' forced; forcing also asks whether the task is external.
                                    If .SanFiltre(NouVid) Then
                                        If PrsPln(Col).Contains(NouVid) Then
                                            If MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                                                Accepte = True
                                            End If
                                        Else
                                            If MonDial_OuiNon("", LBase.VoulezVous_Forcer_Txt, "", Ico_Question) Then
                                                Accepte = True
                                                .Forced = True
                                                .FiltraV = 0
                                                If MonDial_OuiNon("", LBase.La_Tâche_Est_elle_Externe_Txt, "", Ico_Question) Then
                                                    .Externe = True
                                                Else
                                                    .Externe = False
                                                End If
                                                .LLibre = True
                                                .CoBloq = True
                                            Else
                                                ' Declining to force leaves the task out and clears
                                                ' the external mark.
                                                .Externe = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With

            If Accepte Then
                ' An external placement is always stored as forced. Externe is set only when the
                ' cell was not forced before, so a forced internal cell that the user chose to
                ' keep stays internal.
                If CellDep_Externe Then
                    With LLcPln(Col, Lin)
                        If Not .Forced Then
                            .Externe = True
                        End If
                        .Forced = True
                        .FiltraV = 0
                        .LLibre = True
                        .CoBloq = True
                    End With
                End If
                ' The persistent block cell is updated and saved only outside a solver run
                ' (SolutEnCours) and a temporary plan (PlanTempo). RefCll maps the grid cell to
                ' its block, column and line in ClsBlp.
                If Not SolutEnCours And Not PlanTempo Then
                    With LLcPln(Col, Lin).RefCll
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(NouVid).NomVac
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(Col, Lin).Forced
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = LLcPln(Col, Lin).Externe
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = LLcPln(Col, Lin).DDispo
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = LLcPln(Col, Lin).FiltraV
                        ClsBlp.Enreg_Bloc(.IdBlc)
                    End With
                End If
                ' IdTask is written after the block save; the current-cell position and the
                ' displayed zone then follow the new cell.
                LLcPln(Col, Lin).IdTask = NouVid
                ColCellEC = Col
                LinCellEC = Lin
                Rafraichir_LLcZon(Col, Lin)
            End If

            ' Runs whether or not the task was accepted, so PrsPln is rebuilt from the grid (INIT
            ' then MAJ) after every call.
            ACTU_PrsPln(Col)

            ' Only a cell that was external before the call triggers these refreshes; the group
            ' min/max refresh also requires the parameter form's ParEnCours to be 25.
            If EtaitExterne Then
                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_DeficEtSurplus(True)
                End If
                If FormPar IsNot Nothing Then
                    If FormPar.ParEnCours = 25 Then
                        FormPar.Rafraichir_GroupMaxMin(FormPar.LastIdComboBlq)
                    End If
                End If
            End If

            Return Accepte
        End Function
        '****************************************************************

        Public Function HReportExist() As Boolean
            ' Returns True as soon as one requirement of the block's last column (DerColOtt) names
            ' a task with HTReport above zero. Names that Index_LstVac cannot resolve (-1) are
            ' skipped, and an empty requirement list gives False.
            Dim IdVac As Integer
            With ClsVac
                For iR As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(ClsBlp.DerColOtt)).NbrDeReq - 1
                    IdVac = .Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ClsBlp.DerColOtt)).PrsReq(iR).NomReq)
                    If IdVac > -1 Then
                        If .lstVac(IdVac).HTReport > 0 Then
                            Return True
                        End If
                    End If
                Next
            End With
            Return False
        End Function

        '****************************************************************
        Public Sub INIT_PrsPln(ByVal Col As Integer)
            ' Refills PrsPln(Col) with one task index per requirement entry of the column's Gnt,
            ' in requirement order. A task required twice appears twice, so each placed copy
            ' consumes one entry in MAJ_PrsPln. Example: requirements A, A, B give the indices of
            ' [A, A, B].
            PrsPln(Col).Clear()
            For iR As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsPln(Col).Add(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(Col)).PrsReq(iR).NomReq))
            Next
        End Sub 'INIT_PrsPln
        '*********************************************************************************************

        '*********************************************************************************************
        Public Function TheoQuotaMax(ByVal IdApt As Integer) As Integer
            ' Sums, over columns PremKoall to DernKoall, the Requis count of task IdApt in each
            ' column's VacPrs list. Only the first matching entry among positions 0 to RangDerAct
            ' counts in each column. Example: Requis 2 in one column and 3 in another give 5;
            ' columns without the task add nothing.
            Dim PrevTheoQuot As Integer = 0
            For ImCol As Integer = PremKoall To DernKoall

                For LgVac As Integer = 0 To ClsVac.RangDerAct
                    If IdApt = ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ImCol)).VacPrs(LgVac).NomPrs) Then
                        PrevTheoQuot = PrevTheoQuot + ClsGnt.lstGnt(IdGnt_Col(ImCol)).VacPrs(LgVac).Requis
                        Exit For
                    End If
                Next LgVac
            Next ImCol
            Return PrevTheoQuot
        End Function '/ TheoQuotaMax
        '*********************************************************************************************

        '*********************************************************************************************
        Public Function TheoQuotaMin(ByVal IdApt As Integer) As Integer
            ' Same sum as TheoQuotaMax, but in each column that holds the task and whose Gnt is
            ' flexible (ModAVoW), that column's FacultatiMax is subtracted. Example: Requis 2 and
            ' 3 where the second column is flexible with FacultatiMax 1 gives 2 + 3 - 1 = 4.
            Dim PrevTheoQuot As Integer = 0
            Dim RangApt As Integer
            For ImCol As Integer = PremKoall To DernKoall
                ' Reset for each column, so FacultatiMax is subtracted only where this task was
                ' actually found.
                RangApt = -1
                For LgVac As Integer = 0 To ClsVac.RangDerAct
                    If IdApt = ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ImCol)).VacPrs(LgVac).NomPrs) Then
                        PrevTheoQuot = PrevTheoQuot + ClsGnt.lstGnt(IdGnt_Col(ImCol)).VacPrs(LgVac).Requis
                        RangApt = LgVac
                        Exit For
                    End If
                Next LgVac
                If RangApt > -1 And ClsGnt.lstGnt(IdGnt_Col(ImCol)).ModAVoW Then
                    PrevTheoQuot = PrevTheoQuot - ClsGnt.lstGnt(IdGnt_Col(ImCol)).FacultatiMax
                End If
            Next ImCol
            ' Only the final total is clamped, so one column can drive the running sum negative
            ' and a later one restore it. Example: 1 - 3, then + 4, gives 2, not the 4 that
            ' per-column clamping would give.
            If PrevTheoQuot < 0 Then PrevTheoQuot = 0
            Return PrevTheoQuot
        End Function '/ TheoQuotaMin
        '*********************************************************************************************

        '*********************************************************************************************
        Public Sub INIT_PrsTry(ByVal Col As Integer)
            ' Counterpart of INIT_PrsPln for the trial list PrsTry, which MAJ_PrsTry then reduces
            ' using SolTry.
            PrsTry(Col).Clear()
            For iR As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsTry(Col).Add(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(Col)).PrsReq(iR).NomReq))
            Next
        End Sub
        '***************************************************
        Public Sub MAJ_PrsTry(ByVal Col As Integer)
            ' Removes one PrsTry entry for each available line whose trial solution SolTry.KolPln
            ' holds a task, except forced external cells, so PrsTry ends as the requirements the
            ' trial leaves uncovered. Unlike MAJ_PrsPln, it ignores Planif and whether the task is
            ' required; a task missing from the list removes nothing. It must follow INIT_PrsTry.
            For Lgn As Integer = 0 To LiDAllMax - 1
                With LLcPln(Col, Lgn)
                    If .DDispo And SolTry.KolPln(Col, Lgn) <> ClsVac.Id_TouVa Then
                        If Not .Forced Then
                            PrsTry(Col).Remove(SolTry.KolPln(Col, Lgn))
                        Else
                            If Not .Externe Then
                                PrsTry(Col).Remove(SolTry.KolPln(Col, Lgn))
                            End If
                        End If
                    End If
                End With
            Next
        End Sub
        '**********************************************************

        '*******************************************************************************+
        Public Sub MAJ_PrsPln(ByVal Col As Integer)
            ' Subtracts the tasks placed in column Col from PrsPln and empties cells that no
            ' longer fit the column's requirements. Only planned, available, non-empty cells are
            ' considered. It must run right after INIT_PrsPln; a second run would subtract every
            ' placed task twice.
            For Lin As Integer = 0 To LiDAllMax - 1
                With LLcPln(Col, Lin)
                    If .Planif And .DDispo And .IdTask <> ClsVac.Id_TouVa Then
                        ' An index outside lstVac cannot be resolved, so the Else below empties
                        ' the cell.
                        If .IdTask < ClsVac.lstVac.Count Then '7/11/2016 For an attempt to protect against cell replacement in model.
                            If ClsGnt.lstGnt(IdGnt_Col(Col)).PrsEstReq(ClsVac.lstVac(.IdTask).NomVac) Then
                                If Not .Forced Then
                                    ' Remove returns False once every required copy of this task
                                    ' is already used; that surplus cell is emptied unless
                                    ' StillReq reports the task as still needed.
                                    If Not PrsPln(Col).Remove(.IdTask) Then
                                        'Correction du 11/9/2022
                                        If Not StillReq(Col, .IdTask) Then
                                            .IdTask = ClsVac.Id_TouVa
                                        End If
                                    End If
                                Else
                                    ' Forced internal cells are handed to RemoveForced; forced
                                    ' external cells never consume a requirement.
                                    If Not .Externe Then
                                        RemoveForced(Col, Lin)
                                    End If
                                End If
                            Else
                                ' An unforced cell loses a task the column does not require; a
                                ' forced cell keeps it.
                                If Not .Forced Then
                                    .IdTask = ClsVac.Id_TouVa
                                End If
                            End If
                        Else
                            .IdTask = ClsVac.Id_TouVa
                        End If
                    End If
                End With
            Next
        End Sub '****MAJ PrsPln
        '*****************************************************************

        '   PrsPln
        '**********************************
        ' Pour un Bloc entier
        Public Sub MAJAll_PrsPln(ByVal premCol As Integer, ByVal dernCol As Integer)
            ' Runs only the subtraction step over columns premCol to dernCol, so PrsPln for those
            ' columns must already be freshly initialised; ACTUALL_PrsPln performs both steps.
            For CCol As Integer = premCol To dernCol
                MAJ_PrsPln(CCol)
            Next
        End Sub
        '***************************************************
        Public Sub ACTU_PrsPln(ByVal Col As Integer)
            ' The fresh copy of the requirements is needed before the placed tasks can be
            ' subtracted from it.
            INIT_PrsPln(Col)
            MAJ_PrsPln(Col)
        End Sub
        '*****************************************************
        '   PrsPln
        '**********************************
        Public Sub ACTUALL_PrsPln(ByVal premCol As Integer, ByVal dernCol As Integer)
            For CCol As Integer = premCol To dernCol
                ACTU_PrsPln(CCol)
            Next
        End Sub

        Public Sub ACTUALL_Prstry(ByVal premCol As Integer, ByVal dernCol As Integer)
            ' Rebuilds PrsTry column by column, with each Init followed immediately by its Maj.
            For CCol As Integer = premCol To dernCol
                INIT_PrsTry(CCol)
                MAJ_PrsTry(CCol)
            Next
        End Sub

        Public Function FlexInOne() As Boolean
            ' Returns True if any column from PremKoall to DernKoall has a flexible Gnt (ModAVoW).
            ' FlexInOneHasChanged records whether this differs from the previous result in
            ' LastFlexInOne. Example: previous False and a flexible column found gives changed
            ' True and last True. An exception raised during the scan is swallowed, the result is
            ' False, and both flags are left unchanged.
            Try
                For CColLay As Integer = PremKoall To DernKoall
                    If ClsGnt.lstGnt(IdGnt_Col(CColLay)).ModAVoW Then
                        FlexInOneHasChanged = Not LastFlexInOne
                        LastFlexInOne = True
                        Return LastFlexInOne
                    End If
                Next CColLay
                ' No flexible column: the result changed only if the previous one was True.
                FlexInOneHasChanged = LastFlexInOne
                LastFlexInOne = False
            Catch ex As Exception

            End Try

            Return False

        End Function

        Public Function FlexOnAll() As Boolean  ' Retourne Vrai si le Bloc contient au moins un prs flexible
            ' Scans the block's columns PreColOtt to DerColOtt. When none is flexible, or the scan
            ' throws, the OptaQuotaMax and OptaQuotaMin settings are switched off before False is
            ' returned.
            Try
                For CColLay As Integer = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                    If ClsGnt.lstGnt(IdGnt_Col(CColLay)).ModAVoW Then
                        Return True
                    End If
                Next CColLay
            Catch ex As Exception

            End Try
            My.Settings.OptaQuotaMax = False
            My.Settings.OptaQuotaMin = False
            Return False
        End Function

        Public Sub Reset_ZonIté(ByVal PreCaraKollSol As Integer, ByVal DerCaraKollSol As Integer)
            ' Empties every cell that is free (LLibre), available and not forced, on lines where
            ' DgtLib is True and in columns PreCaraKollSol to DerCaraKollSol. Forced and
            ' unavailable cells are kept, and PrsPln is not updated here.
            For Lg As Integer = 0 To LiDAllMax - 1
                If DgtLib(Lg) Then
                    For CCol As Integer = PreCaraKollSol To DerCaraKollSol
                        With LLcPln(CCol, Lg)
                            If (.LLibre) And .DDispo And Not .Forced Then
                                .IdTask = ClsVac.Id_TouVa
                            End If
                        End With
                    Next CCol
                End If
            Next Lg

        End Sub

        ''' <summary>
        ''' Checks whether putting NouVid in (col, Lin) breaks an overflow, band or rest rule; it
        ''' shows a dialog for the first broken rule and returns True. Clearing (Id_TouVa) returns
        ''' False. The overflow and band checks read columns col-2 to col+2 without bounds tests;
        ''' only the rest checks test col &gt; 0 and col &lt; ColMaxAll.
        ''' </summary>
        Public Function EstOffBan(ByVal col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean

            '   Une vacation indisponible (non planifié) ne peut pas être recouvert
            '  Meme si la vac. Dipo ou Indispo est exeptionnée.
            ' Pourtant la vacation forcée n'est pas point par le systeme, elle peut recouveir n'importe quoi
            ' indisponible. 
            ' La Vacation Indisponible avec ou sans Exception
            ' peut cependant masquer(voiler) une autre Vac Indisponible forcée
            ' On ne peut donc forcé n'importe où et peut etre un element d'explication, d'orientation pour l'utilisateur

            ' Pour les exceptions de bandes ou exception d'ordre, à review
            'InitVsGnt :Les exceptions d'ordre seront mise en place sur les tests Bidons

            If NouVid <> ClsVac.Id_TouVa Then
                Dim Vc As Stc_Vac = ClsVac.lstVac(NouVid)

                ' Overflow rule: a Deborde task runs into the next day, so it is refused in an
                ' available cell when the next day's cell on this line is unavailable or not
                ' planned.
                If Not (LLcPln(col + 1, Lin).DDispo And LLcPln(col + 1, Lin).Planif) Then '  PROBLEME D'ALIGN AVEC 51  24 Janvier 2018 Lun 12:00:00 AM
                    If LLcPln(col, Lin).DDispo And Vc.Deborde Then
                        MonDial_Ok("", JrsPln(col + 1).ToString(" ddd dd MMM ") & LBase.Indispo_et_empêche_Txt & " [ " & ClsVac.lstVac(NouVid).NomVac & " ]  " & LBase.Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "", EmOrang())
                        Return True
                    End If
                End If

                ' Band rules: for each level up to NivBanOp, Papos(level).AJmoins holds one task
                ' name per day offset (HrT - 2). Slots 0 and 1 cover col-2 and col-1, slots 3 and
                ' 4 cover col+1 and col+2, and slot 2, this day, is not checked; "..." means no
                ' constraint. Example: AJmoins(1) naming X, with X in an available cell at col-1,
                ' blocks.
                For preDer As Integer = 0 To Vc.NivBanOp
                    For HrT As Integer = 0 To 1
                        If LLcPln(col + (HrT - 2), Lin).IdTask <> ClsVac.Id_TouVa And Vc.Papos(preDer).AJmoins(HrT).CteVac <> "..." And LLcPln(col + (HrT - 2), Lin).DDispo Then
                            If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col + (HrT - 2)).ToString(" ddd dd MMM ") & LBase.Empêche_Txt & " [ " & Vc.NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", LBase.Voir_les_règles_Txt, EmOrang())

                                Return True
                            End If
                        End If
                    Next

                    For HrT As Integer = 3 To 4
                        If LLcPln(col + (HrT - 2), Lin).IdTask <> ClsVac.Id_TouVa And Vc.Papos(preDer).AJmoins(HrT).CteVac <> "..." And LLcPln(col + (HrT - 2), Lin).DDispo Then
                            If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col + (HrT - 2)).ToString(" ddd dd MMM ") & LBase.Empêche_Txt & " [ " & Vc.NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", LBase.Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If
                        End If
                    Next


                Next

                ' Rest with the previous day: the ZoneRep of the task on col-1 is compared with
                ' one day (MnsParJour) plus the new task's start PoinDeb, adding the previous
                ' task's Inactiv when the two differ in VacDeNuit. Example: ZoneRep = MnsParJour +
                ' 120 blocks a start at PoinDeb 60 but allows PoinDeb 180.
                If col > 0 Then
                    If Not (LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col - 1, Lin).DDispo) Then
                        '5/3/022 Jour de Nuit est administré au niveau du pamam vacation, 
                        If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).VacDeNuit = Vc.VacDeNuit Then
                            If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep > MnsParJour + Vc.PoinDeb Then
                                MonDial_Ok("", LBase.Le_repos_pas_respecté_Txt, "  " & LBase.Lbl_pour_Txt & " [ " & ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col - 1).ToString(" ddd dd MMM "), EmOrang())
                                Return True
                            End If
                        Else
                            If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep + ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).Inactiv > MnsParJour + Vc.PoinDeb Then
                                MonDial_Ok("", LBase.Le_repos_pas_respecté_Txt, "  " & LBase.Lbl_pour_Txt & " [ " & ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col - 1).ToString(" ddd dd MMM "), EmOrang())
                                Return True
                            End If
                        End If
                    End If

                End If
                '---------------------------consecutif

                If col < ColMaxAll Then
                    ' Rest with the next day: the same test with roles swapped, comparing this
                    ' task's ZoneRep (plus its Inactiv when night status differs) with one day
                    ' plus the next task's PoinDeb.
                    If Not (LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col + 1, Lin).DDispo) Then
                        '5/3/022 Jour de Nuit est administré au niveau du pamam vacation, 
                        If ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).VacDeNuit = Vc.VacDeNuit Then
                            If Vc.ZoneRep > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                                MonDial_Ok("", LBase.Le_repos_pas_respecté_Txt, "  " & LBase.Lbl_pour_Txt & " [ " & Vc.NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), EmOrang())
                                Return True
                            End If
                        Else
                            If Vc.ZoneRep + Vc.Inactiv > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                                MonDial_Ok("", LBase.Le_repos_pas_respecté_Txt, "  " & LBase.Lbl_pour_Txt & " [ " & Vc.NomVac & " ]" & LBase.Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), EmOrang())
                                Return True
                            End If
                        End If
                    End If
                End If
                Vc = Nothing
            End If

            Return False
        End Function

        ''' <summary>
        ''' Silent counterpart of EstOffBan for the task already in (col, Lin): it applies the same
        ''' rules without dialogs, returns True at the first broken rule, and returns False for an
        ''' empty cell.
        ''' </summary>
        Public Function EstOffBan_v(ByVal col As Integer, ByVal Lin As Integer) As Boolean

            '   Une vacation indisponible (non planifié) ne peut pas être recouvert
            '  Meme si la vac. Dipo ou Indispo est exeptionnée.
            ' Pourtant la vacation forcée n'est pas point par le systeme, elle peut recouveir n'importe quoi
            ' indisponible. 
            ' La Vacation Indisponible avec ou sans Exception
            ' peut cependant masquer(voiler) une autre Vac Indisponible forcée
            ' On ne peut donc forcé n'importe où et peut etre un element d'explication, d'orientation pour l'utilisateur

            ' Pour les exceptions de bandes ou exception d'ordre, à review
            'InitVsGnt :Les exceptions d'ordre seront mise en place sur les tests Bidons
            Dim NouVid As Integer = LLcPln(col, Lin).IdTask
            If NouVid <> ClsVac.Id_TouVa Then
                Dim Vc As Stc_Vac = ClsVac.lstVac(NouVid)

                ' Inside the margins (col 2 to ColMaxAll-2), every offset from -2 to +2 exists, so
                ' the overflow and band rules run as in EstOffBan, including the DDispo test on
                ' neighbours.
                If col >= 2 And col <= ColMaxAll - 2 Then  ' -2 car Deb 2  / Fin 51 - 2 = 49  et  deborde  à 1. Il fait être inf à deborde ou égal
                    If Not (LLcPln(col + 1, Lin).DDispo And LLcPln(col + 1, Lin).Planif) Then '  PROBLEME D'ALIGN AVEC 51  24 Janvier 2018 Lun 12:00:00 AM
                        If LLcPln(col, Lin).DDispo And Vc.Deborde Then
                            Return True
                        End If
                    End If

                    For preDer As Integer = 0 To Vc.NivBanOp
                        For HrT As Integer = 0 To 1
                            If LLcPln(col + (HrT - 2), Lin).IdTask <> ClsVac.Id_TouVa And Vc.Papos(preDer).AJmoins(HrT).CteVac <> "..." And LLcPln(col + (HrT - 2), Lin).DDispo Then
                                If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                    'Meme jour et vac concernée trouvée
                                    Return True
                                End If
                            End If
                        Next
                    Next

                    For preDer As Integer = 0 To Vc.NivBanOp
                        For HrT As Integer = 3 To 4
                            If LLcPln(col + (HrT - 2), Lin).IdTask <> ClsVac.Id_TouVa And Vc.Papos(preDer).AJmoins(HrT).CteVac <> "..." And LLcPln(col + (HrT - 2), Lin).DDispo Then
                                If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                    'Meme jour et vac concernée trouvée
                                    Return True
                                End If
                            End If
                        Next
                    Next
                Else
                    ' Near either edge the overflow rule is skipped, each band offset is tested
                    ' only when its column lies within 0..ColMaxAll, and the neighbour's DDispo is
                    ' not consulted. Example: col = 1 checks col+1 and col+2 but only col-1 on the
                    ' left, since col-2 = -1 is skipped.
                    For preDer As Integer = 0 To Vc.NivBanOp
                        For HrT As Integer = 3 To 4
                            If (col + (HrT - 2) <= ColMaxAll) Then '  -2 car Deb 2 Fin 51 - 2 = 49  ET Fin Derniere 51 => (bida  à 50  et 51 ) Donc ici c'est impérativement Fin 51
                                If Not (LLcPln(col + (HrT - 2), Lin).IdTask = ClsVac.Id_TouVa Or Vc.Papos(preDer).AJmoins(HrT).CteVac = "...") Then
                                    If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    Next

                    For preDer As Integer = 0 To Vc.NivBanOp
                        For HrT As Integer = 0 To 1
                            If (col + (HrT - 2) >= 0) Then '  -2 car Deb 2 .Min(Tot) 2 - 1 0 = 1   ET Deb  0  (bida) Donc ici c'est impérativement 0
                                If Not (LLcPln(col + (HrT - 2), Lin).IdTask = ClsVac.Id_TouVa Or Vc.Papos(preDer).AJmoins(HrT).CteVac = "...") Then
                                    If Vc.Papos(preDer).AJmoins(HrT).CteVac = ClsVac.lstVac(LLcPln(col + (HrT - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If

                ' The rest checks below read col-1 and col+1 only when those columns
                ' exist.
                If col > 0 AndAlso Not (LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col - 1, Lin).DDispo) Then

                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).VacDeNuit = Vc.VacDeNuit Then
                        If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep > MnsParJour + Vc.PoinDeb Then
                            Return True
                        End If
                    Else
                        If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep + ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).Inactiv > MnsParJour + Vc.PoinDeb Then
                            Return True
                        End If
                    End If

                End If
                '---------------------------consecutif

                If col < ColMaxAll AndAlso Not (LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col + 1, Lin).DDispo) Then

                    If ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).VacDeNuit = Vc.VacDeNuit Then
                        If Vc.ZoneRep > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                            Return True
                        End If
                    Else
                        If Vc.ZoneRep + Vc.Inactiv > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                            Return True
                        End If
                    End If

                End If

                Vc = Nothing
            End If

            Return False
        End Function

        ''' <summary>
        ''' Returns True when any entry of LeftExc(NouVid) finds its excluded task VidExc at column
        ''' col + SubCol on this line; empty cells never match. Unlike the Right variant, this makes
        ''' no rest check.
        ''' </summary>
        Public Function EstOffBanSol_Left(ByVal col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean

            ' Pour les exceptions de bandes ou exception d'ordre, à Review
            'InitVsGnt :Les exceptions d'ordre seront mise en place sur les tests Bidons

            For cc As Integer = 0 To ClsVac.LeftExc(NouVid).Count - 1
                With ClsVac.LeftExc(NouVid)(cc)
                    If LLcPln(col + .SubCol, Lin).IdTask <> ClsVac.Id_TouVa Then
                        If LLcPln(col + .SubCol, Lin).IdTask = .VidExc Then
                            Return True
                        End If
                    End If
                End With
            Next

            Return False
        End Function

        '*/*/*/*/*/


        Public Function EstOffBanSol_Right(ByVal col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean

            ' Pour les exceptions de bandes ou exception d'ordre, à Review
            'InitVsGnt :Les exceptions d'ordre seront mise en place sur les tests Bidons

            For cc As Integer = 0 To ClsVac.RightExc(NouVid).Count - 1
                ' EstOffBanSol_Right runs the same exclusion test over RightExc(NouVid), then the
                ' previous-day and next-day rest checks of EstOffBan using NouVid's timings. Here
                ' col-1 and col+1 are read without bounds tests.
                With ClsVac.RightExc(NouVid)(cc)
                    If LLcPln(col + .SubCol, Lin).IdTask <> ClsVac.Id_TouVa Then
                        If LLcPln(col + .SubCol, Lin).IdTask = .VidExc Then
                            Return True
                        End If
                    End If
                End With
            Next

            If Not (LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col - 1, Lin).DDispo) Then
                '5/3/022 Jour de Nuit est administré au niveau du pamam vacation, 
                If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(NouVid).VacDeNuit Then
                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep > MnsParJour + ClsVac.lstVac(NouVid).PoinDeb Then
                        Return True
                    End If
                Else
                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep + ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).Inactiv > MnsParJour + ClsVac.lstVac(NouVid).PoinDeb Then
                        Return True
                    End If
                End If
            End If
            '---------------------------consecutif

            If Not (LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Or Not LLcPln(col + 1, Lin).DDispo) Then
                '5/3/022 Jour de Nuit est administré au niveau du pamam vacation, 
                If ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(NouVid).VacDeNuit Then
                    If ClsVac.lstVac(NouVid).ZoneRep > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                        Return True
                    End If
                Else
                    If ClsVac.lstVac(NouVid).ZoneRep + ClsVac.lstVac(NouVid).Inactiv > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                        Return True
                    End If
                End If
            End If

            Return False
        End Function
        '/*/**///
        ' /*/* *
        ' Lundi 3 juillet 2017
        ' **
        ' Pour alimenter partie affichage d'un Planifique
        ' **/
        Private Function KolEnNomb(ByRef MaKolLst As List(Of Integer)) As Numerics.BigInteger
            ' Packs the list with three decimal digits per entry, entry 0 least significant, so
            ' task ids (below 101) never spill into the next entry. Example: [3, 1, 2] gives
            ' 3 + 1000 + 2000000 = 2001003.
            Dim Nmb As Numerics.BigInteger = 0
            For Px As Integer = 0 To MaKolLst.Count - 1
                ' Px = 0 multiplies by 1000^0 = 1. Each Integer entry is widened to BigInteger, so
                ' a long list cannot overflow the packed value.
                Nmb = Nmb + (MaKolLst(Px) * Numerics.BigInteger.Pow(1000, Px))
            Next

            Return Nmb

        End Function
    End Class
End Module
