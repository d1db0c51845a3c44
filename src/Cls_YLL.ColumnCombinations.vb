' Checks whether a task may go into a planning cell of LLcPln, and enumerates the ways a list of
' candidate tasks can be spread over the rows of one column. The EstOffBan functions apply three
' kinds of rule against neighbouring days: a Deborde task before an unplanned day, banned tasks on
' nearby days (by name through Papos, or by id through LeftExc and RightExc), and rest tests built
' from ZoneRep, Inactiv, PoinDeb and MnsParJour. EstOffBan explains a refusal in a dialog, while
' the other variants only return the result. The three KolOverYll searches recurse row by row,
' placing at most one task per row, padding skipped rows with Id_TouVa, and adding each complete
' assignment to the caller's ResuLst. They share class state: the _AD and _Deep_AD searches key
' lists with KolEnNomb against KolLstEnNomb, StopCombi, StopReChe and KolOverBreak end a search,
' CombiFound holds the running count and ChronoYllQuest times it.
Imports System.ComponentModel
Imports System.Numerics '<="BigInteger"
Partial Module OBase

    Partial Public Class Cls_YLL
        'Optimisation Vacationnaire

        Public Function EstOffBan(col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            ' An empty cell id (Id_TouVa) is never forbidden, so the check returns before lstVac
            ' is indexed with it.
            If NouVid = ClsVac.Id_TouVa Then Return False
            Dim MaVac As Stc_Vac = ClsVac.lstVac(NouVid)

            ' When the same row on the next day is not planned, a task flagged Deborde cannot go
            ' here; the dialog names that next day and the task, and the call reports forbidden.
            If Not LLcPln(col + 1, Lin).Planif Then
                If MaVac.Deborde Then
                    MonDial_Ok("", JrsPln(col + 1).ToString(" ddd dd MMM ") & Indispo_et_empêche_Txt & " [ " & ClsVac.lstVac(NouVid).NomVac & " ]  " & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "", EmOrang())
                    Return True
                End If
            End If

            ' Banned-neighbour rules run for each level 0 to NivBanOp of Papos. AJmoins slots 0
            ' and 1 name tasks forbidden two days and one day before (offset ndx3 - 2 gives -2 and
            ' -1). Slots 3 and 4 name tasks forbidden one and two days after (+1 and +2). Slot 2
            ' would be the cell itself and is never read, and "..." marks an empty slot. Inside
            ' PreColOtt..DerColOtt both sides are checked.
            If col >= ClsByc.PreColOtt And col <= ClsByc.DerColOtt Then
                For ndx2 = 0 To MaVac.NivBanOp
                    For ndx3 = 0 To 1
                        ' Matching is by task name NomVac, not by id, so any task carrying the
                        ' banned name matches. Example: if Papos(0).AJmoins(1).CteVac names the
                        ' task already at col - 1, the first match shows the dialog and returns
                        ' True.
                        If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And MaVac.Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                            If MaVac.Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col + (ndx3 - 2)).ToString(" ddd dd MMM ") & Empêche_Txt & " [ " & ClsVac.lstVac(NouVid).NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If
                        End If
                    Next
                    ' Slots 3 and 4 look at col + 1 and col + 2, the days after the cell.
                    For ndx3 = 3 To 4
                        If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And MaVac.Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                            If MaVac.Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col + (ndx3 - 2)).ToString(" ddd dd MMM ") & Empêche_Txt & " [ " & ClsVac.lstVac(NouVid).NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If
                        End If
                    Next
                Next

            ElseIf col < ClsByc.PreColOtt Then
                ' Before PreColOtt only the following days (slots 3 and 4) are checked, so col - 1
                ' and col - 2 are not read in this branch.
                For ndx2 = 0 To MaVac.NivBanOp
                    For ndx3 = 3 To 4
                        If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And MaVac.Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                            If MaVac.Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col + (ndx3 - 2)).ToString(" ddd dd MMM ") & Empêche_Txt & " [ " & MaVac.NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If
                        End If
                    Next
                Next

            ElseIf col > ClsByc.DerColOtt Then
                ' After DerColOtt only the preceding days (slots 0 and 1) are checked, so col + 1
                ' and col + 2 are not read in this branch.
                For ndx2 = 0 To MaVac.NivBanOp
                    For ndx3 = 0 To 1
                        If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And MaVac.Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                            If MaVac.Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                MonDial_Ok_Sign("", "[ " & ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col + (ndx3 - 2)).ToString(" ddd dd MMM ") & Empêche_Txt & " [ " & MaVac.NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If
                        End If
                    Next
                Next
            End If

            ' Rest rule against the previous day. When both tasks share the VacDeNuit flag, the
            ' previous task's ZoneRep must not exceed MnsParJour plus the new task's PoinDeb. When
            ' the flags differ, the previous task's Inactiv is added to ZoneRep first. Example:
            ' with ZoneRep 400 above MnsParJour, Inactiv 60 and PoinDeb 420, the same-flag test
            ' 400 > 420 passes, but the mixed-flag test 460 > 420 rejects. The col > 0 test keeps
            ' col - 1 from going below zero.
            If col > 0 Then
                If Not LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Then
                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(NouVid).VacDeNuit Then
                        If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep > MnsParJour + ClsVac.lstVac(NouVid).PoinDeb Then
                            MonDial_Ok("", Le_repos_pas_respecté_Txt, "  " & Lbl_pour_Txt & " [ " & ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col - 1).ToString(" ddd dd MMM "), EmOrang())
                            Return True
                        End If
                    Else
                        If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep + ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).Inactiv > MnsParJour + ClsVac.lstVac(NouVid).PoinDeb Then
                            MonDial_Ok("", Le_repos_pas_respecté_Txt, "  " & Lbl_pour_Txt & " [ " & ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt & JrsPln(col - 1).ToString(" ddd dd MMM "), EmOrang())
                            Return True
                        End If
                    End If
                End If
            End If

            ' Same rest rule toward the next day with roles swapped: the new task's ZoneRep, plus
            ' its Inactiv when the flags differ, is compared with MnsParJour plus the next task's
            ' PoinDeb. If no rule fires, the function reaches its end without a Return and yields
            ' the default False.
            If col < ColMaxYll Then
                If Not LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Then
                    If ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(NouVid).VacDeNuit Then
                        If ClsVac.lstVac(NouVid).ZoneRep > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                            MonDial_Ok("", Le_repos_pas_respecté_Txt, "  " & Lbl_pour_Txt & " [ " & MaVac.NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), EmOrang())
                            Return True
                        End If
                    Else
                        If ClsVac.lstVac(NouVid).ZoneRep + ClsVac.lstVac(NouVid).Inactiv > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                            MonDial_Ok("", Le_repos_pas_respecté_Txt, "  " & Lbl_pour_Txt & " [ " & MaVac.NomVac & " ]" & Lbl__du__Txt & JrsPln(col).ToString(" ddd dd MMM "), EmOrang())
                            Return True
                        End If
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Silent variant that tests the task already stored at (col, Lin) against the same rules,
        ''' in the same order, as EstOffBan, but shows no dialog. Its rest checks carry no col &gt;
        ''' 0 or col &lt; ColMaxYll test, so both neighbour columns are read for any col.
        ''' </summary>
        Public Function EstOffBan_v(col As Integer, Lin As Integer) As Boolean
            Dim IdTask As Integer = LLcPln(col, Lin).IdTask
            If IdTask = ClsVac.Id_TouVa Then Return False
            ' Same overrun rule: a Deborde task in front of an unplanned next-day cell is
            ' forbidden.
            If Not LLcPln(col + 1, Lin).Planif Then
                If ClsVac.lstVac(IdTask).Deborde Then Return True
            End If

            ' Banned-neighbour scan identical to EstOffBan: slots 0-1 look at col - 2 and col - 1,
            ' slots 3-4 look at col + 1 and col + 2, and which side is checked depends on where
            ' col lies relative to PreColOtt and DerColOtt.
            If col >= ClsByc.PreColOtt And col <= ClsByc.DerColOtt Then
                With ClsVac.lstVac(IdTask)
                    For ndx2 = 0 To .NivBanOp
                        For ndx3 = 0 To 1
                            If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And .Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                                If .Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                    Return True
                                End If
                            End If
                        Next
                        For ndx3 = 3 To 4
                            If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And .Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                                If .Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                    Return True
                                End If
                            End If
                        Next
                    Next
                End With
            ElseIf col < ClsByc.PreColOtt Then
                With ClsVac.lstVac(IdTask)
                    For ndx2 = 0 To .NivBanOp
                        For ndx3 = 3 To 4
                            If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And .Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                                If .Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                    Return True
                                End If
                            End If
                        Next
                    Next
                End With

            ElseIf col > ClsByc.DerColOtt Then
                With ClsVac.lstVac(IdTask)
                    For ndx2 = 0 To .NivBanOp
                        For ndx3 = 0 To 1
                            If Not LLcPln(col + (ndx3 - 2), Lin).IdTask = ClsVac.Id_TouVa And .Papos(ndx2).AJmoins(ndx3).CteVac <> "..." Then
                                If .Papos(ndx2).AJmoins(ndx3).CteVac = ClsVac.lstVac(LLcPln(col + (ndx3 - 2), Lin).IdTask).NomVac Then
                                    Return True
                                End If
                            End If
                        Next
                    Next
                End With
            End If

            ' Rest rules against the previous and next day, as in EstOffBan. The first breach
            ' returns True; otherwise the function falls off the end with the default False.
            If Not LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Then
                If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(IdTask).VacDeNuit Then
                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep > MnsParJour + ClsVac.lstVac(IdTask).PoinDeb Then
                        Return True
                    End If
                Else
                    If ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).ZoneRep + ClsVac.lstVac(LLcPln(col - 1, Lin).IdTask).Inactiv > MnsParJour + ClsVac.lstVac(IdTask).PoinDeb Then
                        Return True
                    End If
                End If
            End If

            If Not LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Then
                If ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).VacDeNuit = ClsVac.lstVac(IdTask).VacDeNuit Then
                    If ClsVac.lstVac(IdTask).ZoneRep > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                        Return True
                    End If
                Else
                    If ClsVac.lstVac(IdTask).ZoneRep + ClsVac.lstVac(IdTask).Inactiv > MnsParJour + ClsVac.lstVac(LLcPln(col + 1, Lin).IdTask).PoinDeb Then
                        Return True
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Id-based ban check. Each LeftExc entry of NouVid pairs a column offset SubCol with a
        ''' forbidden task id VidExc, and the call is True as soon as the cell at col + SubCol holds
        ''' that id. Empty cells are skipped. It runs no rest or overrun test. Example: an entry
        ''' with SubCol -1 and VidExc 7 rejects when the previous day holds task 7.
        ''' </summary>
        Public Function EstOffBanSol_Left(col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            For Each nEx In ClsVac.LeftExc(NouVid)
                If Not LLcPln(col + nEx.SubCol, Lin).IdTask = ClsVac.Id_TouVa Then
                    If LLcPln(col + nEx.SubCol, Lin).IdTask = nEx.VidExc Then
                        Return True
                    End If
                End If
            Next
            ' An empty LeftExc list, or one with no match, gives False.
            Return False
        End Function
        ''' <summary>
        ''' Same id-based scan over RightExc, followed by the two rest checks of EstOffBan, without
        ''' their column guards or dialogs.
        ''' </summary>
        Public Function EstOffBanSol_Right(col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            For Each nEx In ClsVac.RightExc(NouVid)
                If Not LLcPln(col + nEx.SubCol, Lin).IdTask = ClsVac.Id_TouVa Then
                    If LLcPln(col + nEx.SubCol, Lin).IdTask = nEx.VidExc Then
                        Return True
                    End If
                End If
            Next

            ' Previous-day rest: the earlier task's ZoneRep, plus its Inactiv when the VacDeNuit
            ' flags differ, is compared with MnsParJour plus NouVid's PoinDeb.
            If Not LLcPln(col - 1, Lin).IdTask = ClsVac.Id_TouVa Then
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

            ' Next-day rest with roles swapped: NouVid's ZoneRep, plus its Inactiv when the flags
            ' differ, is compared with MnsParJour plus the next task's PoinDeb.
            If Not LLcPln(col + 1, Lin).IdTask = ClsVac.Id_TouVa Then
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
            ' False only when no exclusion matched and both rest tests passed.
            Return False
        End Function
        '=====================================================================================================================================YyyyyyyyYyyyyyyyYyyyyyyyYyyyyyyyY
        ''' <summary>
        ''' Example: [3, 0, 1] gives 1000003. Lists that differ only by trailing zeros, such as [3]
        ''' and [3, 0], give the same number.
        ''' </summary>
        Private Function KolEnNomb(ByRef MaKolLst As List(Of Integer)) As BigInteger
            'Transforme une liste d'entiers en un nombre BigInteger
            ' Each entry is a task id below 101 and takes three digits, entry 0 the lowest.
            Dim MonKolNum As BigInteger = 0
            ' Each position multiplies by a further power of 1000, so entry ndx fills digits 3*ndx
            ' to 3*ndx+2. Example: [12, 7] gives 12 + 7 * 1000 = 7012, and an empty list gives 0.
            For ndx As Integer = 0 To MaKolLst.Count - 1
                ' The Integer entry is widened to BigInteger before multiplying, so the growing
                ' powers do not overflow. The list passed ByRef is only read.
                MonKolNum += MaKolLst(ndx) * BigInteger.Pow(1000, ndx)
            Next
            Return MonKolNum
        End Function

        '=====================================================================================================================================YyyyyyyyYyyyyyyyYyyyyyyyYyyyyyyyY
        Private Sub KolOverYll_AD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))
            'Résultat retourné dans la liste de liste ResuLst passée par Ref.
            'Il y aura autant de listes de solutions Kolation que la longueur de la liste ResuLst après appel initial par la routine appelante
            'Base   : Liste des Id de tâches _ par Ordre de Priorité décroissante _ pouvant faire l'objet d'une solution Kolation
            'Resu  : Solutions en cours de construction
            'IdTask =Id Tache YLLpable
            'Solutions indécomposables à éviter R=répos, N=nuit, W=week RNW=(942), RN=522, W=42 ...

            If StopCombi Or StopReChe Then Exit Sub

            ' GrChk tells whether the tasks still in Base may stay unplaced. In ModYVoW mode the
            ' remaining count must fall within FacultatiMin..FacultatiMax of the column's ClsGnt
            ' entry; otherwise Base must be empty, so every task has to be placed.
            Dim GrChk As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModYVoW Then
                    GrChk = (Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax)
                Else
                    GrChk = (Base.Count = 0)
                End If
            End With

            ' A solution is complete when Resu has one entry per row (LiDYllMax) and GrChk holds.
            ' Its list goes through IniKol_ParLst, is keyed with KolEnNomb, and is kept only if
            ' the key is new in KolLstEnNomb. That collection is not cleared here, so keys from
            ' earlier calls also block repeats, as does a list reached twice, for example when
            ' Base holds an id twice.
            If GrChk And Resu.Count = LiDYllMax Then 'Liste indicatrice "Planifié"
                Dim NvLst As New List(Of Integer)
                IniKol_ParLst(NvLst, Resu)
                Dim MonKolNum As BigInteger = KolEnNomb(NvLst)
                If KolLstEnNomb.Contains(MonKolNum) Then
                    NvLst.Clear()
                    Exit Sub
                Else
                    ResuLst.Add(NvLst)
                    KolLstEnNomb.Add(MonKolNum)
                    ' Progress is reported at most once every 200 ms, because Report_Elapsed is
                    ' pushed 200 ms past the current elapsed time after each report.
                    If ChronoYllQuest.ElapsedMilliseconds > Report_Elapsed Then
                        Report_Elapsed = ChronoYllQuest.ElapsedMilliseconds + 200
                        TacheDeFond.ReportProgress(0)
                    End If
                    CombiFound = ResuLst.Count
                End If


                ' StopCombi ends the whole search because every call tests it on entry. It is set
                ' when LimDeCombParKoll lists are found, at the first new list in ModeDeepY, or
                ' when CTRL_ALT() is true; in the last case the loop waits until CTRL_ALT() turns
                ' false. Nothing in this method resets StopCombi.
                If CombiFound >= LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepY Then StopCombi = True
                If CTRL_ALT() Then
                    StopCombi = True
                    'traap des vilaines manies
                    While CTRL_ALT()
                    End While
                End If

            Else
                'Ici debute la cible des courses charettes
                Dim TempBase As New List(Of Integer)
                ' Working copies let candidates be removed and put back without changing the
                ' caller's Base and Resu.
                TempBase.AddRange(Base)

                Dim TempResu As New List(Of Integer)
                TempResu.AddRange(Resu)

                Dim FreeDeb As Boolean
                ' Rows are tried in increasing order from the first unfilled one. Each pass tries
                ' every remaining task in row ndx2, then appends Id_TouVa so the next pass places
                ' into the following row with this one left empty. Example: LiDYllMax 3, Base [A],
                ' Resu empty, not ModYVoW: A goes to row 0, 1 or 2, and each branch pads the rest
                ' with Id_TouVa, giving [A,T,T], [T,A,T] and [T,T,A].
                For ndx2 As Integer = Resu.Count To LiDYllMax - 1
                    For ndx3 As Integer = 0 To Base.Count - 1

                        FreeDeb = False
                        ' A task fits row ndx2 when TaskEstAcq allows it and the cell is LLibre
                        ' and Planif. If the next column's cell is not planned, the task must also
                        ' not be Deborde, which matches the overrun rule of EstOffBan.
                        If TaskEstAcq(Base(ndx3), ndx2) And LLcPln(col, ndx2).LLibre Then
                            If LLcPln(col + 1, ndx2).Planif Then
                                FreeDeb = LLcPln(col, ndx2).Planif
                            Else
                                FreeDeb = LLcPln(col, ndx2).Planif And Not ClsVac.lstVac(Base(ndx3)).Deborde
                            End If
                        End If

                        If FreeDeb Then
                            ' At this point TempResu holds exactly ndx2 entries, so the task lands
                            ' at row ndx2. The recursive call then starts from row ndx2 + 1, so
                            ' placements only move down the rows.
                            TempResu.Add(Base(ndx3))
                            ' RemoveAt(ndx3) and the later Insert(ndx3, Base(ndx3)) return
                            ' TempBase to the same order as Base, which keeps ndx3 valid for the
                            ' next candidate.
                            TempBase.RemoveAt(ndx3)
                            KolOverYll_AD(col, TempBase, TempResu, ResuLst)
                            TempResu.RemoveAt(TempResu.Count - 1)
                            TempBase.Insert(ndx3, Base(ndx3))
                        End If
                    Next
                    TempResu.Add(ClsVac.Id_TouVa)
                Next

                ' After the loop TempResu has LiDYllMax entries (Resu plus fillers). When the
                ' leftover Base is acceptable, this call records the assignment with no further
                ' placement.
                If GrChk Then 'le seul endroit où cela peut arriver est au tour de la base exacte à yllpées (Base=Resu)
                    KolOverYll_AD(col, TempBase, TempResu, ResuLst)
                End If

                TempBase.Clear()
                TempResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Time-bounded variant of KolOverYll_AD. It stops once ChronoYllQuest passes MaxElapsed,
        ''' or when StopReChe is set, instead of using StopCombi, the count limit or the keyboard.
        ''' It records a complete list only after four extra column checks, and hands each placement
        ''' test to TouKolDeep_VAD or TouKolDeep_LIT according to My_Settings_OptyVAD.
        ''' </summary>
        Private Sub KolOverYll_Deep_AD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))
            'Base   : Liste des Id de tâches _par Ordre de Priorité décroissante _pouvant faire l'objet d'une solution Kolation
            'Resu  : Solutions en cours de construction
            'IdTask =Id Tache YLLpable
            'Solutions indécomposables à éviter R=répos,N=nuit,W=week

            KolOverBreak = ChronoYllQuest.ElapsedMilliseconds > MaxElapsed
            ' KolOverBreak is recomputed on every entry, so once the limit passes, every further
            ' recursive call returns at once, though the loops that made those calls still run to
            ' the end of their iterations.
            If KolOverBreak Or StopReChe Then Exit Sub

            Dim GrChk As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModYVoW Then
                    GrChk = (Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax)
                Else
                    GrChk = (Base.Count = 0)
                End If
            End With

            If GrChk And Resu.Count = LiDYllMax Then 'Liste indicatrice "Planifié"

                ' A full list is kept only when TropDeTouVaDeep and TropDeWELC_Deep are False and
                ' LastDay_IsSatAndUniWeek and ComptColOk_r_MinHebDeep are True. And does not
                ' short-circuit in VB, so all four are evaluated each time.
                If Not TropDeTouVaDeep(col, Resu) And LastDay_IsSatAndUniWeek(col, Resu) And ComptColOk_r_MinHebDeep(col, Resu) And Not TropDeWELC_Deep(col, Resu) Then

                    Dim NvLst As New List(Of Integer)
                    IniKol_ParLst(NvLst, Resu)
                    Dim MonKolNum As BigInteger = KolEnNomb(NvLst)
                    ' Duplicate keys are dropped silently; this variant uses no progress report
                    ' and no stop flag.
                    If KolLstEnNomb.Contains(MonKolNum) Then
                        NvLst.Clear()
                    Else
                        ResuLst.Add(NvLst)
                        KolLstEnNomb.Add(MonKolNum)
                        CombiFound = ResuLst.Count
                    End If
                End If
            Else
                'Ici débute la cible des courses charettes

                Dim TempBase As New List(Of Integer)
                TempBase.AddRange(Base)

                Dim TempResu As New List(Of Integer)
                TempResu.AddRange(Resu)

                Dim FreeDeb As Boolean

                For ndx2 As Integer = Resu.Count To LiDYllMax - 1

                    For ndx3 As Integer = 0 To Base.Count - 1

                        FreeDeb = False
                        With LLcPln(col, ndx2)
                            ' The task must be allowed by TaskEstAcq and the cell must be LLibre
                            ' and Planif; the chosen TouKolDeep function then decides. A Deborde
                            ' task is refused outright when the next column's cell is not planned.
                            If TaskEstAcq(Base(ndx3), ndx2) And .LLibre And .Planif Then

                                If LLcPln(col + 1, ndx2).Planif Then
                                    If My_Settings_OptyVAD Then
                                        FreeDeb = TouKolDeep_VAD(col, ndx2, Base(ndx3))
                                    Else
                                        FreeDeb = TouKolDeep_LIT(col, ndx2, Base(ndx3))
                                    End If
                                Else
                                    If Not ClsVac.lstVac(Base(ndx3)).Deborde Then
                                        If My_Settings_OptyVAD Then
                                            FreeDeb = TouKolDeep_VAD(col, ndx2, Base(ndx3))
                                        Else
                                            FreeDeb = TouKolDeep_LIT(col, ndx2, Base(ndx3))
                                        End If
                                    End If
                                End If
                            End If
                            If FreeDeb Then
                                ' Counters change around the recursive call and are restored right
                                ' after it. VacAdispo(row, task) drops by one in OptyVAD mode, and
                                ' StatOfTask(task) rises by one when RespectQuotas. At every
                                ' moment they reflect only the placements on the current path.
                                If My_Settings_OptyVAD Then VacAdispo(ndx2, Base(ndx3)) -= 1

                                If RespectQuotas Then StatOfTask(Base(ndx3)) += 1

                                TempResu.Add(Base(ndx3))
                                TempBase.RemoveAt(ndx3)
                                KolOverYll_Deep_AD(col, TempBase, TempResu, ResuLst)
                                TempResu.RemoveAt(TempResu.Count - 1)
                                TempBase.Insert(ndx3, Base(ndx3))

                                If My_Settings_OptyVAD Then VacAdispo(ndx2, Base(ndx3)) += 1
                                If RespectQuotas Then StatOfTask(Base(ndx3)) -= 1
                            End If
                        End With
                    Next
                    ' Row padding works as in KolOverYll_AD: the skipped row gets Id_TouVa before
                    ' the next row is tried.
                    TempResu.Add(ClsVac.Id_TouVa)
                Next

                If GrChk Then 'le seul endroit où cela peut arriver est au tour de la base exacte à yllpées (Base=Resu)
                    ' Records the current assignment with the remaining rows padded, when the
                    ' leftover Base passes GrChk.
                    KolOverYll_Deep_AD(col, TempBase, TempResu, ResuLst)
                End If
                TempBase.Clear()
                TempResu.Clear()
            End If
        End Sub
        '=================================VERSION TROP Un peu les Zombis ========================================------------------
        Private Sub KolOverYll_SD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))
            'Résultat retourné dans la liste de liste ResuLst passée par Ref.
            'Il y aura autant de listes de solutions Kolation que la longueur de la liste ResuLst après appel initial par la routine appelante
            'Base   : Liste des Id de tâches _ par Ordre de Priorité décroissante _ pouvant faire l'objet d'une solution Kolation
            'Resu  : Solutions en cours de construction
            'IdTask =Id Tache YLLpable
            'Solutions indécomposables à éviter R=répos, N=nuit, W=week RNW=(942), RN=522, W=42 ...

            If StopCombi Or StopReChe Then Exit Sub


            ' Same search as KolOverYll_AD but with no KolEnNomb key check. An identical list
            ' reached twice is added to ResuLst twice and counted in CombiFound. Stop flags,
            ' progress reporting and row padding work as in KolOverYll_AD.
            Dim GrChk As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModYVoW Then
                    GrChk = (Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax)
                Else
                    GrChk = (Base.Count = 0)
                End If
            End With

            ' Every complete list is appended directly; KolLstEnNomb is neither read nor updated.
            If GrChk And Resu.Count = LiDYllMax Then 'Liste indicatrice "Planifié"

                Dim NvLst As New List(Of Integer)
                IniKol_ParLst(NvLst, Resu)


                ResuLst.Add(NvLst)
                If ChronoYllQuest.ElapsedMilliseconds > Report_Elapsed Then
                    Report_Elapsed = ChronoYllQuest.ElapsedMilliseconds + 200
                    TacheDeFond.ReportProgress(0)
                End If
                CombiFound = ResuLst.Count

                ' In ModeDeepY the first complete list sets StopCombi, even if it repeats one
                ' already found.
                If CombiFound >= LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepY Then StopCombi = True
                If CTRL_ALT() Then
                    StopCombi = True
                    'traap des vilaines manies
                    While CTRL_ALT()
                    End While
                End If

            Else
                'Ici debute la cible des courses charettes
                Dim TempBase As New List(Of Integer)
                TempBase.AddRange(Base)

                Dim TempResu As New List(Of Integer)
                TempResu.AddRange(Resu)

                Dim FreeDeb As Boolean
                ' Rows are filled top-down, with one task at row ndx2 per placement and Id_TouVa
                ' padding skipped rows, exactly as in KolOverYll_AD.
                For ndx2 As Integer = Resu.Count To LiDYllMax - 1
                    For ndx3 As Integer = 0 To Base.Count - 1

                        FreeDeb = False
                        If TaskEstAcq(Base(ndx3), ndx2) And LLcPln(col, ndx2).LLibre Then
                            If LLcPln(col + 1, ndx2).Planif Then
                                FreeDeb = LLcPln(col, ndx2).Planif
                            Else
                                FreeDeb = LLcPln(col, ndx2).Planif And Not ClsVac.lstVac(Base(ndx3)).Deborde
                            End If
                        End If

                        If FreeDeb Then
                            TempResu.Add(Base(ndx3))
                            TempBase.RemoveAt(ndx3)
                            KolOverYll_SD(col, TempBase, TempResu, ResuLst)
                            TempResu.RemoveAt(TempResu.Count - 1)
                            TempBase.Insert(ndx3, Base(ndx3))
                        End If
                    Next
                    TempResu.Add(ClsVac.Id_TouVa)
                Next

                ' With an acceptable leftover Base, the padded TempResu is recorded by this extra
                ' call.
                If GrChk Then 'le seul endroit où cela peut arriver est au tour de la base exacte à yllpées (Base=Resu)
                    KolOverYll_SD(col, TempBase, TempResu, ResuLst)
                End If

                TempBase.Clear()
                TempResu.Clear()
            End If
        End Sub

    End Class

End Module
