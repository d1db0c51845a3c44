' Starts a solution search, keeps a history of saved search results, and reports where the search
' got blocked. SolQuest splits the column range into thirds, resets the stop and anomaly flags,
' aligns the amplitude bounds on EcarKren and blanks SolTry. It then starts the background worker
' directly, or only after the OptaVAD checks pass. SolGuard saves one history entry at
' IdBackEnCours across a set of parallel lists, each holding one item per entry.
' RECUP_LstSolFromBack and Restit_BackLib read back the entry at that index, and SupprBackUp
' removes it from every list. For blocking, INIT_Blocages zeroes the counts in BlocOfSol,
' AnalyseBloc totals them and keeps a descending top list, and Message_Blocage and Message_Attente
' turn the results into the progress text.
Option Explicit On
Option Infer Off


Imports WindowsApplication.WinSetter
Imports WindowsApplication.OBase
Imports WindowsApplication.BBase
Imports System.Numerics


Partial Module BBase


    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Prepares the shared search state and hands the actual search to the TacheDeFond
        ''' background worker, so it returns before the search ends.
        ''' </summary>
        Public Sub SolQuest()

            '*** définition zone de prévisualisation (limitée à exactement 3 cycles entiers) ***

            TiersZone = PremKoall + (DernKoall - PremKoall) / 3
            DeuxTiersZone = PremKoall + ((DernKoall - PremKoall) / 3) * 2


            ' These flags are cleared before each search so that a stop, forced stop or anomaly
            ' left over from the previous run cannot end the new one at once.
            AnomaDistrib = False
            StopReChe = False
            Arrêt_Forcé = False
            BarreProAll_Closing = False
            PatouchA = False 'délenchera un test lors de la restitution du dernier solution retenue en Soft2


            DIAPosX = -1
            DIAPosY = -1

            ' Rounds PremKoall down to a multiple of EcarKren. The next line gives the last column
            ' of the EcarKren-wide block that contains DernKoall. With EcarKren = 7, PremKoall =
            ' 10 and DernKoall = 15, the bounds become 7 and 20.
            DebZonAmplit = PremKoall - (PremKoall Mod EcarKren) 'borne infè de l'intervalle des amplitudes indépendamment de premKoall et dernKoall
            FinZonAmplit = DernKoall - (DernKoall Mod EcarKren) + EcarKren - 1  'borne supé de l'intervalle des amplitudes indépendamment de premKoall et dernKoall

            '*** Initialisation d'une solution blanche (vierge) :

            SolTry.kolPort_InitTry_EnModAll() '(en prévision de futures recherches prolongées)


            ' With OptaVAD, the worker starts only if the distribution passes three checks;
            ' otherwise the user is told why and the search never starts.
            If My_Settings_OptaVAD Then
                '*** testons si une VAD donnée en OptaVAD pourrait se solutionner par FlexInOne ***
                Dim MissAPP As Boolean
                Dim EcartVAD As Boolean
                Dim HorsRech As Boolean

                ' VB's And evaluates both FlexInOne and FullVAD. UneVacRestApourv is consulted
                ' only when FlexInOne is False and FullVAD is True; in every other case MissAPP
                ' stays False.
                If FlexInOne() = False And FullVAD() Then MissAPP = UneVacRestApourv Else MissAPP = False
                HorsRech = UneVacManque_HorRech()
                EcartVAD = HorRechADispOk()

                ' All three conditions must hold at once: nothing left to fill, no vacancy missing
                ' outside the search range, and HorRechADispOk returning True.
                If MissAPP = False And HorsRech = False And EcartVAD Then

                    ' RunWorkerAsync throws if the worker is still busy, so this path needs the
                    ' previous search to have finished.
                    AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork1
                    TacheDeFond.RunWorkerAsync()

                Else
                    ' Both flags are set before RestitutionDeSol is called, so the code that runs
                    ' afterwards sees the search as stopped and the distribution as anomalous.
                    StopReChe = True
                    AnomaDistrib = True
                    MorfAnt.RestitutionDeSol()
                    ' An out-of-range vacancy takes priority: it gets its own message, and the
                    ' INIDAS form is not opened.
                    If HorsRech Then
                        MonDial_Ok(Distribution_Incorrecte_Txt, Miss_APourv_HorsZon_Txt & "  :", "- " & SelectCyclEntier_Txt & OuBien_Txt & "- " & DefUnCyclePartiel_Txt, EmOrang)
                    Else
                        ' This is reached only when HorsRech is False, so MissAPP is True or
                        ' EcartVAD is False here. The message and the INIDAS form therefore follow
                        ' in every such case.
                        If MissAPP Or EcartVAD = False Then
                            MonDial_Ok(Distribution_Incorrecte_Txt, Il_reste_à_pourvoir_sur_Cyc_Txt, "", EmOrang)
                            Form_AIN.Ouvrir_INIDAS()
                        End If
                    End If
                    Exit Sub
                End If
            Else
                ' Without OptaVAD, none of the distribution checks run and the worker starts at
                ' once with the second handler.
                AddHandler TacheDeFond.DoWork, AddressOf TacheDeFond_DoWork2
                TacheDeFond.RunWorkerAsync()

            End If


            Exit Sub

        End Sub

        ''' <summary>
        ''' Removes the current history entry from every parallel list, so that index i still
        ''' designates the same entry in all of them.
        ''' </summary>
        Public Sub SupprBackUp()
            ' The range test runs only when LstBackSol exists.
            If LstBackSol Is Nothing = False AndAlso IdBackEnCours >= 0 AndAlso IdBackEnCours < LstBackSol.Count Then
                LstBackSol.RemoveAt(IdBackEnCours)
                BackLib.RemoveAt(IdBackEnCours)
                NumDeBackSol.RemoveAt(IdBackEnCours)
                NivDeProfBack.RemoveAt(IdBackEnCours)
                PremKoallBack.RemoveAt(IdBackEnCours)
                DernKoallBack.RemoveAt(IdBackEnCours)

                ' The per-line lists hold one item per history entry. The same index is therefore
                ' removed from each of the LiDAllMax line lists.
                For i As Integer = 0 To LiDAllMax - 1
                    BloqLin_LibSol(i).RemoveAt(IdBackEnCours)
                    dgtlib_Sol(i).RemoveAt(IdBackEnCours)
                Next

                FreeCell_LockSol.RemoveAt(IdBackEnCours)
                FullCell_LockSol.RemoveAt(IdBackEnCours)

                MessagEndQuest.RemoveAt(IdBackEnCours)
                BColorEndQuest.RemoveAt(IdBackEnCours)
                FColorEndQuest.RemoveAt(IdBackEnCours)

                ' Keeps the current index on an existing entry. With 3 entries, deleting index 2
                ' leaves the index at 1. Deleting the only entry leaves it at -1, which the range
                ' test in RECUP_LstSolFromBack then rejects.
                If IdBackEnCours > LstBackSol.Count - 1 Then IdBackEnCours = LstBackSol.Count - 1


            End If

        End Sub

        ''' <summary>
        ''' Copies the free-cell grid saved in the current entry back into LLcPln. There is no range
        ''' test, so IdBackEnCours must point at an existing entry.
        ''' </summary>
        Public Sub Restit_BackLib()

            For i As Integer = 0 To LiDAllMax - 1
                For j As Integer = 0 To ColMaxAll
                    LLcPln(j, i).LLibre = BackLib(IdBackEnCours).PlnLib(j, i)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Restores the depth, solution number and column bounds of the current history entry, then
        ''' rebuilds LstSol from its saved solutions. An out-of-range index leaves everything
        ''' untouched.
        ''' </summary>
        Public Sub RECUP_LstSolFromBack()

            If IdBackEnCours >= 0 And IdBackEnCours < NivDeProfBack.Count Then

                NivDeProf = NivDeProfBack(IdBackEnCours)
                NumDeSolRet = NumDeBackSol(IdBackEnCours)
                PremKoall = PremKoallBack(IdBackEnCours)
                DernKoall = DernKoallBack(IdBackEnCours)

                ' LstSol must already hold a list here, because the constructor sets it to
                ' Nothing.
                LstSol.Clear()

                ' Each saved solution is loaded into a fresh Stk_Sol through kolPort_InitParSol
                ' before being added, rather than being added itself.
                For Each SolBack As Stk_Sol In LstBackSol(IdBackEnCours)
                    Dim NewSol As New Stk_Sol
                    NewSol.kolPort_InitParSol(SolBack, True)
                    LstSol.Add(NewSol)
                Next

            End If

        End Sub

        ''' <summary>
        ''' Records the current search result as a new history entry and makes it the current one.
        ''' </summary>
        Private Sub SolGuard()
            '***  sauvegarder une LSTBackSol

            Dim NewSolEntry As Stk_Lib

            NewSolEntry = New Stk_Lib
            NewSolEntry.InitEnModAll()


            Dim BckColor As Color = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
            Dim FntColor As Color = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood
            Dim SollStk As New List(Of Stk_Sol)
            SollStk.Clear()
            ' LstSol must not be Nothing here. When it is empty, the partial SolTry is saved
            ' instead, and NivDeProf is lowered by one for that entry.
            If LstSol.Count > 0 Then
                For Each SolInLst As Stk_Sol In LstSol
                    Dim NewSol As New Stk_Sol
                    NewSol.kolPort_InitParSol(SolInLst, True)
                    SollStk.Add(NewSol)
                Next
            Else
                'retouche de SolTry

                Dim AddSol As New Stk_Sol
                AddSol.kolPort_InitParSol(SolTry, True)
                SollStk.Add(AddSol)
                NivDeProf -= 1
            End If

            ' The colour starts as NoGood and changes only if at least one solution was found. It
            ' becomes MiGood when the search was stopped or abridged, and Good when it ran to its
            ' end.
            If StopReChe Or PrepAbrege Then
                If NumDeSolFound > 0 Then
                    BckColor = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    FntColor = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                End If
            Else
                If NumDeSolFound > 0 Then
                    BckColor = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    FntColor = QlsClr.ThèmEnCours.FCoulOptInfo_Good
                End If
            End If

            ' When the current entry is not the last one, the new entry goes right after it and
            ' later entries shift up. For example, with 4 entries and current index 1, it is
            ' inserted at 2. With index -1 and a non-empty history, it goes to the front.
            If IdBackEnCours < LstBackSol.Count - 1 Then

                IdBackEnCours += 1

                BackLib.Insert(IdBackEnCours, NewSolEntry)
                LstBackSol.Insert(IdBackEnCours, SollStk)
                NumDeBackSol.Insert(IdBackEnCours, NumDeSolFound)
                NivDeProfBack.Insert(IdBackEnCours, NivDeProf)
                PremKoallBack.Insert(IdBackEnCours, PremKoall)
                DernKoallBack.Insert(IdBackEnCours, DernKoall)

                For i As Integer = 0 To LiDAllMax - 1
                    ' Booleans are copied by value, so the entry keeps the line flags as they are
                    ' now, even if BloqLin_Lib and DgtLib change later.
                    BloqLin_LibSol(i).Insert(IdBackEnCours, BloqLin_Lib(i))
                    dgtlib_Sol(i).Insert(IdBackEnCours, DgtLib(i))   ' on doit aussi restituer la ligne correspondante do CgBDgt 
                Next

                FreeCell_LockSol.Insert(IdBackEnCours, FreeCell_Lock)
                FullCell_LockSol.Insert(IdBackEnCours, FullCell_Lock)

                ' Message_EndQuest is evaluated at save time, so the stored text describes the
                ' search state when the entry was made.
                MessagEndQuest.Insert(IdBackEnCours, Message_EndQuest())
                BColorEndQuest.Insert(IdBackEnCours, BckColor)
                FColorEndQuest.Insert(IdBackEnCours, FntColor)

            Else

                ' This covers an empty history and a current entry that is the last one. Both
                ' append, and the index then moves to the appended entry.
                BackLib.Add(NewSolEntry)
                LstBackSol.Add(SollStk)
                NumDeBackSol.Add(NumDeSolFound)
                NivDeProfBack.Add(NivDeProf)
                PremKoallBack.Add(PremKoall)
                DernKoallBack.Add(DernKoall)

                For i As Integer = 0 To LiDAllMax - 1
                    BloqLin_LibSol(i).Add(BloqLin_Lib(i))
                    dgtlib_Sol(i).Add(DgtLib(i))
                Next

                FreeCell_LockSol.Add(FreeCell_Lock)
                FullCell_LockSol.Add(FullCell_Lock)

                MessagEndQuest.Add(Message_EndQuest())
                BColorEndQuest.Add(BckColor)
                FColorEndQuest.Add(FntColor)

                IdBackEnCours = LstBackSol.Count - 1

            End If


            StopReChe = True  ' sécuriser pour éviter un maj pendant qu'un autre maj est encore ne court
        End Sub


        '''''''''''''''''
        '*** CONSTRUCTEUR:
        '''''''''''''''''

        Public Sub New()

            ' VB array bounds are inclusive, so this holds ColMaxAll+1 columns, 21 lines and 9
            ' block types, matching the 0..8 loops in the blocking analysis.
            BlocOfSol = New Long(ColMaxAll, 20, 8) {}
            NbrOfBloc = New List(Of Long)
            CatOfBloc = New Long(8) {}
            ColOfBloc = New List(Of Integer)
            LinOfBloc = New List(Of Integer)
            TypOfBloc = New List(Of Integer)
            StatOfTask = New List(Of Integer)
            LstQuotaMin = New List(Of Integer)
            LstQuotaMax = New List(Of Integer)

            ' IndexBloc and IndexHeure span every column, while the Z arrays below span only the
            ' zone columns up to ColMaxZon.
            IndexBloc = New Integer(ColMaxAll) {}
            IndexHeure = New Integer(ColMaxAll) {}

            ZIndexBloc = New Integer(ColMaxZon) {}
            ZIndexHeure = New Integer(ColMaxZon) {}

            LLcPln = New Stk_LLc(ColMaxAll, 20) {}
            BackPln = New Stk_LLc(ColMaxAll, 20) {}
            LLcZon = New Stk_LLc(ColMaxZon, 20) {}

            PlnExt = New Stk_LLd(ColMaxAll, 20) {}
            ZonExt = New Stk_LLd(ColMaxZon, 20) {}

            Copie_Zone = New Stk_LLt(ColMaxAll, 20) {}

            LLcNoDisp = New Integer(ColMaxAll, 20) {}
            CptTry = New Integer(ColMaxAll, 20) {}

            LstSol = Nothing 'Key! pour distinguer anomapoulier from not

            BloqLin_Lib = New Boolean(20) {}
            ' These create arrays of 21 slots that each still hold Nothing. SolGuard and
            ' SupprBackUp call into these slots, so each must be given a list before they run.
            BloqLin_LibSol = New List(Of Boolean)(20) {}
            dgtlib_Sol = New List(Of Boolean)(20) {}
            DgtLib = New Boolean(20) {}
            DgtLib_Back = New Boolean(20) {}
            IdDgt_Lin = New Integer(20) {}
            IdDgt_Linz = New Integer(20) {}
            IdDgt_Back = New Integer(20) {}
            DgtRen = New Boolean(20) {}
            SubReset = New Boolean(20) {}
            OneDepActive = New Boolean(20) {}
            ZonDepActive = New Boolean(20) {}
            TaskEstAcq = New Boolean(101, 20) {}
            ProlongPlanif = New Boolean(99) {}
            VacAdispo = New Integer(20, 19) {}
            VADonc = New Boolean(20) {}
            VacAdispoDeb = New Integer(20, 19) {}
            IdGnt_Col = New Integer(ColMaxAll) {}
            PrsPln = New List(Of Integer)(ColMaxAll) {}
            LastPrs = New List(Of Integer)(ColMaxAll) {}
            PrsTry = New List(Of Integer)(ColMaxAll) {}
            DoublonPrs = New Boolean(ColMaxAll) {}
            Hrs_Pln = New Date(ColMaxAll) {}
            Hrs_Zon = New Date(ColMaxZon) {}
            Cll_Vide = New Stk_Cll
            DesKol = New List(Of List(Of Integer))(ColMaxAll) {}
            CptVisOtt = New Integer(20) {}
            CptReturn = New Integer(20) {}
            DeltApporSol = New Integer(20) {}
            SolRetAtteint = New Integer(ColMaxAll) {}
            SolRetEnTout = New Integer(ColMaxAll) {}

            ' DesKol is allocated a second time here; the loop below then gives each of its
            ' ColMaxAll+1 slots an empty list.
            DesKol = New List(Of List(Of Integer))(ColMaxAll) {}

            ' Widens the base button width by EtirCellA percent, rounded. For example, 40 with 25
            ' % gives 40 + 10 = 50.
            BttnAllLLc_Lar = My.Settings.LarBttnFormAll + Math.Round((My.Settings.EtirCellA * My.Settings.LarBttnFormAll) / 100)

            '*** initialisation des colonnes limites de la zone prévu pour la rech de solution :

            PreColZon = EcarKren

            DerColZon = ColMaxZon

            PreColOtt = EcarKren
            ' The preview covers one cycle of CrenParCyc columns after the first EcarKren columns.
            ' With EcarKren = 7 and CrenParCyc = 28, that is columns 7 to 34.
            DerColOtt = PreColOtt + CrenParCyc - 1

            ' For that one combination, today's column is the day offset from Jour_Col0 times
            ' EcarKren. Three days with EcarKren = 7 give column 21. Otherwise, the first preview
            ' column is used.
            If KlsBlq.IdCombOttEnCours = CyclADispPourMorf - PostCyclePourMorf Then
                ColAuj = DateDiff(DateInterval.Day, KlsBlq.Jour_Col0, Today) * EcarKren
            Else
                ColAuj = PreColOtt
            End If


            KolLstEnNomb = New List(Of BigInteger)
            For i As Integer = 0 To ColMaxAll
                DesKol(i) = New List(Of List(Of Integer))

            Next

            Dim NewCoo As Stk_Coo
            ' The coordinate is initialised to zero and used as the position of the empty
            ' reference cell Cll_Vide.
            NewCoo.Init(0, 0, 0)

            Cll_Vide.Init(NewCoo, "", "", 0, Today)


            ' These are the same 21 lines as the Boolean(20) arrays: every line starts as free,
            ' with no pending reset and VADonc set.
            For i As Integer = 0 To 20
                DgtLib(i) = True
                SubReset(i) = False
                VADonc(i) = True
            Next

            '*** création de la liste des  
            AllReqPourCyc = New List(Of Integer)

            AfficheCP = True

            AffichExt = True

            PremZoll = 0
            DernZoll = ColMaxZon


            AllDependMustbeCalled = True

            ZonDependMustbeCalled = True

            ReMiser = True

            PreColRet = PreColOtt
            DerColRet = DerColOtt

            CyclePartiel = False

            ModLinear = False
            ModShared = False

            TachEnCours = False

            VAttribAccess = False

            '*** INITIALISATION DE L'OBJET SOLTry utilisé temporairement comme sol de stockage et de transfert

            SolTry = New Stk_Sol

            LiDAllMax = -1 '  initialisation du nombre de sol due a firstlineNotAcces_Soft

            ' Starts at 0 while the history is still empty. On the first SolGuard call, 0 < Count
            ' - 1 is false, so the entry is appended and the index stays 0.
            IdBackEnCours = 0

            SaufBloqued = False
            SaufForced = False
            SaufExternes = False


            BloquedCompris = True
            ForcedCompris = True
            ExternesCompris = True


            SelecTout = False

            ReturnToBack = True
            BackIsReady = False
            ReadyForReset = True

            Plantempo = False 'application


            SolutEnCours = False

            PermutSaufExt = True
            PermutSaufInd = True

            ' The reduced layout uses a fixed gap of 2; otherwise the gap follows the label height
            ' plus 8.
            If My.Settings.FormAllReduct Then
                SautLblAll = 2
            Else
                SautLblAll = LblLLC_Hau + 8
            End If

            LstDeepSolComb = New List(Of List(Of BigInteger))


            ' Both locks start True. SolGuard stores their current values with each history entry.
            FreeCell_Lock = True
            FullCell_Lock = True

        End Sub

        '___________________
        '***  DESTRUCTEUR: ***
        '___________________

        Public Sub Close()

        End Sub


    End Class 'Kls_ALL

    Partial Public Class Kls_Yll


        '*** Variables TIC TAC ***
        Dim TempoBarre As Long

        '*** BACK UP ***
        Public FullCell_Lock As Boolean 'AnomaPoulier
        Public FreeCell_Lock As Boolean 'AnomaPoulier



        ''' <summary>
        ''' Holds one Stk_Lib per history entry, aligned by index with LstBackSol. Restit_BackLib
        ''' reads the PlnLib grid of the current entry.
        ''' </summary>
        Dim BackLib As List(Of Stk_Lib)                   'back destiné pour un usage général (et par defaut maintenant) sur changement d'état cellule


        Dim SlowTime As Integer
        Public StartRelance As Long

        '*** variables Analyse Blocage

        Dim BlocOfSol(,,) As Long
        Dim RefOfBloc As Integer

        ''' <summary>
        ''' These four lists are parallel, with one item per retained block. AnalyseBloc keeps them
        ''' sorted by decreasing count in NbrOfBloc.
        ''' </summary>
        Dim NbrOfBloc As List(Of Long)
        Dim ColOfBloc As List(Of Integer)
        Dim LinOfBloc As List(Of Integer)
        Dim TypOfBloc As List(Of Integer)
        ''' <summary>
        ''' Sum of every positive count in the analysed range, including blocks that did not make
        ''' the top list.
        ''' </summary>
        Public TotOfBloc As Long
        ''' <summary>
        ''' Total count per block type, indexed 0 to 8.
        ''' </summary>
        Dim CatOfBloc() As Long

        '*** variables lacune minimale

        Dim StatOfTask As List(Of Integer)
        Dim LstQuotaMin As List(Of Integer)
        Dim LstQuotaMax As List(Of Integer)



        '*** variables de restitution des résultats 

        Dim RespectQuotaMin As Boolean
        Dim RespectQuotaMax As Boolean
        Dim RespectQuotas As Boolean

        '*** variables recherche itératif 

        Public ColAuj As Integer    'la colonne correspondant au jour J (du jour actuel)

        Public PreColZon As Integer
        Public DerColZon As Integer

        ''' <summary>
        ''' Runs the search off the UI thread; SolQuest attaches its DoWork handler and starts it.
        ''' </summary>
        Dim TacheDeFond As System.ComponentModel.BackgroundWorker

        Public TachEnCours As Boolean 'propriété permettant de savoir si le back_ground associé est en particulier utilisé par la recherche de sol pour éviter de le rappeler simultanément ailleurs.
        Public VAttribAccess As Boolean

        Public Plantempo As Boolean         ' plantempo est lié à SlowTime = FormQuestSol.ComBox.SelectedIndex alors que MinuteurSolOnOf traduit ComBox.SelectedIndex = 1,2 ou 3 


        Public SolutEnCours As Boolean

        '*** variables Outils

        Public Phase_II As Boolean

        Public KolLearn() As List(Of List(Of List(Of Byte)))  'PoolCombTempo , PremZFd, PremZFa, PremZFm 


        Public NumDeSolRet As Long 'n° de la solution "optimum provisoirement retenue"
        Public NumDeSolFound As Long 'nbr de solutions trouvées jusqu'à l'instant
        Private TimeSinceLastSol As Integer
        Private MaxTimeForNewSol As Integer

        Public StopCombi As Boolean   'permet de connaitre l'état interrompu ou non de la recherche combinatoire
        Public PrepAbrege As Boolean  'permet de connaitre l'état abrégé ou non de la la recherche en cours
        Public StopReChe As Boolean
        Public Arrêt_Forcé As Boolean
        Public AnomaDistrib As Boolean
        Dim KolOverBreak As Boolean
        Dim FullDeep As Boolean

        Dim MaxDeCombAtt As Boolean
        Dim MaxElapsed As Long
        Dim Report_Elapsed As Long


        Public NivDeProf As Integer
        Public OldNivDeProf As Integer
        Public CombiFound As Integer       'nbr de nouvelles combinaisons
        Public KollAnalys As Integer        'nbr de collaborateurs (distincts) --> obsolette 

        Private IndexBloc() As Integer
        Private IndexHeure() As Integer

        Public BackPln(,) As Stk_LLc
        Public BackIsReady As Boolean
        Public ReturnToBack As Boolean
        Public ReadyForReset As Boolean

        Dim Copie_Zone(,) As Stk_LLt
        Dim NbrColZone As Integer
        Dim NbrColZonAnt As Integer

        Public ReMiser As Boolean


        Public SaufBloqued As Boolean
        Public BloquedCompris As Boolean
        Public CptTry(,) As Integer


        Public TaskEstAcq(,) As Boolean
        Public ProlongPlanif() As Boolean

        '*** variables soft 2

        Public VacAdispo(,) As Integer

        Dim VacAdispoDeb(,) As Integer

        Public VADonc() As Boolean 'indique pour chque lign en terme de période s'il y a encore une vacance à planifier
        Public IdGnt_Col() As Integer

        Public PrsPln() As List(Of Integer)
        Public LastPrs() As List(Of Integer)
        Public PrsTry() As List(Of Integer)

        Dim DoublonPrs() As Boolean

        Dim BasePrs As List(Of Integer)
        Dim ResuPrs As List(Of Integer)

        Dim CombisSelect As List(Of List(Of Integer))

        '*** variables multi_Anomapoulier pour recherche simultannée dans tous les calendriers

        Dim PrsMix As List(Of Integer)
        Dim DesKolMix As List(Of List(Of Integer))

        '*** variables Méthode DrawTxt

        Public Hrs_Pln() As Date


        Public Cll_Vide As Stk_Cll

        Public NumDeBackSol As List(Of Long)
        Public LstSol As List(Of Stk_Sol)
        Public SolTry As Stk_Sol

        ''' <summary>
        ''' Search history: index i in this list, in BackLib, NumDeBackSol, NivDeProfBack, the
        ''' message and colour lists and the lock lists designates the same saved entry.
        ''' </summary>
        Public LstBackSol As List(Of List(Of Stk_Sol))
        ''' <summary>
        ''' Current position in the history. SolGuard inserts after it, SupprBackUp deletes at it,
        ''' and the restore methods read from it.
        ''' </summary>
        Public IdBackEnCours As Integer

        Public IdSolEnCours As Integer

        Public PremKoyllBack As List(Of Integer)
        Public DernKoyllBack As List(Of Integer)
        Public NivDeProfBack As List(Of Integer)

        Public MessagEndQuest As List(Of String)
        Public BColorEndQuest As List(Of Color)
        Public FColorEndQuest As List(Of Color)

        Public IdDgt_Lin() As Integer  'idDigit
        Public IdDgt_Back() As Integer
        Public LidYllBack As Integer

        Public BloqLin_Lib() As Boolean
        ''' <summary>
        ''' One list per line, each holding one Boolean per history entry, so it is indexed first by
        ''' line and then by entry.
        ''' </summary>
        Public BloqLin_LibSol As List(Of Boolean)()
        Public DgtLib_Sol As List(Of Boolean)()
        Public FreeCell_LockSol As List(Of Boolean)
        Public FullCell_LockSol As List(Of Boolean)
        Public DgtLib() As Boolean
        Public DgtLib_Back() As Boolean
        Public DgtRen() As Boolean

        Public SubReset() As Boolean
        Dim DesKol() As List(Of List(Of Integer))
        Dim KolLstEnNomb As List(Of BigInteger)

        Public CptVisOtt() As Integer
        Public CptReturn() As Integer
        Public Zérotage As Boolean

        Public CyclePartiel As Boolean
        Public ModShared As Boolean
        Public ModLinear As Boolean
        Public SelecTout As Boolean

        Dim SomEcarDeVisOtt As Integer
        Dim SomEcarDeVADEtta As Single

        Public DeltApporSol() As Integer

        Public Ecartceptable As Boolean
        Public Interrupt As Boolean

        Public ColBloquée As Boolean

        Public PreColRet As Integer
        Public DerColRet As Integer

        ''' <summary>
        ''' Filled by SolQuest as the one-third and two-thirds points between PremKoall and
        ''' DernKoall.
        ''' </summary>
        Public TiersZone As Integer
        Public DeuxTiersZone As Integer

        Public AllReqPourCyc As List(Of Integer) 'list des Reqcyc de la période


        Public Lbl_EcarTot As String

        Public MaximumItés As Double
        Public AtteintItés As Double
        Dim SolRetAtteint() As Integer
        Dim SolRetEnTout() As Integer
        Dim MaxItés As Integer

        Public LastFlexInOne As Boolean
        Public FlexInOneHasChanged As Boolean
        Dim ProefA As Single
        Dim ProefB As Single


        '*** Carotage

        Dim LstDeepSolComb As List(Of List(Of BigInteger))
        Dim EnDéfReg As Integer
        Dim EnDéfAtt As Integer
        Dim EnDéfAmp As Integer
        Dim EnDéfJou As Integer
        Dim EnDéfOcc As Integer
        Dim EnDéfLib As Integer


    End Class 'Kls_Yll

