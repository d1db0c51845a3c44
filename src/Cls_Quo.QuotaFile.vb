' Keeps a quota list in step with the vacation list in ClsVac.lstVac and stores it on disk as
' fixed-size binary records, one Stc_Quo per vacation, in the same order and under the same name.
' The Cls_Quo constructor works out the record stride and builds the file from the vacations if it
' is missing. It then reads the file back and rebuilds it whenever names or order no longer match
' the vacations. Full rewrites go to a temporary file in RepDeSession that then replaces the quota
' file, while single-record saves and old-format conversion write in place. The old structures
' (Stc_OldQuo, Stc_OldVac) only serve to read earlier layouts and copy them field by field into
' the current ones.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Runtime.InteropServices

Partial Module OBase
    Partial Public Structure Stc_Ban
        ''' <summary>
        ''' Sizes AJmoins to five elements (indices 0 to 4); only index 2 receives the given name
        ''' and the other four get the placeholder "...".
        ''' </summary>
        Sub Init(ByVal Vnom As String)
            ReDim AJmoins(4)
            AJmoins(2).Init(Vnom)
            For i As Integer = 0 To 4
                If i <> 2 Then AJmoins(i).Init("...")
            Next i
        End Sub
        ''' <summary>
        ''' Copies CteVac from each of the five old elements, so BanOrig.AJmoins must hold at least
        ''' five entries or the loop throws.
        ''' </summary>
        Sub Init_ParOldBan(ByRef BanOrig As Stc_OldBan)
            ReDim AJmoins(4)
            For i As Integer = 0 To 4
                AJmoins(i).Init(BanOrig.AJmoins(i).CteVac)
            Next i
        End Sub
    End Structure

    Public Structure Stc_Mhr
        Dim hr As Integer
        Dim mn As Integer
        Sub init(ByVal h As Integer, ByVal m As Integer)
            hr = h
            mn = m
        End Sub
        ''' <summary>
        ''' Splits a count of minutes with integer division and Mod, e.g. 135 gives hr 2 and mn 15;
        ''' for negative input both parts keep the sign, so -75 gives hr -1 and mn -15.
        ''' </summary>
        Sub InitParMns(ByVal mns As Integer)
            hr = mns \ 60
            mn = mns Mod 60
        End Sub
    End Structure

    ''' <summary>
    ''' Same field layout as Stc_Quo, used only to read records of the older file format; Init
    ''' allocates the arrays but leaves every value at zero.
    ''' </summary>
    Public Structure Stc_OldQuo
        <VBFixedString(10)> Dim NomQuo As String
        Dim IdLst As Integer
        <VBFixedArray(99)> Dim QuotaMin() As Integer
        <VBFixedArray(99)> Dim QuotaMax() As Integer
        Sub Init(ByVal QNom As String)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = QNom.Trim(" "c)
        End Sub
    End Structure
    ''' <summary>
    ''' A quota record: a name padded to ten characters when written with FilePut, a list position,
    ''' and two arrays of 100 integers (indices 0 to 99) of minimum and maximum values.
    ''' </summary>
    Public Structure Stc_Quo
        <VBFixedString(10)> Dim NomQuo As String
        Dim IdLst As Integer
        <VBFixedArray(99)> Dim QuotaMin() As Integer
        <VBFixedArray(99)> Dim QuotaMax() As Integer
        ''' <summary>
        ''' Every minimum starts at 0 and every maximum at 1; IdLst is left as it was.
        ''' </summary>
        Sub Init(ByVal QNom As String)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = QNom.Trim(" "c)
            For i As Integer = 0 To 99
                QuotaMin(i) = 0
                QuotaMax(i) = 1
            Next i
        End Sub
        ''' <summary>
        ''' Takes name and IdLst from the vacation, so a fresh quota carries the trimmed vacation
        ''' name that Actu_FiQuo and Compatible later match against.
        ''' </summary>
        Sub Init_ParVac(ByVal StcVac As Stc_Vac)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = StcVac.NomVac.Trim(" "c)
            IdLst = StcVac.IdVac
            For i As Integer = 0 To 99
                QuotaMin(i) = 0
                QuotaMax(i) = 1
            Next i
        End Sub
        ''' <summary>
        ''' A fixed-length name read back from the file is padded with spaces; the search methods
        ''' trim only their argument, so list entries must pass through here before they can match.
        ''' </summary>
        Sub AuxNormes()
            Me.NomQuo = Me.NomQuo.Trim(" "c)
        End Sub
        ''' <summary>
        ''' Fills freshly allocated arrays element by element, so the new record shares no array
        ''' with QuoOrig; the name is copied untrimmed.
        ''' </summary>
        Sub Init_ParOld(ByRef QuoOrig As Stc_OldQuo)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = QuoOrig.NomQuo
            IdLst = QuoOrig.IdLst
            For i As Integer = 0 To 99
                QuotaMin(i) = QuoOrig.QuotaMin(i)
                QuotaMax(i) = QuoOrig.QuotaMax(i)
            Next i
        End Sub
    End Structure

    Public Class Cls_Quo
        Public LstQuo As New List(Of Stc_Quo) 'liste des quotas calquée sur celle des vacations existantes
        ''' <summary>
        ''' Holds CInt(Mode), so True is stored as -1 and False as 0; it selects the file extension
        ''' in New and MAJ_ParOldQuo.
        ''' </summary>
        Private Moddal As Integer 'entier pour booléen : valeur -1 si Mode vrai, valeur 0 sinon
        Private No_FiQuo As Integer 'no de fichier du présent fichier de quotas
        ''' <summary>
        ''' Byte stride of one record in every quota file opened here; set once in New and used to
        ''' turn a record index into a 1-based byte position.
        ''' </summary>
        Private Taille_StcQuo As Integer
        Public Nom_FiQuo As String

        ''' <summary>
        ''' Linear search with an exact, case-sensitive comparison against the trimmed argument;
        ''' returns the first matching index, or -1 for an empty list or no match.
        ''' </summary>
        Public Function IdQuoParNom(ByVal QNom As String) As Integer
            For iq As Integer = 0 To LstQuo.Count - 1
                If LstQuo(iq).NomQuo = QNom.Trim(" "c) Then Return iq
            Next iq
            Return -1
        End Function
        ''' <summary>
        ''' Returns a copy of the matching structure; with no match it returns a default Stc_Quo
        ''' whose arrays are Nothing.
        ''' </summary>
        Private Function RefQuoParNom(ByVal QNom As String) As Stc_Quo
            For i1 As Integer = 0 To LstQuo.Count - 1
                If LstQuo(i1).NomQuo = QNom.Trim(" "c) Then Return LstQuo(i1)
            Next i1
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search and same -1 result as IdQuoParNom.
        ''' </summary>
        Public Function Index_Lst(ByVal QNom As String) As Integer 'fonction de commodité
            For i0 As Integer = 0 To LstQuo.Count - 1
                If LstQuo(i0).NomQuo = QNom.Trim(" "c) Then Return i0
            Next i0
            Return -1
        End Function
        ''' <summary>
        ''' Rebuilds LstQuo in the order of ClsVac.lstVac: a quota whose name matches a vacation
        ''' keeps its values, a vacation without one gets a default quota, and quotas with no
        ''' vacation are dropped.
        ''' </summary>
        Public Sub Actu_FiQuo() 'Remplacement de la liste complète du fichier par le contenu de lstQuo calqué sur lstVac
            Dim Vk As Integer = 1
            Dim StcQ As New Stc_Quo
            Dim Nom_FiQuoTmp As String = RepDeSession & "FicQuo.tmp"
            Dim n_FiQuoTmp As Integer = FreeFile()
            FileOpen(n_FiQuoTmp, Nom_FiQuoTmp, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcQuo)
            ' A snapshot is needed because LstQuo is cleared next while the loop still looks up
            ' the old entries.
            Dim AncLstQuo As New List(Of Stc_Quo)(LstQuo)
            LstQuo.Clear()
            Dim Vi As Integer
            For Vj As Integer = 0 To ClsVac.lstVac.Count - 1
                Dim NomV As String = ClsVac.lstVac(Vj).NomVac.Trim(" "c)
                ' The stored NomQuo is compared untrimmed with the trimmed vacation name, so only
                ' an exact match reuses the old quota.
                Vi = AncLstQuo.FindIndex(Function(q) String.Equals(q.NomQuo, NomV))
                If Vi > -1 Then
                    ' The reused record keeps its minimum and maximum arrays but takes its new
                    ' position, e.g. a quota that was third but whose vacation is now second gets
                    ' IdLst 1.
                    StcQ = AncLstQuo(Vi)  'StcQuo a même nom dans lstQuo et dans lstVac
                    StcQ.IdLst = Vj
                Else
                    ' StcQ is reused across iterations; Init_ParVac allocates new arrays and
                    ' resets name, IdLst and all quota values, so nothing carries over from the
                    ' previous vacation.
                    StcQ.Init_ParVac(ClsVac.lstVac(Vj))   'StcQuo du nom de la nouvelle Vacation
                End If
                LstQuo.Add(StcQ)
                ' Vk is the 1-based byte position, so vacation Vj is written at 1 + Vj *
                ' Taille_StcQuo.
                FilePut(n_FiQuoTmp, StcQ, Vk)
                Vk = Vk + Taille_StcQuo
            Next Vj
            FileClose(n_FiQuoTmp)

            ' RenameFile fails when the target name exists, so the old file goes first; RenameFile
            ' keeps the temporary file's folder, which matches Nom_FiQuo because New builds that
            ' path from RepDeSession too.
            If My.Computer.FileSystem.FileExists(Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Nom_FiQuo)
            My.Computer.FileSystem.RenameFile(Nom_FiQuoTmp, System.IO.Path.GetFileName(Nom_FiQuo))
        End Sub
        ''' <summary>
        ''' Saves one record on disk: every record whose trimmed name equals RefQuo's is overwritten
        ''' in place, and RefQuo is appended if none matches; LstQuo itself is not touched, and
        ''' AuxNormes trims the caller's variable through ByRef.
        ''' </summary>
        Public Sub Enreg_EltQuo(ByRef RefQuo As Stc_Quo) 'Enregistrement sur le disque d'un seul élément de la liste de quotas
            Dim V_a As Integer = 1
            Dim StcQ As New Stc_Quo
            No_FiQuo = FreeFile()
            FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcQuo)
            Dim Trouv As Boolean = False
            RefQuo.AuxNormes()
            ' Record count is the file length divided by the stride, rounded by CInt; an empty
            ' file gives zero and leads straight to the append.
            Dim NbEnrg As Integer = CInt(FileLen(Nom_FiQuo) / Taille_StcQuo)
            For k As Integer = 1 To NbEnrg
                FileGet(No_FiQuo, StcQ, 1 + (k - 1) * Taille_StcQuo)
                If StcQ.NomQuo.Trim(" "c) = RefQuo.NomQuo Then
                    ' V_a advances with k and equals the read position, so the write lands on the
                    ' record just read; duplicate names are all overwritten.
                    FilePut(No_FiQuo, RefQuo, V_a)  'véritable enregistrement de refQuo
                    Trouv = True
                End If
                V_a = V_a + Taille_StcQuo
            Next k
            ' After the loop V_a is 1 + NbEnrg * Taille_StcQuo, the byte just past the last
            ' record.
            If Trouv = False Then FilePut(No_FiQuo, RefQuo, V_a)  'ajout de refQuo en fin de fichier
            FileClose(No_FiQuo)
        End Sub
        ''' <summary>
        ''' True when a list entry's name equals the trimmed name of RefStcQ; the list side is not
        ''' trimmed here.
        ''' </summary>
        Public Function ExisteDansLstQuo(ByRef RefStcQ As Stc_Quo) As Boolean
            For Each StcQ As Stc_Quo In Me.LstQuo
                With StcQ
                    If String.Equals(.NomQuo, RefStcQ.NomQuo.Trim(" "c)) Then Return True
                End With
            Next StcQ
            Return False
        End Function
        ''' <summary>
        ''' Same membership test by name string, used to reject a rename onto a name already in the
        ''' list.
        ''' </summary>
        Public Function Exist_ParNom(ByVal NewNomQuo As String) As Boolean  'contrôle d'unicité pour renommage
            For Each qu As Stc_Quo In LstQuo
                If qu.NomQuo = NewNomQuo.Trim(" "c) Then Return True
            Next qu
            Return False
        End Function
        ''' <summary>
        ''' Another search by exact trimmed name, returning the position or -1.
        ''' </summary>
        Public Function Rang_DansLst(ByVal QNom As String) As Integer
            With Me
                For Rdl As Integer = 0 To .LstQuo.Count - 1
                    If String.Equals(.LstQuo.Item(Rdl).NomQuo, QNom.Trim(" "c)) Then
                        Return Rdl
                    End If
                Next Rdl
            End With
            Return -1
        End Function
        ''' <summary>
        ''' The result is a copy, so changing its name or IdLst does not reach the list, although
        ''' its arrays are the same array objects as the list element's; with no match a default
        ''' Stc_Quo is returned.
        ''' </summary>
        Public Function RefQuo(ByVal QNom As String) As Stc_Quo   'La Function RefQuo fournit la référence de l'élément de lstQuo caractérisé par QNom
            With Me
                For Each QuoDeListe As Stc_Quo In .LstQuo
                    With QuoDeListe
                        If String.Equals(.NomQuo, QNom.Trim(" "c)) Then
                            Return QuoDeListe
                        End If
                    End With
                Next QuoDeListe
            End With
            Return Nothing
        End Function
        ''' <summary>
        ''' Trims each name, stores it back into the list, writes all records contiguously to the
        ''' temporary file, then replaces Nom_FiQuo; DeleteFile is called without a check, so the
        ''' quota file must exist.
        ''' </summary>
        Public Sub Enreg_FiQuo()    'Enregistrement sur disque de la lstQuo complète
            Dim Vk As Integer = 1
            Dim n_FiQuoTmp As Integer
            Dim Nom_FiQuoTmp As String = RepDeSession & "FicQuo.tmp"
            n_FiQuoTmp = FreeFile()
            FileOpen(n_FiQuoTmp, Nom_FiQuoTmp, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcQuo)
            For k As Integer = 0 To LstQuo.Count - 1
                ' Stc_Quo is a structure: the trimmed copy is stored back into the list.
                Dim StcQk As Stc_Quo = LstQuo(k)
                StcQk.AuxNormes()
                LstQuo(k) = StcQk
                FilePut(n_FiQuoTmp, StcQk, Vk)
                Vk = Vk + Taille_StcQuo
            Next k
            FileClose(n_FiQuoTmp)
            My.Computer.FileSystem.DeleteFile(Nom_FiQuo)
            My.Computer.FileSystem.RenameFile(Nom_FiQuoTmp, System.IO.Path.GetFileName(Nom_FiQuo))
        End Sub

        ''' <summary>
        ''' Converts an older quota file of the same base name in Rep_RePlan, choosing the extension
        ''' through Moddal, into the current record layout inside Nom_FiQuo.
        ''' </summary>
        Public Sub MAJ_ParOldQuo() 'Conversion des vieux formats
            Dim Nom_OldFiQuo As String
            If Moddal <> 0 Then Nom_OldFiQuo = Rep_RePlan & System.IO.Path.GetFileNameWithoutExtension(Nom_FiQuo) & Extens_FiQta Else Nom_OldFiQuo = Rep_RePlan & System.IO.Path.GetFileNameWithoutExtension(Nom_FiQuo) & Extens_FiQty
            If My.Computer.FileSystem.FileExists(Nom_OldFiQuo) Then
                Dim n_OFiQuo As Integer
                Try
                    Dim OldStcQ As New Stc_OldQuo
                    OldStcQ.Init("...")
                    Dim NbExt As Integer
                    Dim UnEntier As Integer = 0
                    ' Stride of an old record, computed the same way as Taille_StcQuo in New.
                    NbExt = Len(OldStcQ) + (2 * 99) * Len(UnEntier)
                    Dim VStcQuo As New Stc_Quo
                    ' Runs once before the loop so VStcQuo has allocated arrays before the first
                    ' write.
                    VStcQuo.Init_ParOld(OldStcQ)
                    ' The old file is renamed before conversion so it is not found again under its
                    ' own name. If conversion throws, the _old file gets its name back.
                    My.Computer.FileSystem.RenameFile(Nom_OldFiQuo, System.IO.Path.GetFileName(Nom_OldFiQuo) & "_old")
                    Nom_OldFiQuo = Nom_OldFiQuo & "_old"
                    ' Uses whatever number No_FiQuo last received from FreeFile; record k is
                    ' written at the same index it was read from, so the first NbEnrg records of
                    ' the current file are replaced and any later ones stay.
                    FileOpen(Me.No_FiQuo, Me.Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Me.Taille_StcQuo)
                    ' FreeFile is called after the first open so it returns a different number.
                    n_OFiQuo = FreeFile()
                    FileOpen(n_OFiQuo, Nom_OldFiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, NbExt)
                    Dim NbEnrg As Integer = CInt(FileLen(Nom_OldFiQuo) / NbExt)
                    For k As Integer = 1 To NbEnrg
                        FileGet(n_OFiQuo, OldStcQ, 1 + (k - 1) * NbExt)
                        VStcQuo.Init_ParOld(OldStcQ)
                        FilePut(Me.No_FiQuo, VStcQuo, 1 + (k - 1) * (Me.Taille_StcQuo))
                    Next k
                    FileClose(Me.No_FiQuo)
                    FileClose(n_OFiQuo)
                    My.Computer.FileSystem.DeleteFile(Nom_OldFiQuo)
                Catch ex As Exception
                    FileClose(Me.No_FiQuo)
                    ' n_OFiQuo stays 0 until FreeFile is called, so 0 means the old file was never
                    ' opened.
                    If n_OFiQuo <> 0 Then FileClose(n_OFiQuo)
                    ' Strips the four-character "_old" suffix, e.g. "name_old" becomes "name", so
                    ' the next call finds the old file again and can retry the conversion.
                    If Nom_OldFiQuo.EndsWith("_old") AndAlso My.Computer.FileSystem.FileExists(Nom_OldFiQuo) Then
                        My.Computer.FileSystem.RenameFile(Nom_OldFiQuo, System.IO.Path.GetFileName(Nom_OldFiQuo.Substring(0, Nom_OldFiQuo.Length - 4)))
                    End If
                    MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbNewLine & vbNewLine & Nom_FiQuo, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Compares counts first, then each name at the same index, both untrimmed and exact; two
        ''' empty lists count as compatible.
        ''' </summary>
        Public Function Compatible() As Boolean
            'vérifie que les noms de quotas sont tous identiques et ordonnés comme les noms de vacations
            If LstQuo.Count <> ClsVac.lstVac.Count Then Return False
            For k As Integer = 0 To LstQuo.Count - 1
                If LstQuo(k).NomQuo <> ClsVac.lstVac(k).NomVac Then Return False
            Next k
            Return True
        End Function
        ''' <summary>
        ''' Replaces LstQuo with every record in the file, renumbering IdLst by position (record k
        ''' gets k - 1) and trimming each name; a failure shows a message, deletes the file and ends
        ''' the program.
        ''' </summary>
        Public Sub Lire_FiQuo()   'Lecture sur disque de la lstQuo complète
            Dim StcQ As New Stc_Quo
            LstQuo.Clear()
            Try
                No_FiQuo = FreeFile()
                FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcQuo)
                Dim NbEnrg As Integer = CInt(FileLen(Nom_FiQuo) / Taille_StcQuo)
                For k As Integer = 1 To NbEnrg
                    ' FileGet refills StcQ on each pass, and Add stores a copy of the structure in
                    ' the list.
                    FileGet(No_FiQuo, StcQ, 1 + (k - 1) * Taille_StcQuo)
                    StcQ.IdLst = k - 1
                    StcQ.AuxNormes()
                    LstQuo.Add(StcQ)
                Next k
                FileClose(No_FiQuo)
            Catch ex As Exception
                MessageBox.Show(Anomalie_Echec_ouverture_Txt & Nom_FiQuo & vbNewLine & vbNewLine & Anomalie_Veuillez_relancer_Txt & vbNewLine & vbNewLine & Anomalie_Remplacement_Fichier_Txt, "Planificotron  ☂", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                FileClose(No_FiQuo)     'ferme le fichier
                ' With the file gone, the next start makes New rebuild it from the vacations.
                If My.Computer.FileSystem.FileExists(Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Nom_FiQuo)    'détruit le fichier
                ' End stops the application at once, so nothing after this call runs.
                DirectClose = True 'sortie forcée de l'application
                End
            End Try
        End Sub
        ''' <summary>
        ''' Order matters: the file name and stride must be set before any file access, the file
        ''' created if missing, then read, then rebuilt by Actu_FiQuo if it does not match;
        ''' ClsVac.lstVac must already be loaded.
        ''' </summary>
        Public Sub New(ByVal NomFic As String, ByVal Mode As Boolean)
            Moddal = CInt(Mode)
            If Moddal <> 0 Then
                Nom_FiQuo = RepDeSession & NomFic.Trim(" "c) & Extens_FiQta
            Else
                Nom_FiQuo = RepDeSession & NomFic.Trim(" "c) & Extens_FiQty
            End If
            Dim UnEntier As Integer = 0
            Dim StcQuo As New Stc_Quo
            StcQuo.Init("...")
            ' Len of an Integer is 4, so this adds 2 * 99 * 4 = 792 bytes to Len(StcQuo) to size
            ' one record.
            Taille_StcQuo = Len(StcQuo) + (2 * 99) * Len(UnEntier)
            No_FiQuo = FreeFile()
            If My.Computer.FileSystem.FileExists(Nom_FiQuo) = False Then
                FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcQuo)
                'le nom de la ressource quota doit être identique au nom de vacation éponyme
                For k As Integer = 0 To ClsVac.lstVac.Count - 1
                    StcQuo.Init_ParVac(ClsVac.lstVac(k))
                    ' Record k goes at byte 1 + k * Taille_StcQuo; with no vacations the new file
                    ' is empty.
                    FilePut(No_FiQuo, StcQuo, 1 + (k) * Taille_StcQuo)
                Next k
                FileClose(No_FiQuo)
            End If
            Lire_FiQuo()
            ' A mismatch in count, order or names makes Actu_FiQuo rewrite the file and rebuild
            ' LstQuo in vacation order.
            If Compatible() = False Then Actu_FiQuo()
        End Sub
        ''' <summary>
        ''' Does nothing; every method here opens and closes its file itself.
        ''' </summary>
        Public Sub Close()

        End Sub
    End Class

    ''' <summary>
    ''' Earlier vacation layout with a four-character name and Stc_OldBan slots, read only for
    ''' conversion through Stc_Vac.Init_ParOld.
    ''' </summary>
    Public Structure Stc_OldVac
        <VBFixedString(4)> Dim NomVac As String
        <VBFixedArray(2)> Dim Debut() As Stc_Mhr
        <VBFixedArray(2)> Dim Duree() As Stc_Mhr
        Dim HJCompta As Integer
        Dim HJReport As Integer
        Dim HNCompta As Integer
        Dim HNReport As Integer
        Dim HTCompta As Integer
        Dim HTReport As Integer
        Dim HTGlobal As Integer
        <VBFixedArray(9)> Dim Papos() As Stc_OldBan
        Dim NivBanOp As Integer
        Dim IdVac As Integer
        Dim BiPlage As Boolean
        Dim Deborde As Boolean
        Dim VacDeNuit As Boolean
        Dim RepoQuot As Stc_Mhr
        Dim PoinDeb As Integer
        Dim PoinFin As Integer
        Dim ZoneRep As Integer
        Dim Inactiv As Integer
        <VBFixedArray(99)> Dim Affect() As Stc_Aff
        Sub init(ByVal Vnom As String)
            ReDim Papos(9)
            ReDim Debut(2)
            ReDim Duree(2)
            ReDim Affect(99)
            Dim StcBan As New Stc_OldBan
            StcBan.Init("...")
            Dim StcCte As New Stc_OldCte
            StcCte.Init("...")
            ' Each call also updates the shared Taille_StcOldBan from the sizes of one Stc_OldBan
            ' and five Stc_OldCte.
            Taille_StcOldBan = Len(StcBan) + (5 * Len(StcCte))
            NomVac = Vnom
            BiPlage = False
            Deborde = False
            VacDeNuit = False
            HJCompta = 0
            HNCompta = 0
            HJReport = 0
            HNReport = 0
            HTCompta = 0
            HTReport = 0
            HTGlobal = 0
            RepoQuot.init(Bloc_MaxWECT, 0)
            Dim k As Integer = 0
            Do
                Debut(k).init(0, 0)
                Duree(k).init(0, 0)
                k = k + 1
            Loop Until k > 2
            ' Only the placeholder name "..." takes SemParCyc; any other name gets 10 * 60 = 600.
            If Vnom.Trim(" "c) = "..." Then
                Inactiv = SemParCyc
            Else
                Inactiv = 10 * 60
            End If
            ZoneRep = 660
            For i As Integer = 0 To 9
                Papos(i).Init(Vnom)
            Next i
            NivBanOp = 0
            For i As Integer = 0 To 99
                ' Each slot is reset to its default value before Init fills it.
                Affect(i) = Nothing
                Affect(i).Init("", "", False)
            Next i
        End Sub
    End Structure
    Partial Public Structure Stc_Vac
        ''' <summary>
        ''' Current vacation layout; its name field has the same ten-character width as
        ''' Stc_Quo.NomQuo, which is the name quotas are matched against.
        ''' </summary>
        <VBFixedString(10)> Dim NomVac As String
        <VBFixedArray(2)> Dim Debut() As Stc_Mhr
        <VBFixedArray(2)> Dim Duree() As Stc_Mhr
        Dim HJCompta As Integer
        Dim HJReport As Integer
        Dim HNCompta As Integer
        Dim HNReport As Integer
        Dim HTCompta As Integer
        Dim HTReport As Integer
        Dim HTGlobal As Integer
        <VBFixedArray(9)> Dim Papos() As Stc_Ban
        Dim NivBanOp As Integer
        Dim IdVac As Integer
        Dim BiPlage As Boolean
        Dim Deborde As Boolean
        Dim VacDeNuit As Boolean
        Dim RepoQuot As Stc_Mhr
        Dim PoinDeb As Integer
        Dim PoinFin As Integer
        Dim ZoneRep As Integer
        Dim Inactiv As Integer
        <VBFixedArray(99)> Dim Affect() As Stc_Aff
        Sub init(ByVal Vnom As String)
            ReDim Papos(9)
            ReDim Debut(2)
            ReDim Duree(2)
            ReDim Affect(99)
            Dim StcBan As New Stc_Ban
            StcBan.Init("...")
            Dim StcCte As New Stc_Cte
            StcCte.Init("...")
            ' Each call also updates the shared Taille_StcBan from the sizes of one Stc_Ban and
            ' five Stc_Cte.
            Taille_StcBan = Len(StcBan) + (5 * Len(StcCte))
            NomVac = Vnom
            BiPlage = False
            Deborde = False
            VacDeNuit = False
            HJCompta = 0
            HNCompta = 0
            HJReport = 0
            HNReport = 0
            HTCompta = 0
            HTReport = 0
            HTGlobal = 0
            RepoQuot.init(Bloc_MaxWECT, 0)
            Dim k As Integer = 0
            Do
                Debut(k).init(0, 0)
                Duree(k).init(0, 0)
                k = k + 1
            Loop Until k > 2
            If Vnom.Trim(" "c) = "..." Then
                Inactiv = SemParCyc
            Else
                Inactiv = 10 * 60
            End If
            ZoneRep = 660
            For i As Integer = 0 To 9
                Papos(i).Init(Vnom)
            Next i
            NivBanOp = 0
            For i As Integer = 0 To 99
                Affect(i) = Nothing
                Affect(i).Init("", "", False)
            Next i
        End Sub
        ''' <summary>
        ''' Copies an old vacation field by field into freshly allocated arrays, converting each
        ''' Papos slot through Init_ParOldBan; the name is copied untrimmed.
        ''' </summary>
        Sub Init_ParOld(ByRef VacOrig As Stc_OldVac)
            ReDim Papos(9)
            ReDim Debut(2)
            ReDim Duree(2)
            ReDim Affect(99)
            Dim StcBan As New Stc_Ban
            StcBan.Init("...")
            Dim StcCte As New Stc_Cte
            StcCte.Init("...")
            Taille_StcBan = Len(StcBan) + (5 * Len(StcCte))
            NomVac = VacOrig.NomVac
            For i As Integer = 0 To 2
                Debut(i).init(VacOrig.Debut(i).hr, VacOrig.Debut(i).mn)
                Duree(i).init(VacOrig.Duree(i).hr, VacOrig.Duree(i).mn)
            Next i
            HJCompta = VacOrig.HJCompta
            HNCompta = VacOrig.HNCompta
            HJReport = VacOrig.HJReport
            HNReport = VacOrig.HNReport
            HTCompta = VacOrig.HTCompta
            HTReport = VacOrig.HTReport
            HTGlobal = VacOrig.HTGlobal
            For i As Integer = 0 To 9
                Papos(i).Init_ParOldBan(VacOrig.Papos(i))
            Next i
            NivBanOp = VacOrig.NivBanOp
            BiPlage = VacOrig.BiPlage
            Deborde = VacOrig.Deborde
            VacDeNuit = VacOrig.VacDeNuit
            RepoQuot.init(VacOrig.RepoQuot.hr, VacOrig.RepoQuot.mn)
            PoinDeb = VacOrig.PoinDeb
            PoinFin = VacOrig.PoinFin
            ZoneRep = VacOrig.ZoneRep
            Inactiv = VacOrig.Inactiv
            For i As Integer = 0 To 99
                Affect(i) = Nothing
                Affect(i).Init(VacOrig.Affect(i).NomAff, VacOrig.Affect(i).Chemin, VacOrig.Affect(i).Active)
            Next i
        End Sub

        ''' <summary>
        ''' Always returns False; its work is in the side effects, either refreshing the settings
        ''' and SessAge from the stored import date or resetting that date to today.
        ''' </summary>
        Public Function UTatoo() As Boolean 'Cette fonction sert à vérifier que l'utilisateur ne s'amuse pas à vouloir tricher
            ' With SessionReplace set nothing is read or changed.
            If SessionReplace Then Return False
            'Voici le contrôle
            Dim VraiTtoo As Boolean
            'Debut(0).hr : jour_import , Duree(0).hr : mois_import , Debut(2).hr : année_import
            VraiTtoo = Debut(0).hr > 0 And Debut(0).hr < 32 And Duree(0).hr > 0 And Duree(0).hr < StcGntLetMax And Debut(2).hr > 2021 And Debut(2).hr < 2050
            If VraiTtoo Then                'le jour, le mois et l'année d'import sont dans leurs bornes
                ' The three mn fields are forced back to the fixed values 4, 0 and 1 when any of
                ' them differs.
                If Not (Debut(0).mn = 4 And Duree(0).mn = 0 And Debut(2).mn = 1) Then
                    'corrige les minutes de contrôle
                    Debut(0).init(Debut(0).hr, 4)
                    Duree(0).init(Duree(0).hr, 0)
                    Debut(2).init(Debut(2).hr, 1)
                End If
                ' Duree(2) carries the two interval settings, hours into IDEnreg and minutes into
                ' IDReset.
                My.Settings.IDEnreg = Duree(2).hr      'intervalle d'enregistrement_auto
                My.Settings.IDReset = Duree(2).mn      'intervalle d'anomalie_reset
                ' DateTime throws ArgumentOutOfRangeException for a day the month lacks, e.g. day
                ' 31 with month 2 passes the bounds check but fails here.
                Dim Dt As New DateTime(Debut(2).hr, Duree(0).hr, Debut(0).hr)    'année, mois, jour
                ' SessAge is the number of hours from the import date to today at midnight, e.g.
                ' an import three days ago gives 72.
                SessAge = CInt(DateDiff(DateInterval.Hour, Dt, Today)) 'la date d'aujourd'hui est extraite de l'ordinateur (comparaison avec Dt)
            Else                                       'date d'import hors bornes :
                'remplace les valeurs incongrues par la date d'aujourd'hui
                With Debut(0)      'jour_import
                    .init(Today.Day, 4)  'jour d'aujourd'hui
                End With
                With Duree(0)      'mois_import
                    .init(Today.Month, 0)  'mois d'aujourd'hui
                End With
                With Debut(2)      'année_import
                    .init(Today.Year, 1)  'année en cours
                End With
                ' Both middle slots are cleared, and Duree(2) takes its values from the settings,
                ' the reverse of the valid-date branch.
                Debut(1).init(0, 0)
                Duree(1).init(0, 0)
                Duree(2).init(My.Settings.IDEnreg, My.Settings.IDReset)
            End If
            Return False
        End Function
    End Structure

End Module
