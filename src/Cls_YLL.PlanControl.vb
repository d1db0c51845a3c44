' Builds, checks and backs up a planning grid, LLcPln, indexed by day column and by line, with one
' line per Dgt found in a block. MisEnYll fills consecutive dates from Jour_Col0 and maps each
' column to a block (IndexOtt) and a weekday row (IndexJour). It then loads each Dgt's cells from
' that block and gives a line only to a Dgt found somewhere, fixing LiDYllMax before the solution
' lists are reset. The control routines clear all defect flags and counters, refresh the counters,
' mark defects cell by cell, and report through message routines unless ModAll is set. Other
' routines snapshot and restore the grid, lock or unlock cells, swap lines, copy or rename plan
' files, and build running hour counters from column to column.
Partial Module OBase

    Partial Public Class Cls_YLL

        ''' <summary>
        ''' Creates each list on first use and empties it otherwise, so later code can append
        ''' without null checks. The per-line lists are sized by LiDYllMax, so MisEnYll calls this
        ''' only after the new line count is set.
        ''' </summary>
        Private Sub INIT_BackSol()
            If LstSol Is Nothing Then LstSol = New List(Of Stc_Sol)
            LstSol.Clear()
            If LstBackSol Is Nothing Then LstBackSol = New List(Of List(Of Stc_Sol))
            LstBackSol.Clear()
            If NumDeBackSol Is Nothing Then NumDeBackSol = New List(Of Long)
            NumDeBackSol.Clear()
            If NivDeProfBack Is Nothing Then NivDeProfBack = New List(Of Integer)
            NivDeProfBack.Clear()
            If PremKoyllBack Is Nothing Then PremKoyllBack = New List(Of Integer)
            PremKoyllBack.Clear()
            If DernKoyllBack Is Nothing Then DernKoyllBack = New List(Of Integer)
            DernKoyllBack.Clear()
            If BackLib Is Nothing Then BackLib = New List(Of Stc_Lib)
            BackLib.Clear()
            ' Only the per-line lists of the current lines are reset; entries at LiDYllMax and
            ' beyond keep whatever they held.
            For Lin = 0 To LiDYllMax - 1
                If BloqLin_LibSol(Lin) Is Nothing Then BloqLin_LibSol(Lin) = New List(Of Boolean)
                BloqLin_LibSol(Lin).Clear()
                If DgtLib_Sol(Lin) Is Nothing Then DgtLib_Sol(Lin) = New List(Of Boolean)
                DgtLib_Sol(Lin).Clear()
            Next
            If FreeCell_LockSol Is Nothing Then FreeCell_LockSol = New List(Of Boolean)
            FreeCell_LockSol.Clear()
            If FullCell_LockSol Is Nothing Then FullCell_LockSol = New List(Of Boolean)
            FullCell_LockSol.Clear()


            If MessagEndQuest Is Nothing Then MessagEndQuest = New List(Of String)
            MessagEndQuest.Clear()
            If BColorEndQuest Is Nothing Then BColorEndQuest = New List(Of Color)
            BColorEndQuest.Clear()
            If FColorEndQuest Is Nothing Then FColorEndQuest = New List(Of Color)
            FColorEndQuest.Clear()
        End Sub

#Region "Planif"
        ''' <summary>
        ''' A linear scan of the line-to-Dgt table over the current lines: true as soon as a line
        ''' holds this Dgt's IdLst.
        ''' </summary>
        Function Dgt_EstPlanifié(ByRef EltDgt As Stc_Dgt) As Boolean
            For II As Integer = 0 To (LiDYllMax - 1)
                If EltDgt.IdLst = IdDgt_Lin(II) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Resolves the name pair through Index_LstDgt on every pass and returns that index only if
        ''' some current line holds it; otherwise -1.
        ''' </summary>
        Function Id_DgtPlanifié(NomD As String, PrenomD As String) As Integer
            For II As Integer = 0 To (LiDYllMax - 1)
                If ClsDgt.Index_LstDgt(NomD, PrenomD) = IdDgt_Lin(II) Then
                    Return IdDgt_Lin(II)
                End If
            Next
            Return -1
        End Function


        ''' <summary>
        ''' For a Dgt that owns a line, walks every column of that line and clears any task the Dgt
        ''' is not apt for by setting Id_TouVa. Cells already holding Id_TouVa are skipped.
        ''' </summary>
        Public Sub Filtrer_LLcPln(ByRef RefDgt As Stc_Dgt)

            If Dgt_EstPlanifié(RefDgt) Then
                Dim IdLin = Lin_DgtYll(RefDgt)
                For ColIt As Integer = 0 To ColMaxYll
                    With LLcPln(ColIt, IdLin)
                        If .IdTask = ClsVac.Id_TouVa Then Continue For
                        If RefDgt.AptEst_AcqForCyc(.IdTask) = False Then
                            .IdTask = ClsVac.Id_TouVa
                        End If
                    End With
                Next
            End If

        End Sub
#End Region


#Region "Plan non back-Ups"
        ''' <summary>
        ''' Only free (LLibre) cells are reset to Id_TouVa; locked cells keep their task. In the
        ''' cyclic model the line is then replicated so the copied columns follow.
        ''' </summary>
        Public Sub LignATouVa(ColDeb As Integer, colFin As Integer, Lin As Integer)
            For Col As Integer = ColDeb To colFin
                If LLcPln(Col, Lin).LLibre Then LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa
            Next
            If ModèleCyclique Then Réplication_Lin(Lin)
        End Sub

        ''' <summary>
        ''' Reloads each free cell in the range from the source block. IndexOtt picks the block for
        ''' the column, IndexJour picks the weekday row, and Contient gives the Dgt's row in that
        ''' block. A cell whose block does not contain the Dgt (-1) keeps its current content.
        ''' </summary>
        Public Sub MisEnLignYll(ColDeb As Integer, ColFin As Integer, Lin As Integer)


            If Lin >= 0 And Lin < LiDYllMax Then
                Dim IdxJ As Integer

                For ColIt As Integer = ColDeb To ColFin
                    If LLcPln(ColIt, Lin).LLibre Then
                        With ClsByc.TabBlc(IndexOtt(ColIt))
                            IdxJ = .Contient(ClsDgt.lstDgt(IdDgt_Lin(Lin)))
                        End With
                        If IdxJ > -1 Then
                            LLcPln(ColIt, Lin).Init(ClsByc.TabBlc(IndexOtt(ColIt)).TabCll(IndexJour(ColIt), IdxJ), ColIt, Lin)
                            LLcPln(ColIt, Lin).Planif = True
                        End If
                    End If
                Next
            End If

            If ModèleCyclique Then
                Réplication_Lin(Lin)
            End If

        End Sub

