' Persists the in-memory list lstGnt as a binary file of fixed-size Stk_Gnt records, and declares
' the record structures for cells and their flags. Every record sits at byte position 1 + index *
' Taille_StkGnt, so the constructor must compute Taille_StkGnt before anything opens the file.
' Construction then runs Créer_FiGnt, which seeds a new file or checks an existing one through
' TestDeMAJ and MAJ_ParOldGnt, and finally Lire_FiGnt, which loads the records into lstGnt. Later
' edits are saved either one record in place by Enreg_EltGnt or as a full rewrite through a
' temporary file by Enreg_FiGnt. Records are normalised by MisAuxNormes with their list index
' before they are kept or written.
Imports System.IO

Partial Module BBase

#Region "Classe_Documents inutilisés"
#End Region

#Region "Classe_Gnt"

    Partial Class Kls_gnt

        ''' <summary>
        ''' Rebuilds lstGnt from disk. The file length divided by the record size gives the record
        ''' count, and each record is read at its byte offset, normalised with its zero-based index,
        ''' synchronised and appended. On any exception it shows a message, closes and deletes the
        ''' file, sets DirectClose and ends the process. The next start then finds no file, so
        ''' Créer_FiGnt seeds a fresh one.
        ''' </summary>
        Public Sub Lire_FiGnt()
            Dim Mng_Gnt As New Stk_Gnt
            Dim NmbGnt As Integer

            lstGnt.Clear()

            Try
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StkGnt)
                ' The / operator yields a Double that is converted to Integer by rounding to the
                ' nearest value, so a file holding 25.4 record lengths counts as 25 records.
                NmbGnt = FileLen(Nom_FiGnt) / Taille_StkGnt
                For NumG As Integer = 1 To NmbGnt
                    ' Offsets are 1-based: record NumG = 3 starts at byte 1 + 2 * Taille_StkGnt.
                    FileGet(No_FiGnt, Mng_Gnt, 1 + (NumG - 1) * Taille_StkGnt)
                    Select Case NumG
                        Case 1
                            ' Entry 19 of VacPrs in the first record supplies MnsDebAM, and the
                            ' same entry of the second record supplies MnsDebPM.
                            MnsDebAM = Mng_Gnt.VacPrs(19).Requis
                        Case 2
                            MnsDebPM = Mng_Gnt.VacPrs(19).Requis
                    End Select

                    ' The zero-based index passed here matches the record's position in both the
                    ' file and lstGnt.
                    MisAuxNormes(Mng_Gnt, NumG - 1)
                    Prs_Synchronisation(Mng_Gnt)
                    lstGnt.Add(Mng_Gnt)
                Next
                FileClose(No_FiGnt)
            Catch ex As Exception
                MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiGnt & vbNewLine & vbNewLine _
                       & Anomalie_Veuillez_relancer_Txt & vbNewLine & Anomalie_Remplacement_Fichier_Txt)
                FileClose(No_FiGnt)
                If My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                    My.Computer.FileSystem.DeleteFile(Nom_FiGnt)
                End If
                ' DirectClose is set before End because End stops the program immediately, without
                ' running any further code in this method.
                DirectClose = True
                End
            End Try
        End Sub
        ''' <summary>
        ''' Overwrites the record for lstGnt(IdGnt) without rewriting the rest of the file. If the
        ''' file is missing, PROGRAMMEXIT is called and nothing is written. The loop advances
        ''' Position one record at a time until J equals IdGnt. For IdGnt 4 in a file of 30 records,
        ''' the write lands at 1 + 4 * Taille_StkGnt. If IdGnt is not below the record count, the
        ''' loop leaves Position just past the last record, and the element is written there without
        ''' the Prs_Synchronisation call.
        ''' </summary>
        Public Sub Enreg_EltGnt(ByVal IdGnt As Integer)
            Dim Position As Integer = 1
            Dim J As Integer

            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            Dim i As Integer
            Dim Trouvé As Boolean = False

            FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StkGnt)
            ' The element is normalised before its position is searched, so both write paths store
            ' the normalised value.
            MisAuxNormes(lstGnt(IdGnt), IdGnt)

            i = FileLen(Nom_FiGnt) / Taille_StkGnt
            For NumC As Integer = 1 To i
                J = NumC - 1
                If IdGnt = J Then
                    Prs_Synchronisation(lstGnt(IdGnt))
                    FilePut(No_FiGnt, lstGnt(IdGnt), Position)
                    Trouvé = True
                    Exit For
                Else
                    Position += Taille_StkGnt
                End If
            Next
            If Not Trouvé Then
                FilePut(No_FiGnt, lstGnt(IdGnt), Position)
            End If

            FileClose(No_FiGnt)
        End Sub

        ''' <summary>
        ''' Returns the index where RefGnt should be inserted so that entries from index 25 onward
        ''' stay in name order. It starts at 25 and steps past each entry whose name does not sort
        ''' after RefGnt's under culture-aware String.Compare. With names A, C, E at indexes 25 to
        ''' 27 and a new name D, it passes A and C and stops at E, returning 27. An equal name sorts
        ''' after the existing one. An empty tail returns 25.
        ''' </summary>
        Private Function GntChronoId(ByRef RefGnt As Stk_Gnt) As Integer
            GntChronoId = 25
            For NumG As Integer = 25 To lstGnt.Count - 1
                If (String.Compare(RefGnt.NomGnt, lstGnt(NumG).NomGnt) = -1) Then
                    Exit For
                Else
                    GntChronoId += 1
                End If
            Next
        End Function
        ''' <summary>
        ''' Inserts a new entry at its sorted index and records that index in Id_Gnt. It then
        ''' rewrites the whole file and reloads it, so every element is renormalised with its final
        ''' index. The HrsParBloc index passed to MisAuxNormes here is only provisional.
        ''' </summary>
        Public Sub AjoutGnt(ByRef RefGnt As Stk_Gnt)
            MisAuxNormes(RefGnt, HrsParBloc)
            Id_Gnt = GntChronoId(RefGnt)
            lstGnt.Insert(Id_Gnt, RefGnt)
            Enreg_FiGnt()
            Lire_FiGnt()
        End Sub

        ''' <summary>
        ''' Loads one of three embedded model files into ModeLst without touching lstGnt or the gnt
        ''' file. Choix values 0, 1 and 2 select the resource. Any other value leaves ModeLst
        ''' unchanged, but the temporary file is still created and deleted.
        ''' </summary>
        Public Sub Import_Modèle(Choix As Integer)
            'le paramètre CHOIX designe l'élément de la listbox de la fenêtre LstRePlan, partant de 1 pour le 1er modèle

            Dim NomMod As String
            Dim IdGnt As Integer
            Dim Position As Integer = 1
            Dim NumFi As Integer
            Dim NomF As String = Rep_RePlan & "FicGnt.tmp"

            Dim MngGnt As New Stk_Gnt
            Dim NmbGnt As Integer

            Dim UnFichierImporté As Boolean = False

            NumFi = FreeFile()

            ' Opening and closing in Binary mode creates the temporary file, so the resource bytes
            ' can be appended to it.
            FileOpen(NumFi, NomF, OpenMode.Binary, , , Taille_StkGnt)
            FileClose(NumFi)

            Select Case Choix
                Case 0
                    My.Computer.FileSystem.WriteAllBytes(NomF, My.Resources.RePlanEduc1zbz, True)
                    UnFichierImporté = True
                Case 1
                    My.Computer.FileSystem.WriteAllBytes(NomF, My.Resources.RePlanCrec1zbz, True)
                    UnFichierImporté = True
                Case 2
                    My.Computer.FileSystem.WriteAllBytes(NomF, My.Resources.RePlanEduc2zbz, True)
                    UnFichierImporté = True
            End Select

            If UnFichierImporté Then

                ' ModeLst is cleared only when a resource was written, so an unmatched Choix keeps
                ' the previous models.
                ModeLst.Clear()

                FileOpen(NumFi, NomF, OpenMode.Binary, , , Taille_StkGnt)
                NmbGnt = FileLen(NomF) / Taille_StkGnt
                For Num As Integer = 1 To NmbGnt
                    FileGet(NumFi, MngGnt, 1 + (Num - 1) * Taille_StkGnt)

                    ' Model records go through MisAuxPrimes and MisEnReq instead of MisAuxNormes
                    ' and Prs_Synchronisation. IdLst stores the zero-based record index, which
                    ' matches the record's position in ModeLst.
                    MisAuxPrimes(MngGnt, Num - 1)
                    MngGnt.MisEnReq()
                    MngGnt.IdLst = Num - 1

                    ModeLst.Add(MngGnt)
                Next
            End If
            FileClose(NumFi)
            ' FicGnt.tmp is the same temporary name that Enreg_FiGnt uses, so the two must not run
            ' at the same time.
            My.Computer.FileSystem.DeleteFile(NomF)
        End Sub
        ''' <summary>
        ''' Rewrites the whole gnt file from lstGnt. Each element is normalised, synchronised and
        ''' written sequentially into FicGnt.tmp in Rep_RePlan, and then the temporary file replaces
        ''' the original. The original must already exist, otherwise PROGRAMMEXIT is called and
        ''' nothing is written.
        ''' </summary>
        Public Sub Enreg_FiGnt()
            Dim J As Integer
            Dim Position As Integer = 1
            Dim IdGnt As Integer
            Dim NomTemp As String = Rep_RePlan & "FicGnt.tmp"
            Dim No_Fi As Integer


            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                Form_AIN.PROGRAMMEXIT()
                Exit Sub
            End If

            ' A fresh file number is used, so No_FiGnt can stay reserved for the main file.
            No_Fi = FreeFile()
            FileOpen(No_Fi, NomTemp, OpenMode.Binary, , , Taille_StkGnt)
            For IdGnt = 0 To lstGnt.Count - 1
                MisAuxNormes(lstGnt(IdGnt), IdGnt)
                Prs_Synchronisation(lstGnt(IdGnt))
                FilePut(No_Fi, lstGnt(IdGnt), Position)
                Position += Taille_StkGnt
            Next
            FileClose(No_Fi)
            ' RenameFile takes only a file name, so the renamed file stays in Rep_RePlan. This
            ' matches Nom_FiGnt only because Créer_FiGnt builds that path inside Rep_RePlan.
            ' Between the delete and the rename, no gnt file exists.
            My.Computer.FileSystem.DeleteFile(Nom_FiGnt)
            My.Computer.FileSystem.RenameFile(NomTemp, Path.GetFileName(Nom_FiGnt))
        End Sub
        ''' <summary>
        ''' Writes lstGnt as consecutive records to a new file, using the trimmed name with
        ''' Extens_FiTng appended. Elements are normalised with their index, but unlike Enreg_FiGnt
        ''' they are not synchronised.
        ''' </summary>
        Public Sub Copie_FiGnt(NewFic As String)
            Dim Position As Integer
            Dim NumS As Integer

            NewFic = NewFic.Trim(" ") & Extens_FiTng

            Dim No_Fi As Integer
            No_Fi = FreeFile()
            FileOpen(No_Fi, NewFic.Trim(" "), OpenMode.Binary, , , Taille_StkGnt)

            Position = 1
            For NumS = 0 To lstGnt.Count - 1
                MisAuxNormes(lstGnt(NumS), NumS)

                FilePut(No_Fi, lstGnt(NumS), Position)
                Position += Taille_StkGnt
            Next
            FileClose(No_Fi)
        End Sub
        ''' <summary>
        ''' Matches names exactly and case-sensitively after trimming spaces from both sides, so
        ''' padding from fixed-length fields does not block a match.
        ''' </summary>
        Public Function Gnt_Existe(GNom As String) As Boolean
            For Each Gnt As Stk_Gnt In lstGnt
                If String.Equals(Gnt.NomGnt.Trim(CType(" ", Char)), GNom.Trim(CType(" ", Char))) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Uses the same trimmed, case-sensitive rule as Gnt_Existe, applied to the name held in a
        ''' structure.
        ''' </summary>
        Public Function Gnt_ExisteDansLst(ByRef RefStcgnt As Stk_Gnt) As Boolean
            For Each Gnt As Stk_Gnt In lstGnt
                If String.Equals(Gnt.NomGnt.Trim(CType(" ", Char)), RefStcgnt.NomGnt.Trim(CType(" ", Char))) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Recognises the names Créer_FiGnt gives to the records it seeds. Each name is an hour
        ''' index from 0 to HrsParBloc - 1 followed by MinutPrimGnt of that index, plus the final
        ''' "--:--" record.
        ''' </summary>
        Public Function Est_GntPrime(PNom As String) As Boolean
            For NumH As Integer = 0 To HrsParBloc - 1
                If String.Equals(PNom.Trim(CType(" ", Char)), NumH.ToString & MinutPrimGnt(NumH)) Then
                    Return True
                End If
            Next
            If String.Equals(PNom.Trim(CType(" ", Char)), "--:--") Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Converts every file in Rep_RePlan with either gnt extension that Est_NouvFormat rejects.
        ''' Each such file is renamed with an "_old" suffix, and a new file under the original name
        ''' receives each old record converted by Init_ParOld. The old copy is then deleted. On
        ''' failure, open files are closed and the "_old" copy is restored over any partial new
        ''' file.
        ''' </summary>
        Public Sub MAJ_ParOldGnt(NomSes As String)
            Dim NFich As String = ""
            Dim TNFich As Integer
            Dim LstFichs As New List(Of String)
            Dim NomF As String

            Dim Taille_OldGnt As Integer
            Dim OldGnt As Stk_OldGnt
            Dim OldPrs As Stk_OldPrs
            Dim OldReq As Stk_OldReq
            Dim NewGnt As Stk_Gnt

            Try
                NomF = Nom_FiGnt
                OldGnt = New Stk_OldGnt
                OldGnt.Init("Prime")
                OldPrs = New Stk_OldPrs
                OldPrs.Init("")
                OldReq = New Stk_OldReq
                OldReq.Init(NulReq.NomPrs)

                ' The old record size uses the same formula as Taille_StkGnt, with the old
                ' structures measured in place of the new ones.
                Taille_OldGnt = Len(OldGnt) + 20 * Len(OldPrs) + 20 * Len(OldReq)
                NewGnt = New Stk_Gnt
                NewGnt.Init_ParOld(OldGnt)

                For Each Fn As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiTng)
                    LstFichs.Add(Fn)
                Next
                For Each Fn As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_Fi0Tng)
                    LstFichs.Add(Fn)
                Next

                For Each Fn As String In LstFichs
                    'je fais une lecture de cette maniere plutot qu'avec une ecriture dans une liste préalable car pas
                    'd'ecriture directe possible dans la liste (que en consultation).
                    NFich = Fn
                    NomF = Fn
                    ' Files already in the new layout are left untouched, so running the
                    ' conversion twice does nothing the second time.
                    If Est_NouvFormat(Fn) Then Continue For
                    My.Computer.FileSystem.RenameFile(NFich, Path.GetFileName(NFich) & "_old")
                    NFich = NFich & "_old"

                    ' After the rename, nothing exists under Fn, so Binary mode creates an empty
                    ' new file there.
                    FileOpen(No_FiGnt, Fn, OpenMode.Binary, , , Taille_StkGnt)
                    TNFich = FreeFile()
                    FileOpen(TNFich, NFich, OpenMode.Binary, , , Taille_OldGnt)
                    ' Integer division drops a trailing partial record, so 2.5 old record lengths
                    ' convert 2 records.
                    Dim Nb_Structures As Integer = FileLen(NFich) \ Taille_OldGnt
                    For NumG As Integer = 1 To Nb_Structures
                        FileGet(TNFich, OldGnt, 1 + (NumG - 1) * Taille_OldGnt)
                        NewGnt.Init_ParOld(OldGnt)
                        FilePut(No_FiGnt, NewGnt, 1 + (NumG - 1) * Taille_StkGnt)
                    Next
                    FileClose(No_FiGnt)
                    FileClose(TNFich)
                    My.Computer.FileSystem.DeleteFile(NFich)
                Next
            Catch
                FileClose(No_FiGnt)
                If TNFich > 0 Then FileClose(TNFich)
                ' NFich differs from NomF only after the rename has happened, so the restore runs
                ' only when an "_old" copy may exist.
                If NFich <> NomF AndAlso My.Computer.FileSystem.FileExists(NFich) Then
                    If My.Computer.FileSystem.FileExists(NomF) Then My.Computer.FileSystem.DeleteFile(NomF)
                    My.Computer.FileSystem.RenameFile(NFich, Path.GetFileName(NomF))
                End If
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbNewLine & vbNewLine & NomF, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Reads the record at offset 1 + Taille_StkGnt using the new layout and returns its
        ''' ValidStruc result. Any read error counts as the old layout. Finally closes the file
        ''' number on every path.
        ''' </summary>
        Private Function Est_NouvFormat(Fichier As String) As Boolean
            Dim MngGnt As New Stk_Gnt
            Dim NumFi As Integer = FreeFile()
            Try
                FileOpen(NumFi, Fichier, OpenMode.Binary, , , Taille_StkGnt)
                FileGet(NumFi, MngGnt, 1 + Taille_StkGnt)
                Return MngGnt.ValidStruc()
            Catch
                Return False
            Finally
                FileClose(NumFi)
            End Try
        End Function

        ''' <summary>
        ''' Deletes the current gnt file and takes a new file number. The file is recreated with
        ''' seeded records only when Nom_FiGnt is the current session's name with Extens_Fi0Tng.
        ''' Otherwise it stays deleted.
        ''' </summary>
        Public Sub Reborn()
            If My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiGnt)

                No_FiGnt = FreeFile()
                If Nom_FiGnt = Rep_RePlan & NomSessEnCours & Extens_Fi0Tng Then
                    Créer_FiGnt(NomSessEnCours)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Called only from Créer_FiGnt after it has confirmed that the file exists, so FileLen has
        ''' a file to measure.
        ''' </summary>
        Public Sub TestDeMAJ(NomSes As String)
            ' An empty file is not checked. Only the record at index 1 is validated: either a failed
            ' read or an invalid structure triggers conversion from the old layout.
            If FileLen(Nom_FiGnt) > 0 AndAlso Not Est_NouvFormat(Nom_FiGnt) Then MAJ_ParOldGnt(NomSes)
        End Sub

        ''' <summary>
        ''' Sets Nom_FiGnt from the trimmed session name. The name "¹" gets Extens_Fi0Tng, and any
        ''' other name gets Extens_FiTng. A missing file is created with HrsParBloc seeded records
        ''' plus one "--:--" record. An existing file is checked for the old layout and converted if
        ''' needed.
        ''' </summary>
        Public Sub Créer_FiGnt(NomSes As String)
            Dim Mng_gnt As New Stk_Gnt

            If NomSes = "¹" Then
                Nom_FiGnt = Rep_RePlan & NomSes.Trim(CType(" ", Char)) & Extens_Fi0Tng
            Else
                Nom_FiGnt = Rep_RePlan & NomSes.Trim(CType(" ", Char)) & Extens_FiTng
            End If
            No_FiGnt = FreeFile()

            If Not My.Computer.FileSystem.FileExists(Nom_FiGnt) Then
                FileOpen(No_FiGnt, Nom_FiGnt, OpenMode.Binary, , , Taille_StkGnt)
                For NumS As Integer = 0 To HrsParBloc - 1
                    Mng_gnt.Init(NumS.ToString & MinutPrimGnt(NumS))
                    ' ajout de l'objet dans le ficher en position calculée d'octets
                    ' par rapport au début du fichier sous +1   (PAS +0 car marche pas)
                    FilePut(No_FiGnt, Mng_gnt, 1 + NumS * Taille_StkGnt)
                Next
                ' The closing record goes at index HrsParBloc. With HrsParBloc = 4, the file holds
                ' records 0 to 3 and this one at index 4, five records in total.
                Mng_gnt.Init("--:--")
                FilePut(No_FiGnt, Mng_gnt, 1 + HrsParBloc * Taille_StkGnt)
                FileClose(No_FiGnt)
            Else
                TestDeMAJ(NomSes)
            End If
        End Sub

        ''' <summary>
        ''' Creates both lists and computes the record size as one Stk_Gnt plus twenty Stk_Prs and
        ''' twenty Stk_Req. That size must be set before Créer_FiGnt and Lire_FiGnt run, because
        ''' every offset and record count depends on it.
        ''' </summary>
        Public Sub New(NomSes As String)
            lstGnt = New List(Of Stk_Gnt)
            ModeLst = New List(Of Stk_Gnt)

            Dim Mng_Gnt As New Stk_Gnt
            Dim Mng_Prs As New Stk_Prs
            Dim Mng_Req As New Stk_Req

            Mng_Prs.Init("")
            'On init la variable qui va gerer touts les postes
            Mng_Req.Init(Mng_Prs.NomPrs)
            Taille_StkGnt = Len(Mng_Gnt) + 20 * Len(Mng_Prs) + 20 * Len(Mng_Req)

            Créer_FiGnt(NomSes)

            Lire_FiGnt()

            ' Id_Gnt is reset only after loading, because Lire_FiGnt does not set it.
            Id_Gnt = 0
        End Sub

        Public Sub close()
        End Sub
    End Class

