' Runs the solution search on a BackgroundWorker and keeps a browsable history of finished
' searches. TacheDeFond_ReadyToGo builds the worker with its progress and completion handlers,
' then SolQuest attaches TacheDeFond_DoWork1 or TacheDeFond_DoWork2 and starts it. Each DoWork
' calls PrepaQuest, PrepaPrest and the recursive exploration, and ends in SolGuard. SolGuard
' stores the result as one entry across a set of parallel lists indexed by IdBackEnCours;
' SupprBackUp removes that entry, and RECUP_LstSolFromBack and Restit_BackLib bring it back. The
' worker thread writes shared fields such as StopReChe, NivDeProf and LstSol, which the UI-thread
' progress handler reads.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Security.AccessControl
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Microsoft.Office.Interop.Excel
Imports System.Numerics

Partial Module OBase
    Partial Public Class Cls_YLL
        ''' <summary>
        ''' Deletes the history entry at IdBackEnCours from every parallel list, so the lists keep
        ''' equal lengths and the same index still points at the same search in all of them.
        ''' </summary>
        Public Sub SupprBackUp()
            If LstBackSol IsNot Nothing Then
                ' Out-of-range or negative indexes, including -1 left by emptying the history,
                ' make the call do nothing.
                If IdBackEnCours >= 0 And IdBackEnCours < LstBackSol.Count Then
                    ' BackLib is the only list whose length is checked separately before removal;
                    ' every other list is assumed to hold the entry.
                    If BackLib IsNot Nothing AndAlso IdBackEnCours < BackLib.Count Then
                        BackLib.RemoveAt(IdBackEnCours)
                    End If
                    LstBackSol.RemoveAt(IdBackEnCours)
                    NumDeBackSol.RemoveAt(IdBackEnCours)
                    NivDeProfBack.RemoveAt(IdBackEnCours)
                    PremKoyllBack.RemoveAt(IdBackEnCours)
                    DernKoyllBack.RemoveAt(IdBackEnCours)
                    ' The per-row lists exist for rows 0 to LiDYllMax - 1, the same range SolGuard
                    ' fills.
                    For i As Integer = 0 To LiDYllMax - 1
                        BloqLin_LibSol(i).RemoveAt(IdBackEnCours)
                        DgtLib_Sol(i).RemoveAt(IdBackEnCours)
                    Next
                    FreeCell_LockSol.RemoveAt(IdBackEnCours)
                    FullCell_LockSol.RemoveAt(IdBackEnCours)
                    MessagEndQuest.RemoveAt(IdBackEnCours)
                    BColorEndQuest.RemoveAt(IdBackEnCours)
                    FColorEndQuest.RemoveAt(IdBackEnCours)
                    ' Keeps the index on a valid entry after the last one is removed: with 3
                    ' entries and index 2, the count drops to 2 and the index becomes 1. When the
                    ' history empties, the index becomes -1.
                    If IdBackEnCours > LstBackSol.Count - 1 Then
                        IdBackEnCours = LstBackSol.Count - 1
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Restitue l'état de la grille (occupation des cellules) correspondant à une solution provisoire 
        ''' déjà calculée stockée dans BackLib.
        ''' </summary>
        ''' <remarks>Utilisé après, par exemple, un recalcul de session.</remarks>
        Public Sub Restit_BackLib()
            ' Reads BackLib(IdBackEnCours) without a range check, so the index must be valid in
            ' BackLib. Rows run to LiDYllMax - 1 and columns to ColMaxYll inclusive.
            For kDy As Integer = 0 To LiDYllMax - 1
                For kDx As Integer = 0 To ColMaxYll
                    ' Only the free/occupied flag of each cell is restored; other cell data in
                    ' LLcPln is left as it is.
                    LLcPln(kDx, kDy).LLibre = BackLib(IdBackEnCours).PlnLib(kDx, kDy)
                Next
            Next
        End Sub
        ''' <summary>
        ''' Restitue quelques données digest de la solution et le tableau de ses KoylL.
        ''' </summary>
        ''' <remarks>Utilisé après, par exemple, une modif de session.</remarks>
        Public Sub RECUP_LstSolFromBack()
            ' The range is checked against NivDeProfBack only, so the other parallel lists are
            ' relied on to have the same length.
            If IdBackEnCours >= 0 And IdBackEnCours < NivDeProfBack.Count Then
                NivDeProf = NivDeProfBack(IdBackEnCours)
                NumDeSolRet = NumDeBackSol(IdBackEnCours)
                PremKoyll = PremKoyllBack(IdBackEnCours)
                DernKoyll = DernKoyllBack(IdBackEnCours)
                ' LstSol is rebuilt from scratch, so solutions found since the snapshot was taken
                ' are dropped.
                LstSol.Clear()
                For kSo As Integer = 0 To LstBackSol(IdBackEnCours).Count - 1
                    Dim So_To_Add As New Stc_Sol
                    ' Each stored solution goes into a new Stc_Sol through kolPort_InitParSol, the
                    ' same routine SolGuard uses when storing.
                    Dim So_BackSol As Stc_Sol = LstBackSol(IdBackEnCours)(kSo)
                    So_To_Add.kolPort_InitParSol(So_BackSol, False)
                    LstSol.Add(So_To_Add)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Records the outcome of the search that has just ended as a new history entry and selects
        ''' it. It runs at the end of each DoWork handler, on the worker thread.
        ''' </summary>
        Private Sub SolGuard()
            ' InitEnModYll fills this Stc_Lib, which Restit_BackLib later reads through its PlnLib
            ' grid.
            Dim BL_At As New Stc_Lib
            BL_At.InitEnModYll()
            Dim BL_Am As New List(Of Stc_Sol)
            BL_Am.Clear()
            ' With no solution found, the attempt in progress (SolTry) is stored in place of a
            ' solution list, and the saved depth is lowered by one.
            If LstSol.Count > 0 Then
                For i As Integer = 0 To LstSol.Count - 1
                    Dim So_At As New Stc_Sol
                    Dim So_Am As Stc_Sol = LstSol(i)
                    So_At.kolPort_InitParSol(So_Am, False)
                    BL_Am.Add(So_At)
                Next
            Else
                Dim So_At As New Stc_Sol
                So_At.kolPort_InitParSol(SolTry, False)
                BL_Am.Add(So_At)
                NivDeProf -= 1
            End If
            ' Colour choice: if no solution was found, NoGood is used whatever the stop state; if
            ' solutions exist, MiGood is used when the search was stopped or shortened, and Good
            ' when it ran to its end.
            Dim BCoulOptInfo As Color = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
            Dim FCoulOptInfo As Color = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood
            If StopReChe = True Or PrepAbrege = True Then
                If NumDeSolFound > 0 Then
                    BCoulOptInfo = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    FCoulOptInfo = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                End If
            Else
                If NumDeSolFound > 0 Then
                    BCoulOptInfo = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    FCoulOptInfo = QlsClr.ThèmEnCours.FCoulOptInfo_Good
                End If
            End If
            ' When the current entry is the last one, or the history is empty (index 0 against
            ' count - 1 = -1), the snapshot is appended and becomes current. Otherwise it goes
            ' straight after the current entry: with 4 entries and index 1, it lands at 2 and the
            ' old entries 2 and 3 move to 3 and 4.
            If IdBackEnCours >= LstBackSol.Count - 1 Then
                BackLib.Add(BL_At)
                LstBackSol.Add(BL_Am)
                NumDeBackSol.Add(NumDeSolFound)
                NivDeProfBack.Add(NivDeProf)
                PremKoyllBack.Add(PremKoyll)
                DernKoyllBack.Add(DernKoyll)
                ' One value per row is kept in each per-row list, matching the removal loop in
                ' SupprBackUp.
                For kDy As Integer = 0 To LiDYllMax - 1
                    BloqLin_LibSol(kDy).Add(BloqLin_Lib(kDy))
                    DgtLib_Sol(kDy).Add(DgtLib(kDy))
                Next
                FreeCell_LockSol.Add(FreeCell_Lock)
                FullCell_LockSol.Add(FullCell_Lock)
                MessagEndQuest.Add(Message_EndQuest())
                BColorEndQuest.Add(BCoulOptInfo)
                FColorEndQuest.Add(FCoulOptInfo)
                ' After an append, the index is set to the new last position; the insert branch
                ' instead increments it before inserting.
                IdBackEnCours = LstBackSol.Count - 1
            Else
                IdBackEnCours += 1
                BackLib.Insert(IdBackEnCours, BL_At)
                LstBackSol.Insert(IdBackEnCours, BL_Am)
                NumDeBackSol.Insert(IdBackEnCours, NumDeSolFound)
                NivDeProfBack.Insert(IdBackEnCours, NivDeProf)
                PremKoyllBack.Insert(IdBackEnCours, PremKoyll)
                DernKoyllBack.Insert(IdBackEnCours, DernKoyll)
                For kDy As Integer = 0 To LiDYllMax - 1
                    BloqLin_LibSol(kDy).Insert(IdBackEnCours, BloqLin_Lib(kDy))
                    DgtLib_Sol(kDy).Insert(IdBackEnCours, DgtLib(kDy))
                Next
                FreeCell_LockSol.Insert(IdBackEnCours, FreeCell_Lock)
                FullCell_LockSol.Insert(IdBackEnCours, FullCell_Lock)
                MessagEndQuest.Insert(IdBackEnCours, Message_EndQuest())
                BColorEndQuest.Insert(IdBackEnCours, BCoulOptInfo)
                FColorEndQuest.Insert(IdBackEnCours, FCoulOptInfo)
            End If
            ' Setting StopReChe makes TacheDeFond_ProgressChanged ignore any later progress
            ' reports for this run.
            StopReChe = True
        End Sub
        ''' <summary>
        ''' Resets the counters the exploration relies on and decides whether quotas apply. It runs
        ''' on the worker after PrepaQuest and only when PrepaQuest leaves ColBloquée False.
        ''' </summary>
        Public Sub PrepaPrest()
            TempoBarre = 0
            NumDeSolRet = 0
            NivDeProf = 0
            OldNivDeProf = 0
            IdSolEnCours = 0
            ' The loop bound is JrsParCyc, although the arrays were sized with ColMaxYll in New.
            For kQt As Integer = 0 To JrsParCyc
                SolRetAtteint(kQt) = 0
                SolRetEnTout(kQt) = 0
            Next
            ' MaxItés is the column span of the search; for example, PremKoyll 10 and DernKoyll 30
            ' give 20.
            MaxItés = DernKoyll - PremKoyll
            ' Phase_II True switches TacheDeFond_ProgressChanged from updating the preparation
            ' dialog to driving the progress bar.
            Phase_II = True
            ' Quota options from the settings count only when FlexInOne() is True; otherwise both
            ' quota flags are forced off.
            If FlexInOne() = True Then
                RespectQuotaMin = My.Settings.OptyQuotaMin
                RespectQuotaMax = My.Settings.OptyQuotaMax
            Else
                RespectQuotaMin = False
                RespectQuotaMax = False
            End If
            ' Quota statistics and lists are built only when at least one quota is enforced.
            RespectQuotas = RespectQuotaMax Or RespectQuotaMin
            If RespectQuotas = True Then
                Init_StatOfTask()
                Init_QuotaList()
            End If
        End Sub

        ''' <summary>
        ''' Must run before SolQuest, which attaches its DoWork handler to this TacheDeFond and
        ''' calls RunWorkerAsync on it.
        ''' </summary>
        Public Sub TacheDeFond_ReadyToGo()
            ' A new worker is made on each call, so handlers attached to an earlier worker do not
            ' carry over.
            TacheDeFond = New BackgroundWorker()
            AddHandler TacheDeFond.RunWorkerCompleted, AddressOf TacheDeFond_RunWorkerCompleted
            AddHandler TacheDeFond.ProgressChanged, AddressOf TacheDeFond_ProgressChanged
            ' Cancellation support is needed by TacheDeFond_Close, and progress reporting by
            ' TacheDeFond_ProgressChanged.
            TacheDeFond.WorkerSupportsCancellation = True
            TacheDeFond.WorkerReportsProgress = True
            TachEnCours = True
            ' The progress bar form is created once and kept hidden; the progress handler shows it
            ' when Phase_II begins.
            If BarreProYll Is Nothing Then
                BarreProYll = New Form_Pro With {.MdiParent = FormParent}
            End If
            IniLang_FormProCop()
            BarreProYllVis = False
            BarreProYll.Visible = False
            ' The preparation dialog is shown only outside deep mode, and only if one does not
            ' already exist.
            If My_Settings_ModeDeepY = False Then
                If ProgressYll Is Nothing Then
                    Dim Mess1 As String
                    ' The title gets a model suffix when a run over all items is active, either
                    ' from ModAll or from ClsAll's running task.
                    If ModAll = True Or ClsAll.TachEnCours = True Then
                        Mess1 = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    Else
                        Mess1 = Titr_Préparation_recherche_Txt & "."
                    End If
                    ProgressYll = New Form_DIA(Mess1, Message_InfoPrepa(), AnalysAbrégée_Txt & vbCrLf & vbCrLf & FormANT_Forced_Stop_Txt, "", Box_NOk, Ico_Prépa, "", 10, 10, 0, 2) With {.MdiParent = FormParent}
                End If
                PosiForm_InfoCop()
                ProgressYll.Show()
                ProgressYll.Refresh()
            End If
            ' Focus goes back to FormCop after the dialogs are shown.
            If FormCop IsNot Nothing Then FormCop.Focus()
        End Sub
        ''' <summary>Actualise le récap dans la fenêtre de saisie.</summary>
        Public Sub Aperçu_Recherche()
            If OldNivDeProf < NivDeProf Or LstSol.Count > 0 Then        'CE BLOC SERT A REACTUALISER L'APERCU DE LA SOLUTION EN COURS (fiche Nœuds) APRES CHAQUE PREMIERE VISITE DE CHAQUE COULEUR.
                If OldNivDeProf > NivDeProf Then Exit Sub               'CELA PERMET DE SURVEILLER LE DEPART D'UN NOUVEAU PARCOURS EN VAD.

                ' The preview shows the first solution found by copying it into SolTry.
                If LstSol.Count > 0 Then
                    SolTry.kolPort_InitParSol(LstSol(0), False)
                End If
                FormYll.Rafraichir_Session(True)
                If FormLLy IsNot Nothing Then
                    FormLLy.Rafraichir()
                End If
                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_AllVAttribs()
                End If
                If FormDYS IsNot Nothing Then
                    FormDYS.Rafraichir_GroupAttrib()
                End If
                If FormPar IsNot Nothing Then
                    FormPar.Rafraichir_BilanCours(False)
                End If
                ' Only with solutions is OldNivDeProf moved past the current depth. With NivDeProf
                ' 5 it becomes 6, so later calls leave at the early exit until the depth reaches 6
                ' again. Without solutions OldNivDeProf is not updated, so every call refreshes
                ' while the depth is above it.
                If LstSol.Count > 0 Then
                    OldNivDeProf = NivDeProf + 1
                End If
                FormYll.Refresh()
                FormYNT.Sol_Refresh()
            End If
        End Sub
        ''' <summary>
        ''' Runs on the UI thread for each ReportProgress from the worker. All updates stop once
        ''' StopReChe is True.
        ''' </summary>
        Private Sub TacheDeFond_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
            Dim TempoRel As Long = ChronoYllQuest.ElapsedMilliseconds \ 100       'TempoRel, en dixièmes de seconde, sert aussi à piloter la lueur du bouton Eureka.
            If StopReChe = False Then
                ' Updates happen at most once per even tenth of a second: 1234 ms gives 12, and if
                ' TempoBarre is 10 the bar updates and TempoBarre becomes 12; 1300 ms gives 13,
                ' which is odd and skipped.
                If TempoRel Mod 2 = 0 And TempoRel <> TempoBarre Then               'Si TempoRel pair ET différent de TempoBarre alors :
                    TempoBarre = TempoRel                                                       'Là on est au bon dixième de seconde : 0.2 sec., 0.4 sec., etc.
                    ' On the first tick of Phase_II the bar is shown and the preparation dialog is
                    ' closed, so the two never show together.
                    If Phase_II = True Then
                        If BarreProYllVis = False Then
                            BarreProYllVis = True
                            IniLang_FormProCop()
                            If PaTouchY = False Then 'C'est utile quand la barre de progression est réglée pour se positionner sous le curseur et passe derrière la fenêtre sur laquelle est le curseur: ainsi, le redressement positionne la barre sous le curseur au cas où la fenêtre concernée aurait bougé.
                                PosiForm_BarreCop()
                                PaTouchY = False
                            End If
                            BarreProYll.Visible = True
                            If ProgressYll IsNot Nothing Then
                                ProgressYll.Fermer(2, False)
                            End If
                            BarreProYll.Show()
                            BarreProYll.Refresh()
                        End If
                        ' Percentages at or above MaxDeVac are shown as a full bar.
                        If e.ProgressPercentage < MaxDeVac Then
                            BarreProYll.ProBar.Value = e.ProgressPercentage
                        Else
                            BarreProYll.ProBar.Value = 100
                        End If
                        ' The Eureka button glow receives the elapsed whole seconds; the deep
                        ' variant follows ClignoDeepY, which PrepaQuest copies from the deep-mode
                        ' setting.
                        If ClignoStartY = True Then
                            If ClignoDeepY = True Then
                                BarreProYll.Allumer_BttnEurékaDeep(CInt(ChronoYllQuest.ElapsedMilliseconds \ 1000))
                            Else
                                BarreProYll.Allumer_BttnEuréka(CInt(ChronoYllQuest.ElapsedMilliseconds \ 1000))
                            End If
                        End If
                        ' Aperçu_Recherche decides by depth whether the session windows are
                        ' actually refreshed on this tick.
                        Aperçu_Recherche()
                        If LstSol.Count > 0 Then
                            FormYNT.Afficher_NbrSol(CInt(ChronoYllQuest.ElapsedMilliseconds \ 100))
                        Else
                            If My_Settings_RelanceY > 0 And My_Settings_ModeDeepY = True Then
                                FormYNT.Afficher_Relance()
                            End If
                        End If
                    Else
                        ' Before Phase_II, only the message of the preparation dialog is
                        ' refreshed.
                        ProgressYll.Actu_Mess1(Message_InfoPrepa())
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Runs on the UI thread when the DoWork handler returns, normally or with an exception.
        ''' </summary>
        Private Sub TacheDeFond_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
            ' An exception thrown in the exploration ends up here; StopReChe is set so nothing
            ' keeps treating the search as running.
            If e.Error IsNot Nothing Then
                StopReChe = True
                MonDial_Ok("", e.Error.Message, "", Ico_ExclamaRouge)
            End If
            ' The solution display is restored whether the run succeeded, failed or was forced to
            ' stop.
            If FormYNT IsNot Nothing Then
                FormYNT.RestitutionDeSol()
            End If
            If FormCop IsNot Nothing Then
                FormCop.Rafraichir_UDoMaxSolChe(My_Settings_MyxSolChe)
            End If
            ' After the forced-stop popup, this loop spins until CTRL_ALT() returns False.
            If Arrêt_Forcé = True Then
                MonDial_PopUp("", ARRET_FORCED_Txt, "", Ico_Arrêt, 2)
                While CTRL_ALT() = True
                End While
            End If
        End Sub
        ''' <summary>
        ''' Worker-thread body used when the VAD option is on. MisEnKoll, called from PrepaQuest,
        ''' may set ColBloquée, and then nothing is searched and no history entry is stored.
        ''' </summary>
        Private Sub TacheDeFond_DoWork1(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            Dim MaxInDeepYll As Integer = 0
            PrepaQuest()
            ' PrepaPrest must follow PrepaQuest because MaxItés uses the PremKoyll and DernKoyll
            ' values in force after preparation.
            If ColBloquée = False Then
                PrepaPrest()
                INIT_VacAdispo()
                VAttribAccess = True
                ' SlowTime is a timestamp in the ChronoYllQuest timeline, 3000 ms after this
                ' point.
                SlowTime = CInt(ChronoYllQuest.ElapsedMilliseconds + 3000)
                ' Deep mode repeats whole explorations from PremKoyll until enough solutions are
                ' found or StopReChe is set, for example by TacheDeFond_Close.
                If My_Settings_ModeDeepY = True Then
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = CInt(ChronoYllQuest.ElapsedMilliseconds)
                    LstDeepSolComb.Clear()
                    StartRelance = ChronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
                    While NumDeSolFound < My_Settings_MyxSolChe And StopReChe = False
                        FullDeep = False
                        ' With AutoDeep, each pass takes the next speed from MultiSpeed. The
                        ' counter is incremented first, so with 3 entries the indexes go 1, 2, 0,
                        ' 1 and so on.
                        If My.Settings.AutoDeep = True Then
                            MaxInDeepYll += 1
                            My_Settings_SpeedYDeep = MultiSpeed(MaxInDeepYll Mod MultiSpeed.Count)
                        End If
                        ArboriKolDeep_VAD(PremKoyll)
                    End While
                Else
                    ' Outside deep mode a single exploration from PremKoyll is made.
                    ArboriKol_VAD(PremKoyll)
                End If
                ' SolGuard sets StopReChe, which ends the UI updates for this run.
                SolGuard()
            End If
        End Sub
        ''' <summary>
        ''' Worker-thread body used when the VAD option is off. It follows the same steps as
        ''' TacheDeFond_DoWork1 but skips INIT_VacAdispo and uses the LIT exploration routines.
        ''' </summary>
        Private Sub TacheDeFond_DoWork2(ByVal sender As Object, ByVal e As DoWorkEventArgs)
            Dim MaxInDeepYll As Integer = 0
            PrepaQuest()
            If ColBloquée = False Then
                PrepaPrest()
                VAttribAccess = True
                SlowTime = CInt(ChronoYllQuest.ElapsedMilliseconds + 3000)
                If My_Settings_ModeDeepY = True Then
                    MaxTimeForNewSol = 10000
                    TimeSinceLastSol = CInt(ChronoYllQuest.ElapsedMilliseconds)
                    LstDeepSolComb.Clear()
                    StartRelance = ChronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
                    While NumDeSolFound < My_Settings_MyxSolChe And StopReChe = False
                        FullDeep = False
                        If My.Settings.AutoDeep = True Then
                            MaxInDeepYll += 1
                            My_Settings_SpeedYDeep = MultiSpeed(MaxInDeepYll Mod MultiSpeed.Count)
                        End If
                        ' Each deep pass restarts from PremKoyll, as in TacheDeFond_DoWork1.
                        ArboriKolDeep_LIT(PremKoyll)
                    End While
                Else
                    ArboriKol_LIT(PremKoyll)
                End If
                SolGuard()
            End If
        End Sub

        ''' <summary>
        ''' Stops a running search and closes both progress windows. The window fields are set back
        ''' to Nothing so TacheDeFond_ReadyToGo rebuilds them next time.
        ''' </summary>
        Public Sub TacheDeFond_Close()

            ' StopReChe is set before CancelAsync; it is the flag the deep-mode loops in the
            ' DoWork handlers test.
            If TachEnCours = True Then
                StopReChe = True
                TacheDeFond.CancelAsync()
                TacheDeFond.Dispose()
                TachEnCours = False
                VAttribAccess = False
            End If

            ' Both windows are closed even when no task is running.
            If BarreProYll IsNot Nothing Then
                BarreProYll.Close()
                BarreProYll = Nothing
            End If
            If ProgressYll IsNot Nothing Then
                ProgressYll.Close()
                ProgressYll = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Resets the per-search state and lays out the plan before exploring. It runs first in
        ''' each DoWork handler, on the worker thread.
        ''' </summary>
        Public Sub PrepaQuest()
            NumDeSolFound = 0
            ' LstSol is emptied here, so the previous run's solutions survive only in the history
            ' kept by SolGuard.
            INIT_Blocages()
            LstSol.Clear()      'Vidage de la liste des solutions.
            ClignoDeepY = My_Settings_ModeDeepY
            ClignoStartY = False
            IdSolEnCours = 0
            MAJALL_Compt()
            PREP_LLcPln()
            ACTUALL_PrsPln(PremKoyll, DernKoyll)
            INIT_DoublonPrs()
            ' DeltApporSol is computed only when the search stops before ClsByc.DerColOtt. Per row
            ' it takes ComptT at DerColOtt, then subtracts ComptT at the column after DernKoyll
            ' and at the column before PreColOtt.
            If DernKoyll < ClsByc.DerColOtt Then
                For i As Integer = 0 To LiDYllMax - 1
                    DeltApporSol(i) = LLcPln(ClsByc.DerColOtt, i).ComptT - LLcPln(DernKoyll + 1, i).ComptT - LLcPln(ClsByc.PreColOtt - 1, i).ComptT
                Next
            End If
            INIT_TaskEstAcq()
            ' ColBloquée is cleared before MisEnKoll, so only MisEnKoll can set it and stop the
            ' DoWork handlers.
            ColBloquée = False
            MisEnKoll()
            ' In deep mode, the per-column lists in DesKol are emptied so every run starts from
            ' empty lists.
            If My_Settings_ModeDeepY = True Then
                For ppC As Integer = 0 To ColMaxYll
                    If IsNothing(DesKol(ppC)) = False Then
                        DesKol(ppC).Clear()
                    End If
                Next
            End If

            ' ProefA and ProefB map a column to a percentage as ProefA × column + ProefB:
            ' PremKoyll 10 and DernKoyll 30 give A = 5 and B = -50, so column 20 gives 50, column
            ' 10 gives 0 and column 30 gives 100. A zero span sets both to 0 and avoids dividing
            ' by zero.
            If DernKoyll > PremKoyll Then
                ProefA = CSng(100 / (DernKoyll - PremKoyll))
                ProefB = CSng(0 - ((100 * PremKoyll) / (DernKoyll - PremKoyll)))
            Else
                ProefA = 0
                ProefB = 0
            End If

        End Sub
        ''' <summary>
        ''' <para>Fonction principale de la fonctionalité ANANGKEY.</para>
        ''' <para>Elle prépare la tâche de fond multithreads, par laquelle la recherche de solutions s'effectue.</para>
        ''' <para>La tâche est consitutée de plusieurs parties : les deux principales, situées dans les fonctions TacheDeFond_DoWork1 et TacheDeFond_DoWork2, appèlent les procédures récursives d'arborescence et de relance de sous-exploration qui sont le cœur du métier d'ANANGKEY.</para>
        ''' <para>Elle qualifie moult constantes, variables et tableaux qui pilotent la suite du process.</para>
        ''' </summary>
        Public Sub SolQuest()
            ' The column span is split into thirds using Math.Round, which rounds halves to even:
            ' PremKoyll 0 and DernKoyll 10 give 3.33 → 3 and 6.67 → 7.
            TiersZone = CInt(PremKoyll + Math.Round((DernKoyll - PremKoyll) / 3))
            DeuxTiersZone = CInt(PremKoyll + Math.Round(((DernKoyll - PremKoyll) / 3) * 2))
            AnomaDistrib = False
            StopReChe = False
            Arrêt_Forcé = False
            BarreProYll_Closing = False
            PaTouchY = False
            DIAPosX = -1            'Valeur pas possible d'où effacement de la position du dernier message d'erreur lié au process SolQuest (on a pas encore la position effective).
            DIAPosY = -1            'Valeur pas possible d'où effacement de la position du dernier message d'erreur lié au process SolQuest (on a pas encore la position effective).
            ' Opt_UNIWE holds only when both settings are on.
            Opt_UNIWE = My_Settings_OptyUniWE And My_Settings_FullWE
            SolTry.kolPort_InitTry_EnModYll()
            ' With the VAD option, the distribution is checked before any search. The worker
            ' starts only when nothing is left to fill, nothing is missing outside the zone, and
            ' HorRechADispOk() is True.
            If My_Settings_OptyVAD Then         'Tests de validité de la distribution.
                Dim UneVacRestApourv_ As Boolean
                ' The remaining-to-fill check runs only when FlexInOne() is False and FullVAD() is
                ' True; otherwise it counts as passed.
                If FlexInOne() = False And FullVAD() Then
                    UneVacRestApourv_ = UneVacRestApourv()
                Else
                    UneVacRestApourv_ = False
                End If
                Dim UneVacManque_ As Boolean = UneVacManque_HorRech()
                Dim SiZoneNonChiffrée_ As Boolean = HorRechADispOk()
                ' On failure, the worker is never started, StopReChe and AnomaDistrib are set, and
                ' the display is restored at once. The missing-vacancy message takes priority over
                ' the remaining-to-fill one.
                If UneVacRestApourv_ = False And UneVacManque_ = False And SiZoneNonChiffrée_ = True Then
                    AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork1
                    TacheDeFond.RunWorkerAsync()
                Else
                    StopReChe = True
                    AnomaDistrib = True
                    FormYNT.RestitutionDeSol()
                    If UneVacManque_ = True Then
                        MonDial_Ok(Distribution_Incorrecte_Txt, Miss_APourv_HorsZon_Txt & "  :", "- " & SelectCyclEntier_Txt & OuBien_Txt & "- " & DefUnCyclePartiel_Txt, EmOrang)
                    Else
                        If UneVacRestApourv_ = True Or SiZoneNonChiffrée_ = False Then
                            MonDial_Ok(Distribution_Incorrecte_Txt, Il_reste_à_pourvoir_sur_Cyc_Txt, "", EmOrang)
                            Form_AIN.Ouvrir_INIDYS()
                        End If
                    End If
                End If
            Else
                ' The handler is attached to the worker made by TacheDeFond_ReadyToGo, which must
                ' have run first.
                AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork2
                TacheDeFond.RunWorkerAsync()
            End If
        End Sub

        ''' <summary>
        ''' Sizes the arrays and lists, then sets the default flags. Row arrays use indexes 0 to 20.
        ''' </summary>
        Public Sub New()
            ' Sized as Cls_ALL's and the weekly Kls_Yll's: one entry per column, 21 rows.
            ReDim IndexOtt(ColMaxYll), IndexJour(ColMaxYll), LLcPln(ColMaxYll, 20), BackPln(ColMaxYll, 20),
                  Copie_Zone(ColMaxYll, 20), CptTry(ColMaxYll, 20, 2), TaskEstAcq(LarFormULE - 1, 20),
                  ProlongPlanif(99), VacAdispo(20, 19), VacAdispoDeb(20, 19), VADonc(20), IdGnt_Col(ColMaxYll),
                  PrsPln(ColMaxYll), LastPrs(ColMaxYll), PrsTry(ColMaxYll), DoublonPrs(ColMaxYll), JrsPln(ColMaxYll)
            ' Per-row arrays hold 21 entries, while the column-indexed ones run to ColMaxYll.
            ReDim IdDgt_Lin(20), IdDgt_Back(20), BloqLin_Lib(20), BloqLin_LibSol(20), DgtLib_Sol(20), DgtLib(20),
                  DgtLib_Back(20), DgtRen(20), SubReset(20), CptVisOtt(20), CptReturn(20), DeltApporSol(20),
                  SolRetAtteint(ColMaxYll), SolRetEnTout(ColMaxYll), BlocOfSol(ColMaxYll, 20, StcGntLetMax - 1), CatOfBloc(StcGntLetMax - 1)
            NbrOfBloc = New List(Of Long) : ColOfBloc = New List(Of Integer) : LinOfBloc = New List(Of Integer) : TypOfBloc = New List(Of Integer)
            StatOfTask = New List(Of Integer) : LstQuotaMin = New List(Of Integer) : LstQuotaMax = New List(Of Integer)
            ' DesKol has one entry per column from 0 to ColMaxYll; the loop below fills each entry
            ' with an empty list, which PrepaQuest later clears in deep mode.
            DesKol = New List(Of List(Of Integer))(ColMaxYll) {}
            ' The cell button width is the base width widened by EtirCellY percent: a width of 40
            ' with a stretch of 25 gives 40 + 10 = 50.
            BttnYllLLc_Lar = CInt(My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100))
            KolLstEnNomb = New List(Of BigInteger)
            Dim Coo_Vide As New Stc_Coo
            For i As Integer = 0 To ColMaxYll
                DesKol(i) = New List(Of List(Of Integer))
            Next
            Coo_Vide.Init(0, 0, 0)
            Cll_Vide.Init(Coo_Vide, "", "", 0, Today)
            AllReqPourCyc = New List(Of Integer)
            ' Every one of the 21 rows starts with DgtLib and VADonc True and SubReset False.
            For j As Integer = 0 To 20
                DgtLib(j) = True
                SubReset(j) = False
                VADonc(j) = True
            Next
            ReMiser = True
            PreColRet = ClsByc.PreColOtt
            DerColRet = ClsByc.DerColOtt
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            TachEnCours = False
            VAttribAccess = False
            SolTry = New Stc_Sol
            ' LiDYllMax -1 makes every loop over rows 0 to LiDYllMax - 1 do nothing until a real
            ' row count is set.
            LiDYllMax = -1
            ' The history index starts at 0 even though the history is empty; SolGuard handles
            ' that case by appending.
            IdBackEnCours = 0
            SaufBloqued = False
            BloquedCompris = True
            SelecTout = False
            ReturnToBack = True
            BackIsReady = False
            ReadyForReset = True
            Plantempo = False
            SolutEnCours = False
            ' The label step depends on whether FormYll is in reduced mode.
            If My.Settings.FormYllReduct = True Then
                SautLblYll = 2
            Else
                SautLblYll = LblLLC_Hau + 8
            End If
            LstDeepSolComb = New List(Of List(Of BigInteger))
            FreeCell_Lock = True
            FullCell_Lock = True
        End Sub

        Public Sub close()

        End Sub

    End Class
    ''' <summary>
    ''' Holds a size, a location and a font size together as one value.
    ''' </summary>
    Private Structure ControlInfo

        Public Size As Size
        Public Location As Point
        Public FontSize As Single

    End Structure
End Module
