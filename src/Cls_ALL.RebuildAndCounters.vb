' Rebuilds the in-memory planning grid LLcPln and the zone grid LLcZon from the week blocks held
' by ClsBlp, one row per person from ClsDgt.lstDgt who appears in at least one block. It also
' overlays cells taken from the other planning files a person depends on. MisEnAll builds the
' planning rows and must run before EtaNoAll, because the zone rows are drawn from IdDgt_Lin and
' LiDAllMax. ZonDepend fills ZonExt from dependency files, and both builders merge PlnExt or
' ZonExt into their grid the same way. The CalculCompt routines keep running counters per row,
' each column adding to the one on its left, so the MAJ loops drive them from left to right. The
' Consec functions count runs of occupied cells on either side of a column; the Try variants read
' the trial solution SolTry inside the PremKoall..DernKoall window that OrbitAll sets.
Imports System.Collections.Generic
Imports BaseObjetsCommuns
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Numerics
Imports System.Reflection
Imports System.Deployment.Internal.CodeSigning
Imports System.Windows.Forms.ComboBox

Partial Module OBase
    Partial Class Cls_ALL

        '----------------------------------------------------------------------
        '                       Remise(re) en all
        '----------------------------------------------------------------------
        Public Sub MisEnAll()
            Dim IL As Integer
            Dim IC As Integer
            Dim NewLi As Integer
            Dim JrCol0 As Date
            ' PremColSet marks the columns whose IdGnt_Col has already been taken from a planned
            ' cell, so only the first planned row in a column decides it.
            Dim PremColSet() As Boolean = New Boolean(ColMaxAll) {}
            Dim IdP As Integer
            Dim NVid As String
            Dim TrouvLign As Boolean
            Dim TrouvCll As Boolean

            ' A running background task is closed before the shared grids and row maps below are
            ' rebuilt.
            If TachEnCours Then
                TacheDeFond_Close()
            End If

            NewLi = 0
            JrCol0 = ClsBlp.Jour_Col0

            ' Fills the per-column lookup tables: the date, the week block index and the weekday
            ' index running from Monday=0 to Sunday=6. DayOfWeek numbers Sunday as 0, so Sunday
            ' maps to 6 and the other days shift down by one; Wednesday (3), for example, becomes
            ' 2.
            For x As Integer = 0 To ColMaxAll
                PremColSet(x) = False
                JrsPln(x) = JrCol0      ' Mémorisation date de chaque colonne
                SemEnCours.InitParJour(JrCol0)
                IndexOtt(x) = ClsBlp.IndexTabBlc(SemEnCours.RanBlot)
                IndexJour(x) = JrCol0.DayOfWeek
                If IndexJour(x) = 0 Then
                    IndexJour(x) = 6
                Else
                    IndexJour(x) -= 1   ' Mémorisation indexJours contenance d'une colonne dans block
                End If
                JrCol0 = JrCol0.AddDays(1)
            Next
            ' A person becomes a row only if some column finds them in a week block and
            ' Index_LstDgt can resolve their name. Otherwise NewLi is not advanced, and the next
            ' person overwrites that row.
            For Each Din As Stc_Dgt In ClsDgt.lstDgt

                JrCol0 = ClsBlp.Jour_Col0           ' Calcul origine semaine
                TrouvLign = False
                For Col As Integer = 0 To ColMaxAll
                    ' Contient is called only on Monday columns. The row IL it returns (-1 when
                    ' absent) is reused for each following day until the next Monday.
                    If JrsPln(Col).DayOfWeek = DayOfWeek.Monday Then ' recherche du bloc de la semaine
                        IL = ClsBlp.TabBlc(IndexOtt(Col)).Contient(Din)
                    End If
                    If IL > -1 Then
                        LLcPln(Col, NewLi).Init(ClsBlp.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), IL), Col, NewLi)
                        LLcPln(Col, NewLi).Planif = True
                        TrouvLign = True
                        ' The first planned row in a column sets IdGnt_Col from the cell's RanGnt.
                        ' A RanGnt at or beyond lstGnt.Count falls back to the weekday index.
                        If PremColSet(Col) = False Then
                            IdP = ClsBlp.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), IL).RanGnt
                            If IdP < ClsGnt.lstGnt.Count Then
                                IdGnt_Col(Col) = IdP
                            Else
                                IdGnt_Col(Col) = IndexJour(Col)
                            End If
                            PremColSet(Col) = True
                        End If
                    Else
                        ' Unplanned cells copy Cll_Vide after its coordinates are stamped with
                        ' this weekday, the IL value as found, and the week block.
                        Cll_Vide.Coord.Init(IndexJour(Col), IL, IndexOtt(Col))
                        LLcPln(Col, NewLi).Init(Cll_Vide, Col, NewLi)
                    End If
                    JrCol0 = JrCol0.AddDays(1)
                Next
                If TrouvLign Then
                    IdDgt_Lin(NewLi) = ClsDgt.Index_LstDgt(Din.NomDgt, Din.PrenomDgt)
                    If IdDgt_Lin(NewLi) > -1 Then
                        NewLi += 1
                    End If
                End If
            Next
            ' LiDAllMax is the number of rows kept; every later loop here and in the counters
            ' stops at LiDAllMax - 1.
            LiDAllMax = NewLi

            INIT_BackSol() : TrouvCll = False
            ' For rows not marked DgtLib, each available cell in DebColAll..FinColAll that is not
            ' forced is marked not free. TrouvCll records whether the cell under edit (ColCellEC,
            ' LinCellEC) is among them, which later triggers the FormLLa refresh. A DgtLib row
            ' that LinAllBloqued reports as blocked loses its DgtLib flag instead.
            For L As Integer = 0 To LiDAllMax - 1

                If DgtLib(L) = True Then
                    If LinAllBloqued(L) Then
                        DgtLib(L) = False
                    End If
                Else
                    For C As Integer = DebColAll To FinColAll
                        If LLcPln(C, L).Forced = False And LLcPln(C, L).DDispo = True Then
                            LLcPln(C, L).LLibre = False
                            If TrouvCll = False Then
                                TrouvCll = ColCellEC = C And LinCellEC = L
                            End If
                        End If
                    Next
                End If
                ' IdDgt_Lin(L) is a valid index here, because rows were only kept when
                ' Index_LstDgt returned a value above -1.
                DgtRen(L) = ClsDgt.lstDgt(IdDgt_Lin(L)).ARenfort
            Next

            If AllDependMustbeCalled = True Then
                AllDepend()
            End If

            ' Overlays dependency cells from PlnExt onto rows with an active dependency. NbAnn
            ' counts local cells that held content (a task other than Id_TouVa, or a positive
            ' ComptAnn) and are being overwritten, for the warning below.
            Dim NbAnn As Integer = 0
            For L As Integer = 0 To LiDAllMax - 1
                If OneDepActive(L) = True Then
                    For C As Integer = 0 To ColMaxAll
                        With PlnExt(C, L)
                            If .Liée = True Then
                                ' When both sides are available, the external cell is forced in
                                ' only if it has content. An empty external cell leaves the local
                                ' one untouched and uncounted.
                                If .DDispo = True And LLcPln(C, L).DDispo Then
                                    If .IdTask <> ClsVac.Id_TouVa Or .ComptAnn <> 0 Then

                                        If LLcPln(C, L).IdTask <> ClsVac.Id_TouVa Or LLcPln(C, L).ComptAnn > 0 Then
                                            NbAnn += 1
                                        End If
                                        LLcPln(C, L).Forced = True
                                        LLcPln(C, L).Externe = True
                                        LLcPln(C, L).IdTask = .IdTask
                                        LLcPln(C, L).ComptAnn = .ComptAnn
                                    End If
                                Else
                                    ' When either side is unavailable, the local cell becomes
                                    ' unavailable, unforced and not external, and it takes the
                                    ' external task and counter whatever they are.
                                    If LLcPln(C, L).IdTask <> ClsVac.Id_TouVa Or LLcPln(C, L).ComptAnn > 0 Then
                                        NbAnn += 1
                                    End If
                                    LLcPln(C, L).Forced = False
                                    LLcPln(C, L).Externe = False
                                    LLcPln(C, L).DDispo = False
                                    LLcPln(C, L).IdTask = .IdTask
                                    LLcPln(C, L).ComptAnn = .ComptAnn
                                End If
                            End If
                        End With
                    Next
                End If
            Next

            ' A single dialog asks the user to save or re-plan when at least one occupied cell was
            ' replaced.
            If NbAnn > 0 Then
                MonDial_Ok(Vide, MessageDepend(NbAnn), "  ➪  " & Pensez_à_enregistrer_Txt & OuBien_Txt & "  ➪  " & FormALL_Plantempo_Txt, Ico_EnregistrAll)
            End If
            ' Columns in which no row was planned fall back to their weekday index for IdGnt_Col.
            ' The per-column lists are created on the first call; on later calls only PrsTry is
            ' emptied, while PrsPln and LastPrs keep their contents.
            For C As Integer = 0 To ColMaxAll
                If PremColSet(C) = False Then
                    IdGnt_Col(C) = IndexJour(C)
                End If
                If PrsPln(C) Is Nothing Then
                    PrsPln(C) = New List(Of Integer) : PrsTry(C) = New List(Of Integer) : LastPrs(C) = New List(Of Integer)
                Else
                    PrsTry(C).Clear()
                End If
            Next

            ' These shared lists are created once and then kept, with their contents, across
            ' calls.
            If BasePrs Is Nothing Then
                BasePrs = New List(Of Integer) : ResuPrs = New List(Of Integer)
            End If

            If CombisSelect Is Nothing Then
                CombisSelect = New List(Of List(Of Integer))
            End If

            If PrsMix Is Nothing Then
                PrsMix = New List(Of Integer)
            End If

            If DesKolMix Is Nothing Then
                DesKolMix = New List(Of List(Of Integer))
            End If

            ClsDgt.SupprimCorr_DesNonPlanif()

            If FormLLa IsNot Nothing Then
                ' The open FormLLa is refreshed only if the edited cell was among the cells just
                ' marked not free.
                If TrouvCll Then
                    FormLLa.Rafraichir()
                End If
            End If

            ' Clears the rebuild and solving flags and records the current FlexInOne result.
            ReMiser = False
            PlanTempo = False
            SolutEnCours = False
            LastFlexInOne = FlexInOne()

            OptAnalyseBlocAll = False
        End Sub
        '----------------------------------------------------------------------
        '                   Dépendences Planning Zone
        '----------------------------------------------------------------------
        Public Sub ZonDepend()
            Dim Re As Integer
            Dim L As Integer
            Dim NomFi As String
            Dim Dep As Integer
            Dim LstDp As New List(Of Stc_Aff)  ' liste dependences
            ' DpaVac keeps each zone cell's task name so that IdTask can be re-resolved by name
            ' after the task list changes. Its second bound is 20, so it holds zone rows 0 to 20
            ' only.
            Dim DpaVac(ColMaxZon, 20) As String
            ' CAllDep stays True while the dependency files are being read and is cleared at the
            ' end.
            CAllDep = True
            ZonDependMustbeCalled = False
            For LZ As Integer = 0 To LidZonMax - 1
                ' Resets each zone row's dependency flag and external cells, so that only the
                ' files read below can set them.
                ZonDepActive(LZ) = False
                For C As Integer = 0 To ColMaxZon
                    ZonExt(C, LZ).Init()
                Next
                If FiVacHasChanged Then
                    For C As Integer = 0 To ColMaxZon
                        DpaVac(C, LZ) = ClsVac.lstVac(LLcZon(C, LZ).IdTask).NomVac
                    Next
                End If

                L = IdDgt_Linz(LZ)
                ' Gathers up to five dependencies per person (slots 0 to 4). Inactive ones and
                ' those whose folder equals RepDeSession are skipped, and ExistDansLstDep keeps
                ' each dependency once across all people.
                For n As Integer = 0 To 4
                    With ClsDgt.lstDgt(L)
                        If .Depend(n).Active And .Depend(n).Chemin.Trim(CharEsp) <> RepDeSession Then
                            If Not ExistDansLstDep(LstDp, .Depend(n)) Then
                                Dim Elem As New Stc_Aff
                                Elem.Init(.Depend(n).NomAff, .Depend(n).Chemin, .Depend(n).Active)
                                LstDp.Add(Elem)
                            End If
                        End If
                    End With
                Next
            Next
            ' When the task list has changed, each zone cell's IdTask is looked up again from the
            ' name saved above.
            If FiVacHasChanged Then
                For LZ As Integer = 0 To LidZonMax - 1
                    For C As Integer = 0 To ColMaxZon
                        LLcZon(C, LZ).IdTask = ClsVac.Index_LstVac(DpaVac(C, LZ).Trim(CharEsp))
                    Next
                Next
            End If

            'Boucle des dépendences
            For Each Itm As Stc_Aff In LstDp
                ' The file name is the folder, then the name, then Extens_FiBlp. A missing file is
                ' skipped without notice.
                NomFi = Itm.Chemin.Trim(CharEsp) & Itm.NomAff.Trim(CharEsp) & Extens_FiBlp
                If My.Computer.FileSystem.FileExists(NomFi) Then
                    Dim Blp As Cls_BLC = New Cls_BLC(NomFi, True)
                    Blp.InitPourZon(Itm.NomAff.Trim(CharEsp))
                    For LZ As Integer = 0 To LidZonMax - 1
                        L = IdDgt_Linz(LZ)
                        With ClsDgt.lstDgt(L)
                            ' Only rows whose person has this particular dependency active are
                            ' filled from this file.
                            If .DepActive(Itm) Then
                                ZonDepActive(LZ) = True
                                For C As Integer = 0 To ColMaxZon
                                    ' As in MisEnAll, the row Dep is looked up on Mondays and
                                    ' reused for the rest of that week.
                                    If JrsZon(C).DayOfWeek = DayOfWeek.Monday Then
                                        Dep = Blp.ZonBlc(ZindexOtt(C)).Contient(ClsDgt.lstDgt(L))
                                    End If
                                    ' Only planned local cells receive external data. An external
                                    ' slot is written only while it is still empty (Id_TouVa with
                                    ' a zero counter) or unavailable, so the first file giving
                                    ' available content keeps that slot against later files.
                                    If Dep > -1 And LLcZon(C, LZ).Planif Then 'Prendre seulemnt si le traitement planif
                                        'On Initialise CeTte nouvelle donnée uniquement à la Place de Vac congés ou Vide
                                        ' et Single On initialise Ponctuellement les données
                                        If (ZonExt(C, LZ).IdTask = ClsVac.Id_TouVa And ZonExt(C, LZ).ComptAnn = 0) _
                                                Or (ZonExt(C, LZ).DDispo = False) Then
                                            ZonExt(C, LZ).Init_FromCllExt(Blp.ZonBlc(ZindexOtt(C)).TabCll(ZindexJour(C), Dep))
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    Next
                    ' Each dependency file is closed before the next one is opened.
                    Blp.Close()
                End If
            Next
            CAllDep = False
        End Sub
        '----------------------------------------------------------------------
        '                      Recup Bloc or Semaine En Cours
        '----------------------------------------------------------------------
        Public Sub EtaNoAll()
            Dim IL As Integer
            Dim IC As Integer
            Dim NewLi As Integer
            Dim Lig As Stc_Dgt
            Dim Numlin As Integer
            Dim JrCol0 As Date
            Dim TrouvLign As Boolean
            NewLi = 0            ' Numérotation dernière ligne disponibles
            ' Builds the same per-column date, block and weekday tables as MisEnAll, starting from
            ' Jour_ColZ0 and spanning ColMaxZon columns.
            JrCol0 = ClsBlp.Jour_ColZ0
            For x As Integer = 0 To ColMaxZon
                JrsZon(x) = JrCol0
                SemEnCours.InitParJour(JrCol0)
                ZindexOtt(x) = ClsBlp.IndexZonBlc(SemEnCours.RanBlot)
                ZindexJour(x) = JrCol0.DayOfWeek
                If ZindexJour(x) = 0 Then
                    ZindexJour(x) = 6
                Else
                    ZindexJour(x) -= 1
                End If
                JrCol0 = JrCol0.AddDays(1)
            Next
            ' Zone rows are drawn from the planning rows (IdDgt_Lin up to LiDAllMax), so MisEnAll
            ' must have run first. Unlike the planning build, Contient is called for every column,
            ' not only on Mondays.
            For Li As Integer = 0 To LiDAllMax - 1
                Lig = ClsDgt.lstDgt(IdDgt_Lin(Li))
                JrCol0 = ClsBlp.Jour_ColZ0
                TrouvLign = False
                For C As Integer = 0 To ColMaxZon
                    Numlin = ClsBlp.ZonBlc(ZindexOtt(C)).Contient(Lig)
                    If Numlin > -1 Then
                        'Planif False seulement dans le cas
                        'où une personne est nommée dans Blp, mais qu'aucune tâche n'est Codée.
                        ' cela arrive lorsque Blp est vierge mais contient une Intitulehead Pln ou Zon Exact ou semblable
                        LLcZon(C, NewLi).Init(ClsBlp.ZonBlc(ZindexOtt(C)).TabCll(ZindexJour(C), Numlin), C, NewLi)
                        LLcZon(C, NewLi).Planif = True
                        TrouvLign = True
                    Else
                        ' Empty zone cells carry their column date in Cll_Vide.jour.
                        Cll_Vide.jour = JrCol0
                        LLcZon(C, NewLi).Init(Cll_Vide, C, NewLi)
                    End If
                    JrCol0 = JrCol0.AddDays(1)
                Next
                ' A person is kept as a zone row only if found in some zone block and still
                ' resolvable by name; otherwise the row is reused by the next person.
                If TrouvLign = True Then
                    IdDgt_Linz(NewLi) = ClsDgt.Index_LstDgt(Lig.NomDgt, Lig.PrenomDgt)
                    If IdDgt_Linz(NewLi) > -1 Then
                        NewLi += 1
                    End If
                End If
            Next
            LidZonMax = NewLi

            If ZonDependMustbeCalled Then
                ZonDepend()
            End If

            ' Applies the same ZonExt merge rules as the PlnExt overlay in MisEnAll, but nothing
            ' is counted or reported.
            For L As Integer = 0 To LidZonMax - 1
                If ZonDepActive(L) = True Then
                    For C As Integer = 0 To ColMaxZon
                        With ZonExt(C, L)
                            If .Liée = True Then
                                If .DDispo = True And LLcZon(C, L).DDispo Then
                                    If .IdTask <> ClsVac.Id_TouVa Or .ComptAnn <> 0 Then
                                        LLcZon(C, L).Forced = True
                                        LLcZon(C, L).Externe = True
                                        LLcZon(C, L).IdTask = .IdTask
                                        LLcZon(C, L).ComptAnn = .ComptAnn
                                    End If
                                Else
                                    LLcZon(C, L).Forced = False
                                    LLcZon(C, L).Externe = False
                                    LLcZon(C, L).DDispo = False
                                    LLcZon(C, L).IdTask = .IdTask
                                    LLcZon(C, L).ComptAnn = .ComptAnn
                                End If
                            End If
                        End With
                    Next
                End If
            Next
        End Sub
        '----------------------------------------------------------------------
        '                   Recupération d'Orbitales existantes
        '----------------------------------------------------------------------
        Public Sub OrbitAll()
            ' Runs CptVisOtt_EstCompOtt on every planning row before the mode flags are reset.
            For L As Integer = 0 To LiDAllMax - 1
                CptVisOtt_EstCompOtt(L)
            Next
            Zérotage = False
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            PreColRet = ClsBlp.PreColOtt
            DerColRet = ClsBlp.DerColOtt
            ' When the current combination index equals CyclADispPourForm - PostCyclePourForm, the
            ' working window is the single column ColAuj; otherwise it is the single column
            ' PreColOtt. Both bounds are also copied into OldPremKoall and OldDernKoall.
            If ClsBlp.IdCombOttEnCours = CyclADispPourForm - PostCyclePourForm Then
                PremKoall = ClsBlp.ColAuj
                DernKoall = PremKoall
            Else
                PremKoall = ClsBlp.PreColOtt
                DernKoall = ClsBlp.PreColOtt
            End If
            OldPremKoall = PremKoall
            OldDernKoall = DernKoall
        End Sub

        Public Sub Retirer_Corr(Nom As String, Prenom As String)
            For Li As Integer = 0 To LiDAllMax - 1
                ' Matching is exact and case-sensitive. Only the arguments are trimmed with
                ' CharEsp, while the stored NomCoD and PrenomCoD are compared as they are. Each
                ' matching row has its correspondent set to empty strings, and it is saved only
                ' when Modif_Corr returns True.
                If String.Equals(ClsDgt.lstDgt(IdDgt_Lin(Li)).NomCoD, Nom.Trim(CharEsp)) And String.Equals(ClsDgt.lstDgt(IdDgt_Lin(Li)).PrenomCoD, Prenom.Trim(CharEsp)) Then

                    If ClsDgt.Modif_Corr(ClsDgt.lstDgt(IdDgt_Lin(Li)), "", "") Then
                        ClsDgt.Enreg_EltDgt(IdDgt_Lin(Li))
                    End If
                End If
            Next
        End Sub

        Public Sub CalculCompt_r(col As Integer, lin As Integer, VidApt As Integer)
            ' Adds the task's HTGlobal and the cell's ComptAnn to the previous column's total. col
            ' must be at least 1, since col - 1 is read.
            LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + ClsVac.lstVac(VidApt).HTGlobal + LLcPln(col, lin).ComptAnn
        End Sub

        Public Sub CalculCompt_m(col As Integer, lin As Integer, VidApt As Integer)
            ' ComptN accumulates HNCompta + HNReport, ComptJ accumulates HJCompta + HJReport plus
            ' the cell's ComptAnn, and ComptT is their sum. Column 0 starts from zero; every other
            ' column adds to its left neighbour.
            If col = 0 Then
                ' And binds tighter than Or, so a cell is skipped when it is external with
                ' AffichExt off, or unavailable with AfficheCP off. A skipped cell adds nothing
                ' and only carries the previous totals.
                If AffichExt = False And LLcPln(0, lin).Externe = True _
                    Or AfficheCP = False And LLcPln(0, lin).DDispo = False Then
                    LLcPln(col, lin).ComptN = 0
                    LLcPln(col, lin).ComptJ = 0
                Else
                    LLcPln(col, lin).ComptN = ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    LLcPln(col, lin).ComptJ = ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcPln(col, lin).ComptAnn
                End If
            Else
                If AffichExt = False And LLcPln(col, lin).Externe = True _
                    Or AfficheCP = False And LLcPln(col, lin).DDispo = False Then
                    LLcPln(col, lin).ComptN = LLcPln(col - 1, lin).ComptN
                    LLcPln(col, lin).ComptJ = LLcPln(col - 1, lin).ComptJ
                Else
                    ' Example: with a previous ComptN of 7 and ComptJ of 10, HNCompta 2, HNReport
                    ' 0, HJCompta 5, HJReport 1 and ComptAnn 0 give ComptN 9, ComptJ 16 and ComptT
                    ' 25.
                    LLcPln(col, lin).ComptN = LLcPln(col - 1, lin).ComptN + ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    LLcPln(col, lin).ComptJ = LLcPln(col - 1, lin).ComptJ + ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcPln(col, lin).ComptAnn
                End If
            End If
            LLcPln(col, lin).ComptT = LLcPln(col, lin).ComptN + LLcPln(col, lin).ComptJ
        End Sub
        Public Sub CalculCompt_Try(col As Integer, lin As Integer, VidApt As Integer)
            ' Uses the same arithmetic as CalculCompt_m but writes into CptTry(col, lin, 0), (1)
            ' and (2) for the two running sums and their total, leaving the LLcPln counters
            ' untouched. The skip flags and ComptAnn are still read from LLcPln.
            If col = 0 Then
                If AffichExt = False And LLcPln(0, lin).Externe = True _
                    Or AfficheCP = False And LLcPln(0, lin).DDispo = False Then
                    CptTry(col, lin, 0) = 0
                    CptTry(col, lin, 1) = 0
                Else
                    CptTry(col, lin, 0) = ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    CptTry(col, lin, 1) = ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcPln(col, lin).ComptAnn
                End If
            Else
                If AffichExt = False And LLcPln(col, lin).Externe = True _
                    Or AfficheCP = False And LLcPln(col, lin).DDispo = False Then
                    CptTry(col, lin, 0) = CptTry(col - 1, lin, 0)
                    CptTry(col, lin, 1) = CptTry(col - 1, lin, 1)
                Else
                    CptTry(col, lin, 0) = CptTry(col - 1, lin, 0) + ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    CptTry(col, lin, 1) = CptTry(col - 1, lin, 1) + ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcPln(col, lin).ComptAnn
                End If
            End If
            CptTry(col, lin, 2) = CptTry(col, lin, 0) + CptTry(col, lin, 1)
        End Sub
        Public Sub MAJLin_Compt(Lin As Integer)
            ' Runs strictly left to right, because each column's counters are built on those of
            ' the column before it.
            For x As Integer = 0 To ColMaxAll
                CalculCompt_m(x, Lin, LLcPln(x, Lin).IdTask)
            Next
        End Sub
        Public Sub MAJALL_Compt()
            For Li As Integer = 0 To LiDAllMax - 1
                MAJLin_Compt(Li)
            Next
        End Sub
        Public Sub MAJALL_ComptTry()
            For Li As Integer = 0 To LiDAllMax - 1
                ' Columns before the window use the current task. Window columns use the trial
                ' task SolTry.KolPln when the cell is available and LLcNoDispAnn when it is not.
                ' Columns after the window go back to the current task. The single left-to-right
                ' pass lets CptTry carry through the window.
                For Co As Integer = 0 To PremKoall - 1
                    CalculCompt_Try(Co, Li, LLcPln(Co, Li).IdTask)
                Next
                For Ck As Integer = PremKoall To DernKoall
                    If LLcPln(Ck, Li).DDispo Then
                        CalculCompt_Try(Ck, Li, SolTry.KolPln(Ck, Li))
                    Else
                        CalculCompt_Try(Ck, Li, LLcNoDispAnn(Ck, Li))
                    End If
                Next
                For Ck As Integer = DernKoall + 1 To ColMaxAll
                    CalculCompt_Try(Ck, Li, LLcPln(Ck, Li).IdTask)
                Next
            Next
        End Sub
        Public Sub CalculCompt_z(col As Integer, lin As Integer, VidApt As Integer)
            Dim Ll2 As Stc_LLc
            If col = 0 Then
                If AffichExt = False And LLcZon(0, lin).Externe = True _
                    Or AfficheCP = False And LLcZon(0, lin).DDispo = False Then
                    LLcZon(col, lin).ComptN = 0
                    LLcZon(col, lin).ComptJ = 0
                Else
                    LLcZon(col, lin).ComptN = ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    LLcZon(col, lin).ComptJ = ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcZon(col, lin).ComptAnn
                End If
            Else
                ' Ll2 is the previous zone cell, whose counters are carried forward or added to.
                Ll2 = LLcZon(col - 1, lin)
                If AffichExt = False And LLcZon(col, lin).Externe = True _
                    Or AfficheCP = False And LLcZon(col, lin).DDispo = False Then
                    LLcZon(col, lin).ComptN = Ll2.ComptN
                    LLcZon(col, lin).ComptJ = Ll2.ComptJ
                Else
                    LLcZon(col, lin).ComptN = Ll2.ComptN + ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    LLcZon(col, lin).ComptJ = Ll2.ComptJ + ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport + LLcZon(col, lin).ComptAnn
                End If
            End If
            LLcZon(col, lin).ComptT = LLcZon(col, lin).ComptN + LLcZon(col, lin).ComptJ
        End Sub
        Public Sub MAJZon_ComptAll()
            Dim LVid As Integer
            For Li As Integer = 0 To LiDAllMax - 1
                For Cz As Integer = 0 To ColMaxZon
                    ' LinZon maps a planning row to its zone row. Only the zone rows reached
                    ' through that map are recomputed, each across the full zone width.
                    LVid = LinZon(Li) 'uniquement les lignes ou chercher le dernier vid ou le suivant
                    CalculCompt_z(Cz, LVid, LLcZon(Cz, LVid).IdTask)
                Next
            Next
        End Sub
        Public Sub MAJZon_Compt()
            For Li As Integer = 0 To LidZonMax - 1
                For Cz As Integer = 0 To ColMaxZon
                    ' Recomputes every zone row up to LidZonMax, left to right, so each column
                    ' builds on the previous one.
                    CalculCompt_z(Cz, Li, LLcZon(Cz, Li).IdTask)
                Next
            Next
        End Sub
        Public Function ConsecEnAval(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            ' Counts consecutive occupied cells to the right of Col and stops at the first one
            ' that fails. An occupied cell has a task other than Id_TouVa or a positive ComptAnn,
            ' and is available and planned. Because the test is Col + n < ColMaxAll, column
            ' ColMaxAll itself is never counted. Example: for Col 3 with cells 4 and 5 occupied
            ' and cell 6 not, n reaches 3 and 2 is returned.
            While Col + n < ColMaxAll
                With LLcPln(Col + n, Lin)
                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                        n += 1
                    Else
                        ConsecEnAval = n - 1
                        Exit Function
                    End If
                End With
            End While
            ConsecEnAval = n - 1
        End Function

        Public Function ConsecEnAmont(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            ' Walks left. Col >= n keeps Col - n at 0 or above, so column 0 can be counted.
            ' Example: for Col 2 with cells 1 and 0 both occupied, n reaches 3 and 2 is returned.
            While Col >= n
                With LLcPln(Col - n, Lin)
                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                        n += 1
                    Else
                        ConsecEnAmont = n - 1
                        Exit Function
                    End If
                End With
            End While
            ConsecEnAmont = n - 1
        End Function

        ' ne retourne que si la tâche intermédiaire n'est ni Vacat Vide ou Depend
        Public Function ConsecEnAmontTry(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            While Col >= n
                ' Inside PremKoall..DernKoall, the trial task from SolTry replaces IdTask in the
                ' occupancy test. Outside the window the current grid is used, so a run can cross
                ' the window edge.
                If Col - n >= PremKoall And Col - n <= DernKoall Then
                    With LLcPln(Col - n, Lin)
                        If (SolTry.KolPln(Col - n, Lin) <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                            n += 1
                        Else
                            ConsecEnAmontTry = n - 1
                            Exit Function
                        End If
                    End With
                Else
                    With LLcPln(Col - n, Lin)
                        If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                            n += 1
                        Else
                            ConsecEnAmontTry = n - 1
                            Exit Function
                        End If
                    End With
                End If
            End While
            ConsecEnAmontTry = n - 1
        End Function

        Public Function ConsecEnAmontTry_NoDisp(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            While Col >= n
                ' Counts planned unavailable cells to the left. Inside the window a cell counts
                ' when LLcNoDispAnn is positive; outside it, the current task or counter must show
                ' content.
                If Col - n >= PremKoall And Col - n <= DernKoall Then
                    With LLcPln(Col - n, Lin)
                        If LLcNoDispAnn(Col - n, Lin) > 0 And .DDispo = False And .Planif Then
                            n += 1
                        Else
                            ConsecEnAmontTry_NoDisp = n - 1
                            Exit Function
                        End If
                    End With
                Else
                    With LLcPln(Col - n, Lin)
                        If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo = False And .Planif Then
                            n += 1
                        Else
                            ConsecEnAmontTry_NoDisp = n - 1
                            Exit Function
                        End If
                    End With
                End If
            End While
            ConsecEnAmontTry_NoDisp = n - 1
        End Function

        Public Function ConsecEnAmont_NoDisp(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            ' Mirror of ConsecEnAmont for unavailable cells: a cell counts when it has content, is
            ' planned and has DDispo False.
            While Col >= n
                With LLcPln(Col - n, Lin)
                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo = False And .Planif Then
                        n += 1
                    Else
                        ConsecEnAmont_NoDisp = n - 1
                        Exit Function
                    End If
                End With
            End While
            ConsecEnAmont_NoDisp = n - 1
        End Function

        Public Function ConsecEnAvalZon(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 1
            ' Zone counterpart of ConsecEnAval, bounded the same way, so column ColMaxZon is never
            ' counted.
            While Col + n < ColMaxZon
                With LLcZon(Col + n, Lin)
                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                        n += 1
                    Else
                        ConsecEnAvalZon = n - 1
                        Exit Function
                    End If
                End With
            End While
            ConsecEnAvalZon = n - 1
        End Function
        Public Function ConsecEnAmontZon(Col As Integer, Lin As Integer) As Integer
            Dim n As Integer = 0
            ' Here n counts the cells already accepted, so Col - (n + 1) is the next cell to test.
            ' The result equals what ConsecEnAmont's n - 1 form returns on the zone grid.
            While Col >= n + 1
                With LLcZon(Col - (n + 1), Lin)
                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn > 0) And .DDispo And .Planif Then
                        n += 1
                    Else
                        Return n
                    End If
                End With
            End While
            Return n
        End Function
    End Class
End Module