#End Region

#Region "Structures"

#Region "Coordonnees"
    ''' <summary>
    ''' Holds a cell's column, line and block indexes, and Init sets all three at once.
    ''' </summary>
    Public Structure Stk_Coo
        Public IdCol As Int32
        Public IdLin As Int32
        Public IdBlc As Integer
        Public Sub Init(ByVal Col As Int32, ByVal Lin As Int32, ByVal Blc As Integer)
            IdCol = Col
            IdLin = Lin
            IdBlc = Blc
        End Sub
    End Structure

#End Region
#Region "Vieille généreaction de Cellules: guéri presque tout!"
    ''' <summary>
    ''' Uses the older cell layout, where NomVac is fixed at 4 characters instead of the 10 in
    ''' Stk_Cll. Stk_Cll.Init_ParOldCll copies it field by field.
    ''' </summary>
    Public Structure Stk_OldCll
        'comme son nom l'indique!
        <VBFixedString(20)> Public NomDgt As String
        <VBFixedString(20)> Public PrenomDgt As String
        Public RanGnt As Int32
        Public Cren As Date
        <VBFixedString(4)> Public NomVac As String
        Public Cllibérée As Boolean
        Public CllForcée As Boolean
        Public CllExterne As Boolean
        Public CllDDispo As Boolean
        Public Coord As Stk_Coo
        Public FiltraVac As Int32
        Public CRespect As Boolean

        Public Sub Init(ByVal Blcrd As Stk_Coo, nomD As String, prenomD As String,
                        ByVal RanG As Int32, ByVal C As Date)
            NomDgt = nomD.Trim(CType(" ", Char))
            PrenomDgt = prenomD.Trim(CType(" ", Char))
            RanGnt = RanG
            Cren = C
            NomVac = "..."
            Cllibérée = True
            CllForcée = False
            CllExterne = False
            CllDDispo = True

            Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            FiltraVac = 0
            CRespect = True

        End Sub

        ''' <summary>
        ''' Fills the structure with fixed sample values, today's date and zero coordinates.
        ''' </summary>
        Public Sub Init_parMaud()
            NomDgt = "MARTIN"
            PrenomDgt = "Lucie"
            RanGnt = 0
            Cren = Date.Today
            NomVac = "..."
            Cllibérée = True
            CllForcée = False
            CllExterne = False
            CllDDispo = True

            Coord.Init(0, 0, 0)
            FiltraVac = 0
            CRespect = True
        End Sub
    End Structure
