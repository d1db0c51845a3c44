' Enumerates, by recursive backtracking, the ways of filling the LiDAllMax rows of one column with
' IDs from PrsPln, leaving any row empty with ClsVac.Id_TouVa. KolQuest and KolQuestDeep load the
' shared buffers BasePrs and ResuPrs, shuffle them and pick a search variant. That choice depends
' on DoublonPrs, so INIT_DoublonPrs must run before them. The _AD variants drop repeated results
' through the KolLstEnNomb set. The plain variants stop on StopCombi; the Deep variants stop when
' MaxElapsed passes, test more conditions, and keep VacAdispo and StatOfTask matched to the
' current path. The counter functions subtract ComptT values at column bounds or sum ComptAnn
' through the display flags.
Imports System
Imports System.Collections.Generic
Imports System.Numerics
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Linq
Imports System.ComponentModel    'Utilisé par la classe BackgroundWorker

Partial Module OBase

    Partial Public Class Cls_ALL


        'utilisé par KolOver... pour BackgroundWorker

        'Variables locales aux Colles :


#Region "ALGO KoLL && Approches Classes"

        ''' <summary>
        ''' Base holds the IDs still to place, and Resu holds one entry per row already decided, so
        ''' Resu.Count is the next row to fill. Example with LiDAllMax = 2, Base = {A, B}, a group
        ''' without ModAVoW and every cell eligible: only {A, B} and {B, A} are recorded. The
        ''' branches that leave a row as Id_TouVa keep an ID unplaced, so they fail LimInfOK.
        ''' </summary>
        Private Sub KolOverAll_AD(ByVal col As Integer, _
                               ByRef Base As List(Of Integer), _
                               ByRef Resu As List(Of Integer), _
                               ByRef ResuLst As List(Of List(Of Integer)))
            'KOLMB !!
            'Appel récursif. 
            'KolOver_AD essaye de planifier toutes les Personnes non planifiées.
            'Objectif: optenir toutes les Colles possibles pour les Personnes dispo.
            'Variantes croissantes: déborder, bloquer, affecter à qq tours.
            'Avec Doublons : on essaye de produire tous les possibilités.

            If StopCombi Or StopReChe Then Return

            ' A group with ModAVoW accepts a leftover Base whose size lies in
            ' FacultatiMin..FacultatiMax. Any other group needs every ID placed.
            Dim LimInfOK As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    LimInfOK = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    LimInfOK = Base.Count = 0
                End If
            End With

            ' A full Resu with an acceptable leftover is a complete combination. A full Resu with
            ' too many leftovers falls to the Else branch, where the row loop is empty and
            ' LimInfOK is false, so that path simply ends.
            If LimInfOK And Resu.Count = LiDAllMax Then
                'Voici la dernière Prs. dans la base, solution probable ! (la dernière chance)

                Dim aResu = New List(Of Integer)
                ' The result is copied through IniKol_ParLst, so the Resu shared with the caller
                ' can keep being edited during backtracking.
                IniKol_ParLst(aResu, Resu)
                ' When Base holds the same ID twice, swapping the two copies gives the same row
                ' list by a different path. The BigInteger key from KolEnNomb lets such a repeat
                ' be thrown away.
                Dim KolEnN As BigInteger = KolEnNomb(aResu)
                If KolLstEnNomb.Contains(KolEnN) Then
                    aResu.Clear()
                Else
                    ResuLst.Add(aResu)
                    KolLstEnNomb.Add(KolEnN)

                    ' Progress is reported at most about once every 200 ms. Report_Elapsed holds
                    ' the next time a report is allowed.
                    If ChronoAllQuest.ElapsedMilliseconds > Report_Elapsed Then
                        Report_Elapsed = ChronoAllQuest.ElapsedMilliseconds + 200
                        TacheDeFond.ReportProgress(0)
                    End If

                    CombiFound = ResuLst.Count
                    ' The search ends at the LimDeCombParKoll cap. In ModeDeepA it ends after the
                    ' first new combination.
                    If CombiFound = LimDeCombParKoll Then StopCombi = True
                    If My_Settings_ModeDeepA Then StopCombi = True
                    ' Ctrl+Alt stops the search. The busy loop waits for the keys to be released,
                    ' so the same press is not read again by a later search.
                    If CTRL_ALT() Then
                        StopCombi = True
                        While CTRL_ALT() : End While
                    End If
                End If
            Else
                'Pas possible de faire tous les tours, recherche incomplète.
                Dim aBase As New List(Of Integer)
                ' Working copies are used because Base and Resu belong to the caller. aBase stays
                ' index-aligned with Base, so Base(P) names the same ID that is removed from and
                ' reinserted into aBase.
                aBase.AddRange(Base)
                Dim aResu As New List(Of Integer)
                aResu.AddRange(Resu)
                ' In each pass, aResu holds Resu plus one Id_TouVa per row skipped so far. An
                ' appended ID therefore lands at index Ott.
                For Ott = Resu.Count To LiDAllMax - 1
                    For P = 0 To Base.Count - 1

                        Dim OptionOK As Boolean = False
                        ' A cell takes Base(P) only if it is free, available, not forced and
                        ' planned. It also needs TaskEstAcq or no CRespect, and the ID's HTGlobal
                        ' plus the cell's ComptAnn must stay within LLcMaxMns. VB And does not
                        ' short-circuit, so SanFiltre is always evaluated.
                        With LLcPln(col, Ott)
                            If .LLibre And .DDispo And Not .Forced And .Planif Then
                                If TaskEstAcq(Base(P), Ott) Or Not .CRespect Then
                                    If ClsVac.lstVac(Base(P)).HTGlobal + .ComptAnn <= .LLcMaxMns Then
                                        ' Reads the same row in column col + 1, so LLcPln must
                                        ' have a column after col. If that neighbour cell is not
                                        ' available and planned, an ID whose Deborde flag is set
                                        ' is refused.
                                        If LLcPln(col + 1, Ott).DDispo And LLcPln(col + 1, Ott).Planif Then
                                            OptionOK = .SanFiltre(Base(P))
                                        Else
                                            OptionOK = .SanFiltre(Base(P)) And _
                                                       Not ClsVac.lstVac(Base(P)).Deborde
                                        End If
                                    End If
                                End If
                            End If
                        End With

                        If OptionOK Then
                            aResu.Add(Base(P))
                            ' After the recursive call, the ID is removed from aResu and put back
                            ' at index P in aBase. This leaves both lists as they were, ready for
                            ' the next candidate P.
                            aBase.RemoveAt(P)
                            KolOverAll_AD(col, aBase, aResu, ResuLst)
                            aResu.RemoveAt(aResu.Count - 1)    'Clean !
                            aBase.Insert(P, Base(P))
                        End If
                    Next
                    ' Marks this row as Id_TouVa and moves on. Later rows then try every candidate
                    ' with this row left empty.
                    aResu.Add(ClsVac.Id_TouVa)
                Next
                ' After the loop, every row from Resu.Count onward is Id_TouVa. This call records
                ' the combination where the remaining Base stays unplaced, provided the group
                ' allows that leftover.
                If LimInfOK Then KolOverAll_AD(col, aBase, aResu, ResuLst)
                aBase.Clear()
                aResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Pads Base with LiDAllMax − PrsPln(Col).Count entries of Id_TouVa. Example: 5 IDs and
        ''' LiDAllMax = 8 add 3. It adds nothing when PrsPln already has LiDAllMax or more entries,
        ''' and it ignores how many items Base already holds.
        ''' </summary>
        Public Sub Complétion_Base(Col As Integer, ByRef Base As List(Of Integer))
            For i = PrsPln(Col).Count + 1 To LiDAllMax
                Base.Add(ClsVac.Id_TouVa)
            Next
        End Sub

        ''' <summary>
        ''' Walks the same tree as KolOverAll_AD, but ignores StopCombi and LimDeCombParKoll. It
        ''' runs until the tree is exhausted or MaxElapsed is passed. Each candidate must also pass
        ''' TouKolDeep_VAD or TouKolDeep_LIT.
        ''' </summary>
        Private Sub KolOverAll_Deep_AD(ByVal col As Integer, _
                               ByRef Base As List(Of Integer), _
                               ByRef Resu As List(Of Integer), _
                               ByRef ResuLst As List(Of List(Of Integer)))
            'KOLMB !!
            'Appel récursif. 
            'KolOver_AD essaye de planifier toutes les Personnes non planifiées.
            'Objectif: optenir toutes les Colles possibles pour les Personnes dispo.
            'Variantes croissantes: déborder, bloquer, affecter à qq tours.
            'Avec Doublons : on essaye de produire tous les possibilités.

            KolOverBreak = ChronoAllQuest.ElapsedMilliseconds > MaxElapsed
            ' KolOverBreak is recomputed on every call. Once the deadline passes, all pending
            ' frames return as soon as they recurse.
            If KolOverBreak Or StopReChe Then Return

            Dim LimInfOK As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    LimInfOK = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    LimInfOK = Base.Count = 0
                End If
            End With

            If LimInfOK And Resu.Count = LiDAllMax Then
                'Voici la dernière Prs. dans la base, solution probable ! (la dernière chance)
                If Not TropDeTouVaDeep(col, Resu) And LastDay_IsSatAndUniWeek(col, Resu) And ComptColOk_r_MinHebDeep(col, Resu) Then
                    Dim aResu = New List(Of Integer)
                    IniKol_ParLst(aResu, Resu)
                    Dim KolEnN As BigInteger = KolEnNomb(aResu)
                    If KolLstEnNomb.Contains(KolEnN) Then
                        aResu.Clear()
                    Else
                        ResuLst.Add(aResu)
                        KolLstEnNomb.Add(KolEnN)
                        CombiFound = ResuLst.Count
                    End If

                End If
            Else
                'Pas possible de faire tous les tours, recherche incomplète.
                Dim aBase As New List(Of Integer)
                aBase.AddRange(Base)
                Dim aResu As New List(Of Integer)
                aResu.AddRange(Resu)
                For Ott = Resu.Count To LiDAllMax - 1
                    For P = 0 To Base.Count - 1

                        Dim OptionOK As Boolean = False
                        With LLcPln(col, Ott)
                            If .LLibre And .DDispo And Not .Forced And .Planif Then
                                If TaskEstAcq(Base(P), Ott) Or Not .CRespect Then
                                    If ClsVac.lstVac(Base(P)).HTGlobal + .ComptAnn <= .LLcMaxMns Then
                                        If LLcPln(col + 1, Ott).DDispo And LLcPln(col + 1, Ott).Planif Then
                                            ' My_Settings_OptaVAD selects which per-cell test is
                                            ' combined with SanFiltre. The same selection applies
                                            ' in the branch where the next column is not open, and
                                            ' that branch first refuses IDs with Deborde set.
                                            If My_Settings_OptaVAD Then
                                                OptionOK = TouKolDeep_VAD(col, Ott, Base(P)) And _
                                                           .SanFiltre(Base(P))
                                            Else
                                                OptionOK = TouKolDeep_LIT(col, Ott, Base(P)) And _
                                                           .SanFiltre(Base(P))
                                            End If
                                        Else
                                            If Not ClsVac.lstVac(Base(P)).Deborde Then
                                                If My_Settings_OptaVAD Then
                                                    OptionOK = TouKolDeep_VAD(col, Ott, Base(P)) And _
                                                               .SanFiltre(Base(P))
                                                Else
                                                    OptionOK = TouKolDeep_LIT(col, Ott, Base(P)) And _
                                                               .SanFiltre(Base(P))
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End With

                        If OptionOK Then
                            ' VacAdispo and StatOfTask are changed before recursing and restored
                            ' after, so the deeper tests see the counts of the current partial
                            ' path only. Any new exit placed between these pairs would leave the
                            ' counters off.
                            If My_Settings_OptaVAD Then
                                VacAdispo(Ott, Base(P)) -= 1
                            End If
                            If RespectQuotas Then StatOfTask(Base(P)) += 1
                            aResu.Add(Base(P))
                            aBase.RemoveAt(P)
                            KolOverAll_Deep_AD(col, aBase, aResu, ResuLst)
                            aResu.RemoveAt(aResu.Count - 1)    'Clean !
                            aBase.Insert(P, Base(P))
                            If My_Settings_OptaVAD Then
                                VacAdispo(Ott, Base(P)) += 1
                            End If
                            If RespectQuotas Then StatOfTask(Base(P)) -= 1
                        End If
                    Next
                    aResu.Add(ClsVac.Id_TouVa)
                Next
                ' Records the combination with every remaining row set to Id_TouVa, under the same
                ' leftover rule as KolOverAll_AD.
                If LimInfOK Then KolOverAll_Deep_AD(col, aBase, aResu, ResuLst)
                aBase.Clear()
                aResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Same search and eligibility test as KolOverAll_AD, without the KolLstEnNomb check.
        ''' KolQuest uses it only when the column has no repeated ID, and then each search path
        ''' yields a distinct row list.
        ''' </summary>
        Private Sub KolOverAll_SD(ByVal col As Integer, _
                               ByRef Base As List(Of Integer), _
                               ByRef Resu As List(Of Integer), _
                               ByRef ResuLst As List(Of List(Of Integer)))
            'KOLMB !!
            'Appel récursif. 
            'KolOver_AD essaye de planifier toutes les Personnes non planifiées.
            'Objectif: optenir toutes les Colles possibles pour les Personnes dispo.
            'Variantes croissantes: déborder, bloquer, affecter à qq tours.
            'Sans Doublons: On s'arrête dès qu'une solution a été trouvée

            If StopCombi Or StopReChe Then Return

            Dim LimInfOK As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    LimInfOK = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    LimInfOK = Base.Count = 0
                End If
            End With

            If LimInfOK And Resu.Count = LiDAllMax Then
                'Voici la dernière Prs. dans la base, solution probable ! (la dernière chance)

                Dim aResu = New List(Of Integer)
                IniKol_ParLst(aResu, Resu)
                ' Added directly, with no repeat check, because distinct IDs make each complete
                ' list unique.
                ResuLst.Add(aResu)

                If ChronoAllQuest.ElapsedMilliseconds > Report_Elapsed Then
                    Report_Elapsed = ChronoAllQuest.ElapsedMilliseconds + 200
                    TacheDeFond.ReportProgress(0)
                End If

                CombiFound = ResuLst.Count
                If CombiFound = LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepA Then StopCombi = True
                If CTRL_ALT() Then
                    StopCombi = True
                    While CTRL_ALT() : End While
                End If
            Else
                'Pas possible de faire tous les tours, recherche incomplète.
                Dim aBase As New List(Of Integer)
                aBase.AddRange(Base)
                Dim aResu As New List(Of Integer)
                aResu.AddRange(Resu)
                For Ott = Resu.Count To LiDAllMax - 1
                    For P = 0 To Base.Count - 1

                        Dim OptionOK As Boolean = False
                        With LLcPln(col, Ott)
                            If .LLibre And .DDispo And .Planif And Not .Forced Then
                                If TaskEstAcq(Base(P), Ott) Or Not .CRespect Then
                                    If ClsVac.lstVac(Base(P)).HTGlobal + .ComptAnn <= .LLcMaxMns Then
                                        If LLcPln(col + 1, Ott).DDispo And LLcPln(col + 1, Ott).Planif Then
                                            OptionOK = .SanFiltre(Base(P))
                                        Else
                                            OptionOK = .SanFiltre(Base(P)) And _
                                                       Not ClsVac.lstVac(Base(P)).Deborde
                                        End If
                                    End If
                                End If
                            End If
                        End With

                        If OptionOK Then
                            aResu.Add(Base(P))
                            aBase.RemoveAt(P)
                            KolOverAll_SD(col, aBase, aResu, ResuLst)
                            aResu.RemoveAt(aResu.Count - 1)    'Clean !
                            aBase.Insert(P, Base(P))
                        End If
                    Next
                    aResu.Add(ClsVac.Id_TouVa)
                Next
                If LimInfOK Then KolOverAll_SD(col, aBase, aResu, ResuLst)
                aBase.Clear()
                aResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Deep search without the repeat check. It is used by KolQuestDeep when the column holds
        ''' no repeated ID. Timeout, extra acceptance tests and counter bookkeeping match
        ''' KolOverAll_Deep_AD.
        ''' </summary>
        Private Sub KolOverAll_Deep_SD(ByVal col As Integer, _
                               ByRef Base As List(Of Integer), _
                               ByRef Resu As List(Of Integer), _
                               ByRef ResuLst As List(Of List(Of Integer)))
            'KOLMB !!
            'Appel récursif. 
            'KolOver_AD essaye de planifier toutes les Personnes non planifiées.
            'Objectif: optenir toutes les Colles possibles pour les Personnes dispo.
            'Variantes croissantes: déborder, bloquer, affecter à qq tours.
            'Sans Doublons: On s'arrête dès qu'une solution a été trouvée

            KolOverBreak = ChronoAllQuest.ElapsedMilliseconds > MaxElapsed
            If KolOverBreak Or StopReChe Then Return

            Dim LimInfOK As Boolean
            With ClsGnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    LimInfOK = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    LimInfOK = Base.Count = 0
                End If
            End With

            If LimInfOK And Resu.Count = LiDAllMax Then
                'Voici la dernière Prs. dans la base, solution probable ! (la dernière chance)
                If Not TropDeTouVaDeep(col, Resu) And LastDay_IsSatAndUniWeek(col, Resu) And ComptColOk_r_MinHebDeep(col, Resu) Then
                    ' The copy keeps the stored result independent of the Resu list that
                    ' backtracking keeps changing.
                    Dim aResu = New List(Of Integer)
                    IniKol_ParLst(aResu, Resu)
                    ResuLst.Add(aResu)
                    CombiFound = ResuLst.Count
                End If
            Else
                'Pas possible de faire tous les tours, recherche incomplète.
                Dim aBase As New List(Of Integer)
                aBase.AddRange(Base)
                Dim aResu As New List(Of Integer)
                aResu.AddRange(Resu)
                For Ott = Resu.Count To LiDAllMax - 1
                    For P = 0 To Base.Count - 1

                        Dim OptionOK As Boolean = False
                        With LLcPln(col, Ott)
                            If .LLibre And .DDispo And Not .Forced And .Planif Then
                                If TaskEstAcq(Base(P), Ott) Or Not .CRespect Then
                                    If ClsVac.lstVac(Base(P)).HTGlobal + .ComptAnn <= .LLcMaxMns Then
                                        If LLcPln(col + 1, Ott).DDispo And LLcPln(col + 1, Ott).Planif Then
                                            If My_Settings_OptaVAD Then
                                                OptionOK = TouKolDeep_VAD(col, Ott, Base(P)) And _
                                                           .SanFiltre(Base(P))
                                            Else
                                                OptionOK = TouKolDeep_LIT(col, Ott, Base(P)) And _
                                                           .SanFiltre(Base(P))
                                            End If
                                        Else
                                            If Not ClsVac.lstVac(Base(P)).Deborde Then
                                                If My_Settings_OptaVAD Then
                                                    OptionOK = TouKolDeep_VAD(col, Ott, Base(P)) And _
                                                               .SanFiltre(Base(P))
                                                Else
                                                    OptionOK = TouKolDeep_LIT(col, Ott, Base(P)) And _
                                                               .SanFiltre(Base(P))
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End With

                        If OptionOK Then
                            If My_Settings_OptaVAD Then
                                VacAdispo(Ott, Base(P)) -= 1
                            End If
                            If RespectQuotas Then StatOfTask(Base(P)) += 1
                            aResu.Add(Base(P))
                            aBase.RemoveAt(P)
                            KolOverAll_Deep_SD(col, aBase, aResu, ResuLst)
                            aResu.RemoveAt(aResu.Count - 1)    'Clean !
                            aBase.Insert(P, Base(P))
                            If My_Settings_OptaVAD Then
                                VacAdispo(Ott, Base(P)) += 1
                            End If
                            If RespectQuotas Then StatOfTask(Base(P)) -= 1
                        End If
                    Next
                    aResu.Add(ClsVac.Id_TouVa)
                Next
                If LimInfOK Then KolOverAll_Deep_SD(col, aBase, aResu, ResuLst)
                aBase.Clear()
                aResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Checks each element against every later one, on a copy so that PrsPln(Col) is untouched.
        ''' Example: {3, 5, 3} returns True on the first pass. An empty or single-element list
        ''' returns False.
        ''' </summary>
        Public Function Doublon_PrsPln(Col As Integer) As Boolean
            'Teste si une même Prs est planifiée deux fois dans la colonne Col
            Dim aPrsPln As New List(Of Integer)
            aPrsPln.AddRange(PrsPln(Col))
            While aPrsPln.Count > 0
                For p = 1 To aPrsPln.Count - 1
                    If aPrsPln(0) = aPrsPln(p) Then Return True
                Next
                aPrsPln.RemoveAt(0)
            End While
            Return False
        End Function

        Public Sub INIT_DoublonPrs()
            ' Caches one flag per planned column from PremKoall to DernKoall. KolQuest and
            ' KolQuestDeep read these flags to pick the _AD or _SD search.
            For col = PremKoall To DernKoall
                DoublonPrs(col) = Doublon_PrsPln(col)
            Next
        End Sub

        ''' <summary>
        ''' Lists of Touillo_Seuil items or fewer stay in order. Longer lists are rebuilt in PrsMix
        ''' by repeatedly taking a random remaining item. Int(Count * Rnd()) lies in 0..Count−1
        ''' because Rnd returns values in [0, 1). The loop bound is fixed at the start, so every
        ''' item moves once.
        ''' </summary>
        Public Sub TouilloPrsPln(ByRef Base As List(Of Integer))
            'MIX pour aérer
            If Base.Count > Touillo_Seuil Then
                PrsMix.Clear()
                Dim p As Integer
                For i = 0 To Base.Count - 1
                    p = Int(Base.Count() * Rnd())
                    PrsMix.Add(Base(p))
                    Base.RemoveAt(p)
                Next
                Base.Clear()
                Base.AddRange(PrsMix)
            End If
        End Sub

        ''' <summary>
        ''' Moves at most TouilloMax + 1 randomly chosen lists to the front, then appends the rest
        ''' in their old order. Example: 10 lists and TouilloMax = 3 give 4 random picks and 6 in
        ''' place. The inner lists are moved as references. An empty Base gives Max = −1, and
        ''' nothing happens.
        ''' </summary>
        Public Sub TouilloDesKol(ByRef Base As List(Of List(Of Integer)))
            Randomize()
            DesKolMix.Clear()
            Dim K As Integer
            Dim Max As Integer = Base.Count - 1
            If Max > TouilloMax Then Max = TouilloMax
            For N = 0 To Max
                K = Int(Base.Count() * Rnd())
                DesKolMix.Add(Base(K))
                Base.RemoveAt(K)
            Next
            If Base.Count > 0 Then DesKolMix.AddRange(Base)
            Base.Clear()
            Base.AddRange(DesKolMix)
        End Sub

        ''' <summary>
        ''' Counts the rows of the column whose cell has Planif set.
        ''' </summary>
        Public Function NbrDe_DgtPlanif(Col As Integer) As Integer
            Dim Rslt As Integer = 0
            For Ott = 0 To LiDAllMax - 1
                If LLcPln(Col, Ott).Planif Then Rslt += 1
            Next
            Return Rslt
        End Function

        ''' <summary>
        ''' StopCombi is not cleared here. If it is already true on entry, the search returns at
        ''' once and the column is reported as blocked.
        ''' </summary>
        Private Sub KolQuest(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))

            ' BasePrs and ResuPrs are shared buffers that the search reads ByRef, so they are
            ' reset before each column.
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))

            ResuPrs.Clear()
            KolLst.Clear()


            ' Shuffling changes which combinations are found first. This matters when
            ' LimDeCombParKoll or a key press cuts the search short.
            Randomize()
            TouilloPrsPln(BasePrs)


            Report_Elapsed = ChronoAllQuest.ElapsedMilliseconds + 200
            TacheDeFond.ReportProgress(0)

            ' The dedup set is cleared only for the _AD variant, since the _SD variant never uses
            ' it.
            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverAll_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverAll_SD(col, BasePrs, ResuPrs, KolLst)
            End If


            ' ColBloquée is only ever set to True here, never reset.
            If KolLst.Count = 0 Then ColBloquée = True

            ' The popup appears only when the search stopped early, at least one combination
            ' exists, and the mode is not ModeDeepA. When the stop came from reaching the cap, the
            ' counter is refreshed first.
            If StopCombi And Not ColBloquée And Not My_Settings_ModeDeepA Then
                If KolLst.Count = LimDeCombParKoll Then
                    'je force l'actualisation du compteur, puisqu'il y a peut-être une Option SubQuest en cours:
                    TacheDeFond.ReportProgress(0)
                End If
                MonDial_PopUp(LBase.Titre_StopCombi_Txt, Message_StopCombi(col), "", Ico_Combi, 2)
            Else

            End If
        End Sub

        ''' <summary>
        ''' Moves the deep-search deadline to My_Settings_SpeedADeep ms from now. It acts only in
        ''' ModeDeepA while a task runs, so a running search picks up a changed budget at its next
        ''' call.
        ''' </summary>
        Public Sub INIT_MaxElapsed()
            If My_Settings_ModeDeepA And TachEnCours Then
                MaxElapsed = ChronoAllQuest.ElapsedMilliseconds + My_Settings_SpeedADeep
            End If
        End Sub

        ''' <summary>
        ''' Keeps N random lists when there are more than N; otherwise the list is left unchanged.
        ''' Example: 7 results and N = 3 leave 3 random ones, in the order they were drawn.
        ''' </summary>
        Public Sub SelectCombiDeep(N As Integer, ByRef KolLst As List(Of List(Of Integer)))
            If KolLst.Count > N Then
                CombisSelect.Clear()
                Dim K As Integer
                For i = 0 To N - 1
                    K = Int(KolLst.Count() * Rnd())
                    CombisSelect.Add(KolLst(K))
                    KolLst.RemoveAt(K)
                Next
                KolLst.Clear()
                KolLst.AddRange(CombisSelect)
            End If
        End Sub

        ''' <summary>
        ''' Runs the deep search for one column within a time budget, then reduces the results to a
        ''' few random combinations. CombiFound reports how many remain.
        ''' </summary>
        Private Sub KolQuestDeep(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))
            'Modif v.135 : le temps maxi est lu à chaque itération, pour permettre un changement de valeur.

            Dim N As Integer = 1
            CombiFound = 0
            KolLst.Clear()  '---------------------------------------    Init

            ' Progress is reported as a linear function of col, and only when more than one column
            ' is being planned.
            If DernKoall > PremKoall Then _
               TacheDeFond.ReportProgress(ProefA * col + ProefB)

            ResuPrs.Clear()
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))

            Randomize()
            TouilloPrsPln(BasePrs)

            ' KolOverBreak is reset and a fresh deadline is set, so a timeout from the previous
            ' column does not end this search.
            KolOverBreak = False
            MaxElapsed = ChronoAllQuest.ElapsedMilliseconds + My_Settings_SpeedADeep

            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverAll_Deep_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverAll_Deep_SD(col, BasePrs, ResuPrs, KolLst)
            End If

            If KolLst.Count > 10 Then N = 2 + Int(3 * Rnd())

            ' The number of combinations kept grows with the column's position: 2 up to TiersZone,
            ' 3 up to DeuxTiersZone, 4 beyond.
            If col > DeuxTiersZone Then
                N = 4
            ElseIf col > TiersZone Then
                N = 3
            Else
                N = 2
            End If

            SelectCombiDeep(N, KolLst)

            CombiFound = KolLst.Count

        End Sub

        ''' <summary>
        ''' Subtracts the ComptT at the column before the range from the ComptT at its last column.
        ''' The range is PreColRet..DerColRet when CyclePart is set, otherwise
        ''' ClsBlp.PreColOtt..DerColOtt. Example: 40 at the last column and 25 before the first give
        ''' 15. The first column must be at least 1.
        ''' </summary>
        Public Function ComptAttribués(CyclePart As Boolean, lin As Integer) As Integer
            If CyclePart Then
                Return LLcPln(DerColRet, lin).ComptT - LLcPln(PreColRet - 1, lin).ComptT
            Else
                With ClsBlp
                    Return LLcPln(.DerColOtt, lin).ComptT - LLcPln(.PreColOtt - 1, lin).ComptT
                End With
            End If
        End Function

        ''' <summary>
        ''' Removes the PremKoall..DernKoall part from the attributed count, then adds that span's
        ''' fixed and annex count from CptFixe_SurZon.
        ''' </summary>
        Public Function Cpt_AttOtt_ExSol(CyclePart As Boolean, Lin As Integer) As Integer
            Return ComptAttribués(CyclePart, Lin) - EcarDeCpt_SurZon(Lin) + CptFixe_SurZon(Lin)
        End Function

        ''' <summary>
        ''' Sums ComptAnn over the LLcZon cells PremZoll..DernZoll of the line. Any AffichOpt other
        ''' than 0, 1 or 2 returns 0.
        ''' </summary>
        Public Function Cpt_Annexes_verZ(lin As Integer, AffichOpt As Integer) As Integer
            'Cette méthode est utilisée pour afficher les Cp en positif (Alertes ou ESt)
            'La méthode Cpt_Annexes ci-dessous est utilisée par KolOkRéduit, en mode Hors-Klasses.

            Dim cpt As Integer = 0
            Select Case AffichOpt

                Case 0  'Affichage de l'alerte, en mode BASE et en mode GST
                    For Ott As Integer = PremZoll To DernZoll
                        With LLcZon(Ott, lin)
                            ' And binds tighter than Or. A cell counts if it is unavailable and
                            ' AfficheCP is set, external and AffichExt is set, or available and
                            ' not external.
                            If AfficheCP And Not .DDispo _
                            Or AffichExt And .Externe _
                            Or .DDispo And Not .Externe Then cpt += .ComptAnn
                        End With
                    Next

                Case 1  'Affichage de l'alerte, en mode CP
                    For Ott As Integer = PremZoll To DernZoll
                        With LLcZon(Ott, lin)
                            If Not .DDispo Then cpt += .ComptAnn
                        End With
                    Next

                Case 2  'Affichage de l'alerte, en mode EXT
                    For Ott As Integer = PremZoll To DernZoll
                        With LLcZon(Ott, lin)
                            If .Externe Then cpt += .ComptAnn
                        End With
                    Next
            End Select

            Return cpt
        End Function

        ''' <summary>
        ''' Sums ComptAnn over the line's LLcPln cells, using the same three-way filter as
        ''' Cpt_Annexes_verZ, across the column range chosen by ChoixZone. A ChoixZone outside 0..6
        ''' returns 0.
        ''' </summary>
        Public Function Cpt_Annexes(lin As Integer, ChoixZone As Integer) As Integer
            'Synthèse des Compteurs Annexes (extérieurs ou CP). Inclue HTReports.
            'Evalue la somme des Cp à/hors de la Zone à optimiser.
            'Cette méthode est utilisée pour obtenir le résultat en positif
            'si RespectQuotas, utilisé par KolOk_Réduit.
            'Ne pas confondre avec Cpt_Annexes_verZ; qui lui récupère les données dans LLcZon.
            'Elle sert au calcul de l'alerte d'affichage et aux Statistiques. Positif.
            Dim cpt As Integer = 0

            Dim PreCol As Integer = PreColRet
            Dim DerCol As Integer = DerColRet
            ' The loop runs once, or twice when a restricted-zone case has no partial cycle. Then
            ' ChoixZone is rewritten to its fallback (1→2, 4→5, 6→0) and the Select is evaluated
            ' again.
            While True
                Select Case ChoixZone
                    Case 0 'On recherche les Cp de la Zone Entière
                        For col = PreCol To DerCol
                            With LLcPln(col, lin)
                                If AfficheCP And Not .DDispo _
                                Or AffichExt And .Externe _
                                Or .DDispo And Not .Externe Then cpt += .ComptAnn
                            End With
                        Next

                    Case 1  'On recherche les Cp de la Zone Restreinte
                        If CyclePartiel Then
                            For col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                                With LLcPln(col, lin)
                                    If AfficheCP And Not .DDispo _
                                    Or AffichExt And .Externe _
                                    Or .DDispo And Not .Externe Then cpt += .ComptAnn
                                End With
                            Next
                        Else : ChoixZone = 2 : Continue While 'Ce cas ne peut pas avoir lieu
                        End If


                    Case 2  'On recherche les Cp des classes concernées par la planif.
                        For col = PremKoall To DernKoall
                            With LLcPln(col, lin)
                                If AfficheCP And Not .DDispo _
                                Or AffichExt And .Externe _
                                Or .DDispo And Not .Externe Then cpt += .ComptAnn
                            End With
                        Next

                    Case 3  'On recherche les Cp de la Zone Entière + Classes concernées
                        ' Case 3 covers the PreColRet..DerColRet zone minus the columns
                        ' PremKoall..DernKoall, split into the parts before and after that span.
                        For col = PreColRet To PremKoall - 1
                            With LLcPln(col, lin)
                                If AfficheCP And Not .DDispo _
                                Or AffichExt And .Externe _
                                Or .DDispo And Not .Externe Then cpt += .ComptAnn
                            End With
                        Next
                        For col = DernKoall + 1 To DerColRet
                            With LLcPln(col, lin)
                                If AfficheCP And Not .DDispo _
                                Or AffichExt And .Externe _
                                Or .DDispo And Not .Externe Then cpt += .ComptAnn
                            End With
                        Next

                    Case 4  'On recherche les Cp de la Zone Restreinte + Classes concernées
                        If CyclePartiel Then
                            For col = ClsBlp.PreColOtt To PremKoall - 1
                                With LLcPln(col, lin)
                                    If AfficheCP And Not .DDispo _
                                    Or AffichExt And .Externe _
                                    Or .DDispo And Not .Externe Then cpt += .ComptAnn
                                End With
                            Next
                            For col = DernKoall + 1 To ClsBlp.DerColOtt
                                With LLcPln(col, lin)
                                    If AfficheCP And Not .DDispo _
                                    Or AffichExt And .Externe _
                                    Or .DDispo And Not .Externe Then cpt += .ComptAnn
                                End With
                            Next
                        Else : ChoixZone = 5 : Continue While
                        End If

                    Case 5 'On recherche les Cp de la Zone Entière
                        For col = PreCol To DerCol
                            With LLcPln(col, lin)
                                If AfficheCP And Not .DDispo _
                                Or AffichExt And .Externe _
                                Or .DDispo And Not .Externe Then cpt += .ComptAnn
                            End With
                        Next

                    Case 6 'On recherche les Cp de la Zone Restreinte, sinon de la Zone Entière
                        If CyclePartiel Then
                            For col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                                With LLcPln(col, lin)
                                    If AfficheCP And Not .DDispo _
                                    Or AffichExt And .Externe _
                                    Or .DDispo And Not .Externe Then cpt += .ComptAnn
                                End With
                            Next
                        Else : ChoixZone = 0 : Continue While
                        End If
                End Select
                Exit While 'sauf 1ière itération. Cf l. ChoixZone = 6 ou  Continue While
            End While

            Return cpt
        End Function

        ''' <summary>
        ''' For each column in PremKoall..DernKoall, adds ComptAnn. It also adds the HTGlobal of the
        ''' cell's IdTask when the cell is not free, forced and not external, or shown as CP or
        ''' external.
        ''' </summary>
        Public Function CptFixe_SurZon(lin As Integer) As Integer
            'Cette méthode est utilisée par Essai Assign, comme Cp global
            'pour synthétiser les infos
            Dim Rslt As Integer = 0
            For col = PremKoall To DernKoall
                With LLcPln(col, lin)
                    Rslt += .ComptAnn
                    If Not .LLibre _
                    Or .Forced And Not .Externe _
                    Or AfficheCP And Not .DDispo _
                    Or AffichExt And .Externe _
                    Then Rslt += ClsVac.lstVac(.IdTask).HTGlobal
                End With
            Next
            Return Rslt
        End Function

        ''' <summary>
        ''' Same difference over the ClsBlp columns as ComptAttribués. With AfficherReport, it adds
        ''' the HTReport of the task just before the range and subtracts that of the task in the
        ''' last column.
        ''' </summary>
        Public Function Cpt_AttOtt(Lin As Integer) As Integer
            'Towards Opt Compteur de Vacations attribuées pendant la dernière opération d'optimisation des colles.
            With ClsBlp
                If My_Settings_AfficherReport Then
                    Return LLcPln(.DerColOtt, Lin).ComptT - _
                          LLcPln(.PreColOtt - 1, Lin).ComptT + _
                          ClsVac.lstVac(LLcPln(.PreColOtt - 1, Lin).IdTask).HTReport - _
                          ClsVac.lstVac(LLcPln(.DerColOtt, Lin).IdTask).HTReport
                Else
                    Return LLcPln(.DerColOtt, Lin).ComptT - LLcPln(.PreColOtt - 1, Lin).ComptT
                End If
            End With
        End Function

        Public Function CptTot_AttOtt() As Integer
            'utilisé en mode cyclique
            Dim Rslt As Integer = 0
            ' Sums Cpt_AttOtt over every row.
            For i = 0 To LiDAllMax - 1
                Rslt += Cpt_AttOtt(i)
            Next
            Return Rslt
        End Function

        ''' <summary>
        ''' Mirrors Cpt_AttOtt, but reads the trial counters CptTry and the tasks of SolTry instead
        ''' of LLcPln.
        ''' </summary>
        Public Function CptTry_AttOtt(Lin As Integer) As Integer
            'Toward Opt Compteur de Vacations attribuées pendant la dernière opération d'optimisation des colles.
            'Appeleée pour évaluer la conformité de proposition d'échanges (dans Les Boutons ExtractList)"
            'CptTry a été rempli par KolDépart_cptTt .... on est après la sol courante
            With ClsBlp
                If My_Settings_AfficherReport Then
                    Return CptTry(.DerColOtt, Lin, 2) - _
                          CptTry(.PreColOtt - 1, Lin, 2) + _
                          ClsVac.lstVac(SolTry.KolPln(.PreColOtt - 1, Lin)).HTReport - _
                          ClsVac.lstVac(SolTry.KolPln(.DerColOtt, Lin)).HTReport
                Else
                    Return CptTry(.DerColOtt, Lin, 2) - _
                          CptTry(.PreColOtt - 1, Lin, 2)
                End If
            End With
        End Function

        ''' <summary>
        ''' PartOnly limits the difference to PremKoall..DernKoall; otherwise the ClsBlp range is
        ''' used.
        ''' </summary>
        Public Function Cpt_AttOtt_SurZon(Lin As Integer, PartOnly As Boolean) As Integer
            'Compteur de Vacations attribuées pendant la dernière opération d'optimisation des colles.
            If PartOnly Then
                Return LLcPln(DernKoall, Lin).ComptT - LLcPln(PremKoall - 1, Lin).ComptT
            Else
                With ClsBlp
                    Return LLcPln(.DerColOtt, Lin).ComptT - LLcPln(.PreColOtt - 1, Lin).ComptT
                End With
            End If
        End Function

        ''' <summary>
        ''' Positive when fewer were attributed than the CptVisOtt reference, negative when more
        ''' were.
        ''' </summary>
        Public Function EcarDe_VisOtt(Lin As Integer) As Integer
            'Compare le Réel ATTRIBUE au référent.
            Return CptVisOtt(Lin) - Cpt_AttOtt(Lin)
        End Function

        Public Function EcarDe_VisOtt_Try(Lin As Integer) As Integer
            'Compare le try ATTRIBUE au référent.
            Return CptVisOtt(Lin) - CptTry_AttOtt(Lin)
        End Function

        ''' <summary>
        ''' Gives the same value as Cpt_AttOtt_SurZon(Lin, True).
        ''' </summary>
        Public Function EcarDeCpt_SurZon(Lin As Integer) As Integer
            'Compteur de Vacations attribuées pendant la dernière opération d'optimisation des colles.
            Return LLcPln(DernKoall, Lin).ComptT - LLcPln(PremKoall - 1, Lin).ComptT
        End Function

        Public Function EcarTotDeCpt_SurZon() As Integer
            'Comptage reservé pour comparaison avec affichage du Débordement pur.
            Dim Rslt As Integer = 0
            ' Sums the per-row PremKoall..DernKoall difference over all rows.
            For Ott = 0 To LiDAllMax - 1
                Rslt += LLcPln(DernKoall, Ott).ComptT - LLcPln(PremKoall - 1, Ott).ComptT
            Next
            Return Rslt
        End Function

#End Region

    End Class

End Module
