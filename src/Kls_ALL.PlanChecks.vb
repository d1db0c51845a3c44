' Keeps a planning grid `LLcPln(column, line)` in step with outside sources and checks it for
' defects. Each line maps to an entry of `Klsdgt.lstDgt` through `IdDgt_Lin`. Each column is one
' hour, and columns are grouped in blocks of `EcarKren`. `AllDepend` overlays cells from
' dependency files into `PlnExt`. The Yll import methods fill or reset cells from `KlsByk`, and
' `PermutLin` swaps two lines. Each of these editing paths ends in `ContrôlCyc`, which zeroes the
' shared `EnDéf*` counters and cell defect flags, recounts, runs `Cell_Contrôl` on every cell in
' range, then recounts. Other members back up and restore the grid, save or rename plan copies,
' and lock or unlock cells.
Partial Module BBase

    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Rebuilds the `PlnExt` overlay from scratch. It gathers the distinct active dependencies
        ''' of all lines, imports their task lists, remaps task indexes by name if the list changed,
        ''' then copies planned cells from each dependency's block file. `CAllDep` stays True only
        ''' while this runs.
        ''' </summary>
        Public Sub AllDepend()
            Dim eSecteur As Integer
            Dim wNCC As String
            Dim NomFiVak As String
            Dim IdDgtLin As Integer
            Dim ListeInv As New List(Of Stk_Aff)
            ' Remembers each cell's task name before any import, so `IdTask` can be found again by
            ' name if the import shifts list positions.
            Dim ListeNFV(ColMaxAll, 20) As String
            Dim eStk_DépAff As Stk_Aff
            Dim NouvDep As Stk_Aff
            Dim NomRépDep As String

            CAllDep = True
            AllDependMustbeCalled = False

            For iLin = 0 To LiDAllMax - 1
                OneDepActive(iLin) = False

                For iCol = 0 To ColMaxAll
                    PlnExt(iCol, iLin).Init()
                    ListeNFV(iCol, iLin) = Klsvac.LstVak(LLcPln(iCol, iLin).IdTask).NomVac
                Next

                IdDgtLin = IdDgt_Lin(iLin)
                For iDepend = 0 To 4
                    With Klsdgt.lstDgt.Item(IdDgtLin)
                        ' Dependencies whose path is the session directory are skipped, and
                        ' `ExistDansLstDep` keeps duplicates out, so each outside plan is read
                        ' once however many lines share it.
                        If .Depend(iDepend).Active And .Depend(iDepend).Chemin.Trim <> RepDeSession Then
                            If Not ExistDansLstDep(ListeInv, .Depend(iDepend)) Then
                                NouvDep = New Stk_Aff
                                NouvDep.Init(.Depend(iDepend).NomAff, .Depend(iDepend).Chemin, .Depend(iDepend).Active)
                                ListeInv.Add(NouvDep)
                            End If
                        End If
                    End With
                Next
            Next

            FiVakHasChanged = False
            For Each eStk_DépAff In ListeInv
                NomRépDep = eStk_DépAff.MyRep_RePlan()

                NomFiVak = NomRépDep & "TList2L" & Extens_FiVak
                ' The current plan's own replanning directory is never re-imported. Once `LstVak`
                ' reaches `MaxDeVac`, the remaining dependencies are not imported at all.
                If NomRépDep <> Rep_RePlan Then
                    If My.Computer.FileSystem.FileExists(NomFiVak) Then
                        If Klsvac.LstVak.Count < MaxDeVac Then
                            Klsvac.Import_FromFic(NomFiVak)
                            FiVakHasChanged = True
                        Else
                            Exit For
                        End If
                    End If
                End If
            Next

            ' Any dependency found turns the `GestionDepend` setting on. The message appears only
            ' when the task list ends exactly at `MaxDeVac`.
            If ListeInv.Count > 0 Then
                My.Settings.GestionDepend = True
                If Klsvac.LstVak.Count = MaxDeVac Then
                    MonDial_Ok(FormDGT_Liaison_Incomplète_Txt, Le_Maximum_de_vac_est_atteint_Txt, "", Ico_ExclamaRouge)
                End If
            End If

            ' Imports can add or reorder tasks, so each cell's `IdTask` is looked up again by the
            ' name saved earlier.
            If FiVakHasChanged Then
                For iLin = 0 To LiDAllMax - 1
                    For iCol = 0 To ColMaxAll
                        LLcPln(iCol, iLin).IdTask = Klsvac.Index_LstVak(ListeNFV(iCol, iLin).Trim)
                    Next
                Next
            End If

            For Each eStk_DépAff In ListeInv
                wNCC = eStk_DépAff.Chemin.Trim & eStk_DépAff.NomAff.Trim & Extens_FiBlq

                If My.Computer.FileSystem.FileExists(wNCC) Then

                    Dim KBDep As New Kls_Blc(wNCC, True)

                    ' The dependency's blocks are loaded for the combination currently active in
                    ' `KlsBlq`, so its columns line up with this grid's `IndexBloc` and
                    ' `IndexHeure`.
                    KBDep.InitTabBlc(KlsBlq.IdCombOttEnCours)

                    For iLin = 0 To LiDAllMax - 1

                        IdDgtLin = IdDgt_Lin(iLin)
                        With Klsdgt.lstDgt.Item(IdDgtLin)
                            If .DepActive(eStk_DépAff) Then
                                OneDepActive(iLin) = True
                                For iCol = 0 To ColMaxAll
                                    ' The line's position in the dependency block is looked up
                                    ' only on the first column of each `EcarKren` group and reused
                                    ' for the rest of that group. A result of -1 means the line's
                                    ' entry is absent from that block.
                                    If iCol Mod EcarKren = 0 Then eSecteur = KBDep.TabBlc(IndexBloc(iCol)).Contient(Klsdgt.lstDgt.Item(IdDgtLin))

                                    If eSecteur > -1 And LLcPln(iCol, iLin).Planif Then
                                        ' An overlay cell is written only while it still holds
                                        ' `Id_TouVa` or is not `DDispo`, so a cell already filled
                                        ' by an earlier dependency in the list can stay as it is.
                                        If PlnExt(iCol, iLin).IdTask = Klsvac.Id_TouVa Or (Not (PlnExt(iCol, iLin).DDispo)) Then
                                            PlnExt(iCol, iLin).Init_FromCllExt(KBDep.TabBlc(IndexBloc(iCol)).TabCll(IndexHeure(iCol), eSecteur))
                                        End If
                                    End If
                                Next
                            End If
                        End With

                    Next

                    ' Each dependency block file is closed before the next one is opened.
                    KBDep.Close()

                End If

            Next

            CAllDep = False

        End Sub

        ''' <summary>
        ''' Snapshots the line-to-entry mapping and its count, so `IdDgt_Lin_AsChanged` can later
        ''' tell whether a rebuild altered it.
        ''' </summary>
        Public Sub BackUp_IdDgt_Lin()
            LidAllBack = LiDAllMax
            For IndexLin = 0 To LiDAllMax - 1
                IdDgt_Back(IndexLin) = IdDgt_Lin(IndexLin)
            Next
        End Sub

        ''' <summary>
        ''' A different line count counts as changed without comparing entries; otherwise the lines
        ''' are compared one by one.
        ''' </summary>
        Public Function IdDgt_Lin_AsChanged() As Boolean
            If LiDAllMax <> LidAllBack Then Return True

            For IndexLin = 0 To LiDAllMax - 1
                If IdDgt_Lin(IndexLin) <> IdDgt_Back(IndexLin) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Rebuilds `IdDgt_Lin` in the list order of `lstDgt`. A line is kept only if its entry
        ''' appears in the block of at least one Monday column. For example, if entries A, B and C
        ''' exist and only A and C are found, the result is `IdDgt_Lin = {A, C}` and `LiDAllMax =
        ''' 2`.
        ''' </summary>
        Public Sub Init_IdDgt_Lin()
            Dim l As Integer = 0

            Dim Lundi As Date = KlsBlq.Jour_Col0
            ' The previous mapping is saved before it is overwritten, which lets callers detect
            ' the change afterwards.
            BackUp_IdDgt_Lin()

            ' A negative `LiDAllMax` marks a grid not yet built. Only then are the column hours
            ' set, one hour apart from `KlsBlq.Jour_Col0`, together with each column's block
            ' index.
            If LiDAllMax < 0 Then
                For iCol = 0 To ColMaxAll
                    Hrs_Pln(iCol) = Lundi
                    IndexBloc(iCol) = KlsBlq.IndexTabBlc(Lundi)
                    Lundi = Lundi.AddHours(1)
                Next
            End If

            For Each eDgt As Stk_Dgt In Klsdgt.lstDgt
                For iCol = 0 To ColMaxAll
                    If Hrs_Pln(iCol).DayOfWeek = DayOfWeek.Monday Then
                        If KlsBlq.TabBlc(IndexBloc(iCol)).Contient(eDgt) > -1 Then
                            IdDgt_Lin(l) = Klsdgt.Index_LstDgt(eDgt.NomDgt, eDgt.PrenomDgt)
                            l += 1
                            ' One match is enough, so the entry is added once even if it appears
                            ' on several Monday columns.
                            Exit For
                        End If
                    End If
                Next
            Next

            LiDAllMax = l
        End Sub

        ''' <summary>
        ''' Imports cells from the `KlsByk` blocks over the columns of `KlsYll`. `ZoneSelect` limits
        ''' the writes to `PremKoall..DernKoall` or widens them to `PreColOtt..DerColOtt`.
        ''' </summary>
        Public Sub ImportZon_FromYll(ByVal ZoneSelect As Boolean)
            Dim eSecteur As Integer, iColOCP As Integer, iColOFP As Integer

            If ZoneSelect Then
                iColOCP = PremKoall
                iColOFP = DernKoall
            Else
                iColOCP = PreColOtt
                iColOFP = DerColOtt
            End If

            ' A running background task is closed first, so it does not work on cells while they
            ' are being rewritten.
            If TachEnCours Then TacheDeFond_Close()

            For i = 0 To LiDAllMax - 1

                For iCol = KlsYll.PreColOtt To KlsYll.DerColOtt
                    If iCol Mod EcarKren = 0 Then
                        With Klsdgt.lstDgt.Item(IdDgt_Lin(i))
                            eSecteur = KlsByk.TabBlc(IndexBloc(iCol)).ContientParNom(.NomCoD, .PrenomCoD)
                        End With
                    End If

                    If eSecteur > -1 Then
                        If iCol >= iColOCP And iCol <= iColOFP Then
                            ' Only cells that are available, unlocked (`LLibre`), not forced and
                            ' planned receive imported content. Every other cell keeps what it
                            ' holds.
                            If LLcPln(iCol, i).DDispo And LLcPln(iCol, i).LLibre And (Not (LLcPln(iCol, i).Forced)) And LLcPln(iCol, i).Planif Then
                                LLcPln(iCol, i).Init_ParImport(KlsByk.TabBlc(IndexBloc(iCol)).TabCll(IndexHeure(iCol), eSecteur), iCol, i)
                            End If
                        End If
                    Else
                        ' When the line's entry is missing from the source block, its available,
                        ' unforced cells in range are cleared with `ResetAll`, even if they are
                        ' locked.
                        If iCol >= iColOCP And iCol <= iColOFP Then
                            If LLcPln(iCol, i).DDispo And (Not (LLcPln(iCol, i).Forced)) Then
                                LLcPln(iCol, i).ResetAll()
                            End If
                        End If
                    End If

                Next
            Next

            ' The whole cycle is rechecked even after a zone import, because counts in one column
            ' can depend on others.
            ContrôlCyc(PreColOtt, DerColOtt)

        End Sub

        ''' <summary>
        ''' Copies the `KlsYll` columns shifted so that the source's first column lands on
        ''' `PremKoall`. For example, with `PremKoall = 48` and `KlsYll.PreColOtt = 0`, the offset
        ''' is 48 and source column 5 goes to column 53. Destinations outside `PremKoall..DernKoall`
        ''' are dropped.
        ''' </summary>
        Public Sub TranslatSurZon_FromYll()
            Dim eSecteur As Integer
            Dim Décalage As Integer
            Dim iColDst As Integer

            Décalage = PremKoall - KlsYll.PreColOtt

            If TachEnCours Then TacheDeFond_Close()

            For i = 0 To LiDAllMax - 1
                With Klsdgt.lstDgt.Item(IdDgt_Lin(i))
                    ' The line's position in the source is found once, from the block of the
                    ' source's first column, and used for every copied column of that line.
                    eSecteur = KlsByk.TabBlc(IndexBloc(KlsYll.PreColOtt)).ContientParNom(.NomCoD, .PrenomCoD)
                End With

                If eSecteur > -1 Then
                    For iCol = KlsYll.PreColOtt To KlsYll.DerColOtt
                        iColDst = iCol + Décalage
                        If iColDst >= PremKoall And iColDst <= DernKoall Then
                            If LLcPln(iColDst, i).DDispo And LLcPln(iColDst, i).LLibre And (Not (LLcPln(iColDst, i).Forced)) And LLcPln(iColDst, i).Planif Then
                                LLcPln(iColDst, i).Init_ParImport(KlsByk.TabBlc(IndexBloc(iCol)).TabCll(IndexHeure(iCol), eSecteur), iColDst, i)
                            End If
                        End If
                    Next
                Else
                    For iCol = KlsYll.PreColOtt To KlsYll.DerColOtt
                        iColDst = iCol + Décalage
                        If iColDst >= PremKoall And iColDst <= DernKoall Then
                            ' A line missing from the source gets its available, unforced
                            ' destination cells cleared, the same way as in `ImportZon_FromYll`.
                            If LLcPln(iColDst, i).DDispo And (Not (LLcPln(iColDst, i).Forced)) Then
                                LLcPln(iColDst, i).ResetAll()
                            End If
                        End If
                    Next
                End If
            Next

            ContrôlCyc(PreColOtt, DerColOtt)

        End Sub

        ''' <summary>
        ''' Swaps the cells of two lines over `PreCol..DerCol`. A column is skipped if
        ''' `PermutSaufExt` is set and either cell is `Externe`, or if `PermutSaufInd` is set and
        ''' either cell is not `DDispo`.
        ''' </summary>
        Public Sub PermutLin(ByVal Lin1 As Integer, ByVal Lin2 As Integer, ByVal PreCol As Integer, ByVal DerCol As Integer)
            Dim nIdT, iFilV As Integer
            Dim nFor, nExtr, nDDi, nCRe As Boolean
            Dim UN1_Ext, UN2_Ext, UN1_UN2_EXE, UN1_UN2_DDI As Boolean

            For iCol = PreCol To DerCol
                UN1_Ext = LLcPln(iCol, Lin1).Externe
                UN2_Ext = LLcPln(iCol, Lin2).Externe

                UN1_UN2_EXE = UN1_Ext Or UN2_Ext

                UN1_UN2_DDI = (Not (LLcPln(iCol, Lin1).DDispo) Or Not (LLcPln(iCol, Lin2).DDispo))

                If (Not UN1_UN2_EXE Or Not PermutSaufExt) And (Not UN1_UN2_DDI Or Not PermutSaufInd) Then
                    ' si l'on se retrouve avec une cellule en mode indisponible et comptée durant la permut
                    ' on risque de la planifier avec un digit filtré qui n'est pas sur le blocage actuel
                    ' > inverser aussi filtrav
                    nIdT = LLcPln(iCol, Lin1).IdTask
                    LLcPln(iCol, Lin1).IdTask = LLcPln(iCol, Lin2).IdTask
                    LLcPln(iCol, Lin2).IdTask = nIdT

                    iFilV = LLcPln(iCol, Lin1).FiltraV
                    LLcPln(iCol, Lin1).FiltraV = LLcPln(iCol, Lin2).FiltraV
                    LLcPln(iCol, Lin2).FiltraV = iFilV

                    nCRe = LLcPln(iCol, Lin1).CRespect
                    LLcPln(iCol, Lin1).CRespect = LLcPln(iCol, Lin2).CRespect
                    LLcPln(iCol, Lin2).CRespect = nCRe

                    ' When either cell is external or unavailable, `Forced`, `Externe` and
                    ' `DDispo` are swapped too, so those states move with the task instead of
                    ' staying on the original line.
                    If UN1_UN2_DDI Or UN1_UN2_EXE Then
                        nFor = LLcPln(iCol, Lin1).Forced
                        LLcPln(iCol, Lin1).Forced = LLcPln(iCol, Lin2).Forced
                        LLcPln(iCol, Lin2).Forced = nFor

                        nExtr = LLcPln(iCol, Lin1).Externe
                        LLcPln(iCol, Lin1).Externe = LLcPln(iCol, Lin2).Externe
                        LLcPln(iCol, Lin2).Externe = nExtr

                        nDDi = LLcPln(iCol, Lin1).DDispo
                        LLcPln(iCol, Lin1).DDispo = LLcPln(iCol, Lin2).DDispo
                        LLcPln(iCol, Lin2).DDispo = nDDi
                    End If
                End If
            Next

            ContrôlCyc(PreColOtt, DerColOtt)

        End Sub

        ''' <summary>
        ''' Saves the current plan as a new file in `RepDeProduction`. The default name is the first
        ''' four characters of `Form_AIN_MenuPlanning_txt` followed by the current time in the form
        ''' `_yy-MM-dd_HH-mm-ss`.
        ''' </summary>
        Public Sub CopiePlan()
            Dim Result, NomDef As String
            Dim wDateCourante As Date

            wDateCourante = Now

            NomDef = Form_AIN_MenuPlanning_txt.Substring(0, 4) & wDateCourante.ToString("_yy-MM-dd_HH-mm-ss")
            Try
                ' If the custom dialog throws, a standard `InputBox` asks for the same name,
                ' prefilled with the default.
                Result = Réponse_String(Form_AIN_CopierLePlanning_Txt & ".", Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, NomDef, MorfAll.Location.X, MorfAll.Location.Y + 162)
            Catch ex As Exception
                Result = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_CopierLePlanning_Txt & ".", NomDef).Trim
            End Try
            Result = Filtronom(Result)

            If Not String.IsNullOrEmpty(Result) Then
                ' Names are cut to 70 characters after filtering. An existing file of that name is
                ' never overwritten; the user gets a message instead.
                If Result.Length > 70 Then Result = Result.Substring(0, 70)
                Result = RepDeProduction & "\" & Result
                If Not My.Computer.FileSystem.FileExists(Result & Extens_FiProdM) Then
                    Enregistrer_Prod(Result & Extens_FiProdM)
                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Renames an existing plan copy `NomDef`. An empty name, or one identical to `NomDef`,
        ''' does nothing.
        ''' </summary>
        Public Sub RenomPlan(ByVal NomDef As String)
            Dim Result As String, NNVOLD As String, NNVNEW As String

            Try
                Result = Réponse_String(Form_AIN_RenomUneCopiePlann_Txt, Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, NomDef, MorfAll.Location.X, MorfAll.Location.Y + 162)
            Catch ex As Exception
                Result = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_RenomUneCopiePlann_Txt & ".", NomDef).Trim
            End Try
            Result = Filtronom(Result)

            If Not String.IsNullOrEmpty(Result) Then
                If Not String.Equals(NomDef, Result) Then
                    If Result.Length > 70 Then Result = Result.Substring(0, 70)
                    NNVNEW = RepDeProduction & "\" & Result & Extens_FiProdM
                    NNVOLD = RepDeProduction & "\" & NomDef & Extens_FiProdM

                    If Not My.Computer.FileSystem.FileExists(NNVNEW) Then
                        ' `RenameFile` takes only a file name, so just the name part of `Result`
                        ' is passed, plus the extension.
                        My.Computer.FileSystem.RenameFile(NNVOLD, System.IO.Path.GetFileName(Result) & Extens_FiProdM)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Checks one cell and raises its defect flags and the shared counters. Only planned,
        ''' available cells are checked. A cell with a task goes through the count, aptitude,
        ''' regulation, optional amplitude and optional strict `Id_TouVa` checks. An empty
        ''' (`Id_TouVa`) cell is only checked for too many empty cells, and only when that option is
        ''' on.
        ''' </summary>
        Public Sub Cell_Contrôl(ByVal Col As Integer, ByVal lin As Integer)
            With LLcPln(Col, lin)
                If .Planif And .DDispo Then
                    If .IdTask <> Klsvac.Id_TouVa Then
                        ' `EnDéfJou` and `EnDéfOcc` are passed to the count check itself, unlike
                        ' the other counters, which are incremented here.
                        If Not ComptColOk_v(Col, lin, EnDéfJou, EnDéfOcc) Then
                            .DéfautCompt = True
                        End If

                        ' The aptitude check runs only for cells marked `CRespect`, and is skipped
                        ' when a cell is both forced and external.
                        If .CRespect And (Not (.Forced And .Externe)) Then
                            If Not Klsdgt.lstDgt.Item(IdDgt_Lin(lin)).AptEst_AcqForPln(.IdTask) Then
                                .DéfautAttrib = True
                                EnDéfAtt += 1
                            End If
                        End If

                        If EstOffBan_v(Col, lin) Then
                            .DéfautReg = True
                            EnDéfReg += 1
                        End If

                        If My_Settings_OptaMaxAmplit Then
                            If AmplitudExcess_v(Col, lin) Then
                                ' `DéfautCompt` is shared by the count, amplitude and `Id_TouVa`
                                ' checks, so the flag alone does not tell which one failed.
                                .DéfautCompt = True
                                EnDéfAmp += 1
                            End If
                        End If

                        If My_Settings_OptaStricDeTouVa Then
                            If TropDeTouVa_Strict(Col, lin) Then
                                .DéfautCompt = True
                                EnDéfLib += 1
                            End If
                        End If
                    Else
                        If My_Settings_OptaMaxDeTouVa Then
                            If TropDeTouVa(Col, lin) Then
                                .DéfautCompt = True
                                EnDéfLib += 1
                            End If
                        End If
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Zeroes every defect counter and clears the defect flags on all lines and columns, even
        ''' when the caller then checks only part of the grid.
        ''' </summary>
        Public Sub InitAllDéf()
            EnDéfReg = 0
            EnDéfAtt = 0
            EnDéfAmp = 0
            EnDéfJou = 0
            EnDéfOcc = 0
            EnDéfLib = 0

            For iLin = 0 To LiDAllMax - 1
                For iCol = 0 To ColMaxAll
                    With LLcPln(iCol, iLin)
                        .DéfautAttrib = False
                        .DéfautCompt = False
                        .DéfautReg = False
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Recounts and rechecks columns `ColDeb..ColFin` on all lines. The first `MAJALL_Compt`
        ''' runs with `AffichExt` forced True and `AfficheCP` False, and the user's values are
        ''' restored before the check loop. The second `MAJALL_Compt` runs after the checks, with
        ''' the user's display flags.
        ''' </summary>
        Public Sub ContrôlCyc(ByVal ColDeb As Integer, ByVal ColFin As Integer)
            Dim OKAff As Boolean, OKAffCP As Boolean
            InitAllDéf()

            OKAff = AffichExt
            OKAffCP = AfficheCP
            AfficheCP = False
            AffichExt = True

            MAJALL_Compt()

            AffichExt = OKAff
            AfficheCP = OKAffCP

            For iLin = 0 To LiDAllMax - 1
                For iCol = ColDeb To ColFin
                    Cell_Contrôl(iCol, iLin)
                Next
            Next

            MAJALL_Compt()

            If ModAll Then
                ' A range narrower than the full cycle reports as a zone check; the full
                ' `PreColOtt..DerColOtt` range reports as a cycle check. No message appears unless
                ' `ModAll` is set.
                If ColDeb > PreColOtt Or ColFin < DerColOtt Then
                    Message_ContrôlZone(EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
                Else
                    Message_ContrôlCycle(EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Same sequence as `ContrôlCyc`, limited to one line over the full cycle. `Messok` can
        ''' suppress the message.
        ''' </summary>
        Public Sub ContrôlLin(ByVal Lin As Integer, ByVal Messok As Boolean)
            Dim OKAff As Boolean, OKAffCP As Boolean

            InitAllDéf()
            OKAff = AffichExt
            OKAffCP = AfficheCP
            AfficheCP = False
            AffichExt = True

            MAJLin_Compt(Lin)

            AffichExt = OKAff
            AfficheCP = OKAffCP

            For iCol = PreColOtt To DerColOtt
                Cell_Contrôl(iCol, Lin)
            Next
            MAJLin_Compt(Lin)
            If ModAll And Messok Then Message_ContrôlLin(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Checks one line over the `EcarKren` group that contains `iCol`. For example, if
        ''' `EcarKren` were 24, `iCol = 30` would give `bCol = 24` and `bout = 47`.
        ''' </summary>
        Public Sub ContrôlLinDay(ByVal iCol As Integer, ByVal lin As Integer, ByVal MessOk As Boolean)
            Dim OKAff As Boolean, OKAffCP As Boolean
            Dim bCol As Integer ' Bout de Col
            Dim bout As Integer

            bCol = iCol - (iCol Mod EcarKren)

            bout = bCol + EcarKren - 1
            InitAllDéf()


            OKAff = AffichExt
            OKAffCP = AfficheCP
            AfficheCP = False
            AffichExt = True

            MAJLin_Compt(lin)

            AffichExt = OKAff
            AfficheCP = OKAffCP

            For jCol = bCol To bout
                Cell_Contrôl(jCol, lin)
            Next

            MAJLin_Compt(lin)

            If ModAll And MessOk Then Message_ContrôlLoc(IdDgt_Lin(lin), EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Checks the `EcarKren` group containing `iCol` on every line, and reports with -1 in
        ''' place of a line entry.
        ''' </summary>
        Public Sub ContrôlDay(ByVal iCol As Integer)
            Dim OKAff As Boolean, OKAffCP As Boolean
            Dim bCol As Integer ' Bout de Col
            Dim bout As Integer

            bCol = iCol - (iCol Mod EcarKren)

            bout = bCol + EcarKren - 1
            InitAllDéf()

            OKAff = AffichExt
            OKAffCP = AfficheCP
            AfficheCP = False
            AffichExt = True

            MAJALL_Compt()

            AffichExt = OKAff
            AfficheCP = OKAffCP

            For iLin = 0 To LiDAllMax - 1
                For jCol = bCol To bout
                    Cell_Contrôl(jCol, iLin)
                Next
            Next

            MAJALL_Compt()

            If ModAll Then Message_ContrôlLoc(-1, EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Takes a full snapshot of every cell, together with each line's `DgtLib`, and marks it
        ''' ready for `RESTIT_BackPln`.
        ''' </summary>
        Public Sub INIT_BackPln()

            For iLin = 0 To LiDAllMax - 1
                DgtLib_Back(iLin) = DgtLib(iLin)
                For iCol = 0 To ColMaxAll
                    BackPln(iCol, iLin).InitParLLc(LLcPln(iCol, iLin))
                Next
            Next
            ReturnToBack = False

            BackIsReady = True
        End Sub

        ''' <summary>
        ''' Copies the snapshot back into the grid. It then clears `BackIsReady`, so a new
        ''' `INIT_BackPln` is needed before the flag reads True again.
        ''' </summary>
        Public Sub RESTIT_BackPln()

            For iLin = 0 To LiDAllMax - 1
                For iCol = 0 To ColMaxAll
                    LLcPln(iCol, iLin).InitParLLc(BackPln(iCol, iLin))
                Next
            Next
            ReturnToBack = True

            BackIsReady = False
        End Sub

        ''' <summary>
        ''' Returns True as soon as one column has no planned cell on any line. With zero lines,
        ''' column 0 already qualifies.
        ''' </summary>
        Public Function Noone_OnCol() As Boolean
            Dim OK As Boolean

            For iCol = 0 To ColMaxAll
                OK = True
                For iLin = 0 To LiDAllMax - 1
                    If LLcPln(iCol, iLin).Planif Then
                        OK = False
                        Exit For
                    End If
                Next
                If OK Then Return True
            Next

            Return False
        End Function

        ''' <summary>
        ''' Tells whether an empty cell is outside the span of an earlier task in the same
        ''' `EcarKren` group. A task at column 10 with `NCren = 3` covers columns 10 to 12: column
        ''' 12 has distance 2, which is under 3, so it is not free, while column 13 has distance 3
        ''' and is free. A cell holding a task is never free, and the first column of a group is
        ''' free whenever it is empty.
        ''' </summary>
        Public Function CreneauLibre(ByVal Col As Integer, ByVal Lin As Integer) As Boolean

            Dim iColRacCre As Integer

            iColRacCre = Col - (Col Mod EcarKren)

            If LLcPln(Col, Lin).IdTask = Klsvac.Id_TouVa Then

                ' With `My_Settings_CrenEnCom` on, every earlier task in the group is tested. With
                ' it off, only the nearest earlier task decides.
                If My_Settings_CrenEnCom Then
                    For iCol = Col - 1 To iColRacCre Step -1
                        With LLcPln(iCol, Lin)
                            If .IdTask <> Klsvac.Id_TouVa Then
                                If Klsvac.LstVak(.IdTask).NCren > (Col - iCol) Then
                                    Return False
                                End If
                            End If
                        End With
                    Next
                    Return True
                Else
                    For iCol = Col - 1 To iColRacCre Step -1
                        With LLcPln(iCol, Lin)
                            If .IdTask <> Klsvac.Id_TouVa Then
                                Return (Klsvac.LstVak(.IdTask).NCren <= (Col - iCol))
                            End If
                        End With
                    Next
                    Return True
                End If
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' A line counts as blocked unless some unlocked, unforced, available cell in
        ''' `DebColAll..FinColAll` is the root column of its slot, as reported by `RacineDuCren`.
        ''' </summary>
        Public Function LinBloqued(ByVal Lin As Integer) As Boolean
            For iCol = DebColAll To FinColAll
                With LLcPln(iCol, Lin)
                    If .LLibre And Not .Forced And .DDispo Then
                        If iCol = RacineDuCren(iCol, Lin) Then Return False
                    End If
                End With
            Next
            Return True
        End Function

        ''' <summary>
        ''' Sets `LLibre` to `LinLib` on an unforced, available cell. Locking (`LinLib` False) is
        ''' always attempted, while unlocking applies only to `CoBloq` cells. `FreeCell_Lock` covers
        ''' free slots and `FullCell_Lock` covers cells holding a task.
        ''' </summary>
        Public Sub DebloqBloq_Cellule(ByVal Col As Integer, ByVal Lin As Integer, ByVal LinLib As Boolean)
            Dim ModifEC As Boolean = False

            With LLcPln(Col, Lin)
                If .CoBloq Or Not LinLib Then
                    If Not .Forced And .DDispo Then
                        If FreeCell_Lock Then
                            If CreneauLibre(Col, Lin) Then .LLibre = LinLib
                        End If

                        If FullCell_Lock Then
                            If .IdTask <> Klsvac.Id_TouVa Then .LLibre = LinLib
                        End If

                        ' If the edited cell is the one currently selected (`ColCellEC`,
                        ' `LinCellEC`), the `MorfLLa` form, when open, is refreshed once after the
                        ' change.
                        If Not ModifEC Then ModifEC = (ColCellEC = Col And LinCellEC = Lin)
                        MorfAll.Colorer_BttnLLc(Col, Lin)
                    End If
                Else
                    ' An ineligible cell is only recolored, and only when slots are handled
                    ' together (`My_Settings_CrenEnCom`).
                    If My_Settings_CrenEnCom Then MorfAll.Colorer_BttnLLc(Col, Lin)
                End If
            End With
            If ModifEC Then
                If Not MorfLLa Is Nothing Then MorfLLa.Rafraichir()
            End If
        End Sub

        ''' <summary>
        ''' Marks every line as unlocked in `BloqLin_Lib` and unlocks `CoBloq` cells in
        ''' `DebColAll..FinColAll`. Other locked cells keep their state.
        ''' </summary>
        Public Sub DeBloqAll()
            For iLin = 0 To LiDAllMax - 1
                BloqLin_Lib(iLin) = True
                For iCol = DebColAll To FinColAll
                    With LLcPln(iCol, iLin)
                        If .CoBloq Then .LLibre = True
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' True only when no cell in `DebColAll..FinColAll` of the line is `LLibre`. Unlike
        ''' `LinBloqued`, forced and unavailable cells count here.
        ''' </summary>
        Private Function LinAllBloqued(ByVal Lin As Integer) As Boolean

            For iCol = DebColAll To FinColAll
                If LLcPln(iCol, Lin).LLibre Then Return False
            Next
            Return True
        End Function

    End Class

End Module
