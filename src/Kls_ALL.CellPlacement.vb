' Checks and changes task placement in the planning grid LLcPln(column, line), where a task may
' span NCren consecutive columns inside a zone of EcarKren columns. CrenPasPoss picks one of two
' placement checks by a setting: CrenExclu_r (exclusions plus a combined-duration limit) or
' CrenOccu (plain occupancy, with messages). INV_LLCLL swaps the tasks of two lines at one column
' through these checks plus filter, aptitude, exclusion (EstOffBan), count and amplitude tests,
' then saves and refreshes. The per-column lists PrsPln and PrsTry hold the required tasks still
' unfilled: INIT_ refills a list from the column's requirements and MAJ_ then removes what is
' already placed, so INIT must run before MAJ. Quota, flexibility and reset helpers work over
' column ranges.
Imports WindowsApplication.BBase.KlsBlq
Imports WindowsApplication.BBase.Klsdgt
Imports WindowsApplication.BBase.Klsgnt
Imports WindowsApplication.BBase.Klsvac
Imports WindowsApplication.OBase


Partial Module BBase
    Partial Public Class Kls_ALL



        ''' <summary>
        ''' Returns True when placing NouVid at (Col, Lin) conflicts, in one of three ways. A task
        ''' starting earlier in the zone still covers Col and is excluded by NouVid, or its cell is
        ''' unavailable. A column NouVid would span is unavailable or holds an excluded task. Or the
        ''' chain of consecutive tasks around Col, with NouVid counted at Col, sums more than 60
        ''' HTCompta per column. Shows no message.
        ''' </summary>
        Public Function CrenExclu_r(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim i, j, p, q, s, dercren, vidlg As Integer
            Dim aptinsetrd As Boolean = False

            ' fait une zone qui supprime le problème systématique du maintien des cellules à la colonne Col et à la ligne Lin
            ' en faisant le test des régles pour les créneaux avant col sur les cellules de la ligne Lin   '
            ' Vérifie les créneaux en faisant tous les cliks avant et après le dernier créneau de col
            ' pour forcer avant les clicks suivants   '
            i = Col - (Col Mod EcarKren)
            ' i is the first column of the zone that holds Col, and dercren is the zone's last
            ' column. For example, EcarKren 4 and Col 6 give i = 4 and dercren = 7. Further down,
            ' dercren is reused as a time sum.
            dercren = i + EcarKren - 1

            ' cas qui bloque les clicks après la cellule en cours
            For s = i To Col - 1
                ' A task starting at column s still covers Col when s + NCren > Col. For example,
                ' a task at 4 with NCren 3 covers 4..6, so it reaches Col 6 because 4 + 3 > 6.
                With LLcPln(s, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Then
                        If s + Klsvac.LstVak(.IdTask).NCren > Col Then
                            If ExcluDessus(.IdTask, NouVid) Or Not .DDispo Then
                                Return True      '' une contradiction est trouvée, on arrete de tester
                            End If
                        End If
                    End If
                End With   ' LLcPln
            Next s

            ' créneaux couverts par la nouvelle vacation après col
            For s = 1 To Klsvac.LstVak(NouVid).NCren - 1
                ' For each column NouVid would cover, an unavailable cell always blocks. An
                ' occupied available cell blocks only when its task is in NouVid's exclusion list.
                With LLcPln(Col + s, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Then
                        If .DDispo Then
                            If ExcluDessus(.IdTask, NouVid) Then
                                Return True
                            End If
                        Else
                            Return True
                        End If
                    End If
                End With   ' LLcPln
            Next s

            ' NouVid is written into the grid for now, so that CrenOccu_PourConsec and the scans
            ' below see the proposed placement. The saved value is put back on both branches
            ' below, and no return comes between the write and the restore.
            vidlg = LLcPln(Col, Lin).IdTask ' on préserve la valeur de la cellule Col, Lin 
            LLcPln(Col, Lin).IdTask = NouVid ' on remplace la valeur de la cellule Col, Lin par la nouvelle valeur

            ' cherche le premier créneau de la conjonction de vacations 
            j = Col
            ' Walking left from Col, j moves one column before each column where
            ' CrenOccu_PourConsec holds and stops at the first where it does not; if it fails
            ' at Col, j stays Col.
            For s = Col To i Step -1
                If CrenOccu_PourConsec(s, Lin) Then
                    j = s - 1
                Else
                    Exit For
                End If
            Next s
            ' cherche le dernier créneau de la conjonction de vacations
            q = j
            ' q grows to the furthest column covered by any available occupied cell found so far.
            ' The test s > q ends the scan at the first column no task reaches. Example: j = 4, a
            ' task at 4 with NCren 2 gives q = 5; at s = 6 the scan stops, so the run is 4..5.
            For s = j To dercren    ' reconstituer la conjonction de vacation
                If s > q Then Exit For
                With LLcPln(s, Lin)
                    If .IdTask <> Klsvac.Id_TouVa And .DDispo Then    ''premiére occupée
                        If s + Klsvac.LstVak(.IdTask).NCren - 1 > q Then
                            q = s + Klsvac.LstVak(.IdTask).NCren - 1
                        End If
                    End If
                End With ' LLcPln
            Next

            ' Only a run wider than one column is checked. dercren becomes the HTCompta sum over
            ' the run: NouVid counts for Col, and every non-empty cell counts for the other
            ' columns.
            If q > j Then
                dercren = Klsvac.LstVak(NouVid).HTCompta
                For s = j To Col - 1
                    With LLcPln(s, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then
                            dercren = dercren + Klsvac.LstVak(.IdTask).HTCompta
                        End If
                    End With  ' LLcPln
                Next s

                For s = Col + 1 To q
                    With LLcPln(s, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then
                            dercren = dercren + Klsvac.LstVak(.IdTask).HTCompta
                        End If
                    End With ' LLcPln
                Next s
                ' dercren est le temps de compte HTCompta d'une vacation comprenant NouVid en colonne Col et modifiée de j à q
                LLcPln(Col, Lin).IdTask = vidlg
                ' The limit is 60 per column of the run. For a run from 4 to 6 (3 columns) the
                ' limit is 180, so a sum of 200 returns True.
                Return dercren > ((q - j + 1) * 60)
            Else
                LLcPln(Col, Lin).IdTask = vidlg
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True, and shows a message naming both tasks, when Col cannot take NouVid. One
        ''' case is the nearest occupied cell to the left, within the zone, holding a task that
        ''' still covers Col. The other is a column NouVid would span being occupied, unavailable,
        ''' not free or forced. The empty task id always returns False.
        ''' </summary>
        Public Function CrenOccu(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            ' est-ce que col peux recevoir une vacation numéro NouVid
            Dim i, j As Integer
            Dim VacApp As Stk_Vak

            i = Col - (Col Mod EcarKren)    ' zone : le créneau d'id i comprend col

            If NouVid <> Klsvac.Id_TouVa Then
                ' creneaux à gauche pendant ou avant col
                For j = Col - 1 To i Step -1
                    If LLcPln(j, Lin).IdTask <> Klsvac.Id_TouVa Then
                        VacApp = Klsvac.LstVak(LLcPln(j, Lin).IdTask)
                        If VacApp.NCren > Col - j Then
                            MonDial_Ok_Sign("", "[ " & VacApp.NomVac & " ]" & Lbl__du__Txt &
               Hrs_Pln(j).ToString("dddd dd MMMM") & "  { " &
                    Klsgnt.lstGnt(IdGnt_Col(j)).NomGnt & " }" & vbCrLf & vbCrLf &
                                        Empêche_Txt & vbCrLf & vbCrLf &
                 "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt &
                Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " &
                Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())

                            Return True
                        End If
                        Exit For
                    End If
                Next j
                ' creneaux à droite 
                For j = 1 To Klsvac.LstVak(NouVid).NCren - 1
                    With LLcPln(Col + j, Lin)
                        ' Any one of the four states blocks. An empty but blocked cell gets the
                        ' generic text, while an occupied one names its task in the message.
                        If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Or Not .LLibre Or .Forced Then
                            If .IdTask = Klsvac.Id_TouVa Then
                                MonDial_Ok_Sign("", MorfPar_LeCren_Txt & " " & Lbl__du__Txt &
                           Hrs_Pln(Col + j).ToString("dddd dd MMMM") & "  { " &
                           Klsgnt.lstGnt(IdGnt_Col(Col + j)).NomGnt & " }" & vbCrLf & vbCrLf &
                           Empêche_Txt & vbCrLf & vbCrLf &
                           "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())


                            Else
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(.IdTask).NomVac & " ]" & Lbl__du__Txt &
                           Hrs_Pln(Col + j).ToString("dddd dd MMMM") & "  { " &
                           Klsgnt.lstGnt(IdGnt_Col(Col + j)).NomGnt & " }" & vbCrLf & vbCrLf &
                                            Empêche_Txt & vbCrLf & vbCrLf &
                         "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " &
                        Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                            End If

                            Return True
                        End If
                    End With
                Next j

            End If


            Return False


        End Function

        ''' <summary>
        ''' Switches on My_Settings_CrenEnCom between CrenExclu_r, which is silent, and CrenOccu,
        ''' which shows why a placement is refused. INV_LLCLL relies on this choice for both sides
        ''' of a swap.
        ''' </summary>
        Public Function CrenPasPoss(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean

            If My_Settings_CrenEnCom Then
                Return CrenExclu_r(Col, Lin, NouVid)
            Else
                Return CrenOccu(Col, Lin, NouVid)
            End If
        End Function

        ''' <summary>
        ''' True when a task starting earlier in Col's zone still covers Col. Unlike CrenOccu, it
        ''' keeps scanning past occupied cells that stop short of Col and shows nothing. CrenExclu_r
        ''' uses it to walk left along chained tasks.
        ''' </summary>
        Function CrenOccu_PourConsec(ByVal Col As Integer, Lin As Integer) As Boolean
            Dim i, j As Integer
            i = Col - (Col Mod EcarKren)
            For j = Col - 1 To i Step -1
                With LLcPln(j, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Then
                        If Klsvac.LstVak(.IdTask).NCren > Col - j Then
                            Return True
                        End If
                    End If
                End With
            Next
            Return False
        End Function


        ''' <summary>
        ''' Swaps Vid0 (now at Lin0) and Vid1 (now at Lin1) at column col, and returns True only
        ''' when the swap is made. Each side is accepted (bf0, bf1) when it is the empty id or
        ''' passes the filter, aptitude, exclusion, count and amplitude tests. If a side fails, the
        ''' user may still be asked to keep the swap.
        ''' </summary>
        Function INV_LLCLL(ByVal col As Integer, Lin0 As Integer, Vid0 As Integer, Lin1 As Integer, Vid1 As Integer) As Boolean

            Dim bf0, bf1, cv0, cv1 As Boolean
            bf0 = False : bf1 = False
            ' cv0 tests Vid0 going into Lin1, and cv1 tests Vid1 going into Lin0, against the
            ' current grid. If either fails, nothing else runs and the flags stay False, so no
            ' swap is made.
            cv0 = CrenPasPoss(col, Lin1, Vid0) : cv1 = CrenPasPoss(col, Lin0, Vid1)

            If Not (cv0 Or cv1) Then
                ' Equal values, a forced cell or an unavailable cell on either line skips the
                ' whole exchange.
                If Vid0 <> Vid1 And Not LLcPln(col, Lin0).Forced And Not LLcPln(col, Lin1).Forced And LLcPln(col, Lin0).DDispo And LLcPln(col, Lin1).DDispo Then

                    '_________________________________________________________ Vid0 
                    If Vid0 = Klsvac.Id_TouVa Then bf0 = True

                    If Not bf0 Then
                        If LLcPln(col, Lin1).SanFiltre(Vid0) Then
                            ' The task's aptitude for the person on Lin1 is required only while
                            ' the target cell's CRespect is set.
                            If Klsdgt.lstDgt(IdDgt_Lin(Lin1)).AptEst_AcqForPln(Vid0) Or Not LLcPln(col, Lin1).CRespect Then

                                If Not EstOffBan(col, Lin1, Vid0) Then
                                    If ComptColOk_m(col, Lin1, Vid0) Then
                                        ' Vid0 is accepted only when no neighbour exclusion fires,
                                        ' the column count check passes, and the amplitude option
                                        ' is off or not exceeded. Every other branch only shows
                                        ' messages and leaves bf0 False.
                                        If My_Settings_OptaMaxAmplit And AmplitudExcess(col, Lin1, Vid0) Then
                                            OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡",
                                   Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                        Else
                                            bf0 = True   ''Option Optimisation sur Max Amplitude
                                        End If
                                    Else
                                        If My_Settings_OptaMaxAmplit Then
                                            If AmplitudExcess(col, Lin1, Vid0) Then
                                                OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                            End If
                                        End If
                                    End If                             '' Option Optimisation sur Max Amplitude

                                Else
                                    ComptColOk_m(col, Lin1, Vid0)
                                    If My_Settings_OptaMaxAmplit Then
                                        If AmplitudExcess(col, Lin1, Vid0) Then
                                            OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                        End If
                                    End If
                                End If

                            Else
                                With Klsdgt.lstDgt(IdDgt_Lin(Lin1))
                                    OBase.MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(Vid0).NomVac & " ] " & Ne_convient_pas_pour_Txt &
                              .PrenomDgt & " " & .NomDgt & ".",
                              "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, OBase.EmOrang())
                                End With

                                ' EstOffBan is called here for the message it shows when a
                                ' neighbour exclusion fires. Its result does not affect bf0 on
                                ' this branch.
                                EstOffBan(col, Lin1, Vid0)
                                ComptColOk_m(col, Lin1, Vid0)
                                If My_Settings_OptaMaxAmplit Then
                                    If AmplitudExcess(col, Lin1, Vid0) Then
                                        OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                    End If
                                End If
                            End If

                        Else
                            ' A filter refusal cannot be overridden later, because the keep prompt
                            ' requires both cell filters to accept.
                            OBase.MonDial_Ok("", Le_filtre_Cellule_empêche_Txt & " [ " &
                          Klsvac.LstVak(Vid0).NomVac & " ]", "", OBase.EmOrang())
                        End If
                    End If

                    '_________________________________________________________ Vid1
                    If Vid1 = Klsvac.Id_TouVa Then bf1 = True

                    ' Same sequence as for Vid0, now for Vid1 going into Lin0.
                    If Not bf1 Then
                        If LLcPln(col, Lin0).SanFiltre(Vid1) Then
                            If Klsdgt.lstDgt(IdDgt_Lin(Lin0)).AptEst_AcqForPln(Vid1) Or Not LLcPln(col, Lin0).CRespect Then

                                If Not EstOffBan(col, Lin0, Vid1) Then
                                    If ComptColOk_m(col, Lin0, Vid1) Then
                                        If My_Settings_OptaMaxAmplit And AmplitudExcess(col, Lin0, Vid1) Then
                                            OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())

                                        Else
                                            bf1 = True   ''Option Optimisation sur Max Amplitude
                                        End If
                                    Else
                                        If My_Settings_OptaMaxAmplit Then
                                            If AmplitudExcess(col, Lin0, Vid1) Then
                                                OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                            End If
                                        End If
                                    End If                             '' Option Optimisation sur Max Amplitude

                                Else
                                    ComptColOk_m(col, Lin0, Vid1)
                                    If My_Settings_OptaMaxAmplit Then
                                        If AmplitudExcess(col, Lin0, Vid1) Then
                                            OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                        End If
                                    End If
                                End If

                            Else
                                With Klsdgt.lstDgt(IdDgt_Lin(Lin0))
                                    OBase.MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(Vid1).NomVac & " ] " & Ne_convient_pas_pour_Txt &
                                  .PrenomDgt & " " & .NomDgt & ".",
                                  "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, OBase.EmOrang())
                                End With


                                EstOffBan(col, Lin0, Vid1)
                                ComptColOk_m(col, Lin0, Vid1)
                                If My_Settings_OptaMaxAmplit Then
                                    If AmplitudExcess(col, Lin0, Vid1) Then
                                        OBase.MonDial_Ok_Sign("", DépassAmplitudeMax_Txt, "💡", Limiter_depuis_Mod_EQUIPE_Txt_Txt, OBase.EmOrang())
                                    End If
                                End If
                            End If

                        Else
                            OBase.MonDial_Ok("", Le_filtre_Cellule_empêche_Txt & " [ " &
                      Klsvac.LstVak(Vid1).NomVac & " ]", "", OBase.EmOrang())
                        End If
                    End If

                    '__________________________________________________________ Maintien
                    If Not bf1 Or Not bf0 Then
                        ' The keep prompt appears only when each target cell's filter accepts its
                        ' incoming value, or that value is empty. Answering yes sets both flags.
                        If (LLcPln(col, Lin0).SanFiltre(Vid1) Or Vid1 = Klsvac.Id_TouVa) And (LLcPln(col, Lin1).SanFiltre(Vid0) Or Vid0 = Klsvac.Id_TouVa) Then
                            If OBase.MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", OBase.Ico_Question) Then
                                bf1 = True
                                bf0 = True
                            End If
                        End If
                    End If
                End If
            End If

            If bf1 And bf0 Then
                ' Outside solving and temporary planning, each cell's task name is written through
                ' RefCll into its block and saved. Otherwise, only the numeric grid below changes.
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(col, Lin0).RefCll
                        'Inversion en lettres dans le Tableau de LLc pour sauvegarde vers la bonne cellule
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(Vid1).NomVac
                        KlsBlq.Enreg_Bloc(.IdBlc)
                    End With

                    With LLcPln(col, Lin1).RefCll
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(Vid0).NomVac
                        'Sauvegarde des données
                        KlsBlq.Enreg_Bloc(.IdBlc)
                    End With
                End If

                'Inversion en numérique pour la suite du programme - et l'affichage
                LLcPln(col, Lin0).IdTask = Vid1
                LLcPln(col, Lin1).IdTask = Vid0
                ' Both cells are redrawn after the numeric swap. The current cell then moves to
                ' Lin1, which now holds Vid0.
                Rafraichir_LLcZon(col, Lin0)
                Rafraichir_LLcZon(col, Lin1)

                ColCellEC = col
                LinCellEC = Lin1
            End If

            ' à la fin de la procédure
            ACTU_PrsPln(col)
            ' PrsPln(col) has been rebuilt just above whether or not the swap happened.
            Return bf1 And bf0
        End Function



        ''' <summary>
        ''' Refills PrsPln(Col) with the task index of each of the NbrDeReq requirement entries of
        ''' the column's group. A name listed twice is added twice. MAJ_PrsPln then removes one
        ''' entry per placed task.
        ''' </summary>
        Public Sub INIT_PrsPln(ByVal Col As Integer)
            Dim k As Integer
            PrsPln(Col).Clear()

            For k = 0 To Klsgnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsPln(Col).Add(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(Col)).PrsReq(k).NomReq))
            Next k
        End Sub

        ''' <summary>
        ''' For each column from PremKoall to DernKoall, adds the Requis count of the first VacPrs
        ''' entry (0 to RangDerAct) whose name maps to IdApt. For example, 5 columns each requiring
        ''' 2 give 10.
        ''' </summary>
        Function TheoQuotaMax(ByVal IdApt As Integer) As Integer
            Dim c, i, j As Integer

            c = 0

            For i = PremKoall To DernKoall
                For j = 0 To Klsvac.RangDerAct
                    If IdApt = Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(i)).VacPrs(j).NomPrs) Then
                        c = c + Klsgnt.lstGnt(IdGnt_Col(i)).VacPrs(j).Requis
                        Exit For
                    End If
                Next j
            Next i
            Return c
        End Function


        ''' <summary>
        ''' Same sum as TheoQuotaMax, except that a column whose group has ModAVoW set and requires
        ''' IdApt subtracts its FacultatiMax. Clamping to zero happens only on the total. Example:
        ''' two columns requiring 2 each, one flexible with FacultatiMax 3, give 4 - 3 = 1.
        ''' </summary>
        Function TheoQuotaMin(ByVal IdApt As Integer) As Integer
            Dim c, i, j, IdReq As Integer
            c = 0

            For i = PremKoall To DernKoall
                IdReq = -1
                For j = 0 To Klsvac.RangDerAct   ''Requis
                    If IdApt = Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(i)).VacPrs(j).NomPrs) Then
                        c = c + Klsgnt.lstGnt(IdGnt_Col(i)).VacPrs(j).Requis
                        IdReq = j
                        Exit For
                    End If
                Next j
                If IdReq > -1 And Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then

                    c = c - Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax
                End If
            Next i
            If c < 0 Then c = 0
            Return c
        End Function


        ''' <summary>
        ''' Same refill as INIT_PrsPln but for PrsTry. It pairs with MAJ_PrsTry, which reads the
        ''' candidate solution SolTry instead of the grid.
        ''' </summary>
        Public Sub INIT_PrsTry(ByVal Col As Integer)
            Dim k As Integer
            PrsTry(Col).Clear()
            For k = 0 To Klsgnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                PrsTry(Col).Add(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt_Col(Col)).PrsReq(k).NomReq))
            Next k
        End Sub

        ''' <summary>
        ''' Removes from PrsTry(Col) each task SolTry places on an available line. A forced cell
        ''' counts only when not external, so a forced external assignment leaves its requirement
        ''' open.
        ''' </summary>
        Sub MAJ_PrsTry(ByVal Col As Integer)
            Dim Lin As Integer

            For Lin = 0 To LiDAllMax - 1

                With LLcPln(Col, Lin)
                    If .DDispo And SolTry.KolPln(Col, Lin) <> Klsvac.Id_TouVa Then
                        If Not .Forced Then
                            PrsTry(Col).Remove(SolTry.KolPln(Col, Lin))
                        Else
                            If Not .Externe Then PrsTry(Col).Remove(SolTry.KolPln(Col, Lin))
                        End If
                    End If
                End With
            Next Lin
        End Sub


        ''' <summary>
        ''' For each planned, available, occupied cell in Col, consumes one matching requirement. A
        ''' non-forced cell is emptied when it is surplus, when the column does not require its
        ''' task, or when its index is beyond LstVak. Forced non-external cells go through
        ''' RemoveForced.
        ''' </summary>
        Public Sub MAJ_PrsPln(ByVal Col As Integer)
            Dim x As Integer
            For x = 0 To LiDAllMax - 1
                With LLcPln(Col, x)
                    If .Planif And .DDispo And .IdTask <> Klsvac.Id_TouVa Then
                        If .IdTask < Klsvac.LstVak.Count Then   ''expérimental pb à l'initialisation
                            If Klsgnt.lstGnt(IdGnt_Col(Col)).PrsEstReq(Klsvac.LstVak(.IdTask).NomVac) Then
                                If Not .Forced Then
                                    'Les titularisés partent prioritairement 
                                    If Not PrsPln(Col).Remove(.IdTask) And Not StillReq(Col, .IdTask) Then
                                        .IdTask = Klsvac.Id_TouVa
                                    End If
                                Else
                                    If Not .Externe Then
                                        RemoveForced(Col, x)
                                    End If
                                End If
                            Else
                                'Prend la pas dispo
                                If Not .Forced Then
                                    .IdTask = Klsvac.Id_TouVa
                                End If
                            End If
                        Else
                            'Prends la pas dispo
                            .IdTask = Klsvac.Id_TouVa
                        End If
                    End If
                End With
            Next x
        End Sub

        ''' <summary>
        ''' Runs MAJ_PrsPln without a refill. Calling it twice on the same columns removes entries
        ''' from lists that are already reduced.
        ''' </summary>
        Sub MAJAll_PrsPln(premCol As Integer, dernCol As Integer)
            Dim i As Integer
            For i = premCol To dernCol
                MAJ_PrsPln(i)
            Next
        End Sub

        ''' <summary>
        ''' The refill must come first. MAJ_PrsPln only removes entries, so without INIT_PrsPln the
        ''' list would shrink on every call.
        ''' </summary>
        Public Sub ACTU_PrsPln(ByVal Col As Integer)
            INIT_PrsPln(Col)
            MAJ_PrsPln(Col)
        End Sub

        ''' <summary>
        ''' Rebuilds PrsPln for each column from premCol to dernCol inclusive.
        ''' </summary>
        Sub ACTUALL_PrsPln(premCol As Integer, dernCol As Integer)
            Dim i As Integer

            For i = premCol To dernCol
                ACTU_PrsPln(i)
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds PrsTry for each column from premCol to dernCol, refilling before removing, as
        ''' ACTU_PrsPln does for PrsPln.
        ''' </summary>
        Sub ACTUALL_Prstry(premCol As Integer, dernCol As Integer)
            Dim i As Integer

            For i = premCol To dernCol
                INIT_PrsTry(i)
                MAJ_PrsTry(i)
            Next
        End Sub
        ''' <summary>
        ''' True if any column from PremKoall to DernKoall has a group with ModAVoW set.
        ''' FlexInOneHasChanged records whether the answer differs from LastFlexInOne. Example:
        ''' previously True and now no flexible column gives FlexInOneHasChanged True and
        ''' LastFlexInOne False. An exception returns False and may leave both flags as they were.
        ''' </summary>
        Function FlexInOne() As Boolean
            Dim i As Integer

            Try

                For i = PremKoall To DernKoall
                    If Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then
                        FlexInOneHasChanged = Not LastFlexInOne
                        LastFlexInOne = True
                        Return True
                    End If
                Next

                FlexInOneHasChanged = LastFlexInOne
                LastFlexInOne = False

            Catch ex As Exception
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Scans columns PreColOtt to DerColOtt for a ModAVoW group. When none is found, or an
        ''' exception occurs, both quota optimisation settings are switched off before returning
        ''' False.
        ''' </summary>
        Function FlexOnAll() As Boolean
            Dim i As Integer

            Try

                For i = PreColOtt To DerColOtt
                    If Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then
                        Return True
                    End If
                Next
            Catch ex As Exception
            End Try

            My.Settings.OptaQuotaMax = False : My.Settings.OptaQuotaMin = False
            Return False
        End Function

        ''' <summary>
        ''' On each line where DgtLib is set, empties the cells of columns PreCaraKollSol to
        ''' DerCaraKollSol that are free, available and not forced. Forced or unavailable cells keep
        ''' their task.
        ''' </summary>
        Public Sub Reset_ZonIté(ByVal PreCaraKollSol As Integer, ByVal DerCaraKollSol As Integer)
            Dim lig, k As Integer
            For lig = 0 To LiDAllMax - 1
                If DgtLib(lig) Then
                    For k = PreCaraKollSol To DerCaraKollSol
                        With LLcPln(k, lig)
                            If .LLibre And .DDispo And Not .Forced Then
                                .IdTask = Klsvac.Id_TouVa
                            End If
                        End With
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' True if SouVid appears as VidExc in the exclusion list MidlExc(NouVid). The list belongs
        ''' to NouVid, so swapping the two arguments can change the result.
        ''' </summary>
        Public Function ExcluDessus(ByVal SouVid As Integer, ByVal NouVid As Integer) As Boolean

            For Each itm As Stk_Exc In Klsvac.MidlExc(NouVid)
                If itm.VidExc = SouVid Then
                    Return True
                End If
            Next


            Return False

        End Function


        ''' <summary>
        ''' Checks NouVid's left and right exclusion rules at (col, Lin) and shows a message when
        ''' one fires. A left rule targets col - (NCren of the excluded task - 1) + SubCol, and a
        ''' right rule targets col + (NouVid's NCren - 1) + SubCol.
        ''' </summary>
        Function EstOffBan(col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim s, m As Integer
            Dim Inex As Stk_Exc

            If NouVid <> Klsvac.Id_TouVa Then

                For Each Inex In Klsvac.LeftExc(NouVid)
                    s = Klsvac.LstVak(Inex.VidExc).NCren - 1
                    ' The remainder test keeps only targets earlier within col's zone. With
                    ' EcarKren 4 and col 5 (remainder 1), a target of 4 (remainder 0) is checked,
                    ' while a target of 3 (remainder 3) is skipped.
                    If ((col - s + Inex.SubCol) Mod EcarKren) < (col Mod EcarKren) Then
                        If LLcPln(col - s + Inex.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                            If LLcPln(col - s + Inex.SubCol, Lin).IdTask = Inex.VidExc Then
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(LLcPln(col - s + Inex.SubCol, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(col - s + Inex.SubCol).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col - s + Inex.SubCol)).NomGnt & " } " & vbCrLf & vbCrLf &
                    Empêche_Txt & vbCrLf & vbCrLf &
                     "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If

                        End If
                    End If
                Next

                For Each Ext As Stk_Exc In Klsvac.RightExc(NouVid)
                    s = Klsvac.LstVak(NouVid).NCren - 1
                    ' Mirror of the left test: only a target with a larger remainder than col,
                    ' that is later in the same zone, is checked.
                    If ((col + s + Ext.SubCol) Mod EcarKren) > (col Mod EcarKren) Then
                        If LLcPln(col + s + Ext.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                            If LLcPln(col + s + Ext.SubCol, Lin).IdTask = Ext.VidExc Then
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(LLcPln(col + s + Ext.SubCol, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(col + s + Ext.SubCol).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col + s + Ext.SubCol)).NomGnt & " }" & vbCrLf & vbCrLf &
                    Empêche_Txt & vbCrLf & vbCrLf &
                     "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If

                        End If
                    End If
                Next


            End If
            Return False
        End Function

        ' pour être appelée par la procédure d'initialisation
        Function EstOffBan_v(col As Integer, Lin As Integer) As Boolean
            ' EstOffBan_v tests the task already placed at (col, Lin), not a new one, and returns
            ' True on any rule or placement conflict without showing messages.
            Dim i, j, VacCour, s As Integer
            Dim VacApp As Stk_Vak

            s = Klsvac.LstVak(LLcPln(col, Lin).IdTask).NCren

            VacCour = LLcPln(col, Lin).IdTask

            If VacCour <> Klsvac.Id_TouVa Then  ''NCren, HTCompta

                VacApp = Klsvac.LstVak(VacCour)

                ' Interior columns use the same left and right exclusion lists as EstOffBan. Edge
                ' columns use instead the per-level Papos name tables over NivBanOp + 1 levels,
                ' with bounds checks, where "..." marks an unused slot.
                If col >= 2 And col <= ColMaxAll - 2 Then

                    For Each itm As Stk_Exc In Klsvac.LeftExc(VacCour)
                        i = Klsvac.LstVak(itm.VidExc).NCren - 1
                        If ((col - i + itm.SubCol) Mod EcarKren) < (col Mod EcarKren) Then
                            If LLcPln(col - i + itm.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                                If LLcPln(col - i + itm.SubCol, Lin).IdTask = itm.VidExc Then
                                    Return True
                                End If

                            End If
                        End If
                    Next

                    For Each itm As Stk_Exc In Klsvac.RightExc(VacCour)
                        i = Klsvac.LstVak(VacCour).NCren - 1
                        If ((col + i + itm.SubCol) Mod EcarKren) > (col Mod EcarKren) Then
                            If LLcPln(col + i + itm.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                                If LLcPln(col + i + itm.SubCol, Lin).IdTask = itm.VidExc Then
                                    Return True
                                End If

                            End If
                        End If
                    Next

                Else
                    For i = 0 To VacApp.NivBanOp

                        For j = 3 To 4

                            If ((col + s - 1 + (j - 2)) <= ColMaxAll) Then
                                If LLcPln(col + s - 1 + (j - 2), Lin).IdTask <> Klsvac.Id_TouVa And VacApp.Papos(i).AJmoins(j).CteVac <> "..." Then
                                    If VacApp.Papos(i).AJmoins(j).CteVac = Klsvac.LstVak(LLcPln(col + (j - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If
                            End If

                        Next j

                    Next i

                    For i = 0 To VacApp.NivBanOp

                        ' Slots 0 and 1 are compared with the tasks at col - 2 and col - 1, and a
                        ' column below 0 is skipped.
                        For j = 0 To 1
                            If (col + j - 2 >= 0) Then
                                If LLcPln(col + (j - 2), Lin).IdTask <> Klsvac.Id_TouVa And VacApp.Papos(i).AJmoins(j).CteVac <> "..." Then

                                    If VacApp.Papos(i).AJmoins(j).CteVac = Klsvac.LstVak(LLcPln(col + (j - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If

                            End If
                        Next j

                    Next i

                End If

                ' After the neighbour rules, the placement itself is checked, either through
                ' CrenExclu_r or through a message-free form of CrenOccu.
                If My_Settings_CrenEnCom Then
                    Return CrenExclu_r(col, Lin, VacCour)
                Else

                    'Vérifier qu'il n'y a pas une vacation inamovible juste avant
                    i = col - (col Mod EcarKren)
                    For j = col - 1 To i Step -1
                        If LLcPln(j, Lin).IdTask <> Klsvac.Id_TouVa Then
                            If Klsvac.LstVak(LLcPln(j, Lin).IdTask).NCren > col - j Then
                                Return True
                            Else
                                Exit For
                            End If
                        End If
                    Next

                    If s > 1 Then
                        ' Rejects a task whose span would run past the zone's end. Example:
                        ' EcarKren 4, col 6 (remainder 2) and s = 3 give 3 > 2, so True.
                        If s > EcarKren - col Mod EcarKren Then
                            Return True
                        Else
                            For i = 1 To s - 1
                                With LLcPln(col + i, Lin)
                                    ' Unlike CrenOccu, a cell that is not free blocks only when
                                    ' DgtLib(Lin) is set.
                                    If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Or (Not .LLibre And DgtLib(Lin)) Or .Forced Then
                                        Return True
                                    End If
                                End With
                            Next
                        End If
                    End If

                    Return False

                End If
            Else
                ' An empty cell is never in conflict.
                Return False
            End If

        End Function

    End Class

End Module
