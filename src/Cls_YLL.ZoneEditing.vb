' Totals task requirements on the LLcPln grid (columns × lines) and turns them into per-line
' counters in CptVisOtt. The same code edits a selected column range (copy, cut, paste, swap,
' clear) through the shared buffer Copie_Zone, and saves or loads grid contents as production
' files. Per-column bounds from HMaxReq/HMinReq feed the seven-column sums, which Complément
' adjusts for HTReport carried across the span edges, and those sums feed the per-block surplus
' and deficit. Cut, paste, swap and production import end by calling ContrôlZon over
' PreColOtt..DerColOtt, and clearing and both imports repeat each change one JrsParCyc away in the
' cyclic model. Production files are flat runs of fixed-size Stc_Prod records in line-then-column
' order, so saving and importing must walk the grid in that same order.
Option Strict Off
Option Explicit On
Imports System
Imports System.Windows.Forms
Imports System.Numerics

Partial Module OBase
    Partial Public Class Cls_YLL
        ''' <summary>
        ''' Adds the blocked count from VAttrib_BloqSurZon to the zone count for the same line and
        ''' column.
        ''' </summary>
        Public Function VAttrib_HorRech(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
            Return VAttrib_HorZon(Lin, UnVid) + VAttrib_BloqSurZon(Lin, UnVid)
        End Function
        ''' <summary>
        ''' Same sum as VAttrib_HorRech, but the zone part comes from VAttrib_HorZonRet.
        ''' </summary>
        Public Function VAttrib_HorRechRet(ByVal Lin As Integer, ByVal UnVid As Integer) As Integer
            Return VAttrib_HorZonRet(Lin, UnVid) + VAttrib_BloqSurZon(Lin, UnVid)
        End Function
        ''' <summary>
        ''' Returns the requirement left for the DgtLib lines over the PreColOtt..DernKoyll range:
        ''' the gross requirement of those columns minus what is already planned on the other lines.
        ''' Cpt_Shared divides this result among the DgtLib lines.
        ''' </summary>
        Public Function Cpt_AllReqPourShared() As Integer
            Dim CptReq As Integer = 0
            Dim ColA As Integer = ClsByc.PreColOtt
            Dim ColO As Integer = DernKoyll
            Dim SaufCol As Integer
            ' If DernKoyll falls outside the Ott range, the whole range up to DerColOtt is counted
            ' instead.
            If ColO < ClsByc.PreColOtt Or ColO > ClsByc.DerColOtt Then ColO = ClsByc.DerColOtt
            For Col As Integer = ColA To ColO
                With ClsGnt.lstGnt(IdGnt_Col(Col))
                    ' For a ModYVoW column only the bounds are known, so the midpoint of HMaxReq
                    ' and HMinReq is used. Math.Round rounds halves to even: bounds 81 and 50 give
                    ' 65.5, which becomes 66.
                    If .ModYVoW = True Then
                        'Compter 'version 1.02
                        CptReq = CptReq + Math.Round((HMaxReq(Col) + HMinReq(Col)) / 2)
                    Else
                        ' For other columns, every listed requirement counts in full through its
                        ' HTGlobal.
                        SaufCol = .NbrDeReq - 1
                        For NReq As Integer = 0 To SaufCol
                            CptReq = CptReq + ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(NReq).NomReq)).HTGlobal
                        Next
                    End If
                End With
            Next
            For Lin As Integer = 0 To LiDYllMax - 1
                ' Only non-DgtLib lines are subtracted, so work already placed there lowers what
                ' the DgtLib lines must share.
                If Not DgtLib(Lin) Then
                    For Col As Integer = ColA To ColO
                        With LLcPln(Col, Lin)
                            ' Cells holding Id_TouVa, or not Planif, take nothing off the total.
                            If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                                CptReq = CptReq - ClsVac.lstVac(.IdTask).HTGlobal
                            End If
                        End With
                    Next
                End If
            Next
            Return CptReq
        End Function
        ''' <summary>
        ''' Corrects a span total for HTReport carried across its edges. The requirements of the
        ''' column just before PreCol are added, and those of DerCol are subtracted. The column
        ''' before counts only when PreCol is past PreColOtt, or when the model is cyclic and PreCol
        ''' &gt; 0. Example: the previous column carries 60 and DerCol carries 45, so the result is
        ''' +15.
        ''' </summary>
        Public Function Complément(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim Compl As Integer = 0
            Dim SaufDem As Integer
            If (PreCol > ClsByc.PreColOtt) Or (ModèleCyclique And PreCol > 0) Then
                SaufDem = ClsGnt.lstGnt(IdGnt_Col(PreCol - 1)).NbrDeReq - 1
                For NNReq As Integer = 0 To SaufDem
                    Compl = Compl + ClsVac.lstVac(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(PreCol - 1)).PrsReq(NNReq).NomReq)).HTReport
                Next
            End If
            SaufDem = ClsGnt.lstGnt(IdGnt_Col(DerCol)).NbrDeReq - 1
            For NNReq As Integer = 0 To SaufDem
                Compl = Compl - ClsVac.lstVac(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(DerCol)).PrsReq(NNReq).NomReq)).HTReport
            Next
            Return Compl
        End Function
        ''' <summary>
        ''' Gross HTGlobal of every requirement in the seven columns PreCol..PreCol+6 (PreCol 7
        ''' covers 7..13), plus the edge correction from Complément.
        ''' </summary>
        Public Function Cpt_AllReqHebdo(ByVal PreCol As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim DerCol As Integer = PreCol + 7 - 1
            Dim SaufDem As Integer
            For Col As Integer = PreCol To DerCol
                SaufDem = ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                For NNReq As Integer = 0 To SaufDem
                    CptReq = CptReq + ClsVac.lstVac(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(Col)).PrsReq(NNReq).NomReq)).HTGlobal
                Next
            Next
            Return CptReq + Complément(PreCol, DerCol)
        End Function
        ''' <summary>
        ''' Upper bound of the requirement for one column. For a ModYVoW column it keeps the largest
        ''' HTGlobal values and leaves FacultatiMin of them out. Otherwise every requirement counts.
        ''' </summary>
        Public Function HMaxReq(ByVal Col As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim Lets As New List(Of Integer)
            Dim Med As Integer
            Dim Dix As Integer
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                If .ModYVoW = True Then
                    ' Lets holds lstVac indexes, so picked entries can be removed without touching
                    ' the column's own list.
                    For NReq As Integer = 0 To .NbrDeReq - 1
                        Lets.Add(ClsVac.Index_LstVac(.PrsReq(NReq).NomReq))
                    Next
                    ' Takes NbrDeReq − FacultatiMin entries, removing the largest each pass. With
                    ' HTGlobal 30, 50, 20 and FacultatiMin 1, it takes 50 and then 30, for 80. If
                    ' Lets empties first, Med stays 0 and adds nothing.
                    For way As Integer = 1 To .NbrDeReq - .FacultatiMin
                        Med = 0
                        Dix = 0
                        For Invt As Integer = 0 To Lets.Count - 1
                            If ClsVac.lstVac(Lets(Invt)).HTGlobal > Med Then
                                Med = ClsVac.lstVac(Lets(Invt)).HTGlobal
                                Dix = Invt
                            End If
                        Next
                        CptReq = CptReq + Med
                        ' Dix points at the entry just chosen, so the next pass cannot pick it
                        ' again.
                        If Lets.Count > 0 Then Lets.RemoveAt(Dix)
                    Next
                Else
                    For NReq As Integer = 0 To .NbrDeReq - 1
                        CptReq = CptReq + ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(NReq).NomReq)).HTGlobal
                    Next
                End If
            End With
            Return CptReq
        End Function
        ''' <summary>
        ''' Upper bound over the seven columns from PreCol, summed from HMaxReq and then adjusted by
        ''' Complément.
        ''' </summary>
        Public Function Cpt_MaxReqHebdo(ByVal PreCol As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim DerCol As Integer = PreCol + 7 - 1
            For Col As Integer = PreCol To DerCol
                CptReq = CptReq + HMaxReq(Col)
            Next
            Return CptReq + Complément(PreCol, DerCol)
        End Function
        ''' <summary>
        ''' Lower bound of the requirement for one column. It mirrors HMaxReq but keeps the smallest
        ''' HTGlobal values and leaves FacultatiMax of them out.
        ''' </summary>
        Public Function HMinReq(ByVal Col As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim Lets As New List(Of Integer)
            Dim Med As Integer
            Dim Dix As Integer
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                If .ModYVoW = True Then
                    For NReq As Integer = 0 To .NbrDeReq - 1
                        Lets.Add(ClsVac.Index_LstVac(.PrsReq(NReq).NomReq))
                    Next
                    ' With HTGlobal 30, 50, 20 and FacultatiMax 1, it takes 20 and then 30, for
                    ' 50. The start value 10000 is what gets added if Lets has no entry left.
                    For way As Integer = 1 To .NbrDeReq - .FacultatiMax
                        Med = 10000
                        Dix = 0
                        For Invt As Integer = 0 To Lets.Count - 1
                            If ClsVac.lstVac(Lets(Invt)).HTGlobal < Med Then
                                Med = ClsVac.lstVac(Lets(Invt)).HTGlobal
                                Dix = Invt
                            End If
                        Next
                        CptReq = CptReq + Med
                        If Lets.Count > 0 Then Lets.RemoveAt(Dix)
                    Next
                Else
                    For NReq As Integer = 0 To .NbrDeReq - 1
                        CptReq = CptReq + ClsVac.lstVac(ClsVac.Index_LstVac(.PrsReq(NReq).NomReq)).HTGlobal
                    Next
                End If
            End With
            Return CptReq
        End Function
        ''' <summary>
        ''' Lower bound over the seven columns from PreCol, summed from HMinReq and then adjusted by
        ''' Complément.
        ''' </summary>
        Public Function Cpt_MinReqHebdo(ByVal PreCol As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim DerCol As Integer = PreCol + 7 - 1
            For Col As Integer = PreCol To DerCol
                CptReq = CptReq + HMinReq(Col)
            Next
            Return CptReq + Complément(PreCol, DerCol)
        End Function
        ''' <summary>
        ''' Finds the first column whose line-0 cell refers to block IdBloc, and returns the weekly
        ''' maximum starting there. If no column matches, ColSem stays 0 and the week starting at
        ''' column 0 is used.
        ''' </summary>
        Public Function Cpt_MaxReqPourSem(ByVal IdBloc As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim ColSem As Integer = 0
            Dim Col As Integer
            For Col = 0 To ColMaxYll
                If LLcPln(Col, 0).RefCll.IdBlc = IdBloc Then
                    ColSem = Col
                    Exit For
                End If
            Next
            CptReq = Cpt_MaxReqHebdo(ColSem)
            Return CptReq
        End Function
        ''' <summary>
        ''' Same lookup as Cpt_MaxReqPourSem, but returns the weekly minimum.
        ''' </summary>
        Public Function Cpt_MinReqPourSem(ByVal IdBloc As Integer) As Integer
            Dim CptReq As Integer = 0
            Dim ColSem As Integer = 0
            Dim Col As Integer
            For Col = 0 To ColMaxYll
                If LLcPln(Col, 0).RefCll.IdBlc = IdBloc Then
                    ColSem = Col
                    Exit For
                End If
            Next
            CptReq = Cpt_MinReqHebdo(ColSem)
            Return CptReq
        End Function
        ''' <summary>
        ''' Capacity beyond the block's minimum need. The MaxMnsHebdom of each DgtLib line found in
        ''' the block is taken off the weekly minimum, and the sign is flipped. Example: minimum
        ''' 2400 and maxima 1000 + 1000 + 600 give −200 before negation, so the result is 200.
        ''' </summary>
        Public Function Cpt_SurplusPourSem(ByVal IdBloc As Integer) As Integer
            Dim CptReq As Integer = Cpt_MinReqPourSem(IdBloc)
            Dim Index As Integer
            For IMbr As Integer = 0 To LiDYllMax - 1
                If DgtLib(IMbr) Then
                    ' Contient gives the line's position in the block, or −1 when the line is not
                    ' part of it, and such lines add no capacity.
                    Index = ClsByc.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(IdDgt_Lin(IMbr)))
                    If Index > -1 Then
                        CptReq = CptReq - ClsByc.TabBlc(IdBloc).MaxMnsHebdom(Index)
                    End If
                End If
            Next
            Return -CptReq
        End Function
        ''' <summary>
        ''' Weekly maximum of the block minus the MinMnsHebdom of its DgtLib lines. A positive
        ''' result means the maximum need exceeds what their minima cover.
        ''' </summary>
        Public Function Cpt_DeficitPourSem(ByVal IdBloc As Integer) As Integer
            Dim CptReq As Integer = Cpt_MaxReqPourSem(IdBloc)
            Dim Index As Integer
            For IMbr As Integer = 0 To LiDAllMax - 1
                If DgtLib(IMbr) Then
                    Index = ClsByc.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(IdDgt_Lin(IMbr)))
                    If Index > -1 Then
                        CptReq = CptReq - ClsByc.TabBlc(IdBloc).MinMnsHebdom(Index)
                    End If
                End If
            Next
            Return CptReq
        End Function
        ''' <summary>
        ''' Shares the remaining requirement evenly among DgtLib lines, using CInt rounding (500
        ''' over 3 lines gives 167). It returns 0 when no line is DgtLib, so no division by zero
        ''' happens.
        ''' </summary>
        Public Function Cpt_Shared() As Integer
            Dim CptMbr As Integer = 0
            For Mbr As Integer = 0 To LiDYllMax - 1
                If DgtLib(Mbr) Then CptMbr = CptMbr + 1
            Next
            If CptMbr > 0 Then
                Return CInt(Cpt_AllReqPourShared() / CptMbr)
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Projects each line's CptReturn onto the part of the Ott range from PreColOtt to
        ''' DernKoyll. The guard keeps the divisor at least 1.
        ''' </summary>
        Public Sub CptVisOtt_EstCptLinear()
            If ClsByc.DerColOtt >= ClsByc.PreColOtt Then
                ModShared = False
                Zérotage = False
                For Mbr As Integer = 0 To LiDYllMax - 1
                    ' Example: PreColOtt 7, DerColOtt 34 and DernKoyll 20 give 14/28 = 0.5, so a
                    ' CptReturn of 4000 becomes 2000.
                    CptVisOtt(Mbr) = CInt(((DernKoyll - ClsByc.PreColOtt + 1) / (ClsByc.DerColOtt - ClsByc.PreColOtt + 1)) * CptReturn(Mbr))       'V6
                    ' Adds the ComptT growth between DernKoyll and the end of the Ott range to the
                    ' projected share.
                    CptVisOtt(Mbr) = CptVisOtt(Mbr) + LLcPln(ClsByc.DerColOtt, Mbr).ComptT - LLcPln(DernKoyll, Mbr).ComptT 'V6 + delta avec début
                Next
            End If
        End Sub
        ''' <summary>
        ''' Gives every line the same Cpt_Shared share, then adds that line's ComptT growth from
        ''' DernKoyll to DerColOtt. Like the other CptVisOtt setters, it clears the flags of the
        ''' competing modes.
        ''' </summary>
        Public Sub CptVisOtt_EstCptShared()
            'V1.09
            Zérotage = False
            ModLinear = False
            Dim CptShared As Integer = Cpt_Shared()
            For Mbr As Integer = 0 To LiDYllMax - 1
                CptVisOtt(Mbr) = CptShared + LLcPln(ClsByc.DerColOtt, Mbr).ComptT - LLcPln(DernKoyll, Mbr).ComptT
            Next
        End Sub
        ''' <summary>
        ''' Restores each line's counter to its CptReturn value, unscaled.
        ''' </summary>
        Public Sub CptVisOtt_Return()
            'V1.09
            Zérotage = False
            ModLinear = False
            ModShared = False
            For Mbr As Integer = 0 To LiDYllMax - 1
                CptVisOtt(Mbr) = CptReturn(Mbr)
            Next
        End Sub
        ''' <summary>
        ''' True when the line's counter equals its CompOttYll value, read as hr × 60 + mn (hr 2 and
        ''' mn 15 give 135).
        ''' </summary>
        Public Function VisOtt_isCompOtt(ByVal Lin As Integer) As Boolean
            'V1.09
            Return CptVisOtt(Lin) = ClsDgt.lstDgt(IdDgt_Lin(Lin)).CompOttYll.hr * 60 + ClsDgt.lstDgt(IdDgt_Lin(Lin)).CompOttYll.mn
        End Function
        ''' <summary>
        ''' Writes the CompOttYll value into CptReturn as well, so a later CptVisOtt_Return keeps
        ''' it.
        ''' </summary>
        Public Sub CptVisOtt_EstCompOtt(ByVal Lin As Integer)
            'V1.09
            With ClsDgt.lstDgt(IdDgt_Lin(Lin))
                CptVisOtt(Lin) = .CompOttYll.hr * 60 + .CompOttYll.mn
                CptReturn(Lin) = CptVisOtt(Lin)
            End With
        End Sub
        ''' <summary>
        ''' Zérotage ends True only if every line's counter equals its ComptT change over the whole
        ''' Ott range. Once one line differs, the remaining lines are not checked. PreColOtt must be
        ''' at least 1 for the PreColOtt − 1 index.
        ''' </summary>
        Public Sub ZérotagEst()
            Zérotage = True
            For Lin As Integer = 0 To LiDYllMax - 1
                If Zérotage Then
                    Zérotage = Me.CptVisOtt(Lin) = LLcPln(ClsByc.DerColOtt, Lin).ComptT - LLcPln(ClsByc.PreColOtt - 1, Lin).ComptT
                End If
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds CopLst in place from LstPrs in the same order. Any negative entry becomes
        ''' Id_TouVa.
        ''' </summary>
        Public Sub IniKol_ParLst(ByRef CopLst As List(Of Integer), ByVal LstPrs As List(Of Integer))
            CopLst.Clear()
            For NPrs As Integer = 0 To LstPrs.Count - 1
                If LstPrs(NPrs) < 0 Then
                    CopLst.Add(ClsVac.Id_TouVa)
                Else
                    CopLst.Add(LstPrs(NPrs))
                End If
            Next
        End Sub
        ''' <summary>
        ''' True as soon as any line has VacApt(No).AcqPourCyc set. False when none does or when
        ''' there are no lines.
        ''' </summary>
        Public Function PEC_VacApt(ByVal No As Integer) As Boolean
            For Mbr As Integer = 0 To LiDYllMax - 1
                If ClsDgt.lstDgt(IdDgt_Lin(Mbr)).VacApt(No).AcqPourCyc Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Requires ReadyForReset, together with either ReturnToBack or a back that is not ready.
        ''' </summary>
        Public Function ZoneSelect_Only() As Boolean
            Return (ReturnToBack Or Not BackIsReady) And ReadyForReset
        End Function
        ''' <summary>
        ''' Compares only day, month and year, so the time of day is ignored. Returns the first
        ''' matching column, or −1.
        ''' </summary>
        Public Function ColonneDuJour(ByVal CeJour As Date) As Integer
            Dim Col As Integer = -1
            For ICol As Integer = 0 To ColMaxYll
                If JrsPln(ICol).Day = CeJour.Day And JrsPln(ICol).Month = CeJour.Month And JrsPln(ICol).Year = CeJour.Year Then
                    Col = ICol
                    Exit For
                End If
            Next
            Return Col
        End Function
        ''' <summary>
        ''' Grid line showing the entry with RefDgt.IdLst, or −1 if that entry has no line.
        ''' </summary>
        Public Function Lin_DgtYll(ByRef RefDgt As Stc_Dgt) As Integer
            For Lin As Integer = 0 To LiDYllMax - 1
                If IdDgt_Lin(Lin) = RefDgt.IdLst Then
                    Return Lin
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Order matters: the lists are equal only with the same count and the same value at each
        ''' index.
        ''' </summary>
        Public Function ListEgales(ByRef Prs1 As List(Of Integer), ByRef Prs2 As List(Of Integer)) As Boolean
            If Prs1.Count = Prs2.Count Then
                For I1 As Integer = 0 To Prs1.Count - 1
                    If Prs1(I1) <> Prs2(I1) Then Return False
                Next
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Copies the selected columns PremKoyll..DernKoyll into Copie_Zone. ReDim discards the
        ''' previous buffer. NbrColZone is the last index rather than a count: selecting 10..14
        ''' stores 4, meaning 5 columns. The old value moves to NbrColZonAnt for
        ''' Echanger_ZoneSelect.
        ''' </summary>
        Public Sub Copier_ZoneSelect()
            ReDim Copie_Zone(0 To DernKoyll - PremKoyll, 0 To LiDYllMax)
            NbrColZonAnt = NbrColZone
            NbrColZone = DernKoyll - PremKoyll
            For Lin As Integer = 0 To LiDYllMax - 1
                For Col As Integer = 0 To NbrColZone
                    With LLcPln(PremKoyll + Col, Lin)
                        ' And binds tighter than Or, so this reads Not Planif Or (Not LLibre And
                        ' SaufBloqued). Such cells are stored empty.
                        If Not .Planif Or Not .LLibre And SaufBloqued Then
                            Copie_Zone(Col, Lin).Reset()
                        Else
                            Copie_Zone(Col, Lin).InitParLLc(LLcPln(PremKoyll + Col, Lin))
                        End If
                    End With
                Next
            Next
        End Sub
        ''' <summary>
        ''' Like Copier_ZoneSelect, but each copied cell is also cleared with ResetAll, and the Ott
        ''' range is rechecked afterwards.
        ''' </summary>
        Public Sub Couper_ZoneSelect()
            ReDim Copie_Zone(0 To DernKoyll - PremKoyll, 0 To LiDYllMax)
            NbrColZonAnt = NbrColZone
            NbrColZone = DernKoyll - PremKoyll
            For Lin As Integer = 0 To LiDYllMax - 1
                For Col As Integer = 0 To NbrColZone
                    With LLcPln(PremKoyll + Col, Lin)
                        If Not .Planif Or Not .LLibre And SaufBloqued Then
                            Copie_Zone(Col, Lin).Reset()
                        Else
                            Copie_Zone(Col, Lin).InitParLLc(LLcPln(PremKoyll + Col, Lin))
                            LLcPln(PremKoyll + Col, Lin).ResetAll()
                        End If
                    End With
                Next
            Next
            ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
        End Sub
        ''' <summary>
        ''' Pastes Copie_Zone at PremKoyll, limited to the narrower of the copy and the current
        ''' selection. Example: 5 columns copied (NbrColZone 4) into a selection of 20..22 gives
        ''' ColMaxi 2, so 3 columns are pasted.
        ''' </summary>
        Public Sub Coller_ZoneSelect()
            Dim ColMaxi As Integer
            If PremKoyll + NbrColZone > DernKoyll Then
                ColMaxi = DernKoyll - PremKoyll
            Else
                ColMaxi = NbrColZone
            End If
            For Lin As Integer = 0 To LiDYllMax - 1
                ' Only DgtLib lines and Planif cells receive pasted values. Other cells keep their
                ' content.
                If DgtLib(Lin) Then
                    For Col As Integer = 0 To ColMaxi
                        With LLcPln(PremKoyll + Col, Lin)
                            If .Planif Then
                                .InitParLLt(Copie_Zone(Col, Lin))
                            End If
                        End With
                    Next
                End If
            Next
            ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
        End Sub
        ''' <summary>
        ''' Swaps the clipboard with the selection. The old clipboard goes into the selected
        ''' columns, and the selection's previous content becomes the new clipboard.
        ''' </summary>
        Public Sub Echanger_ZoneSelect()
            Dim ColMaxi As Integer
            Dim Jour_Buffer(0 To NbrColZonAnt, 0 To LiDYllMax) As Stc_LLt
            ' The previous Copie_Zone is kept here before Copier_ZoneSelect replaces it through
            ' ReDim. Without this step the old clipboard would be lost.
            Jour_Buffer = CType(Copie_Zone.Clone(), Stc_LLt(,))
            Copier_ZoneSelect()
            ' Writes no more columns than the narrower of the old clipboard (NbrColZonAnt) and the
            ' new selection (NbrColZone).
            If NbrColZone > NbrColZonAnt Then
                ColMaxi = NbrColZonAnt
            Else
                ColMaxi = NbrColZone
            End If
            For Lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(Lin) Then
                    For Col As Integer = 0 To ColMaxi
                        With LLcPln(PremKoyll + Col, Lin)
                            If .Planif Then
                                .InitParLLt(Jour_Buffer(Col, Lin))
                            End If
                        End With
                    Next
                End If
            Next
            ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
        End Sub
        ''' <summary>
        ''' Saves the Ott range as a production file of fixed-size Stc_Prod records. IFic is one
        ''' record's length and is used both as the open's record length and as the position step.
        ''' When the file already exists, the user is told and nothing is written.
        ''' </summary>
        Public Sub Enregistrer_Prod(ByVal NomProd As String)
            Dim FnProd As Integer
            Dim IFic As Integer
            Dim ProdBuf As New Stc_Prod
            Dim VideCarre As New Stc_LLc
            Dim Verdict As Boolean = True
            ProdBuf.Init()
            VideCarre.ResetAll()
            IFic = Len(ProdBuf)
            FnProd = FreeFile()
            ' An existing file is never overwritten; the user is told instead. If the open fails,
            ' nothing is written and the user is shown why.
            If Not My.Computer.FileSystem.FileExists(RepDeProduction & NomProd.Trim(" ")) Then
                Try
                    FileOpen(FnProd, NomProd.Trim(" "), OpenMode.Binary, , , IFic)
                Catch ex As Exception
                    Verdict = False
                    MonDial_Ok(Copie_Cancelled_Txt, ex.Message, "", Ico_Finger)
                End Try
                If Verdict Then
                    Dim CptPrd As Integer = 1
                    For Lin As Integer = 0 To LiDYllMax - 1
                        For Coll As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                            ProdBuf.InitParLLc(LLcPln(Coll, Lin))
                            ' Binary positions start at 1, so record n goes to byte 1 + (n − 1) ×
                            ' IFic, in line-then-column order.
                            FilePut(FnProd, ProdBuf, 1 + (CptPrd - 1) * IFic)
                            CptPrd = CptPrd + 1
                        Next
                    Next
                    For Lin As Integer = LiDYllMax To 20
                        For Coll As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                            ProdBuf.InitParLLc(VideCarre)
                            FilePut(FnProd, ProdBuf, 1 + (CptPrd - 1) * IFic)
                            CptPrd = CptPrd + 1
                        Next
                    Next
                    FileClose(FnProd)
                    ' Opens FormIMP when it is not open yet, then refreshes it with the new file
                    ' name if it now exists.
                    If FormIMP Is Nothing Then
                        Form_AIN.Ouvrir_FormIMP(0)
                    End If
                    If Not (FormIMP Is Nothing) Then FormIMP.Rafraichir(NomProd.Trim(" "))
                End If
            Else
                MonDial_Ok(Copie_Cancelled_Txt, Il_Existe_Déjà_un_Fichier_Txt, "", Ico_Finger)
            End If
        End Sub
        Private Function EltDejaVu(ByRef LstNom As List(Of String), ByVal Nom As String) As Boolean
            If Not LstNom Is Nothing Then
                For Each Itm As String In LstNom
                    If String.Equals(Itm.Trim(" "), Nom.Trim(" ")) Then Return True
                Next
            End If
            Return False
        End Function
        ''' <summary>
        ''' Loads records back in the order Enregistrer_Prod writes them. The record count is the
        ''' file length divided by the record size. Cells past the last record, or not Planif, get
        ''' Id_TouVa. Unknown tasks and out-of-range task ids are reported once at the end.
        ''' </summary>
        Public Sub Import_Prod(ByVal Nom_Fipln As String)
            Dim IFic As Integer
            Dim Nbr_Prod_A_Charger As Integer
            Dim FnProd As Integer
            Dim CptPrdBuf As Integer
            Dim ProdBud As New Stc_Prod
            Dim CeTask As String
            Dim LstTaskInconues As New List(Of String)
            Dim CptTksU As Integer = 0
            Dim CptTouVa As Integer
            ProdBud.Init()
            Nom_Fipln = Nom_Fipln.Trim(" ")
            IFic = Len(ProdBud)
            If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
                FnProd = FreeFile()
                Nbr_Prod_A_Charger = CInt(FileLen(Nom_Fipln) / IFic)

                FileOpen(FnProd, Nom_Fipln, OpenMode.Binary, , , IFic)
                CptPrdBuf = 1
                CptTouVa = 0
                For LinB As Integer = 0 To LiDYllMax - 1
                    If DgtLib(LinB) Then
                        For ColoC As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                            ' The CptPrdBuf ≤ Nbr_Prod_A_Charger check stops reads past the last
                            ' record, so a shorter file leaves the remaining cells as Id_TouVa.
                            If CptPrdBuf <= Nbr_Prod_A_Charger Then
                                FileGet(FnProd, ProdBud, 1 + (CptPrdBuf - 1) * IFic)
                                If LLcPln(ColoC, LinB).Planif Then
                                    CeTask = LLcPln(ColoC, LinB).InitParProd(ProdBud)
                                    ' InitParProd returns "Wellknown" for a recognised task. At
                                    ' most 9 distinct unknown names are reported, and EltDejaVu
                                    ' compares them trimmed so each name is reported only once.
                                    If Not CeTask = "Wellknown" And CptTksU < 9 Then

                                        If Not EltDejaVu(LstTaskInconues, CeTask) Then
                                            Message_TâcheUnknown(CeTask)
                                            CptTksU = CptTksU + 1
                                            LstTaskInconues.Add(CeTask)
                                        End If
                                    End If
                                    'bloquage à tva
                                    With LLcPln(ColoC, LinB) 'VersionVB6.201
                                        If Not .IdTask = ClsVac.Id_TouVa Then
                                            ' A task id beyond the end of lstVac is replaced by
                                            ' Id_TouVa and counted for the summary message.
                                            If .IdTask > ClsVac.lstVac.Count - 1 Then
                                                .IdTask = ClsVac.Id_TouVa
                                                CptTouVa = CptTouVa + 1
                                            End If
                                        End If
                                    End With
                                Else : LLcPln(ColoC, LinB).IdTask = ClsVac.Id_TouVa
                                End If
                            Else : LLcPln(ColoC, LinB).IdTask = ClsVac.Id_TouVa
                            End If
                            If ModèleCyclique Then
                                ' In the cyclic model the imported cell is also copied one cycle
                                ' earlier and one cycle later, when those columns exist.
                                If ColoC - JrsParCyc >= 0 Then LLcPln(ColoC - JrsParCyc, LinB).Init_PourImport(LLcPln(ColoC, LinB))
                                If ColoC + JrsParCyc <= ColMaxYll Then LLcPln(ColoC + JrsParCyc, LinB).Init_PourImport(LLcPln(ColoC, LinB))
                            End If
                            CptPrdBuf = CptPrdBuf + 1
                        Next
                    Else
                        'version 1.32
                        For ColoC As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                            CptPrdBuf = CptPrdBuf + 1
                        Next
                    End If
                Next
                If CptTouVa > 0 Then
                    Message_MisaTouVa(CptTouVa)
                End If
                ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
            End If
            FileClose(FnProd)
        End Sub
        'version 1.32.63
        Public Function InTheSolEnCours(ByVal Col As Integer) As Boolean
            If SolutEnCours Then
                If Not Me.PremKoyllBack Is Nothing Then
                    For Bck As Integer = 0 To PremKoyllBack.Count - 1
                        If Col >= PremKoyllBack.Item(Bck) And Col <= DernKoyllBack.Item(Bck) Then Return True
                    Next
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Writes the solution's task ids into columns PreColRet..DerColRet. SolutEnCours is set
        ''' first so that InTheSolEnCours accepts the back ranges. Columns outside those ranges are
        ''' left alone.
        ''' </summary>
        Public Sub Import_Sol(ByRef ISol As Stc_Sol)
            SolutEnCours = True
            For Lin As Integer = 0 To LiDYllMax - 1
                For Col As Integer = PreColRet To DerColRet
                    If InTheSolEnCours(Col) Then
                        LLcPln(Col, Lin).IdTask = ISol.KolPln(Col, Lin)
                        ' Cyclic model: the same task id is repeated one JrsParCyc before and
                        ' after, when those columns exist.
                        If ModèleCyclique Then
                            If Col - JrsParCyc >= 0 Then LLcPln(Col - JrsParCyc, Lin).IdTask = LLcPln(Col, Lin).IdTask
                            If Col + JrsParCyc <= ColMaxYll Then LLcPln(Col + JrsParCyc, Lin).IdTask = LLcPln(Col, Lin).IdTask
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Sets every line of the selected columns to Id_TouVa, whatever their Planif or DgtLib
        ''' state. In the cyclic model the columns one cycle before and after are cleared too.
        ''' </summary>
        Public Sub Effacer_ZoneSelect()       'version 1.11 & cycl
            For Lin As Integer = 0 To LiDYllMax - 1
                For Col As Integer = PremKoyll To DernKoyll
                    LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa
                Next
            Next
            'version 1.32
            If ModèleCyclique Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    For Col As Integer = PremKoyll To DernKoyll
                        If Col - JrsParCyc >= 0 Then LLcPln(Col - JrsParCyc, Lin).IdTask = ClsVac.Id_TouVa
                        If Col + JrsParCyc <= ColMaxYll Then LLcPln(Col + JrsParCyc, Lin).IdTask = ClsVac.Id_TouVa
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Fills the columns outside the Ott range from the matching column inside it. Columns
        ''' before PreColOtt take the values from one cycle later, and columns after DerColOtt from
        ''' one cycle earlier. Example: with JrsParCyc 28, column 0 copies column 28.
        ''' </summary>
        Private Sub Réplication_Lin(ByVal Lin As Integer)
            For Col As Integer = 0 To ClsByc.PreColOtt - 1
                LLcPln(Col, Lin).Planif = LLcPln(Col + JrsParCyc, Lin).Planif
                LLcPln(Col, Lin).IdTask = LLcPln(Col + JrsParCyc, Lin).IdTask
            Next
            For Col As Integer = ClsByc.DerColOtt + 1 To ColMaxYll
                LLcPln(Col, Lin).Planif = LLcPln(Col - JrsParCyc, Lin).Planif
                LLcPln(Col, Lin).IdTask = LLcPln(Col - JrsParCyc, Lin).IdTask
            Next
        End Sub
        Private Sub Réplication()
            For Lin As Integer = 0 To LiDYllMax - 1
                Réplication_Lin(Lin)
            Next
        End Sub
        ''' <summary>
        ''' Moves the Ott range to whichever end the selection touches. A selection starting before
        ''' MargeCyc puts the range at 7..7+JrsParCyc−1. One ending past MargeCyc + JrsParCyc − 1
        ''' makes it end at ColMaxYll − 7 (ColMaxYll 41 and JrsParCyc 28 give 7..34). Otherwise the
        ''' range is unchanged.
        ''' </summary>
        Public Sub Cycle_Move_()
            If PremKoyll < MargeCyc Then
                ClsByc.PreColOtt = 7
                ClsByc.DerColOtt = ClsByc.PreColOtt + JrsParCyc - 1
            Else
                If DernKoyll > MargeCyc + JrsParCyc - 1 Then
                    ClsByc.DerColOtt = ColMaxYll - 7
                    ClsByc.PreColOtt = ClsByc.DerColOtt - JrsParCyc + 1
                End If
            End If
        End Sub
        ''' <summary>
        ''' Gives each entry of lstDgt that some block contains the next grid line, so lines are
        ''' packed with no gaps. For each column where Numlin &gt; -1, the cell is marked Planif and
        ''' its content is written into the matching block cell.
        ''' </summary>
        Public Sub TabInitParPln()
            Dim CptLin As Integer = 0
            Dim Numlin As Integer
            Dim DgtTrouvé As Boolean
            For Each ItmLstDgt As Stc_Dgt In ClsDgt.lstDgt
                DgtTrouvé = False
                For Col As Integer = 0 To ColMaxYll
                    ' Numlin is looked up again only on Mondays and carries over to the following
                    ' days. Columns before the first Monday use the value left from the previous
                    ' entry, which is 0 for the first.
                    If JrsPln(Col).DayOfWeek = DayOfWeek.Monday Then
                        Numlin = ClsByc.TabBlc(IndexOtt(Col)).Contient(ItmLstDgt)
                    End If
                    If Numlin > -1 Then
                        LLcPln(Col, CptLin).Planif = True
                        ClsByc.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), Numlin).InitParLLc(LLcPln(Col, CptLin))
                        DgtTrouvé = True
                    End If
                Next
                If DgtTrouvé Then CptLin = CptLin + 1
            Next
        End Sub
    End Class
End Module
