' Searches, column by column, for the ways the tasks planned for a column can be spread over the
' lines of the grid LLcPln. It also supplies the span and count checks that this search and its
' callers use. KolQuest and KolQuestDeep copy PrsPln(col) into the shared BasePrs, shuffle it, and
' pass it to one of four recursive searches. The choice depends on DoublonPrs(col), since repeated
' task ids need de-duplication through KolLstEnNomb, and on normal or deep mode. Deep mode runs
' against the MaxElapsed deadline and keeps only a few random results. The searches share class
' state (StopCombi, StopReChe, KolOverBreak, CombiFound, VacAdispo, StatOfTask), while the count
' functions take differences of the running ComptT totals over column ranges.
Imports System
Imports System.Math
Imports System.ComponentModel
Imports System.Numerics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Toolbar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports WindowsApplication.BBase
Imports WindowsApplication.OBase

Partial Module BBase

    Partial Public Class Kls_ALL
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles

#Enable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Region "EstOffBanSol"

        ''' <summary>
        ''' Returns True when task NouVid cannot start at col on line Lin. First each left exclusion
        ''' rule of NouVid is tried: the rule's task VidExc is looked for at col - (its NCren - 1) +
        ''' SubCol. The second part checks whether an earlier task's span already covers col.
        ''' </summary>
        Public Function EstOffBanSol_Left(col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            Dim LocCol As Integer
            For Each UnStkExc In Klsvac.LeftExc(NouVid)
                LocCol = Klsvac.LstVak(UnStkExc.VidExc).NCren - 1
                ' The target is checked only when its position within a band (column Mod EcarKren)
                ' is lower than col's. Example: EcarKren 4, col 6, VidExc with NCren 2 and SubCol
                ' 0 gives target 5; 5 Mod 4 = 1 is below 6 Mod 4 = 2, so column 5 is checked.
                If (col - LocCol + UnStkExc.SubCol) Mod EcarKren < col Mod EcarKren Then
                    If Not LLcPln(col - LocCol + UnStkExc.SubCol, Lin).IdTask = Klsvac.Id_TouVa Then
                        If LLcPln(col - LocCol + UnStkExc.SubCol, Lin).IdTask = UnStkExc.VidExc Then Return True
                    End If
                End If
            Next

            ' With My_Settings_CrenEnCom the span test is handed to CrenExclu_r. Otherwise the
            ' code scans left, inside col's band only, for the nearest occupied cell.
            If My_Settings_CrenEnCom Then
                Return CrenExclu_r(col, Lin, NouVid)
            Else
                Dim StartBann = col - col Mod EcarKren
                ' The scan stops at the first occupied cell: True if that task's NCren reaches
                ' col, else False. Example: EcarKren 4, col 6, cell 5 holding a task with NCren 2
                ' gives 2 > 1, so True; with NCren 1 the result is False. If every cell back to
                ' the band start is Id_TouVa, the result is False.
                For I = col - 1 To StartBann Step -1
                    If LLcPln(I, Lin).IdTask = Klsvac.Id_TouVa Then
                    Else
                        If Klsvac.LstVak(LLcPln(I, Lin).IdTask).NCren > col - I Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Next
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns True when task NouVid cannot start at col on line Lin, either because of a right
        ''' exclusion rule or because a column its span would cover is taken.
        ''' </summary>
        Public Function EstOffBanSol_Right(col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            For Each UnStkExc In Klsvac.RightExc(NouVid)

                ' Unlike the left side, the offset comes from NouVid's own span, so SubCol is
                ' measured from the last column NouVid would occupy.
                Dim LocCol = Klsvac.LstVak(NouVid).NCren - 1

                ' The target counts only when its position within the band is later than col's.
                If (col + LocCol + UnStkExc.SubCol) Mod EcarKren > col Mod EcarKren Then
                    If Not LLcPln(col + LocCol + UnStkExc.SubCol, Lin).IdTask = Klsvac.Id_TouVa Then
                        If LLcPln(col + LocCol + UnStkExc.SubCol, Lin).IdTask = UnStkExc.VidExc Then Return True
                    End If
                End If

            Next

            ' Each of the NCren - 1 columns after col must be Id_TouVa, available, free and not
            ' forced; a single failure blocks. Example: NCren 3 checks col+1 and col+2. NCren 1
            ' checks nothing. With CrenEnCom set, this test is skipped.
            If Not My_Settings_CrenEnCom Then

                For I = 1 To Klsvac.LstVak(NouVid).NCren - 1
                    With LLcPln(col + I, Lin)
                        If Not .IdTask = Klsvac.Id_TouVa Or
                        Not .DDispo Or
                        Not .LLibre Or
                        .Forced Then
                            Return True
                        End If
                    End With
                Next
            End If

            Return False

        End Function
#End Region

        ''' <summary>
        ''' Returns the column where the span covering (Col, Lin) starts. An occupied cell is its
        ''' own start. For an empty cell it scans left within the band and returns the first
        ''' occupied column whose task's NCren reaches Col, passing over tasks that fall short.
        ''' Example: EcarKren 4, Col 7, cell 5 with NCren 3 gives 3 &gt; 2, so 5. If nothing reaches
        ''' Col, Col itself is returned.
        ''' </summary>
        Public Function RacineDuCren(Col As Integer, Lin As Integer) As Integer
            Dim Debut = Col - Col Mod EcarKren
            Dim Limit As Integer

            If LLcPln(Col, Lin).IdTask = Klsvac.Id_TouVa Then
                For I = Col - 1 To Debut Step -1
                    If Not LLcPln(I, Lin).IdTask = Klsvac.Id_TouVa Then
                        Limit = Klsvac.LstVak(LLcPln(I, Lin).IdTask).NCren
                        If Limit > Col - I Then Return I
                    End If
                Next
            Else
                Return Col
            End If
            Return Col

        End Function

        ''' <summary>
        ''' Checks the span of task NomV on every column of group NomG in PreColOtt..DerColOtt. The
        ''' first column where the span would run past the end of its band shows a dialog naming the
        ''' day and group, and the function returns False. It returns True when no column fails.
        ''' </summary>
        Public Function CrenOk_PourPrs(NomG As String, NomV As String) As Boolean

            Dim GntIdx = Klsgnt.Index_LstGnt(NomG)
            Dim MixEcar As Integer
            MixEcar = Klsvac.LstVak(Klsvac.Index_LstVak(NomV)).NCren

            Dim Prem As Integer = PreColOtt
            Dim Dern As Integer = DerColOtt

            For J = Prem To Dern
                If IdGnt_Col(J) = GntIdx Then
                    ' EcarKren - J Mod EcarKren is the number of band columns from J onward.
                    ' Example: EcarKren 4 and J Mod 4 = 3 leave 1 column, so a task with MixEcar 2
                    ' is refused.
                    If MixEcar > EcarKren - J Mod EcarKren Then
                        With Hrs_Pln(J)
                            MonDial_Ok(Opération_Cancelled_Txt,
                                "[ " & NomV & " ] " & Avec_Txt & MixEcar.ToString & Ne_peut_pas_être_Requise_Txt & .ToString("dddd dd MMMM") & Lbl_à_Txt _
                                & Klsgnt.lstGnt(IdGnt_Col(J)).NomGnt & ".", "", Ico_Finger)
                        End With
                        Return False
                    End If
                End If
            Next

            Return True

        End Function

        ''' <summary>
        ''' Runs the same band-end test, but on every column whose group lists NomV among its PrsReq
        ''' entries. The span NC is passed in rather than read from the task list. Only the first
        ''' failing column is reported.
        ''' </summary>
        Public Function CrenOk_AllPrs(NomV As String, NC As Integer) As Boolean

            Dim Prem As Integer = PreColOtt
            Dim Dern As Integer = DerColOtt

            For J = Prem To Dern
                With Klsgnt.lstGnt(IdGnt_Col(J))
                    For K = 0 To .NbrDeReq - 1
                        ' Spaces are trimmed from NomV only; NomReq is compared as stored.
                        If .PrsReq(K).NomReq = NomV.Trim(" "c) Then
                            If NC > EcarKren - J Mod EcarKren Then
                                With Hrs_Pln(J)
                                    MonDial_Ok(Opération_Cancelled_Txt,
                                        "[ " & NomV & " ] " & Requise_Txt & .ToString("ddd dd MMM") & " { " & Klsgnt.lstGnt(IdGnt_Col(J)).NomGnt & " } " & Ne_peut_pas_avoir_1_Txt &
                                        NC.ToString & Ne_peut_pas_avoir_2_Txt, "", Ico_Finger)
                                End With
                                Return False
                            End If
                        End If
                    Next
                End With
            Next

            Return True

        End Function

        ''' <summary>
        ''' Builds a numeric key, entry J weighted by 1000^J, so each task id (below 101) keeps its
        ''' own three digits. Example: {3, 0, 2} gives 3 + 0×1000 + 2×1000000 = 2000003.
        ''' </summary>
        Private Function KolEnNomb(ByRef MaKolLst As List(Of Integer)) As BigInteger

            Dim NbrKolEnNomb As BigInteger = 0
            For J = 0 To MaKolLst.Count - 1
                NbrKolEnNomb += MaKolLst(J) * BigInteger.Pow(1000, J)
            Next
            Return NbrKolEnNomb
        End Function

        Private Sub KolOverAll_AD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer),
                                       ByRef ResuLst As List(Of List(Of Integer)))

            ' Once a stop flag is set, every pending call returns at once and the whole recursion
            ' unwinds.
            If StopCombi Or StopReChe Then Return

            Dim GntOkCren As Boolean
            Dim NbrKolEnNomb As BigInteger

            ' VERIFIER LA CRENEAU DU COLLABO / PLANIF :
            With Klsgnt.lstGnt(IdGnt_Col(col))
                ' With ModAVoW, the number of unplaced tasks must lie within
                ' FacultatiMin..FacultatiMax. Otherwise every task must be placed. Example: Min 0
                ' and Max 1 accept one task left over.
                If .ModAVoW Then
                    GntOkCren = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    GntOkCren = Base.Count = 0
                End If
            End With

            ' A result is taken only when every line is filled and the leftover rule holds.
            If GntOkCren And Resu.Count = LiDAllMax Then

                Dim ChercheDoublon As New List(Of Integer)
                IniKol_ParLst(ChercheDoublon, Resu)
                ' Identical ids in Base can produce the same line assignment through different
                ' picks. The numeric key kept in KolLstEnNomb lets each assignment be stored once.
                NbrKolEnNomb = KolEnNomb(ChercheDoublon)
                If KolLstEnNomb.Contains(NbrKolEnNomb) Then
                    ChercheDoublon.Clear()
                Else
                    ResuLst.Add(ChercheDoublon)
                    KolLstEnNomb.Add(NbrKolEnNomb)
                    ' Progress is reported at most once per 200 ms of KhronoAllQuest.
                    If KhronoAllQuest.ElapsedMilliseconds > Report_Elapsed Then
                        Report_Elapsed = KhronoAllQuest.ElapsedMilliseconds + 200
                        TacheDeFond.ReportProgress(0)
                    End If
                    CombiFound = ResuLst.Count

                    ' The search stops after LimDeCombParKoll results, or after the first one in
                    ' deep-A mode.
                    If CombiFound >= LimDeCombParKoll Then StopCombi = True
                    If My_Settings_ModeDeepA Then StopCombi = True

                    ' When CTRL_ALT() is true the search stops, and the empty loop spins until it
                    ' turns false.
                    If CTRL_ALT() Then 'TEST FORCE EXIT
                        StopCombi = True
                        Do While CTRL_ALT()
                        Loop
                    End If

                End If
            Else
                Dim DDisPrs As Boolean
                ' These copies let the recursion add and remove entries without changing the
                ' caller's lists.
                Dim NewBase As New List(Of Integer)(Base)
                Dim NewResu As New List(Of Integer)(Resu)
                For I = Resu.Count To LiDAllMax - 1
                    For J = 0 To Base.Count - 1
                        DDisPrs = False
                        With LLcPln(col, I)
                            If .LLibre And .DDispo And Not .Forced And .SanFiltre(Base(J)) Then
                                If TaskEstAcq(Base(J), I) Or Not .CRespect Then DDisPrs = .Planif
                            End If
                        End With
                        If DDisPrs Then
                            NewResu.Add(Base(J))
                            ' The task is removed at J and reinserted at J after the call, so
                            ' NewBase's order and its indexes stay aligned with Base.
                            NewBase.RemoveAt(J)
                            KolOverAll_AD(col, NewBase, NewResu, ResuLst)
                            NewResu.RemoveAt(NewResu.Count - 1)
                            NewBase.Insert(J, Base(J))
                        End If

                    Next
                    NewResu.Add(Klsvac.Id_TouVa)

                Next
                ' After the loop every remaining line is Id_TouVa. This call records the
                ' assignment with nothing more placed, when the leftover count is allowed.
                If GntOkCren Then KolOverAll_AD(col, NewBase, NewResu, ResuLst)
                NewBase.Clear()
                NewResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Deep-mode form of KolOverAll_AD. The enumeration is the same, but it is bounded by the
        ''' MaxElapsed deadline instead of a result count, reports no progress, and uses stricter
        ''' placement and acceptance tests.
        ''' </summary>
        Private Sub KolOverAll_Deep_AD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer),
                                       ByRef ResuLst As List(Of List(Of Integer)))

            ' KolOverBreak stays set after the recursion unwinds, so callers can tell the deadline
            ' ended the search.
            KolOverBreak = KhronoAllQuest.ElapsedMilliseconds > MaxElapsed
            If KolOverBreak Or StopReChe Then Return

            Dim GntOkCren As Boolean
            Dim NbrKolEnNomb As BigInteger

            ' VERIFIER LA CRENEAU DU COLLABO / PLANIF :
            With Klsgnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    GntOkCren = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    GntOkCren = Base.Count = 0
                End If
            End With

            If GntOkCren And Resu.Count = LiDAllMax Then

                ' A complete assignment is also dropped when TropDeTouVaDeep is true or
                ' ComptColOk_r_MinJourDeep is false.
                If Not TropDeTouVaDeep(col, Resu) And ComptColOk_r_MinJourDeep(col, Resu) Then

                    Dim ChercheDoublon As New List(Of Integer)
                    IniKol_ParLst(ChercheDoublon, Resu)
                    NbrKolEnNomb = KolEnNomb(ChercheDoublon)
                    If KolLstEnNomb.Contains(NbrKolEnNomb) Then
                        ChercheDoublon.Clear()
                    Else
                        ResuLst.Add(ChercheDoublon)
                        KolLstEnNomb.Add(NbrKolEnNomb)
                        CombiFound = ResuLst.Count
                    End If

                End If

            Else
                Dim DDisPrs As Boolean
                Dim NewBase As New List(Of Integer)(Base)
                Dim NewResu As New List(Of Integer)(Resu)
                For I = Resu.Count To LiDAllMax - 1
                    For J = 0 To Base.Count - 1
                        DDisPrs = False
                        With LLcPln(col, I)
                            ' Planif is required up front. The final say then goes to
                            ' TouKolDeep_VAD or TouKolDeep_LIT, chosen by My_Settings_OptaVAD.
                            If .LLibre And .DDispo And Not .Forced And .SanFiltre(Base(J)) And .Planif Then
                                If TaskEstAcq(Base(J), I) Or Not .CRespect Then
                                    If My_Settings_OptaVAD Then
                                        DDisPrs = TouKolDeep_VAD(col, I, Base(J))
                                    Else
                                        DDisPrs = TouKolDeep_LIT(col, I, Base(J))
                                    End If
                                End If
                            End If
                        End With
                        If DDisPrs Then
                            ' VacAdispo and StatOfTask count the placement only for the nested
                            ' call and are restored after it. They therefore reflect the current
                            ' branch alone, and sibling tries see them unchanged.
                            If My_Settings_OptaVAD Then VacAdispo(I, Base(J)) -= 1
                            If RespectQuotas Then StatOfTask(Base(J)) += 1
                            NewResu.Add(Base(J))
                            NewBase.RemoveAt(J)
                            KolOverAll_Deep_AD(col, NewBase, NewResu, ResuLst)
                            NewResu.RemoveAt(NewResu.Count - 1)
                            NewBase.Insert(J, Base(J))
                            If My_Settings_OptaVAD Then VacAdispo(I, Base(J)) += 1
                            If RespectQuotas Then StatOfTask(Base(J)) -= 1

                        End If

                    Next
                    NewResu.Add(Klsvac.Id_TouVa)

                Next
                If GntOkCren Then KolOverAll_Deep_AD(col, NewBase, NewResu, ResuLst)
                NewBase.Clear()
                NewResu.Clear()
            End If

        End Sub

        ''' <summary>
        ''' Form for columns without repeated ids. Lines are filled in increasing order with one
        ''' choice each, and ids are distinct, so each assignment is reached once and no key check
        ''' is needed.
        ''' </summary>
        Private Sub KolOverAll_SD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer),
                                       ByRef ResuLst As List(Of List(Of Integer)))

            If StopCombi Or StopReChe Then Return

            Dim GntOkCren As Boolean

            ' VERIFIER LE CRENEAU DU COLLABO / PLANIF :
            With Klsgnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    GntOkCren = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    GntOkCren = Base.Count = 0
                End If
            End With

            If GntOkCren And Resu.Count = LiDAllMax Then
                ' The result is a separate list, because NewResu is reused and cleared by the
                ' calling levels.
                Dim Combi As New List(Of Integer)
                IniKol_ParLst(Combi, Resu)
                ResuLst.Add(Combi)
                If KhronoAllQuest.ElapsedMilliseconds > Report_Elapsed Then
                    Report_Elapsed = KhronoAllQuest.ElapsedMilliseconds + 200
                    TacheDeFond.ReportProgress(0)
                End If

                CombiFound = ResuLst.Count

                If CombiFound >= LimDeCombParKoll Then StopCombi = True
                If My_Settings_ModeDeepA Then StopCombi = True

                If CTRL_ALT() Then 'TEST FORCE EXIT
                    StopCombi = True
                    Do While CTRL_ALT()
                    Loop
                End If

            Else
                Dim DDisPrs As Boolean
                Dim NewBase As New List(Of Integer)(Base)
                Dim NewResu As New List(Of Integer)(Resu)
                For I = Resu.Count To LiDAllMax - 1
                    For J = 0 To Base.Count - 1
                        DDisPrs = False
                        With LLcPln(col, I)
                            If .LLibre And .DDispo And Not .Forced And .SanFiltre(Base(J)) Then
                                If TaskEstAcq(Base(J), I) Or Not .CRespect Then DDisPrs = .Planif
                            End If
                        End With
                        If DDisPrs Then
                            NewResu.Add(Base(J))
                            NewBase.RemoveAt(J)
                            KolOverAll_SD(col, NewBase, NewResu, ResuLst)
                            NewResu.RemoveAt(NewResu.Count - 1)
                            NewBase.Insert(J, Base(J))
                        End If
                    Next

                    NewResu.Add(Klsvac.Id_TouVa)

                Next
                If GntOkCren Then KolOverAll_SD(col, NewBase, NewResu, ResuLst)
                NewBase.Clear()
                NewResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Deep-mode form for columns without repeated ids. It matches KolOverAll_Deep_AD except
        ''' that no key check is made.
        ''' </summary>
        Private Sub KolOverAll_Deep_SD(col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer),
                                       ByRef ResuLst As List(Of List(Of Integer)))

            KolOverBreak = KhronoAllQuest.ElapsedMilliseconds > MaxElapsed
            If KolOverBreak Or StopReChe Then Return

            Dim GntOkCren As Boolean

            ' VERIFIER LE CRENEAU DU COLLABO / PLANIF :
            With Klsgnt.lstGnt(IdGnt_Col(col))
                If .ModAVoW Then
                    GntOkCren = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else
                    GntOkCren = Base.Count = 0
                End If
            End With

            If GntOkCren And Resu.Count = LiDAllMax Then

                If Not TropDeTouVaDeep(col, Resu) And ComptColOk_r_MinJourDeep(col, Resu) Then

                    Dim Combi As New List(Of Integer)
                    IniKol_ParLst(Combi, Resu)
                    ResuLst.Add(Combi)
                    CombiFound = ResuLst.Count

                End If

            Else
                Dim DDisPrs As Boolean
                Dim NewBase As New List(Of Integer)(Base)
                Dim NewResu As New List(Of Integer)(Resu)
                For I = Resu.Count To LiDAllMax - 1
                    For J = 0 To Base.Count - 1
                        DDisPrs = False
                        With LLcPln(col, I)
                            If .LLibre And .DDispo And Not .Forced And .SanFiltre(Base(J)) And .Planif Then
                                If TaskEstAcq(Base(J), I) Or Not .CRespect Then
                                    If My_Settings_OptaVAD Then
                                        DDisPrs = TouKolDeep_VAD(col, I, Base(J))
                                    Else
                                        DDisPrs = TouKolDeep_LIT(col, I, Base(J))
                                    End If
                                End If
                            End If
                        End With
                        If DDisPrs Then
                            If My_Settings_OptaVAD Then VacAdispo(I, Base(J)) -= 1
                            If RespectQuotas Then StatOfTask(Base(J)) += 1
                            NewResu.Add(Base(J))
                            NewBase.RemoveAt(J)
                            KolOverAll_Deep_SD(col, NewBase, NewResu, ResuLst)
                            NewResu.RemoveAt(NewResu.Count - 1)
                            NewBase.Insert(J, Base(J))
                            If My_Settings_OptaVAD Then VacAdispo(I, Base(J)) += 1
                            If RespectQuotas Then StatOfTask(Base(J)) -= 1
                        End If

                    Next
                    NewResu.Add(Klsvac.Id_TouVa)

                Next
                If GntOkCren Then KolOverAll_Deep_SD(col, NewBase, NewResu, ResuLst)
                NewBase.Clear()
                NewResu.Clear()
            End If
        End Sub

        ''' <summary>
        ''' True when PrsPln(Col) contains any id twice. On a copy, it compares the first entry with
        ''' the rest, then drops that entry. Example: {4, 7, 4} is True on the first pass. An empty
        ''' or single-entry list gives False.
        ''' </summary>
        Public Function Doublon_PrsPln(Col As Integer) As Boolean

            Dim OrigBase As List(Of Integer) = New List(Of Integer)
            OrigBase.AddRange(PrsPln(Col))

            Do While OrigBase.Count > 0
                For I = 1 To OrigBase.Count - 1
                    If OrigBase(0) = OrigBase(I) Then Return True
                Next
                OrigBase.RemoveAt(0)
            Loop

            Return False

        End Function

        ''' <summary>
        ''' Caches the repeat test for each column of PremKoall..DernKoall. KolQuest and
        ''' KolQuestDeep read DoublonPrs to pick the AD or SD search, so this must run first.
        ''' </summary>
        Public Sub INIT_DoublonPrs()

            Dim Prem As Integer = PremKoall
            Dim Dern As Integer = DernKoall
            For J = Prem To Dern
                DoublonPrs(J) = Doublon_PrsPln(J)
            Next

        End Sub

        ''' <summary>
        ''' Shuffles Base in place only when it has more than Touillo_Seuil entries. Draws use Rnd,
        ''' so the caller seeds with Randomize.
        ''' </summary>
        Public Sub TouilloPrsPln(ByRef Base As List(Of Integer))

            Dim NbrDrnd As Integer

            If Base.Count > Touillo_Seuil Then

                PrsMix.Clear()

                ' The For bound is fixed at the start, so the loop runs once per original entry
                ' while Base shrinks. Rnd stays below 1, so the drawn index is always within the
                ' entries still left.
                For I = 0 To Base.Count - 1
                    NbrDrnd = Int(Base.Count * Rnd())
                    PrsMix.Add(Base(NbrDrnd))
                    Base.RemoveAt(NbrDrnd)
                Next

                Base.Clear()
                Base.AddRange(PrsMix)

            End If

        End Sub

        ''' <summary>
        ''' Randomizes Base, but at most 5001 entries are drawn at random. The rest are appended in
        ''' their old order. Example: 8000 lists give 5001 drawn at random, then 2999 in original
        ''' order.
        ''' </summary>
        Public Sub TouilloDesKol(ByRef Base As List(Of List(Of Integer)))

            Dim NbrDrnd As Integer

            Randomize()

            DesKolMix.Clear()

            Dim Compt As Integer = Base.Count - 1
            If Compt > 5000 Then Compt = 5000

            For I = 0 To Compt
                NbrDrnd = Int((Base.Count) * Rnd())
                DesKolMix.Add(Base(NbrDrnd))
                Base.RemoveAt(NbrDrnd)
            Next

            If Base.Count > 0 Then DesKolMix.AddRange(Base)

            Base.Clear()
            Base.AddRange(DesKolMix)

        End Sub

        ''' <summary>
        ''' Counts the lines whose cell in column Col has Planif set.
        ''' </summary>
        Public Function NbrDe_DgtPlanif(Col As Integer) As Integer

            Dim BConpte = 0
            For L = 0 To LiDAllMax - 1
                If LLcPln(Col, L).Planif Then BConpte += 1
            Next

            Return BConpte

        End Function

        ''' <summary>
        ''' Runs the normal search for col into KolLst through the shared BasePrs and ResuPrs.
        ''' Shuffling first means that, when the result limit is hit, the kept results come from a
        ''' random order.
        ''' </summary>
        Private Sub KolQuest(col As Integer, ByRef KolLst As List(Of List(Of Integer)))

            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))
            ResuPrs.Clear()
            KolLst.Clear()

            Randomize()
            TouilloPrsPln(BasePrs)

            KolOverBreak = False
            Report_Elapsed = KhronoAllQuest.ElapsedMilliseconds + 200
            TacheDeFond.ReportProgress(0)

            ' KolLstEnNomb is cleared only for the AD search, the only one that reads it.
            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverAll_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverAll_SD(col, BasePrs, ResuPrs, KolLst)
            End If

            ' ColBloquée is only ever set here, never cleared.
            If KolLst.Count = 0 Then ColBloquée = True

            ' The popup is skipped when the column got no result or in deep-A mode. A final
            ' progress report is sent when the exact limit was reached.
            If StopCombi And Not (ColBloquée Or My_Settings_ModeDeepA) Then
                If KolLst.Count = LimDeCombParKoll Then TacheDeFond.ReportProgress(0)
                MonDial_PopUp(Titre_StopCombi_Txt, Message_StopCombi(col) _
                        , "", Ico_Combi, 2)
            End If

        End Sub

        ''' <summary>
        ''' The deadline is set only in deep-A mode while TachEnCours is true. Otherwise MaxElapsed
        ''' is left as it was.
        ''' </summary>
        Public Sub INIT_MaxElapsed()

            If My_Settings_ModeDeepA And TachEnCours Then
                MaxElapsed = KhronoAllQuest.ElapsedMilliseconds + My_Settings_SpeedADeep
            End If

        End Sub

        ''' <summary>
        ''' Keeps N entries of KolLst, chosen at random, and drops the rest. With N or fewer entries
        ''' the list is untouched. Example: N 3 out of 10 keeps 3.
        ''' </summary>
        Public Sub SelectCombiDeep(N As Integer, ByRef KolLst As List(Of List(Of Integer)))

            If KolLst.Count > N Then

                Dim NbrDrnd As Integer

                Randomize()

                CombisSelect.Clear()

                For I = 0 To N - 1
                    NbrDrnd = Int((KolLst.Count) * Rnd())
                    CombisSelect.Add(KolLst(NbrDrnd))
                    KolLst.RemoveAt(NbrDrnd)
                Next

                KolLst.Clear()
                KolLst.AddRange(CombisSelect)

            End If

        End Sub

        ''' <summary>
        ''' Runs the deep search for col under a budget of My_Settings_SpeedADeep milliseconds. It
        ''' then keeps 2, 3 or 4 random results, depending on where col lies relative to TiersZone
        ''' and DeuxTiersZone.
        ''' </summary>
        Private Sub KolQuestDeep(col As Integer, ByRef KolLst As List(Of List(Of Integer)))

            Dim SelectNbr = 1
            CombiFound = 0

            KolLst.Clear()
            ' Progress is sent as ProefA * col + ProefB, and only when the zone spans more than
            ' one column.
            If DernKoall > PremKoall Then TacheDeFond.ReportProgress(CInt(ProefA * col + ProefB))

            ResuPrs.Clear()
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))

            Randomize()
            TouilloPrsPln(BasePrs)

            KolOverBreak = False
            MaxElapsed = KhronoAllQuest.ElapsedMilliseconds + My_Settings_SpeedADeep

            If DoublonPrs(col) Then
                KolLstEnNomb.Clear()
                KolOverAll_Deep_AD(col, BasePrs, ResuPrs, KolLst)
            Else
                KolOverAll_Deep_SD(col, BasePrs, ResuPrs, KolLst)
            End If

            ' Example: a col past DeuxTiersZone keeps 4 results, one past only TiersZone keeps 3,
            ' and any other keeps 2.
            If col > DeuxTiersZone Then
                SelectNbr = 4
            Else
                If col > TiersZone Then
                    SelectNbr = 3
                Else
                    SelectNbr = 2
                End If
            End If
            SelectCombiDeep(SelectNbr, KolLst)

            ' CombiFound becomes the kept count, which is at most SelectNbr.
            CombiFound = KolLst.Count
        End Sub

        ''' <summary>
        ''' Count on line lin over PreColRet..DerColRet or PreColOtt..DerColOtt. It is the running
        ''' total ComptT at the last column minus its value just before the first. Example: 12 and 5
        ''' give 7.
        ''' </summary>
        Public Function ComptAttribués(CyclePart As Boolean, lin As Integer) As Integer

            If CyclePart Then
                Return LLcPln(DerColRet, lin).ComptT - LLcPln(PreColRet - 1, lin).ComptT
            Else
                Return LLcPln(DerColOtt, lin).ComptT - LLcPln(PreColOtt - 1, lin).ComptT
            End If

        End Function

        ''' <summary>
        ''' The full-range count with the zone's counted part replaced by the HTCompta of its fixed
        ''' cells. Example: 20 - 6 + 2 = 16.
        ''' </summary>
        Public Function Cpt_AttOtt_ExSol(CyclePart As Boolean, Lin As Integer) As Integer
            Return ComptAttribués(CyclePart, Lin) - EcarDeCpt_SurZon(Lin) + CptFixe_SurZon(Lin)
        End Function

        ''' <summary>
        ''' Sums HTCompta over zone cells that are not free, forced but not external, unavailable
        ''' when AfficheCP is set, or external when AffichExt is set. And binds tighter than Or, so
        ''' each clause is a pair. A cell matching several clauses still counts once.
        ''' </summary>
        Public Function CptFixe_SurZon(lin As Integer) As Integer
            Dim BanSit = 0
            For J = PremKoall To DernKoall
                With LLcPln(J, lin)
                    If Not .LLibre Or
                       .Forced And Not .Externe Or
                       AfficheCP And Not .DDispo Or
                       AffichExt And .Externe Then BanSit += Klsvac.LstVak(.IdTask).HTCompta

                End With
            Next
            Return BanSit
        End Function

        Public Function Cpt_AttOtt(Lin As Integer) As Integer
            Return LLcPln(DerColOtt, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT

        End Function

        ''' <summary>
        ''' Cpt_AttOtt summed over every line.
        ''' </summary>
        Public Function CptTot_AttOtt() As Integer
            Dim ResultatTot As Integer = 0

            For Lin = 0 To LiDAllMax - 1
                ResultatTot = ResultatTot + LLcPln(DerColOtt, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT
            Next
            Return ResultatTot
        End Function

        ''' <summary>
        ''' The same range difference, taken on CptTry instead of ComptT.
        ''' </summary>
        Public Function CptTry_AttOtt(Lin As Integer) As Integer
            Return CptTry(DerColOtt, Lin) - CptTry(PreColOtt - 1, Lin)
        End Function

        ''' <summary>
        ''' PartOnly narrows the range to the zone PremKoall..DernKoall; otherwise
        ''' PreColOtt..DerColOtt is used.
        ''' </summary>
        Public Function Cpt_AttOtt_SurZon(Lin As Integer, PartOnly As Boolean) As Integer
            If PartOnly Then
                Return LLcPln(DernKoall, Lin).ComptT - LLcPln(PremKoall - 1, Lin).ComptT
            End If

            Return LLcPln(DerColOtt, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT

        End Function

        ''' <summary>
        ''' Positive when CptVisOtt exceeds the count attributed on the line.
        ''' </summary>
        Public Function EcarDe_VisOtt(Lin As Integer) As Integer

            Return CptVisOtt(Lin) - Cpt_AttOtt(Lin)

        End Function

        Public Function EcarDe_VisOtt_Try(Lin As Integer) As Integer

            Return CptVisOtt(Lin) - CptTry_AttOtt(Lin)

        End Function

        ''' <summary>
        ''' Zone count on the line; the same value as Cpt_AttOtt_SurZon(Lin, True).
        ''' </summary>
        Public Function EcarDeCpt_SurZon(Lin As Integer) As Integer
            Return LLcPln(DernKoall, Lin).ComptT - LLcPln(PremKoall - 1, Lin).ComptT
        End Function

        Public Function EcarTotDeCpt_SurZon() As Integer
            Dim Compt = 0
            For L = 0 To LiDAllMax - 1
                Compt = Compt + LLcPln(DernKoall, L).ComptT - LLcPln(PremKoall - 1, L).ComptT
            Next
            Return Compt
        End Function

        Public Function EcarDeCptTry_SurZon(Lin As Integer) As Integer
            Return CptTry(DernKoall, Lin) - CptTry(PremKoall - 1, Lin)
        End Function

        ''' <summary>
        ''' Works on LLcZon. When PremZoll is 0 there is no earlier column, so the running total at
        ''' DernZoll is the count.
        ''' </summary>
        Public Function EcarDeCpt_SurZonZon(Lin As Integer) As Integer
            If PremZoll > 0 Then
                Return LLcZon(DernZoll, Lin).ComptT - LLcZon(PremZoll - 1, Lin).ComptT
            Else
                Return LLcZon(DernZoll, Lin).ComptT
            End If

        End Function

        ''' <summary>
        ''' Sums HTCompta over the cycle for cells that are unavailable (when AfficheCP is set) or
        ''' external (when AffichExt is set).
        ''' </summary>
        Public Function Compt_IndExAnn_SurCyc(lin As Integer) As Integer
            Dim BanSit = 0
            For J = PreColRet To DerColRet
                With LLcPln(J, lin)

                    If AfficheCP And Not .DDispo Or
                    AffichExt And .Externe Then
                        BanSit += Klsvac.LstVak(.IdTask).HTCompta
                    End If

                End With
            Next
            Return BanSit
        End Function

        ''' <summary>
        ''' Counts cycle cells on Lin that hold UnVid and are forced but not external.
        ''' </summary>
        Public Function Forced_SurCyc(UnVid As Integer, Lin As Integer) As Integer
            Dim ComptForced As Integer = 0

            For J = PreColRet To DerColRet
                With LLcPln(J, Lin)

                    If .IdTask = UnVid Then
                        If .Forced And Not .Externe Then ComptForced += 1
                    End If

                End With
            Next

            Return ComptForced
        End Function

        ''' <summary>
        ''' Uses left for aptitude i of the line's person over PreColRet..DerColRet, starting from
        ''' MaxAptParPln. Outside the zone, each available cell with the task counts unless it is
        ''' both external and forced. Inside the zone, only available cells that are not free count,
        ''' so free zone cells stay open. The result can go below zero. Example: 5 - 2 before - 1
        ''' locked - 1 after = 1.
        ''' </summary>
        Public Function VAD_DisPourZon(i As Integer, lin As Integer) As Integer

            ' Accès possible pour la colonne en cours donc Min VAD peut être remplacer par Max VAD

            Dim ResultMaxaChaud = Klsdgt.lstDgt(IdDgt_Lin(lin)).VakApt(i).MaxAptParPln

            ' Maps aptitude index i to the task id that cells store in IdTask.
            Dim IdAptDeLavak = Klsvac.IdAptDansLstVak(i)

            For J = PreColRet To PremKoall - 1

                With LLcPln(J, lin)

                    If .IdTask = IdAptDeLavak Then
                        If .DDispo And Not (.Externe And .Forced) Then
                            ResultMaxaChaud -= 1
                        End If
                    End If
                End With

            Next

            For J = PremKoall To DernKoall

                With LLcPln(J, lin)

                    If .IdTask = IdAptDeLavak Then
                        If .DDispo And Not .LLibre Then
                            ResultMaxaChaud -= 1
                        End If
                    End If
                End With

            Next

            For J = DernKoall + 1 To DerColRet

                With LLcPln(J, lin)

                    If .IdTask = IdAptDeLavak Then
                        If .DDispo And Not (.Externe And .Forced) Then
                            ResultMaxaChaud -= 1
                        End If
                    End If
                End With

            Next

            Return ResultMaxaChaud

        End Function


        ''' <summary>
        ''' Sums, over aptitudes 0..RangDerAct with AcqPourPln set, the uses left times the HTCompta
        ''' of the task found by NomApt.
        ''' </summary>
        Public Function Compt_VADDisZon(Lin As Integer) As Integer
            Dim ResultatTot = 0

            With Klsdgt.lstDgt(IdDgt_Lin(Lin))

                For J = 0 To Klsvac.RangDerAct

                    If .VakApt(J).AcqPourPln Then

                        ResultatTot = ResultatTot + VAD_DisPourZon(J, Lin) * Klsvac.RefVac(.VakApt(J).NomApt).HTCompta

                    End If
                Next

            End With

            Return ResultatTot

        End Function

    End Class

End Module
