' Keeps a list of fixed-size staff records (lstDgt) in step with a binary data file (Nom_FiDgt),
' where record n starts at byte 1 + (n-1)*Taille_StkDgt. Lire_FiDgt loads the list, normalising
' each record with MisAuxNormes and rebuilding its role arrays with Apt_Synchronisation against
' Klsvac's active list. The single-record savers and the Modiff_* setters write one record back by
' matching first and last name. The whole-list writers, rename and copy routines rewrite entire
' files. Several methods assume 20-slot arrays in each record.
Imports System.IO
Partial Module BBase

    Partial Public Class Kls_dgt

        ''' <summary>
        ''' Returns the first slot index whose stored name equals the trimmed input, or -1 when no
        ''' slot matches. Only the input is trimmed, so a match needs a stored name already trimmed,
        ''' as MisAuxNormes does.
        ''' </summary>
        Public Function IdFromVakApt(UnVac As String, ByRef RefDgt As Stk_Dgt) As Integer
            For IdAc = 0 To (RefDgt.VakApt.Count) - 1
                If RefDgt.VakApt(IdAc).NomApt = UnVac.Trim(" ") Then Return IdAc
            Next IdAc
            Return -1
        End Function

        ''' <summary>
        ''' Compares trimmed names against Klsvac.LstVak from index 1 onward, so entry 0 is never
        ''' matched; an empty or one-entry list gives False.
        ''' </summary>
        Private Shared Function AptExisteDansLstVak(Apt As Stk_Apt) As Boolean
            With Klsvac
                For Rang = 1 To .LstVak.Count - 1
                    If Apt.NomApt.Trim(" ") = .LstVak(Rang).NomVac.Trim(" ") Then
                        Return True
                    End If
                Next Rang
            End With
            Return False
        End Function

        ''' <summary>
        ''' Renames in place across the three 20-slot name arrays of one record; every slot whose
        ''' trimmed name equals the trimmed old name gets the trimmed new name.
        ''' </summary>
        Public Sub RenomVakApt(ByRef EltDgt As Stk_Dgt, OldNom As String, NewNom As String)
            For idU = 0 To 19
                If String.Equals(EltDgt.VakApt(idU).NomApt.Trim(" "), OldNom.Trim(" ")) Then EltDgt.VakApt(idU).NomApt = NewNom.Trim(" ")
                If String.Equals(EltDgt.AcqForPln(idU).NomAcq.Trim(" "), OldNom.Trim(" ")) Then EltDgt.AcqForPln(idU).NomAcq = NewNom.Trim(" ")
                If String.Equals(EltDgt.AcqForCyc(idU).NomAcq.Trim(" "), OldNom.Trim(" ")) Then EltDgt.AcqForCyc(idU).NomAcq = NewNom.Trim(" ")
            Next idU
        End Sub

        ''' <summary>
        ''' Applies a rename to every record of every file with the data extension under Rep_RePlan
        ''' and its subfolders, then reloads lstDgt from the main data file.
        ''' </summary>
        Public Sub RenomAllVakApt(OldNom As String, NewNom As String)
            Dim LeFic As Integer
            Dim EltDgt As Stk_Dgt = New Stk_Dgt
            Dim lst_Dgt As New List(Of String)
            Try
                ' All paths are gathered before any file is opened, so the rewrite loop works on a
                ' fixed set of files.
                For Each UnDgt As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiBgt, SearchOption.AllDirectories)
                    lst_Dgt.Add(UnDgt)
                Next UnDgt

                For Each Unfic As String In lst_Dgt
                    LeFic = FreeFile()
                    FileOpen(LeFic, Unfic, OpenMode.Binary, , , Taille_StkDgt)

                    ' Record count is file length over record size; for Ln = 3 the record starts
                    ' at byte 1 + 2*Taille_StkDgt, and it is rewritten at that same position.
                    For Ln As Integer = 1 To (FileLen(Unfic) / Taille_StkDgt)
                        FileGet(LeFic, EltDgt, 1 + (Ln - 1) * Taille_StkDgt)
                        RenomVakApt(EltDgt, OldNom, NewNom)
                        FilePut(LeFic, EltDgt, 1 + (Ln - 1) * Taille_StkDgt)
                    Next Ln
                    FileClose(LeFic)

                Next Unfic

            Catch ex As Exception
                ' Any failure stops the remaining files; files already rewritten keep the new
                ' name, and the reload below still runs.
                If LeFic > 0 Then FileClose(LeFic)
                MsgBox(ex.ToString)
            End Try
            Lire_FiDgt()
        End Sub

        ''' <summary>
        ''' Rebuilds the record's 20 role slots to follow Klsvac's active list in rank order (0 to
        ''' RangDerAct). Existing slots are kept by name and missing names get fresh entries. It
        ''' then regenerates the two compacted acquisition arrays from the slot flags.
        ''' </summary>
        Public Sub Apt_Synchronisation(ByRef RefDgt As Stk_Dgt)

            Dim _idApt As Integer

            Dim lapt As New List(Of Stk_Apt)

            lapt.Clear()

            With Klsvac

                For rang = 0 To .RangDerAct

                    ' IdAptDansLstVak maps a rank to its LstVak entry, so slot order follows rank
                    ' order rather than LstVak order.
                    _idApt = IdFromVakApt(.LstVak(.IdAptDansLstVak(rang)).NomVac, RefDgt)

                    If _idApt >= 0 Then
                        lapt.Add(RefDgt.VakApt(_idApt))
                    Else
                        Dim UnApt As Stk_Apt = New Stk_Apt
                        UnApt.Init(.LstVak(.IdAptDansLstVak(rang)).NomVac)
                        lapt.Add(UnApt)
                    End If

                Next rang

            End With

            ' For example, with three active names where the second was stored at slot 5, slots 0
            ' to 2 receive the three names in rank order, and slots 3 to 19 are reset by the loop
            ' below. CopyTo needs the list to fit in VakApt.
            lapt.CopyTo(RefDgt.VakApt)
            For idU = lapt.Count To 19
                RefDgt.VakApt(idU).Init("")
            Next idU

            ' AcqForPln is refilled densely from slot 0, with Nbr_AcqPln as its count, holding
            ' only slots flagged AcqPourPln; AcqForCyc below follows the same rule with
            ' AcqPourCyc.
            RefDgt.Nbr_AcqPln = 0
            Array.Clear(RefDgt.AcqForPln, 0, 19)
            For idU = 0 To 19
                If RefDgt.VakApt(idU).AcqPourPln Then
                    RefDgt.AcqForPln(RefDgt.Nbr_AcqPln).Init_ParApt(RefDgt.VakApt(idU).NomApt)
                    RefDgt.Nbr_AcqPln += 1
                End If
            Next

            RefDgt.Nbr_AcqCyc = 0
            Array.Clear(RefDgt.AcqForCyc, 0, 19)
            For idU = 0 To 19
                If RefDgt.VakApt(idU).AcqPourCyc Then
                    RefDgt.AcqForCyc(RefDgt.Nbr_AcqCyc).Init_ParApt(RefDgt.VakApt(idU).NomApt)
                    RefDgt.Nbr_AcqCyc += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets both correspondent names, trimmed, and returns True only when at least one differs
        ''' from the stored value, so callers write to disk only on a real change.
        ''' </summary>
        Public Function Modif_Corr(ByRef RefDgt As Stk_Dgt, ByVal Nom As String, ByVal PreNom As String) As Boolean

            If Not (String.Equals(RefDgt.NomCoD, Nom.Trim(" ")) And String.Equals(RefDgt.PrenomCoD, PreNom.Trim(" "))) Then
                RefDgt.NomCoD = Nom.Trim(" ")
                RefDgt.PrenomCoD = PreNom.Trim(" ")
                Modif_Corr = True
            Else
                Modif_Corr = False
            End If

        End Function

        ''' <summary>
        ''' Clears the correspondent of every record that KlsAll does not report as planned, and
        ''' saves each changed record at once.
        ''' </summary>
        Public Sub SupprimCorr_DesNonPlanif()
            For Rang = 0 To lstDgt.Count - 1
                If Not KlsAll.Dgt_EstPlanifié(lstDgt(Rang)) Then
                    If Modif_Corr(lstDgt(Rang), "", "") Then
                        Enreg_EltDgt(Rang)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Clears any correspondent whose name pair does not match a record in lstDgt; a record
        ''' whose two correspondent names are both blank is skipped.
        ''' </summary>
        Public Sub Supprim_CorrInexistant()

            Dim Indx As Integer

            For Rang = 0 To lstDgt.Count - 1

                With lstDgt(Rang)
                    If Not (String.IsNullOrWhiteSpace(.NomCoD) And String.IsNullOrWhiteSpace(.PrenomCoD)) Then
                        Indx = Index_LstDgt(.NomCoD, .PrenomCoD)
                        If (Indx < 0) Then
                            If Modif_Corr(lstDgt(Rang), "", "") Then
                                'MaJ Fic concerné
                                Enreg_EltDgt(Rang)
                            End If
                        End If
                    End If
                End With
            Next Rang
        End Sub

        ''' <summary>
        ''' OBase.ModAll selects which of the two reinforcement flags is set; the other is left
        ''' unchanged.
        ''' </summary>
        Public Sub Init_Renf(ByRef RefDgt As Stk_Dgt, Renf As Boolean)
            If OBase.ModAll Then
                RefDgt.ARenfort = Renf
            Else
                RefDgt.YRenfort = Renf
            End If
        End Sub

        ''' <summary>
        ''' Trims the names, records the list position IdL, and either validates (WhitDep True) or
        ''' reinitialises the Dep data. It then caps both amplitudes at EcarKren; for example, with
        ''' EcarKren 12 a stored 15 becomes 12 and 10 stays.
        ''' </summary>
        Public Sub MisAuxNormes(ByRef RefDgt As Stk_Dgt, ByVal WhitDep As Boolean, ByVal IdL As Integer)

            RefDgt.NomDgt = RefDgt.NomDgt.Trim(" ")
            RefDgt.PrenomDgt = RefDgt.PrenomDgt.Trim(" ")
            RefDgt.NomCoD = RefDgt.NomCoD.Trim(" ")
            RefDgt.PrenomCoD = RefDgt.PrenomCoD.Trim(" ")
            RefDgt.IdLst = IdL

            For idU = 0 To 19
                RefDgt.VakApt(idU).NomApt = RefDgt.VakApt(idU).NomApt.Trim(" ")
            Next

            If WhitDep Then
                RefDgt.ValiDep()
            Else
                RefDgt.InitDep()
            End If

            If (RefDgt.MaxAmplit > EcarKren) Then RefDgt.MaxAmplit = EcarKren
            If (RefDgt.MyxAmplit > EcarKren) Then RefDgt.MyxAmplit = EcarKren
        End Sub

        ''' <summary>
        ''' Same normalisation as MisAuxNormes with validation, but also adds the closed-session
        ''' entry built from NomSessFermée and RepSessFermée.
        ''' </summary>
        Public Sub MisAuxNormEtLiée(ByRef RefDgt As Stk_Dgt, ByVal IdL As Integer)
            RefDgt.NomDgt = RefDgt.NomDgt.Trim(" ")
            RefDgt.PrenomDgt = RefDgt.PrenomDgt.Trim(" ")
            RefDgt.NomCoD = RefDgt.NomCoD.Trim(" ")
            RefDgt.PrenomCoD = RefDgt.PrenomCoD.Trim(" ")

            RefDgt.IdLst = IdL

            For idU = 0 To 19
                RefDgt.VakApt(idU).NomApt = RefDgt.VakApt(idU).NomApt.Trim(" ")
            Next

            RefDgt.ValiDep()
            RefDgt.AjouDep(NomSessFermée, RepSessFermée, True)

            If (RefDgt.MaxAmplit > EcarKren) Then RefDgt.MaxAmplit = EcarKren
            If (RefDgt.MyxAmplit > EcarKren) Then RefDgt.MyxAmplit = EcarKren
        End Sub

        ''' <summary>
        ''' Replaces lstDgt with the file's contents, each record normalised with its zero-based
        ''' position as IdLst and synchronised with the active list.
        ''' </summary>
        Public Sub Lire_FiDgt()

            Dim Elt As Stk_Dgt = New Stk_Dgt

            lstDgt.Clear()

            'AFFECTER Liste
            Try

                FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StkDgt)

                For Ln As Integer = 1 To (FileLen(Nom_FiDgt) / Taille_StkDgt)

                    FileGet(No_FiDgt, Elt, 1 + (Ln - 1) * Taille_StkDgt)

                    MisAuxNormes(Elt, True, Ln - 1)
                    Apt_Synchronisation(Elt)

                    lstDgt.Add(Elt)
                Next Ln

                FileClose(No_FiDgt)

            Catch ex As Exception
                ' On any read failure the data file is deleted, DirectClose is set, and End stops
                ' the whole process, so no caller runs after a failed load.
                MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiDgt & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                'ERREUR ved de relancer application
                FileClose(No_FiDgt)
                If My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                    My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
                End If
                OBase.DirectClose = True
                End

            End Try

        End Sub

        ''' <summary>
        ''' Saves lstDgt(IdD) by overwriting every file record with the same trimmed first and last
        ''' name, or by appending when none matches. If the file is missing, the program exit
        ''' routine is called and nothing is written.
        ''' </summary>
        Public Sub Enreg_EltDgt(ByVal IdD As Integer)
            Dim LigFic As Integer = 1
            Dim NewDgt As Stk_Dgt = New Stk_Dgt
            Dim Avert As Boolean

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StkDgt)

            Avert = False
            ' Normalising first trims the list record's names, which the comparison below needs
            ' because only the file side is trimmed there.
            MisAuxNormes(lstDgt(IdD), True, IdD)

            For Ln As Integer = 1 To (FileLen(Nom_FiDgt) / Taille_StkDgt)

                FileGet(No_FiDgt, NewDgt, 1 + (Ln - 1) * Taille_StkDgt)

                If String.Equals(lstDgt(IdD).NomDgt, NewDgt.NomDgt.Trim(" ")) And String.Equals(lstDgt(IdD).PrenomDgt, NewDgt.PrenomDgt.Trim(" ")) Then
                    Apt_Synchronisation(lstDgt(IdD))
                    FilePut(No_FiDgt, lstDgt(IdD), LigFic)
                    Avert = True
                End If

                ' LigFic tracks the current record's start byte; after the loop it equals 1 +
                ' count*Taille_StkDgt, the append position used below.
                LigFic += Taille_StkDgt

            Next Ln
            If Not Avert Then
                FilePut(No_FiDgt, lstDgt(IdD), LigFic)
            End If

            FileClose(No_FiDgt)

        End Sub

        ''' <summary>
        ''' Same name-matched overwrite or append as Enreg_EltDgt, for a record passed by reference.
        ''' No normalisation is done first, so a match relies on the record's names being trimmed
        ''' already.
        ''' </summary>
        Private Sub Enreg_EltDgt_ParRef(ByRef EltDgt As Stk_Dgt)
            Dim LigFic As Integer = 1
            Dim NewDgt As Stk_Dgt = New Stk_Dgt
            Dim Avert As Boolean

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StkDgt)

            Avert = False

            For Ln As Integer = 1 To (FileLen(Nom_FiDgt) / Taille_StkDgt)

                FileGet(No_FiDgt, NewDgt, 1 + (Ln - 1) * Taille_StkDgt)

                If String.Equals(EltDgt.NomDgt, NewDgt.NomDgt.Trim(" ")) And String.Equals(EltDgt.PrenomDgt, NewDgt.PrenomDgt.Trim(" ")) Then
                    Apt_Synchronisation(EltDgt)
                    FilePut(No_FiDgt, EltDgt, LigFic)
                    Avert = True
                End If
                LigFic += Taille_StkDgt
            Next Ln
            If Not Avert Then
                FilePut(No_FiDgt, EltDgt, LigFic)
            End If
            FileClose(No_FiDgt)
        End Sub

        ''' <summary>
        ''' Reinitialises both components of the record from the MnsDurLeg setting.
        ''' </summary>
        Public Sub MajObj_AllDgt(ByRef RefDgt As Stk_Dgt)
            RefDgt.CompOttAll.InitParMns(My.Settings.MnsDurLeg)
            RefDgt.CompOttYll.InitParMns(My.Settings.MnsDurLeg)
        End Sub

        ''' <summary>
        ''' Writes the whole list to a temporary file, then replaces the data file with it.
        ''' RenameFile keeps the temporary file's folder, so the result lands at Nom_FiDgt only when
        ''' that file lives in RepDeSession. Errors here are reported.
        ''' </summary>
        Public Sub MajObj_FiDgt(ByVal BaseHor As Integer)

            Dim Pos As Integer

            Dim Tmp_FicDgt As String
            Dim TmPno_FiDgt As Integer

            Tmp_FicDgt = RepDeSession & "FicDgt.tmp"

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                Form_AIN.PROGRAMMEXIT()
            End If

            Try

                TmPno_FiDgt = FreeFile()

                FileOpen(TmPno_FiDgt, Tmp_FicDgt, OpenMode.Binary, , , Taille_StkDgt)

                Pos = 1

                ' Each record is refreshed with MajObj_AllDgt but not normalised or synchronised
                ' before being written at consecutive positions.
                For Elt = 0 To lstDgt.Count - 1
                    MajObj_AllDgt(lstDgt(Elt))
                    FilePut(TmPno_FiDgt, lstDgt(Elt), Pos)
                    Pos += Taille_StkDgt
                Next

                FileClose(TmPno_FiDgt)

                ' The original is deleted only after every record is written and the temporary
                ' file is closed.
                My.Computer.FileSystem.DeleteFile(Nom_FiDgt)

                My.Computer.FileSystem.RenameFile(Tmp_FicDgt, Path.GetFileName(Nom_FiDgt))

            Catch ex As Exception
                If TmPno_FiDgt > 0 Then FileClose(TmPno_FiDgt)
                MsgBox(ex.ToString)
            End Try

        End Sub

        ''' <summary>
        ''' Rewrites the whole data file from lstDgt through the session temporary file, normalising
        ''' and synchronising each record and setting its IdLst to its list index. Errors are not
        ''' caught here; the Finally block only makes sure the temporary file is closed.
        ''' </summary>
        Public Sub Enreg_FiDgt()

            Dim Pos As Integer

            Dim Tmp_FicDgt As String
            Dim TmPno_FiDgt As Integer
            Tmp_FicDgt = RepDeSession & "FicDgt.tmp"

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            TmPno_FiDgt = FreeFile()

            FileOpen(TmPno_FiDgt, Tmp_FicDgt, OpenMode.Binary, , , Taille_StkDgt)

            Pos = 1

            Try
            For Elt = 0 To lstDgt.Count - 1
                MisAuxNormes(lstDgt(Elt), True, Elt)
                Apt_Synchronisation(lstDgt(Elt))
                FilePut(TmPno_FiDgt, lstDgt(Elt), Pos)
                Pos += Taille_StkDgt
            Next
            Finally
                FileClose(TmPno_FiDgt)
            End Try

            ' Delete and rename sit outside the Try block, so a write failure propagates before
            ' the original file is removed.
            My.Computer.FileSystem.DeleteFile(Nom_FiDgt)

            My.Computer.FileSystem.RenameFile(Tmp_FicDgt, Path.GetFileName(Nom_FiDgt))

        End Sub

        ''' <summary>
        ''' Writes lstDgt to the named file plus the data extension, normalised with Dep validation
        ''' but not synchronised. The main data file is left untouched.
        ''' </summary>
        Public Sub Copie_FiDgt(ByVal NewFic As String)

            Dim Pos As Integer

            Dim TmPno_FiDgt As Integer
            Dim New_FicDgt As String
            New_FicDgt = NewFic.Trim(" ") & Extens_FiBgt

            TmPno_FiDgt = FreeFile()

            ' Binary mode does not shorten an existing file, so an existing target is removed
            ' first.
            If My.Computer.FileSystem.FileExists(New_FicDgt.Trim(" ")) Then
                My.Computer.FileSystem.DeleteFile(New_FicDgt.Trim(" "))
            End If
            FileOpen(TmPno_FiDgt, New_FicDgt.Trim(" "), OpenMode.Binary, , , Taille_StkDgt)

            Pos = 1

            For Elt = 0 To lstDgt.Count - 1

                MisAuxNormes(lstDgt(Elt), True, Elt)

                FilePut(TmPno_FiDgt, lstDgt(Elt), Pos)
                Pos += Taille_StkDgt
            Next

            FileClose(TmPno_FiDgt)

        End Sub

        ''' <summary>
        ''' Copy variant that also adds the closed-session Dep entry to each record through
        ''' MisAuxNormEtLiée.
        ''' </summary>
        Public Sub Copie_FiDgt_WhitDep(ByVal NewFic As String)

            Dim Pos As Integer

            Dim TmPno_FiDgt As Integer
            Dim New_FicDgt As String
            New_FicDgt = NewFic.Trim(" ") & Extens_FiBgt

            TmPno_FiDgt = FreeFile()

            If My.Computer.FileSystem.FileExists(New_FicDgt.Trim(" ")) Then My.Computer.FileSystem.DeleteFile(New_FicDgt.Trim(" "))
            FileOpen(TmPno_FiDgt, New_FicDgt.Trim(" "), OpenMode.Binary, , , Taille_StkDgt)

            Pos = 1
            For Elt = 0 To lstDgt.Count - 1
                MisAuxNormEtLiée(lstDgt(Elt), Elt)
                FilePut(TmPno_FiDgt, lstDgt(Elt), Pos)
                Pos += Taille_StkDgt
            Next

            FileClose(TmPno_FiDgt)

        End Sub

        ''' <summary>
        ''' Copy variant that reinitialises Dep data instead of validating it.
        ''' </summary>
        Public Sub Copie_FiDgt_SanDep(ByVal NewFic As String)

            Dim Pos As Integer
            Dim TmPno_FiDgt As Integer
            Dim New_FicDgt As String
            New_FicDgt = NewFic.Trim(" ") & Extens_FiBgt

            TmPno_FiDgt = FreeFile()

            If My.Computer.FileSystem.FileExists(New_FicDgt.Trim(" ")) Then My.Computer.FileSystem.DeleteFile(New_FicDgt.Trim(" "))
            FileOpen(TmPno_FiDgt, New_FicDgt.Trim(" "), OpenMode.Binary, , , Taille_StkDgt)

            Pos = 1
            For Elt = 0 To lstDgt.Count - 1
                MisAuxNormes(lstDgt(Elt), False, Elt)
                FilePut(TmPno_FiDgt, lstDgt(Elt), Pos)
                Pos += Taille_StkDgt
            Next
            FileClose(TmPno_FiDgt)
        End Sub

        ''' <summary>
        ''' Each Modiff_ setter changes the in-memory record first, then persists it by name match
        ''' through Enreg_EltDgt_ParRef.
        ''' </summary>
        Public Sub Modiff_MaxAmplit(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MaxAmplit = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_MyxAmplit(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MyxAmplit = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_MaxDeTouVa(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MaxDeTouVa = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_MyxDeTouVa(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MyxDeTouVa = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_MaxVaConsec(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MaxVaConsec = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_MyxVaConsec(ByRef RefDgt As Stk_Dgt, Max As Integer)
            RefDgt.MyxVaConsec = Max
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        ''' <summary>
        ''' Sets the three Max limits together so the record is written to disk only once.
        ''' </summary>
        Public Sub Modiff_AllMax(ByRef RefDgt As Stk_Dgt, MaxTouVa As Integer, MaxVaCons As Integer, MaxAmp As Integer)
            RefDgt.MaxDeTouVa = MaxTouVa
            RefDgt.MaxVaConsec = MaxVaCons
            RefDgt.MaxAmplit = MaxAmp
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Modiff_AllMyx(ByRef RefDgt As Stk_Dgt, MaxTouVa As Integer, MaxVaCons As Integer, MaxAmp As Integer)
            RefDgt.MyxDeTouVa = MaxTouVa
            RefDgt.MyxVaConsec = MaxVaCons
            RefDgt.MyxAmplit = MaxAmp
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        ''' <summary>
        ''' Init_Params(1) resets the Max group and Init_Params(2) in Init_AllMyx resets the Myx
        ''' group; each then saves the record.
        ''' </summary>
        Public Sub Init_AllMax(ByRef RefDgt As Stk_Dgt)
            RefDgt.Init_Params(1)
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        Public Sub Init_AllMyx(ByRef RefDgt As Stk_Dgt)
            RefDgt.Init_Params(2)
            Enreg_EltDgt_ParRef(RefDgt)
        End Sub

        ''' <summary>
        ''' Returns the first list index whose trimmed first and last name both match, or -1 when
        ''' none does.
        ''' </summary>
        Public Function Index_LstDgt(ByVal DNom As String, ByVal Dprenom As String) As Integer

            For Stg = 0 To lstDgt.Count - 1
                If lstDgt(Stg).NomDgt.Trim(" ") = DNom.Trim(" ") And lstDgt(Stg).PrenomDgt.Trim(" ") = Dprenom.Trim(" ") Then
                    Return Stg
                End If
            Next

            Return -1

        End Function

        ''' <summary>
        ''' Matches on last name only and returns the first hit, so with duplicate last names later
        ''' entries are never returned.
        ''' </summary>
        Public Function Index_OnlyNom(ByVal DNom As String) As Integer

            For Stg = 0 To lstDgt.Count - 1
                If lstDgt(Stg).NomDgt.Trim(" ") = DNom.Trim(" ") Then
                    Return Stg
                End If
            Next

            Return -1

        End Function

    End Class
End Module
