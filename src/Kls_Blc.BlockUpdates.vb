' Reads, rewrites and copies a binary file of fixed-size block records, and keeps the in-memory
' TabBlc and ZonBlc arrays in step with it. Record i starts at byte 1 + (i - 1) * Taille_StkBlc.
' Most routines open the file on No_FiBlc, walk its records through the shared BlokCour buffer,
' and write changed records back at the same offset before closing. Under OBase.ModAll a record is
' located by matching its trimmed NomBlc, while otherwise a block's index selects its slot
' directly. Bulk-changing routines finish with InitTabBlc(IdOttEnCours) so TabBlc reflects the
' file again, and Enreg_Bloc_LT and Lire_UnZonBlc read or write No_FiBlc without opening it, so it
' must already be open when they run.
Option Explicit On
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.VisualStyles
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading.Thread
Imports System.Math
Imports System.Drawing.Printing
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO

Partial Module BBase

    ''' <summary>
    ''' Stocke les variables de test et les procédures associées
    ''' </summary>
    Partial Class Kls_Blc


        'M1 : juin 2023
        'S1 : décembre 2023

        Public Sub Lire_UnZonBlc(ByVal Id_Blc As Integer)
            ' Finds the stored record whose name equals ZonBlc(Id_Blc).NomBlc and loads it into
            ' that ZonBlc slot. It reads No_FiBlc without opening it, so the file must already be
            ' open on that number.
            Dim i As Integer
            Dim NbLigFic As Integer

            '-- ici on connait la taille de l'élément par An_Enreg
            NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc

            ' The record count is the file length divided by the record size; e.g. 3000 bytes with
            ' records of 500 bytes gives 6 records.
            For i = 1 To NbLigFic
                ' The scan halts as soon as OkLireZonBloc is false, leaving ZonBlc(Id_Blc) as it
                ' was.
                If OkLireZonBloc Then
                    FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                    ' AuxNormes runs before the name test, so the comparison sees the normalized
                    ' record.
                    BlokCour.AuxNormes()
                    If BlokCour.NomBlc = ZonBlc(Id_Blc).NomBlc Then
                        ' Only the first matching record is linked to Id_Blc and stored; later
                        ' records with the same name are not read.
                        Me.BlokCour.LiaisonBloc(Id_Blc)
                        ZonBlc(Id_Blc) = Me.BlokCour
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next i

        End Sub

        ''' <summary>
        ''' Saves the TabBlc entries into the block file, and calls PROGRAMMEXIT if the file is
        ''' missing. Entries matched to an existing record overwrite it in place, and entries left
        ''' unmarked are handed to Enreg_Bloc_LT while the file is still open.
        ''' </summary>
        Public Sub Enregistrer_FiBlc()
            Dim i As Integer
            Dim OkEnreg() As Boolean

            ' Sized by BlcParSes so indices 1 to BlcParSes can be used; element 0 is not used.
            ReDim OkEnreg(BlcParSes)

            If My.Computer.FileSystem.FileExists(Nom_FiBlc) = False Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)

                For i = 1 To BlcParSes
                    OkEnreg(i) = False
                Next i

                ' In ModAll mode each file record is read and compared with every TabBlc name,
                ' with the stored name trimmed of spaces first.
                If OBase.ModAll Then
                    Dim NbLigFic As Integer
                    NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc

                    For i = 1 To NbLigFic
                        FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                        For j As Integer = 1 To BlcParSes
                            If BlokCour.NomBlc.Trim(" ") = Me.TabBlc(j).NomBlc Then
                                ' The match overwrites the record at the same offset it was read
                                ' from, so the order of records in the file is kept.
                                FilePut(Me.No_FiBlc, Me.TabBlc(j), 1 + (i - 1) * Taille_StkBlc)
                                OkEnreg(j) = True
                                Exit For
                            End If
                        Next j
                    Next i
                Else
                    For i = 1 To BlcParSes
                        FilePut(Me.No_FiBlc, Me.TabBlc(i), 1 + (i - 1) * Taille_StkBlc)
                        OkEnreg(i) = True
                        Exit For
                    Next i
                End If

                ' Each block not marked above goes through Enreg_Bloc_LT, which appends it after
                ' the last record in ModAll mode or writes it at slot i otherwise. This must run
                ' before FileClose because Enreg_Bloc_LT uses the open file.
                For i = 1 To BlcParSes
                    If OkEnreg(i) = False Then
                        Me.Enreg_Bloc_LT(i)
                    End If
                Next i

                FileClose(Me.No_FiBlc)
            End If

        End Sub

        ''' <summary>
        ''' Copies the block file record by record into NewNom, adding Extens_FiBlq when ModA is
        ''' true and Extens_FiByk otherwise. An existing target is deleted first, so no old bytes
        ''' remain past the copied records, and PROGRAMMEXIT is called if the source is missing.
        ''' </summary>
        Public Sub Copie_FiBlc(ByVal NewNom As String, ByVal ModA As Boolean)
            Dim Ind_Ecr As Integer
            Dim NoFich1 As Integer
            Dim NbLigFic As Integer
            Dim i As Integer

            If My.Computer.FileSystem.FileExists(Me.Nom_FiBlc) = False Then
                Form_AIN.PROGRAMMEXIT()
            Else

                If ModA Then
                    NewNom = NewNom.Trim(" ") & OBase.Extens_FiBlq
                Else
                    NewNom = NewNom.Trim(" ") & OBase.Extens_FiByk
                End If

                FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)

                ' FreeFile supplies a second file number because No_FiBlc is held by the source.
                NoFich1 = FreeFile()
                If My.Computer.FileSystem.FileExists(NewNom) Then My.Computer.FileSystem.DeleteFile(NewNom)
                FileOpen(NoFich1, NewNom, OpenMode.Binary, , , Me.Taille_StkBlc)

                '-- ici on connait la taille de l'élément par An_Enreg
                Ind_Ecr = 1
                NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
                For i = 1 To NbLigFic
                    FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                    FilePut(NoFich1, Me.BlokCour, Ind_Ecr)
                    ' The write position advances by the same stride as the read, so record i
                    ' lands at the same offset in the copy; e.g. with 500-byte records the third
                    ' goes to byte 1001.
                    Ind_Ecr = Ind_Ecr + Taille_StkBlc
                Next i

                FileClose(NoFich1)
                FileClose(Me.No_FiBlc)
            End If

        End Sub

        ''' <summary>
        ''' Applies Actu_WE to each stored block whose DayBloc falls on a Saturday or Sunday and
        ''' writes only those records back; weekday records are left as read.
        ''' </summary>
        Public Sub ActuWE_In_FiBlc()
            Dim i As Integer
            Dim NbLigFic As Integer

            FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)

            '-- ici on connait la taille de l'élément par An_Enreg
            NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
            For i = 1 To NbLigFic
                FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                If Me.BlokCour.DayBloc.DayOfWeek = DayOfWeek.Saturday Or Me.BlokCour.DayBloc.DayOfWeek = DayOfWeek.Sunday Then
                    Me.BlokCour.Actu_WE()
                    FilePut(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                End If
            Next i

            FileClose(Me.No_FiBlc)

        End Sub

        '-- Enregistrer un bloc dans sa semaine
        Public Sub Enreg_Bloc_LT(ByVal Id_Blc As Integer)
            ' Writes TabBlc(Id_Blc) to the already open block file, and an Id_Blc of zero or less
            ' does nothing. In ModAll mode the record with the same trimmed name is overwritten;
            ' otherwise slot Id_Blc is used directly.
            Dim Ind_Ecr As Integer
            Dim i As Integer
            Dim OkEnreg As Boolean
            Dim NbLigFic As Integer

            Ind_Ecr = 1
            OkEnreg = False

            If Id_Blc > 0 Then
                If OBase.ModAll Then
                    NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
                    For i = 1 To NbLigFic
                        FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                        If BlokCour.NomBlc.Trim(" ") = TabBlc(Id_Blc).NomBlc Then
                            FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), Ind_Ecr)
                            OkEnreg = True
                            Exit For
                        End If
                        ' Ind_Ecr tracks the start of the next record, so when no name matches it
                        ' ends just past the last record and the block is appended there; e.g.
                        ' with 4 records of 500 bytes it becomes 2001.
                        Ind_Ecr = Ind_Ecr + Taille_StkBlc
                    Next i
                Else
                    ' The slot comes from the index: Id_Blc 3 with 500-byte records writes at byte
                    ' 1001.
                    FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), 1 + (Id_Blc - 1) * Taille_StkBlc)
                    OkEnreg = True
                End If
                If Not (OkEnreg) Then
                    FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), Ind_Ecr)
                End If
            End If

        End Sub

        '-- Enregistrer un bloc dans sa semaine
        Public Sub Enreg_Bloc(ByVal Id_Blc As Integer)
            ' Uses the same placement rules as Enreg_Bloc_LT, but opens and closes the block file
            ' itself and calls PROGRAMMEXIT if the file is missing. It is the variant that works
            ' when No_FiBlc is not already open.
            Dim Ind_Ecr As Integer
            Dim i As Integer
            Dim OkEnreg As Boolean
            Dim NbLigFic As Integer

            Ind_Ecr = 1

            If Id_Blc > 0 Then
                If My.Computer.FileSystem.FileExists(Me.Nom_FiBlc) = False Then
                    Form_AIN.PROGRAMMEXIT()
                Else

                    FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)

                    OkEnreg = False
                    If OBase.ModAll Then
                        NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc

                        For i = 1 To NbLigFic
                            FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                            If BlokCour.NomBlc.Trim(" ") = TabBlc(Id_Blc).NomBlc Then
                                FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), Ind_Ecr)
                                OkEnreg = True
                                Exit For
                            End If
                            Ind_Ecr = Ind_Ecr + Taille_StkBlc
                        Next i
                    Else
                        FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), 1 + (Id_Blc - 1) * Taille_StkBlc)
                        OkEnreg = True
                    End If
                    If Not (OkEnreg) Then
                        FilePut(Me.No_FiBlc, Me.TabBlc(Id_Blc), Ind_Ecr)
                    End If

                    FileClose(Me.No_FiBlc)
                End If

            End If
        End Sub
        ''' <summary>
        ''' Rebuilds the FiltraVac bit masks of every cell in every stored record after the entry
        ''' named OldNom is renamed to NewNom. For each set bit, the old rank is tied to an item of
        ''' RefLst, and that item's current index is looked up, under NewNom for the renamed item.
        ''' The bit for its new rank is then set in the rebuilt mask.
        ''' </summary>
        Public Sub Filtronisation_Renom(ByRef RefLst As List(Of Stk_Vak), ByVal OldNom As String, ByVal NewNom As String)

            Dim NewFiltra As Integer, LiDMax As Integer, Ind As Integer, OldRg As Integer, NewRg As Integer, ActuePoss As Boolean
            BlokCour.Init(0, 0)
            ActuePoss = False
            FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)
            ' une boucle pour chaque bloc de la journée, un bloc par Id
            Dim UnEnrgtModif As Boolean = False  ' Aucun enrgt modifié
            ' The second cell dimension runs to LiDAllMax in ModAll mode and to LiDYllMax
            ' otherwise.
            If OBase.ModAll Then
                LiDMax = OBase.LiDAllMax
            Else
                LiDMax = OBase.LiDYllMax
            End If
            Dim NbLigFic As Integer = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
            For i As Integer = 1 To NbLigFic 'Chargement du bloc
                FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                ' The flag is reset for each record, so a record is written back only if at least
                ' one of its own cells changed.
                UnEnrgtModif = False

                For SId As Integer = 0 To HrsParBloc - 1 'partie Select vers id

                    For j As Integer = 0 To LiDMax - 1  'partie vers Lid
                        NewFiltra = 0
                        With Me.BlokCour.TabCll(SId, j)
                            ' Cells with a zero mask are skipped and stay zero.
                            If .FiltraVac > 0 Then
                                ' RefLst position k pairs with OldRangAptDeTask(k), the bit that
                                ' item held before the change, starting at k = 1.
                                For k As Integer = 1 To RefLst.Count - 1
                                    OldRg = Klsvac.OldRangAptDeTask(k)
                                    If OldRg > -1 Then
                                        ' Bit test example: with FiltraVac = 5 (bits 0 and 2) and
                                        ' OldRg = 2, 5 And 4 is nonzero, so the item is carried
                                        ' over.
                                        If .FiltraVac And (2 ^ OldRg) Then
                                            If OldNom = RefLst.Item(k).NomVac Then
                                                Ind = Klsvac.Index_LstVak(NewNom)
                                                If Ind > -1 Then
                                                    NewRg = Klsvac.RangAptDeTask(Ind)
                                                    If NewRg > -1 Then
                                                        ' If that item now has rank 1, 2 is added. Items
                                                        ' whose name is not found, or whose new rank is -1,
                                                        ' add nothing, so their flag disappears from the
                                                        ' cell.
                                                        NewFiltra = NewFiltra + (2 ^ NewRg)
                                                    End If
                                                End If
                                            Else
                                                Ind = Klsvac.Index_LstVak(RefLst.Item(k).NomVac)
                                                If Ind > -1 Then
                                                    NewRg = Klsvac.RangAptDeTask(Ind)
                                                    If NewRg > -1 Then
                                                        NewFiltra = NewFiltra + (2 ^ NewRg)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next k
                                ' Once any cell of the record differs, the flag stays true for the
                                ' rest of this record.
                                If Not (UnEnrgtModif) Then
                                    UnEnrgtModif = Not (.FiltraVac = NewFiltra)
                                End If
                                .FiltraVac = NewFiltra
                            End If
                        End With
                    Next j
                Next SId

                'enregistrement des modifs s'il y en a
                If UnEnrgtModif Then
                    ActuePoss = True
                    FilePut(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                End If
            Next i
            FileClose(Me.No_FiBlc)

            ' TabBlc is reloaded from the file only when some record was rewritten.
            If ActuePoss Then
                Me.InitTabBlc(Me.IdOttEnCours)
            End If

        End Sub

        ''' <summary>
        ''' Uses the same mask rebuild as Filtronisation_Renom but without a name substitution, so
        ''' every flagged item is looked up under its own name. An item that Index_LstVak no longer
        ''' finds, or whose new rank is -1, loses its bit in every cell.
        ''' </summary>
        Public Sub Filtronisation_Suppress(ByRef RefLst As List(Of Stk_Vak))

            Dim NewFiltra As Integer, LiDMax As Integer, Ind As Integer, OldRg As Integer, NewRg As Integer, ActuePoss As Boolean
            BlokCour.Init(0, 0)
            ActuePoss = False
            FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)
            ' une boucle pour chaque bloc de la journée, un bloc par Id
            Dim UnEnrgtModif As Boolean = False  ' Aucun enrgt modifié
            If OBase.ModAll Then
                LiDMax = OBase.LiDAllMax
            Else
                LiDMax = OBase.LiDYllMax
            End If
            Dim NbLigFic As Integer = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
            For i As Integer = 1 To NbLigFic 'Chargement du bloc
                FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                UnEnrgtModif = False

                For SId As Integer = 0 To HrsParBloc - 1 'partie Select vers id

                    For j As Integer = 0 To LiDMax - 1  'partie vers Lid
                        NewFiltra = 0
                        With Me.BlokCour.TabCll(SId, j)
                            If .FiltraVac > 0 Then
                                For k As Integer = 1 To RefLst.Count - 1
                                    OldRg = Klsvac.OldRangAptDeTask(k)
                                    If OldRg > -1 Then
                                        ' Example: FiltraVac 6 holds old ranks 1 and 2; if the
                                        ' rank-1 item is gone and the rank-2 item now has rank 1,
                                        ' the new mask is 2.
                                        If .FiltraVac And (2 ^ OldRg) Then
                                            Ind = Klsvac.Index_LstVak(RefLst.Item(k).NomVac)
                                            If Ind > -1 Then
                                                NewRg = Klsvac.RangAptDeTask(Ind)
                                                If NewRg > -1 Then
                                                    NewFiltra = NewFiltra + (2 ^ NewRg)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next k
                                If Not (UnEnrgtModif) Then
                                    UnEnrgtModif = Not (.FiltraVac = NewFiltra)
                                End If
                                .FiltraVac = NewFiltra
                            End If
                        End With
                    Next j
                Next SId

                'enregistrement des modifs s'il y en a
                If UnEnrgtModif Then
                    ActuePoss = True
                    FilePut(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                End If
            Next i
            FileClose(Me.No_FiBlc)

            If ActuePoss Then
                Me.InitTabBlc(Me.IdOttEnCours)
            End If

        End Sub

        ''' <summary>
        ''' Applies Renommer_Vac with EltVak and NomNouv to every record of every file under
        ''' Rep_RePlan and its subfolders ending in Extens_FiBlq (Modde true) or Extens_FiByk (Modde
        ''' false), not only the current file. Each record is written back whether or not it
        ''' changed.
        ''' </summary>
        Public Sub Renommer_Vak(ByRef EltVak As Stk_Vak, ByVal NomNouv As String, ByVal Modde As Boolean)
            Dim No_Fich As Integer

            Try
                ' Accès au répertoire des planning
                Dim Lst_Repert As New List(Of String)
                If Modde Then
                    Dim FilesName() As String = Directory.GetFiles(OBase.Rep_RePlan, "*" & OBase.Extens_FiBlq, System.IO.SearchOption.AllDirectories)
                    For Each name As String In FilesName
                        Lst_Repert.Add(name)
                    Next
                Else
                    Dim FilesName() As String = Directory.GetFiles(OBase.Rep_RePlan, "*" & OBase.Extens_FiByk, System.IO.SearchOption.AllDirectories)
                    For Each name As String In FilesName
                        Lst_Repert.Add(name)
                    Next
                End If

                For Each UnFich As String In Lst_Repert
                    ' A fresh file number for each file leaves No_FiBlc untouched.
                    No_Fich = FreeFile()
                    FileOpen(No_Fich, UnFich, OpenMode.Binary, , , Me.Taille_StkBlc)

                    Dim NbLigFic As Integer = FileLen(UnFich) / Taille_StkBlc
                    For i As Integer = 1 To NbLigFic
                        FileGet(No_Fich, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                        Me.BlokCour.Renommer_Vac(EltVak, NomNouv)

                        FilePut(No_Fich, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                    Next i

                    FileClose(No_Fich)
                    ' The number is zeroed after closing so the handler below only closes a file
                    ' that is still open.
                    No_Fich = 0
                Next

            Catch ex As Exception
                ' Any error ends the whole pass, so files after the failing one are not processed;
                ' the message box shows the exception text.
                If No_Fich > 0 Then FileClose(No_Fich)
                MsgBox(ex.ToString)
            End Try

            ' This runs even after an error, so TabBlc reflects whatever was written before it.
            Me.InitTabBlc(Me.IdOttEnCours)

        End Sub

        ''' <summary>
        ''' Applies BlokCour.Renommer_Dgt with OldNom, OldPrenom and NouvDgt to every record of the
        ''' current block file and rewrites each record. It then reloads TabBlc.
        ''' </summary>
        Public Sub Renommer_Dgt(ByVal OldNom As String, ByVal OldPrenom As String, ByVal NouvDgt As Stk_Dgt)
            Dim NbLigFic As Integer

            FileOpen(Me.No_FiBlc, Me.Nom_FiBlc, OpenMode.Binary, , , Me.Taille_StkBlc)

            NbLigFic = FileLen(Me.Nom_FiBlc) / Taille_StkBlc
            For i As Integer = 1 To NbLigFic
                FileGet(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
                Me.BlokCour.Renommer_Dgt(OldNom, OldPrenom, NouvDgt)

                FilePut(Me.No_FiBlc, Me.BlokCour, 1 + (i - 1) * Taille_StkBlc)
            Next i

            FileClose(Me.No_FiBlc)

            Me.InitTabBlc(Me.IdOttEnCours)
        End Sub

        ''' <summary>
        ''' Adds EltDgt to each in-memory block where Contient returns -1 and saves each such block
        ''' at once through Enreg_Bloc, which opens and closes the file once per block.
        ''' </summary>
        Public Sub Integrer(ByRef EltDgt As Stk_Dgt)
            For i As Integer = 1 To BlcParSes
                If TabBlc(i).Contient(EltDgt) = -1 Then
                    TabBlc(i).Rajouter(EltDgt, i)
                    Enreg_Bloc(i)
                End If
            Next
        End Sub

        ''' <summary>
        ''' For each block, adds every entry of Klsdgt.lstDgt that passes CoDgt_ExisteDansLst and is
        ''' not already present. The block is then saved once if anything was added, rather than
        ''' once per addition.
        ''' </summary>
        Public Sub AllIntégrerParCo()
            Dim DejaEnregistré As Boolean

            For Id_Blc As Integer = 1 To BlcParSes
                DejaEnregistré = False

                For Each UnDgt As Stk_Dgt In Klsdgt.lstDgt
                    If Klsdgt.CoDgt_ExisteDansLst(UnDgt) Then
                        If TabBlc(Id_Blc).Contient(UnDgt) = -1 Then
                            TabBlc(Id_Blc).Rajouter(UnDgt, Id_Blc)
                            If Not (DejaEnregistré) Then DejaEnregistré = True
                        End If
                    End If
                Next
                If DejaEnregistré Then
                    Enreg_Bloc(Id_Blc)
                End If
            Next

        End Sub

    End Class

    'Fin de la class Blc

End Module
