Partial Module OBase

    Partial Public Class Cls_BLC
        '=============================================================================================
        '   Gestion des Blocs
        '=============================================================================================
        '-----------------------------------------------------------------------------------------
        Public Sub Convert_FiBlc(ByVal NewSemParCyc As Integer)
            ' Opening in Binary mode with Taille_StcBlc as record length lets each FileGet and
            ' FilePut take an explicit byte position, so records can be read and rewritten in
            ' place.
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            ' Positions are 1-based byte offsets, with record n starting at 1 + (n - 1) *
            ' Taille_StcBlc. CInt rounds the division, so a trailing fragment larger than half a
            ' record counts as one more record.
            Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
            For IdxBlc As Integer = 1 To NbrBlc
                FileGet(No_FiBlc, BlocCour, 1 + (IdxBlc - 1) * Taille_StcBlc)
                ' Each record is adjusted to the new NewSemParCyc value, then AuxNormes runs on
                ' the adjusted record before it is written back at the same position it was read
                ' from.
                BlocCour.ActuParCycle(NewSemParCyc)
                BlocCour.AuxNormes()
                FilePut(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
            Next
            ' TabBlc is not reloaded here, so the in-memory blocks keep their old contents until
            ' something else calls InitTabBlc.
            FileClose(No_FiBlc)
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Enreg_Bloc_LT(ByVal Id_Blc As Integer)
            ' CounterBlc holds the 1-based byte position of the record being compared. It starts
            ' at 1 and grows by one record size for each record that does not match, so it always
            ' equals 1 + (IdxBlc - 1) * Taille_StcBlc.
            Dim CounterBlc As Integer = 1
            Dim Trt_Ok As Boolean = False
            ' An Id_Blc of zero or less writes nothing, because TabBlc is used from index 1.
            If Id_Blc > 0 Then
                If ModAll Then
                    ' This method neither opens nor closes the file. No_FiBlc must already be open
                    ' on Nom_FiBlc, as VacSupprim, GntSupprim and GntAjout arrange.
                    Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
                    For IdxBlc As Integer = 1 To NbrBlc
                        FileGet(No_FiBlc, BlocCour, 1 + (IdxBlc - 1) * Taille_StcBlc)
                        ' The stored name is trimmed of spaces before the comparison; the
                        ' in-memory name is used as it is. The first match wins, so with duplicate
                        ' names only the earliest record is updated.
                        If BlocCour.NomBlc.Trim(" "c) = TabBlc(Id_Blc).NomBlc Then
                            ' The in-memory block overwrites the matched record in place. With
                            ' Taille_StcBlc = 1000 and a match on the third record, CounterBlc is
                            ' 2001.
                            FilePut(No_FiBlc, TabBlc(Id_Blc), CounterBlc)
                            Trt_Ok = True
                            Exit For
                        End If
                        ' The counter moves only after a mismatch, because Exit For leaves it on
                        ' the matched record's position.
                        CounterBlc += Taille_StcBlc
                    Next
                Else
                    ' Position comes from the 1-based block index: Id_Blc = 3 with Taille_StcBlc =
                    ' 1000 writes at byte 2001.
                    FilePut(No_FiBlc, TabBlc(Id_Blc), 1 + ((Id_Blc - 1) * Taille_StcBlc))
                    Trt_Ok = True
                End If
                If Not Trt_Ok Then
                    ' Reached only in ModAll mode when no stored name matched. CounterBlc then
                    ' points just past the last record, so the block is appended. With
                    ' Taille_StcBlc = 1000 and three records, the loop leaves CounterBlc at 3001
                    ' and the block becomes the fourth record.
                    FilePut(No_FiBlc, TabBlc(Id_Blc), CounterBlc)
                End If
            End If
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Enreg_Bloc(ByVal Id_Blc As Integer)
            ' This does the same work as Enreg_Bloc_LT, but it opens and closes the file itself,
            ' so it is for callers that have no file open.
            Dim CounterBlc As Integer = 1
            If Id_Blc > 0 Then
                ' When the block file is missing, PROGRAMMEXIT is called and nothing is written.
                ' The FileOpen below would otherwise create an empty file.
                If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                    Form_AIN.PROGRAMMEXIT()
                    Exit Sub
                End If
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
                Dim Trt_Ok As Boolean = False
                ' In ModAll mode the record is found by name. Otherwise it goes at the position
                ' given by its index, as in Enreg_Bloc_LT.
                If ModAll Then
                    Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
                    For IdxBlc As Integer = 1 To NbrBlc
                        FileGet(No_FiBlc, BlocCour, 1 + (IdxBlc - 1) * Taille_StcBlc)
                        If BlocCour.NomBlc.Trim(" "c) = TabBlc(Id_Blc).NomBlc Then
                            FilePut(No_FiBlc, TabBlc(Id_Blc), CounterBlc)
                            Trt_Ok = True
                            Exit For
                        End If
                        CounterBlc += Taille_StcBlc
                    Next
                Else
                    FilePut(No_FiBlc, TabBlc(Id_Blc), 1 + ((Id_Blc - 1) * Taille_StcBlc))
                    Trt_Ok = True
                End If
                If Not Trt_Ok Then
                    FilePut(No_FiBlc, TabBlc(Id_Blc), CounterBlc)
                End If
                ' The file is closed on every path that opened it, so each call leaves No_FiBlc
                ' free for the next one.
                FileClose(No_FiBlc)
            End If
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Filtronisation_Renom(ByRef RefLst As List(Of Stc_Vac), ByVal OldNom As String, ByVal NewNom As String)
            ' MODal : Changement du nom d'une vacation.
            '=========================================
            BlocCour.Init(0, 0)
            ' Addit builds the new bitmask of one cell. LidMax bounds the staff columns.
            ' NewRangVac and OldRangVac hold indexes into the current shift list.
            Dim Addit, LidMax, NewRangVac, OldRangVac As Integer
            Dim FiltraVac As Boolean
            Dim My_Changement As Boolean = False
            ' The whole block file is scanned, not just the blocks in TabBlc, so blocks that are
            ' not loaded in memory are remapped too.
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            ' The number of staff columns scanned per day comes from the current mode; days always
            ' run from 0 to 6.
            If ModAll Then LidMax = LiDAllMax Else LidMax = LiDYllMax
            Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
            For IdxBlc As Integer = 1 To NbrBlc
                FileGet(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                FiltraVac = False
                For IdxSem As Integer = 0 To 6
                    For IdxDG As Integer = 0 To LidMax - 1
                        Addit = 0
                        ' The With targets the cell inside BlocCour, so setting .FiltraVac changes
                        ' the record that FilePut saves afterwards.
                        With BlocCour.TabCll(IdxSem, IdxDG)
                            ' Cells with an empty mask are left untouched.
                            If .FiltraVac > 0 Then
                                ' Index 0 of RefLst is skipped; only entries from 1 onward can
                                ' carry a bit.
                                For IdxRef As Integer = 1 To RefLst.Count - 1
                                    ' OldRangAptDeTask is indexed by the position in RefLst and
                                    ' gives the bit that entry used before the change. A value of
                                    ' -1 means the entry had no bit, so it is skipped.
                                    If ClsVac.OldRangAptDeTask(IdxRef) > -1 Then
                                        ' FiltraVac is a bitmask whose bits follow the old ranks.
                                        ' Each set bit is looked up by its old rank and written
                                        ' again at the rank the same shift type has now. Example:
                                        ' old ranks 0 and 2 set (mask 5), now at ranks 1 and 2,
                                        ' give mask 6.
                                        If (.FiltraVac And 2 ^ ClsVac.OldRangAptDeTask(IdxRef)) Then
                                            ' The renamed entry takes the rank of NewNom. Every
                                            ' other entry keeps its own name, and only its rank is
                                            ' refreshed.
                                            If OldNom = RefLst(IdxRef).NomVac Then
                                                ' Index_LstVac gives -1 when NewNom is not in the
                                                ' current list. In that case the renamed shift adds
                                                ' no bit and its bit disappears from the cell.
                                                NewRangVac = ClsVac.Index_LstVac(NewNom)
                                                If NewRangVac > -1 Then
                                                    If ClsVac.RangAptDeTask(NewRangVac) > -1 Then
                                                        ' 2 ^ n is computed as a Double and converted back
                                                        ' when added to the Integer Addit. Each rank adds
                                                        ' its own power of two, so distinct ranks never
                                                        ' collide: ranks 1 and 3 give 2 + 8 = 10.
                                                        Addit += 2 ^ ClsVac.RangAptDeTask(NewRangVac)
                                                    End If
                                                End If
                                            Else
                                                OldRangVac = ClsVac.Index_LstVac(RefLst(IdxRef).NomVac)
                                                ' A name that gives index -1, or whose rank is -1,
                                                ' adds no bit, so that bit is dropped from the cell.
                                                If OldRangVac > -1 Then
                                                    If ClsVac.RangAptDeTask(OldRangVac) > -1 Then
                                                        Addit += 2 ^ ClsVac.RangAptDeTask(OldRangVac)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' Once any cell of the block has changed, the flag stays set, so
                                ' the block is rewritten only once.
                                If Not FiltraVac Then
                                    ' The comparison uses the mask as it was before this cell is
                                    ' overwritten. Mask 5 remapped to 6 marks the block as
                                    ' changed; mask 5 remapped to 5 does not.
                                    FiltraVac = (.FiltraVac <> Addit)
                                End If
                                ' The cell's mask is replaced even when it is unchanged, which has
                                ' no effect when Addit equals the old value.
                                .FiltraVac = Addit
                            End If
                        End With
                    Next
                Next
                If FiltraVac Then
                    My_Changement = True
                    ' The block is written back at the position it was read from, so record order
                    ' and count stay the same.
                    FilePut(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                End If
            Next
            FileClose(No_FiBlc)
            ' Only blocks with a changed cell were written, and TabBlc is reloaded only when
            ' something was written.
            If My_Changement Then
                ' InitTabBlc reloads the blocks of IdOttEnCours from the file, so the in-memory
                ' blocks show the remapped masks.
                InitTabBlc(IdOttEnCours)
            End If
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Filtronisation_Suppress(ByRef RefLst As List(Of Stc_Vac))
            ' MODAll : Suppression d'une vacation.
            '=====================================
            BlocCour.Init(0, 0)
            ' The same remapping as Filtronisation_Renom, but every set bit keeps its own shift
            ' name, so only the shift that is gone loses its bit.
            Dim Addit, LidMax, RangVac As Integer
            Dim FiltraVac As Boolean
            Dim My_Changement As Boolean = False
            ' The file is opened here and closed after the loop. Nothing inside the loop opens it
            ' again.
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            If ModAll Then LidMax = LiDAllMax Else LidMax = LiDYllMax
            Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
            For IdxBlc As Integer = 1 To NbrBlc
                FileGet(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                FiltraVac = False
                For IdxSem As Integer = 0 To 6
                    For IdxDG As Integer = 0 To LidMax - 1
                        Addit = 0
                        With BlocCour.TabCll(IdxSem, IdxDG)
                            If .FiltraVac > 0 Then
                                For IdxRef As Integer = 1 To RefLst.Count - 1
                                    If ClsVac.OldRangAptDeTask(IdxRef) > -1 Then
                                        If (.FiltraVac And 2 ^ ClsVac.OldRangAptDeTask(IdxRef)) Then
                                            ' The shift behind each set bit is looked up by name
                                            ' in the current list. Example: old mask 7 covers
                                            ' ranks 0, 1 and 2. If rank 1 is deleted and the other
                                            ' two now sit at ranks 0 and 1, the new mask is 3.
                                            RangVac = ClsVac.Index_LstVac(RefLst(IdxRef).NomVac)
                                            If RangVac > -1 Then
                                                If ClsVac.RangAptDeTask(RangVac) > -1 Then
                                                    Addit += 2 ^ ClsVac.RangAptDeTask(RangVac)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                If Not FiltraVac Then
                                    ' The block is flagged as changed from its first cell whose
                                    ' mask differs, and the flag stays set for the rest of the
                                    ' block.
                                    FiltraVac = (.FiltraVac <> Addit)
                                End If
                                .FiltraVac = Addit
                            End If
                        End With
                    Next
                Next
                If FiltraVac Then
                    My_Changement = True
                    ' Only blocks with a changed cell are rewritten, at their original positions.
                    FilePut(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                End If
            Next
            FileClose(No_FiBlc)
            If My_Changement Then
                ' The in-memory blocks are reloaded only if at least one block was written.
                InitTabBlc(IdOttEnCours)
            End If
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Renommer_Vac(ByRef EltVac As Stc_Vac, ByVal NomNouv As String, ByVal Modde As Boolean)
            ' Lst gathers every plan file to update, so the rename reaches all files of the chosen
            ' kind and not only Nom_FiBlc.
            Dim Lst As New List(Of String)
            Dim Fich As Integer
            Try
                ' Modde chooses the extension. Files matching "*" plus that extension are
                ' collected from Rep_RePlan and all its subfolders.
                If Modde Then
                    Dim files() As String = IO.Directory.GetFiles(Rep_RePlan, "*" & Extens_FiBlp, IO.SearchOption.AllDirectories)
                    For Each it As String In files
                        Lst.Add(it)
                    Next
                Else
                    Dim files() As String = IO.Directory.GetFiles(Rep_RePlan, "*" & Extens_FiByc, IO.SearchOption.AllDirectories)
                    For Each it As String In files
                        Lst.Add(it)
                    Next
                End If

                For Each my_File As String In Lst
                    ' FreeFile supplies a number that is not in use, so No_FiBlc, which may belong
                    ' to another open file, is left alone.
                    Fich = FreeFile()
                    FileOpen(Fich, my_File, OpenMode.Binary, , , Taille_StcBlc)
                    Dim NbrBlc As Integer = CInt(FileLen(my_File) / Taille_StcBlc)
                    For IdxBlc As Integer = 1 To NbrBlc
                        FileGet(Fich, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                        ' Each record is written back whether or not the rename changed it, so
                        ' every file of the kind is rewritten in full.
                        BlocCour.Renommer_Vac(EltVac, NomNouv)
                        FilePut(Fich, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                    Next
                    FileClose(Fich)
                    ' Fich is reset to 0 once the file is closed. The Catch then closes a file
                    ' only if the error struck while it was still open.
                    Fich = 0
                Next
            Catch ex As Exception
                ' After an error the remaining files in Lst are not processed. Files that were
                ' already handled keep their changes.
                If Fich > 0 Then FileClose(Fich)
                MsgBox(ex.ToString)
            End Try
            ' TabBlc is reloaded even after an error, so memory matches whatever was written to
            ' disk.
            InitTabBlc(IdOttEnCours)
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub MAJForAll_HebdoMax()
            ' Every block in the file gets the default weekly maximum from MAJParDef_MaxMnsHebdo,
            ' and is then written back in place.
            Try
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
                Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
                For IdxBlc As Integer = 1 To NbrBlc
                    FileGet(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                    BlocCour.MAJParDef_MaxMnsHebdo()
                    FilePut(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                Next
                FileClose(No_FiBlc)
                ' The reload happens only when the whole loop succeeds. The Catch skips it.
                InitTabBlc(IdOttEnCours)
            Catch ex As Exception
                ' The file is closed before the message is shown, so the file number is freed for
                ' the next open.
                FileClose(No_FiBlc)
                MsgBox(ex.ToString)
            End Try
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Renommer_Dgt(ByVal OldNom As String, ByVal OldPrenom As String, ByVal NouvDgt As Stc_Dgt)
            ' There is no Try here. An error during the loop leaves No_FiBlc open.
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            Dim NbrBlc As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)
            For IdxBlc As Integer = 1 To NbrBlc
                FileGet(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
                ' Each record is passed through the block's own rename, matched on OldNom and
                ' OldPrenom, and rewritten whether or not it held that staff member.
                BlocCour.Renommer_Dgt(OldNom, OldPrenom, NouvDgt)
                FilePut(No_FiBlc, BlocCour, 1 + ((IdxBlc - 1) * Taille_StcBlc))
            Next
            FileClose(No_FiBlc)
            ' The reload makes TabBlc show the new name in every block of IdOttEnCours.
            InitTabBlc(IdOttEnCours)
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub Integrer(ByRef EltDgt As Stc_Dgt)
            ' Contient returns -1 when the staff member is absent; each block that changes is
            ' saved on its own.
            For ibClc As Integer = 1 To BlcParSes
                If TabBlc(ibClc).Contient(EltDgt) = -1 Then
                    TabBlc(ibClc).Rajouter(EltDgt, ibClc)
                    ' Enreg_Bloc opens and closes the file for each saved block, so no file may be
                    ' open when this runs.
                    Enreg_Bloc(ibClc)
                End If
            Next
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub AllIntégrerParCo()
            Dim My_Trt As Boolean
            ' Each block is checked against the whole staff list before it is saved, so a block
            ' gains any number of members with a single write.
            For ibClc As Integer = 1 To BlcParSes
                My_Trt = False
                For Each EltDgt As Stc_Dgt In ClsDgt.lstDgt
                    ' Only staff accepted by CoDgt_ExisteDansLst are added, and a block is saved
                    ' at most once.
                    If ClsDgt.CoDgt_ExisteDansLst(EltDgt) Then
                        If TabBlc(ibClc).Contient(EltDgt) = -1 Then
                            TabBlc(ibClc).Rajouter(EltDgt, ibClc)
                            If Not My_Trt Then
                                My_Trt = True
                            End If
                        End If
                    End If
                Next
                If My_Trt Then
                    Enreg_Bloc(ibClc)
                End If
            Next
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Function AllProlonger() As Boolean
            ' My_Changement reports whether any block was saved. My_Trt tracks whether the current
            ' block changed.
            Dim EltDgt As Stc_Dgt
            Dim My_Changement As Boolean = False
            Dim My_Trt As Boolean
            ' The two branches do the same thing and differ only in which ProlongPlanif list is
            ' read: ClsAll in ModAll mode, ClsYll otherwise.
            If ModAll Then
                For ibClc As Integer = 1 To BlcParSes
                    My_Trt = False
                    For idxDgt As Integer = 0 To ClsDgt.lstDgt.Count - 1
                        EltDgt = ClsDgt.lstDgt(idxDgt)
                        ' ProlongPlanif is indexed by position in lstDgt, so both lists must stay
                        ' in the same order. Staff flagged True are added to every block that
                        ' lacks them. All others are removed from every block that holds them.
                        If ClsAll.ProlongPlanif(idxDgt) = True Then
                            If TabBlc(ibClc).Contient(EltDgt) = -1 Then
                                TabBlc(ibClc).Rajouter(EltDgt, ibClc)
                                If Not My_Trt Then
                                    My_Trt = True
                                End If
                            End If
                        Else
                            If TabBlc(ibClc).Contient(EltDgt) > -1 Then
                                ' Removal is by name and first name, while Contient matches on the
                                ' whole Stc_Dgt.
                                TabBlc(ibClc).Retirer(EltDgt.NomDgt, EltDgt.PrenomDgt)
                                If Not My_Trt Then
                                    My_Trt = True
                                End If
                            End If
                        End If
                    Next
                    ' A block is saved once, after all staff have been handled, no matter how many
                    ' adds and removals it had.
                    If My_Trt Then
                        Enreg_Bloc(ibClc)
                        My_Changement = True
                    End If
                Next
            Else
                For ibClc As Integer = 1 To BlcParSes
                    My_Trt = False
                    For idxDgt As Integer = 0 To ClsDgt.lstDgt.Count - 1
                        EltDgt = ClsDgt.lstDgt(idxDgt)
                        If ClsYll.ProlongPlanif(idxDgt) = True Then
                            If TabBlc(ibClc).Contient(EltDgt) = -1 Then
                                TabBlc(ibClc).Rajouter(EltDgt, ibClc)
                                If Not My_Trt Then
                                    My_Trt = True
                                End If
                            End If
                        Else
                            If TabBlc(ibClc).Contient(EltDgt) > -1 Then
                                TabBlc(ibClc).Retirer(EltDgt.NomDgt, EltDgt.PrenomDgt)
                                If Not My_Trt Then
                                    My_Trt = True
                                End If
                            End If
                        End If
                    Next
                    If My_Trt Then
                        Enreg_Bloc(ibClc)
                        My_Changement = True
                    End If
                Next
            End If
            ' True when at least one block was saved. False means the file and TabBlc were left
            ' untouched.
            Return My_Changement
        End Function
        '-----------------------------------------------------------------------------------------
        Public Sub Remercier(ByRef EltDgt As Stc_Dgt)
            For ibClc As Integer = 1 To BlcParSes
                ' A result above -1 means the staff member is present in this block. Blocks
                ' without them are not saved.
                If TabBlc(ibClc).Contient(EltDgt) > -1 Then
                    TabBlc(ibClc).Retirer(EltDgt.NomDgt, EltDgt.PrenomDgt)
                    ' Each block that loses the member is saved on its own through Enreg_Bloc,
                    ' which opens and closes the file every time.
                    Enreg_Bloc(ibClc)
                End If
            Next
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Sub VacSupprim(ByRef EltDgt As Stc_Dgt, ByVal VNom As String)
            ' If the block file is missing, PROGRAMMEXIT is called and no block is changed.
            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If
            ' The file stays open across the loop because Enreg_Bloc_LT writes through the already
            ' open No_FiBlc. Enreg_Bloc would open the same file number a second time.
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            For ibClc As Integer = 1 To BlcParSes
                ' VacSuppress changes the in-memory block and returns True only when something was
                ' removed, so only those blocks are written.
                If TabBlc(ibClc).VacSuppress(EltDgt, VNom) Then
                    Enreg_Bloc_LT(ibClc)
                End If
            Next
            ' The single close here matches the single open above, whatever number of blocks were
            ' saved.
            FileClose(No_FiBlc)
        End Sub
        '-----------------------------------------------------------------------------------------
        Public Function GntSupprim(ByVal Rang_G As Integer) As Boolean
            ' My_Changt starts False, so a missing file or a run where no block changed both
            ' return False.
            Dim My_Changt As Boolean = False
            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                Form_AIN.PROGRAMMEXIT()
                Return My_Changt
            End If
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            For ibClc As Integer = 1 To BlcParSes
                ' GntSuppress reports whether block ibClc changed for Rang_G. Only changed blocks
                ' are saved through the already open file.
                If TabBlc(ibClc).GntSuppress(Rang_G) Then
                    Enreg_Bloc_LT(ibClc)
                    If Not My_Changt Then
                        My_Changt = True
                    End If
                End If
            Next
            ' The file stays open for the whole loop, because Enreg_Bloc_LT expects No_FiBlc to be
            ' open.
            FileClose(No_FiBlc)
            Return My_Changt
        End Function
        '-----------------------------------------------------------------------------------------
        Public Function GntAjout(ByVal Rang_G As Integer) As Boolean
            ' This mirrors GntSupprim, with the block's GntAjout deciding which blocks change.
            Dim My_Changt As Boolean = False
            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                Form_AIN.PROGRAMMEXIT()
                Return My_Changt
            End If
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
            For ibClc As Integer = 1 To BlcParSes
                ' Each block that reports a change is saved in place at once, and the result turns
                ' True at the first such block.
                If TabBlc(ibClc).GntAjout(Rang_G) Then
                    Enreg_Bloc_LT(ibClc)
                    If Not My_Changt Then
                        My_Changt = True
                    End If
                End If
            Next
            FileClose(No_FiBlc)
            Return My_Changt
        End Function
        '-----------------------------------------------------------------------------------------
        Public Sub Close()

        End Sub
    End Class
    '-----------------------------------------------------------------------------------------
    Public Structure Stc_OldCte
        ''' <summary>
        ''' FilePut always stores CteVac as exactly 4 characters, so every Stc_OldCte takes the same
        ''' space in a record.
        ''' </summary>
        <VBFixedString(4)> Public CteVac As String
        ''' <summary>
        ''' Init only stores the string. Any padding or cutting to 4 characters happens when the
        ''' value is written.
        ''' </summary>
        Public Sub Init(ByVal Vnom As String)
            CteVac = Vnom
        End Sub
    End Structure
    '-----------------------------------------------------------------------------------------
    Public Structure Stc_Cte
        ''' <summary>
        ''' Ten characters per entry where Stc_OldCte has four, so the two layouts differ in size on
        ''' disk.
        ''' </summary>
        <VBFixedString(10)> Public CteVac As String
        ''' <summary>
        ''' A longer name is cut to 10 characters when written, and a shorter one is padded.
        ''' </summary>
        Public Sub Init(ByVal Vnom As String)
            CteVac = Vnom
        End Sub
    End Structure
    '-----------------------------------------------------------------------------------------
    Public Structure Stc_OldBan
        ''' <summary>
        ''' VBFixedArray(4) sets the upper bound, giving five entries from 0 to 4, which matches the
        ''' ReDim below.
        ''' </summary>
        <VBFixedArray(4)> Public AJmoins() As Stc_OldCte
        ''' <summary>
        ''' Init must run before use, because an array field in a structure is Nothing until it is
        ''' sized with ReDim.
        ''' </summary>
        Public Sub Init(ByVal Vnom As String)
            ReDim AJmoins(4)
            ' Slot 2 carries the given name and the other four slots hold "...". FilePut pads or
            ' truncates each entry to the fixed length of 4 characters.
            AJmoins(2).Init(Vnom)
            ' Slot 2 is skipped so that the name set just above is not overwritten.
            For iJ As Integer = 0 To 4
                If iJ <> 2 Then
                    AJmoins(iJ).Init("...")
                End If
            Next
        End Sub
    End Structure
    '-----------------------------------------------------------------------------------------
    Partial Public Structure Stc_Ban
        ''' <summary>
        ''' This uses the same five-slot layout as Stc_OldBan, but with 10-character entries: 5 × 10
        ''' = 50 characters against 5 × 4 = 20 in the old form.
        ''' </summary>
        <VBFixedArray(4)> Public AJmoins() As Stc_Cte
    End Structure

End Module
