' Checks whether a task may be placed during the planning search, either for one cell (column,
' line, task) or for a whole candidate column StcKol holding one task per line index. Each filter
' runs its checks in a fixed order: quota, the left ban test, then rules chosen by JrsPln's day of
' week, and it returns False at the first failure. Sunday looks back one column in LLcPln, and
' Saturday at DernKoall looks ahead one. The _AB forms tally rejections in BlocOfSol, the _SA
' forms stay silent, and dispatchers choose between them through OptAnalyseBlocAll. The remaining
' methods prompt for higher solution or stagnation limits and track the deepest column reached.
Imports System.Globalization.CultureInfo
Imports System.ComponentModel
Imports System.Int64
Imports System.Math
Imports System.Text, System.Text.Encoding

Partial Module OBase
    Partial Public Class Cls_ALL


#Region "Filtre de col avec travail sur le Lin Anal"

    ''' <summary>
    ''' Cell filter for task EltKol at column idcol, line Lin, which records the first failing
    ''' reason in a BlocOfSol(idcol, Lin, slot) counter. Unlike TouKolDeep_VAD_AB, it makes no
    ''' VADonc/VacAdispo test. The Sunday branch reads LLcPln at idcol - 1, so a Sunday column must
    ''' have a predecessor column in LLcPln.
    ''' </summary>
    Public Function TouKolDeep_LIT_AB(ByVal idcol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
      ' 1.9.7.1 On admet que toutes les taches sont libres en col puisquele PossibleLin a écliminé les tâches non libres

      If RespectQuotaMax Then 'StopQuotMax
        ' Quota test against the current count. With StatOfTask(EltKol) = 4 and
        ' LstQuotaMax(EltKol) = 5, 5 > 5 is false and the task passes; at a count of 5 it is
        ' rejected. StatOfTask itself is left unchanged.
        If (StatOfTask(EltKol) + 1) > LstQuotaMax(EltKol) Then
          BlocOfSol(idcol, Lin, 5) += 1
          Return False

        End If

      End If
      ' A left ban failure returns without touching BlocOfSol, and so does the right ban test that
      ' ends each day branch.
      If EstOffBanSol_Left(idcol, Lin, EltKol) Then Return False

      Select Case JrsPln(idcol).DayOfWeek
        Case System.DayOfWeek.Sunday
          ' Cadence failures are tallied in the slot held by RefOfBloc rather than in a fixed
          ' index.
          If Not ComptColOk_r(idcol, Lin, EltKol) Then
            '' StopCadence
            BlocOfSol(idcol, Lin, RefOfBloc) += 1
            Return False

          End If
          If Opt_UNIWE Then
            ' Weekend pairing rule: it rejects only when Saturday's task (idcol - 1) differs from
            ' EltKol, neither cell is Forced, and one of the two is ClsVac.Id_TouVa. For example,
            ' if Saturday holds Id_TouVa and EltKol is another task, the mixed pair is rejected.
            ' The same task on both days passes at the first test.
            If LLcPln(idcol - 1, Lin).IdTask <> EltKol Then
              If Not (LLcPln(idcol - 1, Lin).Forced Or LLcPln(idcol, Lin).Forced) Then
                If (LLcPln(idcol - 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                  '' StopUNIWE:
                  BlocOfSol(idcol, Lin, 9) += 1
                  Return False

                End If

              End If

            End If
          End If

          If My_Settings_OptaMaxDeWET Then
            If TropDeWET_SurZon(idcol, Lin) Then
              '' StopUniMaxZon;
              BlocOfSol(idcol, Lin, 10) += 1
              Return False

            End If
          End If

          If EstOffBanSol_Right(idcol, Lin, EltKol) Then Return False

        Case System.DayOfWeek.Saturday
          If Not ComptColOk_r(idcol, Lin, EltKol) Then ' Si on reste dans le même if et non le suivant, c'est plus fluide
            '' StopCadence
            BlocOfSol(idcol, Lin, RefOfBloc) += 1
            Return False

          End If

          ' Saturday applies the zone limit only when My_Settings_FullWE is also set, whereas
          ' Sunday needs only My_Settings_OptaMaxDeWET.
          If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
            If TropDeWET_SurZon(idcol, Lin) Then
              '' StopUniMaxZon;
              BlocOfSol(idcol, Lin, 10) += 1
              Return False

            End If
          End If

          If EstOffBanSol_Right(idcol, Lin, EltKol) Then Return False

          ' Only at DernKoall is the following Saturday–Sunday pair checked ahead. LLcPln must
          ' hold a column at DernKoall + 1. A TouVa on the following day or an EltKol of TouVa
          ' blocks.
          If idcol = DernKoall Then
            If Opt_UNIWE Then
              If LLcPln(idcol + 1, Lin).IdTask <> EltKol Then
                If Not (LLcPln(idcol, Lin).Forced Or LLcPln(idcol + 1, Lin).Forced) Then
                  If (LLcPln(idcol + 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                    BlocOfSol(idcol, Lin, 9) += 1
                    Return False

                  End If

                End If

              End If
            End If
          End If

        ' Weekdays get only the cadence test and the right ban test.
        Case Else
          If Not ComptColOk_r(idcol, Lin, EltKol) Then
            '' StopCadence
            BlocOfSol(idcol, Lin, RefOfBloc) += 1
            Return False

          End If

          If EstOffBanSol_Right(idcol, Lin, EltKol) Then Return False

      End Select

      Return True

    End Function

    ''' <summary>
    ''' Dispatcher: it uses the bloc-counting form when OptAnalyseBlocAll is set and otherwise
    ''' TouKolDeep_LIT_SA, passing the same arguments to either.
    ''' </summary>
    Public Function TouKolDeep_LIT(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
      ' 1.9.7.1 On admet que toutes les taches sont libres en col puisquele PossibleLin a écliminé les tâches non libres

      If OptAnalyseBlocAll Then Return TouKolDeep_LIT_AB(Kol, Lin, EltKol)
      Return TouKolDeep_LIT_SA(Kol, Lin, EltKol)

    End Function

#End Region

#Region "Filtre de col avec travail sur le Full Line"

    ''' <summary>
    ''' Returns True when a line of StcKol holds ClsVac.Id_TouVa on a cell that is both DgtLib and
    ''' Planif and TropDeTouVa reports too many, which is the inverse sense of the other filters.
    ''' The scan stops at the first offending line, so only that line is tallied in slot 4. With
    ''' My_Settings_OptaMaxDeTouVa off, it returns False.
    ''' </summary>
    Public Function TropDeTouVaDeep(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

      If My_Settings_OptaMaxDeTouVa Then
        For Ilin As Integer = 0 To LiDAllMax - 1
          If StcKol(Ilin) = ClsVac.Id_TouVa Then
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If TropDeTouVa(IdCol, Ilin) Then
                BlocOfSol(IdCol, Ilin, 4) += 1
                Return True

              End If
            End If

          End If

        Next

      End If
      Return False

    End Function

    ''' <summary>
    ''' Weekly minimum check for a whole column. On Sunday every judged line is tested with
    ''' ComptColOk_r_MinHeb. On other days the test runs only at DernKoall, using
    ''' ComptColOk_r_MinHebPlus. Any other column passes. The first failing line bumps slot 1 and
    ''' ends the check.
    ''' </summary>
    Public Function ComptColOk_r_MinHebDeep(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

      If My_Settings_OptaMinARéal Then
        If JrsPln(IdCol).DayOfWeek = System.DayOfWeek.Sunday Then

          For Ilin As Integer = 0 To LiDAllMax - 1
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If Not ComptColOk_r_MinHeb(IdCol, Ilin, StcKol(Ilin)) Then

                BlocOfSol(IdCol, Ilin, 1) += 1
                Return False

              End If
            End If
          Next

        Else

          If IdCol = DernKoall Then

            For Ilin As Integer = 0 To LiDAllMax - 1

              If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then

                If Not ComptColOk_r_MinHebPlus(IdCol, Ilin, StcKol(Ilin)) Then

                  BlocOfSol(IdCol, Ilin, 1) += 1
                  Return False

                End If
              End If

            Next

          End If

        End If

      End If
      Return True

    End Function

    Public Function TouKol_VAD_SA(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean

      If RespectQuotaMax Then 'StopQuotMax
        ' Quota is checked on a copy so that several lines taking the same task in this column add
        ' up. For example, with StatOfTask(2) = 3, LstQuotaMax(2) = 4 and two lines taking task 2,
        ' the first gives 4 > 4, false, and raises the copy to 4. The second gives 5 > 4, so the
        ' column is rejected. Id_TouVa lines are never counted.
        Dim StatOfTaskCopy As New List(Of Integer)
        StatOfTaskCopy.InsertRange(0, Me.StatOfTask)

        For Ilin As Integer = 0 To LiDAllMax - 1
          If StcKol(Ilin) <> ClsVac.Id_TouVa Then

            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If (StatOfTaskCopy.Item(StcKol(Ilin)) + 1) > LstQuotaMax.Item(StcKol(Ilin)) Then
                Return False

              Else
                StatOfTaskCopy.Item(StcKol(Ilin)) += 1

              End If

            End If

          End If
        Next
        StatOfTaskCopy.Clear()

      End If

      ' Left bans are checked for every non-Id_TouVa line before any day rule, so a banned cell
      ' fails the column whatever the day.
      For Ilin As Integer = 0 To LiDAllMax - 1
        If StcKol(Ilin) <> ClsVac.Id_TouVa Then
          If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
            If EstOffBanSol_Left(IdCol, Ilin, StcKol(Ilin)) Then
              '' StopOff
              Return False
            End If
          End If
        End If
      Next

      Select Case JrsPln(IdCol).DayOfWeek
        Case System.DayOfWeek.Sunday
          For Ilin As Integer = 0 To LiDAllMax - 1
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then

              ' The Sunday weekly minimum applies to every judged line, Id_TouVa included, and
              ' runs before the task-specific tests.
              If My_Settings_OptaMinARéal Then
                If Not ComptColOk_r_MinHeb(IdCol, Ilin, StcKol(Ilin)) Then Return False
              End If

              If StcKol(Ilin) <> ClsVac.Id_TouVa Then

                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then Return False

                If My_Settings_OptaMaxDeWET Then
                  If TropDeWET_SurZon(IdCol, Ilin) Then
                    '' StopUniMaxZon;
                    Return False

                  End If
                End If
                ' When VADonc is set for the line, VacAdispo for that line and task must still be
                ' at least 1.
                If VADonc(Ilin) Then If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then Return False

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else

                ' Id_TouVa lines skip the cadence, zone, availability and ban tests and face only
                ' the TropDeTouVa limit.
                If My_Settings_OptaMaxDeTouVa Then If TropDeTouVa(IdCol, Ilin) Then Return False

              End If

              ' The pairing rule runs for every judged line, whatever its task, and compares it
              ' with the previous column in LLcPln.
              If Opt_UNIWE Then
                '' StopUNIWE: 
                If LLcPln(IdCol - 1, Ilin).IdTask <> StcKol(Ilin) Then
                  If Not (LLcPln(IdCol - 1, Ilin).Forced Or LLcPln(IdCol, Ilin).Forced) Then
                    If (LLcPln(IdCol - 1, Ilin).IdTask = ClsVac.Id_TouVa) Or (StcKol(Ilin) = ClsVac.Id_TouVa) Then Return False
                  End If
                End If
              End If

            End If
          Next
        Case System.DayOfWeek.Saturday
          For Ilin As Integer = 0 To LiDAllMax - 1
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then

              If StcKol(Ilin) <> ClsVac.Id_TouVa Then

                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then Return False

                If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
                  If TropDeWET_SurZon(IdCol, Ilin) Then
                    '' StopUniMaxZon;
                    Return False

                  End If
                End If
                If VADonc(Ilin) Then If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then Return False

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else
                If My_Settings_OptaMaxDeTouVa Then If TropDeTouVa(IdCol, Ilin) Then Return False

              End If

              ' At DernKoall only, the pairing rule reads LLcPln at IdCol + 1. The MinHebPlus
              ' weekly check is also limited to this column.
              If IdCol = DernKoall Then

                If Opt_UNIWE Then
                  If LLcPln(IdCol + 1, Ilin).IdTask <> StcKol(Ilin) Then
                    If Not (LLcPln(IdCol, Ilin).Forced Or LLcPln(IdCol + 1, Ilin).Forced) Then
                      If (LLcPln(IdCol + 1, Ilin).IdTask = ClsVac.Id_TouVa) Or (StcKol(Ilin) = ClsVac.Id_TouVa) Then
                        '' StopUNIWE:
                        Return False

                      End If
                    End If
                  End If
                End If

                If My_Settings_OptaMinARéal Then
                  If Not ComptColOk_r_MinHebPlus(IdCol, Ilin, StcKol(Ilin)) Then Return False
                End If

              End If

            End If
          Next
        Case Else
          For Ilin As Integer = 0 To LiDAllMax - 1
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then

              If StcKol(Ilin) <> ClsVac.Id_TouVa Then
                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then Return False

                If VADonc(Ilin) Then If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then Return False

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else
                If My_Settings_OptaMaxDeTouVa Then If TropDeTouVa(IdCol, Ilin) Then Return False

              End If

              ' On weekdays the weekly minimum is checked only at DernKoall, while each Sunday
              ' column uses ComptColOk_r_MinHeb instead.
              If IdCol = DernKoall Then

                If My_Settings_OptaMinARéal Then
                  If Not ComptColOk_r_MinHebPlus(IdCol, Ilin, StcKol(Ilin)) Then Return False
                End If

              End If

            End If
          Next
      End Select
      Return True
    End Function
    ''' <summary>
    ''' Silent cell filter with the same check order as TouKolDeep_VAD_AB but no BlocOfSol tallies.
    ''' Quota reads StatOfTask directly because only one cell is added.
    ''' </summary>
    Public Function TouKolDeep_VAD_SA(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean

      If RespectQuotaMax Then 'StopQuotMax
        If (StatOfTask(EltKol) + 1) > LstQuotaMax(EltKol) Then
          '' StopQuotMax:
          Return False

        End If

      End If

      If EstOffBanSol_Left(IdCol, Lin, EltKol) Then Return False

      Select Case JrsPln(IdCol).DayOfWeek
        Case System.DayOfWeek.Sunday
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            Return False

          End If

          If Opt_UNIWE Then
            If LLcPln(IdCol - 1, Lin).IdTask <> EltKol Then
              If Not (LLcPln(IdCol - 1, Lin).Forced Or LLcPln(IdCol, Lin).Forced) Then
                If (LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                  '' StopUNIWE:
                  Return False

                End If

              End If

            End If
          End If

          If My_Settings_OptaMaxDeWET Then
            If TropDeWET_SurZon(IdCol, Lin) Then
              '' StopUniMaxZon;
              Return False

            End If
          End If
          If VADonc(Lin) Then If VacAdispo(Lin, EltKol) < 1 Then Return False

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False

        Case System.DayOfWeek.Saturday
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            Return False

          End If

          If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then

            If TropDeWET_SurZon(IdCol, Lin) Then
              '' StopUniMaxZon;
              Return False

            End If
          End If
          If VADonc(Lin) Then If VacAdispo(Lin, EltKol) < 1 Then Return False

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False

          ' On Saturday at DernKoall, the following Sunday already in LLcPln at IdCol + 1 is
          ' checked as well.
          If IdCol = DernKoall Then
            If Opt_UNIWE Then
              If LLcPln(IdCol + 1, Lin).IdTask <> EltKol Then
                '' StopUNIWE:
                If Not (LLcPln(IdCol, Lin).Forced Or LLcPln(IdCol + 1, Lin).Forced) Then
                  If (LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                    Return False

                  End If

                End If
              End If
            End If
          End If

        Case Else
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            Return False

          End If
          If VADonc(Lin) Then If VacAdispo(Lin, EltKol) < 1 Then Return False

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False
      End Select
      Return True
    End Function

    ''' <summary>
    ''' Whole-column filter with the same checks and order as TouKol_VAD_SA. Each reasoned failure
    ''' bumps the matching BlocOfSol slot of the failing line before returning False, while left and
    ''' right ban failures return without a tally.
    ''' </summary>
    Public Function TouKol_VAD_AB(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
      ' 1.9.7.1 On admet que toutes les taches sont libres en col puisquele PossibleLin a écliminé les tâches non libres

      If RespectQuotaMax Then 'StopQuotMax
        Dim StatOfTaskCopy As New List(Of Integer)
        StatOfTaskCopy.InsertRange(0, Me.StatOfTask)

        For Ilin As Integer = 0 To LiDAllMax - 1

          If StcKol(Ilin) <> ClsVac.Id_TouVa Then
            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If (StatOfTaskCopy.Item(StcKol(Ilin)) + 1) > LstQuotaMax.Item(StcKol(Ilin)) Then
                '' StopQuotMax:
                BlocOfSol(IdCol, Ilin, 5) += 1
                Return False
              Else
                'Ne surtout pas incrémenter le StatOfTask original sinon tout est faussé.
                StatOfTaskCopy.Item(StcKol(Ilin)) += 1
              End If

            End If

          End If
        Next
        StatOfTaskCopy.Clear()

      End If

      For Ilin As Integer = 0 To LiDAllMax - 1
        If StcKol(Ilin) <> ClsVac.Id_TouVa Then
          If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
            If EstOffBanSol_Left(IdCol, Ilin, StcKol(Ilin)) Then
              '' StopOff
              Return False
            End If

          End If

        End If
      Next

      ' Each branch returns at once, so only the first failing line of a column is ever tallied.
      Select Case JrsPln(IdCol).DayOfWeek
        Case System.DayOfWeek.Sunday
          For Ilin As Integer = 0 To LiDAllMax - 1

            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If My_Settings_OptaMinARéal Then
                If Not ComptColOk_r_MinHeb(IdCol, Ilin, StcKol(Ilin)) Then

                  BlocOfSol(IdCol, Ilin, 1) += 1
                  Return False

                End If

              End If

              If StcKol(Ilin) <> ClsVac.Id_TouVa Then

                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then
                  '' StopCadence
                  BlocOfSol(IdCol, Ilin, RefOfBloc) += 1
                  Return False

                End If

                If My_Settings_OptaMaxDeWET Then
                  If TropDeWET_SurZon(IdCol, Ilin) Then
                    '' StopUniMaxZon;
                    BlocOfSol(IdCol, Ilin, 10) += 1
                    Return False

                  End If

                End If
                If VADonc(Ilin) Then
                  If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then
                    BlocOfSol(IdCol, Ilin, 7) += 1
                    Return False
                  End If
                End If

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else
                If My_Settings_OptaMaxDeTouVa Then
                  If TropDeTouVa(IdCol, Ilin) Then

                    BlocOfSol(IdCol, Ilin, 4) += 1
                    Return False

                  End If

                End If

              End If

              If Opt_UNIWE Then
                If LLcPln(IdCol - 1, Ilin).IdTask <> StcKol(Ilin) Then
                  '' StopUNIWE:
                  If Not (LLcPln(IdCol - 1, Ilin).Forced Or LLcPln(IdCol, Ilin).Forced) Then
                    If (LLcPln(IdCol - 1, Ilin).IdTask = ClsVac.Id_TouVa) Or (StcKol(Ilin) = ClsVac.Id_TouVa) Then

                      BlocOfSol(IdCol, Ilin, 9) += 1
                      Return False

                    End If

                  End If
                End If
              End If

            End If
          Next
        Case System.DayOfWeek.Saturday
          For Ilin As Integer = 0 To LiDAllMax - 1

            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If StcKol(Ilin) <> ClsVac.Id_TouVa Then
                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then

                  BlocOfSol(IdCol, Ilin, RefOfBloc) += 1
                  Return False

                End If

                If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
                  If TropDeWET_SurZon(IdCol, Ilin) Then
                    '' StopUniMaxZon;
                    BlocOfSol(IdCol, Ilin, 10) += 1
                    Return False

                  End If
                End If

                If VADonc(Ilin) Then
                  If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then
                    BlocOfSol(IdCol, Ilin, 7) += 1
                    Return False
                  End If
                End If

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else

                If My_Settings_OptaMaxDeTouVa Then
                  If TropDeTouVa(IdCol, Ilin) Then

                    BlocOfSol(IdCol, Ilin, 4) += 1
                    Return False

                  End If
                End If

              End If


              If IdCol = DernKoall Then

                If Opt_UNIWE Then
                  If LLcPln(IdCol + 1, Ilin).IdTask <> StcKol(Ilin) Then
                    '' StopUNIWE:
                    If Not (LLcPln(IdCol, Ilin).Forced Or LLcPln(IdCol + 1, Ilin).Forced) Then
                      If (LLcPln(IdCol + 1, Ilin).IdTask = ClsVac.Id_TouVa) Or (StcKol(Ilin) = ClsVac.Id_TouVa) Then

                        BlocOfSol(IdCol, Ilin, 9) += 1
                        Return False

                      End If

                    End If
                  End If
                End If

                If My_Settings_OptaMinARéal Then
                  If Not ComptColOk_r_MinHebPlus(IdCol, Ilin, StcKol(Ilin)) Then

                    BlocOfSol(IdCol, Ilin, 1) += 1
                    Return False

                  End If

                End If

              End If

            End If
          Next
        Case Else
          For Ilin As Integer = 0 To LiDAllMax - 1

            If DgtLib(Ilin) And LLcPln(IdCol, Ilin).Planif Then
              If StcKol(Ilin) <> ClsVac.Id_TouVa Then

                If Not ComptColOk_r(IdCol, Ilin, StcKol(Ilin)) Then

                  BlocOfSol(IdCol, Ilin, RefOfBloc) += 1
                  Return False

                End If
                If VADonc(Ilin) Then
                  If VacAdispo(Ilin, StcKol(Ilin)) < 1 Then
                    BlocOfSol(IdCol, Ilin, 7) += 1
                    Return False
                  End If
                End If

                If EstOffBanSol_Right(IdCol, Ilin, StcKol(Ilin)) Then Return False

              Else

                If My_Settings_OptaMaxDeTouVa Then
                  If TropDeTouVa(IdCol, Ilin) Then

                    BlocOfSol(IdCol, Ilin, 4) += 1
                    Return False

                  End If

                End If

              End If

              If IdCol = DernKoall Then

                If My_Settings_OptaMinARéal Then

                  If Not ComptColOk_r_MinHebPlus(IdCol, Ilin, StcKol(Ilin)) Then

                    BlocOfSol(IdCol, Ilin, 1) += 1
                    Return False

                  End If

                End If

              End If

            End If

          Next
      End Select

      Return True
    End Function

    ''' <summary>
    ''' Dispatcher for whole-column checks, chosen by OptAnalyseBlocAll. StcKol is passed ByRef, but
    ''' both forms only read it.
    ''' </summary>
    Public Function TouKol_VAD(ByVal Kol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
      If OptAnalyseBlocAll Then Return TouKol_VAD_AB(Kol, StcKol)
      Return TouKol_VAD_SA(Kol, StcKol)

    End Function

    ''' <summary>
    ''' Cell filter that tallies reasons: quota in slot 5, cadence in RefOfBloc, weekend pairing in
    ''' 9, zone limit in 10 and availability in 7. Compared with TouKolDeep_LIT_AB, it adds the
    ''' VADonc/VacAdispo test before the right ban test.
    ''' </summary>
    Public Function TouKolDeep_VAD_AB(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
      ' 1.9.7.1 On admet que toutes les taches sont libres en col puisquele PossibleLin a écliminé les tâches non libres

      If RespectQuotaMax Then  'StopQuotMax
        If (StatOfTask(EltKol) + 1) > LstQuotaMax(EltKol) Then
          BlocOfSol(IdCol, Lin, 5) += 1
          Return False

        End If

      End If
      If EstOffBanSol_Left(IdCol, Lin, EltKol) Then Return False ' Ajouté le 1.9.7.1

      Select Case JrsPln(IdCol).DayOfWeek
        Case System.DayOfWeek.Sunday
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
            Return False

          End If
          If Opt_UNIWE Then
            If LLcPln(IdCol - 1, Lin).IdTask <> EltKol Then
              If Not (LLcPln(IdCol - 1, Lin).Forced Or LLcPln(IdCol, Lin).Forced) Then
                If (LLcPln(IdCol - 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                  '' StopUNIWE:
                  BlocOfSol(IdCol, Lin, 9) += 1
                  Return False

                End If

              End If

            End If
          End If

          If My_Settings_OptaMaxDeWET Then
            If TropDeWET_SurZon(IdCol, Lin) Then
              '' StopUniMaxZon;
              BlocOfSol(IdCol, Lin, 10) += 1
              Return False

            End If

          End If

          If VADonc(Lin) Then
            If VacAdispo(Lin, EltKol) < 1 Then
              '' StopVADonc:      'Semaine, kol, Lin
              BlocOfSol(IdCol, Lin, 7) += 1
              Return False

            End If
          End If

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False
          'Puisque toutes les taches sont libre, pas la peine de faire un test d'interdiction
        Case System.DayOfWeek.Saturday
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
            Return False

          End If

          If My_Settings_OptaMaxDeWET And My_Settings_FullWE Then
            If TropDeWET_SurZon(IdCol, Lin) Then
              '' StopUniMaxZon;
              BlocOfSol(IdCol, Lin, 10) += 1
              Return False

            End If

          End If

          If VADonc(Lin) Then
            If VacAdispo(Lin, EltKol) < 1 Then
              '' StopVADonc:      'Semaine, kol, Lin
              BlocOfSol(IdCol, Lin, 7) += 1
              Return False

            End If
          End If

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False

          If IdCol = DernKoall Then
            If Opt_UNIWE Then
              If LLcPln(IdCol + 1, Lin).IdTask <> EltKol Then
                If Not (LLcPln(IdCol, Lin).Forced Or LLcPln(IdCol + 1, Lin).Forced) Then
                  '' StopUNIWE:
                  If (LLcPln(IdCol + 1, Lin).IdTask = ClsVac.Id_TouVa) Or (EltKol = ClsVac.Id_TouVa) Then
                    BlocOfSol(IdCol, Lin, 9) += 1
                    Return False

                  End If

                End If

              End If
            End If
          End If

        Case Else
          If Not ComptColOk_r(IdCol, Lin, EltKol) Then
            '' StopCadence
            BlocOfSol(IdCol, Lin, RefOfBloc) += 1
            Return False

          End If

          If VADonc(Lin) Then
            If VacAdispo(Lin, EltKol) < 1 Then
              '' StopVADonc:      'Semaine, kol, Lin
              BlocOfSol(IdCol, Lin, 7) += 1
              Return False
            End If
          End If

          If EstOffBanSol_Right(IdCol, Lin, EltKol) Then Return False

      End Select

      Return True

    End Function

    ''' <summary>
    ''' Dispatcher for single-cell checks, chosen by OptAnalyseBlocAll.
    ''' </summary>
    Public Function TouKolDeep_VAD(ByVal Kol As Integer, ByVal Lin As Integer, ByVal EltKol As Integer) As Boolean
      ' 1.9.7.1 On admet que toutes les taches sont libres en col puisquele PossibleLin a écliminé les tâches non libres
      If OptAnalyseBlocAll Then Return TouKolDeep_VAD_AB(Kol, Lin, EltKol)
      Return TouKolDeep_VAD_SA(Kol, Lin, EltKol)
    End Function

#End Region

    ''' <summary>
    ''' Returns True when the search must stop. Once NumDeSolFound reaches My_Settings_MaxSolChe,
    ''' the user is asked how many more solutions to seek, with the current limit as default. Below
    ''' the limit, only ModeDeepA goes on to the stagnation check.
    ''' </summary>
    Public Function NoMoreSolRequest() As Boolean

      Dim NewValLng As Int64
      Dim NewVal As String
      Dim RépDéf As String = My_Settings_MaxSolChe.ToString

      If NumDeSolFound >= My_Settings_MaxSolChe Then
        ' The dialog is placed 10 px past FormCop's right edge and 5 px below its top.
        If FormCop IsNot Nothing Then DIAPosX = FormCop.Location.X + FormCop.Size.Width + 10 : DIAPosY = FormCop.Location.Y + 5

        NewVal = MonDial_MoreSol("", Message_Attente, LBase.Combien_de_sol_Txt, Ico_Attente, RépDéf)

        If IsNumeric(NewVal) Then
          ' An entry longer than 10 characters is replaced by the remaining headroom before CLng,
          ' so it cannot overflow. If no headroom is left this becomes 0, and the search stops.
          If NewVal.Length > 10 Then NewVal = (LimMaxDeSolChe - My_Settings_MaxSolChe).ToString
          NewValLng = CLng(NewVal)
          If NewValLng > 0 Then
            ' The increase is capped at LimMaxDeSolChe. For example, with a limit of 1000, a
            ' current value of 200 and an entry of 900, 1100 > 1000, so 800 is added and
            ' My_Settings_MaxSolChe becomes 1000.
            If (NewValLng + My_Settings_MaxSolChe) > LimMaxDeSolChe Then NewValLng = LimMaxDeSolChe - My_Settings_MaxSolChe
            My_Settings_MaxSolChe += NewValLng
            ' My_Settings_MaxSolRet is kept at most one above the new search limit.
            If My_Settings_MaxSolRet > (My_Settings_MaxSolChe + 1) Then My_Settings_MaxSolRet = CInt(My_Settings_MaxSolChe + 1)
            ChronoAllReStart()

          Else
            ' A zero, negative or non-numeric entry sets both stop flags and ends the search.
            BarreProAll_Closing = True
            StopReChe = True
            Return True

          End If

        Else
          BarreProAll_Closing = True
          StopReChe = True
          Return True

        End If

      Else
        If My_Settings_ModeDeepA Then
          Return NoMoreTimeToWait()
        End If

      End If
      Return False

    End Function

    ''' <summary>
    ''' Stagnation check: once ChronoAllQuest passes the threshold, the user picks a new wait in
    ''' seconds, with the current wait as default. True means the search must stop.
    ''' </summary>
    Public Function NoMoreTimeToWait() As Boolean

      ' The threshold is the elapsed time stored at the last renewal plus the allowed wait, both
      ' in ms. With 60 entered, the restarted clock must pass 60 000 ms before the next prompt.
      If ChronoAllQuest.ElapsedMilliseconds > (TimeSinceLastSol + MaxTimeForNewSol) Then
        Dim NewVal As String
        Dim NewValLng As Integer

        NewVal = MonDial_Stagne(LBase.VoulezVous_Continuer_Txt, LBase.La_Recherche_Stagne_Txt & vbCrLf & vbCrLf & Message_Attente, LBase.TempsDeStagnation_Txt, (MaxTimeForNewSol \ 1000).ToString, Ico_Stagne)

        If IsNumeric(NewVal) Then
          ' An entry over five characters becomes 36000 s, and any larger value is capped there,
          ' so the stored wait is at most 36 000 000 ms. For example, 90 becomes 90 000 ms.
          If NewVal.Length > 5 Then NewVal = "36000" '10 Heures
          NewValLng = CInt(NewVal)
          If NewValLng > 0 Then
            If NewValLng > 36000 Then NewValLng = 36000 '10 heures
            MaxTimeForNewSol = NewValLng * 1000

            ' The mark is taken after the restart, so the next threshold is the new wait alone.
            ChronoAllQuest.Restart()
            TimeSinceLastSol = CInt(ChronoAllQuest.ElapsedMilliseconds)

          Else

            ' A zero or negative entry, like non-numeric text below, stops the search and shows a
            ' short stopping pop-up.
            BarreProAll_Closing = True
            StopReChe = True
            MonDial_PopUp(LBase.ARRET_EN_COURS_Txt, LBase.ProgramBusy_Txt, "", Ico_Arrêt, 3)
            Return True

          End If
        Else
          BarreProAll_Closing = True
          StopReChe = True
          MonDial_PopUp(LBase.ARRET_EN_COURS_Txt, LBase.ProgramBusy_Txt, "", Ico_Arrêt, 3)
          Return True

        End If
      End If
      Return False


    End Function

    ''' <summary>
    ''' Tracks the deepest column reached in NivDeProf. Each new maximum resets SolTry's tries
    ''' through kolPort_InitTry_EnModAll. While TachEnCours is set, reaching or matching that depth
    ''' also recomputes AtteintItés and reports it to TacheDeFond when BarreProAll exists. Shallower
    ''' columns do nothing.
    ''' </summary>
    Private Sub De_Profondum_Circumspectis(ByVal Col As Integer)

      If Col >= NivDeProf Then
        If Col > NivDeProf Then
          NivDeProf = Col
          SolTry.kolPort_InitTry_EnModAll()
        End If
        If TachEnCours Then

          Calcul_AtteintItés()

          If BarreProAll IsNot Nothing Then TacheDeFond.ReportProgress(CInt(AtteintItés))

        End If

      End If

    End Sub


    ''' <summary>
    ''' Does the same depth tracking and try reset, without any progress reporting.
    ''' </summary>
    Private Sub De_ProfondumDeep_Circumspectis(ByVal Col As Integer)
      If Col >= NivDeProf Then
        If Col > NivDeProf Then
          NivDeProf = Col
          SolTry.kolPort_InitTry_EnModAll()

        End If

      End If

    End Sub

  End Class

End Module
