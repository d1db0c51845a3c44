' Keeps the Stc_Gnt records of the session file Nom_FiGnt and the in-memory list lstGnt in step,
' and converts or rewrites the other record files in Rep_RePlan. Every file is a run of fixed-size
' binary records read and written with FileGet/FilePut at 1-based byte offsets 1 + (k - 1) *
' Taille_StcGnt. The constructor must set Taille_StcGnt first, then Créer_FiGnt creates or
' upgrades the file, and then Lire_FiGnt loads it. Every write path first runs MisAuxNormes, and
' most also run Prs_Synchronisation, so names are trimmed and VacPrs follows the ClsVac order.
' Nom_FiGnt, No_FiGnt and the fixed GntPrime names at the head of the list are shared by all
' methods.
Option Strict Off
Option Explicit On
Imports System.Math
Imports WindowsApplication.OCmptes
Imports WindowsApplication.OVac
Imports WindowsApplication.OPrs
Imports System.IO
Partial Module OBase
    Partial Public Class Cls_Gnt
        ''' <summary>
        ''' Index i holds record i + 1 of Nom_FiGnt, and the first NbrGntPrime entries always carry
        ''' the GntPrime names, because MisAuxNormes forces them by index.
        ''' </summary>
        Public lstGnt As List(Of Stc_Gnt) = New List(Of Stc_Gnt)       'liste de garnisons dans dans le répertoire "Rep_RePlan"             
        ''' <summary>
        ''' Filled by Import_Modèle from a bundled resource, never from Nom_FiGnt, and each entry's
        ''' IdLst is its position in this list.
        ''' </summary>
        Public ModeLst As List(Of Stc_Gnt) = New List(Of Stc_Gnt)      'liste-modèle de garnisons dans dans le répertoire "Rep_RePlan"  dont le personnel n'est pas synchronisé

        ''' <summary>
        ''' Rewrites in place every record of every file matching Extens_FiGnt, passing each through
        ''' RenomVacPrs, then reloads lstGnt whether or not an error occurred.
        ''' </summary>
        Public Sub RenomAllVacPrs(OldNom As String, NewNom As String)
            Dim Gnt As New Stc_Gnt
            Dim lstFi As New List(Of String)
            Dim NoF As Int32

            Try
                ' The names are gathered before any file is opened, so the loop below works on a
                ' fixed list.
                For Each Fi In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiGnt)
                    lstFi.Add(Fi)
                Next

                For Each I In lstFi
                    NoF = FreeFile()
                    FileOpen(NoF, I, OpenMode.Binary, , , Taille_StcGnt)
                    ' CInt rounds the quotient to the nearest integer instead of truncating,
                    ' unlike the \ used in MAJ_ParOldGnt.
                    Dim NbEltGnt As Int32 = CInt(FileLen(I) / Taille_StcGnt)
                    Dim k As Int32
                    For k = 1 To NbEltGnt
                        ' Record k starts at byte 1 + (k - 1) * Taille_StcGnt, so with a size of
                        ' 1000, record 3 is read from byte 2001 and written back to the same
                        ' place.
                        FileGet(NoF, Gnt, 1 + (k - 1) * Taille_StcGnt)
                        RenomVacPrs(Gnt, OldNom, NewNom)
                        FilePut(NoF, Gnt, 1 + (k - 1) * Taille_StcGnt)
                    Next
                    FileClose(NoF)
                Next
            Catch ex As Exception
                ' NoF stays 0 until the first FreeFile, so a failure while listing the directory
                ' closes nothing.
                If NoF > 0 Then FileClose(NoF)
                MsgBox(ex.ToString)
            End Try
            Lire_FiGnt()
        End Sub
        'traduit à partir de VacPrs l'ensemble des IDPrs identifiés pour chaque pseudoVac dans le modèle hebdo de la garnison
        Public Sub Prs_Synchronisation(ByRef RefGnt As Stc_Gnt)

            ' Rebuilds VacPrs in the order of ClsVac's active list: each vacation name reuses the
            ' matching VacPrs entry, or gets a new Stc_Prs initialised with that name when
            ' IdFromVacPrs returns a negative index.
            Dim lstPrv As New List(Of Stc_Prs)
            lstPrv.Clear()

            Dim result As Int32

            With ClsVac
                For k As Int32 = 0 To .RangDerAct
                    result = IdFromVacPrs(.lstVac(.IdAptDansLstVac(k)).NomVac, RefGnt)
                    If result >= 0 Then
                        lstPrv.Add(RefGnt.VacPrs(result))
                    Else
                        Dim Stc As New Stc_Prs
                        Stc.Init(.lstVac(.IdAptDansLstVac(k)).NomVac)
                        lstPrv.Add(Stc)
                    End If
                Next
            End With

            ' Overwrites only the first lstPrv.Count slots of VacPrs, and CopyTo throws if the
            ' list is longer than the array.
            lstPrv.CopyTo(RefGnt.VacPrs)

            ' Clears the slots past the rebuilt part, so entries for vacations no longer active do
            ' not linger; with 7 active vacations, slots 7 to TAI_MaxitMaxit - 1 are reset.
            For i1 As Int32 = lstPrv.Count To TAI_MaxitMaxit - 1
                RefGnt.VacPrs(i1).Init("")
            Next

            RefGnt.MisEnReq()

        End Sub
        Private Sub Ecrire_NomGnt(ByRef RefGnt As Stc_Gnt, ByVal i As Int32)
            RefGnt.NomGnt = GntPrime(i)
        End Sub
        Public Sub Ecrire_GntNoms()
            For i As Int32 = 0 To NbrGntPrime - 1
                ' lstGnt(i) is an indexer, so VB copies the changed structure back into the list
                ' after the ByRef call.
                Ecrire_NomGnt(lstGnt(i), i)
            Next i
        End Sub
        'traduit les noms de pseudovacations en normes du programme
        Public Sub MisAuxNormes(ByRef RefGnt As Stc_Gnt, IdL As Int32)
            ' Positions below NbrGntPrime get their fixed name back from GntPrime, while later
            ' ones only lose padding spaces; for example, IdL 0 always yields GntPrime(0).
            RefGnt.IdLst = IdL
            If RefGnt.IdLst < NbrGntPrime Then
                RefGnt.NomGnt = GntPrime(RefGnt.IdLst)
            Else
                RefGnt.NomGnt = RefGnt.NomGnt.Trim(" "c)
            End If
            ' Trims NomPrs in all TAI_MaxitMaxit slots, including the empty ones.
            For k As Int32 = 0 To TAI_MaxitMaxit - 1
                RefGnt.VacPrs(k).NomPrs = (RefGnt.VacPrs(k).NomPrs).Trim(" "c)
            Next
        End Sub
        Public Sub Lire_FiGnt()
            Dim Gnt As New Stc_Gnt

            lstGnt.Clear()

            Try
                ' Normalises the fixed records on disk before reading, so the loaded names already
                ' match GntPrime.
                MisAuxNormes_FiGnt()
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StcGnt)
                Dim NbEltGnt As Int32 = CInt(FileLen(Nom_FiGnt) / Taille_StcGnt)
                ' The same Gnt variable is filled for every record, then normalised with its
                ' 0-based index and synchronised with ClsVac before being added.
                For i As Int32 = 1 To NbEltGnt
                    FileGet(No_FiGnt, Gnt, 1 + (i - 1) * Taille_StcGnt)
                    MisAuxNormes(Gnt, i - 1)
                    Prs_Synchronisation(Gnt)
                    lstGnt.Add(Gnt)
                Next
                FileClose(No_FiGnt)
            Catch ex1 As Exception
                ' Any failure deletes the session file and ends the process, so on the next start
                ' Créer_FiGnt finds no file and writes a fresh one.
                MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiGnt & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                FileClose(No_FiGnt)
                If My.Computer.FileSystem.FileExists(Nom_FiGnt) Then My.Computer.FileSystem.DeleteFile(Nom_FiGnt)
                DirectClose = True
                End
            End Try
        End Sub
        ''' <summary>
        ''' Writes lstGnt(IdGnt) over its own record. When IdGnt is past the last record, the loop
        ''' leaves Cpt at 1 + NbEltGnt * Taille_StcGnt and the record is appended without
        ''' Prs_Synchronisation; for example, with 12 records and IdGnt 12 the write starts at 1 +
        ''' 12 * Taille_StcGnt.
        ''' </summary>
        Public Sub Enreg_EltGnt(IdGnt As Int32)
            Dim Cpt As Integer = 1
            ' A missing session file goes to PROGRAMMEXIT instead of being created here.
            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StcGnt)
                Dim Ecrit As Boolean = False
                MisAuxNormes(lstGnt(IdGnt), IdGnt)
                Dim NbEltGnt As Int32 = CInt(FileLen(Nom_FiGnt) / Taille_StcGnt)
                For i As Int32 = 1 To NbEltGnt
                    If IdGnt = i - 1 Then
                        Prs_Synchronisation(lstGnt(IdGnt))
                        FilePut(No_FiGnt, lstGnt(IdGnt), Cpt)
                        Ecrit = True
                        Exit For
                    End If
                    Cpt += Taille_StcGnt
                Next
                If Not Ecrit Then FilePut(No_FiGnt, lstGnt(IdGnt), Cpt)
                FileClose(No_FiGnt)
            End If
        End Sub
        'détermine le rang de la Gnt dans la liste chronologique
        Private Function GntChronoId(ByRef RefGnt As Stc_Gnt) As Int32
            Dim k0 As Int32 = NbrGntPrime            '10 ème element car Gnt prime préalablement ordonnées 

            ' Only entries past the fixed ones are searched, and equal names do not stop the scan,
            ' so a duplicate is placed after the existing one; with later names "B" and "D", a new
            ' "C" gets NbrGntPrime + 1.
            For k As Int32 = NbrGntPrime To lstGnt.Count - 1
                If (String.Compare(RefGnt.NomGnt, lstGnt(k).NomGnt) = -1) Then
                    Exit For
                Else
                    k0 += 1
                End If
            Next
            Return k0
        End Function
        Public Sub AjoutGnt(ByRef RefGnt As Stc_Gnt)
            ' Passing NbrGntPrime makes MisAuxNormes trim the name instead of replacing it with a
            ' GntPrime name.
            MisAuxNormes(RefGnt, NbrGntPrime)
            Id_Gnt = GntChronoId(RefGnt)
            ' Id_Gnt is left pointing at the inserted entry, and the whole file is rewritten and
            ' reread so the stored IdLst values follow the new order.
            lstGnt.Insert(Id_Gnt, RefGnt)
            Enreg_FiGnt()
            Lire_FiGnt()
        End Sub
        'insère les pseudoVacs du mode horaire choisi (écrire dans un répertoire les fichiers de types Gnt à définir)
        Public Sub Import_Modèle(Choix As Int32)
            Dim Gnt As New Stc_Gnt
            Dim ModLoad As Boolean = False
            Dim Cpt As Integer = 1      'lvalue à incrémenter dans le calcul des enregistrements
            Dim N_Mod As String = Rep_RePlan & "FicGnt.tmp"
            Dim NoF As Int32 = FreeFile()
            ' Opening in Binary mode creates the temporary file, and the WriteAllBytes calls below
            ' append the chosen resource to it.
            FileOpen(NoF, N_Mod, OpenMode.Binary, , , Taille_StcGnt) : FileClose(NoF)
            ' Only SemParCyc values 4 and 13 load anything, and both map Choix to the same
            ' resources; any other value leaves ModeLst unchanged, while a Choix outside 0 to 3
            ' clears ModeLst and leaves it empty.
            Select Case SemParCyc
                Case 4
                    Select Case Choix
                        Case 0 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSecu1Mod1zoz, True)
                        Case 1 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSecu2Mod1zoz, True)
                        Case 2 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSkel1zoz, True)
                        Case 3 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanRest1Mod1zoz, True)
                    End Select
                    ModLoad = True
                Case 13
                    Select Case Choix
                        Case 0 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSecu1Mod1zoz, True)
                        Case 1 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSecu2Mod1zoz, True)
                        Case 2 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanSkel1zoz, True)
                        Case 3 : My.Computer.FileSystem.WriteAllBytes(N_Mod, My.Resources.RePlanRest1Mod1zoz, True)
                    End Select
                    ModLoad = True
            End Select
            If ModLoad Then
                ModeLst.Clear()
                FileOpen(NoF, N_Mod, OpenMode.Binary, , , Taille_StcGnt)
                Dim Nb_Lst As Int32 = CInt(FileLen(N_Mod) / Taille_StcGnt)
                For i As Int32 = 1 To Nb_Lst
                    FileGet(NoF, Gnt, 1 + (i - 1) * Taille_StcGnt)
                    MisAuxNormes(Gnt, i - 1)
                    Gnt.MisEnReq()
                    Gnt.IdLst = i - 1
                    ModeLst.Add(Gnt)
                Next
            End If
            FileClose(NoF)
            ' The temporary name FicGnt.tmp is shared with Enreg_FiGnt, so it is removed once the
            ' model is loaded.
            My.Computer.FileSystem.DeleteFile(N_Mod)
        End Sub
        ''' <summary>
        ''' Writes every lstGnt entry, normalised and synchronised, into FicGnt.tmp, and only then
        ''' deletes Nom_FiGnt and renames the temporary file to take its place.
        ''' </summary>
        Public Sub Enreg_FiGnt()
            Dim Cpt As Integer = 1                          'lvalue à incrémenter dans le calcul des enregistrements
            Dim NomT As String = Rep_RePlan & "FicGnt.tmp"
            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                Dim NoF As Int32 = FreeFile()
                FileOpen(NoF, NomT, OpenMode.Binary, , , Taille_StcGnt)
                For i As Int32 = 0 To lstGnt.Count - 1
                    MisAuxNormes(lstGnt(i), i)
                    Prs_Synchronisation(lstGnt(i))
                    FilePut(NoF, lstGnt(i), Cpt)
                    Cpt += Taille_StcGnt
                Next
                FileClose(NoF)
                My.Computer.FileSystem.DeleteFile(Nom_FiGnt)
                ' RenameFile takes only a file name, so the result stays in Rep_RePlan next to the
                ' temporary file.
                My.Computer.FileSystem.RenameFile(NomT, Path.GetFileName(Nom_FiGnt))
            End If
        End Sub
        ''' <summary>
        ''' Saves lstGnt under a new name with Extens_FiGnt added; entries are normalised but not
        ''' synchronised with ClsVac.
        ''' </summary>
        Public Sub Copie_FiGnt(NewFic As String)
            NewFic = NewFic.Trim(" "c) & Extens_FiGnt
            Dim Cpt As Int32
            Dim NoF As Int32 = FreeFile()
            FileOpen(NoF, NewFic.Trim(" "c), OpenMode.Binary, , , Taille_StcGnt)
            Cpt = 1
            For i As Int32 = 0 To lstGnt.Count - 1
                MisAuxNormes(lstGnt(i), i)
                FilePut(NoF, lstGnt(i), Cpt)
                Cpt += Taille_StcGnt
            Next
            FileClose(NoF)
        End Sub
        Public Function Gnt_Existe(ByVal GNom As String) As Boolean
            For Each G In lstGnt
                ' Compares ordinally and case-sensitively after trimming spaces on both sides.
                If String.Equals(G.NomGnt.Trim(" "c), GNom.Trim(" "c)) Then Return True
            Next
            Return False
        End Function
        Public Function Gnt_ExisteDansLst(ByRef RefStcgnt As Stc_Gnt) As Boolean
            For Each G In lstGnt
                If String.Equals(G.NomGnt.Trim(" "c), RefStcgnt.NomGnt.Trim(" "c)) Then Return True
            Next
            Return False
        End Function
        Public Function Est_GntPrime(ByVal PNom As String) As Boolean
            For k = 0 To GntPrime.Length - 1
                If String.Equals(PNom.Trim(" "c), GntPrime(k).Trim(" "c)) Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Upgrades every record file in Rep_RePlan that EstAncFormat flags. The old file is
        ''' renamed with an "_old" suffix, each old record is read with the old size, converted by
        ''' Init_ParOld, and written at the original path with the new size, and then the "_old"
        ''' copy is deleted.
        ''' </summary>
        Public Sub MAJ_ParOldGnt(ByVal NomSes As String)
            Dim AncFic As String
            Dim NomFic As String
            Dim lstFic As New List(Of String)
            NomFic = Nom_FiGnt

            Dim NoNF As Int32
            Dim TailleAncStcGnt As Int32

            Try
                Dim AncGnt As Stc_OldGnt = New Stc_OldGnt
                AncGnt.Init("Prime")
                Dim AncPrs As Stc_OldPrs = New Stc_OldPrs
                AncPrs.Init("")
                Dim AncReq As Stc_OldReq = New Stc_OldReq
                AncReq.Init(NulReq.NomPrs)
                ' Mirrors the Taille_StcGnt formula from the constructor, using the old structures
                ' so that old records can be stepped through.
                TailleAncStcGnt = Len(AncGnt) + 20 * Len(AncPrs) + 20 * Len(AncReq)

                Dim Gnt As New Stc_Gnt
                Gnt.Init_ParOld(AncGnt)

                For Each Fi In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiGnt)
                    lstFic.Add(Fi)
                Next

                For Each Fi0 In Directory.GetFiles(Rep_RePlan, "*" & Extens_Fi0Gnt)
                    lstFic.Add(Fi0)
                Next

                For Each I In lstFic
                    AncFic = I
                    NomFic = I
                    ' Files already in the current layout, and empty files, are left untouched.
                    If Not EstAncFormat(I) Then Continue For
                    My.Computer.FileSystem.RenameFile(AncFic, Path.GetFileName(AncFic) & "_old")
                    AncFic = AncFic & "_old"
                    ' The original path is free after the rename, so opening it creates the new
                    ' file that receives the converted records.
                    FileOpen(No_FiGnt, I, OpenMode.Binary, , , Taille_StcGnt)
                    NoNF = FreeFile()
                    FileOpen(NoNF, AncFic, OpenMode.Binary, , , TailleAncStcGnt)
                    ' Integer division ignores any trailing partial old record.
                    Dim NbEltGnt As Int32 = FileLen(AncFic) \ TailleAncStcGnt
                    For n = 1 To NbEltGnt
                        FileGet(NoNF, AncGnt, 1 + (n - 1) * TailleAncStcGnt)
                        Gnt.Init_ParOld(AncGnt)
                        MisAuxNormes(Gnt, n - 1)
                        FilePut(No_FiGnt, Gnt, 1 + (n - 1) * Taille_StcGnt)
                    Next
                    FileClose(No_FiGnt)
                    FileClose(NoNF)
                    My.Computer.FileSystem.DeleteFile(AncFic)
                Next
            Catch ex As Exception
                FileClose(No_FiGnt)
                If NoNF > 0 Then FileClose(NoNF)
                ' AncFic differs from NomFic only after the rename, so a rollback happens only
                ' when an "_old" copy exists; the partly written file is then deleted and the copy
                ' gets its name back.
                If AncFic IsNot Nothing AndAlso AncFic <> NomFic AndAlso My.Computer.FileSystem.FileExists(AncFic) Then
                    If My.Computer.FileSystem.FileExists(NomFic) Then My.Computer.FileSystem.DeleteFile(NomFic)
                    My.Computer.FileSystem.RenameFile(AncFic, Path.GetFileName(NomFic))
                End If
                System.Windows.Forms.MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & NomFic, "Planificotron  ⭍ ⭍ ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                My.Settings.SinceLastSess = False
            End Try
        End Sub
        Private Function EstAncFormat(ByVal Fic As String) As Boolean
            Dim G As New Stc_Gnt
            If FileLen(Fic) = 0 Then Return False
            Dim NoFT As Int32 = FreeFile()
            Try
                FileOpen(NoFT, Fic, OpenMode.Binary, , , Taille_StcGnt)
                ' The probe reads at byte 1 + Taille_StcGnt, for example byte 1001 with a record
                ' size of 1000.
                FileGet(NoFT, G, 1 + 1 * Taille_StcGnt)
                Return Not G.ValidStruc
            Catch ex As Exception
                Return True
            Finally
                ' Runs for both Return paths, so the probe's handle is closed even when the read
                ' fails.
                FileClose(NoFT)
            End Try
        End Function
        ''' <summary>
        ''' Deletes the session file and recreates it only when its path has the form Créer_FiGnt
        ''' builds for the "¹" session; any other session file stays deleted.
        ''' </summary>
        Public Sub Reborn()
            If My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiGnt)
                If Nom_FiGnt = Rep_RePlan & NomSessEnCours & Extens_Fi0Gnt Then
                    Créer_FiGnt(NomSessEnCours)
                End If
            End If
        End Sub
        'traduit les noms de pseudovacations en normes du programme
        Public Sub MisAuxNormes_FiGnt()

            Dim Gnt As New Stc_Gnt

            ' Rewrites only the first NbrGntPrime records on disk, putting their GntPrime names
            ' back and trimming their NomPrs fields.
            If My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StcGnt)
                For i As Int32 = 0 To NbrGntPrime - 1
                    FileGet(No_FiGnt, Gnt, 1 + i * Taille_StcGnt)
                    MisAuxNormes(Gnt, i)
                    FilePut(No_FiGnt, Gnt, 1 + i * Taille_StcGnt)
                Next
                FileClose(No_FiGnt)
            End If
        End Sub
        Public Sub TestDeMAJ(ByVal NomSes As String)
            ' An empty file is never converted. The second record is read as a probe: an invalid
            ' structure or a failed read means the file is in the old format and gets converted.
            If EstAncFormat(Nom_FiGnt) Then MAJ_ParOldGnt(NomSes)
        End Sub
        Public Sub Créer_FiGnt(ByVal NomSes As String)

            Dim Gnt As New Stc_Gnt

            ' The "¹" session name alone gets the Extens_Fi0Gnt extension, and every other name
            ' gets Extens_FiGnt.
            If NomSes = "¹" Then
                Nom_FiGnt = Rep_RePlan & NomSes.Trim(" "c) & Extens_Fi0Gnt
            Else
                Nom_FiGnt = Rep_RePlan & NomSes.Trim(" "c) & Extens_FiGnt
            End If

            ' No_FiGnt is claimed here and reused by the other methods for the session file.
            No_FiGnt = FreeFile()

            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StcGnt)
                ' A new file is seeded with one record per GntPrime name, so the fixed entries
                ' always come first.
                For i As Int32 = 0 To NbrGntPrime - 1
                    Gnt.Init(GntPrime(i))
                    FilePut(No_FiGnt, Gnt, 1 + i * Taille_StcGnt)
                Next
                FileClose(No_FiGnt)
            Else
                ' An existing file is only probed and upgraded if needed, never reseeded.
                TestDeMAJ(NomSes)
            End If

        End Sub
        Public Sub New(ByVal NomSes As String)
            Dim Gnt As New Stc_Gnt
            Dim Prs As New Stc_Prs
            Dim Req As New Stc_Req
            Gnt.Init("") : Prs.Init("") : Req.Init(Prs.NomPrs)
            ' Must run before Créer_FiGnt and Lire_FiGnt, because every record offset and file
            ' open depends on Taille_StcGnt.
            Taille_StcGnt = Len(Gnt) + 20 * Len(Prs) + 20 * Len(Req)
            Créer_FiGnt(NomSes) : Lire_FiGnt()
            Id_Gnt = 0
        End Sub
        Public Sub close()
        End Sub
    End Class
    Partial Structure Stc_OldCll
        ''' <summary>
        ''' The fixed-length strings give this structure a constant Len, which binary record I/O
        ''' relies on.
        ''' </summary>
        <VBFixedString(20)> Public NomDgt As String
        <VBFixedString(20)> Public PrenomDgt As String
        Public RanGnt As Int32
        Public jour As Date
        <VBFixedString(4)> Public NomVac As String
        Public Cllibérée, CllForcée, CllExterne, CllDDispo As Boolean
        'objets structures
        Public CptAnnexe As Stc_Mhr
        Public Coord As Stc_Coo
        'attributs
        Public FiltraVac As Int32
        Public CRespect As Boolean
        Public CllMaxMns As Int32

    End Structure
    Structure Stc_Coo
        Public IdCol As Int32
        Public IdLin As Int32
        Public IdBlc As Int32
        ''' <summary>
        ''' Sets all three indices in one call.
        ''' </summary>
        Public Sub Init(Col As Int32, Lin As Int32, Blc As Int32)
            IdCol = Col : IdLin = Lin : IdBlc = Blc
        End Sub
    End Structure

End Module