#Region "BackUp Ord Lin"
        ''' <summary>
        ''' Saves the line count and the order of the line ids, so IdDgt_Lin_AsChanged can compare
        ''' against them later.
        ''' </summary>
        Public Sub BackUp_IdDgt_Lin()
            LidYllBack = LiDYllMax
            For LIt As Integer = 0 To (LiDYllMax - 1)
                IdDgt_Back(LIt) = IdDgt_Lin(LIt)
            Next
        End Sub

        ''' <summary>
        ''' Order matters: the same Dgts in swapped lines count as a change, as does any change in
        ''' the line count.
        ''' </summary>
        Function IdDgt_Lin_AsChanged() As Boolean
            If LiDYllMax <> LidYllBack Then Return True
            For LIt As Integer = 0 To (LiDYllMax - 1)
                If IdDgt_Lin(LIt) <> IdDgt_Back(LIt) Then Return True
            Next
            Return False
        End Function
#End Region

        ''' <summary>
        ''' Takes the snapshot first, so a caller can then ask IdDgt_Lin_AsChanged whether the
        ''' rebuild altered the line order.
        ''' </summary>
        Public Sub Init_IdDgt_Lin()
            Dim IDL As Integer = 0
            Dim JourIt As Date

            BackUp_IdDgt_Lin()

            JourIt = ClsByc.Jour_Col0
            ' Column dates and block indexes are set here only when no line count exists yet
            ' (LiDYllMax below zero); otherwise the columns set by MisEnYll are reused.
            If LiDYllMax < 0 Then
                For Col As Integer = 0 To ColMaxYll
                    JrsPln(Col) = JourIt
                    SemEnCours.InitParJour(JourIt)
                    IndexOtt(Col) = ClsByc.IndexTabBlc(SemEnCours.RanBlot)
                    JourIt = JourIt.AddDays(1)
                Next
            End If
            ' A Dgt gets a line if the block of any Monday column contains it. Exit For stops
            ' after the first hit, so a Dgt in several weeks still gets one line, and lines follow
            ' the order of lstDgt.
            For Each DgtIt As Stc_Dgt In ClsDgt.lstDgt
                For Col As Integer = 0 To ColMaxYll
                    If JrsPln(Col).DayOfWeek = DayOfWeek.Monday Then
                        If ClsByc.TabBlc(IndexOtt(Col)).Contient(DgtIt) > -1 Then
                            IdDgt_Lin(IDL) = ClsDgt.Index_LstDgt(DgtIt.NomDgt, DgtIt.PrenomDgt)
                            IDL += 1
                            Exit For
                        End If
                    End If
                Next
            Next
            LiDYllMax = IDL
        End Sub

        ''' <summary>
        ''' Swaps only IdTask between the two lines over PreCol..DerCol; every other cell field
        ''' stays on its own line.
        ''' </summary>
        Public Sub PermutLin(Lin1 As Integer, ByVal Lin2 As Integer, PreCol As Integer, DerCol As Integer)
            Dim TempId As Integer

            For ColIt As Integer = PreCol To DerCol
                TempId = LLcPln(ColIt, Lin1).IdTask
                LLcPln(ColIt, Lin1).IdTask = LLcPln(ColIt, Lin2).IdTask
                LLcPln(ColIt, Lin2).IdTask = TempId
            Next

            If ModèleCyclique Then
                Réplication_Lin(Lin1)
                Réplication_Lin(Lin2)
            End If

            ' The full-cycle control runs after replication and clears every defect flag before
            ' rechecking all lines.
            ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)

        End Sub
