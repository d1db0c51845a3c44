' Keeps planning data in fixed-length binary record files through the VB FileOpen/FileGet/FilePut
' functions, with the record length worked out by summing Len of each structure. Kls_dgt holds a
' list of Stk_Dgt sorted by name, inserts new entries in that order, saves and reloads the file.
' When it is built it creates a one-record file if none exists, or checks the first record and
' converts failing files under Rep_RePlan to the wider layout. Stk_Old* structures describe that
' older layout (4-character names) and Init_ParOld/InitParOld copy them into the current
' 10-character ones. Kls_gnt edits Stk_Gnt blocks of 20 prestation slots: MisEnReq derives the
' requirement list from per-slot counts, Prs_Synchronisation realigns slots with Klsvac's active
' prestations, and renames are written back into each matching file in place.
Imports System.IO

Partial Module BBase
    Partial Public Class Kls_dgt
        ' Persistant Kls_Dgt au format liste
        Public lstDgt As New List(Of Stk_Dgt)

        ''' <summary>
        ''' Returns the index at which DgtEQ belongs in lstDgt, ordered by NomDgt then PrenomDgt: it
        ''' counts the entries it passes and stops at the first one the new record sorts before. For
        ''' example, with Durand, Martin, Petit and new name Moreau, it passes two entries and
        ''' returns 2.
        ''' </summary>
        Private Function DgtChronoId(ByRef DgtEQ As Stk_Dgt) As Integer
            ' meme principe que pour GntChronoId
            DgtChronoId = 0
            For Each DgtAC In lstDgt
                ' The new surname sorts before this entry, so the count so far is the insertion
                ' point.
                If String.Compare(DgtEQ.NomDgt, DgtAC.NomDgt) = -1 Then
                    Exit For
                End If
                ' Same surname: the first name decides. A record equal in both names is counted
                ' past and lands after its duplicates.
                If String.Compare(DgtEQ.NomDgt, DgtAC.NomDgt) = 0 And
                  String.Compare(DgtEQ.PrenomDgt, DgtAC.PrenomDgt) = -1 Then
                    Exit For
                End If
                DgtChronoId += 1
            Next
        End Function

        ''' <summary>
        ''' Adds a record at its sorted position and persists it. NewDgt blanks NomCoD and PrenomCoD
        ''' before the record is normalised.
        ''' </summary>
        Public Sub AjoutDgt(ByRef RefDgt As Stk_Dgt, NewDgt As Boolean)
            If NewDgt Then
                RefDgt.NomCoD = ""
                RefDgt.PrenomCoD = ""
            End If
            MisAuxNormes(RefDgt, True, RefDgt.IdLst)
            ' Id_Dgt is left pointing at the inserted record. The order holds only if lstDgt was
            ' already sorted.
            Id_Dgt = DgtChronoId(RefDgt)
            lstDgt.Insert(Id_Dgt, RefDgt)
            ' The list is written to disk and then read back, so lstDgt afterwards reflects what
            ' the file holds.
            Enreg_FiDgt()
            Lire_FiDgt()
        End Sub

        ''' <summary>
        ''' Deletes the record file if present and takes a new free file number. Nothing is done
        ''' when the file is absent.
        ''' </summary>
        Public Sub Reborn()
            If My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
                No_FiDgt = FreeFile()
            End If
        End Sub

        ''' <summary>
        ''' Converts every file under Rep_RePlan with the Extens_FiBgt extension whose first record
        ''' fails the new-format test. Each old record is read at the old length, converted through
        ''' Init_ParOld and written at the same position with the Taille_StkDgt length.
        ''' </summary>
        Public Sub MAJ_ParOldDgt()
            Dim Nom_fic As String
            Dim Nom_FicCourant As String
            Dim lstDgtFic As New List(Of String)
            Nom_FicCourant = Nom_FiDgt
            Dim NdRimport As Integer
            Dim stkRimport As Stk_OldDgt
            Dim taillerimport As Integer
            Try
                ' modif du fichier provoquant la OldMAJ
                stkRimport = New Stk_OldDgt
                stkRimport.Init()
                Dim OldMAJGnt As New Stk_OldApt
                OldMAJGnt.Init("")
                Dim OldMAJReq As New Stk_OldAcq
                OldMAJReq.Init()
                Dim OldMAJAff As New Stk_Aff
                OldMAJAff.Init("", "", False)
                ' Old record length, built the same way as Taille_StkDgt in the constructor but
                ' from the old structures: one Stk_OldDgt plus 20 Stk_OldApt, 40 Stk_OldAcq and 5
                ' Stk_Aff.
                taillerimport = Len(stkRimport) + 20 * Len(OldMAJGnt) + 40 * Len(OldMAJReq) + 5 * Len(OldMAJAff)
                Dim NomDGT As New Stk_Dgt
                NomDGT.Init_ParOld(stkRimport)
                ' SearchOption.AllDirectories includes every subfolder of Rep_RePlan.
                For Each newpath In Directory.GetFiles _
                  (Rep_RePlan, "*" & Extens_FiBgt, SearchOption.AllDirectories)
                    If Not Est_NouvFormat(newpath) Then lstDgtFic.Add(newpath)
                Next
                For Each FichName As String In lstDgtFic
                    Nom_fic = FichName
                    Nom_FicCourant = FichName
                    ' RenameFile takes a bare file name, so the "_old" copy stays in the same
                    ' folder and the original path is free for the rewritten file.
                    My.Computer.FileSystem.RenameFile(Nom_fic,
                      System.IO.Path.GetFileName(Nom_fic) & "_old")
                    Nom_fic = Nom_fic & "_old"
                    ' The original path no longer exists after the rename, so this open creates an
                    ' empty file that receives the converted records.
                    FileOpen(No_FiDgt, FichName, OpenMode.Binary,
                      OpenAccess.Default, OpenShare.Default, Taille_StkDgt)
                    ' Open fichier de la Dgtion en cours en tant que Tfichier
                    NdRimport = FreeFile()
                    ' NdRimport holds a separate file number for the old copy, because No_FiDgt is
                    ' already open.
                    FileOpen(NdRimport, Nom_fic, OpenMode.Binary,
                      OpenAccess.Default, OpenShare.Default, taillerimport)
                    ' Nd record courant et LOF
                    For i = 1 To CInt(FileLen(Nom_fic) / taillerimport)
                        ' In Binary mode the position is a byte offset. Record i starts at 1 + (i
                        ' - 1) × length; with a length of 500, record 3 is read at byte 1001.
                        FileGet(NdRimport, stkRimport,
                           1 + (i - 1) * taillerimport)
                        NomDGT.Init_ParOld(stkRimport)
                        ' The converted record keeps its ordinal but moves to the new offset, for
                        ' example byte 1 + 2 × Taille_StkDgt for record 3.
                        FilePut(No_FiDgt, NomDGT, 1 + (i - 1) * Taille_StkDgt)
                    Next
                    FileClose(No_FiDgt)
                    FileClose(NdRimport)
                    ' The old copy is deleted only after both handles are closed and every record
                    ' was copied.
                    My.Computer.FileSystem.DeleteFile(Nom_fic)
                Next
            Catch ex As Exception
                ' On any failure both handles are closed, the "_old" copy is left on disk, and the
                ' message names the file being processed.
                FileClose(No_FiDgt)
                If NdRimport > 0 Then FileClose(NdRimport)
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FicCourant,
                  "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Reads the first record at the current length and returns its ValidStruc result. A file
        ''' too short to hold a record, or unreadable, gives False.
        ''' </summary>
        Private Function Est_NouvFormat(Fichier As String) As Boolean
            Dim StkDgtTest As New Stk_Dgt
            StkDgtTest.Init()
            Dim NumFi As Integer = FreeFile()
            Try
                FileOpen(NumFi, Fichier, OpenMode.Binary, , , Taille_StkDgt)
                FileGet(NumFi, StkDgtTest, 1)
                Return StkDgtTest.ValidStruc()
            Catch
                Return False
            Finally
                ' Runs on every path, so the file number is released even when FileGet throws.
                FileClose(NumFi)
            End Try
        End Function

        ''' <summary>
        ''' FileLen needs the file to exist; the constructor calls this only in the branch where it
        ''' does.
        ''' </summary>
        Public Sub TestDeMAJ()
            ' An empty file has no record to test and is left as is. A first record that fails
            ' validation or cannot be read means the file is in the old layout and every file still
            ' in it is converted.
            If FileLen(Nom_FiDgt) > 0 AndAlso Not Est_NouvFormat(Nom_FiDgt) Then MAJ_ParOldDgt()
        End Sub 'TestDeMAJ

        ''' <summary>
        ''' Builds the session file path, sizes the record, and either creates the file with one
        ''' blank record or checks and converts an existing one, then loads the list.
        ''' </summary>
        Public Sub New(NomFic As String)
            Nom_FiDgt = RepDeSession & NomFic.Trim(" ") & Extens_FiBgt
            ' NulReq is set up before any record template is initialised; Stk_Gnt.Init, for
            ' example, reads NulReq.NomPrs.
            NulReq.Init("")
            Dim StkDgt As New Stk_Dgt
            StkDgt.Init()

            Dim StkGntApt As New Stk_Apt
            StkGntApt.Init("")
            Dim StkGntRea As New Stk_Acq
            StkGntRea.Init()
            Dim StkAff As New Stk_Aff
            StkAff.Init("", "", False)
            ' definir la taille d'un STK
            Taille_StkDgt = Len(StkDgt) + 20 * Len(StkGntApt) + 40 * Len(StkGntRea) + 5 * Len(StkAff)
            ' Taille_StkDgt is computed above, before either branch, because TestDeMAJ and the
            ' conversion both read it.
            No_FiDgt = FreeFile() ' Acquisition Numero FichDgt libre
            ' Record 1 is written so that a new file always holds at least one record of the full
            ' length.
            If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then 'L'idee est de provoquer
                FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary,
                  OpenAccess.Default, OpenShare.Default, Taille_StkDgt)
                ' Record 1OBL le Dgtion reste vide mais rend possible remplissage stk Dgt
                FilePut(No_FiDgt, StkDgt, 1)
                ' The same blank record goes into the list so that list and file start out alike.
                lstDgt.Add(StkDgt)
                FileClose(No_FiDgt)
            Else
                ' provoquer
                TestDeMAJ()
            End If
            ' Both branches end by loading from disk. Id_Dgt restarts at the first record.
            Lire_FiDgt()
            Id_Dgt = 0
        End Sub

        ''' <summary>
        ''' Nothing to release: each routine opens and closes its own file number.
        ''' </summary>
        Public Sub close()
            ' rien
        End Sub

    End Class

    ''' <summary>
    ''' Old-layout prestation entry: the name is padded or cut to 4 characters when written.
    ''' </summary>
    Public Structure Stk_OldPrs
        <VBFixedString(4)> Dim NomPrs As String
        Dim Requis As Integer
        ' stocké
        Public Sub Init(NouvNom As String)
            NomPrs = NouvNom.Trim(" ")
            Requis = 0
        End Sub
    End Structure 'Stk_OldPrs

    ''' <summary>
    ''' Current entry: the name takes 10 characters on disk, and Requis holds the count of this
    ''' prestation required in a block.
    ''' </summary>
    Public Structure Stk_Prs
        <VBFixedString(10)> Dim NomPrs As String
        Dim Requis As Integer
        ' stocké
        Public Sub Init(NouvNom As String)
            NomPrs = NouvNom.Trim(" ")
            Requis = 0
        End Sub
        ''' <summary>
        ''' Converts an old entry, trimming the padding left by the 4-character field.
        ''' </summary>
        Public Sub InitParOld(PrsOrig As Stk_OldPrs)
            NomPrs = PrsOrig.NomPrs.Trim(" ")
            Requis = PrsOrig.Requis
        End Sub
    End Structure 'Stk_Prs

    ''' <summary>
    ''' Old-layout requirement name, 4 characters on disk.
    ''' </summary>
    Public Structure Stk_OldReq
        <VBFixedString(4)> Dim NomReq As String
        ' stocké
        Public Sub Init(NouvNom As String)
            NomReq = NouvNom.Trim(" ")
        End Sub
    End Structure 'Stk_OldReq

    ''' <summary>
    ''' Current requirement name, 10 characters on disk.
    ''' </summary>
    Public Structure Stk_Req
        <VBFixedString(10)> Dim NomReq As String
        ' stocké
        Public Sub Init(NouvNom As String)
            NomReq = NouvNom.Trim(" ")
        End Sub
    End Structure 'Stk_Req

    ''' <summary>
    ''' Old-layout block. Its field order and sizes define how old records are read, so they must
    ''' stay as they are.
    ''' </summary>
    Public Structure Stk_OldGnt ' OldGrS
        ' un Bloc pour chaque créneau ex: 9(h),919(1/4h),998(1h)
        <VBFixedString(10)> Dim NomGnt As String
        ''' <summary>
        ''' VBFixedArray(19) gives bounds 0 to 19, which is 20 elements.
        ''' </summary>
        <VBFixedArray(19)> Dim VacPrs() As Stk_OldPrs
        <VBFixedArray(19)> Dim PrsReq() As Stk_OldReq
        Dim NbrDeReq As Integer
        '                                                                                             Modif des Req
        Dim FacultatiMin As Integer ' equivalent n/m permet AMZ dans realloc si ModAVoW=true
        Dim FacultatiMax As Integer
        Dim ModAVoW As Boolean ' Acces VoWriter  equivalent possibilité
        Dim ModYVoW As Boolean ' Yen aVoW        equivalent obligation délicate
        Dim IdLst As Integer      ' valable pour Bloc ET Gnt
        Public Sub Init(GNom As String)
            ReDim VacPrs(19)
            ReDim PrsReq(19)
            NomGnt = GNom.Trim(" ")
            NbrDeReq = 0
            ' prises
            For i = 0 To Klsvac.RangDerAct
                ' Slots 0 to RangDerAct take the active prestation names in Klsvac order.
                VacPrs(i) = New Stk_OldPrs
                VacPrs(i).Init(Klsvac.LstVak(Klsvac.IdAptDansLstVak(i)).NomVac)
                PrsReq(i) = New Stk_OldReq
                PrsReq(i).Init(NulReq.NomPrs)
            Next
            ' jusqua 19
            For i = Klsvac.RangDerAct + 1 To 19
                VacPrs(i) = New Stk_OldPrs
                VacPrs(i).Init("")
                PrsReq(i) = New Stk_OldReq
                PrsReq(i).Init(NulReq.NomPrs)
            Next
            ' Modification Req
            FacultatiMin = 1
            FacultatiMax = 1

            ModAVoW = False
            ModYVoW = False
        End Sub 'Init
    End Structure 'Stk_OldGnt

    Partial Public Structure Stk_Gnt ' GrS
        ' un Bloc pour chaque créneau ex: 9(h),919(1/4h),998(1h)
        <VBFixedString(10)> Dim NomGnt As String
        <VBFixedArray(19)> Dim VacPrs() As Stk_Prs ' On devrait pouvoir supprimer cette assignation
        <VBFixedArray(19)> Dim PrsReq() As Stk_Req
        Dim NbrDeReq As Integer
        Dim FacultatiMin As Integer ' equivalent n/m permet AMZ dans realloc si ModAVoW=true
        Dim FacultatiMax As Integer
        Dim ModAVoW As Boolean ' Acces VoWriter  equivalent possibilité
        Dim ModYVoW As Boolean ' Yen aVoW        equivalent obligation délicate
        Dim IdLst As Integer      ' valable pour Bloc ET Gnt
        ''' <summary>
        ''' Sets up a fresh block: named slots for the active prestations, blank slots after them,
        ''' every requirement set to NulReq.NomPrs, and a 1/1 range. IdLst is not set here.
        ''' </summary>
        Public Sub Init(GNom As String)
            ReDim VacPrs(19)
            ReDim PrsReq(19)
            NomGnt = GNom.Trim(" ")
            NbrDeReq = 0
            ' prises
            For i = 0 To Klsvac.RangDerAct
                ' The first loop assumes RangDerAct is at most 19; slot i names the prestation at
                ' active rank i.
                VacPrs(i) = New Stk_Prs
                VacPrs(i).Init(Klsvac.LstVak(Klsvac.IdAptDansLstVak(i)).NomVac)
                PrsReq(i) = New Stk_Req
                PrsReq(i).Init(NulReq.NomPrs)
            Next
            ' jusqua 19
            For i = Klsvac.RangDerAct + 1 To 19
                ' Slots past the last active prestation stay blank, so a blank name marks an
                ' unused slot.
                VacPrs(i) = New Stk_Prs
                VacPrs(i).Init("")
                PrsReq(i) = New Stk_Req
                PrsReq(i).Init(NulReq.NomPrs)
            Next
            ' Modification Req
            FacultatiMin = 1
            FacultatiMax = 1

            ModAVoW = False
            ModYVoW = False
        End Sub 'Init

        ''' <summary>
        ''' Copies an old block field by field, widening each slot name and requirement name to the
        ''' 10-character types.
        ''' </summary>
        Public Sub Init_ParOld(ByRef GntOrig As Stk_OldGnt)
            Dim i As Integer
            ReDim VacPrs(19)
            ReDim PrsReq(19)
            ' NomGnt is copied untrimmed; MisAuxNormes trims it later for block slots.
            NomGnt = GntOrig.NomGnt
            NbrDeReq = GntOrig.NbrDeReq
            IdLst = GntOrig.IdLst
            For i = 0 To 19
                VacPrs(i) = New Stk_Prs
                VacPrs(i).InitParOld(GntOrig.VacPrs(i))
                PrsReq(i) = New Stk_Req
                PrsReq(i).Init(GntOrig.PrsReq(i).NomReq)
            Next
            ' modif req
            FacultatiMin = GntOrig.FacultatiMin
            FacultatiMax = GntOrig.FacultatiMax

            ModAVoW = GntOrig.ModAVoW
            ModYVoW = GntOrig.ModYVoW
        End Sub 'Init_ParOld

        ''' <summary>
        ''' Index of the slot named UnVac, or -1.
        ''' </summary>
        Public Function IdFromVacPrs(UnVac As String) As Integer
            For i = 0 To VacPrs.Count - 1
                ' Blank slots hold "", so without the empty-name test a search for "" would return
                ' the first unused slot. With 3 active prestations that would be slot 3.
                If (String.Equals(VacPrs(i).NomPrs, UnVac.Trim(" "))) And
                  (Not (String.Equals("", UnVac.Trim(" ")))) Then
                    IdFromVacPrs = i
                    Exit Function
                End If
            Next
            IdFromVacPrs = -1
        End Function 'IdFromVacPrs

        ''' <summary>
        ''' Only the first NbrDeReq entries are live; later ones may have been cleared by MisEnReq.
        ''' </summary>
        Public Function PrsEstReq(PNom As String) As Boolean
            For i = 0 To NbrDeReq - 1
                If PNom.Trim(" ") = PrsReq(i).NomReq Then
                    Return True
                End If
            Next
            Return False
        End Function 'PrsEstReq

        ''' <summary>
        ''' Rebuilds PrsReq from the slot counts: each slot's name is repeated Requis times. With A
        ''' (Requis 2) and B (Requis 1) this gives A, A, B and NbrDeReq 3. The min/max range is then
        ''' clamped to the new count.
        ''' </summary>
        Public Sub MisEnReq()
            Dim RequisI As Integer
            ' mise en req & Manip param de fac
            NbrDeReq = 0
            ' Resets all 20 entries so that none from an earlier build stay past the new count.
            Array.Clear(PrsReq, 0, 20)
            For i = 0 To 19
                ' balayer_les slot de req
                RequisI = VacPrs(i).Requis
                ' A count of 0 or less adds nothing. The counts over all slots must total 20 or
                ' less to fit PrsReq.
                For j = 1 To RequisI
                    PrsReq(NbrDeReq).Init(VacPrs(i).NomPrs)
                    NbrDeReq += 1
                Next
            Next
            ' modif param de fac
            If NbrDeReq = 1 Then
                ' A single requirement gets the range 0 to 1.
                FacultatiMin = 0
                FacultatiMax = 1
            Else
                ' Both bounds are capped at the count and the minimum at the maximum. For example,
                ' Min 3, Max 5 and a count of 2 become 2/2; a count of 0 gives 0/0.
                If FacultatiMin > NbrDeReq Then
                    FacultatiMin = NbrDeReq
                End If
                If FacultatiMax > NbrDeReq Then
                    FacultatiMax = NbrDeReq
                End If
                If FacultatiMin > FacultatiMax Then
                    FacultatiMin = FacultatiMax
                End If
            End If
            ' crado
            If NbrDeReq = 0 Then
                ' With no requirement both mode flags are cleared.
                ModAVoW = False
                ModYVoW = False
            End If

        End Sub 'MisEnReq

        ''' <summary>
        ''' Unlike IdFromVacPrs, an empty name returns True as soon as any slot is blank.
        ''' </summary>
        Public Function PrsExiste(VNom As String) As Boolean
            For Each UnPrs In VacPrs
                If String.Equals(UnPrs.NomPrs, VNom.Trim(" ")) Then Return True
            Next
            Return False
        End Function 'PrsExiste

        ''' <summary>
        ''' Plausibility check of a block read from disk: every slot name must fit in StKGntLetMax
        ''' characters and every count must be at most 100.
        ''' </summary>
        Public Function ValidStruc() As Boolean
            For i = 0 To 19 ' remplacé 30 16 par 20
                With VacPrs(i)
                    If .NomPrs.Length > StKGntLetMax Then Return False
                    If Not (IsNumeric(.Requis)) Then Return False
                    If .Requis > 100 Then Return False
                End With
            Next
            Return True
        End Function 'ValidStruc

    End Structure 'Stk_Gnt

    Partial Public Class Kls_gnt
        ''' <summary>
        ''' Blocks in file order; list index and record ordinal match.
        ''' </summary>
        Public lstGnt As List(Of Stk_Gnt)
        Public ModeLst As List(Of Stk_Gnt)
        Public Id_Gnt As Integer
        Public OldFormPosX As Integer
        Public OldFormPosY As Integer
        ''' <summary>
        ''' Record length used to compute every byte offset in the Gnt files.
        ''' </summary>
        Private Taille_StkGnt As Integer
        Private No_FiGnt As Integer
        ''' <summary>
        ''' Start minutes of the morning and afternoon hours, used by MinutPrimGnt.
        ''' </summary>
        Public MnsDebAM As Integer
        Public MnsDebPM As Integer
        Public Nom_FiGnt As String

        ''' <summary>
        ''' Length of the longest block name, capped at 5. An empty list gives 0.
        ''' </summary>
        Public Function MaxGntLength() As Integer
            MaxGntLength = 0
            For i = 0 To lstGnt.Count - 1
                If lstGnt(i).NomGnt.Length > MaxGntLength Then
                    MaxGntLength = lstGnt(i).NomGnt.Length
                End If
            Next
            If MaxGntLength > 5 Then MaxGntLength = 5
        End Function 'MaxGntLength

        ''' <summary>
        ''' True for ids in [PremKren, DernKren) or in [HrsParBloc, lstGnt.Count). For example, with
        ''' PremKren 7, DernKren 20 and HrsParBloc 24, ids 7 to 19 and 24 up to the list end
        ''' qualify.
        ''' </summary>
        Public Function Est_IdUtil(Id As Integer) As Boolean
            Return ((Id >= PremKren) And (Id < DernKren)) Or
              ((Id >= HrsParBloc) And (Id < lstGnt.Count))
        End Function

        ''' <summary>
        ''' Highest index below DernKren or at least HrsParBloc; PremKren is not checked. Returns 0
        ''' for an empty list.
        ''' </summary>
        Public Function Est_LastidUtil() As Integer
            Est_LastidUtil = 0
            For i = 0 To lstGnt.Count - 1
                If ((i < DernKren) Or (i >= HrsParBloc)) Then
                    Est_LastidUtil = i
                End If
            Next
        End Function

        ''' <summary>
        ''' Out-of-range ranks above the list fall back to 0. A negative rank is returned unchanged.
        ''' </summary>
        Public Function IdGntParRang(Rang As Integer) As Integer
            If Rang > lstGnt.Count - 1 Then Return 0
            Return Rang
        End Function

        ''' <summary>
        ''' Stk_Gnt is a structure, so the caller gets a copy. An unknown name gives a default block
        ''' whose arrays are not allocated.
        ''' </summary>
        Private Function RefGntParNom(GNom As String) As Stk_Gnt
            ' renvoi un gnt par son nom
            For i = 0 To lstGnt.Count - 1
                If String.Equals(lstGnt(i).NomGnt, GNom.Trim(" ")) Then
                    Return lstGnt(i)
                End If
            Next
            ' gnt non trouvé
            Return New Stk_Gnt
        End Function
        Private Shared Function PrsExisteDansLstVak(Prs As Stk_Prs) As Boolean
            With Klsvac
                ' The loop starts at 1, so entry 0 of LstVak is never matched.
                For i = 1 To .LstVak.Count() - 1
                    If (String.Equals(Prs.NomPrs.Trim(" "), .LstVak(i).NomVac.Trim(" "))) Then
                        Return True
                    End If
                Next
            End With
            Return False
        End Function
        ''' <summary>
        ''' Reports whether any block requires NomVac. On the first match it shows a dialog naming
        ''' that block and returns True.
        ''' </summary>
        Public Function EstVacRequise(NomVac As String) As Boolean
            For i = 0 To lstGnt.Count - 1
                For j = 0 To Klsvac.RangDerAct
                    ' Boolean And Integer is bitwise here: True (-1) And Requis gives Requis, so
                    ' the test passes when the name matches and Requis is not 0.
                    If (String.Equals(lstGnt(i).VacPrs(j).NomPrs, NomVac.Trim(" ")) And lstGnt(i).VacPrs(j).Requis) Then
                        MonDial_Ok(ClsGNT_Désactiv_Cancelled_Txt, "[ " & NomVac.Trim(" ") & " ]" & ClsGNT_Est_une_vac_req_Txt & "{ " & lstGnt(i).NomGnt.Trim(" ") & " } .", "", Ico_Finger)
                        Return True
                    End If
                Next
            Next
            Return False
        End Function 'EstVacRequise

        ''' <summary>
        ''' Position of the block named Gnom in lstGnt, or -1.
        ''' </summary>
        Public Function Index_LstGnt(Gnom As String) As Integer
            For i = 0 To lstGnt.Count - 1
                If String.Equals(lstGnt(i).NomGnt, Gnom.Trim(" ")) Then
                    Return i
                End If
            Next
            Return -1
        End Function 'Index_LstGnt

        ''' <summary>
        ''' No empty-name guard here, so "" returns the first blank slot.
        ''' </summary>
        Public Function IdFromVacPrs(UnVac As String, ByRef RefGnt As Stk_Gnt) As Integer
            For i = 0 To RefGnt.VacPrs.Count - 1
                If String.Equals(RefGnt.VacPrs(i).NomPrs, UnVac.Trim(" ")) Then
                    Return i
                End If
            Next
            Return -1
        End Function 'IdFromVacPrs

        ''' <summary>
        ''' Renames OldNom to NewNom in every slot and in every requirement entry, comparing trimmed
        ''' names.
        ''' </summary>
        Public Sub RenomVacPrs(ByRef EltGnt As Stk_Gnt, OldNom As String, NewNom As String)
            For i = 0 To 19
                If String.Equals(EltGnt.VacPrs(i).NomPrs.Trim(" "), OldNom.Trim(" ")) Then
                    EltGnt.VacPrs(i).NomPrs = NewNom.Trim(" ")
                End If
                If String.Equals(EltGnt.PrsReq(i).NomReq.Trim(" "), OldNom.Trim(" ")) Then
                    EltGnt.PrsReq(i).NomReq = NewNom.Trim(" ")
                End If
            Next
        End Sub 'RenomVacPrs

        ''' <summary>
        ''' Applies the rename to each record of each Extens_FiTng file, then reloads the list.
        ''' Errors are shown and the remaining files are skipped.
        ''' </summary>
        Public Sub RenomAllVakPrs(OldNom As String, NewNom As String)
            Dim StkGntRef As Stk_Gnt
            StkGntRef = New Stk_Gnt
            Dim lstFicGnt As New List(Of String)
            Dim No_FiGntRef As Integer

            Try
                ' No SearchOption is given, so only the top folder of Rep_RePlan is scanned.
                For Each path As String In Directory.GetFiles(
                  Rep_RePlan, "*" & Extens_FiTng)
                    lstFicGnt.Add(path)
                Next
                For Each FichGntName As String In lstFicGnt
                    No_FiGntRef = FreeFile() ' Acquisition Numero FichGnt libre
                    FileOpen(No_FiGntRef, FichGntName, OpenMode.Binary,
                       OpenAccess.Default, OpenShare.Default, Taille_StkGnt)
                    ' Open fichier du Gntion en cours en tant que Tfichier
                    For i = 1 To CInt(FileLen(FichGntName) / Taille_StkGnt)
                        ' Byte offset 1 + (i - 1) × Taille_StkGnt; the record is rewritten at the
                        ' same place.
                        FileGet(No_FiGntRef, StkGntRef, 1 + ((i - 1) * Taille_StkGnt))
                        RenomVacPrs(StkGntRef, OldNom, NewNom)
                        FilePut(No_FiGntRef, StkGntRef, 1 + ((i - 1) * Taille_StkGnt))
                    Next
                    FileClose(No_FiGntRef)
                Next
            Catch ex As Exception
                ' The file number is closed only if one was taken; a file already processed keeps
                ' its renamed records.
                If No_FiGntRef > 0 Then FileClose(No_FiGntRef)
                MsgBox(ex.ToString)
            End Try
            ' Reload so that lstGnt matches the files.
            Lire_FiGnt()

        End Sub 'RenomAllVakPrs

        ''' <summary>
        ''' Rebuilds the slots to follow Klsvac's active order. Existing slots keep their counts,
        ''' new prestations get a blank count, and others are dropped. Active B, C on a block
        ''' holding A(1), B(2) gives B(2), C(0), then blanks, and requirements B, B.
        ''' </summary>
        Public Sub Prs_Synchronisation(ByRef RefGnt As Stk_Gnt)
            'une bonne purge ne nuit pas!!!!
            ' balayage de la liste des Prestations
            Dim NewLstVak As List(Of Stk_Prs)
            NewLstVak = New List(Of Stk_Prs)

            NewLstVak.Clear()
            Dim NewPrs As Integer
            With Klsvac
                For N = 0 To .RangDerAct
                    ' Looks up the existing slot for the prestation at active rank N.
                    NewPrs = IdFromVacPrs(.LstVak(.IdAptDansLstVak(N)).NomVac, RefGnt)
                    If NewPrs >= 0 Then
                        NewLstVak.Add(RefGnt.VacPrs(NewPrs))
                    Else
                        ' A prestation not yet in the block gets a slot with count 0.
                        Dim Rectif As New Stk_Prs
                        Rectif.Init(.LstVak(.IdAptDansLstVak(N)).NomVac)
                        NewLstVak.Add(Rectif)
                    End If
                Next
            End With

            'c'est net
            NewLstVak.CopyTo(RefGnt.VacPrs)

            ' CopyTo overwrites slots 0 to Count - 1; the rest are blanked so no dropped
            ' prestation remains.
            For VacGnt = NewLstVak.Count To 19
                RefGnt.VacPrs(VacGnt).Init("")
            Next
            ' Requirements are rebuilt because slot positions may have moved.
            RefGnt.MisEnReq()
            'Par prudence sur la réaffectation des numéros de requis
        End Sub 'Prs_Synchronisation

        ''' <summary>
        ''' Minute suffix for hour ids: below 13 uses MnsDebAM, otherwise MnsDebPM. Values 1 to 59
        ''' give ":" plus the number unpadded (30 gives ":30", 5 gives ":5"); anything else gives
        ''' ":00".
        ''' </summary>
        Public Function MinutPrimGnt(IdG As Integer) As String
            If IdG < 13 Then
                If (MnsDebAM > 0) And (MnsDebAM < 60) Then
                    Return ":" & MnsDebAM.ToString
                Else
                    Return ":00"
                End If
            Else
                If (MnsDebPM > 0) And (MnsDebPM < 60) Then
                    Return ":" & MnsDebPM.ToString
                Else
                    Return ":00"
                End If
            End If
        End Function

        ''' <summary>
        ''' Sets IdLst. Hour blocks are renamed from their id, so id 9 with MnsDebAM 15 gives "9:15"
        ''' and id 14 with MnsDebPM 0 gives "14:00"; other blocks keep their trimmed name. All slot
        ''' names are trimmed.
        ''' </summary>
        Public Sub MisAuxNormes(ByRef RefGnt As Stk_Gnt, IdL As Integer)
            ' pour les records actifs
            RefGnt.IdLst = IdL
            If RefGnt.IdLst < HrsParBloc Then
                ' Heures pleines
                RefGnt.NomGnt = RefGnt.IdLst.ToString & MinutPrimGnt(RefGnt.IdLst)
            Else
                ' Créneaux
                RefGnt.NomGnt = RefGnt.NomGnt.Trim(" ")
            End If
            For i = 0 To 19
                RefGnt.VacPrs(i).NomPrs = RefGnt.VacPrs(i).NomPrs.Trim(" ")
            Next
        End Sub 'MisAuxNormes

        ''' <summary>
        ''' Stores NdR in the Requis of slot 19.
        ''' </summary>
        Public Sub InitNrbDeReq(ByRef RefGnt As Stk_Gnt, NdR As Integer)
            RefGnt.VacPrs(19).Requis = NdR
        End Sub 'InitNrbDeReq

        ''' <summary>
        ''' Stores Mns through InitNrbDeReq in lstGnt(IdGnt) and rewrites that block's record in the
        ''' file. No_FiGnt must already hold a free file number.
        ''' </summary>
        Public Sub InitMinutPrim(IdGnt As Integer, Mns As Integer)
            ' rien ne sert d'utiliser un stk temporaire, plus simple de faire des put et des get dans le fichier
            Dim AdRec As Integer
            Dim NdRGnt As Integer

            AdRec = 1 ' Adresse du premier record
            Dim StkGntRef As New Stk_Gnt
            ' positionnement de AdRec sur le record en cours
            FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary,
                      OpenAccess.Default, OpenShare.Default, Taille_StkGnt)
            ' Compte total de records
            NdRGnt = CInt(FileLen(Nom_FiGnt) / Taille_StkGnt)
            ' Positionnement
            For i = 1 To NdRGnt
                ' Record IdGnt sits at byte 1 + IdGnt × Taille_StkGnt; with IdGnt 2 and a length
                ' of 1000 that is 2001. An id past the last record writes nothing.
                If IdGnt = (i - 1) Then
                    ' Modif de l'entite dans la liste du Gntion
                    InitNrbDeReq(lstGnt(IdGnt), Mns)
                    ' The list item is passed ByRef, so it is updated before being written.
                    FilePut(No_FiGnt, lstGnt(IdGnt), AdRec)
                    Exit For
                End If
                AdRec = AdRec + Taille_StkGnt
            Next
            FileClose(No_FiGnt)
        End Sub

        ''' <summary>
        ''' Same naming as MisAuxNormes, but slot names are left untrimmed.
        ''' </summary>
        Private Sub MisAuxPrimes(ByRef RefGnt As Stk_Gnt, IdL As Integer)
            ' pour les records actifs
            RefGnt.IdLst = IdL
            If RefGnt.IdLst < HrsParBloc Then
                ' Heures pleines
                RefGnt.NomGnt = RefGnt.IdLst.ToString & MinutPrimGnt(RefGnt.IdLst)
            Else
                ' Créneaux
                RefGnt.NomGnt = RefGnt.NomGnt.Trim(" ")
            End If
        End Sub 'MisAuxPrimes

    End Class

End Module