#Region "***ANALYSE BLOCAGE*** "

    Partial Class Kls_Yll

        Sub INIT_Blocages()

            For i As Integer = OBase.PremKoyll To OBase.DernKoyll
                For j As Integer = 0 To OBase.LiDYllMax - 1
                    For k As Integer = 0 To 8
                        BlocOfSol(i, j, k) = 0
                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Rebuilds the totals and the descending top list of blocks from BlocOfSol. The previous
        ''' list and the category totals are cleared first, so calls do not add up.
        ''' </summary>
        Sub AnalyseBloc()
            'appeler par 'Message_Blocage'

            Dim RngListe As Integer

            NbrOfBloc.Clear()
            ColOfBloc.Clear()
            LinOfBloc.Clear()
            TypOfBloc.Clear()

            For i As Integer = 0 To 8
                CatOfBloc(i) = 0
            Next
            TotOfBloc = 0


            For Col As Integer = OBase.PremKoyll To OBase.DernKoyll

                For Lin As Integer = 0 To OBase.LiDYllMax - 1

                    For TypB As Integer = 0 To 8
                        If BlocOfSol(Col, Lin, TypB) > 0 Then
                            ' -1 means no retained entry is smaller, so the new block belongs at
                            ' the end.
                            RngListe = -1
                            TotOfBloc += BlocOfSol(Col, Lin, TypB)
                            CatOfBloc(TypB) += BlocOfSol(Col, Lin, TypB)


                            '*** Tri du bloc par ordre décroissant ***

                            For i As Integer = 0 To NbrOfBloc.Count - 1
                                ' The strict comparison places a block after any equal counts
                                ' already retained, so among ties the first one found stays ahead.
                                If BlocOfSol(Col, Lin, TypB) > NbrOfBloc(i) Then
                                    RngListe = i
                                    Exit For
                                End If
                            Next

                            ' While the list is below MaxBlocAnalys, every block is kept, either
                            ' at its sorted position or at the end.
                            If NbrOfBloc.Count < MaxBlocAnalys Then

                                If RngListe > -1 Then

                                    ColOfBloc.Insert(RngListe, Col)
                                    LinOfBloc.Insert(RngListe, Lin)
                                    TypOfBloc.Insert(RngListe, TypB)
                                    NbrOfBloc.Insert(RngListe, BlocOfSol(Col, Lin, TypB))

                                Else

                                    ColOfBloc.Insert(NbrOfBloc.Count, Col)
                                    LinOfBloc.Insert(NbrOfBloc.Count, Lin)
                                    TypOfBloc.Insert(NbrOfBloc.Count, TypB)
                                    NbrOfBloc.Insert(NbrOfBloc.Count, BlocOfSol(Col, Lin, TypB))

                                End If

                            Else

                                ' When the list is full, a block is kept only if it beats an
                                ' entry, and the last entry is then dropped. With a limit of 3 and
                                ' [9,5,2], a count of 6 gives [9,6,5], while a count of 2 is
                                ' ignored.
                                If RngListe > -1 Then

                                    ColOfBloc.Insert(RngListe, Col)
                                    LinOfBloc.Insert(RngListe, Lin)
                                    TypOfBloc.Insert(RngListe, TypB)
                                    NbrOfBloc.Insert(RngListe, BlocOfSol(Col, Lin, TypB))

                                    ' The index comes from NbrOfBloc.Count, so NbrOfBloc must be
                                    ' shrunk last. This way the same last index is removed from
                                    ' all four lists.
                                    ColOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    LinOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    TypOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    NbrOfBloc.RemoveAt(NbrOfBloc.Count - 1)

                                End If

                            End If

                        End If
                    Next
                Next

            Next

        End Sub

        ''' <summary>
        ''' Builds the blocking report: one line per retained block, then a summary by block type,
        ''' prefixed by a significance or total header.
        ''' </summary>
        Public Function Message_Blocage() As String
            'appeler par 'Message_Attente'

            Dim SoMsg As String
            Dim ShAmpL As String
            Dim ShMsg As String

            Dim PoMsg As Integer
            Dim PrAmpL As Integer
            Dim SoPrAmpL As Integer
            Dim TpTypB As String

            Dim TypBL As Integer
            Const TypBL2 As Integer = 8

            Dim SpCatOfBloc As Long
            Dim ShTypOfBloc As New List(Of Long)
            Dim FsTypOfBloc As New List(Of Long)

            Dim InListe As Boolean


            ' Recomputes the list and totals first, so the report always reflects the current
            ' BlocOfSol counts.
            AnalyseBloc()
            PoMsg = 0

            '*** synthèse d'une liste de blocages ***
            SoMsg = ""
            For j As Integer = 0 To NbrOfBloc.Count - 1

                If NbrOfBloc(j) > 0 Then

                    TpTypB = Mess_TypBlocHeb(TypOfBloc(j))
                    With Klsdgt.lstDgt.Item(IdDgt_Lin(LinOfBloc(j)))
                        ' The list holds only positive counts, so TotOfBloc is positive wherever
                        ' this runs. CInt rounds half to even, so 7 out of 40 (17.5) gives 18.
                        PrAmpL = CInt((NbrOfBloc(j) / TotOfBloc) * 100)
                        If PrAmpL = 0 Then
                            ShMsg = "0,. %  🚫 " & TpTypB & "  ➤  " & Hrs_Pln(ColOfBloc(j)).ToString("dddd dd MMM") & "  [ " & KlsGnt.lstGnt.Item(IdGnt_Col(ColOfBloc(j))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt

                        Else
                            ' A share below StKGntLetMax gets a leading "0", and a share that
                            ' rounds to 0 gets its own "0,." label.
                            If PrAmpL < StKGntLetMax Then
                                ShMsg = "0" & PrAmpL.ToString & " %  🚫 " & TpTypB & "  ➤  " & Hrs_Pln(ColOfBloc(j)).ToString("dddd dd MMM") & "  [ " & KlsGnt.lstGnt.Item(IdGnt_Col(ColOfBloc(j))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt

                            Else
                                ShMsg = PrAmpL.ToString & " %  🚫 " & TpTypB & "  ➤  " & Hrs_Pln(ColOfBloc(j)).ToString("dddd dd MMM") & "  [ " & KlsGnt.lstGnt.Item(IdGnt_Col(ColOfBloc(j))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt
                            End If

                        End If
                        ' Sums the rounded shares of the listed blocks. The sum is capped at 100
                        ' before it goes into the header.
                        PoMsg += PrAmpL
                    End With

                    SoMsg = SoMsg & vbCrLf & vbCrLf & ShMsg

                End If

            Next

            SpCatOfBloc = 0

            ' Sorts the non-zero block types by decreasing total into two parallel lists, with
            ' ties placed after the earlier type.
            For TypBL = 0 To TypBL2

                If CatOfBloc(TypBL) > 0 Then

                    SpCatOfBloc += CatOfBloc(TypBL)
                    InListe = False

                    For h As Integer = 0 To ShTypOfBloc.Count - 1
                        If CatOfBloc(TypBL) > ShTypOfBloc(h) Then
                            ShTypOfBloc.Insert(h, CatOfBloc(TypBL))
                            FsTypOfBloc.Insert(h, TypBL)
                            InListe = True
                            Exit For
                        End If
                    Next
                    If InListe = False Then
                        ShTypOfBloc.Add(CatOfBloc(TypBL))
                        FsTypOfBloc.Add(TypBL)
                    End If

                End If

            Next

            ShAmpL = ""
            SoPrAmpL = 0

            ' Walks from the smallest type to the largest and prepends each line, so the text
            ' lists the largest first. The largest type gets 100 minus the others, so the shown
            ' shares add up to 100. For example, three equal types give 33, 33 and 34.
            For j As Integer = FsTypOfBloc.Count - 1 To 0 Step -1
                TpTypB = Mess_TypBlocHeb(CInt(FsTypOfBloc(j)))
                If j > 0 Then
                    PrAmpL = CInt((ShTypOfBloc(j) / SpCatOfBloc) * 100)
                Else
                    PrAmpL = 100 - SoPrAmpL
                End If

                If PrAmpL = 0 Then
                    ShMsg = "0,. %  ⛔  " & TpTypB

                Else
                    If PrAmpL < StKGntLetMax Then
                        ShMsg = "0" & PrAmpL.ToString & " %  ⛔  " & TpTypB

                    Else
                        ShMsg = PrAmpL.ToString & " %  ⛔  " & TpTypB
                    End If

                End If

                If ShAmpL <> "" Then
                    ShAmpL = ShMsg & "." & vbCrLf & vbCrLf & ShAmpL

                Else
                    ShAmpL = ShMsg
                End If

                SoPrAmpL = SoPrAmpL + PrAmpL

            Next


            If FsTypOfBloc.Count > 0 Then
                SoMsg = SoMsg & vbCrLf & vbCrLf & BlocClass_Txt & " :" & vbCrLf & vbCrLf & ShAmpL
            End If

            If TotOfBloc > 0 Then

                ' With more than 4 solutions found, the header is BlocNonSignif_Txt and the
                ' percentage header is left out.
                If NumDeSolFound > 4 Then
                    SoMsg = BlocNonSignif_Txt & SoMsg

                Else

                    If PoMsg > 100 Then PoMsg = 100
                    SoMsg = BlocRapport_Txt & " : " & PoMsg.ToString & " " & TotBlocRapport_Txt & SoMsg

                End If
            Else
                ' With no block counted, the report is only NoBloc_Txt.
                SoMsg = NoBloc_Txt
            End If


            Return SoMsg


        End Function

        ''' <summary>
        ''' Stops the timer, marks the search as interrupted, and assembles the progress, period,
        ''' solution count and, when enabled, the blocking report.
        ''' </summary>
        Public Function Message_Attente() As String

            Dim ProfLues As Integer
            Dim MessProg As String = ""
            Dim MessEncours As String = ""
            Dim MessBilan As String = ""
            Dim MessBlocage As String = ""

            KhronoYllStop()

            Interrupt = True

            Calcul_AtteintItés()

            MessProg = Mess_Progression_à_Txt & KhronoYllResult() & " . "

            If My_Settings_ModeDeepY = False Then
                MessEncours = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"

            End If

            ' Without a solution, the period shown is the column before the current depth. For
            ' example, NivDeProf = 5 gives column 4.
            If NumDeSolFound > 0 Then
                ProfLues = NivDeProf
            Else
                ProfLues = NivDeProf - 1
            End If

            ' At depth 0 there is no column to show, so placeholder text is used instead.
            If NivDeProf > 0 Then
                MessBlocage = Mess_Période_examinée_Txt & Hrs_Pln(ProfLues).ToString("dd MMM") & "  [ " & KlsGnt.lstGnt.Item(IdGnt_Col(ProfLues)).NomGnt & " ]"
            Else
                MessBlocage = Mess_Période_examinée_Txt & "  .. /.. /.."
            End If

            ' The plural form is used only above 1, so 0 and 1 both take the singular text.
            If NumDeSolFound > 1 Then
                MessBilan = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                MessBilan = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            ' Deep mode leaves out the percentage line. OptAnalyseBlocYll appends Message_Blocage,
            ' which reruns AnalyseBloc each time.
            If My_Settings_ModeDeepY Then

                If OptAnalyseBlocYll Then
                    Return MessProg & vbCrLf & vbCrLf & MessBlocage & vbCrLf & vbCrLf & MessBilan & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "
                Else
                    Return MessProg & vbCrLf & vbCrLf & MessBlocage & vbCrLf & vbCrLf & MessBilan & vbCrLf & " "
                End If
            Else
                If OptAnalyseBlocYll Then
                    Return MessProg & vbCrLf & vbCrLf & MessEncours & vbCrLf & vbCrLf & MessBlocage & vbCrLf & vbCrLf & MessBilan & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "
                Else
                    Return MessProg & vbCrLf & vbCrLf & MessEncours & vbCrLf & vbCrLf & MessBlocage & vbCrLf & vbCrLf & MessBilan & vbCrLf & " "
                End If
            End If

        End Function


        ''' <summary>
        ''' Gives the progress label and the elapsed time from KhronoYllResult, without stopping the
        ''' timer.
        ''' </summary>
        Public Function Titre_InfoQuest() As String

            Return " " & Mess_Progression_à_Txt & KhronoYllResult()

        End Function

    End Class

#End Region


End Module 'BBase