#End Region

#Region "Menu contextuel Plan(Copie-Renom)"
        ''' <summary>
        ''' Offers a default name made of the first three characters of a localized text plus a
        ''' timestamp in the form _yy-MM-dd_HH-mm-ss, and saves a copy under the name the user
        ''' gives.
        ''' </summary>
        Sub CopiePlan()
            Dim Nomf As String
            Dim Dated As DateTime
            Dim ClnD As String

            Dated = Now
            Nomf = LBase.Form_AIN_MenuModèle_txt.Substring(0, 3) & Dated.ToString("_yy-MM-dd_HH-mm-ss")

            ' If the custom prompt throws, a plain InputBox asks the same question with the same
            ' default name.
            Try
                ClnD = Réponse_String(LBase.Form_AIN_CopierLeModèle_Txt + ".", LBase.Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, Nomf _
                , FormYll.Location.X, FormYll.Location.Y + 162)
            Catch ex As Exception
                ClnD = InputBox(vbCrLf & vbCrLf & "   ➥   " & LBase.Veuillez_renseigner_le_nom_Txt, _
                LBase.Form_AIN_CopierLePlanning_Txt + ".", Nomf _
                                ).Trim(" ")
            End Try
            ' An empty name after filtering, for example a cancelled prompt, ends the copy without
            ' saving.
            ClnD = Filtronom(ClnD)
            If String.IsNullOrEmpty(ClnD) Then Exit Sub
            ' The name is cut to 70 characters before the folder and extension are added, so the
            ' limit applies to the bare name only.
            If ClnD.Length > 70 Then ClnD = ClnD.Substring(0, 70)
            ClnD = RepDeProduction & "\" & ClnD
            ' An existing file is never overwritten; the user is told the copy is cancelled.
            If My.Computer.FileSystem.FileExists(ClnD & Extens_FiMrodF) Then
                MonDial_Ok(LBase.Copie_Cancelled_Txt, LBase.Copie_Existe_Txt, "", Ico_Finger)
            Else
                Enregistrer_Prod(ClnD & Extens_FiMrodF)
            End If
        End Sub

        ''' <summary>
        ''' Renames the plan file NomDef in the production folder to a name the user enters, using
        ''' the same prompt and InputBox fallback as CopiePlan.
        ''' </summary>
        Sub RenomPlan(NomDef As String)
            Dim ClnD As String
            Dim SoRCeFile As String
            Dim DestinationF As String


            Try
                ClnD = Réponse_String(LBase.Form_AIN_RenomUneCopiePlann_Txt, LBase.Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, NomDef, FormYll.Location.X, FormYll.Location.Y + 162)
            Catch ex As Exception
                ClnD = InputBox(vbCrLf & vbCrLf & "   ➥   " & LBase.Veuillez_renseigner_le_nom_Txt, LBase.Form_AIN_RenomUneCopiePlann_Txt + ".", NomDef).Trim(" ")
            End Try

            ClnD = Filtronom(ClnD)
            If Not String.IsNullOrEmpty(ClnD) Then
                ' String.Equals compares case-sensitively, so changing only the case of letters
                ' still goes on to the rename.
                If Not String.Equals(NomDef, ClnD) Then
                    If ClnD.Length > 70 Then ClnD = ClnD.Substring(0, 70)
                    DestinationF = RepDeProduction & "\" & ClnD & Extens_FiMrodF
                    SoRCeFile = RepDeProduction & "\" & NomDef & Extens_FiMrodF
                    If My.Computer.FileSystem.FileExists(DestinationF) Then
                        MonDial_Ok(LBase.Copie_Cancelled_Txt, LBase.Copie_Existe_Txt, "", Ico_Finger)
                    Else
                        ' RenameFile expects a bare file name, so GetFileName drops any folder
                        ' part left in ClnD; the extension is added back.
                        My.Computer.FileSystem.RenameFile(SoRCeFile, System.IO.Path.GetFileName(ClnD) & Extens_FiMrodF)
                    End If
                End If
            End If

        End Sub

#End Region

#Region "ControlDeDéfaut"
        ''' <summary>
        ''' Returns the Monday column of Col's week. DayOfWeek counts Sunday as 0, so Sunday is
        ''' remapped to 7. Example: Col 10 on a Wednesday (3) gives 10 - 3 + 1 = 8. This holds
        ''' because MisEnYll gives consecutive columns consecutive dates; at the start of the grid
        ''' the result can fall below 0.
        ''' </summary>
        Public Function ColDebWeek(Col As Integer) As Integer
            Dim DayOf As Integer
            DayOf = JrsPln(Col).DayOfWeek
            If DayOf = 0 Then DayOf = 7
            Return Col - DayOf + 1
        End Function
        ''' <summary>
        ''' Sunday column of the same week: with Col 10 on a Wednesday, 10 - 3 + 7 = 14.
        ''' </summary>
        Public Function ColFinWeek(Col As Integer) As Integer
            Dim DayOf As Integer
            DayOf = JrsPln(Col).DayOfWeek
            If DayOf = 0 Then DayOf = 7
            Return Col - DayOf + 7
        End Function
        ''' <summary>
        ''' Checks one planned cell and only ever sets flags to True and raises counters, so callers
        ''' run InitAllDéf first. A task cell is checked for aptitude, for the rule tested by
        ''' EstOffBan_v, and through ComptColOk_v. An Id_TouVa cell is checked for too many Id_TouVa
        ''' only when the setting is on.
        ''' </summary>
        Public Sub Cell_Contrôl(Col As Integer, Lin As Integer, ColDeb As Integer)

            With LLcPln(Col, Lin)
                If .Planif Then
                    If .IdTask <> ClsVac.Id_TouVa Then
                        If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(.IdTask) = False Then
                            .DéfautAttrib = True
                            EnDéfAtt += 1
                        End If
                        If EstOffBan_v(Col, Lin) Then
                            .DéfautReg = True
                            EnDéfReg += 1
                        End If
                        ' Unlike the other checks, no counter is raised in this branch; EnDéfCco,
                        ' EnDéfHeb and EnDéfOcc are handed to ComptColOk_v with the cell.
                        If ComptColOk_v(Col, Lin, EnDéfCco, EnDéfHeb, EnDéfOcc) = False Then


                            .DéfautCompt = True
                        End If
                    Else
                        If My_Settings_OptyMaxDeTouVa Then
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
        ''' Resets all six counters and clears the three flags on every line and column, whatever
        ''' range the caller goes on to check.
        ''' </summary>
        Public Sub InitAllDéf()
            EnDéfReg = 0
            EnDéfAtt = 0
            EnDéfCco = 0
            EnDéfHeb = 0
            EnDéfOcc = 0
            EnDéfLib = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                For Col As Integer = 0 To ColMaxYll
                    With LLcPln(Col, Lin)
                        .DéfautAttrib = False
                        .DéfautCompt = False
                        .DéfautReg = False
                    End With
                Next
            Next
        End Sub
        ''' <summary>
        ''' Order matters: flags and counters are cleared, all counters are recomputed, then each
        ''' cell in ColDeb..ColFin is checked on every line.
        ''' </summary>
        Public Sub ContrôlZon(ColDeb As Integer, ColFin As Integer)

            InitAllDéf()
            MAJALL_Compt()

            For Lin As Integer = 0 To LiDYllMax - 1

                For Col As Integer = ColDeb To ColFin
                    ' Interior columns get the full check. Columns 0 and ColMaxYll get only the
                    ' aptitude and Id_TouVa checks, without the EstOffBan_v or ComptColOk_v tests.
                    If Col > 0 And Col < ColMaxYll Then
                        Cell_Contrôl(Col, Lin, ColDeb)
                    Else
                        If Col = ColMaxYll Or Col = 0 Then
                            With LLcPln(Col, Lin)
                                If .Planif Then

                                    If .IdTask <> ClsVac.Id_TouVa Then
                                        If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(.IdTask) = False Then
                                            .DéfautAttrib = True
                                            EnDéfAtt += 1
                                        End If
                                    Else
                                        If My_Settings_OptyMaxDeTouVa Then
                                            If TropDeTouVa_v(Col, Lin, ColDeb) Then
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
            ' Reporting is skipped in ModAll. A range narrower than the block span gives the zone
            ' message. For example, with PreColOtt 7 and DerColOtt 34, a call on (10, 16) reports
            ' a zone, while (7, 34) reports the cycle.
            If Not ModAll Then

                If ColDeb > ClsByc.PreColOtt Or ColFin < ClsByc.DerColOtt Then ' ContrôlZone à partir de la région donc Zone Restreinte

                    Message_ContrôlZone(EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
                Else

                    Message_ContrôlCycle(EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
                End If
            End If
        End Sub
        ''' <summary>
        ''' InitAllDéf clears flags on all lines, so after this call only this line shows defects
        ''' until a wider control runs again.
        ''' </summary>
        Public Sub ContrôlLin(Lin As Integer, MessOk As Boolean)


            InitAllDéf()
            MAJLin_Compt(Lin) ' Au cas ou réallocation en cours sans mise à jour

            ' Every column from PreColOtt to DerColOtt goes through the full Cell_Contrôl.
            For Col As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                Cell_Contrôl(Col, Lin, ClsByc.PreColOtt)
            Next

            If Not ModAll And MessOk Then
                Message_ContrôlLin(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
            End If
        End Sub
        ''' <summary>
        ''' Checks one line over the Monday-to-Sunday week that holds iCol, with the same reduced
        ''' check as ContrôlZon at the grid edges.
        ''' </summary>
        Public Sub ContrôlLinWeek(iCol As Integer, Lin As Integer, MessOk As Boolean)

            Dim ColDeb As Integer = ColDebWeek(iCol)
            Dim ColFin As Integer = ColFinWeek(iCol)
            CadreColForYll(ColDeb, ColFin)


            InitAllDéf()
            ' Only this line's counters are recomputed before the check.
            MAJLin_Compt(Lin) ' Au cas ou réallocation en cours sans mise à jour

            For Col As Integer = ColDeb To ColFin
                If Col > 0 And Col < ColMaxYll Then
                    Cell_Contrôl(Col, Lin, ColDeb)
                Else
                    If Col = ColMaxYll Or Col = 0 Then
                        With LLcPln(Col, Lin)
                            If .Planif Then

                                If .IdTask <> ClsVac.Id_TouVa Then
                                    If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(.IdTask) = False Then
                                        .DéfautAttrib = True
                                        EnDéfAtt += 1
                                    End If
                                Else
                                    If My_Settings_OptyMaxDeTouVa Then
                                        If TropDeTouVa_v(Col, Lin, ColDeb) Then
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

            If Not ModAll And MessOk Then
                ' The message names the line's Dgt through its id.
                Message_ContrôlLoc(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
            End If
        End Sub
        ''' <summary>
        ''' The same weekly check as ContrôlLinWeek, applied to every line after all counters are
        ''' recomputed.
        ''' </summary>
        Public Sub ContrôlWeek(iCol As Integer, MessOk As Boolean)

            Dim ColDeb As Integer = ColDebWeek(iCol)
            Dim ColFin As Integer = ColFinWeek(iCol)
            CadreColForYll(ColDeb, ColFin)


            InitAllDéf()
            MAJALL_Compt() ' Au cas ou réallocation en cours sans mise à jour

            For Lin As Integer = 0 To LiDYllMax - 1

                For Col As Integer = ColDeb To ColFin
                    If Col > 0 And Col < ColMaxYll Then
                        Cell_Contrôl(Col, Lin, ColDeb)
                    Else
                        If Col = ColMaxYll Or Col = 0 Then
                            With LLcPln(Col, Lin)
                                If .Planif Then

                                    If .IdTask <> ClsVac.Id_TouVa Then
                                        If ClsDgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(.IdTask) = False Then
                                            .DéfautAttrib = True
                                            EnDéfAtt += 1
                                        End If
                                    Else
                                        If My_Settings_OptyMaxDeTouVa Then
                                            If TropDeTouVa_v(Col, Lin, ColDeb) Then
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

            If Not ModAll And MessOk Then
                ' -1 is passed as the Dgt id because the result covers all lines rather than one.
                Message_ContrôlLoc(-1, EnDéfReg, EnDéfAtt, EnDéfCco, EnDéfHeb, EnDéfOcc, EnDéfLib)
            End If
        End Sub
        ''' <summary>
        ''' First column whose block index equals IdSem, scanning from column 0; -1 when no column
        ''' maps to that block.
        ''' </summary>
        Public Function PreColDuBloc(IdSem As Integer) As Integer
            For Col As Integer = 0 To ColMaxYll
                If IndexOtt(Col) = IdSem Then Return Col
            Next
            Return -1
        End Function

#End Region

#Region "BackUp"

        ''' <summary>
        ''' Copies each line's free state and every cell into BackPln through InitParLLc.
        ''' BackIsReady then marks a snapshot as available and ReturnToBack as not yet used.
        ''' </summary>
        Public Sub INIT_BackPln()
            For Lin As Integer = 0 To LiDYllMax - 1
                DgtLib_Back(Lin) = DgtLib(Lin)
                For Col As Integer = 0 To ColMaxYll
                    BackPln(Col, Lin).InitParLLc(LLcPln(Col, Lin))
                Next
            Next

            ReturnToBack = False
            BackIsReady = True
        End Sub
        ''' <summary>
        ''' The reverse copy covers only the current LiDYllMax lines. Afterwards the flags mark the
        ''' snapshot as used, so BackIsReady is false until INIT_BackPln runs again.
        ''' </summary>
        Public Sub RESTIT_BackPln()
            For Lin As Integer = 0 To LiDYllMax - 1
                DgtLib(Lin) = DgtLib_Back(Lin)
                For Col As Integer = 0 To ColMaxYll
                    LLcPln(Col, Lin).InitParLLc(BackPln(Col, Lin))
                Next
            Next
            ReturnToBack = True
            BackIsReady = False
        End Sub
#End Region

#Region "Blocs"

        ''' <summary>
        ''' True when no cell in the displayed range DebColYll..FinColYll is free, and also when
        ''' that range is empty.
        ''' </summary>
        Function LinBloqued(Lin As Integer) As Boolean
            For Col As Integer = DebColYll To FinColYll
                If LLcPln(Col, Lin).LLibre Then
                    Return False
                End If
            Next
            Return True
        End Function
        ''' <summary>
        ''' When unlocking (LinLib True), only cells flagged CoBloq change; when locking, any cell
        ''' may. Empty cells (Id_TouVa) change only if FreeCell_Lock is set, and filled cells only
        ''' if FullCell_Lock is set.
        ''' </summary>
        Public Sub DebloqBloq_Cellule(Col As Integer, Lin As Integer, LinLib As Boolean)
            Dim ReaffCellEC As Boolean = False

            With LLcPln(Col, Lin)
                If .CoBloq Or Not LinLib Then
                    If .IdTask = ClsVac.Id_TouVa Then

                        If FreeCell_Lock Then .LLibre = LinLib

                    Else
                        If FullCell_Lock Then .LLibre = LinLib

                    End If
                    ' The first = assigns and the others compare: ReaffCellEC becomes True when
                    ' this cell is the current cell (ColCellEC, LinCellEC).
                    If Not ReaffCellEC Then ReaffCellEC = ColCellEC = Col And LinCellEC = Lin

                    ' Only columns in the displayed range have a button to recolour.
                    If Col >= DebColYll And Col <= FinColYll Then FormYll.Colorer_BttnLLc(Col, Lin)

                End If

            End With
            ' The detail form is refreshed only when the current cell was touched, so its view
            ' matches the new lock state.
            If ReaffCellEC Then
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
            End If

        End Sub

        ''' <summary>
        ''' Marks every line free and unlocks the CoBloq cells of the displayed range only; cells
        ''' outside DebColYll..FinColYll keep their lock.
        ''' </summary>
        Public Sub DeBloqAll()
            For Lin As Integer = 0 To LiDYllMax - 1
                BloqLin_Lib(Lin) = True
                For Col As Integer = DebColYll To FinColYll
                    With LLcPln(Col, Lin)
                        If .CoBloq Then .LLibre = True
                    End With
                Next
            Next
        End Sub
