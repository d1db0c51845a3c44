Imports ARM = System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic

Imports System.Math
Imports System.Drawing.Color

Partial Module OBase

    Partial Public Class Cls_YLL



        ''' <summary>
        ''' Tests a whole proposed column StcKol, one task id per line, for column IdCol. Returns
        ''' False at the first rule that fails, so only that rule's counter for that line grows and
        ''' later lines are not looked at. Lines that are not DgtLib or not Planif skip every check.
        ''' StcKol is only read.
        ''' </summary>
        Public Function TouKol_LIT_AB(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            Dim StatOfTask1 As List(Of Integer)
            Dim i As Integer, k As Integer

            ' VmaxT : Ajouter la colonne potentielle est-elle encore dans les limites ??
            If RespectQuotaMax = True Then
                ' Works on a copy so that lines of the same column add up against the quota
                ' without changing StatOfTask. Example: StatOfTask(t) = 3 and quota 4, with two
                ' lines proposing t. The first brings the copy to 4; the second would make 5 and
                ' is refused.
                StatOfTask1 = New List(Of Integer)
                StatOfTask1.InsertRange(0, StatOfTask)

                For k = 0 To LiDYllMax - 1
                    ' Leave never counts toward a quota.
                    If Not StcKol(k) = ClsVac.Id_TouVa Then ' (Traiter les taches autres que vacance)
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            If StatOfTask1(StcKol(k)) + 1 > LstQuotaMax(StcKol(k)) Then
                                BlocOfSol(IdCol, k, 5) += 1
                                Return False ' Trop de cette tache
                            End If
                            StatOfTask1(StcKol(k)) += 1
                        End If
                    End If
                Next
                ' Only the copy is cleared; StatOfTask keeps its values.
                StatOfTask1.Clear()
            End If

            ' vérifier chevauchements à gauche
            For i = 0 To LiDYllMax - 1
                If Not StcKol(i) = ClsVac.Id_TouVa Then ' (Traiter les taches autres que vacance)
                    If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                        If EstOffBanSol_Left(IdCol, i, StcKol(i)) = True Then Return False
                    End If
                End If
            Next

            'Uniweek : contrôle que la col.préc a bien te même tâche, die sinon
            ' Contrôler 48hens Dimanche

            'Vérifier respect min heb. réel (si option cochée)
            'NOTA : pour dernière semaine on force la dernière colonne avec une col. vide 
            'Dernier Jour et Opt_UNIWE, le S.E est à S*

            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            ' Contrôle 48h r. Lundi et Dimanche
                            If My_Settings_OptyMinARéal = True Then
                                If ComptColOk_r_MinHeb(IdCol, k, StcKol(k)) = False Then
                                    BlocOfSol(IdCol, k, 1) += 1
                                    Return False
                                End If
                            End If

                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                'Pas trop d'heb totales autorisées
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then
                                    BlocOfSol(IdCol, k, RefOfBloc) += 1
                                    Return False ' Trop de cette tache
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False

                                If My.Settings.OptyMaxDeWECT = True Then
                                    If TropDeWECT_SurZon(IdCol, k) <> 0 Then
                                        BlocOfSol(IdCol, k, Bloc_MaxWECT) += 1
                                        Return False
                                    End If
                                End If

                                If My_Settings_OptyMaxDeWET = True Then
                                    'Pas trop de WE possibles
                                    If TropDeWET(IdCol, k) = True Then
                                        BlocOfSol(IdCol, k, 10) += 1
                                        Return False
                                    End If
                                End If
                            Else
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, k) = True Then
                                        BlocOfSol(IdCol, k, 4) += 1
                                        Return False
                                    End If
                                End If

                                If My_Settings_OptyMaxDeWELC = True Then
                                    ' True when the cell's planned task is already leave or the
                                    ' cell is LLibre. Only then does the consecutive leave weekend
                                    ' limit apply.
                                    If (LLcPln(IdCol, k).IdTask <> ClsVac.Id_TouVa) = False Or (LLcPln(IdCol, k).LLibre = True) = True Then
                                        If TropDeWELC_Zon(IdCol, k) = True Then
                                            BlocOfSol(IdCol, k, 12) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                            End If

                            ' Reads column IdCol - 1, so a Sunday column needs a column before it
                            ' in LLcPln. A change of task across the weekend is refused only when
                            ' one side is leave; two different non-leave tasks pass.
                            If Opt_UNIWE = True Then
                                If LLcPln(IdCol - 1, k).IdTask <> StcKol(k) Then 'Comparer à col. précédente.
                                    If LLcPln(IdCol - 1, k).IdTask = ClsVac.Id_TouVa Or StcKol(k) = ClsVac.Id_TouVa Then
                                        BlocOfSol(IdCol, k, 9) += 1
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    Next

                ' Weekend limits apply on Saturday only when FullWE counts Saturday in the
                ' weekend.
                Case DayOfWeek.Saturday ' Pas de contrôle min.heb.
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            ' Pas de contrôle min.heb.
                            'Pas trop d'heb totales autorisées
                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then
                                    BlocOfSol(IdCol, k, RefOfBloc) += 1
                                    Return False ' Trop de cette tache
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False


                                If My_Settings_FullWE = True Then ' Samedi comptez pour le WE
                                    If My.Settings.OptyMaxDeWECT = True Then
                                        If TropDeWECT_SurZon(IdCol, k) <> 0 Then
                                            BlocOfSol(IdCol, k, Bloc_MaxWECT) += 1
                                            Return False
                                        End If
                                    End If

                                    If My_Settings_OptyMaxDeWET = True Then
                                        'Pas trop de WE possibles
                                        If TropDeWET(IdCol, k) = True Then
                                            BlocOfSol(IdCol, k, 10) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                            Else ' refus de TouVa si trop de tâches identiques
                                If My_Settings_OptyMaxDeTouVa = True Then 'Pour l'instant Nbre Max de WE permis = Paramètres Diag
                                    If TropDeTouVa(IdCol, k) = True Then
                                        BlocOfSol(IdCol, k, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If

                            ' Reads column IdCol + 1, so LLcPln must hold a column past DernKoyll.
                            ' On the last column, rest is checked with ComptColOk_r_MinHebPlus
                            ' since no Sunday column follows in range.
                            If IdCol = DernKoyll Then   'Seulement dernière colonne
                                If Opt_UNIWE = True Then ''J = Samedi
                                    If LLcPln(IdCol + 1, k).IdTask <> StcKol(k) Then
                                        If LLcPln(IdCol + 1, k).IdTask = ClsVac.Id_TouVa Or StcKol(k) = ClsVac.Id_TouVa Then
                                            BlocOfSol(IdCol, k, 9) += 1
                                            Return False
                                        End If
                                    End If
                                End If

                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, k, StcKol(k)) = False Then
                                        BlocOfSol(IdCol, k, 1) += 1
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    Next

                ' Weekdays carry no weekend or Uniweek rule. Min weekly rest is tested only on the
                ' last column.
                Case Else
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then

                            'Pas trop d'heb totales autorisées
                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then
                                    BlocOfSol(IdCol, k, RefOfBloc) += 1
                                    Return False ' Trop de cette tache
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False

                            Else 'Pour l'instant Nbre Max de WE permis = Paramètres Diag
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, k) = True Then
                                        BlocOfSol(IdCol, k, 4) += 1
                                        Return False
                                    End If
                                End If
                            End If

                            If IdCol = DernKoyll Then  'Seulement dernière colonne
                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, k, StcKol(k)) = False Then
                                        BlocOfSol(IdCol, k, 1) += 1
                                        Return False
                                    End If
                                End If
                                'Vérifier UNiweek: Pas possible ici
                            End If
                        End If

                    Next

            End Select

            Return True
        End Function

        ''' <summary>
        ''' OptAnalyseBlocYll picks the _AB variant, which charges the blocking rule in BlocOfSol.
        ''' </summary>
        Function TouKol_LIT(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

            If OptAnalyseBlocYll = True Then
                Return TouKol_LIT_AB(Kol, StcKol)
            Else
                Return TouKol_LIT_SA(Kol, StcKol)
            End If
        End Function

        ''' <summary>
        ''' The same next-column Uniweek test as the Saturday branch of TouKol_LIT_AB, run on its
        ''' own. It returns True whenever it does not apply: option off, not Saturday, or not the
        ''' last column.
        ''' </summary>
        Function LastDay_IsSatAndUniWeek(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If Opt_UNIWE = True Then
                If JrsPln(IdCol).DayOfWeek = DayOfWeek.Saturday And IdCol = DernKoyll Then
                    For k As Integer = 0 To LiDYllMax - 1
                        If LLcPln(IdCol + 1, k).IdTask <> StcKol(k) Then
                            If LLcPln(IdCol + 1, k).IdTask = ClsVac.Id_TouVa Or StcKol(k) = ClsVac.Id_TouVa Then
                                BlocOfSol(IdCol, k, 9) += 1
                                Return False
                            End If
                        End If
                    Next
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Tests one cell (IdCol, Lin) with task EltKol. Unlike the column checks, the quota is
        ''' tested with no leave exception, and ComptColOk_r runs even when EltKol is leave. Min
        ''' weekly rest, TropDeTouVa and TropDeWELC_Zon are not tested here; column-level functions
        ''' for those rules follow below.
        ''' </summary>
        Function TouKolDeep_LIT_SA(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            ' VmaxT : Ajouter la colonne potentielle est-elle encore dans les limites ??
            If RespectQuotaMax = True Then
                ' EltKol indexes StatOfTask and LstQuotaMax, so with quotas on, the leave id must
                ' also be a valid index there.
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    Return False ' Trop de cette tache ajoutée
                End If
            End If

            ' vérifier chevauchements à gauche
            If EstOffBanSol_Left(IdCol, Lin, EltKol) = True Then Return False


            'Uniweek : contrôle que la col.préc a bien te même tâche, die sinon
            ' Contrôler 48hens Dimanche

            'Vérifier respect min heb. réel (si option cochée)
            'NOTA : pour dernière semaine on force la dernière colonne avec une col. vide 
            'Dernier Jour et Opt_UNIWE, le S.E est à S*

            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        Return False ' Trop de cette tache
                    End If

                    ' On Sunday here, Uniweek comes before the weekend limits and right overlaps
                    ' come last. This order differs from the column check, so a cell failing two
                    ' rules can be charged to a different slot.
                    If Opt_UNIWE = True Then
                        If LLcPln(IdCol - 1, Lin).IdTask <> EltKol Then 'Comparer à col. précédente.
                            If LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                Return False
                            End If
                        End If
                    End If

                    If My.Settings.OptyMaxDeWECT = True Then
                        If TropDeWECT_SurZon(IdCol, Lin) <> 0 Then Return False
                    End If

                    If My_Settings_OptyMaxDeWET = True Then
                        'Pas trop de WE possibles
                        If TropDeWET(IdCol, Lin) = True Then Return False
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False

                Case DayOfWeek.Saturday
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        Return False ' Trop de cette tache
                    End If

                    If My_Settings_FullWE = True Then ' Samedi comptez pour le WE
                        If My.Settings.OptyMaxDeWECT = True Then
                            If TropDeWECT_SurZon(IdCol, Lin) <> 0 Then Return False
                        End If

                        If My_Settings_OptyMaxDeWET = True Then
                            'Pas trop de WE possibles
                            If TropDeWET(IdCol, Lin) = True Then Return False
                        End If
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False

                    If IdCol = DernKoyll Then
                        If Opt_UNIWE = True Then ''J = Samedi
                            If LLcPln(IdCol + 1, Lin).IdTask <> EltKol Then
                                ' Leave in the following column or an EltKol of leave refuses a
                                ' change of task.
                                If LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                    Return False
                                End If
                            End If
                        End If
                    End If

                Case Else
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        Return False ' Trop de cette tache
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False

            End Select

            Return True
        End Function

        ''' <summary>
        ''' Same rules and order as TouKolDeep_LIT_SA, with each refusal except overlaps charged in
        ''' BlocOfSol.
        ''' </summary>
        Function TouKolDeep_LIT_AB(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            ' VmaxT : Ajouter la colonne potentielle est-elle encore dans les limites ??
            If RespectQuotaMax = True Then
                If StatOfTask(EltKol) + 1 > LstQuotaMax(EltKol) Then
                    BlocOfSol(IdCol, Lin, 5) += 1 'Bloc avec Quota Max. dépassé
                    Return False ' Trop de cette tache ajoutée
                End If
            End If

            ' vérifier chevauchements à gauche
            If EstOffBanSol_Left(IdCol, Lin, EltKol) = True Then Return False


            'Uniweek : contrôle que la col.préc a bien te même tâche, die sinon
            ' Contrôler 48hens Dimanche

            'Vérifier respect min heb. réel (si option cochée)
            'NOTA : pour dernière semaine on force la dernière colonne avec une col. vide 
            'Dernier Jour et Opt_UNIWE, le S.E est à S*

            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                        Return False ' Trop de cette tache
                    End If

                    If Opt_UNIWE = True Then
                        If LLcPln(IdCol - 1, Lin).IdTask <> EltKol Then 'Comparer à col. précédente.
                            If LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                BlocOfSol(IdCol, Lin, 9) += 1
                                Return False
                            End If
                        End If
                    End If

                    If My.Settings.OptyMaxDeWECT = True Then
                        If TropDeWECT_SurZon(IdCol, Lin) <> 0 Then
                            BlocOfSol(IdCol, Lin, Bloc_MaxWECT) += 1
                            Return False
                        End If
                    End If

                    If My_Settings_OptyMaxDeWET = True Then
                        'Pas trop de WE possibles
                        If TropDeWET(IdCol, Lin) = True Then
                            BlocOfSol(IdCol, Lin, 10) += 1
                            Return False
                        End If
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False

                Case DayOfWeek.Saturday
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                        Return False ' Trop de cette tache
                    End If

                    If My_Settings_FullWE = True Then ' Samedi comptez pour le WE
                        If My.Settings.OptyMaxDeWECT = True Then
                            If TropDeWECT_SurZon(IdCol, Lin) <> 0 Then
                                BlocOfSol(IdCol, Lin, Bloc_MaxWECT) += 1
                                Return False
                            End If
                        End If

                        If My_Settings_OptyMaxDeWET = True Then
                            'Pas trop de WE possibles
                            If TropDeWET(IdCol, Lin) = True Then
                                BlocOfSol(IdCol, Lin, 10) += 1
                                Return False
                            End If
                        End If
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False

                    If IdCol = DernKoyll Then
                        If Opt_UNIWE = True Then ''J = Samedi
                            If LLcPln(IdCol + 1, Lin).IdTask <> EltKol Then
                                If LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa Or EltKol = ClsVac.Id_TouVa Then
                                    BlocOfSol(IdCol, Lin, 9) += 1
                                    Return False
                                End If
                            End If
                        End If
                    End If
                Case Else
                    ' Pas trop d'heb totales autorisées
                    If ComptColOk_r(IdCol, Lin, EltKol) = False Then
                        BlocOfSol(IdCol, Lin, RefOfBloc) += 1
                        Return False ' Trop de cette tache
                    End If

                    ' vérifier chevauchements à droite
                    If EstOffBanSol_Right(IdCol, Lin, EltKol) = True Then Return False
            End Select

            Return True
        End Function

        Function TouKolDeep_LIT(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
            If OptAnalyseBlocYll = True Then
                Return TouKolDeep_LIT_AB(Kol, Lin, EltKol)
            Else
                Return TouKolDeep_LIT_SA(Kol, Lin, EltKol)
            End If
        End Function

        ''' <summary>
        ''' Opposite sense to the other checks: True means blocked. Only lines proposed as leave
        ''' that are free and Planif are tested, and the first one over its limit is charged in slot
        ''' 4.
        ''' </summary>
        Function TropDeTouVaDeep(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If My_Settings_OptyMaxDeTouVa = True Then
                For k As Integer = 0 To LiDYllMax - 1
                    If StcKol(k) = ClsVac.Id_TouVa Then
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            If TropDeTouVa(IdCol, k) = True Then
                                BlocOfSol(IdCol, k, 4) += 1
                                Return True
                            End If
                        End If
                    End If
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' True means blocked. Runs only on Sunday columns with the WELC option set, and only for
        ''' lines whose proposed task is leave; DgtLib and Planif are not tested here.
        ''' </summary>
        Private Function TropDeWELC_Deep(ByVal iCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            'Compte dans l'historique et dans STckol
            If My_Settings_OptyMaxDeWELC = True And (JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday) Then ' Col. 'dimanche-samedi'
                Dim NbrWEConsec As Integer
                For k As Integer = 0 To LiDYllMax - 1
                    If StcKol(k) = ClsVac.Id_TouVa Then
                        NbrWEConsec = 0
                        ' Step -7 lands on the same weekday each earlier week, down to PremKoyll.
                        ' NbrWEConsec counts a run of consecutive leave weekends and drops to 0 on any
                        ' break, so a run longer than the limit anywhere in the range blocks, not
                        ' just the latest one. Example: limit 2 with leave on iCol, iCol - 7 and
                        ' iCol - 14 gives NbrWEConsec = 3 > 2 and returns True.
                        For i As Integer = iCol To PremKoyll Step -7
                            With LLcPln(i, k)
                                If My_Settings_FullWE Then
                                    ' With FullWE, both Saturday (i - 1) and Sunday must be leave
                                    ' for the weekend to count. This reads the column just before
                                    ' i, which lies before PremKoyll when i reaches it.
                                    If (.IdTask = ClsVac.Id_TouVa) = True And LLcPln(i - 1, k).IdTask = ClsVac.Id_TouVa Then
                                        NbrWEConsec += 1
                                    Else
                                        NbrWEConsec = 0
                                    End If
                                Else
                                    If (LLcPln(i, k).IdTask = ClsVac.Id_TouVa) = True Then
                                        NbrWEConsec += 1
                                    Else
                                        NbrWEConsec = 0
                                    End If
                                End If
                            End With
                            ' The limit comes from the diagram of each line through IdDgt_Lin, so
                            ' lines can have different limits.
                            If NbrWEConsec > ClsDgt.lstDgt(IdDgt_Lin(k)).MyxDeWELC Then Return True
                        Next
                    End If
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Column-level min weekly rest. On Sunday every free, Planif line is tested with
        ''' ComptColOk_r_MinHeb; on other days only the last column is tested, with
        ''' ComptColOk_r_MinHebPlus. Leave lines are included. Returns True when the option is off.
        ''' </summary>
        Function ComptColOk_r_MinHebDeep(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            If My_Settings_OptyMinARéal = True Then
                If JrsPln(IdCol).DayOfWeek = DayOfWeek.Sunday Then
                    For k As Integer = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            If ComptColOk_r_MinHeb(IdCol, k, StcKol(k)) = False Then
                                BlocOfSol(IdCol, k, 1) += 1
                                Return False ' Min.Heb. non respecté
                            End If
                        End If
                    Next
                Else
                    If IdCol = DernKoyll Then
                        For k As Integer = 0 To LiDYllMax - 1
                            If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                                If ComptColOk_r_MinHebPlus(IdCol, k, StcKol(k)) = False Then
                                    BlocOfSol(IdCol, k, 1) += 1
                                    Return False
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            Return True
        End Function
        ''' <summary>
        ''' The same column rules as TouKol_LIT_AB without BlocOfSol counters, plus leave
        ''' availability. A non-leave task on a VADonc line needs at least 1 in VacAdispo. The first
        ''' failing rule returns False.
        ''' </summary>
        Public Function TouKol_VAD_SA(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            Dim StatOfTask1 As List(Of Integer)
            Dim i As Integer, k As Integer

            ' VmaxT : Ajouter la colonne potentielle est-elle encore dans les limites ??
            If RespectQuotaMax = True Then
                'ReInitialiser le tableau StatOfTask et lire s'il y a les taches courantes 
                StatOfTask1 = New List(Of Integer)
                ' A copy again, so tasks of this column accumulate against the quota while
                ' StatOfTask stays unchanged.
                StatOfTask1.InsertRange(0, StatOfTask)

                For k = 0 To LiDYllMax - 1
                    If Not StcKol(k) = ClsVac.Id_TouVa Then ' (Traiter les taches autres que vacance)
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            If StatOfTask1(StcKol(k)) + 1 > LstQuotaMax(StcKol(k)) Then
                                Return False ' Trop de cette tache
                            End If
                            StatOfTask1(StcKol(k)) += 1
                        End If
                    End If
                Next
                StatOfTask1.Clear()
            End If

            ' vérifier chevauchements à gauche
            For i = 0 To LiDYllMax - 1
                If Not StcKol(i) = ClsVac.Id_TouVa Then ' (Traiter les taches autres que vacance)
                    If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                        If EstOffBanSol_Left(IdCol, i, StcKol(i)) = True Then Return False
                    End If
                End If
            Next

            'Uniweek : contrôle que la col.préc a bien te même tâche, die sinon
            ' Contrôler 48hens Dimanche

            'Vérifier respect min heb. réel (si option cochée)
            'NOTA : pour dernière semaine on force la dernière colonne avec une col. vide 
            'Dernier Jour et Opt_UNIWE, le S.E est à S*

            Select Case JrsPln(IdCol).DayOfWeek
                Case DayOfWeek.Sunday
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            ' Contrôle 48h r. Lundi et Dimanche
                            If My_Settings_OptyMinARéal = True Then
                                If ComptColOk_r_MinHeb(IdCol, k, StcKol(k)) = False Then Return False
                            End If

                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                'Pas trop d'heb totales autorisées
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then Return False ' Trop de cette tache

                                If My.Settings.OptyMaxDeWECT = True Then
                                    If TropDeWECT_SurZon(IdCol, k) <> 0 Then Return False
                                End If

                                If My_Settings_OptyMaxDeWET = True Then
                                    'Pas trop de WE possibles
                                    If TropDeWET(IdCol, k) = True Then Return False
                                End If

                                ' Availability is only tested here; nothing is taken from
                                ' VacAdispo.
                                If VADonc(k) Then
                                    If VacAdispo(k, StcKol(k)) < 1 Then Return False
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False

                            Else
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, k) = True Then Return False
                                End If

                                ' The cell condition is tested before the option here; the result
                                ' is the same as in TouKol_LIT_AB.
                                If (LLcPln(IdCol, k).IdTask <> ClsVac.Id_TouVa) = False Or (LLcPln(IdCol, k).LLibre = True) = True Then
                                    If My_Settings_OptyMaxDeWELC = True Then
                                        If TropDeWELC_Zon(IdCol, k) = True Then Return False
                                    End If
                                End If
                            End If

                            ' Reads column IdCol - 1, so a Sunday column needs a column before it
                            ' in LLcPln.
                            If Opt_UNIWE = True Then
                                If LLcPln(IdCol - 1, k).IdTask <> StcKol(k) Then 'Comparer à col. précédente.
                                    If LLcPln(IdCol - 1, k).IdTask = ClsVac.Id_TouVa Or StcKol(k) = ClsVac.Id_TouVa Then
                                        Return False
                                    End If
                                End If
                            End If
                        End If
                    Next

                Case DayOfWeek.Saturday ' Pas de contrôle min.heb.
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            ' Pas de contrôle min.heb..
                            'Pas trop d'heb totales autorisées
                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then Return False ' Trop de cette tache

                                If My_Settings_FullWE = True Then ' Samedi comptez pour le WE
                                    If My.Settings.OptyMaxDeWECT = True Then
                                        If TropDeWECT_SurZon(IdCol, k) <> 0 Then Return False
                                    End If

                                    If My_Settings_OptyMaxDeWET = True Then
                                        'Pas trop de WE possibles
                                        If TropDeWET(IdCol, k) = True Then Return False
                                    End If
                                End If

                                If VADonc(k) Then
                                    If VacAdispo(k, StcKol(k)) < 1 Then Return False
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False

                            Else ' refus de TouVa si trop de tâches identiques
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    'Pour l'instant Nbre Max de WE permis = Paramètres Diag
                                    If TropDeTouVa(IdCol, k) = True Then Return False
                                End If
                            End If

                            ' Reads column IdCol + 1, so LLcPln must hold a column past DernKoyll.
                            If IdCol = DernKoyll Then   'Seulement dernière colonne
                                If Opt_UNIWE = True Then ''J = Samedi
                                    If LLcPln(IdCol + 1, k).IdTask <> StcKol(k) Then
                                        If LLcPln(IdCol + 1, k).IdTask = ClsVac.Id_TouVa Or StcKol(k) = ClsVac.Id_TouVa Then Return False
                                    End If
                                End If

                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, k, StcKol(k)) = False Then Return False
                                End If
                            End If

                        End If
                    Next

                Case Else
                    For k = 0 To LiDYllMax - 1
                        If DgtLib(k) = True And LLcPln(IdCol, k).Planif = True Then
                            ' Pas de contrôle min.heb..
                            'Pas trop d'heb totales autorisées
                            If Not StcKol(k) = ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, k, StcKol(k)) = False Then Return False ' Trop de cette tache

                                If VADonc(k) Then
                                    If VacAdispo(k, StcKol(k)) < 1 Then Return False
                                End If

                                ' vérifier chevauchements à droite
                                If EstOffBanSol_Right(IdCol, k, StcKol(k)) = True Then Return False

                            Else ' refus de TouVa si trop de tâches identiques
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    'Pour l'instant Nbre Max de WE permis = Paramètres Diag
                                    If TropDeTouVa(IdCol, k) = True Then Return False
                                End If
                            End If

                            If IdCol = DernKoyll Then  'Seulement dernière colonne
                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, k, StcKol(k)) = False Then Return False
                                End If
                            End If
                            'Vérifier UNiweek: Pas possible ici

                        End If
                    Next
            End Select

            Return True
        End Function

    End Class


End Module
