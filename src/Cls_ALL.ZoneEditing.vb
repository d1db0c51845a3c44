Imports System
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Printing
Imports ListInt = System.Collections.Generic.List(Of Integer)
Imports ListStr = System.Collections.Generic.List(Of String)
Imports ListBool = System.Collections.Generic.List(Of Boolean)
Imports ListClr = System.Collections.Generic.List(Of System.Drawing.Color)

Partial Module OBase
    Partial Public Class Cls_ALL
        ''' <summary>
        ''' Pool of work to share among the lines flagged in DgtLib, over columns PreColOtt to
        ''' DernKoall. It adds each column's requirement and, depending on the display flags, the
        ''' HTGlobal of known tasks already placed on shared lines. It then adds every annex amount
        ''' ComptAnn and removes tasks placed on available non-external cells of the other lines.
        ''' </summary>
        Public Function Cpt_AllReqPourShared() As Integer
            Cpt_AllReqPourShared = 0
            Dim ProchKoal As Integer = ClsBlp.PreColOtt
            Dim DernCol As Integer = DernKoall
            ' A DernKoall outside the range falls back to the last column, so the sum then covers
            ' the whole range.
            If DernCol < ClsBlp.PreColOtt Or DernCol > ClsBlp.DerColOtt Then DernCol = ClsBlp.DerColOtt
            For k = ProchKoal To DernCol
                With ClsGnt.lstGnt(IdGnt_Col(k))
                    ' For ModAVoW columns the mean of max and min is added; Math.Round rounds
                    ' halves to even, so 90 and 61 give 75.5 then 76, while 3 and 2 give 2.5 then
                    ' 2.
                    If .ModAVoW Then
                        'ici on somme la moyenne de tous les gants : NbMinReq Min + NbMaxReq/2
                        Cpt_AllReqPourShared += Round((HMaxReq(k) + HMinReq(k)) / 2)
                    Else
                        ' Otherwise each required entry is resolved by its name NomReq through
                        ' Index_LstVac and its HTGlobal is summed.
                        For i = 0 To .NbrDeReq - 1
                            Cpt_AllReqPourShared += ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(i).NomReq)).HTGlobal
                        Next
                    End If
                End With
            Next
            ' With AfficheCP, planned cells of shared lines that are not DDispo are added;
            ' Id_TouVa cells carry no task and are skipped here and in the later passes.
            If AfficheCP Then
                For i = 0 To LiDAllMax - 1
                    If DgtLib(i) Then
                        For j = ProchKoal To DernCol
                            With LLcPln(j, i)
                                'CP mais pas connu : ici il faut les prendre en compte
                                If .Planif And Not .DDispo Then
                                    If .IdTask <> ClsVac.Id_TouVa Then Cpt_AllReqPourShared += ClsVac.lstVac(.IdTask).HTGlobal
                                End If
                            End With
                        Next
                    End If
                Next
            End If
            ' With AffichExt, planned external cells are added; a planned cell that is both
            ' external and not DDispo counts twice when both flags are set.
            If AffichExt Then
                For i = 0 To LiDAllMax - 1
                    If DgtLib(i) Then
                        For j = ProchKoal To DernCol
                            With LLcPln(j, i)
                                If .Planif And .Externe Then
                                    If .IdTask <> ClsVac.Id_TouVa Then Cpt_AllReqPourShared += ClsVac.lstVac(.IdTask).HTGlobal
                                End If
                            End With
                        Next
                    End If
                Next
            End If
            ' Annex amounts count for every planned cell of shared lines, whatever the display
            ' flags and even when IdTask is Id_TouVa.
            For i = 0 To LiDAllMax - 1
                If DgtLib(i) Then
                    For j = ProchKoal To DernCol
                        With LLcPln(j, i)
                            'ici il faut rajouter les affectations ANNEXES
                            If .Planif And .ComptAnn <> 0 Then Cpt_AllReqPourShared += .ComptAnn
                        End With
                    Next
                End If
            Next
            ' Lines outside DgtLib give back their available, non-external placed tasks, which are
            ' subtracted from the pool.
            For i = 0 To LiDAllMax - 1
                If Not DgtLib(i) Then
                    For j = ProchKoal To DernCol
                        With LLcPln(j, i)
                            If .Planif And .DDispo And Not .Externe Then
                                'ici il faut retirer les VoW qui d anciennes affectations
                                If .IdTask <> ClsVac.Id_TouVa Then Cpt_AllReqPourShared -= ClsVac.lstVac(.IdTask).HTGlobal
                            End If
                        End With
                    Next
                End If
            Next
        End Function
        ''' <summary>
        ''' Integer share per shared line: the pool divided by the number of DgtLib lines, or 0 when
        ''' there are none, which also avoids a division by zero. The Double quotient is converted
        ''' with banker's rounding, so 1000 over 3 lines gives 333.
        ''' </summary>
        Public Function Cpt_Shared() As Integer
            Cpt_Shared = 0
            For i = 0 To LiDAllMax - 1
                If DgtLib(i) Then Cpt_Shared += 1
            Next
            If Cpt_Shared > 0 Then Return Cpt_AllReqPourShared() / Cpt_Shared Else Return 0
        End Function
        ''' <summary>
        ''' Linear estimate: each line's CptReturn is scaled by the fraction of the range up to
        ''' DernKoall, then the ComptT difference from DernKoall to DerColOtt is added. With
        ''' PreColOtt 0, DerColOtt 9 and DernKoall 4, a CptReturn of 600 gives 5/10 × 600 = 300 plus
        ''' that difference. An empty range leaves the counters untouched.
        ''' </summary>
        Public Sub CptVisOtt_EstCptLinear()
            If ClsBlp.DerColOtt >= ClsBlp.PreColOtt Then
                ' Clears Zérotage and the shared mode; ModLinear itself is not set here.
                Zérotage = False : ModShared = False
                For i = 0 To LiDAllMax - 1
                    CptVisOtt(i) = (DernKoall - ClsBlp.PreColOtt + 1) / (ClsBlp.DerColOtt - ClsBlp.PreColOtt + 1) * CptReturn(i)
                    CptVisOtt(i) += LLcPln(ClsBlp.DerColOtt, i).ComptT - LLcPln(DernKoall, i).ComptT
                Next
            End If
        End Sub
        ''' <summary>
        ''' Shared estimate: every line gets the same Cpt_Shared value, computed once before the
        ''' loop, plus its own ComptT difference between DerColOtt and DernKoall.
        ''' </summary>
        Public Sub CptVisOtt_EstCptShared()
            Zérotage = False : ModLinear = False
            Dim CptShared As Integer = Cpt_Shared()
            For i = 0 To LiDAllMax - 1
                CptVisOtt(i) = CptShared + (LLcPln(ClsBlp.DerColOtt, i).ComptT - LLcPln(DernKoall, i).ComptT)
            Next
        End Sub
        ''' <summary>
        ''' Restores every counter from CptReturn and clears all three mode flags.
        ''' </summary>
        Public Sub CptVisOtt_Return()
            ModLinear = False : ModShared = False : Zérotage = False
            For i = 0 To LiDAllMax - 1 : CptVisOtt(i) = CptReturn(i) : Next
        End Sub
        ''' <summary>
        ''' True when the line's counter equals CompOttAll converted to minutes, e.g. 7 h 30 gives
        ''' 450.
        ''' </summary>
        Public Function VisOtt_isCompOtt(ByVal Lin As Integer) As Boolean
            Return CptVisOtt(Lin) = ClsDgt.lstDgt(IdDgt_Lin(Lin)).CompOttAll.hr * 60 + ClsDgt.lstDgt(IdDgt_Lin(Lin)).CompOttAll.mn
        End Function
        ''' <summary>
        ''' Sets both CptVisOtt and CptReturn, so a later CptVisOtt_Return keeps this value.
        ''' </summary>
        Public Sub CptVisOtt_EstCompOtt(ByVal Lin As Integer)
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                CptVisOtt(Lin) = .CompOttAll.hr * 60 + .CompOttAll.mn
                CptReturn(Lin) = CptVisOtt(Lin)
            End With
        End Sub
        ''' <summary>
        ''' Zérotage ends True only when every line's counter equals its ComptT difference from the
        ''' column before PreColOtt to DerColOtt. After the first mismatch the guard skips the
        ''' remaining comparisons, and with no lines it stays True.
        ''' </summary>
        Public Sub ZérotagEst()
            Zérotage = True
            For i = 0 To LiDAllMax - 1
                If Zérotage Then Zérotage = (CptVisOtt(i) = LLcPln(ClsBlp.DerColOtt, i).ComptT - LLcPln(ClsBlp.PreColOtt - 1, i).ComptT)
            Next
        End Sub
        ''' <summary>
        ''' Copies LstPrs into CopLst in order, mapping each negative id to Id_TouVa; CopLst is
        ''' cleared first, so the caller's list object is refilled, not replaced.
        ''' </summary>
        Private Sub IniKol_ParLst(ByRef CopLst As ListInt, ByVal LstPrs As ListInt)
            CopLst.Clear()
            For i = 0 To LstPrs.Count - 1
                If LstPrs(i) < 0 Then
                    CopLst.Add(ClsVac.Id_TouVa)
                Else
                    CopLst.Add(LstPrs(i))
                End If
            Next
        End Sub
        ''' <summary>
        ''' True as soon as any line's entry has VacApt(No).AcqPourPln set; False when there are no
        ''' lines.
        ''' </summary>
        Public Function PEC_VacApt(ByVal No As Integer) As Boolean
            For i = 0 To LiDAllMax - 1
                If ClsDgt.lstDgt(IdDgt_Lin(i)).VacApt(No).AcqPourPln Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' True when ReadyForReset holds and either ReturnToBack is set or BackIsReady is not.
        ''' </summary>
        Public Function ZoneSelect_Only() As Boolean
            Return (ReturnToBack Or (Not BackIsReady)) And ReadyForReset
        End Function
        ''' <summary>
        ''' First column whose JrsPln date has the same day, month and year, time of day ignored; -1
        ''' when no column from 0 to ColMaxAll matches.
        ''' </summary>
        Private Function ColonneDuJour(ByVal CeJour As Date) As Integer
            Dim Rst As Integer = -1
            For i = 0 To ColMaxAll
                If (JrsPln(i).Day = CeJour.Day) And (JrsPln(i).Month = CeJour.Month) And (JrsPln(i).Year = CeJour.Year) Then
                    Rst = i : Exit For
                End If
            Next
            ColonneDuJour = Rst
        End Function
        '———————————————————————————————————————————————————————————————————
        ' Purpose       : 	Return la lgne Lin_Dgt correspondant au digitrice Dgt passé en arg.
        '———————————————————————————————————————————————————————————————————
        Public Function Lin_DgtAll(ByRef RefDgt As Stc_Dgt) As Integer
            ' Returns the first line whose IdDgt_Lin equals RefDgt.IdLst, or -1; Lin_DgtZon does
            ' the same over the zone lines IdDgt_Linz.
            Lin_DgtAll = -1
            For i = 0 To LiDAllMax - 1 : If IdDgt_Lin(i) = RefDgt.IdLst Then Return i
            Next
        End Function
        Public Function Lin_DgtZon(ByRef RefDgt As Stc_Dgt) As Integer
            Lin_DgtZon = -1
            For i = 0 To LidZonMax - 1 : If IdDgt_Linz(i) = RefDgt.IdLst Then Return i
            Next
        End Function
        ''' <summary>
        ''' On shared lines within the selection, removes the task from cells that are LLibre and
        ''' DDispo but not Forced; forced cells keep theirs.
        ''' </summary>
        Private Sub PREPAZON_LLcPln()
            For Lin = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then
                    For Col = PremKoall To DernKoall
                        With LLcPln(Col, Lin)
                            If .LLibre And .DDispo And Not .Forced Then .IdTask = ClsVac.Id_TouVa
                        End With
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Element-by-element comparison, so order matters: {1,2} and {2,1} differ, and different
        ''' counts return False at once.
        ''' </summary>
        Private Function ListEgales(ByRef Prs1 As ListInt, ByRef Prs2 As ListInt) As Boolean
            If Prs1.Count = Prs2.Count Then
                For i = 0 To Prs1.Count - 1
                    If Prs1(i) <> Prs2(i) Then Return False
                Next
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Compares with surrounding spaces trimmed and case kept; a Nothing list gives False.
        ''' </summary>
        Private Function EltDejaVu(ByRef LstNom As ListStr, ByVal Nom As String) As Boolean
            EltDejaVu = False
            If LstNom IsNot Nothing Then
                For Each Inom As String In LstNom
                    If String.Equals(Inom.Trim(" "), Nom.Trim(" ")) Then Return True
                Next
            End If
        End Function
        ''' <summary>
        ''' Reads a file in the layout of Enregistrer_Prod into the shared lines over
        ''' PreColOtt..DerColOtt. Each record is the byte length of Stc_Prod, and NbrLu is the file
        ''' length divided by it.
        ''' </summary>
        Public Sub Import_Prod(ByVal Nom_Fipln As String)
            Dim DimProdTxt As Integer : Dim NumFic As Integer
            Dim NbrLu As Integer : Dim Index As Integer
            Dim P_CurProd_Ttl As Stc_Prod = Nothing : P_CurProd_Ttl.Init()
            Dim MessTask As String
            Dim LstMessTask As ListStr = New ListStr
            Dim CptMessTask As Integer = 0
            Nom_Fipln = Nom_Fipln.Trim(" ")
            DimProdTxt = Len(P_CurProd_Ttl)
            If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
                NbrLu = FileLen(Nom_Fipln) / DimProdTxt : NumFic = FreeFile() : Index = 1
                FileOpen(NumFic, Nom_Fipln, OpenMode.Binary, , , DimProdTxt)
                Dim CptTouVa As Integer = 0
                ' Records run line by line, then column by column. Record Index starts at byte
                ' 1+(Index-1)×length, so with a 40-byte record the third starts at byte 81.
                For Lin = 0 To LiDAllMax - 1
                    If DgtLib(Lin) Then
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            With LLcPln(Col, Lin)
                                ' Cells past the end of the file are emptied to Id_TouVa.
                                If Index <= NbrLu Then
                                    FileGet(NumFic, P_CurProd_Ttl, 1 + (Index - 1) * DimProdTxt)
                                    ' Only planned cells take the record; unplanned cells are
                                    ' emptied.
                                    If .Planif Then
                                        MessTask = LLcPln(Col, Lin).InitParProd(P_CurProd_Ttl)
                                        'Ici on sendort la bug de /n dans l appel de sub import_pro. donc on le controle...
                                        If MessTask <> "Wellknown" And CptMessTask < 9 Then
                                            If Not EltDejaVu(LstMessTask, MessTask) Then
                                                Message_TâcheUnknown(MessTask)
                                                CptMessTask += 1
                                                LstMessTask.Add(MessTask)
                                            End If
                                        End If
                                        'suppression des udels qui n ont pas de TaskPourPłn
                                        If .IdTask <> ClsVac.Id_TouVa Then
                                            ' A task id past the end of lstVac is replaced by
                                            ' Id_TouVa and counted for one summary message after
                                            ' the loop.
                                            If .IdTask > ClsVac.lstVac.Count - 1 Then
                                                .IdTask = ClsVac.Id_TouVa : CptTouVa += 1
                                            End If
                                        End If
                                    Else
                                        LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa
                                    End If
                                Else
                                    LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa
                                End If
                            End With
                            Index += 1
                        Next
                    Else
                        ' Non-shared lines still consume their records, which keeps Index aligned
                        ' with the file layout.
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            Index += 1
                        Next
                    End If
                Next
                If CptTouVa > 0 Then Message_MisaTouVa(CptTouVa)
                '---------------------------------------------------------
                'Just Ubt Zone
                '---------------------------------------------------------
                ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
                LstMessTask.Clear()
            End If
            FileClose(NumFic)
        End Sub
        ''' <summary>
        ''' Same reading as Import_Prod, but only cells inside PremKoall..DernKoall change. Records
        ''' for other columns are still read and advance Index, so the selection takes the records
        ''' saved for the same columns. Each line's selection is then refreshed before the summary
        ''' and ContrôlZon.
        ''' </summary>
        Public Sub Import_SubProd(ByVal Nom_Fipln As String)
            Dim DimProdTxt As Integer
            Dim NbrLu As Integer
            Dim NumFic As Integer
            Dim Index As Integer
            Dim P_CurProd_Ttl As Stc_Prod = Nothing : P_CurProd_Ttl.Init()
            Dim MessTask As String
            Dim LstMessTask As ListStr = New ListStr
            Dim CptMessTask As Integer = 0
            Nom_Fipln = Nom_Fipln.Trim(" ")
            DimProdTxt = Len(P_CurProd_Ttl)
            NumFic = FreeFile()
            If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
                NbrLu = FileLen(Nom_Fipln) / DimProdTxt
                FileOpen(NumFic, Nom_Fipln, OpenMode.Binary, , , DimProdTxt)
                Index = 1 : Dim CptTouVa As Integer = 0
                For Lin = 0 To LiDAllMax - 1
                    If DgtLib(Lin) Then
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            With LLcPln(Col, Lin)
                                If Index <= NbrLu Then
                                    FileGet(NumFic, P_CurProd_Ttl, 1 + (Index - 1) * DimProdTxt)
                                    If Col >= PremKoall And Col <= DernKoall Then
                                        If .Planif Then
                                            MessTask = LLcPln(Col, Lin).InitParProd(P_CurProd_Ttl)
                                            'Ici on sendort la bug de /n dans l appel de sub import_pro. donc on le controle...
                                            If MessTask <> "Wellknown" And CptMessTask < 9 Then
                                                If Not EltDejaVu(LstMessTask, MessTask) Then
                                                    Message_TâcheUnknown(MessTask)
                                                    CptMessTask += 1
                                                    LstMessTask.Add(MessTask)
                                                End If
                                            End If
                                            'suppression des udels qui n ont pas de TaskPourPłn
                                            If .IdTask <> ClsVac.Id_TouVa Then
                                                If .IdTask > ClsVac.lstVac.Count - 1 Then
                                                    .IdTask = ClsVac.Id_TouVa : CptTouVa += 1
                                                End If
                                            End If
                                        Else
                                            .IdTask = ClsVac.Id_TouVa
                                        End If
                                    End If
                                Else
                                    ' Past the file end only selected cells are emptied.
                                    If Col >= PremKoall And Col <= DernKoall Then .IdTask = ClsVac.Id_TouVa
                                End If
                            End With
                            Index += 1
                        Next
                    Else
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            Index += 1
                        Next
                    End If
                Next
                LstMessTask.Clear()
                ' Refreshes the selection on every line, shared or not.
                For i = 0 To LiDAllMax - 1
                    Rafraichir_LinZon(PremKoall, DernKoall, i)
                Next
                If CptTouVa > 0 Then Message_MisaTouVa(CptTouVa)
                '---------------------------------------------------------
                'Just Ubt Zone
                '---------------------------------------------------------
                ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            End If
            FileClose(NumFic)
        End Sub
        ''' <summary>
        ''' Captures the selection into Copie_Zone, indexed by column offset from PremKoall and by
        ''' line. NbrColZone holds the last offset (width minus one) and NbrColZonAnt the previous
        ''' one, which Echanger_ZoneSelect relies on.
        ''' </summary>
        Public Sub Copier_ZoneSelect()
            ' Bounds are inclusive: a selection 10..13 gives offsets 0..3, and lines run
            ' 0..LiDAllMax.
            ReDim Copie_Zone(DernKoall - PremKoall, LiDAllMax) : NbrColZonAnt = NbrColZone : NbrColZone = DernKoall - PremKoall
            For Lin = 0 To LiDAllMax - 1
                For Col = 0 To NbrColZone
                    With LLcPln(PremKoall + Col, Lin)
                        ' Unplanned cells are stored reset, as are blocked, forced or forced
                        ' external cells when SaufBloqued, SaufForced or SaufExternes is set, so a
                        ' paste writes them as empty.
                        If Not .Planif Or (.LLibre = False And SaufBloqued) Or (.Forced And Not .Externe And SaufForced) Or (.Externe And .Forced And SaufExternes) Then
                            Copie_Zone(Col, Lin).Reset()
                        Else
                            Copie_Zone(Col, Lin).InitParLLc(LLcPln(PremKoall + Col, Lin))
                        End If
                    End With
                Next
            Next
        End Sub
        ''' <summary>
        ''' Same capture as Copier_ZoneSelect, but each captured source cell is then cleared with
        ''' ResetAll; excluded cells stay in place.
        ''' </summary>
        Public Sub Couper_ZoneSelect()
            ReDim Copie_Zone(DernKoall - PremKoall, LiDAllMax) : NbrColZonAnt = NbrColZone : NbrColZone = DernKoall - PremKoall
            For Lin = 0 To LiDAllMax - 1
                For Col = 0 To NbrColZone
                    With LLcPln(PremKoall + Col, Lin)
                        If Not .Planif Or (.LLibre = False And SaufBloqued) Or (.Forced And Not .Externe And SaufForced) Or (.Externe And .Forced And SaufExternes) Then
                            Copie_Zone(Col, Lin).Reset()
                        Else
                            Copie_Zone(Col, Lin).InitParLLc(LLcPln(PremKoall + Col, Lin))
                            LLcPln(PremKoall + Col, Lin).ResetAll()
                        End If
                    End With
                Next
            Next
            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        End Sub
        ''' <summary>
        ''' Pastes Copie_Zone at PremKoall, so Copier or Couper must have filled it first. The width
        ''' is cut to the selection: with NbrColZone 6 and a selection 10..13, 10+6 exceeds 13 and
        ''' only offsets 0..3 are pasted. Only planned cells of shared lines receive data.
        ''' </summary>
        Public Sub Coller_ZoneSelect()
            Dim NbrCol As Integer
            If PremKoall + NbrColZone > DernKoall Then
                NbrCol = DernKoall - PremKoall
            Else
                NbrCol = NbrColZone
            End If
            For Lin = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then
                    For Col = 0 To NbrCol
                        With LLcPln(PremKoall + Col, Lin)
                            If .Planif Then .InitParLLt(Copie_Zone(Col, Lin))
                        End With
                    Next
                End If
            Next
            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        End Sub
        ''' <summary>
        ''' Swaps buffer and selection. The old buffer is cloned, Copier_ZoneSelect captures the
        ''' selection and moves the old width into NbrColZonAnt, then the clone is pasted over the
        ''' smaller width. Capturing after pasting would copy the pasted data back.
        ''' </summary>
        Public Sub Echanger_ZoneSelect()
            Dim NbrCol As Integer : Dim TempCopie_Zone As Stc_LLt(,)
            ReDim TempCopie_Zone(NbrColZonAnt, LiDAllMax)
            TempCopie_Zone = Copie_Zone.Clone()
            Copier_ZoneSelect()
            If NbrColZone > NbrColZonAnt Then NbrCol = NbrColZonAnt Else NbrCol = NbrColZone
            For Lin = 0 To LiDAllMax - 1
                If DgtLib(Lin) Then
                    For Col = 0 To NbrCol
                        With LLcPln(PremKoall + Col, Lin)
                            If .Planif Then .InitParLLt(TempCopie_Zone(Col, Lin))
                        End With
                    Next
                End If
            Next
            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        End Sub
        ''' <summary>
        ''' Writes the grid to a new file as fixed-length records, line by line over
        ''' PreColOtt..DerColOtt, in the order both imports read. An existing file is not
        ''' overwritten, and an open failure shows the exception text and writes nothing.
        ''' </summary>
        Public Sub Enregistrer_Prod(ByVal NomProd As String)
            Dim LngElt As Integer : Dim NumFic As Integer : Dim Index As Integer
            Dim P_CurProd_Etd As Stc_Prod = Nothing : Dim P_SuivLLc As Stc_LLc : Dim Enr_Etat_Ok As Boolean = True
            P_CurProd_Etd.Init() : P_SuivLLc.ResetAll()
            LngElt = Len(P_CurProd_Etd) : NumFic = FreeFile()
            If Not My.Computer.FileSystem.FileExists(NomProd.Trim(" ")) Then
                Try : FileOpen(NumFic, NomProd.Trim(" "), OpenMode.Binary, , , LngElt)
                Catch Ex As Exception : Enr_Etat_Ok = False : Call MonDial_Ok(Copie_Cancelled_Txt, Ex.Message, "", Ico_Finger)
                End Try
                If Enr_Etat_Ok Then
                    Index = 1
                    For Lin = 0 To LiDAllMax - 1
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            P_CurProd_Etd.InitParLLc(LLcPln(Col, Lin))
                            FilePut(NumFic, P_CurProd_Etd, 1 + (Index - 1) * LngElt) : Index += 1
                        Next
                    Next
                    'completer le fichier de produc
                    For Lin = LiDAllMax To 20 Step 1
                        ' Padding: lines LiDAllMax through 20 get records of a reset cell, so 15
                        ' lines and 10 columns give 150 + 60 = 210 records; beyond 20 lines
                        ' nothing is added.
                        For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                            P_CurProd_Etd.InitParLLc(P_SuivLLc)
                            FilePut(NumFic, P_CurProd_Etd, 1 + (Index - 1) * LngElt) : Index += 1
                        Next
                    Next
                    FileClose(NumFic)
                    ' Opens FormIMP through Form_AIN when absent, then refreshes it with the new
                    ' file name.
                    If FormIMP Is Nothing Then Call Form_AIN.Ouvrir_FormIMP(0)
                    If FormIMP IsNot Nothing Then FormIMP.Rafraichir(NomProd.Trim(" "))
                End If
            Else
                Call MonDial_Ok(Copie_Cancelled_Txt, Il_Existe_Déjà_un_Fichier_Txt, "", Ico_Finger)
            End If
        End Sub
        ''' <summary>
        ''' True only while SolutEnCours is set and Col falls in one of the inclusive ranges paired
        ''' by index in PremKoallBack and DernKoallBack; otherwise the function's default False is
        ''' returned.
        ''' </summary>
        Public Function InTheSolEnCours(ByVal Col As Integer) As Boolean
            If SolutEnCours Then
                If PremKoallBack IsNot Nothing Then
                    For i = 0 To PremKoallBack.Count - 1
                        If Col >= PremKoallBack(i) And Col <= DernKoallBack(i) Then Return True
                    Next
                End If
            End If
        End Function
        ''' <summary>
        ''' SolutEnCours is set first because InTheSolEnCours answers False without it. Available
        ''' cells inside a solution range then take the task from ISol.KolPln at the same column and
        ''' line.
        ''' </summary>
        Public Sub Import_Sol(ByRef ISol As Stc_Sol)
            SolutEnCours = True
            For Lin = 0 To LiDAllMax - 1
                For Col = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                    If LLcPln(Col, Lin).DDispo Then If InTheSolEnCours(Col) Then LLcPln(Col, Lin).IdTask = ISol.KolPln(Col, Lin)
                Next
            Next
        End Sub
        ''' <summary>
        ''' Empties every line's cells in the selection, with no check of DgtLib, Planif or Forced.
        ''' </summary>
        Public Sub Effacer_ZoneSelect()
            For Lin = 0 To LiDAllMax - 1
                For Col = PremKoall To DernKoall
                    LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa
                Next
            Next
        End Sub
        ''' <summary>
        ''' Builds LLcPln lines from the week pages. For each lstDgt entry, its row on the page is
        ''' looked up on Monday columns and reused for the days after. Each entry found at least
        ''' once gets the next line, so entries never found leave no gap.
        ''' </summary>
        Public Sub TabInitParPln()
            Dim CptLin As Integer = 0
            Dim Numlin As Integer
            For Each EltDgtAll As Stc_Dgt In ClsDgt.lstDgt
                Dim DgtTrouvé As Boolean = False
                For NCol = 0 To ColMaxAll
                    'la démaarche consiste a rechercher pour chaque jour de la semaine la page blc du dgt : Dgt.GetPageBlcByDay i
                    'puis la ligne Lin : Clstab.search
                    If JrsPln(NCol).DayOfWeek = DayOfWeek.Monday Then Numlin = ClsBlp.TabBlc(IndexOtt(NCol)).Contient(EltDgtAll)
                    If Numlin > -1 Then
                        LLcPln(NCol, CptLin).Planif = True
                        ClsBlp.TabBlc(IndexOtt(NCol)).TabCll(IndexJour(NCol), Numlin).InitParLLc(LLcPln(NCol, CptLin))
                        DgtTrouvé = True
                    End If
                Next
                If DgtTrouvé Then CptLin += 1
            Next
        End Sub
        ''' <summary>
        ''' Empties all solution-search state, creating each list when it is Nothing and otherwise
        ''' clearing it in place, so the same list object remains.
        ''' </summary>
        Private Sub INIT_BackSol()
            '--------------------------------------------------------------------------
            'Purpose : Remettre à zéro les solutions possibles  <BackSol>
            '--------------------------------------------------------------------------
            If LstSol Is Nothing Then LstSol = New List(Of Stc_Sol) Else LstSol.Clear()
            If LstBackSol Is Nothing Then LstBackSol = New List(Of List(Of Stc_Sol)) Else LstBackSol.Clear()
            If NumDeBackSol Is Nothing Then NumDeBackSol = New List(Of Long) Else NumDeBackSol.Clear()
            If NivDeProfBack Is Nothing Then NivDeProfBack = New List(Of Integer) Else NivDeProfBack.Clear()
            If PremKoallBack Is Nothing Then PremKoallBack = New List(Of Integer) Else PremKoallBack.Clear()
            If DernKoallBack Is Nothing Then DernKoallBack = New List(Of Integer) Else DernKoallBack.Clear()
            If BackLib Is Nothing Then BackLib = New List(Of Stc_Lib) Else BackLib.Clear()
            ' One pair of flag lists per line.
            For i = 0 To LiDAllMax - 1
                If BloqLin_LibSol(i) Is Nothing Then BloqLin_LibSol(i) = New ListBool Else BloqLin_LibSol(i).Clear()
                If DgtLib_Sol(i) Is Nothing Then DgtLib_Sol(i) = New ListBool Else DgtLib_Sol(i).Clear()
            Next
            If FreeCell_LockSol Is Nothing Then FreeCell_LockSol = New ListBool Else FreeCell_LockSol.Clear()
            If FullCell_LockSol Is Nothing Then FullCell_LockSol = New ListBool Else FullCell_LockSol.Clear()
            If MessagEndQuest Is Nothing Then MessagEndQuest = New ListStr Else MessagEndQuest.Clear()
            If BColorEndQuest Is Nothing Then BColorEndQuest = New ListClr Else BColorEndQuest.Clear()
            If FColorEndQuest Is Nothing Then FColorEndQuest = New ListClr Else FColorEndQuest.Clear()
        End Sub
        ''' <summary>
        ''' Resets the free cells of one line over the inclusive column range; other cells are left
        ''' as they are.
        ''' </summary>
        Public Sub LignATouVa(ByVal ColDeb As Integer, ByVal colFin As Integer, ByVal Lin As Integer)
            For Col = ColDeb To colFin
                If LLcPln(Col, Lin).LLibre Then LLcPln(Col, Lin).ResetLibre()
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds a line's free cells from each column's page table, looking up the entry's row
        ''' per column. When the row is found, the cell is initialised from that table cell and
        ''' marked planned. A Lin outside 0..LiDAllMax-1 is ignored.
        ''' </summary>
        Public Sub MisEnLignAll(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer)
            If Lin >= 0 And Lin < LiDAllMax Then
                Dim CurCol As Integer
                For Col = ColDeb To ColFin
                    If LLcPln(Col, Lin).LLibre Then
                        With ClsBlp.TabBlc(IndexOtt(Col))
                            CurCol = .Contient(ClsDgt.lstDgt(IdDgt_Lin(Lin)))
                        End With
                        If CurCol > -1 Then
                            LLcPln(Col, Lin).Init(ClsBlp.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), CurCol), Col, Lin)
                            LLcPln(Col, Lin).Planif = True
                        End If
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Zone column with the same calendar day as planning column ColTab, found with DateDiff in
        ''' days; -1 when none matches.
        ''' </summary>
        Public Function ColZon(ByVal ColTab As Integer) As Integer
            'Purpose  : retourner le n° de col d'une ligne de la planification dans une ligne du planif
            'donc le N° de col de la ligne planif de dgtZon dont la date est identique à celle de la ligne Planif
            'cette procédure est utilisé pour la fonction FirstLinOfDgt
            For i = 0 To ColMaxZon
                If DateDiff(DateInterval.Day, JrsZon(i), JrsPln(ColTab)) = 0 Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Zone line of the entry on planning line LinTab; without a match the loop ends and the
        ''' Integer default 0 is returned.
        ''' </summary>
        Public Function LinZon(ByVal LinTab As Integer) As Integer
            For i = 0 To LidZonMax - 1
                If IdDgt_Linz(i) = IdDgt_Lin(LinTab) Then Return i
            Next
        End Function
        ''' <summary>
        ''' True when the entry has a planning line; Dgt_EstZonifié asks the same of the zone lines.
        ''' </summary>
        Public Function Dgt_EstPlanifié(ByRef EltDgt As Stc_Dgt) As Boolean
            For Lin = 0 To LiDAllMax - 1
                If EltDgt.IdLst = IdDgt_Lin(Lin) Then Return True
            Next
            Return False
        End Function
        Public Function Dgt_EstZonifié(ByRef EltDgt As Stc_Dgt) As Boolean
            For Lin = 0 To LidZonMax - 1
                If EltDgt.IdLst = IdDgt_Linz(Lin) Then Return True
            Next
            Return False
        End Function
    End Class

End Module
