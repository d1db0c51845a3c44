' Keeps the in-memory list LstVak of Stk_Vak records in step with a binary file of fixed-size
' records, each Taille_StkVak bytes long. Records are read and written with
' FileOpen/FileGet/FilePut at the 1-based byte position 1 + (I - 1) * Taille_StkVak. Lire_FiVac
' and Adapter_FiVac load the file, normalise each record and set IdVac to its position. Additions
' and renames insert at the name-sorted position, rewrite the whole file through a temporary file,
' call BanEnExc and rebuild the active-rank tables. Element 0 is handled apart: the filtering,
' renaming and ranking loops start at 1, and its first Papos entry supplies the first and last
' slot hours.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Windows.Forms

Partial Module BBase

    Partial Class Kls_Vac
        '_________________________________________________________________________________________________________________

        Public Function ActivéeDansRepExt(ByVal VNom As String) As Boolean
            ' Gathers each distinct active dependency, over the five Depend slots of every linked
            ' Dgt entry, whose path differs from the session directory. It then asks the list file
            ' in each such directory whether VNom is activated there and returns True at the first
            ' hit, or False if none matches.
            Dim RepDep As String, NomTousV As String

            Dim LstDep As New List(Of Stk_Aff)	'Parents

            For Id_Dgt = 0 To LiDAllMax - 1
                For IdAff = 0 To 4
                    ' Spaces are trimmed from the path before comparing it with RepDeSession, so
                    ' padding does not hide the current session.
                    If (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff).Active And
                        (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff).Chemin.Trim(" ") <> RepDeSession Then
                        ' ExistDansLstDep keeps each dependency only once, so a directory shared
                        ' by several entries is checked only once.
                        If Not KlsAll.ExistDansLstDep(LstDep, (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff)) Then
                            Dim AutreDép As Stk_Aff = Nothing
                            AutreDép.Init((Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff).NomAff, (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff).Chemin, (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Id_Dgt))).Depend(IdAff).Active)
                            LstDep.Add(AutreDép)
                        End If
                    End If
                Next
            Next

            For Each ItDep As Stk_Aff In LstDep
                RepDep = ItDep.MyRep_RePlan
                ' The file checked is the copy that Copie_FiVac writes into each directory.
                NomTousV = RepDep & "TList2L" & Extens_FiVak
                ' The directory of this session is skipped, since its records are already in
                ' LstVak.
                If Not RepDep = Rep_RePlan Then
                    If ActivéeDans_SonRep_RePlan(VNom, NomTousV, RepDep) Then Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Counts the elements that come before the first one whose name String.Compare puts after
        ''' VacEQ.NomVac, so the list must already be sorted. With names A, B, D and VacEQ named C,
        ''' the count reaches 2 at D and returns 2; if no name sorts after, it returns LstVak.Count,
        ''' which appends.
        ''' </summary>
        Private Function VacChronoId(ByRef VacEQ As Stk_Vak) As Integer
            Dim Ip As Integer = 0
            For Each VakID As Stk_Vak In LstVak
                If String.Compare(VacEQ.NomVac, VakID.NomVac) = -1 Then Exit For
                Ip += 1
            Next
            Return Ip
        End Function

        ''' <summary>
        ''' Inserts the record at its sorted index and leaves that index in Id_Vac. Saving comes
        ''' first, then BanEnExc, then Init_IdAptDansLstVak, because the insertion shifts the index
        ''' of every later element.
        ''' </summary>
        Public Sub RenomVac(ByRef RefVac As Stk_Vak)
            RefVac.AuxNormes()
            Id_Vac = VacChronoId(RefVac)
            LstVak.Insert(Id_Vac, RefVac)
            Enreg_FiVac()
            BanEnExc()
            Init_IdAptDansLstVak()
        End Sub

        ''' <summary>
        ''' Only the name is taken from RefEltVac: init builds a fresh record from it. Empty or
        ''' blank names add nothing and save nothing.
        ''' </summary>
        Public Sub AjoutVac(ByRef RefEltVac As Stk_Vak)
            Dim EltVac As Stk_Vak = Nothing
            If Not String.IsNullOrWhiteSpace(RefEltVac.NomVac.Trim(" ")) Then
                EltVac.init(RefEltVac.NomVac)
                EltVac.AuxNormes()
                Id_Vac = VacChronoId(EltVac)
                LstVak.Insert(Id_Vac, EltVac)
                Enreg_FiVac()
                BanEnExc()
                Init_IdAptDansLstVak()
            End If
        End Sub

        ''' <summary>
        ''' Inserts at the sorted place without saving; Import_FromFic saves once after its whole
        ''' loop.
        ''' </summary>
        Public Sub AjoutVacExt(ByRef RefEltVak As Stk_Vak)
            Dim EltVac As Stk_Vak = Nothing
            EltVac.init_FromVakExt(RefEltVak)
            LstVak.Insert(VacChronoId(EltVac), EltVac)
        End Sub

        Public Sub FiltraBans()
            For Id As Integer = 1 To LstVak.Count - 1
                ' Stk_Vak is a structure: FiltrerBan runs on a copy, whose NivBanOp is stored back.
                Dim EltVak As Stk_Vak = LstVak(Id)
                EltVak.FiltrerBan()
                LstVak(Id) = EltVak
            Next
        End Sub

        ''' <summary>
        ''' Applies the rename from EltVac's name to NewNom on every element except element 0.
        ''' </summary>
        Public Sub RenommerBans(ByRef EltVac As Stk_Vak, ByVal NewNom As String)
            For Id As Integer = 1 To LstVak.Count - 1
                LstVak(Id).RenommerBan(EltVac.NomVac, NewNom)
            Next
        End Sub

        ''' <summary>
        ''' Overwrites only the first record of the file, at byte 1, with element 0. If the file is
        ''' missing, the program exits through Form_AIN.PROGRAMMEXIT.
        ''' </summary>
        Public Sub Enreg_TouVa()
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
            FilePut(No_FiVac, LstVak(0), 1)
            FileClose(No_FiVac)
        End Sub

        ''' <summary>
        ''' Scans the file for the record whose trimmed name matches element IdD and overwrites it
        ''' in place. IdF follows the byte position of the current record. With Taille_StkVak 1000
        ''' and three records, the positions are 1, 1001 and 2001; with no match IdF ends at 3001,
        ''' so the record is appended.
        ''' </summary>
        Public Sub Enreg_EltVac(ByVal IdD As Integer)
            Dim EnregEffectué As Boolean = False, IdF As Integer = 1
            Dim EltVac As New Stk_Vak

            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
            ' Stk_Vak is a structure: the element is normalised on a copy that is stored back.
            Dim EltVak As Stk_Vak = LstVak(IdD)
            EltVak.AuxNormes()
            LstVak(IdD) = EltVak
            Dim NbEltsVak As Integer = FileLen(Nom_FiVac) / Taille_StkVak

            For I As Integer = 1 To NbEltsVak
                FileGet(No_FiVac, EltVac, 1 + (I - 1) * Taille_StkVak)
                If String.Equals(EltVac.NomVac.Trim(" "), LstVak(IdD).NomVac) Then
                    LstVak(IdD).RaffinAff(Rep_RePlan)
                    FilePut(No_FiVac, LstVak(IdD), IdF)
                    EnregEffectué = True
                    Exit For
                End If
                IdF += Taille_StkVak
            Next
            If Not EnregEffectué Then FilePut(No_FiVac, LstVak(IdD), IdF)
            FileClose(No_FiVac)
        End Sub

        ''' <summary>
        ''' Writes every element to FicVac.tmp in the same directory, and only then deletes the data
        ''' file and renames the temporary file to its name. An exception before DeleteFile leaves
        ''' the original data file unchanged.
        ''' </summary>
        Public Sub Enreg_FiVac()
            Dim IdF As Integer, KF As Integer
            Dim NomFic0 As String = Rep_RePlan & "FicVac.tmp"

            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            Try
                ' Filtering runs before writing, so the saved records carry the filtered NivBanOp
                ' values.
                FiltraBans()
                KF = FreeFile()
                FileOpen(KF, NomFic0, OpenMode.Binary, , , Taille_StkVak)
                IdF = 1
                For K = 0 To LstVak.Count - 1
                    FilePut(KF, LstVak(K), IdF)
                    IdF += Taille_StkVak
                Next
                FileClose(KF)
                My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                My.Computer.FileSystem.RenameFile(NomFic0, IO.Path.GetFileName(Nom_FiVac))

            Catch ex As Exception
                ' KF is still 0 if the failure happened before FreeFile, and FreeFile never
                ' returns 0, so nothing is closed in that case.
                If KF <> 0 Then FileClose(KF)
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiVac, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Caps the duration at NCren hours and stores the total in minutes. With NCren 3, a
        ''' duration of 4 h 30 becomes 3 h 00, giving HTCompta 180; a duration of 2 h 15 stays and
        ''' gives 135.
        ''' </summary>
        Public Sub Validation(ByRef RefVac As Stk_Vak)
            If Not (RefVac.Duree.hr < RefVac.NCren) Then
                RefVac.Duree.hr = RefVac.NCren
                RefVac.Duree.mn = 0
            End If
            RefVac.HTCompta = RefVac.Duree.hr * 60 + RefVac.Duree.mn
            RefVac.AuxNormes()
        End Sub

        ''' <summary>
        ''' Rewrites each record of the file in place after ImporterAff; LstVak itself is not
        ''' touched.
        ''' </summary>
        Public Sub Importer_FiVac()
            Dim EltVak As New Stk_Vak

            EltVak.init("")

            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
            Dim NbEltsVak As Integer = FileLen(Nom_FiVac) / Taille_StkVak

            For I As Integer = 1 To NbEltsVak
                FileGet(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)

                EltVak.ImporterAff()

                FilePut(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
            Next
            FileClose(No_FiVac)
        End Sub

        ''' <summary>
        ''' Reloads LstVak from the file. It uses LstVakClone, the snapshot built by
        ''' INIT_LstVakClone, which must run first. Where the snapshot record at the same position
        ''' is activated for RepSessFermée, the record's Aff data is cloned.
        ''' </summary>
        Public Sub Adapter_FiVac(ByVal ChangeRep As Boolean)
            Dim EltVak As New Stk_Vak

            LstVak.Clear()
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
            Dim NbEltsVak As Integer = FileLen(Nom_FiVac) / Taille_StkVak

            For I As Integer = 1 To NbEltsVak
                FileGet(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
                ' The snapshot can be shorter than the file; records beyond its end are not
                ' compared.
                If I <= LstVakClone.Count Then
                    Dim EltStkVak As Stk_Vak = LstVakClone(I - 1)
                    If EltStkVak.EstActivéePour(RepSessFermée) Then EltVak.ClonerAff()
                End If
                EltVak.AuxNormes()
                If ChangeRep Then
                    If EltVak.RaffinAff(Rep_RePlan) Then FilePut(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
                End If
                EltVak.IdVac = I - 1
                LstVak.Add(EltVak)

                FilePut(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
            Next
            BanEnExc()
            FileClose(No_FiVac)
            ' Id_TouVa is the index of the record named "...".
            Id_TouVa = Index_LstVak("...")
        End Sub

        ''' <summary>
        ''' Writes the whole list to the TList2L file that ActivéeDansRepExt reads from other
        ''' sessions. The old file is deleted first because binary mode does not truncate, so a
        ''' longer earlier copy would otherwise leave stale records at the end.
        ''' </summary>
        Public Sub Copie_FiVac()
            Dim K As Integer, IdF As Integer
            Dim KF As Integer = FreeFile()
            If My.Computer.FileSystem.FileExists(Rep_RePlan & "TList2L" & Extens_FiVak) Then My.Computer.FileSystem.DeleteFile(Rep_RePlan & "TList2L" & Extens_FiVak)
            FileOpen(KF, Rep_RePlan & "TList2L" & Extens_FiVak, OpenMode.Binary, , , Taille_StkVak)
            IdF = 1
            For K = 0 To LstVak.Count - 1
                FilePut(KF, LstVak(K), IdF)
                IdF += Taille_StkVak
            Next
            FileClose(KF)
        End Sub

        ''' <summary>
        ''' When the argument is a property such as LstVak(I), VB copies a ByRef argument back after
        ''' the call, so the new IdVac reaches the list.
        ''' </summary>
        Public Sub Actua_IdVac(ByRef RefVac As Stk_Vak, Id As Integer)
            RefVac.IdVac = Id
        End Sub

        ''' <summary>
        ''' Gives each activated element from index 1 onwards a consecutive rank. IdAptDansLstVak
        ''' maps rank to list index and RangAptDeTask maps list index to rank, with -1 meaning not
        ''' active. With active elements 2 and 5: IdAptDansLstVak(0)=2, IdAptDansLstVak(1)=5,
        ''' RangAptDeTask(5)=1, RangDerAct=1 and RangMaxVac=5. With no active element, RangDerAct
        ''' stays -1 and RangMaxVac stays 0.
        ''' </summary>
        Public Sub Init_IdAptDansLstVak()
            For Id = 0 To MaxDeVac
                RangAptDeTask(Id) = -1
            Next
            RangDerAct = -1
            RangMaxVac = 0
            For I = 1 To LstVak.Count - 1
                Dim EltStkVak As Stk_Vak = LstVak(I)
                If EltStkVak.EstActivée Then
                    RangDerAct += 1
                    IdAptDansLstVak(RangDerAct) = I
                    Actua_IdVac(LstVak(I), I)
                    RangMaxVac = I
                    RangAptDeTask(I) = RangDerAct
                End If
            Next
        End Sub

        ''' <summary>
        ''' Counts the ModeLst entries from index 1 onwards whose ActivExist is True.
        ''' </summary>
        Public Function ActivInModeLst() As Integer
            Dim Result As Integer = 0
            For I = 1 To ModeLst.Count - 1
                If ModeLst(I).ActivExist Then Result += 1
            Next
            Return Result
        End Function

        ''' <summary>
        ''' Builds LstVakClone as a normalised snapshot of the file, with IdVac set to each record's
        ''' position, for Adapter_FiVac to compare against by position.
        ''' </summary>
        Public Sub INIT_LstVakClone()
            Dim EltVak As New Stk_Vak

            LstVakClone.Clear()
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
            Dim NbEltsVak As Integer = FileLen(Nom_FiVac) / Taille_StkVak
            For I As Integer = 1 To NbEltsVak
                FileGet(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
                EltVak.AuxNormes()
                EltVak.IdVac = I - 1
                LstVakClone.Add(EltVak)
            Next
            FileClose(No_FiVac)
        End Sub

        ''' <summary>
        ''' Loads LstVak from the file, then sets the first and last slot hours from element 0. Any
        ''' exception shows a message, deletes the data file, sets DirectClose and ends the process.
        ''' An empty file ends up there as well, because LstVak(0) then does not exist.
        ''' </summary>
        Public Sub Lire_FiVac()
            Dim EltVak As New Stk_Vak
            LstVak.Clear()
            Try
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
                Dim NbEltsVak As Integer = FileLen(Nom_FiVac) / Taille_StkVak
                For I As Integer = 1 To NbEltsVak
                    FileGet(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
                    If Not EltVak.NomVac.Trim(" ") = "..." Then
                        ' When OldNorme is True, the record is written back at its own position
                        ' before AuxNormes runs on the in-memory copy.
                        If EltVak.OldNorme Then FilePut(No_FiVac, EltVak, 1 + (I - 1) * Taille_StkVak)
                    End If
                    EltVak.AuxNormes()
                    EltVak.IdVac = I - 1
                    LstVak.Add(EltVak)
                Next
                FileClose(No_FiVac)

                BanEnExc()

                If IsNumeric(LstVak(0).Papos(0).AJmoins(0).CteVac) And
                    IsNumeric(LstVak(0).Papos(0).AJmoins(1).CteVac) Then
                    My_Settings_PremCren = LstVak(0).Papos(0).AJmoins(0).CteVac
                    My_Settings_DernCren = LstVak(0).Papos(0).AJmoins(1).CteVac
                    If ((My_Settings_PremCren < 0) Or (My_Settings_PremCren > 16)) Then _
                    My_Settings_PremCren = 8
                    ' With a stored first hour of 7, a last hour of 9 and AmplitudHoraireMin 4,
                    ' the last hour becomes 11. A first hour outside 0 to 16 is reset to 8 before
                    ' this check.
                    If ((My_Settings_DernCren < (My_Settings_PremCren + AmplitudHoraireMin)) Or (My_Settings_DernCren > HrsParBloc)) Then _
                    My_Settings_DernCren = My_Settings_PremCren + AmplitudHoraireMin
                Else
                    My_Settings_PremCren = 8
                    My_Settings_DernCren = 17
                End If
                Id_TouVa = Index_LstVak("...")
            Catch ex As Exception
                MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiVac & vbCrLf & vbCrLf &
                    Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                FileClose(No_FiVac)
                If My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                    My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                End If
                DirectClose = True
                End
            End Try
        End Sub

        ''' <summary>
        ''' Appends records of an external file that uses the same record size. It skips records
        ''' already in LstVak and records with blank names, and stops once LstVak.Count reaches
        ''' MaxDeVac. Saving and re-ranking happen only if at least one record was added.
        ''' </summary>
        Public Sub Import_FromFic(ByVal FiVacExt As String)
            Dim EntreeAAjouter As Integer = 1
            Dim VakEnLec As New Stk_Vak
            Dim Nbr_Elt_InitVak As Integer = LstVak.Count
            Dim KF As Integer = FreeFile()
            FileOpen(KF, FiVacExt, OpenMode.Binary, , , Taille_StkVak)
            Try
            Dim Nb_Elts As Integer = FileLen(FiVacExt) / Taille_StkVak
            For I = 1 To Nb_Elts
                FileGet(KF, VakEnLec, 1 + (I - 1) * Taille_StkVak)
                If Not ExisteDansLstVak(VakEnLec) And
                    (Not String.IsNullOrWhiteSpace(VakEnLec.NomVac.Trim(" "))) Then
                    If LstVak.Count < MaxDeVac Then
                        AjoutVacExt(VakEnLec)
                    Else
                        Exit For
                    End If
                End If
            Next
            Finally
            FileClose(KF)
            End Try
            If LstVak.Count > Nbr_Elt_InitVak Then
                Enreg_FiVac()
                BanEnExc()
                Init_IdAptDansLstVak()
            End If
        End Sub

        ''' <summary>
        ''' Writes the chosen embedded model into FicVac.tmp and loads its records into ModeLst with
        ''' trimmed names and positional IdVac, then deletes the temporary file. A Choix outside 0
        ''' to 2 writes nothing and leaves ModeLst empty.
        ''' </summary>
        Public Sub Import_Modèle(ByVal Choix As Integer)
            Dim PseudoId As Integer = 1, KF As Integer
            Dim NomFic0 As String = Rep_RePlan & "FicVac.tmp"
            KF = FreeFile()
            ' Opening and then closing the file creates it, if absent, before WriteAllBytes
            ' appends to it.
            FileOpen(KF, NomFic0, OpenMode.Binary, , , Taille_StkVak)
            FileClose(KF)
            Select Case Choix
                Case 0
                    My.Computer.FileSystem.WriteAllBytes(NomFic0, My.Resources.RePlanEduc1vak, True)
                Case 1
                    My.Computer.FileSystem.WriteAllBytes(NomFic0, My.Resources.RePlanCrec1vak, True)
                Case 2
                    My.Computer.FileSystem.WriteAllBytes(NomFic0, My.Resources.RePlanEduc2vak, True)
            End Select
            Dim EltVak As New Stk_Vak
            ModeLst.Clear()
            FileOpen(KF, NomFic0, OpenMode.Binary, , , Taille_StkVak)
            Dim NbEltsVak As Integer = FileLen(NomFic0) / Taille_StkVak
            For I As Integer = 1 To NbEltsVak
                FileGet(KF, EltVak, 1 + (I - 1) * Taille_StkVak)
                EltVak.NomVac = EltVak.NomVac.Trim(" ")
                EltVak.IdVac = I - 1
                ModeLst.Add(EltVak)
            Next
            FileClose(KF)
            My.Computer.FileSystem.DeleteFile(NomFic0)
        End Sub

        ''' <summary>
        ''' Deletes the data file and takes a new file number for later opens.
        ''' </summary>
        Public Sub Reborn()
            If My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                No_FiVac = FreeFile()
            End If
        End Sub

        ''' <summary>
        ''' Converts an old-layout file with the same base name into the current layout, record by
        ''' record at the same index. The old file is renamed with an "_old" suffix first and
        ''' deleted only once the conversion finishes, so after a failure the renamed file remains.
        ''' </summary>
        Public Sub MAJ_ParOldVak()
            Dim FiVacNOLD As String = Rep_RePlan &
                IO.Path.GetFileNameWithoutExtension(Nom_FiVac) & Extens_FiVak
            If My.Computer.FileSystem.FileExists(FiVacNOLD) Then
                Dim KF As Integer
                Try

                    Dim MHr As New Stc_Mhr
                    MHr.init(0, 0)
                    Dim Aff As New Stk_Aff
                    Aff.Init("", "", False)

                    Dim OldVak As New Stk_OldVak, TailleOldVak As Integer
                    OldVak.init("...")
                    ' The old record size is the base structure plus StKGntLetMax old ban records,
                    ' six Stc_Mhr and 100 Stk_Aff.
                    TailleOldVak = Len(OldVak) +
                        (StKGntLetMax * Taille_StkOldBan) +
                        6 * Len(MHr) +
                        100 * Len(Aff)
                    Dim NouvelleNormeVak As New Stk_Vak
                    NouvelleNormeVak.Init_ParOld(OldVak)

                    My.Computer.FileSystem.RenameFile(FiVacNOLD, IO.Path.GetFileName(FiVacNOLD) & "_old")
                    FiVacNOLD = FiVacNOLD & "_old"
                    FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
                    KF = FreeFile()
                    FileOpen(KF, FiVacNOLD, OpenMode.Binary, , , TailleOldVak)
                    Dim NbEltsOldVak As Integer = FileLen(FiVacNOLD) / TailleOldVak
                    For I As Integer = 1 To NbEltsOldVak
                        FileGet(KF, OldVak, 1 + (I - 1) * TailleOldVak)
                        ' INITIALISATION : VAK.NOUVELLENORME <- VAK.OLD
                        NouvelleNormeVak.Init_ParOld(OldVak)

                        FilePut(No_FiVac, NouvelleNormeVak, 1 + (I - 1) * Taille_StkVak)

                    Next I
                    FileClose(No_FiVac)
                    FileClose(KF)
                    My.Computer.FileSystem.DeleteFile(FiVacNOLD)
                Catch ex As Exception
                    FileClose(No_FiVac)
                    If KF <> 0 Then FileClose(KF)
                    MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiVac,
                        "Planificotron  ⭍ ⭍ ",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' If Rep_RePlan cannot be created, a folder under the user's Documents folder is used
        ''' instead: the last-session setting, the session name and Rep_RePlan are all updated. A
        ''' failure on that second attempt is not caught.
        ''' </summary>
        Public Sub Création_RepReplan()
            Try
                My.Computer.FileSystem.CreateDirectory(Rep_RePlan)
            Catch ex As Exception
                My.Settings.FicDeLastSess = My.Computer.FileSystem.SpecialDirectories.MyDocuments.Trim(" ") & "\2LPlan\¹" & Extens_Fi0Tng
                NomSessEnCours = Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
                Rep_RePlan = Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
                My.Computer.FileSystem.CreateDirectory(Rep_RePlan)
            End Try
        End Sub

    End Class
End Module
