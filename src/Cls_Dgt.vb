' Keeps an in-memory list of Stc_Dgt records and stores it as a binary file of fixed-size record
' slots in the session folder. New computes the slot size and then makes sure the file exists. It
' creates the file with one blank record, or checks an existing file and converts old-layout
' files, and then loads it. MajObj_FiDgt and Enreg_FiDgt rebuild the file in a temp file and swap
' it in, the Copie_ methods write the list to another file, and AjoutDgt inserts in sorted
' position, saves and reloads. Every write puts list entry i at byte 1 + i * Taille_StcDgt, so New
' must run before any other call.
Imports System.IO

Partial Module OBase


    Partial Public Class Cls_Dgt

        ''' <summary>
        ''' Writers walk this list by index, so list position i always becomes record slot i in the
        ''' file.
        ''' </summary>
        Public lstDgt As New List(Of Stc_Dgt)
        ''' <summary>
        ''' Holds the position where AjoutDgt last inserted a record; New resets it to 0 after
        ''' loading.
        ''' </summary>
        Public Id_Dgt As Integer
        ''' <summary>
        ''' File number reserved with FreeFile by New and Reborn; MAJ_ParOldDgt opens each rebuilt
        ''' file on it.
        ''' </summary>
        Private No_FiDgt As Integer
        Public Nom_FiDgt As String
        ''' <summary>
        ''' Byte length of one record slot, set once in New; every FileOpen record length and every
        ''' position stride in this class uses it.
        ''' </summary>
        Private Taille_StcDgt As Integer

        ''' <summary>
        ''' Rewrites the whole file from lstDgt through a temporary file, then swaps it in. Any
        ''' exception is reported, and the original file is kept only if the failure came before
        ''' the delete.
        ''' </summary>
        Public Sub MajObj_FiDgt()
            Dim LIndic As Integer
            Dim Newfic As Integer
            Dim nomNewFic As String = RepDeSession & "FicDgt.tmp"

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then

                Form_AIN.PROGRAMMEXIT()
            End If

            Try

                Newfic = FreeFile()
                FileOpen(Newfic, nomNewFic, OpenMode.Binary, , , Taille_StcDgt)

                ' FilePut positions are 1-based byte offsets: with a slot size of 500, records 0,
                ' 1 and 2 land at 1, 501 and 1001.
                LIndic = 1

                For i = 0 To lstDgt.Count - 1
                    ' Each entry goes through MajObj_AllDgt before it is written, so the file gets
                    ' the updated record.
                    MajObj_AllDgt(lstDgt(i))
                    FilePut(Newfic, lstDgt(i), LIndic)
                    LIndic = LIndic + Taille_StcDgt
                Next

                FileClose(Newfic)

                My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
                My.Computer.FileSystem.RenameFile(nomNewFic, Path.GetFileName(Nom_FiDgt))

            Catch ex As Exception

                ' Newfic is still 0 if the failure came before FreeFile returned, so a file number
                ' is closed only if one was assigned.
                If Newfic <> 0 Then FileClose(Newfic)
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiDgt, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End Try

        End Sub

        ''' <summary>
        ''' Saves lstDgt the same way as MajObj_FiDgt, but each record is normalized with its list
        ''' index and synchronized before writing, and errors are not caught here.
        ''' </summary>
        Public Sub Enreg_FiDgt()
            Dim LIndic As Integer
            Dim Newfic As Integer
            Dim nomNewFic As String = RepDeSession & "FicDgt.tmp"

            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then

                Form_AIN.PROGRAMMEXIT()
            Else
                Newfic = FreeFile()
                FileOpen(Newfic, nomNewFic, OpenMode.Binary, , , Taille_StcDgt)

                LIndic = 1


                ' The Finally closes the temp file even when a record's normalization or sync
                ' throws; the exception then escapes before the delete, so the existing file stays
                ' in place.
                Try
                For i = 0 To lstDgt.Count - 1
                    MisAuxNormes(lstDgt(i), True, i)
                    Apt_Synchronisation(lstDgt(i))
                    FilePut(Newfic, lstDgt(i), LIndic)
                    LIndic = LIndic + Taille_StcDgt
                Next
                Finally
                    FileClose(Newfic)
                End Try

                ' Both files sit in RepDeSession, so renaming by bare file name puts the rebuilt
                ' file at Nom_FiDgt's path.
                My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
                My.Computer.FileSystem.RenameFile(nomNewFic, Path.GetFileName(Nom_FiDgt))
            End If
        End Sub

        ''' <summary>
        ''' Writes lstDgt directly, without a temp file, to NewFic trimmed plus Extens_FiDgt. An
        ''' existing target is deleted first because binary FilePut overwrites in place without
        ''' truncating, so a shorter list would otherwise leave old records at the end.
        ''' </summary>
        Public Sub Copie_FiDgt(NewFic As String)
            Dim LIndic As Integer

            NewFic = NewFic.Trim(" "c) & Extens_FiDgt
            Dim No_Ficx As Integer = FreeFile()
            If My.Computer.FileSystem.FileExists(NewFic.Trim(" "c)) Then My.Computer.FileSystem.DeleteFile(NewFic.Trim(" "c))
            FileOpen(No_Ficx, NewFic.Trim(" "c), OpenMode.Binary, , , Taille_StcDgt)

            LIndic = 1

            For i = 0 To lstDgt.Count - 1
                MisAuxNormes(lstDgt(i), True, i)
                FilePut(No_Ficx, lstDgt(i), LIndic)
                LIndic = LIndic + Taille_StcDgt
            Next

            FileClose(No_Ficx)

        End Sub
        ''' <summary>
        ''' Same as Copie_FiDgt, except each record goes through MisAuxNormEtLiée instead of
        ''' MisAuxNormes with True.
        ''' </summary>
        Public Sub Copie_FiDgt_WhitDep(NewFic As String)
            Dim LIndic As Integer

            NewFic = NewFic.Trim(" "c) & Extens_FiDgt
            Dim No_Ficx As Integer = FreeFile()
            If My.Computer.FileSystem.FileExists(NewFic.Trim(" "c)) Then My.Computer.FileSystem.DeleteFile(NewFic.Trim(" "c))
            FileOpen(No_Ficx, NewFic.Trim(" "c), OpenMode.Binary, , , Taille_StcDgt)

            LIndic = 1

            For i = 0 To lstDgt.Count - 1
                MisAuxNormEtLiée(lstDgt(i), i)
                FilePut(No_Ficx, lstDgt(i), LIndic)
                LIndic = LIndic + Taille_StcDgt
            Next

            FileClose(No_Ficx)

        End Sub
        ''' <summary>
        ''' Same as Copie_FiDgt, except MisAuxNormes is called with False.
        ''' </summary>
        Public Sub Copie_FiDgt_SanDep(NewFic As String)
            Dim LIndic As Integer

            NewFic = NewFic.Trim(" "c) & Extens_FiDgt
            Dim No_Ficx As Integer = FreeFile()
            If My.Computer.FileSystem.FileExists(NewFic.Trim(" "c)) Then My.Computer.FileSystem.DeleteFile(NewFic.Trim(" "c))
            FileOpen(No_Ficx, NewFic.Trim(" "c), OpenMode.Binary, , , Taille_StcDgt)

            LIndic = 1

            For i = 0 To lstDgt.Count - 1
                MisAuxNormes(lstDgt(i), False, i)
                FilePut(No_Ficx, lstDgt(i), LIndic)
                LIndic = LIndic + Taille_StcDgt
            Next

            FileClose(No_Ficx)

        End Sub
        ''' <summary>
        ''' Returns the index of the first record whose NomDgt and PrenomDgt equal the arguments, or
        ''' -1. Both sides are trimmed of spaces, so space-padded values still match.
        ''' </summary>
        Public Function Index_LstDgt(DNom As String, Dprenom As String) As Integer


            For i = 0 To lstDgt.Count - 1
                If lstDgt(i).NomDgt.Trim(" "c) = DNom.Trim(" "c) And lstDgt(i).PrenomDgt.Trim(" "c) = Dprenom.Trim(" "c) Then
                    Return i
                End If


            Next

            Return -1
        End Function

        ''' <summary>
        ''' Like Index_LstDgt but matches NomDgt alone, so when several records share a NomDgt the
        ''' lowest index wins.
        ''' </summary>
        Public Function Index_OnlyNom(DNom As String) As Integer

            For i = 0 To lstDgt.Count - 1
                If lstDgt(i).NomDgt.Trim(" "c) = DNom.Trim(" "c) Then
                    Return i
                End If


            Next

            Return -1
        End Function

        ''' <summary>
        ''' Counts records until the first one that sorts after RefDgt, by NomDgt and then by
        ''' PrenomDgt, giving the insertion index that keeps a sorted list sorted. Example: NomDgt
        ''' values A, C and new B give 1. An exact duplicate lands after its equals, and an empty
        ''' list gives 0.
        ''' </summary>
        Private Function DgtChronoId(ByRef RefDgt As Stc_Dgt) As Integer
            Dim IdChrono As Integer = 0

            For Each Dgt In lstDgt
                If String.Compare(RefDgt.NomDgt, Dgt.NomDgt) = -1 Then : Exit For
                Else
                    If String.Compare(RefDgt.NomDgt, Dgt.NomDgt) = 0 And String.Compare(RefDgt.PrenomDgt, Dgt.PrenomDgt) = -1 Then : Exit For
                    End If
                End If
                IdChrono += 1
            Next
            Return IdChrono
        End Function

        ''' <summary>
        ''' With NewDgt set, NomCoD and PrenomCoD are cleared first. The record is inserted before
        ''' Enreg_FiDgt so the saved file contains it, and Lire_FiDgt runs afterwards so the list is
        ''' reloaded from the saved file.
        ''' </summary>
        Public Sub AjoutDgt(ByRef RefDgt As Stc_Dgt, NewDgt As Boolean)

            If NewDgt Then : RefDgt.NomCoD = "" : RefDgt.PrenomCoD = ""
            End If


            MisAuxNormes(RefDgt, True, RefDgt.IdLst)
            Id_Dgt = DgtChronoId(RefDgt)
            lstDgt.Insert(Id_Dgt, RefDgt)
            Enreg_FiDgt()
            Lire_FiDgt()

        End Sub

        ''' <summary>
        ''' Tests only the first record, read with the current slot size: a record failing
        ''' ValidStruc or a read that throws means old layout. The Finally closes the file on every
        ''' return path.
        ''' </summary>
        Private Function EstAncienFormat(UnFic As String) As Boolean
            Dim RefComp As New Stc_Dgt
            RefComp.Init()
            ' An empty file has no record to test and counts as current.
            If FileLen(UnFic) = 0 Then Return False
            Dim NoFic As Integer = FreeFile()
            Try
                FileOpen(NoFic, UnFic, OpenMode.Binary, , , Taille_StcDgt)
                FileGet(NoFic, RefComp, 1)
                Return Not RefComp.ValidStruc
            Catch ex As Exception
                Return True
            Finally
                FileClose(NoFic)
            End Try
        End Function

        ''' <summary>
        ''' Converts every file with Extens_FiDgt under Rep_RePlan, including subfolders, that is
        ''' still in the old record layout. Each file is renamed to name_old and rebuilt under its old name, and
        ''' the _old copy is then deleted. On error, the file being processed is named in the
        ''' message. Files already converted stay converted.
        ''' </summary>
        Public Sub MAJ_ParOldDgt()
            Dim NomFiTemp As String
            Dim NomReelFic As String
            Dim ListeDesOldFic As New List(Of String)
            ' Starts as the session file, so an error during the folder scan names that file in
            ' the message.
            NomReelFic = Nom_FiDgt

            Try

                For Each Newfic As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiDgt, SearchOption.AllDirectories)
                    If EstAncienFormat(Newfic) Then ListeDesOldFic.Add(Newfic)
                Next

                Dim NewObjOldDgt As Stc_OldDgt
                NewObjOldDgt.Init()

                Dim NewObjOldApt As Stc_OldApt
                NewObjOldApt.Init("")

                Dim NewObjOldAcq As Stc_OldAcq
                NewObjOldAcq.Init()

                Dim NewObjOldAff As Stc_Aff
                NewObjOldAff.Init("", "", False)

                Dim NewLongueur As Integer

                ' Old-layout slot size, built like Taille_StcDgt in New but from the old structure
                ' lengths; these instances are only measured.
                NewLongueur = Len(NewObjOldDgt) + (20 * Len(NewObjOldApt)) + (ArchivO2 * Len(NewObjOldAcq)) + (5 * Len(NewObjOldAff))

                Dim NewObjDgt As New Stc_Dgt
                NewObjDgt.Init_ParOld(NewObjOldDgt)

                For Each UnFic As String In ListeDesOldFic
                    NomFiTemp = UnFic
                    NomReelFic = UnFic

                    ' RenameFile takes only the new name, so the _old copy stays beside the
                    ' original and frees the original path for the rebuilt file.
                    My.Computer.FileSystem.RenameFile(NomFiTemp, Path.GetFileName(NomFiTemp) & "_old")

                    NomFiTemp = NomFiTemp & "_old"

                    ' Opening the now-missing path in binary mode creates the new file there.
                    FileOpen(No_FiDgt, UnFic, OpenMode.Binary, , , Taille_StcDgt)

                    Dim No_OldFic As Integer = FreeFile()
                    Try
                    FileOpen(No_OldFic, NomFiTemp, OpenMode.Binary, , , NewLongueur)

                    ' Each old record Ind is read at 1 + (Ind - 1) * NewLongueur and written to
                    ' the same slot number at stride Taille_StcDgt. For example, Ind = 3 reads at
                    ' 1 + 2 * NewLongueur and writes at 1 + 2 * Taille_StcDgt.
                    Dim Nbr_Enreg As Integer = FileLen(NomFiTemp) / NewLongueur

                    For Ind As Integer = 1 To Nbr_Enreg

                        FileGet(No_OldFic, NewObjOldDgt, 1 + (Ind - 1) * NewLongueur)
                        NewObjDgt.Init_ParOld(NewObjOldDgt)
                        FilePut(No_FiDgt, NewObjDgt, (1 + ((Ind - 1) * Taille_StcDgt)))

                    Next

                    Finally
                        FileClose(No_FiDgt)
                        FileClose(No_OldFic)
                    End Try
                    ' Reached only after both files are closed without error. If conversion
                    ' throws, the Finally closes them, this delete is skipped, the Catch ends the
                    ' loop and the _old copy remains.
                    My.Computer.FileSystem.DeleteFile(NomFiTemp)
                Next
            Catch ex As Exception
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & NomReelFic, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub

        ''' <summary>
        ''' Deletes the session file if present and reserves a fresh file number; when the file is
        ''' absent nothing changes.
        ''' </summary>
        Public Sub Reborn()
            'Ne respecte pas la hierarchie directe.
            If My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
                No_FiDgt = FreeFile()
            End If

        End Sub

        ''' <summary>
        ''' Checks the first record only. If it fails ValidStruc or cannot be read, every file still
        ''' in the old layout is converted. An empty file is left alone. FileLen throws if the file is missing, which is
        ''' why New calls this only for an existing file.
        ''' </summary>
        Public Sub TestDeMAJ()
            If EstAncienFormat(Nom_FiDgt) Then MAJ_ParOldDgt()
        End Sub

        ''' <summary>
        ''' Taille_StcDgt is computed before the existence check because both creating the file and
        ''' EstAncienFormat open it with that record length.
        ''' </summary>
        Public Sub New(ByVal NomFic As String)

            Nom_FiDgt = RepDeSession & NomFic.Trim(" "c) & Extens_FiDgt

            ' NulReq is reset before Stc_Dgt.Init runs; Stc_Gnt.Init copies NulReq.NomPrs into
            ' every PrsReq slot.
            Call NulReq.Init("")

            Dim AuxDgt As New Stc_Dgt
            AuxDgt.Init()

            Dim NewObjApt As New Stc_Apt
            NewObjApt.Init("")

            Dim NewObjAcq As New Stc_Acq
            NewObjAcq.Init()

            Dim NewObjAff As New Stc_Aff
            NewObjAff.Init("", "", False)

            ' Lengths are measured on initialized instances, and the result is the stride used for
            ' every record in this file.
            Taille_StcDgt = Len(AuxDgt) + (20 * Len(NewObjApt)) + (ArchivO2 * Len(NewObjAcq)) + (5 * Len(NewObjAff))

            No_FiDgt = FreeFile()

            ' A missing file gets one blank initialized record at position 1, so it is never
            ' empty; the same record is added to lstDgt.
            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StcDgt)

                FilePut(No_FiDgt, AuxDgt, 1)
                lstDgt.Add(AuxDgt)
                FileClose(No_FiDgt)

            Else

                ' An existing file is checked for the old layout and converted before Lire_FiDgt
                ' reads it.
                TestDeMAJ()

            End If

            Lire_FiDgt()
            Id_Dgt = 0

        End Sub

        Public Sub close()
        End Sub

    End Class

End Module
