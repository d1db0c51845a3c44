' Checks, imports and edits the planning grid LLcPln. Its columns are days, with the dates in
' JrsPln and the week table index in IndexOtt, and its lines map to Dgt entries through IdDgt_Lin.
' Init_IdDgt_Lin builds that line mapping, and the other methods loop up to the LiDAllMax it sets.
' AllDepend fills PlnExt from other plannings. ImportZon_FromYll, TranslatSurZon_FromYll and
' PermutLin rewrite cells and then call ContrôlZon, which clears every defect through InitAllDéf,
' recounts with MAJALL_Compt, flags cells through Cell_Contrôl and reports the totals.
' INIT_BackPln and RESTIT_BackPln snapshot and restore the grid, and the remaining methods manage
' cell locks and saved copies.
Partial Module OBase

    Partial Public Class Cls_ALL


        'Variables de contrôle

        Public Sub Filtrer_LLcPln(ByRef RefDgt As Stc_Dgt)
            ' Clears, in every column of the Dgt's line, each task the Dgt is not qualified for
            ' according to AptEst_AcqForPln, and leaves forced and unavailable cells untouched;
            ' nothing happens for an unplanned Dgt or one whose line index is below 0.
            If Dgt_EstPlanifié(RefDgt) Then
                Dim idLin As Integer = Lin_DgtAll(RefDgt)

                If idLin > -1 Then
                    For ColLoc As Integer = 0 To ColMaxAll
                        With LLcPln(ColLoc, idLin)
                            If .IdTask <> ClsVac.Id_TouVa Then
                                If Not RefDgt.AptEst_AcqForPln(.IdTask) Then
                                    If Not .Forced And .DDispo Then .IdTask = ClsVac.Id_TouVa
                                End If
                            End If
                        End With
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds PlnExt, the cells taken from the dependency plannings of every line, in two
        ''' passes over the distinct active dependencies: first it imports their task lists into
        ''' ClsVac, then it reads their block files cell by cell.
        ''' </summary>
        Public Sub AllDepend()
            Dim idDgt As Integer
            Dim idLin As Integer
            Dim NomFic As String
            Dim NomDirDep As String
            Dim LstDirDep As New List(Of Stc_Aff)
            ' MatPlnVac keeps each cell's task by name, so IdTask values can be looked up again
            ' after the task list grows.
            Dim MatPlnVac(ColMaxAll, 20) As String
            Dim AffChemin As Stc_Aff

            CAllDep = True 'Tout calculer pour être sûr de n'avoir que les Ext pour le Write_Depend

            ' Clearing the request flag at the start means a request raised during this run stays
            ' set afterwards.
            AllDependMustbeCalled = False

            For iLin As Integer = 0 To LiDAllMax - 1
                OneDepActive(iLin) = False
                For iCol As Integer = 0 To ColMaxAll
                    ' Every external cell is reset before any file is read, so a line that no
                    ' longer has a dependency ends with empty PlnExt cells.
                    PlnExt(iCol, iLin).Init()
                    MatPlnVac(iCol, iLin) = ClsVac.lstVac(LLcPln(iCol, iLin).IdTask).NomVac
                Next

                idDgt = IdDgt_Lin(iLin)

                ' Each Dgt has five dependency slots, 0 to 4. Only active ones whose trimmed path
                ' differs from RepDeSession are kept, and ExistDansLstDep keeps duplicates out of
                ' the list.
                For idDep As Integer = 0 To 4
                    With ClsDgt.lstDgt(idDgt)
                        If .Depend(idDep).Active And .Depend(idDep).Chemin.Trim(" "c) <> RepDeSession Then
                            If Not ExistDansLstDep(LstDirDep, .Depend(idDep)) Then
                                AffChemin = New Stc_Aff
                                AffChemin.Init(.Depend(idDep).NomAff, .Depend(idDep).Chemin, .Depend(idDep).Active)
                                LstDirDep.Add(AffChemin)
                            End If
                        End If
                    End With
                Next

            Next
            FiVacHasChanged = False
            ' Task lists are imported only from dependency folders other than Rep_RePlan, and
            ' importing stops for good once ClsVac holds MaxDeVac tasks.
            For Each Chemin As Stc_Aff In LstDirDep
                NomDirDep = Chemin.MyRep_RePlan
                NomFic = NomDirDep & NomTListe & Extens_FiVac

                If Not (NomDirDep = Rep_RePlan) Then
                    If My.Computer.FileSystem.FileExists(NomFic) Then
                        If ClsVac.lstVac.Count < MaxDeVac Then
                            ClsVac.Import_FromFic(NomFic)
                            FiVacHasChanged = True
                        Else
                            Exit For
                        End If
                    End If
                End If
            Next

            ' Any dependency turns on the GestionDepend setting. A full task list is reported
            ' because later imports may have been skipped.
            If LstDirDep.Count > 0 Then
                My.Settings.GestionDepend = True
                If ClsVac.lstVac.Count = MaxDeVac Then
                    MonDial_Ok(FormDGT_Liaison_Incomplète_Txt, Le_Maximum_de_vac_est_atteint_Txt, , Ico_ExclamaRouge)
                End If
            End If

            ' After an import, every cell's IdTask is looked up again by the trimmed name saved in
            ' MatPlnVac, so each cell keeps the same task name.
            If FiVacHasChanged Then
                For iLin As Integer = 0 To LiDAllMax - 1
                    For iCol As Integer = 0 To ColMaxAll
                        LLcPln(iCol, iLin).IdTask = ClsVac.Index_LstVac(MatPlnVac(iCol, iLin).Trim(" "c))
                    Next
                Next

            End If

            ' Second pass: each dependency's block file (Chemin, then NomAff, then Extens_FiBlp)
            ' is opened if present, and its tables for the combination in use are loaded before
            ' reading.
            For Each Chemin As Stc_Aff In LstDirDep
                With Chemin
                    NomFic = .Chemin.Trim(" "c) & .NomAff.Trim(" "c) & Extens_FiBlp

                    If My.Computer.FileSystem.FileExists(NomFic) Then
                        Dim myBlc As New Cls_BLC(NomFic, True)

                        myBlc.InitTabBlc(ClsBlp.IdCombOttEnCours)

                        For iLin As Integer = 0 To LiDAllMax - 1
                            idDgt = IdDgt_Lin(iLin)
                            With ClsDgt.lstDgt(idDgt)
                                ' Only lines whose Dgt has this dependency active take cells from
                                ' this file, and OneDepActive records that they have one.
                                If .DepActive(Chemin) Then
                                    OneDepActive(iLin) = True
                                    For iCol As Integer = 0 To ColMaxAll
                                        'faire le travail
                                        If JrsPln(iCol).DayOfWeek = DayOfWeek.Monday Then idLin = myBlc.TabBlc(IndexOtt(iCol)).Contient(ClsDgt.lstDgt(idDgt))

                                        ' idLin is the Dgt's row in the file's table for the week.
                                        ' It is looked up on Mondays only, so the days after a
                                        ' Monday reuse that row; a value below 0 means the Dgt is
                                        ' absent that week.
                                        If idLin > -1 And LLcPln(iCol, iLin).Planif Then
                                            ' An external cell is filled only when it is still
                                            ' empty (Id_TouVa with ComptAnn 0) or not available. A
                                            ' later file therefore does not replace a cell that an
                                            ' earlier file filled with a task or count, unless
                                            ' that cell is unavailable.
                                            If (PlnExt(iCol, iLin).IdTask = ClsVac.Id_TouVa And PlnExt(iCol, iLin).ComptAnn = 0) Or Not PlnExt(iCol, iLin).DDispo Then
                                                PlnExt(iCol, iLin).Init_FromCllExt(myBlc.TabBlc(IndexOtt(iCol)).TabCll(IndexJour(iCol), idLin))
                                            End If
                                        End If
                                    Next
                                End If
                            End With
                        Next
                        myBlc.Close()
                    End If
                End With
            Next

            CAllDep = False

        End Sub

        ''' <summary>
        ''' Snapshots the line count and each line's Dgt index, so IdDgt_Lin_AsChanged can tell
        ''' whether Init_IdDgt_Lin changed the mapping.
        ''' </summary>
        Public Sub BackUp_IdDgt_Lin()
            LidAllBack = LiDAllMax
            For iLin As Integer = 0 To LiDAllMax - 1
                IdDgt_Back(iLin) = IdDgt_Lin(iLin)
            Next
        End Sub

        ''' <summary>
        ''' Reports a change when the count differs or any line points to another Dgt; the same
        ''' count and the same order give False.
        ''' </summary>
        Public Function IdDgt_Lin_AsChanged() As Boolean
            If Not (LiDAllMax = LidAllBack) Then
                Return True
            Else
                For iLin As Integer = 0 To LiDAllMax - 1
                    If Not (IdDgt_Lin(iLin) = IdDgt_Back(iLin)) Then
                        Return True
                    End If
                Next
                Return False
            End If
        End Function

        ''' <summary>
        ''' Gives one line, in ClsDgt.lstDgt order, to each Dgt found in a week table on some Monday
        ''' column, and sets LiDAllMax to the number of lines.
        ''' </summary>
        Public Sub Init_IdDgt_Lin()

            Dim iLin As Integer = 0
            Dim Jour As Date

            Jour = ClsBlp.Jour_Col0

            'Pour qu'il n'y ait qu'une seule cellule de la personne par cycle
            BackUp_IdDgt_Lin()

            ' A negative LiDAllMax means the columns are not set yet. Each column then gets its
            ' date, one day after the previous one starting at Jour_Col0, plus its week table
            ' index through SemEnCours. The backup taken just above lets callers compare the old
            ' and new lines.
            If LiDAllMax < 0 Then

                For iCol As Integer = 0 To ColMaxAll
                    JrsPln(iCol) = Jour
                    SemEnCours.InitParJour(Jour)
                    IndexOtt(iCol) = ClsBlp.IndexTabBlc(SemEnCours.RanBlot)
                    Jour = Jour.AddDays(1)
                Next
            End If

            For Each myDgt As Stc_Dgt In ClsDgt.lstDgt
                For iCol As Integer = 0 To ColMaxAll
                    ' Only Monday columns are tested, and the scan stops at the first week holding
                    ' the Dgt. A Dgt present in several weeks still gets a single line, and an
                    ' absent one gets none.
                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Monday Then
                        If ClsBlp.TabBlc(IndexOtt(iCol)).Contient(myDgt) > -1 Then 'C'est un lundi et il est présent : c'est pour ça qu'il sera unique !
                            IdDgt_Lin(iLin) = ClsDgt.Index_LstDgt(myDgt.NomDgt, myDgt.PrenomDgt)
                            iLin = iLin + 1
                            Exit For
                        End If
                    End If
                Next
            Next

            ' When no Dgt is found, LiDAllMax ends at 0 and every loop over lines is skipped.
            LiDAllMax = iLin
        End Sub

        ''' <summary>
        ''' Copies the ClsByc planning into LLcPln, over the selected zone PremKoall..DernKoall or
        ''' over the whole cycle. People are matched by NomCoD and PrenomCoD, and weeks are lined up
        ''' day for day.
        ''' </summary>
        Public Sub ImportZon_FromYll(ZoneSelect As Boolean)
            Dim idVac As Integer
            Dim idCompt As Integer
            Dim Decal As Integer
            Dim PreRActuel As Integer
            Dim DerRActuel As Integer


            If ZoneSelect Then
                PreRActuel = PremKoall
                DerRActuel = DernKoall
            Else
                PreRActuel = ClsBlp.PreColOtt
                DerRActuel = ClsBlp.DerColOtt
            End If


            ' Decal moves ClsByc columns onto the Monday of the first cycle week, with Sunday
            ' counted as day 7. Example: PreColOtt 10 on a Wednesday (DayOfWeek 3) and
            ' ClsByc.PreColOtt 3 give Decal 10 - 2 - 3 = 5, so source column 3 lands on column 8.
            If JrsPln(ClsBlp.PreColOtt).DayOfWeek = DayOfWeek.Sunday Then
                Decal = ClsBlp.PreColOtt - 6 - ClsByc.PreColOtt
            Else
                Decal = ClsBlp.PreColOtt - (JrsPln(ClsBlp.PreColOtt).DayOfWeek - 1) - ClsByc.PreColOtt
            End If

            ' Any running background task is closed before cells are rewritten.
            If TachEnCours Then TacheDeFond_Close()
            For iLin As Integer = 0 To LiDAllMax - 1
                For iColOtt As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                    ' idCompt is found on Mondays and kept for the following days of that week, so
                    ' each week uses the person's row from its own table.
                    If JrsPln(iColOtt).DayOfWeek = DayOfWeek.Monday Then
                        With ClsDgt.lstDgt(IdDgt_Lin(iLin))
                            idCompt = ClsByc.TabBlc(IndexOtt(iColOtt)).ContientParNom(.NomCoD, .PrenomCoD)
                        End With
                    End If

                    If idCompt > -1 Then
                        idVac = iColOtt + Decal
                        If idVac >= PreRActuel And idVac <= DerRActuel Then
                            ' A matched cell is copied only when it is available, free, not forced
                            ' and planned; target columns outside the range are never touched.
                            If LLcPln(idVac, iLin).DDispo And LLcPln(idVac, iLin).LLibre And Not LLcPln(idVac, iLin).Forced And LLcPln(idVac, iLin).Planif Then
                                LLcPln(idVac, iLin).Init_ParImport(ClsByc.TabBlc(IndexOtt(iColOtt)).TabCll(IndexJour(iColOtt), idCompt), idVac, iLin)
                            End If
                        End If
                    Else
                        idVac = iColOtt + Decal
                        If idVac >= PreRActuel And idVac <= DerRActuel Then
                            ' For a person absent from the source, available unforced cells in
                            ' range are cleared even when they are locked or unplanned.
                            If LLcPln(idVac, iLin).DDispo And Not LLcPln(idVac, iLin).Forced Then
                                LLcPln(idVac, iLin).ResetAll()
                            End If
                        End If
                    End If
                Next
            Next

            ' Defects are checked over the whole cycle, whatever range was imported.
            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)

        End Sub

        ''' <summary>
        ''' Shifts the ClsByc planning so its first column falls on PremKoall and copies it into the
        ''' selected zone, using the same copy and clear rules as ImportZon_FromYll.
        ''' </summary>
        Public Sub TranslatSurZon_FromYll()
            Dim idVac As Integer
            Dim idCompt As Integer
            Dim Decal As Integer
            Dim idDgt As Integer

            ' Example: PremKoall 12 and ClsByc.PreColOtt 5 give Decal 7, so source columns 5, 6
            ' and 7 go to 12, 13 and 14; columns that map past DernKoall are dropped.
            Decal = PremKoall - ClsByc.PreColOtt

            If TachEnCours Then TacheDeFond_Close()
            For iLin As Integer = 0 To LiDAllMax - 1
                idDgt = IdDgt_Lin(iLin)
                With ClsDgt.lstDgt(idDgt)
                    ' The person's row is taken once, from the table of the source's first column,
                    ' and is used for every copied column.
                    idCompt = ClsByc.TabBlc(IndexOtt(ClsByc.PreColOtt)).ContientParNom(.NomCoD, .PrenomCoD)
                End With
                If idCompt > -1 Then
                    For iColOtt As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                        idVac = iColOtt + Decal
                        If idVac >= PremKoall And idVac <= DernKoall Then
                            If LLcPln(idVac, iLin).DDispo And LLcPln(idVac, iLin).LLibre And Not LLcPln(idVac, iLin).Forced And LLcPln(idVac, iLin).Planif Then
                                LLcPln(idVac, iLin).Init_ParImport(ClsByc.TabBlc(IndexOtt(iColOtt)).TabCll(IndexJour(iColOtt), idCompt), idVac, iLin)
                            End If
                        End If
                    Next
                Else
                    For iColOtt As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                        idVac = iColOtt + Decal
                        If idVac >= PremKoall And idVac <= DernKoall Then
                            If LLcPln(idVac, iLin).DDispo And Not LLcPln(idVac, iLin).Forced Then
                                LLcPln(idVac, iLin).ResetAll()
                            End If
                        End If
                    Next
                End If
            Next

            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)

        End Sub

        ''' <summary>
        ''' Swaps the cell contents of two lines over PreCol..DerCol, then rechecks the whole cycle.
        ''' </summary>
        Public Sub PermutLin(Lin1 As Integer, Lin2 As Integer, PreCol As Integer, DerCol As Integer)
            Dim tmpClear As Integer 'variable unique de stockage temporaire pour toutes les permutations
            Dim tmpBool As Boolean

            'Permutation de tout
            For iC As Integer = PreCol To DerCol
                ' A column is skipped entirely when PermutSaufExt is set and either cell is
                ' external, or when PermutSaufInd is set and either cell is unavailable.
                If Not ((LLcPln(iC, Lin1).Externe Or LLcPln(iC, Lin2).Externe) And PermutSaufExt) Then
                    If Not ((Not LLcPln(iC, Lin1).DDispo Or Not LLcPln(iC, Lin2).DDispo) And PermutSaufInd) Then
                        ' In every column that is not skipped, IdTask, ComptAnn, FiltraV and
                        ' CRespect are exchanged together through the shared temporaries.
                        tmpClear = LLcPln(iC, Lin1).IdTask : LLcPln(iC, Lin1).IdTask = LLcPln(iC, Lin2).IdTask : LLcPln(iC, Lin2).IdTask = tmpClear
                        tmpClear = LLcPln(iC, Lin1).ComptAnn : LLcPln(iC, Lin1).ComptAnn = LLcPln(iC, Lin2).ComptAnn : LLcPln(iC, Lin2).ComptAnn = tmpClear
                        tmpClear = LLcPln(iC, Lin1).FiltraV : LLcPln(iC, Lin1).FiltraV = LLcPln(iC, Lin2).FiltraV : LLcPln(iC, Lin2).FiltraV = tmpClear
                        tmpBool = LLcPln(iC, Lin1).CRespect : LLcPln(iC, Lin1).CRespect = LLcPln(iC, Lin2).CRespect : LLcPln(iC, Lin2).CRespect = tmpBool

                        ' Forced, Externe and DDispo are swapped only when one side is unavailable
                        ' or external, so those states follow the moved content; between two
                        ' ordinary cells they stay in place.
                        If Not LLcPln(iC, Lin1).DDispo Or Not LLcPln(iC, Lin2).DDispo Or LLcPln(iC, Lin1).Externe Or LLcPln(iC, Lin2).Externe Then
                            tmpBool = LLcPln(iC, Lin1).Forced : LLcPln(iC, Lin1).Forced = LLcPln(iC, Lin2).Forced : LLcPln(iC, Lin2).Forced = tmpBool
                            tmpBool = LLcPln(iC, Lin1).Externe : LLcPln(iC, Lin1).Externe = LLcPln(iC, Lin2).Externe : LLcPln(iC, Lin2).Externe = tmpBool
                            tmpBool = LLcPln(iC, Lin1).DDispo : LLcPln(iC, Lin1).DDispo = LLcPln(iC, Lin2).DDispo : LLcPln(iC, Lin2).DDispo = tmpBool
                        End If

                    End If
                End If
            Next

            ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        End Sub

        ''' <summary>
        ''' Saves the planning in RepDeProduction with extension Extens_FiProdF, under a name the
        ''' user confirms, and refuses to overwrite an existing copy.
        ''' </summary>
        Public Sub CopiePlan()
            Dim NomDefault As String
            Dim HeureDefault As DateTime
            Dim NomATraiter As String

            HeureDefault = Now

            ' The default name joins the first four characters of the menu text with the current
            ' time as _yy-MM-dd_HH-mm-ss, so copies made a second apart get different defaults.
            NomDefault = Form_AIN_MenuPlanning_txt.Substring(0, 4) & HeureDefault.ToString("_yy-MM-dd_HH-mm-ss")

            Try
                ' If the custom dialog throws, a plain InputBox asks instead, offering the same
                ' default.
                NomATraiter = Réponse_String(Form_AIN_CopierLePlanning_Txt & ".", Veuillez_renseigner_le_nom_Txt, , Ico_Ecrire, NomDefault, FormAll.Location.X, FormAll.Location.Y + 162)
            Catch ex As Exception
                NomATraiter = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_CopierLePlanning_Txt & ".", NomDefault).Trim(" "c)
            End Try

            NomATraiter = Filtronom(NomATraiter)

            ' An empty name after Filtronom cancels; longer names are cut to 70 characters before
            ' the path is built.
            If Not String.IsNullOrEmpty(NomATraiter) Then
                If NomATraiter.Length > 70 Then NomATraiter = NomATraiter.Substring(0, 70)

                NomATraiter = RepDeProduction & "\" & NomATraiter
                If Not My.Computer.FileSystem.FileExists(NomATraiter & Extens_FiProdF) Then
                    Enregistrer_Prod(NomATraiter & Extens_FiProdF)
                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, , Ico_Finger)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Renames the saved copy NomDef in RepDeProduction to a name the user enters; an empty or
        ''' unchanged name does nothing.
        ''' </summary>
        Public Sub RenomPlan(NomDef As String)
            Dim NomATraiter As String
            Dim NewChemin As String
            Dim OldChemin As String

            Try
                NomATraiter = Réponse_String(Form_AIN_RenomUneCopiePlann_Txt, Veuillez_renseigner_le_nom_Txt, , Ico_Ecrire, NomDef, FormAll.Location.X, FormAll.Location.Y + 162)
            Catch ex As Exception
                NomATraiter = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_RenomUneCopiePlann_Txt & ".", NomDef).Trim(" "c)
            End Try

            NomATraiter = Filtronom(NomATraiter)

            If Not String.IsNullOrEmpty(NomATraiter) Then
                ' The comparison is case-sensitive, so changing only the letter case still leads
                ' to a rename.
                If Not String.Equals(NomDef, NomATraiter) Then
                    If NomATraiter.Length > 70 Then NomATraiter = NomATraiter.Substring(0, 70)

                    NewChemin = RepDeProduction & "\" & NomATraiter & Extens_FiProdF
                    OldChemin = RepDeProduction & "\" & NomDef & Extens_FiProdF

                    If Not My.Computer.FileSystem.FileExists(NewChemin) Then
                        ' RenameFile takes a bare file name, so GetFileName keeps only the last
                        ' part of the entered name.
                        My.Computer.FileSystem.RenameFile(OldChemin, System.IO.Path.GetFileName(NomATraiter) & Extens_FiProdF)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, , Ico_Finger)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the column of the Monday of Col's week; Sunday (DayOfWeek 0) is taken as day 7,
        ''' so weeks run Monday to Sunday. Example: a Wednesday at column 10 gives 10 - 3 + 1 = 8,
        ''' and a Sunday at column 14 also gives 8. The result can fall below 0 in the first week.
        ''' </summary>
        Public Function ColDebWeek(Col As Integer) As Integer
            Dim tmpID As Integer
            tmpID = CInt(JrsPln(Col).DayOfWeek)
            If tmpID = 0 Then tmpID = 7
            ColDebWeek = Col - tmpID + 1
        End Function

        ''' <summary>
        ''' Returns the column of the Sunday of Col's week, six columns after ColDebWeek; the
        ''' Wednesday at column 10 gives 14. The result can exceed ColMaxAll in the last week.
        ''' </summary>
        Public Function ColFinWeek(Col As Integer) As Integer
            Dim tmpID As Integer
            tmpID = CInt(JrsPln(Col).DayOfWeek)
            If tmpID = 0 Then tmpID = 7
            ColFinWeek = Col - tmpID + 7
        End Function

        ''' <summary>
        ''' Flags the defects of one planned, available cell and adds to the defect totals; ColDeb
        ''' is the week start passed to TropDeTouVa_v.
        ''' </summary>
        Private Sub Cell_Contrôl(Col As Integer, Lin As Integer, ColDeb As Integer)
            With LLcPln(Col, Lin)
                If .Planif And .DDispo Then
                    If Not .IdTask = ClsVac.Id_TouVa Then
                        ' ComptColOk_v is given the EnDéfCco, EnDéfHeb and EnDéfOcc totals; this
                        ' method itself only sets DéfautCompt when the check fails.
                        If Not ComptColOk_v(Col, Lin, EnDéfCco, EnDéfHeb, EnDéfOcc) Then .DéfautCompt = True

                        ' The qualification check applies only to cells with CRespect set, and it
                        ' skips cells that are both forced and external.
                        If .CRespect And Not (.Forced And .Externe) Then
                            If Not ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForPln(.IdTask) Then
                                .DéfautAttrib = True
                                EnDéfAtt += 1
                            End If
                        End If

                        If EstOffBan_v(Col, Lin) Then
                            .DéfautReg = True
                            EnDéfReg += 1
                        End If
                    Else
                        ' An empty cell is checked only for too many empty days, and only when
                        ' My_Settings_OptaMaxDeTouVa is on.
                        If My_Settings_OptaMaxDeTouVa Then
                            If TropDeTouVa_v(Col, Lin, ColDeb) Then
                                .DéfautCompt = True
                                EnDéfLib += 1
                            End If
                        End If
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Clears the six defect totals and the three defect flags of every cell on every line,
        ''' whatever range the caller checks next.
        ''' </summary>
        Public Sub InitAllDéf()
            'Rénitialise tous les paramètres de défauts
            EnDéfReg = 0
            EnDéfAtt = 0
            EnDéfCco = 0
            EnDéfHeb = 0
            EnDéfOcc = 0
            EnDéfLib = 0

            For iLin As Integer = 0 To LiDAllMax - 1
                For iCol As Integer = 0 To ColMaxAll
                    LLcPln(iCol, iLin).DéfautAttrib = False
                    LLcPln(iCol, iLin).DéfautCompt = False
                    LLcPln(iCol, iLin).DéfautReg = False
                Next
            Next
        End Sub

        ''' <summary>
        ''' Checks every line over ColDeb..ColFin and reports the totals when ModAll is set.
        ''' </summary>
        Public Sub ContrôlZon(ColDeb As Integer, ColFin As Integer)
            'Rénitialise tous les paramètres de défauts
            InitAllDéf()
            'Calcul des compteurs

            Dim BefAffEnc As Boolean
            Dim BefAffExt As Boolean

            ' Counters are first computed with AfficheCP off and AffichExt on. Both flags are then
            ' restored, so the final MAJALL_Compt uses the current display settings.
            BefAffEnc = AfficheCP
            BefAffExt = AffichExt
            AfficheCP = False
            AffichExt = True
            MAJALL_Compt()
            AffichExt = BefAffExt
            AfficheCP = BefAffEnc

            For iLin As Integer = 0 To LiDAllMax - 1
                For iCol As Integer = ColDeb To ColFin
                    ' Inner columns go through Cell_Contrôl. The first and last columns only get
                    ' the qualification and empty-cell checks, without the CRespect condition, the
                    ' counter check or EstOffBan_v.
                    If iCol > 0 And iCol < ColMaxAll Then
                        Cell_Contrôl(iCol, iLin, ColDeb)
                    Else
                        If iCol = 0 Or iCol = ColMaxAll Then
                            With LLcPln(iCol, iLin)
                                If .Planif And .DDispo Then
                                    If Not (.IdTask = ClsVac.Id_TouVa) Then
                                        If Not ClsDgt.lstDgt(IdDgt_Lin(iLin)).AptEst_AcqForPln(.IdTask) Then
                                            .DéfautAttrib = True
                                            EnDéfAtt += 1
                                        End If
                                    Else
                                        If My_Settings_OptaMaxDeTouVa Then
                                            If TropDeTouVa_v(iCol, iLin, ColDeb) Then
                                                .DéfautCompt = True
                                                EnDéfLib += 1
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End If
                Next
            Next

            MAJALL_Compt()

            If ModAll Then
                ' A range narrower than the cycle on either side gives the zone message; otherwise
                ' the cycle message is shown.
                If ColDeb > ClsBlp.PreColOtt Or ColFin < ClsBlp.DerColOtt Then
                    Message_ContrôlZone(EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
                Else
                    Message_ContrôlCycle(EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Runs the same check as ContrôlZon for one line over the whole cycle, with every column,
        ''' first and last included, going through Cell_Contrôl.
        ''' </summary>
        Public Sub ContrôlLin(Lin As Integer, MessOk As Boolean)
            Dim ColDeb As Integer
            Dim ColFin As Integer
            Dim BefAffEnc As Boolean
            Dim BefAffExt As Boolean

            'Rénitialise tous les paramètres de défauts
            InitAllDéf()
            BefAffEnc = AfficheCP
            BefAffExt = AffichExt
            AfficheCP = False
            AffichExt = True
            MAJLin_Compt(Lin)
            AffichExt = BefAffExt
            AfficheCP = BefAffEnc
            ColDeb = ClsBlp.PreColOtt
            ColFin = ClsBlp.DerColOtt

            For iCol As Integer = ColDeb To ColFin
                Cell_Contrôl(iCol, Lin, ClsBlp.PreColOtt)
            Next
            MAJLin_Compt(Lin)
            ' The message appears only when both ModAll and MessOk are set.
            If ModAll And MessOk Then Message_ContrôlLin(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Checks one line over the Monday-to-Sunday week that holds iCol, after CadreColForAll
        ''' frames those columns.
        ''' </summary>
        Public Sub ContrôlLinWeek(iCol As Integer, Lin As Integer, MessOk As Boolean)
            Dim ColDebWk As Integer
            Dim ColFinWk As Integer
            Dim BefAffEnc As Boolean
            Dim BefAffExt As Boolean

            ColDebWk = ColDebWeek(iCol)
            ColFinWk = ColFinWeek(iCol)
            CadreColForAll(ColDebWk, ColFinWk)

            'Rénitialise tous les paramètres de défauts
            InitAllDéf()
            BefAffEnc = AfficheCP
            BefAffExt = AffichExt
            AfficheCP = False
            AffichExt = True
            MAJLin_Compt(Lin)
            AffichExt = BefAffExt
            AfficheCP = BefAffEnc

            ' The loop reuses the iCol parameter as its counter. Week columns below 0 or above
            ' ColMaxAll fail both tests and are skipped.
            For iCol = ColDebWk To ColFinWk
                If iCol > 0 And iCol < ColMaxAll Then
                    Cell_Contrôl(iCol, Lin, ColDebWk)
                Else
                    If iCol = 0 Or iCol = ColMaxAll Then
                        With LLcPln(iCol, Lin)
                            If .Planif And .DDispo Then
                                If Not (.IdTask = ClsVac.Id_TouVa) Then
                                    If Not ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForPln(.IdTask) Then
                                        .DéfautAttrib = True
                                        EnDéfAtt += 1
                                    End If
                                Else
                                    If My_Settings_OptaMaxDeTouVa Then
                                        If TropDeTouVa_v(iCol, Lin, ColDebWk) Then
                                            .DéfautCompt = True
                                            EnDéfLib += 1
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If
            Next

            MAJLin_Compt(Lin)

            If ModAll And MessOk Then Message_ContrôlLoc(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Runs the same week check as ContrôlLinWeek for every line, updating all counters with
        ''' MAJALL_Compt.
        ''' </summary>
        Public Sub ContrôlWeek(iCol As Integer, MessOk As Boolean)
            Dim ColDebWk As Integer
            Dim ColFinWk As Integer
            Dim BefAffEnc As Boolean
            Dim BefAffExt As Boolean

            ColDebWk = ColDebWeek(iCol)
            ColFinWk = ColFinWeek(iCol)
            CadreColForAll(ColDebWk, ColFinWk)

            'Rénitialise tous les paramètres de défauts
            InitAllDéf()

            BefAffEnc = AfficheCP
            BefAffExt = AffichExt
            AfficheCP = False
            AffichExt = True
            MAJALL_Compt()
            AffichExt = BefAffExt
            AfficheCP = BefAffEnc

            For iLin As Integer = 0 To LiDAllMax - 1
                For iCol = ColDebWk To ColFinWk
                    If iCol > 0 And iCol < ColMaxAll Then
                        Cell_Contrôl(iCol, iLin, ColDebWk)
                    Else
                        If iCol = 0 Or iCol = ColMaxAll Then
                            With LLcPln(iCol, iLin)
                                If .Planif And .DDispo Then
                                    If Not (.IdTask = ClsVac.Id_TouVa) Then
                                        If Not ClsDgt.lstDgt(IdDgt_Lin(iLin)).AptEst_AcqForPln(.IdTask) Then
                                            .DéfautAttrib = True
                                            EnDéfAtt += 1
                                        End If
                                    Else
                                        If My_Settings_OptaMaxDeTouVa Then
                                            If TropDeTouVa_v(iCol, iLin, ColDebWk) Then
                                                .DéfautCompt = True
                                                EnDéfLib += 1
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        End If
                    End If
                Next
            Next

            MAJALL_Compt()

            ' -1 is passed where ContrôlLinWeek passes a Dgt index.
            If ModAll And MessOk Then Message_ContrôlLoc(-1, EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
        End Sub

        ''' <summary>
        ''' Copies DgtLib and every cell of every line into the backup arrays and marks the backup
        ''' ready; RESTIT_BackPln copies them back.
        ''' </summary>
        Public Sub INIT_BackPln()
            For iLin As Integer = 0 To LiDAllMax - 1
                DgtLib_Back(iLin) = DgtLib(iLin)

                For iCol As Integer = 0 To ColMaxAll
                    BackPln(iCol, iLin).InitParLLc(LLcPln(iCol, iLin))
                Next

            Next
            ReturnToBack = False
            BackIsReady = True
        End Sub

        ''' <summary>
        ''' Restoring loops over the current LiDAllMax, so the lines must match those at
        ''' INIT_BackPln time. Afterwards the backup is no longer marked ready, and ReturnToBack is
        ''' True.
        ''' </summary>
        Public Sub RESTIT_BackPln()
            For iLin As Integer = 0 To LiDAllMax - 1
                DgtLib(iLin) = DgtLib_Back(iLin)

                For iCol As Integer = 0 To ColMaxAll
                    LLcPln(iCol, iLin).InitParLLc(BackPln(iCol, iLin))
                Next

            Next
            ReturnToBack = True
            BackIsReady = False
        End Sub

        ''' <summary>
        ''' Returns True as soon as one column has no planned cell on any line; with no lines, the
        ''' first column already gives True.
        ''' </summary>
        Public Function Noone_OnCol() As Boolean
            Dim OneCoSel As Boolean
            For iCol As Integer = 0 To ColMaxAll
                OneCoSel = True
                For iLin As Integer = 0 To LiDAllMax - 1
                    If LLcPln(iCol, iLin).Planif Then
                        OneCoSel = False
                        Exit For
                    End If
                Next
                If OneCoSel Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' A cell keeps the line open when it is free, not forced and available; only columns
        ''' DebColAll..FinColAll are scanned.
        ''' </summary>
        Public Function LinBloqued(Lin As Integer) As Boolean
            'Renvoi Vrai si la ligne entière est bloquée
            For iCol As Integer = DebColAll To FinColAll
                With LLcPln(iCol, Lin)
                    If .LLibre And Not .Forced And .DDispo Then
                        Return False
                    End If
                End With
            Next
            Return True
        End Function

        ''' <summary>
        ''' Sets LLibre to LinLib on one cell that is neither forced nor unavailable, when the cell
        ''' is CoBloq or the call locks it. The change is made only if the lock option for the
        ''' cell's kind is on: FreeCell_Lock for empty cells, FullCell_Lock for filled ones.
        ''' </summary>
        Public Sub DebloqBloq_Cellule(Col As Integer, Lin As Integer, LinLib As Boolean)
            Dim MettreAjourLLA As Boolean = False
            'reset les cellules bloquées
            With LLcPln(Col, Lin)
                If .CoBloq Or Not LinLib Then
                    If Not .Forced And .DDispo Then
                        If .IdTask = ClsVac.Id_TouVa Then
                            If FreeCell_Lock Then .LLibre = LinLib
                        Else
                            If FullCell_Lock Then .LLibre = LinLib
                        End If

                        ' The button is recoloured for every eligible cell. FormLLa is refreshed
                        ' only when this cell is the current one (ColCellEC, LinCellEC) and the
                        ' form exists.
                        If Not MettreAjourLLA Then MettreAjourLLA = (ColCellEC = Col And LinCellEC = Lin)
                        FormAll.Colorer_BttnLLc(Col, Lin)
                    End If
                End If

                If MettreAjourLLA Then If Not FormLLa Is Nothing Then FormLLa.Rafraichir()
            End With
        End Sub

        ''' <summary>
        ''' Marks every line free and unlocks only the CoBloq cells in DebColAll..FinColAll; other
        ''' locked cells stay as they are.
        ''' </summary>
        Public Sub DeBloqAll()
            'Debloque tout
            For iLin As Integer = 0 To LiDAllMax - 1
                BloqLin_Lib(iLin) = True
                For iCol As Integer = DebColAll To FinColAll
                    With LLcPln(iCol, iLin)
                        If .CoBloq Then .LLibre = True
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Unlike LinBloqued, any free cell counts here, even one that is forced or unavailable.
        ''' </summary>
        Private Function LinAllBloqued(Lin As Integer) As Boolean
            'Renvoi Vrai si la ligne entière est bloquée
            For iCol As Integer = DebColAll To FinColAll
                If LLcPln(iCol, Lin).LLibre Then Return False
            Next
            Return True
        End Function

    End Class

End Module