#End Region
#Region "Affectation cellule"
    ''' <summary>
    ''' VBFixedString fields keep each record the same size when written with FilePut. Values read
    ''' back may carry space padding, which the Init methods and Normer trim away.
    ''' </summary>
    Public Structure Stk_Cll
        <VBFixedString(20)> Public NomDgt As String
        <VBFixedString(20)> Public PrenomDgt As String
        Public RanGnt As Integer
        Public Cren As Date
        <VBFixedString(10)> Public NomVac As String
        Public Cllibérée As Boolean
        Public CllForcée As Boolean
        Public CllExterne As Boolean
        Public CllDDispo As Boolean
        Public Coord As Stk_Coo
        Public FiltraVac As Int32
        Public CRespect As Boolean
        Public Sub Init(ByVal Blcrd As Stk_Coo, nomD As String, prenomD As String,
                        ByVal RanG As Int32, ByVal C As Date)
            NomDgt = nomD.Trim(CType(" ", Char))
            PrenomDgt = prenomD.Trim(CType(" ", Char))
            RanGnt = RanG
            Cren = CType(C, Date)
            NomVac = "..."
            Cllibérée = True
            CllForcée = False
            CllExterne = False
            CllDDispo = True

            Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            FiltraVac = 0
            CRespect = True
        End Sub

        ''' <summary>
        ''' Converts an old-layout cell. The strings are trimmed so padding from the shorter fixed
        ''' fields does not carry over.
        ''' </summary>
        Public Sub Init_ParOldCll(ByVal Old_Cll As Stk_OldCll)
            NomDgt = Old_Cll.NomDgt.Trim(CType(" ", Char))
            PrenomDgt = Old_Cll.PrenomDgt.Trim(CType(" ", Char))
            RanGnt = Old_Cll.RanGnt
            Cren = Old_Cll.Cren
            NomVac = Old_Cll.NomVac.Trim(CType(" ", Char))
            Cllibérée = Old_Cll.Cllibérée
            CllForcée = Old_Cll.CllForcée
            CllExterne = Old_Cll.CllExterne
            CllDDispo = Old_Cll.CllDDispo

            Coord.Init(Old_Cll.Coord.IdCol, Old_Cll.Coord.IdLin, Old_Cll.Coord.IdBlc)
            FiltraVac = Old_Cll.FiltraVac
            CRespect = Old_Cll.CRespect
        End Sub
        ''' <summary>
        ''' Copies only the vacation name and flags from a Stk_LLc. The name is looked up in
        ''' Klsvac.LstVak by IdTask. Names, rank, date and coordinates keep their current values.
        ''' </summary>
        Public Sub InitParLLc(ByRef iLLc As Stk_LLc)
            NomVac = Klsvac.LstVak(iLLc.IdTask).NomVac
            Cllibérée = iLLc.LLibre
            CllDDispo = iLLc.DDispo
            CllForcée = iLLc.Forced
            CllExterne = iLLc.Externe
            FiltraVac = iLLc.FiltraV
            CRespect = iLLc.CRespect
        End Sub

        Public Sub IniTot(ByVal Blcrd As Stk_Coo, nomD As String, prenomD As String, ByVal RanG As Integer, ByVal C As Date,
                          ByVal VNom As String, ByVal Cllib As Boolean, ByVal DDispo As Boolean, ByVal Forced As Boolean,
                          ByVal Annex As Boolean, ByVal FiltraV As Integer, ByVal LResp As Boolean)
            NomDgt = nomD.Trim(CType(" ", Char))
            PrenomDgt = prenomD.Trim(CType(" ", Char))
            RanGnt = RanG
            Cren = CType(C, Date)
            NomVac = VNom.Trim(CType(" ", Char))
            Cllibérée = Cllib
            CllDDispo = DDispo
            CllForcée = Forced
            CllExterne = Annex

            Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            FiltraVac = FiltraV
            CRespect = LResp

        End Sub

        ''' <summary>
        ''' Scans Klsdgt.lstDgt for an entry whose last and first names are both equal to this
        ''' cell's. There is no early exit, so the last match wins. Nothing is returned when no
        ''' entry matches.
        ''' </summary>
        Public Function RefdeDgt() As Stk_Dgt
            RefdeDgt = Nothing

            For Each Dg As Stk_Dgt In Klsdgt.lstDgt
                If Me.NomDgt = Dg.NomDgt And Me.PrenomDgt = Dg.PrenomDgt Then
                    RefdeDgt = Dg
                End If
            Next

        End Function
        ''' <summary>
        ''' Trims padding left by fixed-length fields after a record has been read from file.
        ''' </summary>
        Public Shadows Sub Normer()
            NomDgt = NomDgt.Trim(CType(" ", Char))
            PrenomDgt = PrenomDgt.Trim(CType(" ", Char))
            NomVac = NomVac.Trim(CType(" ", Char))
        End Sub
        Public Sub Relier(ByVal Id_Blc As Integer)
            Coord.IdBlc = Id_Blc
        End Sub
        Public Sub RenomVac(ByVal NouvNom As String)
            NomVac = NouvNom.Trim(CType(" ", Char))
        End Sub
        ''' <summary>
        ''' Copies only the date and coordinates from another cell. Names, vacation and flags are
        ''' kept.
        ''' </summary>
        Shadows Sub Régénérer_ParCll(ByVal New_Cll As Stk_Cll)
            Cren = New_Cll.Cren
            Coord.Init(New_Cll.Coord.IdCol, New_Cll.Coord.IdLin, New_Cll.Coord.IdBlc)
        End Sub

        Public Shadows Sub Init_Gnt(ByVal RanG As Integer)
            RanGnt = RanG
        End Sub
    End Structure
