' Runs the Kls_Yll solution search on the TacheDeFond background worker and prepares its state.
' SolQuest resets stop flags and zone bounds and may first check the distribution. It then
' attaches one of two DoWork handlers and starts the worker. Each handler calls PrepaQuest to
' reset counters and per-column data, then explores from OBase.PremKoyll once, or in deep mode
' repeatedly until enough solutions are found or StopReChe is set. TacheDeFond_Close stops and
' disposes the worker. The constructor allocates the column and line arrays the search uses.
Imports System.Numerics
Partial Module BBase

    Partial Public Class Kls_Yll

        ''' <summary>
        ''' Handler used when OBase.My_Settings_OptyVAD is on. It differs from TacheDeFond_DoWork2
        ''' only by INIT_VacAdispo and the VAD exploration routines. Nothing beyond PrepaQuest runs
        ''' if it leaves ColBloquée set.
        ''' </summary>
        Private Sub TacheDeFond_DoWork1(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
            Dim IndexSpeed As Integer = 0

            PrepaQuest()
            If Not ColBloquée Then
                PrepaPrest()
                INIT_VacAdispo()
                VAttribAccess = True
                SlowTime = KhronoYllQuest.ElapsedMilliseconds + 3000
                If OBase.My_Settings_ModeDeepY Then
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = KhronoYllQuest.ElapsedMilliseconds
                    LstDeepSolComb.Clear()
                    StartRelance = KhronoYllQuest.ElapsedMilliseconds + OBase.My_Settings_RelanceY
                    ' Each pass restarts the deep exploration from the first column. With AutoDeep
                    ' on, IndexSpeed cycles through OBase.MultiSpeed; with three entries, the
                    ' passes use indexes 1, 2, 0, 1 and so on.
                    While NumDeSolFound < OBase.My_Settings_MyxSolChe And Not StopReChe
                        FullDeep = False
                        If My.Settings.AutoDeep Then
                            IndexSpeed += 1
                            OBase.My_Settings_SpeedYDeep = OBase.MultiSpeed(IndexSpeed Mod OBase.MultiSpeed.Count)
                        End If
                        ArboriKolDeep_VAD(OBase.PremKoyll)
                    End While
                Else
                    ArboriKol_VAD(OBase.PremKoyll)
                End If
                SolGuard()
            End If
        End Sub
        ''' <summary>
        ''' Same sequence as TacheDeFond_DoWork1 for the non-OptyVAD case, using the LIT routines
        ''' and without INIT_VacAdispo.
        ''' </summary>
        Private Sub TacheDeFond_DoWork2(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
            Dim IndexSpeed As Integer = 0

            PrepaQuest()
            If Not ColBloquée Then
                PrepaPrest()
                VAttribAccess = True
                SlowTime = KhronoYllQuest.ElapsedMilliseconds + 3000
                If OBase.My_Settings_ModeDeepY Then
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = KhronoYllQuest.ElapsedMilliseconds
                    LstDeepSolComb.Clear()
                    StartRelance = KhronoYllQuest.ElapsedMilliseconds + OBase.My_Settings_RelanceY
                    While NumDeSolFound < OBase.My_Settings_MyxSolChe And Not StopReChe
                        FullDeep = False
                        If My.Settings.AutoDeep Then
                            IndexSpeed += 1
                            OBase.My_Settings_SpeedYDeep = OBase.MultiSpeed(IndexSpeed Mod OBase.MultiSpeed.Count)
                        End If
                        ArboriKolDeep_LIT(OBase.PremKoyll)
                    End While
                Else
                    ArboriKol_LIT(OBase.PremKoyll)
                End If
                SolGuard()
            End If
        End Sub
        ''' <summary>
        ''' StopReChe is set before CancelAsync, and the deep loops test it on each pass. The
        ''' progress windows are closed even when no task is running.
        ''' </summary>
        Public Sub TacheDeFond_Close()
            If TachEnCours Then
                StopReChe = True
                TacheDeFond.CancelAsync()
                TacheDeFond.Dispose()
                TachEnCours = False
                VAttribAccess = False
            End If
            If BarreProYll IsNot Nothing Then BarreProYll.Close() : BarreProYll = Nothing
            If ProgressYll IsNot Nothing Then ProgressYll.Close() : ProgressYll = Nothing
        End Sub

        ' VacAdispo , VacAdispoDeb , VADonc

        Public Sub PrepaQuest()
            NumDeSolFound = 0
            INIT_Blocages()
            LstSol.Clear()
            ClignoDeepY = OBase.My_Settings_ModeDeepY
            ClignoStartY = False
            IdSolEnCours = 0
            PREP_LLcPln()
            ACTUALL_PrsPln(PremKoyll, DernKoyll)
            INIT_DoublonPrs()
            MAJALL_Compt()
            ' DeltApporSol is filled only when the searched range ends before the cycle's last
            ' column. For each line it holds the count at DerColOtt minus the counts just after
            ' DernKoyll and just before PreColOtt. With LiDYllMax at the constructor's -1, the
            ' loop runs no iteration.
            If DernKoyll < DerColOtt Then
                For Lil As Integer = 0 To LiDYllMax - 1
                    DeltApporSol(Lil) = LLcPln(DerColOtt, Lil).ComptT - LLcPln(DernKoyll + 1, Lil).ComptT - LLcPln(PreColOtt - 1, Lil).ComptT
                Next
            End If
            INIT_TaskEstAcq()
            ColBloquée = False
            MisEnKoll()
            If My_Settings_ModeDeepY Then
                For c As Integer = 0 To ColMaxYll
                    If DesKol(c) IsNot Nothing Then DesKol(c).Clear()
                Next
            End If
            ' ProefA * c + ProefB maps PremKoyll to 0 and DernKoyll to 100. For columns 10 to 30,
            ' ProefA is 5 and ProefB is -50, so column 20 gives 50. A range of one column or less
            ' sets both to 0.
            If DernKoyll > PremKoyll Then
                ProefA = 100 / (DernKoyll - PremKoyll)
                ProefB = -100 * PremKoyll / (DernKoyll - PremKoyll)
            Else
                ProefA = 0
                ProefB = 0
            End If
        End Sub
        Public Sub SolQuest()
            ' Thirds of the searched range: with PremKoyll 10 and DernKoyll 30, TiersZone is 10 +
            ' Round(6.67) = 17 and DeuxTiersZone is 10 + Round(13.33) = 23.
            TiersZone = CInt(PremKoyll + Math.Round((DernKoyll - PremKoyll) / 3))
            DeuxTiersZone = CInt(PremKoyll + Math.Round((DernKoyll - PremKoyll) / 3 * 2))
            AnomaDistrib = False
            StopReChe = False
            Arrêt_Forcé = False
            BarreProYll_Closing = False
            PaTouchY = False
            DIAPosX = -1
            DIAPosY = -1
            SolTry.kolPort_InitTry_EnModYll()
            If OBase.My_Settings_OptyVAD Then
                ' UneVacRestApourv is called only when FlexInOne is false and FullVAD is true;
                ' otherwise pdV is False.
                Dim pdV As Boolean = If(Not FlexInOne() And FullVAD(), UneVacRestApourv(), False)
                Dim pdH As Boolean = UneVacManque_HorRech()
                Dim pdC As Boolean = HorRechADispOk()
                ' The worker starts only when pdV and pdH are False and pdC is True. Any other
                ' result stops the search, sets AnomaDistrib and calls MorfYnt.RestitutionDeSol.
                ' It then shows the pdH message in preference to the pdV or pdC one.
                If pdV = False And pdH = False And pdC = True Then
                    AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork1
                    TacheDeFond.RunWorkerAsync()
                Else
                    StopReChe = True
                    AnomaDistrib = True
                    MorfYnt.RestitutionDeSol()
                    If pdH Then
                        MonDial_Ok(Distribution_Incorrecte_Txt, Miss_APourv_HorsZon_Txt + "  :", "- " + SelectCyclEntier_Txt +
                           OuBien_Txt + "- " + DefUnCyclePartiel_Txt, EmOrang)
                    ElseIf pdV Or Not pdC Then
                        MonDial_Ok(Distribution_Incorrecte_Txt, Il_reste_à_pourvoir_sur_Cyc_Txt, "", EmOrang)
                        Form_AIN.Ouvrir_INIDYS()
                    End If
                End If
            Else
                AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork2
                TacheDeFond.RunWorkerAsync()
            End If
        End Sub

        Public Sub close()

        End Sub

        Public Sub New()
            ' Bounds are inclusive, so 20 gives 21 line slots (0 to 20) and ColMaxYll gives
            ' ColMaxYll + 1 columns.
            ReDim BlocOfSol(ColMaxAll, 20, 8)
            NbrOfBloc = New List(Of Long) : ColOfBloc = New List(Of Integer) : LinOfBloc = New List(Of Integer) : TypOfBloc = New List(Of Integer)
            ReDim CatOfBloc(8)
            StatOfTask = New List(Of Integer) : LstQuotaMin = New List(Of Integer) : LstQuotaMax = New List(Of Integer)
            ReDim KolLearn(HrsParBloc - 1)
            ReDim IndexBloc(ColMaxYll), IndexHeure(ColMaxYll), LLcPln(ColMaxYll, 20), BackPln(ColMaxYll, 20),
                  Copie_Zone(ColMaxYll, 20), CptTry(ColMaxYll, 20), TaskEstAcq(101, 20),
                  ProlongPlanif(99), VacAdispo(20, 19), VacAdispoDeb(20, 19), VADonc(20), IdGnt_Col(ColMaxYll),
                  PrsPln(ColMaxYll), LastPrs(ColMaxYll), PrsTry(ColMaxYll), DoublonPrs(ColMaxYll), Hrs_Pln(ColMaxYll)
            Cll_Vide = Nothing : LstSol = Nothing
            ReDim IdDgt_Lin(20), IdDgt_Back(20), BloqLin_Lib(20),
                  BloqLin_LibSol(20), DgtLib_Sol(20), DgtLib(20), DgtLib_Back(20),
                  DgtRen(20), SubReset(20), DesKol(ColMaxYll), CptVisOtt(20), CptReturn(20),
                  DeltApporSol(20), SolRetAtteint(ColMaxYll), SolRetEnTout(ColMaxYll), DesKol(ColMaxYll)
            ' The width grows by EtirCellY percent of LarBttnFormYll, rounded; a width of 40 with
            ' 25 gives 40 + 10 = 50.
            OBase.BttnYllLLc_Lar = CInt(My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100))
            PreColOtt = EcarKren
            ' The cycle spans CrenParCyc columns starting at EcarKren; EcarKren 7 and CrenParCyc
            ' 28 give columns 7 to 34.
            DerColOtt = PreColOtt + CrenParCyc - 1
            ' When the combination in progress matches, ColAuj is the days from KlsByk.Jour_Col0
            ' to today times EcarKren. Otherwise it falls back to the first cycle column.
            If KlsByk.IdCombOttEnCours = CyclADispPourMorf - PostCyclePourMorf Then
                ColAuj = DateDiff(DateInterval.Day, KlsByk.Jour_Col0, Today) * EcarKren
            Else : ColAuj = PreColOtt
            End If
            KolLstEnNomb = New List(Of BigInteger)
            Dim CooVide As Stk_Coo
            Dim c As Integer, lil As Integer
            ' Each column gets its own empty list, which PrepaQuest clears before a deep search.
            For c = 0 To ColMaxYll : DesKol(c) = New List(Of List(Of Integer)) : Next
            CooVide.Init(0, 0, 0)
            Cll_Vide.Init(CooVide, "", "", 0, Today)
            AllReqPourCyc = New List(Of Integer)
            For lil = 0 To 20
                DgtLib(lil) = True
                SubReset(lil) = False
                VADonc(lil) = True
            Next
            ReMiser = True
            PreColRet = PreColOtt : DerColRet = DerColOtt
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            TachEnCours = False
            VAttribAccess = False
            SolTry = Nothing
            LiDYllMax = -1 : IdBackEnCours = 0
            SaufBloqued = False
            BloquedCompris = True
            SelecTout = False
            ReturnToBack = True
            BackIsReady = False
            ReadyForReset = True
            Plantempo = False
            SolutEnCours = False
            If My.Settings.FormYllReduct Then
                SautLblYll = 2
            Else
                SautLblYll = LblLLC_Hau + 8
            End If
            LstDeepSolComb = New List(Of List(Of BigInteger))
            FreeCell_Lock = True : FullCell_Lock = True
        End Sub


    End Class
End Module