#End Region


#Region "MaJ Plan Lignes/Colonnes (base items ClasseYLL et Class Diplômés)"
        ''' <summary>
        ''' Same test as LinBloqued over a wider range: all columns in the cyclic model,
        ''' PreColOtt..DerColOtt otherwise.
        ''' </summary>
        Private Function LinAllBloqued(Lin As Integer) As Boolean
            Dim CoMin As Integer
            Dim CoMax As Integer
            If ModèleCyclique Then
                CoMin = 0
                CoMax = ColMaxYll
            Else
                CoMin = ClsByc.PreColOtt
                CoMax = ClsByc.DerColOtt
            End If
            For Col As Integer = CoMin To CoMax
                If LLcPln(Col, Lin).LLibre Then
                    Return False
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Rebuilds the whole grid from the blocks and reassigns lines, then resets solution state
        ''' and the working lists that depend on the line count.
        ''' </summary>
        Public Sub MisEnYll()
            Dim Ligne As Integer
            Dim IdxT As Integer
            Dim IdTmp As Integer
            Dim JourD As Date
            Dim FlagP As Boolean
            Dim Init_LinLib As Boolean
            Dim CoMin As Integer
            Dim CoMax As Integer
            Dim TrGnt(ColMaxYll) As Boolean

            ' Cyclic models load every column from the blocks; classic models load only the block
            ' span, and the columns outside it get empty cells.
            If ModèleCyclique Then
                CoMin = 0
                CoMax = ColMaxYll
            Else
                CoMin = ClsByc.PreColOtt
                CoMax = ClsByc.DerColOtt
            End If

            ' An open background task is closed before the grid it works on is rebuilt.
            If TachEnCours Then TacheDeFond_Close()

            Ligne = 0
            JourD = ClsByc.Jour_Col0

            ' Gives each column a date, one day apart from Jour_Col0, with its block index and
            ' weekday row.
            For Col As Integer = 0 To ColMaxYll
                TrGnt(Col) = False
                JrsPln(Col) = JourD
                SemEnCours.InitParJour(JourD)
                IndexOtt(Col) = ClsByc.IndexTabBlc(SemEnCours.RanBlot)
                IndexJour(Col) = JourD.DayOfWeek

                ' Converts DayOfWeek (Sunday 0) to rows starting on Monday: Monday 1 becomes 0,
                ' Wednesday 3 becomes 2, Sunday 0 becomes 6.
                If IndexJour(Col) = 0 Then
                    IndexJour(Col) = 6
                Else
                    IndexJour(Col) -= 1
                End If
                JourD = JourD.AddDays(1)
            Next

            For Each DgtIt As Stc_Dgt In ClsDgt.lstDgt
                JourD = ClsByc.Jour_Col0
                FlagP = False

                ' Columns before CoMin (classic mode only) get an empty cell marked planned.
                For Col As Integer = 0 To CoMin - 1 ' initialisation mode classique jusqu'à PreColOtt
                    Cll_Vide.Coord.Init(IndexJour(Col), IdxT, IndexOtt(Col))
                    LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    LLcPln(Col, Ligne).Planif = True
                    JourD = JourD.AddDays(1)
                Next

                For Col As Integer = CoMin To CoMax
                    ' The Dgt's row in the block is looked up only on Mondays and carried through
                    ' the rest of the week, so all seven days use the same row.
                    If JrsPln(Col).DayOfWeek = DayOfWeek.Monday Then
                        IdxT = ClsByc.TabBlc(IndexOtt(Col)).Contient(DgtIt)
                    End If

                    ' A Dgt present in the block gets the block's cell, and FlagP records that it
                    ' appears at least once.
                    If IdxT > -1 Then
                        LLcPln(Col, Ligne).Init(ClsByc.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), IdxT), Col, Ligne)
                        LLcPln(Col, Ligne).Planif = True
                        FlagP = True

                        ' The first Dgt found in a column sets IdGnt_Col from that cell's RanGnt.
                        ' A RanGnt beyond the lstGnt count falls back to the weekday row.
                        If Not TrGnt(Col) Then
                            IdTmp = ClsByc.TabBlc(IndexOtt(Col)).TabCll(IndexJour(Col), IdxT).RanGnt
                            If IdTmp < ClsGnt.lstGnt.Count Then
                                IdGnt_Col(Col) = IdTmp
                            Else
                                IdGnt_Col(Col) = IndexJour(Col)
                            End If
                            TrGnt(Col) = True
                        End If

                    Else
                        ' A Dgt absent from the week gets an empty cell, and Planif is left as
                        ' Init sets it.
                        Cll_Vide.Coord.Init(IndexJour(Col), IdxT, IndexOtt(Col))

                        LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    End If
                    JourD = JourD.AddDays(1)
                Next

                ' Columns after CoMax (classic mode only) also get empty cells marked planned.
                For Col As Integer = CoMax + 1 To ColMaxYll    ' initialisation mode classique depuis DerColOtt
                    Cll_Vide.Coord.Init(IndexJour(Col), IdxT, IndexOtt(Col))
                    LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    LLcPln(Col, Ligne).Planif = True
                    JourD = JourD.AddDays(1)
                Next

                ' Ligne advances only for a Dgt that appears at least once and whose index
                ' resolves. Otherwise the next Dgt writes over the same row, so lines stay
                ' contiguous.
                If FlagP Then
                    IdDgt_Lin(Ligne) = ClsDgt.Index_LstDgt(DgtIt.NomDgt, DgtIt.PrenomDgt)
                    If IdDgt_Lin(Ligne) > -1 Then Ligne += 1
                End If
            Next
            LiDYllMax = Ligne

            ' The solution lists are reset only now, because their per-line parts depend on the
            ' new LiDYllMax.
            INIT_BackSol()
            Init_LinLib = False
            ' A line marked free but with no free cell becomes not free. A line not free gets
            ' every displayed cell locked, and Init_LinLib notes whether the current cell was
            ' among them.
            For Lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(Lin) Then
                    If LinAllBloqued(Lin) Then DgtLib(Lin) = False
                Else
                    For Col As Integer = DebColYll To FinColYll
                        LLcPln(Col, Lin).LLibre = False
                        If Init_LinLib = False Then Init_LinLib = ColCellEC = Col And LinCellEC = Lin
                    Next
                End If
                DgtRen(Lin) = ClsDgt.lstDgt(IdDgt_Lin(Lin)).YRenfort
            Next

            ' A column where no Dgt was found defaults its IdGnt_Col to its weekday row.
            For Col As Integer = 0 To ColMaxYll
                If Not TrGnt(Col) Then IdGnt_Col(Col) = IndexJour(Col)
                ' These per-column lists are created once and then kept. On later rebuilds only
                ' PrsTry is emptied; PrsPln and LastPrs keep their content.
                If PrsPln(Col) Is Nothing Then
                    PrsPln(Col) = New List(Of Integer)
                    PrsTry(Col) = New List(Of Integer)
                    LastPrs(Col) = New List(Of Integer)
                Else
                    PrsTry(Col).Clear()
                End If
            Next

            If BasePrs Is Nothing Then
                BasePrs = New List(Of Integer)
                ResuPrs = New List(Of Integer)

            End If
            If CombisSelect Is Nothing Then CombisSelect = New List(Of List(Of Integer))
            If PrsMix Is Nothing Then PrsMix = New List(Of Integer)
            If DesKolMix Is Nothing Then DesKolMix = New List(Of List(Of Integer))

            ' Replication runs after every line is loaded, and the form refresh comes after
            ' replication so it shows the replicated cells.
            If ModèleCyclique Then Réplication()
            If FormLLy IsNot Nothing Then If Init_LinLib Then FormLLy.Rafraichir()
            ReMiser = False
            Plantempo = False
            SolutEnCours = False
            LastFlexInOne = FlexInOne()
            OptAnalyseBlocYll = False
        End Sub

        ''' <summary>
        ''' Updates each line through CptVisOtt_EstCompOtt, clears the mode flags, and sets the
        ''' return and working column ranges.
        ''' </summary>
        Sub OutYll()

            For Lin As Integer = 0 To LiDYllMax - 1
                CptVisOtt_EstCompOtt(Lin)
            Next

            Zérotage = False
            CyclePartiel = False
            ModLinear = False
            ModShared = False

            ' In the cyclic model the return range leaves out 7 columns at each end: with
            ' ColMaxYll 41 it runs from 7 to 34.
            If ModèleCyclique Then
                PreColRet = 7
                DerColRet = ColMaxYll - 7

            Else
                PreColRet = ClsByc.PreColOtt
                DerColRet = ClsByc.DerColOtt

            End If
            ' Both working bounds start at PreColOtt, and the Old copies start equal to them.
            PremKoyll = ClsByc.PreColOtt
            DernKoyll = ClsByc.PreColOtt
            OldPremKoyll = PremKoyll
            OldDernKoyll = DernKoyll
        End Sub