#End Region



    ''' <summary>
    ''' Holds the subset of Stk_LLc flags that Stk_Cll also carries, with the vacation name stored
    ''' as text.
    ''' </summary>
    Public Structure Stk_Prod
        <VBFixedString(10)> Public NomVac As String
        Public DDispo As Boolean        'DemiDispoElig (affectée d'une ...)
        Public LLibre As Boolean        'LigneLibre
        ''' <summary>
        ''' la cellule est prédéfinie (pre, post, MA, comptage 2 postes, demande)  dans la fabrication du planning ...
        ''' </summary>
        Public Forced As Boolean        'CelluleForcée  'outil pour la récriture du planning
        Public Externe As Boolean       'CelluleExterne al
        Public FiltraV As Integer       'FiltreVacation  'selection d'une plage horaire ou de plusieurs vacations exclues
        ''' <summary>
        ''' false permet la reecriture de la cellule par gnt à son passage ... dans la manière contraire ... en NoRe, ça marche déjà !
        ''' </summary>
        Public CRespect As Boolean      'CelluleRespect  '(si valeur True --> non reecriture de la cellule car issue d'un presaunage ... )
        Public Sub InitParLLc(ByRef LLc As Stk_LLc)
            NomVac = Klsvac.LstVak(LLc.IdTask).NomVac
            DDispo = LLc.DDispo
            LLibre = LLc.LLibre
            Forced = LLc.Forced
            Externe = LLc.Externe
            FiltraV = LLc.FiltraV
            CRespect = LLc.CRespect
        End Sub

        ''' <summary>
        ''' Defaults to the vacation at Klsvac.Id_TouVa, with the cell free, unforced, unfiltered
        ''' and respected.
        ''' </summary>
        Public Sub Init()
            NomVac = Klsvac.LstVak(Klsvac.Id_TouVa).NomVac
            DDispo = True
            LLibre = True
            Forced = False
            Externe = False
            FiltraV = 0
            CRespect = True
        End Sub

    End Structure

    Partial Public Structure Stk_LLc
        ''' <summary>
        ''' Refers to the vacation by its index into Klsvac.LstVak rather than by name. InitParLLc
        ''' in Stk_Cll and Stk_Prod uses this index to look the name up.
        ''' </summary>
        Public IdTask As Integer
        Public DDispo As Boolean        'DemiDispoElig (affectée d'une ...)
        Public LLibre As Boolean        'LigneLibre
        Public CoBloq As Boolean        'contenu bloqué (pas d'écraseur possible)
        ''' <summary>
        ''' la cellule est prédéfinie (pre, post, MA, comptage 2 postes, demande)  dans la fabrication du planning ...
        ''' </summary>
        Public Forced As Boolean        'CelluleForcée  'outil pour la récriture du planning
        Public Externe As Boolean       'CelluleExterne al
        Public Planif As Boolean        'CelluleOubliée 
        Public RefCll As Stk_Coo        'CelluleRef (les IdInts de la cellule en question)
        Public ComptT As Integer        'compte le nombre de cellules suivantes identiques
        Public Coll As Integer          'collone de la cellule par rapport à la 1er cellule de la collone
        Public LLin As Integer          'ligne de la cellules par rapport à la 1ere cellule de la ligne
        Public FiltraV As Integer       'FiltreVacation  'selection d'une plage horaire ou de plusieurs vacations exclues
        ''' <summary>
        ''' false permet la reecriture de la cellule par gnt à son passage ... dans la manière contraire ... en NoRe, ça marche déjà !
        ''' </summary>
        Public CRespect As Boolean      'CelluleRespect  '(si valeur True --> non reecriture de la cellule car issue d'un presaunage ... )
        Public DéfautReg As Boolean
        Public DéfautCompt As Boolean
        Public DéfautAttrib As Boolean

        ''' <summary>
        ''' Treats FiltraV as a bit mask indexed by the task's rank from Klsvac.RangAptDeTask. With
        ''' rank 3, the mask bit is 2^3 = 8. If FiltraV is 10, then 10 And 8 = 8, so SanFiltre
        ''' returns False. A negative rank means the task is never filtered.
        ''' </summary>
        Public Function SanFiltre(ByVal idTa As Integer) As Boolean
            'dans LLc
            If Klsvac.RangAptDeTask(idTa) > -1 Then
                Return Not CBool(Me.FiltraV And 2 ^ Klsvac.RangAptDeTask(idTa))
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Returns the inverse of SanFiltre for ranks of 0 and above. For a negative rank, both
        ''' methods report the task as not filtered.
        ''' </summary>
        Public Function Filtrée(ByVal idTa As Integer) As Boolean
            'dans LLc
            If Klsvac.RangAptDeTask(idTa) > -1 Then
                Return CBool(Me.FiltraV And 2 ^ Klsvac.RangAptDeTask(idTa))
            Else
                Return False
            End If
        End Function

    End Structure

#End Region

End Module
