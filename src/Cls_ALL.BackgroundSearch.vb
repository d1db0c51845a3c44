' Runs a schedule search for a range of columns on a BackgroundWorker and keeps each finished run
' as an entry in a history of backups. TacheDeFond_ReadyToGo must run first: it creates the
' worker, attaches the progress and completion handlers, and prepares the progress forms. SolQuest
' then attaches one of two DoWork handlers and starts the worker. Each DoWork handler calls
' PrepaQuest and PrepaPrest, runs a quick search or a repeated deep search from PremKoall, and
' ends with SolGuard. SolGuard stores the result across parallel backup lists indexed by
' IdBackEnCours, which SupprBackUp, RECUP_LstSolFromBack and Restit_BackLib also keep aligned.
' Progress ticks refresh the forms and Calcul_AtteintItés turns per-level counters into a
' percentage explored.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Globalization.CultureInfo
Imports System.Text.Encoding
Imports System.Numerics

Partial Module OBase

    Partial Public Class Cls_ALL


        ''' <summary>
        ''' For each row index Dgt from 0 to LiDAllMax-1 that DgtLib enables, the cell (Koll, Dgt)
        ''' takes the task that KolPorteur.VidApt offers for that row, and its counters are then
        ''' recomputed. While LiDAllMax is -1, as the constructor leaves it, the loop does not run.
        ''' </summary>
        Public Sub Koltiner(Koll As Integer, ByRef KolPorteur As Stc_Lgr)
            '*******************************************////////////
            Dim Dgt As Integer
            '----------------////////////
            For Dgt = 0 To LiDAllMax - 1
                If DgtLib(Dgt) Then
                    With LLcPln(Koll, Dgt)
                        ' A task is replaced only when the cell is free, available and not forced.
                        ' Any other cell keeps its current IdTask.
                        If .LLibre And .DDispo And Not .Forced Then .IdTask = KolPorteur.VidApt(Dgt)
                        ' Counting runs for every enabled row, even where IdTask was not replaced,
                        ' so the counters always match the IdTask the cell holds now.
                        Me.CalculCompt_r(Koll, Dgt, .IdTask)
                    End With
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds to AtteintItés the rank of the current position in a mixed-radix counter. Level ité
        ''' contributes (SolRetAtteint(ité)-1) times the product of the nonzero SolRetEnTout of all
        ''' deeper levels, and then the next level is added. Example: MaxItés=1, SolRetEnTout={3,4},
        ''' SolRetAtteint={2,3} gives level 0 adding 1*4=4, level 1 adding 2*1=2, and the terminal
        ''' call adding 1, for 7.
        ''' </summary>
        Public Sub Actu_AtteintItés(ité As Integer)
            Dim Band As Integer
            Dim ProdDeSol As Double
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            If ité > MaxItés Then
                ' Past the last level, the call counts the current position itself as one more
                ' reached combination.
                AtteintItés = AtteintItés + 1 '<=== CUMULER TAND QUE C PAS FINI
            Else
                ProdDeSol = 1
                ' Zero totals are skipped so that a level with no known count does not zero the
                ' product. Calcul_AtteintItés applies the same rule when it builds MaximumItés.
                For Band = ité + 1 To MaxItés
                    If SolRetEnTout(Band) > 0 Then ProdDeSol = ProdDeSol * SolRetEnTout(Band)
                Next
                '----------------
                For Band = 1 To SolRetAtteint(ité) - 1
                    ' Repeated addition equals (SolRetAtteint(ité)-1)*ProdDeSol. A counter of 0 or
                    ' 1 adds nothing at this level.
                    AtteintItés = AtteintItés + ProdDeSol
                Next
                '-----------------------------------
                If SolRetAtteint(ité) >= 1 Then
                    ' Recursion stops at the first level whose counter is 0, so deeper levels add
                    ' nothing. Depth is bounded by MaxItés+1 calls.
                    Call Actu_AtteintItés(ité + 1)
                End If
            End If
        End Sub

        ''' <summary>
        ''' MaximumItés is the product of all nonzero SolRetEnTout over levels 0..MaxItés.
        ''' AtteintItés is rebuilt from zero through Actu_AtteintItés and then replaced by a rounded
        ''' percentage. With the Actu_AtteintItés example, 7/12*100 gives 58.33, rounded to 2
        ''' decimals.
        ''' </summary>
        Public Sub Calcul_AtteintItés()
            Dim Band As Integer
            Dim TauxAtteint As Single
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            MaximumItés = 1
            For Band = 0 To MaxItés
                If SolRetEnTout(Band) > 0 Then MaximumItés = MaximumItés * SolRetEnTout(Band)
            Next
            '-------------
            AtteintItés = 0
            Call Actu_AtteintItés(0)

            ' MaximumItés starts at 1 and only multiplies by positive values, so it is at least 1
            ' here.
            TauxAtteint = AtteintItés / MaximumItés * 100

            ' Smaller percentages keep more decimals so they still show a significant digit. For
            ' example, 0.00456 falls to the 3-decimal branch and becomes 0.005, and anything under
            ' 0.0001 is shown as 0.
            If TauxAtteint >= 0.01 Then
                ' From here on AtteintItés holds a percentage, not a combination count, until the
                ' next call resets it to 0.
                AtteintItés = Round(TauxAtteint, 2)
            Else
                If TauxAtteint >= 0.001 Then
                    AtteintItés = Round(TauxAtteint, 3)
                Else
                    If TauxAtteint >= 0.0001 Then
                        AtteintItés = Round(TauxAtteint, 4)
                    Else
                        AtteintItés = 0
                    End If
                End If
            End If
        End Sub
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        Public Sub PrepaPrest()
            ' Resets the per-run depth, timer, solution counters and quota mode before a search.
            ' It is called from both DoWork handlers right after PrepaQuest.
            Dim ItéProf As Integer
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            '$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$$
            TempoBarre = 0
            NumDeSolRet = 0
            '-------------
            NivDeProf = 0
            ' Equal old and current depth means Aperçu_Recherche stays idle until the depth grows
            ' or a solution appears.
            OldNivDeProf = NivDeProf
            IdSolEnCours = 0
            '---------------
            For ItéProf = 0 To JrsParCyc
                ' These per-level counters feed Calcul_AtteintItés. They are sized by ColMaxAll in
                ' the constructor, so JrsParCyc must not exceed ColMaxAll.
                SolRetAtteint(ItéProf) = 0
                SolRetEnTout(ItéProf) = 0
            Next
            ' Levels are indexed 0..MaxItés, one per column. For example, PremKoall=3 and
            ' DernKoall=9 give MaxItés=6, which is seven levels.
            MaxItés = DernKoall - PremKoall
            ' Phase_II makes TacheDeFond_ProgressChanged drive the progress bar instead of the
            ' preparation message.
            Phase_II = True
            '==============================================================
            If FlexInOne() Then
                ' Quota settings are honoured only when FlexInOne returns True. In every other
                ' case both quota checks are off.
                RespectQuotaMin = My.Settings.OptaQuotaMin
                RespectQuotaMax = My.Settings.OptaQuotaMax
            Else
                RespectQuotaMin = False
                RespectQuotaMax = False
            End If
            RespectQuotas = RespectQuotaMax Or RespectQuotaMin '================
            '==============================================================
            If RespectQuotas Then
                ' Quota statistics and lists are rebuilt only when at least one quota must be
                ' respected.
                Init_StatOfTask()
                Init_QuotaList()
            End If
            '==============================================================
        End Sub

        ''' <summary>
        ''' A new worker is created on every call. Only the completion and progress handlers are
        ''' attached here, because SolQuest attaches the DoWork handler that matches the chosen
        ''' mode. TachEnCours is set so that TacheDeFond_Close knows there is a worker to stop.
        ''' </summary>
        Public Sub TacheDeFond_ReadyToGo()
            '***********************************************////////////////
            TacheDeFond = New BackgroundWorker
            '-------------------------------////////////////
            AddHandler TacheDeFond.RunWorkerCompleted, AddressOf TacheDeFond_RunWorkerCompleted
            ' BackgroundWorker raises ProgressChanged and RunWorkerCompleted through the
            ' synchronization context captured at RunWorkerAsync. That is why these handlers can
            ' update the forms directly.
            AddHandler TacheDeFond.ProgressChanged, AddressOf TacheDeFond_ProgressChanged
            '----------------------------////////////////
            TacheDeFond.WorkerSupportsCancellation = True
            ' Without WorkerReportsProgress, ReportProgress on this worker would throw
            ' InvalidOperationException.
            TacheDeFond.WorkerReportsProgress = True
            '***********************************************////////////////
            TachEnCours = True  '<============================================<><><><><><><><><><><><><><><><><><><><
            ' The bar form is created once and reused. It becomes Nothing again only when
            ' TacheDeFond_Close disposes of it.
            If BarreProAll Is Nothing Then
                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent
            End If
            '--------------------------
            Call IniLang_FormProCop()
            '--------------------------
            BarreProAllVis = False
            ' The bar stays hidden until the first progress tick handled in Phase_II shows it.
            BarreProAll.Visible = False
            '===========================////////////////
            If Not My_Settings_ModeDeepA Then
                If ProgressAll Is Nothing Then
                    Dim TitreExtendu As String
                    ' The title carries the planning-menu suffix when ModAll is False or ClsYll
                    ' has a task running. Otherwise it ends with a period.
                    If Not ModAll Or ClsYll.TachEnCours Then
                        TitreExtendu = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuPlanning_txt & " ]"
                    Else
                        TitreExtendu = Titr_Préparation_recherche_Txt & "."
                    End If
                    '-----------------------
                    ProgressAll = New Form_DIA(TitreExtendu, Message_InfoPrepa(), AnalysAbrégée_Txt & vbCrLf & vbCrLf & FormANT_Forced_Stop_Txt, "", Box_NOk, Ico_Prépa, "", 10, 10, 0, 2)
                    ProgressAll.MdiParent = FormParent
                End If
                Call PosiForm_InfoCop()
                ProgressAll.Show()
                ProgressAll.Refresh()
            End If '#########################################
            ' Focus goes back to FormCop, if it exists, after the progress forms have been shown.
            If FormCop IsNot Nothing Then FormCop.Focus()
        End Sub
        '==========================================================================
        Public Sub Aperçu_Recherche()
            '***********************************************////////////////
            If OldNivDeProf < NivDeProf Or LstSol.Count > 0 Then
                ' Refreshes the preview forms at most once per new depth once solutions exist. For
                ' example, with Old=0 and a solution found at depth 5, the forms refresh and Old
                ' becomes 6. Ticks at depth 5 then exit here, and the next refresh comes at depth
                ' 6. With no solutions, every tick with a depth above Old refreshes.
                If OldNivDeProf > NivDeProf Then Exit Sub
                ' The first stored solution is loaded into SolTry so that the forms display it.
                If LstSol.Count > 0 Then SolTry.kolPort_InitParSol(LstSol(0), True)
                FormAll.Rafraichir_Session(True) ' OUI SI QUE SI
                If Not FormLLa Is Nothing Then FormLLa.Rafraichir()
                If Not FormDgt Is Nothing Then FormDgt.Rafraichir_AllVAttribs()
                If Not FormDAS Is Nothing Then FormDAS.Rafraichir_GroupAttrib()
                If Not FormPar Is Nothing Then FormPar.Rafraichir_BilanCours(False)
                '-----------------------------
                If LstSol.Count > 0 Then OldNivDeProf = NivDeProf + 1
                FormAll.Refresh()
                ' Runs after FormAll has been redrawn.
                FormANT.Sol_Refresh()
            End If
        End Sub
        '####################################################################################################################################
        '##################################   LIAISON AVEC LA TACHE DE FOND  ################################################################
        '####################################################################################################################################
        Private Sub TacheDeFond_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
            '***********************************************////////////////
            Dim TempoSec As Long
            '############################################################################
            TempoSec = ChronoAllQuest.ElapsedMilliseconds \ 100
            ' TempoSec counts tenths of a second. A tick is handled only when that value is even
            ' and differs from the last handled one, which limits UI work to one tick per 0.2 s.
            ' For example, ticks at 1234 ms and 1290 ms both give 12, so only the first is
            ' handled, and 1310 ms gives 13, which is odd and skipped. Nothing is drawn once
            ' StopReChe is set.
            If Not StopReChe Then
                '-----------------------------
                If TempoSec Mod 2 = 0 And Not TempoSec = TempoBarre Then
                    TempoBarre = TempoSec
                    ' Phase_II, set by PrepaPrest, separates the search phase (progress bar) from
                    ' preparation (message in ProgressAll).
                    If Phase_II Then
                        '***********************************************////////////////
                        If Not BarreProAllVis Then
                            '---------------------------------------------
                            If Not ProgressAll Is Nothing Then ProgressAll.Fermer(2, True)
                            '----------------------------------------------
                            BarreProAllVis = True
                            '----------------------------------------------
                            Call IniLang_FormProCop()
                            '--------------------------
                            If Not PatouchA Then
                                ' The bar is positioned only while PatouchA is False. SolQuest
                                ' resets PatouchA to False before each run.
                                Call PosiForm_BarreCop()
                                PatouchA = False
                            End If
                            '-----------------------
                            BarreProAll.Visible = True
                            BarreProAll.Show()
                            BarreProAll.Refresh()
                        End If
                        '##########################################
                        If e.ProgressPercentage < MaxDeVac Then
                            ' Reported percentages below MaxDeVac are shown as they are. Any other
                            ' value pins the bar at 100.
                            BarreProAll.ProBar.Value = e.ProgressPercentage
                        Else
                            BarreProAll.ProBar.Value = 100
                        End If
                        '-----------------------
                        If ClignoStartA Then
                            ' The button receives the elapsed whole seconds, and only while
                            ' ClignoStartA is True, which PrepaQuest resets to False for each run.
                            ' ClignoDeepA follows the deep-mode setting, so the deep variant is
                            ' chosen in deep mode.
                            If ClignoDeepA Then
                                BarreProAll.Allumer_BttnEurékaDeep(ChronoAllQuest.ElapsedMilliseconds \ 1000)
                            Else
                                BarreProAll.Allumer_BttnEuréka((ChronoAllQuest.ElapsedMilliseconds \ 1000))
                            End If
                        End If
                        '----------
                        Call Aperçu_Recherche()
                        '----------
                        If LstSol.Count > 0 Then
                            ' The solution counter display receives the elapsed time in tenths of
                            ' a second.
                            FormANT.Afficher_NbrSol(ChronoAllQuest.ElapsedMilliseconds \ 100)
                        Else
                            ' The relaunch indicator appears only in deep mode with a positive
                            ' relaunch delay, and only while no solution exists.
                            If My_Settings_RelanceA > 0 And My_Settings_ModeDeepA Then
                                FormANT.Afficher_Relance()
                            End If
                        End If
                        '***********************************************////////////////
                    Else
                        '-------------------------
                        ProgressAll.Actu_Mess1(Message_InfoPrepa())
                        '-------------------------
                    End If
                End If
            End If
        End Sub
        '**********************************************************************************************************************************
        Private Sub TacheDeFond_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
            '***********************************************////////////////
            If e.Error IsNot Nothing Then
                ' An exception thrown in DoWork arrives here in e.Error. StopReChe is set first so
                ' that later ticks draw nothing, and then the message is shown. Solutions are
                ' restored whether or not an error occurred.
                StopReChe = True
                MonDial_Ok("", e.Error.Message, "", Ico_ExclamaRouge)
            End If
            If Not FormANT Is Nothing Then FormANT.RestitutionDeSol()
            If Not FormCop Is Nothing Then FormCop.Rafraichir_UDoMaxSolChe(My_Settings_MaxSolChe)
            '***********************************************////////////////
            If Arrêt_Forcé Then
                MonDial_PopUp("", ARRET_FORCED_Txt, "", Ico_Arrêt, 2)
                ' The handler keeps looping, and does not return, while CTRL_ALT() returns True.
                While CTRL_ALT()
                End While
            End If
        End Sub
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '########################################            RECHERCHE            ###########################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################

        Private Sub TacheDeFond_DoWork1(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            '*****************************************************************
            Dim StcZonFullCover As New List(Of Stc_Lgr)
            ' Runs on the worker thread when My_Settings_OptaVAD is set. The order is PrepaQuest,
            ' then PrepaPrest and INIT_VacAdispo, then a quick search or a deep search loop from
            ' PremKoall, then SolGuard. If PrepaQuest leaves ColBloquée True, nothing else runs
            ' and no backup entry is stored.
            Dim IdInKoulisse As Integer = 0
            Call PrepaQuest()
            If Not ColBloquée Then
                '################################################################
                '###############################################################################
                Call PrepaPrest() 'It1
                Call INIT_VacAdispo()
                '-----------------
                VAttribAccess = True
                '-----------------
                SlowTime = ChronoAllQuest.ElapsedMilliseconds + 3000
                If My_Settings_ModeDeepA Then
                    ' In deep mode the whole deep search is repeated until NumDeSolFound reaches
                    ' My_Settings_MaxSolChe or StopReChe is set. MaxTimeForNewSol, the relaunch
                    ' start time and the combination list are reset once per run, before the loop.
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = ChronoAllQuest.ElapsedMilliseconds
                    LstDeepSolComb.Clear()
                    StartRelance = ChronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                    While NumDeSolFound < My_Settings_MaxSolChe And Not StopReChe
                        FullDeep = False
                        If My.Settings.AutoDeep Then
                            IdInKoulisse += 1
                            ' The counter is incremented before use, so with three speeds the
                            ' passes use indexes 1, 2, 0, 1 and so on. MultiSpeed must not be
                            ' empty here, because Integer Mod 0 throws DivideByZeroException.
                            My_Settings_SpeedADeep = MultiSpeed(IdInKoulisse Mod MultiSpeed.Count)
                        End If
                        Call ArboriKolDeep_VAD(PremKoall)
                    End While
                Else ' QUICK ====================================================================================================================================================================================
                    Call ArboriKol_VAD(PremKoall)
                End If
                ' Reached in both modes and also after a stop, so every run that got past
                ' ColBloquée records its result.
                Call SolGuard()
                '###############################################################################
                '################################################################
            End If
        End Sub

        ''' <summary>
        ''' Same sequence and stop rules as TacheDeFond_DoWork1, but without INIT_VacAdispo and
        ''' using the _LIT search routines. SolQuest picks this handler when My_Settings_OptaVAD is
        ''' False.
        ''' </summary>
        Private Sub TacheDeFond_DoWork2(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            '{##################################################################
            Dim IdInKoulisse As Integer = 0
            Call PrepaQuest()
            If Not ColBloquée Then
                '################################################################
                '###############################################################################
                Call PrepaPrest() 'It2
                '-----------------
                VAttribAccess = True
                '-----------------
                SlowTime = ChronoAllQuest.ElapsedMilliseconds + 3000
                If My_Settings_ModeDeepA Then
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = ChronoAllQuest.ElapsedMilliseconds
                    LstDeepSolComb.Clear()
                    StartRelance = ChronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                    While NumDeSolFound < My_Settings_MaxSolChe And Not StopReChe
                        FullDeep = False
                        If My.Settings.AutoDeep Then
                            IdInKoulisse += 1
                            My_Settings_SpeedADeep = MultiSpeed(IdInKoulisse Mod MultiSpeed.Count)
                        End If
                        Call ArboriKolDeep_LIT(PremKoall)
                    End While
                Else ' QUICK ====================================================================================================================================================================================
                    Call ArboriKol_LIT(PremKoall)
                End If
                Call SolGuard()
                '###############################################################################
                '################################################################
            End If

        End Sub
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        Public Sub TacheDeFond_Close()
            '***********************************************////////////////
            If TachEnCours Then
                ' CancelAsync only sets CancellationPending. The DoWork loops shown here test
                ' StopReChe, which is why it is set first. TachEnCours and VAttribAccess are
                ' cleared so that a second call skips this block.
                StopReChe = True '=====================================
                TacheDeFond.CancelAsync()
                TacheDeFond.Dispose()
                TachEnCours = False '<==========================================<><><><><><><><><><><><><><><><><><><><><
                VAttribAccess = False
            End If
            '--------------------------
            If Not BarreProAll Is Nothing Then
                ' Clearing the reference makes TacheDeFond_ReadyToGo create a new bar form on the
                ' next run.
                BarreProAll.Close()
                BarreProAll = Nothing
            End If
            '--------------------------
            If Not ProgressAll Is Nothing Then
                ' The same applies to the preparation dialog: it will be rebuilt by
                ' TacheDeFond_ReadyToGo.
                ProgressAll.Close()
                ProgressAll = Nothing '#################################################
            End If
            '-------------------------
        End Sub
        '##########################################################################################################################
        '############### Initialisation des varible avant lancement de la tache de fond  ##########################################
        '##########################################################################################################################

        Public Sub PrepaQuest()
            '**********************************************///////////////////////
            NumDeSolFound = 0
            '*********************************************
            Call INIT_Blocages()
            ' Resets solution state, blockages, cell data and counters before a run. It then
            ' clears ColBloquée, calls MisEnKoll, which decides whether the search may run, and
            ' computes the coefficients that map a column to a percentage. Both DoWork handlers
            ' call it first.
            LstSol.Clear()
            '*********************************************
            ClignoDeepA = My_Settings_ModeDeepA
            ClignoStartA = False
            IdSolEnCours = 0
            '*********************************************
            Call INIT_LLcNoDispAnn()
            AffichExt = True '=======
            Call MAJALL_Compt()
            Call PREPAZON_LLcPln()
            Call ACTUALL_PrsPln(PremKoall, DernKoall)
            '-----------------------------------------////////////////
            Call INIT_DoublonPrs()
            '-----------------------------------------
            If DernKoall < ClsBlp.DerColOtt Then
                For Dgt As Integer = 0 To LiDAllMax - 1
                    DeltApporSol(Dgt) = LLcPln(ClsBlp.DerColOtt, Dgt).ComptT - LLcPln(DernKoall + 1, Dgt).ComptT - LLcPln(ClsBlp.PreColOtt - 1, Dgt).ComptT
                Next
            End If
            '-------------------------------------------/////////////////
            Call INIT_TaskEstAcq()
            '----------------------------------------------
            ColBloquée = False
            ' ColBloquée is cleared just before MisEnKoll. If it is True afterwards, the DoWork
            ' handlers skip the whole search.
            Call MisEnKoll()
            If My_Settings_ModeDeepA Then
                ' The per-column lists built in the constructor are emptied only in deep mode;
                ' quick mode keeps their contents.
                For Coll As Integer = 0 To ColMaxAll
                    If DesKol(Coll) IsNot Nothing Then DesKol(Coll).Clear()
                Next
            End If
            '*********************************************
            If DernKoall > PremKoall Then
                ' Percent = ProefA*column + ProefB gives 0 at PremKoall and 100 at DernKoall. For
                ' example, range 2..12 gives A=10 and B=-20, so column 7 maps to 50.
                ProefA = 100 / (DernKoall - PremKoall)
                ProefB = -100 * PremKoall / (DernKoall - PremKoall)
            Else
                ' A single-column range would divide by zero, so both coefficients are set to 0
                ' instead.
                ProefA = 0
                ProefB = 0
            End If
            '*********************************************
        End Sub
        '*********************************************
        Public Sub SolQuest()
            ' The range is split into thirds by rounded offsets. For example, range 2..12 gives
            ' TiersZone=2+Round(3.33)=5 and DeuxTiersZone=2+Round(6.67)=9.
            TiersZone = PremKoall + Round((DernKoall - PremKoall) / 3)
            DeuxTiersZone = PremKoall + Round(((DernKoall - PremKoall) / 3) * 2)
            AnomaDistrib = False
            StopReChe = False
            Arrêt_Forcé = False
            BarreProAll_Closing = False
            PatouchA = False
            DIAPosX = -1
            DIAPosY = -1
            ' The single-weekend option applies only when the full-weekend setting is also on.
            Opt_UNIWE = My_Settings_OptaUniWE And My_Settings_FullWE
            SolTry.kolPort_InitTry_EnModAll()
            '*********************************************/////////////////// ===================================================================

            If My_Settings_OptaVAD Then
                '*********************************************///////////////////
                Dim UneVacRest As Boolean
                ' The remaining-vacancy check runs only when FlexInOne is False and FullVAD is
                ' True. Otherwise it counts as no vacancy remaining.
                If Not FlexInOne() And FullVAD() Then
                    UneVacRest = UneVacRestApourv()
                Else
                    UneVacRest = False
                End If
                Dim UneVacMq_HR As Boolean = UneVacManque_HorRech()
                Dim HRDispoOK As Boolean = HorRechADispOk()
                '------------------------------------------///////////////////
                If Not (UneVacRest Or UneVacMq_HR Or Not HRDispoOK) Then
                    AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork1
                    TacheDeFond.RunWorkerAsync()
                    '---------------------------
                Else
                    '---------------------------
                    StopReChe = True
                    AnomaDistrib = True
                    FormANT.RestitutionDeSol()
                    ' A vacancy missing outside the range gets its own message and takes
                    ' precedence. The INIDAS form opens only for the other two anomalies.
                    If UneVacMq_HR Then
                        MonDial_Ok(Distribution_Incorrecte_Txt, Miss_APourv_HorsZon_Txt & "  :", "- " & SelectCyclEntier_Txt & OuBien_Txt & "- " & DefUnCyclePartiel_Txt, EmOrang())
                    Else
                        If UneVacRest Or Not HRDispoOK Then
                            MonDial_Ok(Distribution_Incorrecte_Txt, Il_reste_à_pourvoir_sur_Cyc_Txt, "", EmOrang())
                            Form_AIN.Ouvrir_INIDAS()
                        End If
                    End If
                    '---------------------------
                End If
            Else
                '*********************************************///////////////////
                AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork2
                TacheDeFond.RunWorkerAsync()
                '---------------------------
            End If
        End Sub
        '*************************************************************************************************
        '*****                               *##*  BACK UP  *##*                                      ******
        '*************************************************************************************************

        Public Sub SupprBackUp()
            '*********************************************/////////////////////////
            If Not LstBackSol Is Nothing Then
                ' Removes position IdBackEnCours from every parallel backup list, including each
                ' per-row list, so all lists keep matching indexes. An index out of range does
                ' nothing. Afterwards the index is clamped: for example, deleting index 2 of 3
                ' entries leaves index 1, and deleting the only entry leaves -1.
                If IdBackEnCours >= 0 And IdBackEnCours < LstBackSol.Count Then
                    LstBackSol.RemoveAt(IdBackEnCours)
                    BackLib.RemoveAt(IdBackEnCours)
                    '--------------------
                    NumDeBackSol.RemoveAt(IdBackEnCours)
                    NivDeProfBack.RemoveAt(IdBackEnCours)
                    PremKoallBack.RemoveAt(IdBackEnCours)
                    DernKoallBack.RemoveAt(IdBackEnCours)
                    '--------------------
                    For Dgt As Integer = 0 To LiDAllMax - 1
                        ' Per-row lists are trimmed only for rows 0..LiDAllMax-1, the same rows
                        ' that SolGuard filled.
                        BloqLin_LibSol(Dgt).RemoveAt(IdBackEnCours)
                        DgtLib_Sol(Dgt).RemoveAt(IdBackEnCours)
                    Next
                    '--------------------
                    FreeCell_LockSol.RemoveAt(IdBackEnCours)
                    FullCell_LockSol.RemoveAt(IdBackEnCours)
                    '--------------------
                    MessagEndQuest.RemoveAt(IdBackEnCours)
                    BColorEndQuest.RemoveAt(IdBackEnCours)
                    FColorEndQuest.RemoveAt(IdBackEnCours)
                    '--------------------
                    If IdBackEnCours > LstBackSol.Count - 1 Then IdBackEnCours = LstBackSol.Count - 1
                End If
            End If
        End Sub
        ' *************** RESTITUTION BACKLIB SOL  **************************************************
        Public Sub Restit_BackLib() 'Equivalent Correction_Lib() '==> Permet de retirer la solution de la LST LibRef c'est à dire 
            '***************************************************/////////////////////////////
            For Dgt As Integer = 0 To LiDAllMax - 1
                ' Restores the free flag of every cell, columns 0..ColMaxAll and rows
                ' 0..LiDAllMax-1, from the current backup's PlnLib grid. IdBackEnCours must be a
                ' valid index, because it is not checked here.
                For Coll As Integer = 0 To ColMaxAll
                    LLcPln(Coll, Dgt).LLibre = BackLib(IdBackEnCours).PlnLib(Coll, Dgt)
                Next
            Next
        End Sub
        '*************************************************************************************************
        Public Sub RECUP_LstSolFromBack()
            '*******************************///////////////
            If IdBackEnCours >= 0 And IdBackEnCours < NivDeProfBack.Count Then
                ' Restores depth, solution count and column range from the current backup, then
                ' rebuilds LstSol from copies of the saved solutions. An index out of range leaves
                ' everything unchanged. It is checked against NivDeProfBack, which stays parallel
                ' to LstBackSol.
                NivDeProf = NivDeProfBack(IdBackEnCours)
                NumDeSolRet = NumDeBackSol(IdBackEnCours)
                PremKoall = PremKoallBack(IdBackEnCours)
                DernKoall = DernKoallBack(IdBackEnCours)
                LstSol.Clear()
                Dim Sol As Stc_Sol
                For Each SolBack As Stc_Sol In LstBackSol(IdBackEnCours)
                    ' Sol is a structure, so resetting it to Nothing clears the previous
                    ' iteration's fields before kolPort_InitParSol fills it. The list then stores
                    ' its own copy of the value.
                    Sol = Nothing
                    Sol.kolPort_InitParSol(SolBack, True)
                    LstSol.Add(Sol)
                Next
            End If
        End Sub
        '###############################################################################################################
        Private Sub SolGuard() '###################################################################################################################
            '*******************************************************
            Dim NewLib As Stc_Lib
            ' Saves the end state of a run as a backup entry, made of copied solutions, counters,
            ' column range, per-row flags, lock flags, end message and colours. The entry is added
            ' after the current position, which then moves to it. StopReChe is set at the end so
            ' that progress ticks stop drawing.
            Dim NewLst As New List(Of Stc_Sol)
            Dim ColBOK As Color
            Dim ColFOk As Color
            '******************************************
            NewLib.InitEnModAll()
            '******************************************
            NewLst.Clear()
            '--------------------
            If LstSol.Count > 0 Then
                Dim CopySol As Stc_Sol
                For Each SolAcopier As Stc_Sol In LstSol
                    CopySol = Nothing
                    CopySol.kolPort_InitParSol(SolAcopier, True)
                    NewLst.Add(CopySol)
                Next
            Else
                Dim SolOnClone As Stc_Sol
                SolOnClone = Nothing
                SolOnClone.kolPort_InitParSol(SolTry, True)
                NewLst.Add(SolOnClone)
                ' With no solution found, a copy of SolTry is stored instead, and the depth
                ' recorded for this entry is one less.
                NivDeProf = NivDeProf - 1
            End If
            '---------------------
            ColBOK = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
            ColFOk = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood
            ' Colours: NoGood when no solution was found, MiGood when solutions exist but the run
            ' was stopped or abbreviated, and Good when solutions exist from a full run.
            If StopReChe Or PrepAbrege Then
                If NumDeSolFound > 0 Then
                    ColBOK = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    ColFOk = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                End If
            Else
                If NumDeSolFound > 0 Then
                    ColBOK = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    ColFOk = QlsClr.ThèmEnCours.FCoulOptInfo_Good
                End If
            End If
            '---------------------
            If IdBackEnCours >= LstBackSol.Count - 1 Then
                '*******************************************************
                BackLib.Add(NewLib)
                ' Append branch, taken when the current position is the last entry or beyond it.
                ' For example, with 3 entries and index 2 the new entry goes to 3. With empty
                ' lists and index 0, as set by the constructor, 0 >= -1 holds and the first entry
                ' goes to 0.
                LstBackSol.Add(NewLst)
                NumDeBackSol.Add(NumDeSolFound)
                NivDeProfBack.Add(NivDeProf)
                PremKoallBack.Add(PremKoall)
                DernKoallBack.Add(DernKoall)
                For Dgt As Integer = 0 To LiDAllMax - 1
                    ' Current per-row blockage and enable flags are stored at the same position as
                    ' the entry, the position that SupprBackUp removes.
                    BloqLin_LibSol(Dgt).Add(BloqLin_Lib(Dgt))
                    DgtLib_Sol(Dgt).Add(DgtLib(Dgt))
                Next
                '***************************************
                FreeCell_LockSol.Add(FreeCell_Lock)
                FullCell_LockSol.Add(FullCell_Lock)
                '***************************************
                MessagEndQuest.Add(Message_EndQuest())
                BColorEndQuest.Add(ColBOK)
                FColorEndQuest.Add(ColFOk)
                '*******************************************************
                IdBackEnCours = LstBackSol.Count - 1
                '*******************************************************
            Else
                '*******************************************************
                IdBackEnCours = IdBackEnCours + 1
                '*******************************************************
                BackLib.Insert(IdBackEnCours, NewLib)
                ' Insert branch: with 3 entries and index 0, the new entry goes to 1 and the old
                ' entries 1 and 2 shift to 2 and 3. Later entries are kept.
                LstBackSol.Insert(IdBackEnCours, NewLst)
                NumDeBackSol.Insert(IdBackEnCours, NumDeSolFound)
                NivDeProfBack.Insert(IdBackEnCours, NivDeProf)
                PremKoallBack.Insert(IdBackEnCours, PremKoall)
                DernKoallBack.Insert(IdBackEnCours, DernKoall)
                For Dgt As Integer = 0 To LiDAllMax - 1
                    BloqLin_LibSol(Dgt).Insert(IdBackEnCours, BloqLin_Lib(Dgt))
                    DgtLib_Sol(Dgt).Insert(IdBackEnCours, DgtLib(Dgt))
                Next
                '***************************************
                FreeCell_LockSol.Insert(IdBackEnCours, FreeCell_Lock)
                FullCell_LockSol.Insert(IdBackEnCours, FullCell_Lock)
                '***************************************
                MessagEndQuest.Insert(IdBackEnCours, Message_EndQuest())
                BColorEndQuest.Insert(IdBackEnCours, ColBOK)
                FColorEndQuest.Insert(IdBackEnCours, ColFOk)
            End If
            '*******************************************************
            StopReChe = True
        End Sub
        '*************************************************************************************************
        '*************************************************************************************************
        '*************************************************************************************************
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '####################################################################################################################################
        '****************************************************************************************************************************************
        Public Sub New()
            '****************************************************************************************
            ReDim BlocOfSol(ColMaxAll, 20, StcGntLetMax - 1)
            '----------//----------//----------
            NbrOfBloc = New List(Of Long)
            ' The constructor sizes the shared arrays. Column dimensions come from ColMaxAll or
            ' ColMaxZon, and the row dimension is fixed at 0..20, which is 21 rows.
            ReDim CatOfBloc(StcGntLetMax - 1)
            ColOfBloc = New List(Of Integer)
            LinOfBloc = New List(Of Integer)
            TypOfBloc = New List(Of Integer)
            '----------//----------//----------
            StatOfTask = New List(Of Integer)
            LstQuotaMin = New List(Of Integer)
            LstQuotaMax = New List(Of Integer)
            '----------//----------//----------
            SemEnCours = Nothing
            '----------//----------//----------
            ReDim IndexOtt(ColMaxAll)
            ReDim IndexJour(ColMaxAll)
            '---------------
            ReDim ZindexOtt(ColMaxZon)
            ReDim ZindexJour(ColMaxZon)
            '--------------//----------//---------------
            ReDim LLcPln(ColMaxAll, 20) ' * * * * * * * * * * * * * * *
            ReDim BackPln(ColMaxAll, 20) ' * * * * * * * * * * * * * * *
            ReDim LLcZon(ColMaxZon, 20) ' * * * * * * * * * * * * * * *
            FiVacHasChanged = False
            '---------------
            ReDim PlnExt(ColMaxAll, 20) ' * * * * * * * * * * * * * * *
            ReDim ZonExt(ColMaxZon, 20) ' * * * * * * * * * * * * * * *
            '------------
            ReDim Copie_Zone(ColMaxAll, 20) ' * * * * * * * * * * * * * * *
            '--------------//----------//----------//---------------
            ReDim LLcNoDispAnn(ColMaxAll, 20) ' * * * * * * * * * * * * * *
            ReDim LLcComptAnnNoDisp(ColMaxAll, 20) ' * * * * * * * * * * * * * *
            '---------------
            ReDim CptTry(ColMaxAll, 20, 2) ' * * * * * * * * * * * * * * *
            ' LstSol is left Nothing here, so a list must be assigned before PrepaQuest or
            ' SolGuard use it.
            LstSol = Nothing
            '---------------
            ReDim BloqLin_Lib(20)
            ReDim BloqLin_LibSol(20)
            ReDim DgtLib_Sol(20)
            ReDim DgtLib(20)
            ReDim DgtLib_Back(20)
            ReDim IdDgt_Lin(20)
            ReDim IdDgt_Linz(20)
            ReDim IdDgt_Back(20)
            ReDim DgtRen(20)
            ReDim SubReset(20)
            ReDim OneDepActive(20)
            ReDim ZonDepActive(20)
            '---------------
            ReDim TaskEstAcq(LarFormULE - 1, 20) ' * * * * * * * * * * * * * * *
            ReDim ProlongPlanif(99)
            '--------------------------------------------------------------------
            ReDim VacAdispo(20, 19)
            ReDim VADonc(20)
            '--------------
            ReDim VacAdispoDeb(20, 19)
            ReDim IdGnt_Col(ColMaxAll)
            '---------------
            ReDim PrsPln(ColMaxAll)
            ReDim LastPrs(ColMaxAll)
            ReDim PrsTry(ColMaxAll)
            ReDim DoublonPrs(ColMaxAll)
            '---------------
            ReDim JrsPln(ColMaxAll)
            ReDim JrsZon(ColMaxZon)
            '--------------
            Cll_Vide = Nothing
            '--------------
            ReDim DesKol(ColMaxAll)
            ReDim CptVisOtt(20)
            ReDim CptReturn(20)
            ReDim DeltApporSol(20)
            '-------------------------------////////////////
            ReDim SolRetAtteint(ColMaxAll)
            ' Both counter arrays are indexed by search level (0..MaxItés) and cleared up to
            ' JrsParCyc, so both bounds must stay within ColMaxAll.
            ReDim SolRetEnTout(ColMaxAll)
            '------------------------//////////////////////////
            ReDim DesKol(ColMaxAll)
            '------------------------//////////////////////////
            BttnAllLLc_Lar = CInt(My.Settings.LarBttnFormAll + Round(My.Settings.EtirCellA * My.Settings.LarBttnFormAll / 100))
            Dim NewCoo As Stc_Coo
            '##################################################################
            For Coll As Integer = 0 To ColMaxAll
                ' Every column gets its own list, so PrepaQuest can clear DesKol entries in deep
                ' mode without creating them.
                DesKol(Coll) = New List(Of List(Of Integer))
            Next
            KolLstEnNomb = New List(Of BigInteger)
            NewCoo.Init(0, 0, 0)
            ' The shared placeholder cell gets zero coordinates and today's date.
            Cll_Vide.Init(NewCoo, "", "", 0, Today)
            '-----------------------------------------------------
            For Dgt As Integer = 0 To 20
                ' All 21 rows start enabled, so Koltiner processes every row until DgtLib is
                ' changed.
                DgtLib(Dgt) = True
                SubReset(Dgt) = False
                VADonc(Dgt) = True
            Next
            '-----
            AllReqPourCyc = New List(Of Integer)
            AfficheCP = True
            AffichExt = True
            PremZoll = 0
            DernZoll = ColMaxZon
            AllDependMustbeCalled = True
            ZonDependMustbeCalled = True
            ReMiser = True
            PreColRet = ClsBlp.PreColOtt
            DerColRet = ClsBlp.DerColOtt
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            TachEnCours = False
            VAttribAccess = False
            '--------------
            SolTry = Nothing
            ' At -1 every per-row loop in this class (0..LiDAllMax-1) runs zero times until the
            ' row count is set.
            LiDAllMax = -1

            ' Starting at 0 with empty backup lists makes SolGuard append the first entry at index
            ' 0.
            IdBackEnCours = 0
            '--------------
            SaufBloqued = False
            SaufForced = False
            SaufExternes = False
            BloquedCompris = True
            ForcedCompris = True
            ExternesCompris = True
            '--------------
            SelecTout = False
            ReturnToBack = True
            BackIsReady = False
            ReadyForReset = True
            '--------------
            PlanTempo = False
            SolutEnCours = False
            '--------------
            PermutSaufExt = True
            PermutSaufInd = True
            '--------------
            If My.Settings.FormAllReduct Then
                ' Reduced layout uses a label step of 2. Otherwise the step is the label height
                ' plus 8.
                SautLblAll = 2
            Else
                SautLblAll = LblLLC_Hau + 8
            End If
            '--------------
            LstDeepSolComb = New List(Of List(Of BigInteger))
            '-----------
            AcqDesCorr = False
            ' Both cell locks start on. SolGuard copies their current values into each backup
            ' entry.
            FreeCell_Lock = True
            FullCell_Lock = True
        End Sub
        '###########################################################################################################################
        Public Sub Close()
            '****************************////////////////////////
        End Sub
        '************************************   LOG PROGRESS BAR  ******************************************************************************
    End Class
    '*******************************************************************************************************************************************

End Module