#End Region

#Region "MaJ Compteurs LLcPln"
        ''' <summary>
        ''' Running total: ComptT is the previous column's ComptT plus the task's HTGlobal. For
        ''' example, 35 plus 7 gives 42. It reads col - 1, so col must be at least 1.
        ''' </summary>
        Public Sub CalculCompt_r(col As Integer, lin As Integer, VidApt As Integer)
            LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + ClsVac.lstVac(VidApt).HTGlobal
        End Sub

        ''' <summary>
        ''' Column 0 starts from the task's own hours. A later Id_TouVa column carries the previous
        ''' totals unchanged; any other task adds its Compta and Report hours. For example, a
        ''' previous ComptN 10 and ComptJ 20 with HNCompta 2, HNReport 1, HJCompta 5 and HJReport 0
        ''' give 13 and 25.
        ''' </summary>
        Public Sub CalculCompt_m(col As Integer, lin As Integer, VidApt As Integer)
            If col = 0 Then
                LLcPln(col, lin).ComptN = ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                LLcPln(col, lin).ComptJ = ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport
            Else
                If VidApt = ClsVac.Id_TouVa Then
                    LLcPln(col, lin).ComptN = LLcPln(col - 1, lin).ComptN
                    LLcPln(col, lin).ComptJ = LLcPln(col - 1, lin).ComptJ
                Else
                    LLcPln(col, lin).ComptN = LLcPln(col - 1, lin).ComptN + ClsVac.lstVac(VidApt).HNCompta + ClsVac.lstVac(VidApt).HNReport
                    LLcPln(col, lin).ComptJ = LLcPln(col - 1, lin).ComptJ + ClsVac.lstVac(VidApt).HJCompta + ClsVac.lstVac(VidApt).HJReport
                End If
            End If
            ' ComptT is rebuilt from the two parts, so with 13 and 25 it becomes 38.
            LLcPln(col, lin).ComptT = LLcPln(col, lin).ComptN + LLcPln(col, lin).ComptJ
        End Sub

#End Region

    End Class
End Module
