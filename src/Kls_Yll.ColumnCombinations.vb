' Builds and scores candidate contents for one column of the planning grid LLcPln. A recursive
' search takes ids from the column's pool PrsPln(col) and places them into the column's rows in
' ascending order, padding skipped rows with Klsvac.Id_TouVa, and collects every full column in a
' result list. KolQuest and KolQuestDeep copy and shuffle the pool into BasePrs, reset ResuPrs,
' and pick the duplicate-filtering search (_AD) or the plain one (_SD) from DoublonPrs(col); the
' deep path then keeps only a few random results. INIT_DoublonPrs has to fill DoublonPrs before
' either is called. The searches share the flags StopCombi, StopReChe and KolOverBreak, the
' counters CombiFound, VacAdispo and StatOfTask, and the key set KolLstEnNomb. The remaining
' functions score a filled stretch of columns: adjacent runs and task changes, distance from
' proportional availability, distance from CptVisOtt, and limits on span and on runs of Id_TouVa.
Imports System.ComponentModel
Imports System.Math
Imports System.Numerics
Imports WindowsApplication.BBase
Imports WindowsApplication.LBase.FeuilDePlanifLabDataSet


Partial Module BBase

    Partial Class Kls_Yll

        '------------------------------------------------------------------------
        '                 DISCIPLINE DES QUOTAS MINIMUM
        '------------------------------------------------------------------------

        'mod disc Apt du 02 12 2017



        'rapport du temps passé sVk la ligne

        'recherche d'acceptabilitVk des combinaisons

        'noombre de vacataires disponibles par sct de Gnt 


        '.................................................................
        '          INITIALISATION DES BASE DE RETOUR UNIQUECOMBI  
        '.................................................................

        '.................................................................

        ''' <summary>
        ''' Turns a combination into one number so repeats can be found quickly: item i is
        ''' multiplied by 1000^i and the results are added, so each task id (below 101) keeps its
        ''' own three digits. Example: [3, 1, 4] gives 3 + 1000 + 4000000 = 4001003.
        ''' </summary>
        Private Function KolEnNomb(ByRef MaKolLst As List(Of Integer)) As BigInteger
            Dim KolEnNb As BigInteger = 0
            For i As Integer = 0 To MaKolLst.Count - 1
                ' BigInteger keeps the sum from overflowing as the powers grow: with ten entries
                ' the last factor is already 1000^9, well beyond the Long range.
                KolEnNb += MaKolLst(i) * BigInteger.Pow(1000, i)
            Next
            Return KolEnNb
        End Function

        '=======================================================================================================
        '                             TRAITEMENT EN MODE NON-DEEP
        '=======================================================================================================

        Private Sub KolOverYll_AD(ByVal col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))
            ' Checking both stop flags on entry lets every pending recursive frame return at once
            ' after a stop has been requested.
            If StopCombi Or StopReChe Then Exit Sub

            ' faculte decides whether the pool may be left partly unused: in ModYVoW mode the
            ' remaining count must lie between FacultatiMin and FacultatiMax, for example 2 ids
            ' left with a range of 0..2 passes; otherwise every pool id has to be placed.
            Dim faculte As Boolean
            Dim GntId As Integer = IdGnt_Col(col)
            With Klsgnt.lstGnt(GntId)
                If .ModYVoW Then
                    faculte = (Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax)
                Else
                    faculte = (Base.Count = 0)
                End If
            End With

            ' Resu.Count counts placed ids plus Id_TouVa padding, so reaching LiDYllMax means
            ' every row has been decided and this branch is a leaf.
            If faculte And Resu.Count = OBase.LiDYllMax Then
                Dim Res As New List(Of Integer)
                ' Res is a new list instance, so the entry stored in ResuLst is a separate object
                ' from the working list that the caller trims after this call returns.
                IniKol_ParLst(Res, Resu)

                ' The pool can hold the same id more than once, so different search paths can
                ' build identical columns; the numeric key in KolLstEnNomb rejects a column
                ' already stored.
                Dim Fix As BigInteger = KolEnNomb(Res)
                If KolLstEnNomb.Contains(Fix) Then
                    Res.Clear() : Exit Sub
                End If

                ResuLst.Add(Res)
                KolLstEnNomb.Add(Fix)

                ' Throttles progress reports to about one every 200 ms of KhronoYllQuest time,
                ' because leaves can be reached far more often than the UI needs updates.
                If KhronoYllQuest.ElapsedMilliseconds > Report_Elapsed Then
                    Report_Elapsed = KhronoYllQuest.ElapsedMilliseconds + 200
                    TacheDeFond.ReportProgress(0)
                End If

                ' The search stops once LimDeCombParKoll columns are stored; with the deep setting
                ' on, it stops after the first stored column.
                CombiFound = ResuLst.Count
                If CombiFound >= OBase.LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepY Then StopCombi = True
                ' Holding CTRL_ALT ends the search, and the empty loop spins until the keys are
                ' released so that the same press is not read again by the next check.
                If OBase.CTRL_ALT() Then
                    StopCombi = True
                    While CTRL_ALT()
                    End While
                End If
            Else

                Dim ok As Boolean

                ' The working copies are changed and restored around each trial, while Base and
                ' Resu stay as the caller passed them, so Base(i) keeps pointing at the same id
                ' throughout the loops.
                Dim AutoBase As New List(Of Integer)
                AutoBase.AddRange(Base)
                Dim AutoResu As New List(Of Integer)
                AutoResu.AddRange(Resu)

                ' jx is the row that receives the next id; it starts just after the rows already
                ' decided. Each pass tries every pool id at row jx, then pads that row with
                ' Id_TouVa so the next pass tries the rows below it.
                For jx As Integer = Resu.Count To OBase.LiDYllMax - 1
                    For i As Integer = 0 To Base.Count - 1
                        ok = False
                        ' AutoBase(i) equals Base(i) here because each accepted trial puts the id
                        ' back at index i before the next i. A row is usable only when TaskEstAcq
                        ' accepts the id there, the cell is LLibre and Planif is set.
                        If TaskEstAcq(AutoBase(i), jx) And LLcPln(col, jx).LLibre Then
                            ok = LLcPln(col, jx).Planif
                        End If
                        If ok = True Then
                            ' Choose, recurse, then undo in reverse order: the id leaves the pool
                            ' and fills row jx, the rest of the column is searched, and both lists
                            ' return to their state before the trial.
                            AutoResu.Add(Base(i))
                            AutoBase.RemoveAt(i)
                            KolOverYll_AD(col, AutoBase, AutoResu, ResuLst)
                            AutoResu.RemoveAt(AutoResu.Count - 1)
                            AutoBase.Insert(i, Base(i))
                        End If
                    Next
                    ' Once every id has been tried at row jx, that row stays empty for the
                    ' remaining passes, so later ids land further down.
                    AutoResu.Add(Klsvac.Id_TouVa)
                Next
                ' After the loop AutoResu has been padded up to LiDYllMax entries; for example 1
                ' decided row and LiDYllMax = 4 adds 3 pads. The recursive call therefore reaches
                ' the leaf at once and records the column with the remaining ids left unplaced,
                ' but only when faculte allows it.
                If faculte Then KolOverYll_AD(col, AutoBase, AutoResu, ResuLst)
                ' Clears the working copies of this frame only, which have already been restored
                ' to the entry contents.
                AutoBase.Clear()
                AutoResu.Clear()
            End If
        End Sub

        '=======================================================================================================
        '                             TRAITEMENT EN MODE DEEP
        '=======================================================================================================

        Private Sub KolOverYll_Deep_AD(ByVal col As Integer, ByRef Base As List(Of Integer),
                              ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))


            ' The deep search is limited by time rather than by a result count: once
            ' KhronoYllQuest passes MaxElapsed, KolOverBreak is set and each frame exits on entry.
            KolOverBreak = KhronoYllQuest.ElapsedMilliseconds > MaxElapsed
            If KolOverBreak Or StopReChe Then Exit Sub

            Dim faculte As Boolean
            Dim GntId As Integer = IdGnt_Col(col)
            With Klsgnt.lstGnt(GntId)
                If .ModYVoW Then
                    faculte = ((Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax))
                Else
                    faculte = (Base.Count = 0)
                End If
            End With
            If faculte And Resu.Count = OBase.LiDYllMax Then
                ' A full column is kept only when TropDeTouVaDeep rejects nothing and
                ' ComptColOk_r_MinJourDeep accepts it; And evaluates both calls every time.
                If Not TropDeTouVaDeep(col, Resu) And ComptColOk_r_MinJourDeep(col, Resu) Then
                    Dim Res As New List(Of Integer)
                    IniKol_ParLst(Res, Resu)

                    Dim Fix As BigInteger = KolEnNomb(Res)
                    If KolLstEnNomb.Contains(Fix) Then
                        Res.Clear() : Exit Sub
                    End If

                    ResuLst.Add(Res)
                    KolLstEnNomb.Add(Fix)

                    CombiFound = ResuLst.Count
                End If
            Else
                Dim ok As Boolean

                '............... ces declarations sont necessaire pour eviter la modification du retour de KolOverGnt
                '............... dans toutes les instances de cette procedure
                Dim AutoBase As New List(Of Integer)
                AutoBase.AddRange(Base)
                Dim AutoResu As New List(Of Integer)
                AutoResu.AddRange(Resu)

                For jx As Integer = Resu.Count To OBase.LiDYllMax - 1
                    For i As Integer = 0 To Base.Count - 1
                        ok = False
                        ' All three conditions must hold before the costlier TouKolDeep_VAD or
                        ' TouKolDeep_LIT check runs; My_Settings_OptyVAD selects which of the two
                        ' is used.
                        If TaskEstAcq(Base(i), jx) And LLcPln(col, jx).LLibre And LLcPln(col, jx).Planif Then
                            If My_Settings_OptyVAD Then
                                ok = TouKolDeep_VAD(col, jx, Base(i))
                            Else
                                ok = TouKolDeep_LIT(col, jx, Base(i))
                            End If
                        End If
                        If ok = True Then


                            ' Before recursing, availability at row jx is lowered and the id's
                            ' usage count raised, so deeper choices see what this placement
                            ' consumes; the matching increments and decrements after the call
                            ' return both counters to their values at entry.
                            If My_Settings_OptyVAD Then
                                VacAdispo(jx, Base(i)) -= 1
                            End If
                            If RespectQuotas Then
                                StatOfTask(Base(i)) += 1
                            End If
                            AutoResu.Add(Base(i))
                            AutoBase.RemoveAt(i)
                            KolOverYll_Deep_AD(col, AutoBase, AutoResu, ResuLst)
                            AutoResu.RemoveAt(AutoResu.Count - 1)
                            AutoBase.Insert(i, Base(i))
                            If My_Settings_OptyVAD Then
                                VacAdispo(jx, Base(i)) += 1
                            End If
                            If RespectQuotas Then
                                StatOfTask(Base(i)) -= 1
                            End If
                        End If
                    Next
                    ' Same padding step as in the other searches: row jx stays empty for the later
                    ' passes.
                    AutoResu.Add(Klsvac.Id_TouVa)
                Next
                If faculte Then KolOverYll_Deep_AD(col, AutoBase, AutoResu, ResuLst)
                AutoBase.Clear()
                AutoResu.Clear()
            End If
        End Sub

        '=======================================================================================================
        '                      COMPTE LE NOOMBRE SD COMBIS POUR UN NOOMBRE SD LIGNE
        '=======================================================================================================
        Private Sub KolOverYll_SD(ByVal col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))
            ' Same search as KolOverYll_AD, used when the pool has no repeated id. Each leaf then
            ' comes from a different set of (row, id) choices, so the column keys are not built or
            ' checked.
            If StopCombi Or StopReChe Then Exit Sub

            Dim faculte As Boolean
            Dim GntId As Integer = IdGnt_Col(col)
            With Klsgnt.lstGnt(GntId)
                If .ModYVoW Then
                    faculte = (Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax)
                Else
                    faculte = (Base.Count = 0)
                End If
            End With

            If faculte And Resu.Count = OBase.LiDYllMax Then
                Dim Res As New List(Of Integer)
                IniKol_ParLst(Res, Resu)
                ' With distinct ids no stored column can repeat, so the result is added directly.
                ResuLst.Add(Res)

                If KhronoYllQuest.ElapsedMilliseconds > Report_Elapsed Then
                    Report_Elapsed = KhronoYllQuest.ElapsedMilliseconds + 200
                    TacheDeFond.ReportProgress(0)
                End If

                CombiFound = ResuLst.Count
                If CombiFound >= OBase.LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepY Then StopCombi = True
                If OBase.CTRL_ALT() Then
                    StopCombi = True
                    While CTRL_ALT()
                    End While
                End If
            Else
                Dim ok As Boolean

                Dim AutoBase As New List(Of Integer)
                AutoBase.AddRange(Base)
                Dim AutoResu As New List(Of Integer)
                AutoResu.AddRange(Resu)

                For jx As Integer = Resu.Count To OBase.LiDYllMax - 1
                    For i As Integer = 0 To Base.Count - 1
                        ok = False
                        ' A row is usable only when TaskEstAcq accepts the id there, the cell is
                        ' LLibre and Planif is set.
                        If TaskEstAcq(AutoBase(i), jx) And LLcPln(col, jx).LLibre Then
                            ok = LLcPln(col, jx).Planif
                        End If
                        If ok = True Then
                            AutoResu.Add(Base(i))
                            AutoBase.RemoveAt(i)
                            KolOverYll_SD(col, AutoBase, AutoResu, ResuLst)
                            AutoResu.RemoveAt(AutoResu.Count - 1)
                            AutoBase.Insert(i, Base(i))
                        End If
                    Next
                    AutoResu.Add(Klsvac.Id_TouVa)
                Next
                ' Records the column with the remaining rows padded and ids left unplaced, when
                ' faculte allows it.
                If faculte Then KolOverYll_SD(col, AutoBase, AutoResu, ResuLst)
                AutoBase.Clear()
                AutoResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Deep search for pools without repeated ids: the time limit, the final filters and the
        ''' counter updates are the same as in KolOverYll_Deep_AD, without the KolLstEnNomb check.
        ''' </summary>
        Private Sub KolOverYll_Deep_SD(ByVal col As Integer, ByRef Base As List(Of Integer),
                                     ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))

            KolOverBreak = KhronoYllQuest.ElapsedMilliseconds > MaxElapsed
            If KolOverBreak Or StopReChe Then Exit Sub

            Dim faculte As Boolean
            Dim GntId As Integer = IdGnt_Col(col)
            With Klsgnt.lstGnt(GntId)
                If .ModYVoW Then
                    faculte = ((Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax))
                Else
                    faculte = (Base.Count = 0)
                End If
            End With
            If faculte And Resu.Count = OBase.LiDYllMax Then
                ' Filters the full column with the same two checks as the duplicate-aware deep
                ' search.
                If Not TropDeTouVaDeep(col, Resu) And ComptColOk_r_MinJourDeep(col, Resu) Then
                    Dim Res As New List(Of Integer)
                    IniKol_ParLst(Res, Resu)
                    ResuLst.Add(Res)


                    CombiFound = ResuLst.Count
                End If
            Else
                Dim ok As Boolean

                '............... ces declarations sont necessaire pour eviter la modification du retour de KolOverGnt
                '............... dans toutes les instances de cette procedure
                Dim AutoBase As New List(Of Integer)
                AutoBase.AddRange(Base)
                Dim AutoResu As New List(Of Integer)
                AutoResu.AddRange(Resu)

                For jx As Integer = Resu.Count To OBase.LiDYllMax - 1
                    For i As Integer = 0 To Base.Count - 1
                        ok = False
                        If TaskEstAcq(Base(i), jx) And LLcPln(col, jx).LLibre And LLcPln(col, jx).Planif Then
                            If My_Settings_OptyVAD Then
                                ok = TouKolDeep_VAD(col, jx, Base(i))
                            Else
                                ok = TouKolDeep_LIT(col, jx, Base(i))
                            End If
                        End If
                        If ok = True Then
                            ' The counters are changed before the recursive call and restored
                            ' after it in the same trial, so each frame leaves VacAdispo and
                            ' StatOfTask as it found them.
                            If My_Settings_OptyVAD Then
                                VacAdispo(jx, Base(i)) -= 1
                            End If
                            If RespectQuotas Then
                                StatOfTask(Base(i)) += 1
                            End If
                            AutoResu.Add(Base(i))
                            AutoBase.RemoveAt(i)
                            KolOverYll_Deep_SD(col, AutoBase, AutoResu, ResuLst)
                            AutoResu.RemoveAt(AutoResu.Count - 1)
                            AutoBase.Insert(i, Base(i))
                            If My_Settings_OptyVAD Then
                                VacAdispo(jx, Base(i)) += 1
                            End If
                            If RespectQuotas Then
                                StatOfTask(Base(i)) -= 1
                            End If
                        End If
                    Next
                    AutoResu.Add(Klsvac.Id_TouVa)
                Next
                If faculte Then KolOverYll_Deep_SD(col, AutoBase, AutoResu, ResuLst)
                AutoBase.Clear()
                AutoResu.Clear()
            End If
        End Sub


        'à la construction des colonne, on vérifie qu'il n'y a pas de doublon de prestataires
        Public Function Doublon_PrsPln(ByVal Col As Integer) As Boolean
            ' Works on a copy so that PrsPln(Col) is left untouched.
            Dim BasePrs As New List(Of Integer)
            BasePrs.AddRange(PrsPln(Col))

            ' Compares the first remaining id with every later one, then drops it and repeats; the
            ' first match returns True. An empty or single-id pool returns False. The cost grows
            ' with the square of the pool size.
            While Not BasePrs.Count = 0
                For i As Integer = 1 To BasePrs.Count - 1
                    If Not BasePrs(0) = BasePrs(i) Then Continue For
                    Return True
                Next
                BasePrs.RemoveAt(0)
            End While
            Return False
        End Function

        '..........................................................................
        '              INITIALISATION DES DOUBLONS
        '..........................................................................
        Public Sub INIT_DoublonPrs()
            ' Must run after the PrsPln pools are filled, because KolQuest and KolQuestDeep read
            ' DoublonPrs(col) to choose between the _AD and _SD searches.
            For col As Integer = OBase.PremKoyll To OBase.DernKoyll
                DoublonPrs(col) = Doublon_PrsPln(col)
            Next
        End Sub

        'pour multiplier les combis
        Public Sub TouilloPrsPln(ByRef Base As List(Of Integer))
            ' Small pools, up to Touillo_Seuil, keep their order. Larger ones are rebuilt by
            ' repeatedly drawing a random index among the remaining ids and moving that id to the
            ' shared buffer PrsMix.
            If Base.Count > OBase.Touillo_Seuil Then
                PrsMix.Clear()
                Dim i As Integer
                For j As Integer = 0 To Base.Count - 1
                    ' Rnd returns a value in [0, 1), so the index lies between 0 and Count - 1 of
                    ' the shrinking list. The loop bound is evaluated once, so all original ids
                    ' are moved.
                    i = CInt(Int(Base.Count * Rnd()))
                    PrsMix.Add(Base(i))
                    Base.RemoveAt(i)
                Next j
                Base.Clear()
                Base.AddRange(PrsMix)
            End If
        End Sub
        Public Sub TouilloDesKol(ByRef Base As List(Of List(Of Integer)))
            ' Only the first Limite + 1 picks are random, at most 5001. Example: 8000 lists give
            ' 5001 random picks followed by the other 2999 in their previous relative order. An
            ' empty list skips the loop because Limite is -1.
            Randomize()
            DesKolMix.Clear()
            Dim i As Integer
            Dim Limite As Integer = Base.Count - 1
            If Limite > 5000 Then Limite = 5000
            For j As Integer = 0 To Limite
                i = CInt(Int(Base.Count * Rnd()))
                DesKolMix.Add(Base(i))
                Base.RemoveAt(i)
            Next j
            ' The lists not drawn are appended unshuffled, so no list is lost.
            If Base.Count > 0 Then DesKolMix.AddRange(Base)
            Base.Clear()
            Base.AddRange(DesKolMix)
        End Sub

        '=======================================================================================================
        '                                      NOMBRE DE DIGITES PLANIFIES
        '=======================================================================================================
        Public Function NbrDe_DgtPlanif(ByVal Col As Integer) As Integer
            ' Counts the rows of column Col whose Planif flag is set, over all LiDYllMax rows.
            Dim Comptdgt As Integer = 0
            For i As Integer = 0 To OBase.LiDYllMax - 1
                If LLcPln(Col, i).Planif Then Comptdgt += 1
            Next
            Return Comptdgt
        End Function

        '=======================================================================================================
        '                                      RECHERCHE D'UNE COMBINAISON
        '=======================================================================================================
        Private Sub KolQuest(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))

            ' BasePrs and ResuPrs are shared buffers, so they are reset here before the search
            ' uses them as its starting pool and its empty partial column.
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))
            ResuPrs.Clear()
            KolLst.Clear()

            ' Seeds Rnd before TouilloPrsPln, which draws random numbers without seeding.
            Randomize()
            TouilloPrsPln(BasePrs)

            'report du temps dépensé
            Report_Elapsed = KhronoYllQuest.ElapsedMilliseconds + 200
            TacheDeFond.ReportProgress(0)

            ' KolLstEnNomb is cleared only for the duplicate-aware search, the only one that reads
            ' it, so keys from another column cannot reject new results.
            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverYll_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverYll_SD(col, BasePrs, ResuPrs, KolLst)
            End If

            ' ColBloquée is only set here, never reset, and marks a column for which no
            ' combination was found.
            If KolLst.Count = 0 Then ColBloquée = True
            ' The pop-up appears only outside deep mode, after a stop (result limit or CTRL_ALT),
            ' and only when at least one column was found.
            If StopCombi And Not (ColBloquée Or My_Settings_ModeDeepY) Then
                If KolLst.Count = OBase.LimDeCombParKoll Then TacheDeFond.ReportProgress(0)
                MonDial_PopUp(LBase.Titre_StopCombi_Txt, Message_StopCombi(col), "", OBase.Ico_Combi, 2)
            End If
        End Sub

#Region "DE SE"

        '=======================================================================================================
        '                                      RECHERCHE D'UNE COMBINAISON
        '=======================================================================================================

        '..................................................................
        '    -INITIALISATION DE LA VARIABLELimite de chrono en Mode Deep_
        '..................................................................

        Public Sub INIT_MaxElapsed()
            ' Sets the deep-search deadline SpeedYDeep milliseconds ahead, but only when deep mode
            ' is on and a task is running.
            If My_Settings_ModeDeepY And TachEnCours Then
                MaxElapsed = KhronoYllQuest.ElapsedMilliseconds + My_Settings_SpeedYDeep
            End If
        End Sub
        Public Sub SelectCombiDeep(N As Integer, ByRef KolLst As List(Of List(Of Integer)))
            ' Keeps N lists drawn at random without replacement, for example 3 out of 10; a list
            ' with N entries or fewer is left unchanged.
            If KolLst.Count > N Then
                Randomize()
                CombisSelect.Clear()
                Dim i As Integer
                For j As Integer = 0 To N - 1
                    i = CInt(Int(KolLst.Count * Rnd()))
                    CombisSelect.Add(KolLst(i))
                    KolLst.RemoveAt(i)
                Next
                KolLst.Clear()
                KolLst.AddRange(CombisSelect)
            End If
        End Sub
        Private Sub KolQuestDeep(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))
            ' Qteres is overwritten below from the column's position before it is used.
            Dim Qteres As Integer = 1
            CombiFound = 0


            KolLst.Clear()
            ' Reports progress as a linear function of col through ProefA and ProefB, only when
            ' the range has more than one column.
            If OBase.DernKoyll > OBase.PremKoyll Then TacheDeFond.ReportProgress(CInt(ProefA * col + ProefB))

            ResuPrs.Clear()


            '.........................................................................................
            '           VACUILA7TION DE OBase.PrsOfDgt() POUR MULTIPLIER PLUSIEURES COMBINAISIONS 
            '.........................................................................................
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))

            Randomize()
            TouilloPrsPln(BasePrs)


            ' Clears the break flag from the previous column so the new search is not stopped at
            ' its first frame.
            KolOverBreak = False

            '....................................................................
            '          INITIALISATION DE LA VARIABLELimite de chrono_
            '....................................................................
            MaxElapsed = KhronoYllQuest.ElapsedMilliseconds + My_Settings_SpeedYDeep


            ' Same dispatch as KolQuest: KolLstEnNomb is cleared only for the search that uses it.
            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverYll_Deep_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverYll_Deep_SD(col, BasePrs, ResuPrs, KolLst)
            End If

            '................................................................................
            ' SELECTION DE QTES COMBINAISONS SELON LA POSITIONS DU OBase.PrsOfDgt() DANS LA ZONE
            '................................................................................
            If col > DeuxTiersZone Then                         ' Si c'est la derniVe zone ? 
                ' Later columns keep more results: 4 past DeuxTiersZone, 3 past TiersZone,
                ' otherwise 2.
                Qteres = 4
            Else
                If col > TiersZone Then                         ' Si c'est la zone médiane  ?
                    Qteres = 3
                Else
                    Qteres = 2
                End If
            End If
            SelectCombiDeep(Qteres, KolLst)
            CombiFound = KolLst.Count
        End Sub
#End Region

        Public Sub IncPrsPln(ByVal PreCol As Integer, ByVal Lin As Integer)
            ' Covers seven consecutive columns starting at PreCol, adding the id in row Lin to
            ' each column's pool unless the cell holds Id_TouVa.
            For i As Integer = PreCol To PreCol + 6
                If Not LLcPln(i, Lin).IdTask = Klsvac.Id_TouVa Then PrsPln(i).Add(LLcPln(i, Lin).IdTask)
            Next
        End Sub

        Public Sub Koltiner(ByVal Koll As Integer, ByRef KolPorteur As Stk_Lgr)
            For DgtLin As Integer = 0 To OBase.LiDYllMax - 1
                ' Only rows flagged in DgtLib are processed; all others keep their current
                ' content.
                If Not DgtLib(DgtLin) Then Continue For
                'Entrainement de la task dans LLcPln
                With LLcPln(Koll, DgtLin)
                    ' A free cell takes the id that KolPorteur.VidApt gives for that row, while an
                    ' occupied cell keeps its id; CalculCompt_r then runs on each flagged row
                    ' either way.
                    If .LLibre Then .IdTask = KolPorteur.VidApt(DgtLin)
                    'CALCULLLc.ComptT
                    CalculCompt_r(Koll, DgtLin, .IdTask)
                End With
            Next
        End Sub

        Private Function KolLimateur(ByVal Col As Integer) As Single
            Dim RapQuo As Single = 1.0F
            Dim SommeEcarts As Single = 0.0F
            ' RapQuo is the share of columns still after Col. In VB, / on integers gives a
            ' floating result, so PremKoyll = 0, DernKoyll = 9 and Col = 4 give 5/10 = 0.5.
            RapQuo = CSng((OBase.DernKoyll - Col) / (OBase.DernKoyll - OBase.PremKoyll + 1))
            For i As Integer = 0 To OBase.LiDYllMax - 1
                If VADonc(i) Then
                    For j As Integer = 0 To Klsvac.RangDerAct
                        ' Adds up, over rows marked VADonc and active ids 0..RangDerAct, the
                        ' distance between current availability and the proportional share of the
                        ' starting one. Example: start 10, now 6 and RapQuo 0.5 add |6 - 5| = 1.
                        SommeEcarts += Abs(VacAdispo(i, Klsvac.IdAptDansLstVak(j)) - (RapQuo * VacAdispoDeb(i, Klsvac.IdAptDansLstVak(j))))
                    Next
                End If
            Next
            Return SommeEcarts
        End Function

        Private Function TouKolLimateur(ByVal Col As Integer, ByRef KolGotRef As Stk_Lgr) As Single
            ' KolLimateur runs between DecVacDis and IncVacDis on the same KolGotRef, so the score
            ' reflects the state those calls set around it; the two calls must stay paired so that
            ' VacAdispo is left as it was.
            DecVacDis(KolGotRef)
            Dim SommeEcarts As Single = KolLimateur(Col)
            IncVacDis(KolGotRef)
            Return SommeEcarts
        End Function


        Public Function Agregation(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim avyActus As Integer
            Dim CptagrActus As Integer = 0

            ' Runs are measured separately in each DgtLib row.
            For DgtLin As Integer = 0 To OBase.LiDYllMax - 1
                If Not DgtLib(DgtLin) Then Continue For

                avyActus = 0
                For Koll As Integer = PreCol To DerCol
                    ' avyActus counts consecutive occupied cells. When an Id_TouVa cell ends a
                    ' run, a run of 2 adds 1, of 3 adds 2, and of 4 or more adds 3. A run still
                    ' open at DerCol adds nothing. Example: A, B, empty, C, D, E, empty gives 1 +
                    ' 2 = 3.
                    If Not LLcPln(Koll, DgtLin).IdTask = Klsvac.Id_TouVa Then
                        avyActus += 1
                    Else
                        If avyActus > 1 Then
                            Select Case avyActus
                                Case 2
                                    CptagrActus += 1
                                Case 3
                                    CptagrActus += 2
                                Case Is > 3
                                    CptagrActus += 3
                            End Select
                        End If
                        avyActus = 0
                    End If
                Next
            Next
            Return CptagrActus
        End Function

        Private Function Mixtion(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim Cptmix As Integer = 0
            For DgtLin As Integer = 0 To OBase.LiDYllMax - 1
                If Not DgtLib(DgtLin) Then Continue For
                ' Each column up to DerCol + 1 is compared with the one before it, so column
                ' PreCol - 1 is also read.
                For Koll As Integer = PreCol To DerCol + 1
                    ' Only columns whose Hrs_Pln hour is after PremKren count. A pair adds 1 when
                    ' both cells are occupied and hold different ids: A then B adds 1, A then A
                    ' adds 0.
                    If Not Hrs_Pln(Koll).Hour > PremKren Then Continue For
                    If LLcPln(Koll, DgtLin).IdTask = Klsvac.Id_TouVa Then Continue For
                    If LLcPln(Koll - 1, DgtLin).IdTask = Klsvac.Id_TouVa Then Continue For
                    If LLcPln(Koll - 1, DgtLin).IdTask = LLcPln(Koll, DgtLin).IdTask Then Continue For
                    Cptmix += 1
                Next
            Next
            Return Cptmix
        End Function

        Public Function AgrégaMixtion(ByVal PreCol As Integer, ByVal DerCol As Integer, ByVal OptAgrégat As Boolean, ByVal OptMélange As Boolean) As Integer
            Dim CptAgm As Integer = 0
            ' Each option adds its own count, so with both enabled the result is the plain sum of
            ' the two.
            If OptAgrégat Then
                CptAgm += Agregation(PreCol, DerCol)
            End If
            If OptMélange Then
                CptAgm += Mixtion(PreCol, DerCol)
            End If
            Return CptAgm
        End Function

        Public Sub CalculEcarDeVisOtt()
            Dim Ecart(OBase.LiDYllMax - 1) As Integer
            ' Both outputs are reset first, so any early exit below leaves Ecartceptable False.
            SomEcarDeVisOtt = 0
            Ecartceptable = False
            '...........................................................................
            '   TEST D'EXPLOITATIOM DES QUOTA MINIMUM, SI AU TERMOMB K TOUS LES VACATAIRES 
            '   N'ONT PAS ATTEINT LEUR QUOTA MINIMUM, RETOUR IMMEDIAT PORTE A NON 
            '...........................................................................
            If RespectQuotaMin Then
                Dim i As Integer
                For i = 0 To Klsvac.RangDerAct
                    If StatOfTask(Klsvac.IdAptDansLstVak(i)) < LstQuotaMin(Klsvac.IdAptDansLstVak(i)) Then
                        BlocOfSol(DernKoyll, 0, 6) += 1
                        Exit Sub
                    End If
                Next
            End If
            '...........................................................................

            For DgtLin As Integer = 0 To OBase.LiDYllMax - 1
                ' Rows flagged in DgtRen are left out of both the negative-gap check and the sum.
                If DgtRen(DgtLin) Then Continue For
                ' Before the last column DerColOtt, the gap is taken from the next column's
                ' recomputed ComptT plus DeltApporSol. At that column, the gap is taken from
                ' ComptT over the PreColOtt..DerColOtt stretch. CptVisOtt is subtracted in both
                ' cases.
                If DernKoyll < DerColOtt Then
                    CalculCompt_r(DernKoyll + 1, DgtLin, LLcPln(DernKoyll + 1, DgtLin).IdTask)
                    Ecart(DgtLin) = LLcPln(DernKoyll + 1, DgtLin).ComptT + DeltApporSol(DgtLin) - CptVisOtt(DgtLin)
                Else
                    Ecart(DgtLin) = LLcPln(DerColOtt, DgtLin).ComptT - LLcPln(PreColOtt - 1, DgtLin).ComptT - CptVisOtt(DgtLin)
                End If
                ' With the option on, a gap below the negative limit rejects the solution and
                ' BlocOfSol(DernKoyll, DgtLin, 8) records the row. Example: MyxEcarNeg = 2 rejects
                ' -3 and accepts -2, which then adds 2 to the sum.
                If My_Settings_OptyEcarNeg Then
                    If Ecart(DgtLin) < 0 - My_Settings_MyxEcarNeg Then
                        BlocOfSol(DernKoyll, DgtLin, 8) += 1
                        Exit Sub
                    End If
                End If

                SomEcarDeVisOtt += Abs(Ecart(DgtLin))

            Next
            ' Reached only when no check rejected the solution; SomEcarDeVisOtt then holds the sum
            ' of absolute gaps.
            Ecartceptable = True
        End Sub


#Region "AMPLITUD_EXCESS"
        '**************************************************************************
        '   VOICI LE SENARIO DE CALCUL DE LA LARGEUR DU PARCOURS (LVG) D'UN DIGITE
        '   1/ TABLEAU TEMPORAIRE (YGname) k recouvre chaque Cren violet
        '       strtKol et jusqu' FinKol + (Cren - 1)_
        '           strtKol = FinKol k kirét Lkoyll
        '           FinKol = strtKol + Cren - 1
        '       YGname(i) = COULEUR BLEUE k Serbil yrkoù dah el 7rf
        '       YGname(j) = COULEUR CYAN k serbil yfekoù dah el 7rf ou mmokn y3ti largeurya 0
        '   2/ RECHERCHEMOS DE SUICIDE ALGORITHME, ou bien y3ti largeurya 0 
        '       strtKol = stplkt f awl L7raf ahkhouk yalqniyl YVrbl(strtLgts)
        '**********************************************************************************
        '   VOILA LE TABLEAU TIMPORAIRE QUI V RECOUVRIR TOUS LES CRENS0
        '**********************************************************************************
        Private Function AmplitudExcess(ByVal Kol As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim YGname(OBase.ColMaxYll) As Boolean
            Dim i As Integer
            Dim j As Integer
            Dim x As Integer
            Dim y As Integer
            Dim strtKol As Integer
            Dim FinKol As Integer
            Dim EstFiniNL As Boolean = True
            Dim VidTmp As Integer
            Dim RealStrt As Integer
            Dim RealFin As Integer
            ' The cell temporarily takes NouVid so the span can be measured as if it were placed;
            ' the old id is put back before returning because LLcPln is shared.
            VidTmp = LLcPln(Kol, Lin).IdTask
            LLcPln(Kol, Lin).IdTask = NouVid

            '**********************************************************************************
            '   FIN DE LA REPRESENTATION GRAPHIQUE DES K MRML3N9 FI KOL LI4RAF
            '**********************************************************************************
            '   JE DOIS MAINTENANT DRSSIR LE PARCOURS RLI TW BADI N9T7OU F W5R1 OU 3LIH TNAHYYO
            '**********************************************************************************
            strtKol = Kol - Kol Mod EcarKren
            FinKol = strtKol + EcarKren - 1
            ' Each occupied cell marks itself and its NCren - 1 following slots in YGname. Marks
            ' past FinKol are ignored by the span scan below.
            For i = strtKol To FinKol
                With LLcPln(i, Lin)
                    If Not .IdTask = Klsvac.Id_TouVa Then
                        YGname(i) = True
                        For j = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            YGname(i + j) = True
                        Next
                    End If
                End With
            Next

            RealStrt = -1
            RealFin = 0

            With LLcPln(Kol, Lin)


                ' Finds the first and last marked slot inside the block. Example: an id at 9 with
                ' NCren 2 and one at 12 with NCren 1 mark 9, 10 and 12, giving y = 12 - 9 + 1 = 4.
                For x = strtKol To FinKol
                    With LLcPln(x, Lin)
                        If YGname(x) = True Then
                            If EstFiniNL = True Then
                                RealStrt = x
                                EstFiniNL = False
                            End If
                            RealFin = x
                        End If
                    End With
                Next
                ' With no marked slot y stays 0, so the result is False.
                If RealStrt > -1 Then
                    y = RealFin - RealStrt + 1
                End If

            End With

            LLcPln(Kol, Lin).IdTask = VidTmp
            ' True when the span exceeds the MyxAmplit of the row's group, taken through
            ' IdDgt_Lin.
            Return y > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxAmplit
        End Function

        ' YDUB KOLL OU YDRJ8 2EDADO L KOLL LI GADI AFIRH
        Private Function AmplitudExcess_v(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean
            Dim YGname(OBase.ColMaxYll) As Boolean
            Dim i As Integer
            Dim j As Integer
            Dim x As Integer
            Dim y As Integer
            Dim strtKol As Integer
            Dim FinKol As Integer
            Dim EstFiniNL As Boolean = True
            Dim RealStrt As Integer
            Dim RealFin As Integer
            '**********************************************************************************
            '   FIN DE LA REPRESENTATION GRAPHIQUE DES K MRML3N9 FI KOL LI4RAF
            '**********************************************************************************
            '   JE DOIS MAINTENANT DRSSIR LE PARCOURS RLI TW BADI N9T7OU F W5R1 OU 3LIH TNAHYYO
            '**********************************************************************************
            strtKol = Kol - Kol Mod EcarKren
            FinKol = strtKol + EcarKren - 1
            For i = strtKol To FinKol

                With LLcPln(i, Lin)
                    If Not .IdTask = Klsvac.Id_TouVa Then
                        YGname(i) = True
                        For j = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            YGname(i + j) = True
                        Next
                    End If
                End With
            Next
            RealStrt = -1
            RealFin = 0
            With LLcPln(Kol, Lin)

                For x = strtKol To FinKol
                    With LLcPln(x, Lin)
                        If YGname(x) = True Then
                            If EstFiniNL = True Then
                                RealStrt = x
                                EstFiniNL = False
                            End If
                            RealFin = x
                        End If
                    End With
                Next

                If RealStrt > -1 Then
                    y = RealFin - RealStrt + 1
                End If
            End With
            ' True when the current span exceeds MyxAmplit for the row's group.
            Return y > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxAmplit
        End Function
#End Region

#Region "TROP_DE_TOUVA"

        Private Function TropDeTouVa(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean
            Dim YGname(OBase.ColMaxYll) As Boolean
            Dim strtKol As Integer
            Dim x As Integer
            Dim j As Integer


            ' The block start is clipped to PremKoyll so that columns before the planning range
            ' are not examined.
            strtKol = Kol - Kol Mod EcarKren
            If PremKoyll > strtKol Then strtKol = PremKoyll

            ' Columns too close to the block start to have MyxDeTouVa earlier columns cannot form
            ' a run that is too long.
            If Kol < strtKol + Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa Then Return False

            ' Applies only when Kol itself is empty; an occupied Kol returns False.
            If LLcPln(Kol, Lin).IdTask = Klsvac.Id_TouVa Then
                '- TOUS LES CREN_ QUI PRECEDENT Kol_ SONT MARQUS COMME OCCUPéS DANS LE TABLO YGname, AINSI TOUS LES K KOL KI7TMAL_
                '.............................................................................................................

                For x = strtKol To Kol - 1
                    With LLcPln(x, Lin)
                        If Not .IdTask = Klsvac.Id_TouVa Then
                            YGname(x) = True
                            For j = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                                YGname(x + j) = True
                            Next j
                        End If
                    End With
                Next

                '- DElK K KOLL SONT-ILS VIDES_
                For x = 1 To Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa
                    With LLcPln(Kol - x, Lin)
                        If Not .LLibre Or YGname(Kol - x) Then Return False
                    End With
                Next
                '.............................................................................................................
                Return True
            Else
                Return False
            End If

        End Function

        Private Function TropDeTouVa_Strict(ByVal Kol As Integer, ByVal Lin As Integer) As Boolean
            Dim YGname(OBase.ColMaxYll) As Boolean
            Dim strtKol As Integer
            Dim x As Integer
            Dim i As Integer
            Dim j As Integer


            ' Same block start and clipping as TropDeTouVa.
            strtKol = Kol - Kol Mod EcarKren
            If PremKoyll > strtKol Then strtKol = PremKoyll

            ' This version needs room for MyxDeTouVa + 1 earlier columns and does not look at the
            ' content of Kol itself.
            If Kol <= strtKol + Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa Then Return False

            'LES her9at 7lax kaynyn f lkolona bloc bloc
            'YtHdd beha lactivité Ddlilo mngfaddaya khir m'ckinisabile

            '- TOUS LES CREN_ QUI PRECEDENT Kol_ SONT MARQUS COMME OCCUPéS DANS LE TABLO YGname, AINSI TOUS LES K KOL KI7TMAL_
            '.......................................................................................................................
            For x = strtKol To Kol - 1
                With LLcPln(x, Lin)
                    If Not .IdTask = Klsvac.Id_TouVa Then
                        YGname(x) = True
                        For j = 1 To Klsvac.LstVak(.IdTask).NCren - 1
                            YGname(x + j) = True
                        Next j
                    End If
                End With
            Next


            ' The MyxDeTouVa + 1 columns before Kol must all be free and uncovered; any other case
            ' returns False.
            For i = 1 To Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa + 1
                With LLcPln(Kol - i, Lin)
                    If Not .LLibre Or YGname(Kol - i) Then Return False
                End With
            Next
            '..................................................................................................................
            For i = Kol - Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa - 2 To strtKol Step -1
                With LLcPln(i, Lin)
                    If Not .LLibre Or YGname(i) Then Return True
                End With
            Next
            ' An empty run that reaches back to the block start is not reported.
            Return False
            '..................................................................................................................

        End Function


#End Region

    End Class

End Module
