' Keeps an in-memory list of colour themes backed by a binary file of fixed-length records, one
' file per session name. The constructor builds the file from the embedded theme resource when it
' is absent, loads it through Lire_FiClr (which sorts the entries by name), and selects the theme
' index saved in the settings. Changes either overwrite one record in place or rewrite the whole
' list and reload it. After a reload the entry is searched for again by name, because sorting can
' move it.
Option Infer Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Graphics
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module CBase


    Partial Public Structure Stc_Clr

        ''' <summary>
        ''' Every name comparison in Cls_Clr uses this trimmed form, so records read from the file
        ''' pass through here before they are compared.
        ''' </summary>
        Public Sub AuxNormes()
            NomClr = NomClr.Trim(" ")
        End Sub
    End Structure


    Public Class Cls_Clr

        Public lstClr As List(Of Stc_Clr)
        Public ThèmEnCours As Stc_The
        Public Id_Thème As Integer
        Private No_FiClr As Integer
        ''' <summary>
        ''' Byte length of one record, measured in the constructor. Every FileOpen uses it as the
        ''' record length, and each record sits at the 1-based position 1 + index * Taille_StcClr.
        ''' </summary>
        Private Taille_StcClr As Integer
        Public Nom_FiClr As String

        ''' <summary>
        ''' Linear, case-sensitive search on the trimmed name. It returns the sorted list index, not
        ''' the file position, or -1 when nothing matches.
        ''' </summary>
        Public Function IdClrParNom(CNom As String) As Integer
            Dim i As Integer
            For i = 0 To lstClr.Count - 1
                If lstClr(i).NomClr = CNom.Trim(" ") Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' When no name matches, the result is a record with default values.
        ''' </summary>
        Private Function RefClrParNom(CNom As String) As Stc_Clr
            Dim i As Integer
            For i = 0 To lstClr.Count - 1
                If lstClr(i).NomClr = CNom.Trim(" ") Then Return lstClr(i)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search and result as IdClrParNom.
        ''' </summary>
        Public Function Index_Lst(CNom As String) As Integer
            Dim i As Integer
            For i = 0 To lstClr.Count - 1
                If lstClr(i).NomClr = CNom.Trim(" ") Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' IdLst keeps each record's file position, while the list is built by insertion sort. For
        ''' example, file order B, A, C gives: B added, A inserted at 0, C appended, so the list is
        ''' A, B, C with IdLst 1, 0, 2. An equal name never compares as -1, so it lands after
        ''' earlier equals.
        ''' </summary>
        Sub Lire_FiClr()
            Dim i As Integer
            Dim TailleFiClr As Integer
            Dim Ajouté As Boolean
            Dim EltClr As Stc_Clr
            Dim j As Integer

            EltClr = Nothing

            lstClr.Clear()

            Try
                No_FiClr = FreeFile()
                FileOpen(No_FiClr, Nom_FiClr, OpenMode.Binary, , , Taille_StcClr)
                TailleFiClr = FileLen(Nom_FiClr) / Taille_StcClr

                For i = 1 To TailleFiClr
                    FileGet(No_FiClr, EltClr, 1 + (i - 1) * Taille_StcClr)
                    EltClr.AuxNormes()
                    EltClr.IdLst = i - 1
                    Ajouté = False
                    For j = 0 To lstClr.Count - 1
                        If (String.Compare(EltClr.NomClr, lstClr.Item(j).NomClr) = -1) Then
                            lstClr.Insert(j, EltClr)
                            Ajouté = True
                            Exit For
                        End If
                    Next j

                    If (Not Ajouté) Then lstClr.Add(EltClr)

                Next i
                FileClose(No_FiClr)

            Catch ex As Exception
                ' Any read failure deletes the file so that the next start rebuilds it from the
                ' resource. End then stops the application.
                MsgBox(Anomalie_Echec_ouverture_Txt + Nom_FiClr + vbNewLine & vbNewLine + Anomalie_Veuillez_relancer_Txt & vbNewLine + Anomalie_Remplacement_Fichier_Txt)

                FileClose(No_FiClr)

                If My.Computer.FileSystem.FileExists(Nom_FiClr) Then My.Computer.FileSystem.DeleteFile(Nom_FiClr)
                DirectClose = True
                End
            End Try


        End Sub

        ''' <summary>
        ''' Writes one record straight into the file and leaves lstClr unchanged. Each record with
        ''' the same trimmed name is overwritten at ADR. If none matches, ADR has passed the last
        ''' record (3 records of 100 bytes leave it at 301), so the record is appended.
        ''' </summary>
        Sub Enreg_EltClr(ByRef RefClr As Stc_Clr)
            Dim ADR As Integer = 1


            Dim NewRef As Stc_Clr

            NewRef = Nothing
            Dim EltTrouvé As Boolean

            No_FiClr = FreeFile()
            FileOpen(No_FiClr, Nom_FiClr, OpenMode.Binary, , , Taille_StcClr)

            EltTrouvé = False

            RefClr.AuxNormes()

            Dim LgFiClr As Integer = FileLen(Nom_FiClr) / Taille_StcClr

            For i As Integer = 1 To LgFiClr
                FileGet(No_FiClr, NewRef, 1 + (i - 1) * Taille_StcClr)

                If (NewRef.NomClr.Trim(" ")) = RefClr.NomClr Then
                    FilePut(No_FiClr, RefClr, ADR)
                    EltTrouvé = True
                End If

                ADR = ADR + Taille_StcClr
            Next i

            If (Not EltTrouvé) Then FilePut(No_FiClr, RefClr, ADR)

            FileClose(No_FiClr)
            ThèmEnCours.InitParClr(RefClr)

        End Sub
        ''' <summary>
        ''' RenameFile takes only a name, which works because the temporary file and Nom_FiClr both
        ''' live in RepDeSession.
        ''' </summary>
        Sub Enreg_FiClr()
            Dim ADR As Integer = 1

            Dim TailleFiClr As Integer
            Dim i As Integer
            Dim NoFic As Integer
            Dim repTmp As String = RepDeSession + "FicClr.tmp"

            NoFic = FreeFile()
            FileOpen(NoFic, repTmp, OpenMode.Binary, , , Taille_StcClr)
            TailleFiClr = lstClr.Count

            For i = 0 To TailleFiClr - 1
                lstClr(i).AuxNormes()
                FilePut(NoFic, lstClr(i), ADR)
                ADR += Taille_StcClr
            Next i

            FileClose(NoFic)
            My.Computer.FileSystem.DeleteFile(Nom_FiClr)
            My.Computer.FileSystem.RenameFile(repTmp, Path.GetFileName(Nom_FiClr))

        End Sub

        ''' <summary>
        ''' The new record becomes the first record in the file. The reload then re-sorts by name,
        ''' so its index is looked up again. With a duplicate name, the new record still sorts first
        ''' among equals and is the one found.
        ''' </summary>
        Sub AjoutClr(ByRef RefClr As Stc_Clr)
            RefClr.AuxNormes()
            lstClr.Insert(0, RefClr)

            Enreg_FiClr()
            Lire_FiClr()

            Dim IdNouv As Integer = IdClrParNom(RefClr.NomClr)
            QlsClr.Id_Thème = IdNouv

            ThèmEnCours.InitParClr(lstClr(IdNouv))
            MonThème = lstClr(IdNouv)

        End Sub

        ''' <summary>
        ''' Makes the selected theme the first record of the file. Inserting the copy at 0 shifts
        ''' the original from Id_Thème to Id_Thème + 1 (3 becomes 4), so that slot is removed.
        ''' </summary>
        Sub MemoDéfaut()
            If Id_Thème <= 0 Then Exit Sub

            lstClr.Insert(0, lstClr(Id_Thème))
            lstClr.RemoveAt(Id_Thème + 1)
            Dim NomDéfaut As String = lstClr(0).NomClr

            Enreg_FiClr()
            Lire_FiClr()

            Dim IdDéfaut As Integer = IdClrParNom(NomDéfaut)
            QlsClr.Id_Thème = IdDéfaut

            ThèmEnCours.InitParClr(lstClr(IdDéfaut))
            MonThème = lstClr(IdDéfaut)

        End Sub

        ''' <summary>
        ''' Writes the records in sorted list order, not in their original file order.
        ''' </summary>
        Sub Copie_FiClr(ByVal NewFic As String)
            Dim Fs As Integer
            Dim i As Integer
            Dim ADR As Integer

            NewFic = NewFic.Trim(" ") + Extens_FiClr

            If My.Computer.FileSystem.FileExists(NewFic) Then My.Computer.FileSystem.DeleteFile(NewFic)
            Fs = FreeFile()
            FileOpen(Fs, NewFic, OpenMode.Binary, , , Taille_StcClr)
            ADR = 1

            For i = 0 To lstClr.Count - 1

                FilePut(Fs, lstClr(i), ADR)
                ADR += Taille_StcClr
            Next i

            FileClose(Fs)
        End Sub

        Public Function ExistDansClrList(NewNomClr As String) As Boolean
            Dim StcClr As Stc_Clr
            For Each StcClr In lstClr
                If StcClr.NomClr = NewNomClr.Trim(" ") Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Converts each record to the Stc_NewClr layout and writes it at the same index. The new
        ''' layout has its own record length, measured on an instance built from a default record.
        ''' </summary>
        Public Sub Cloner_FiClr(NewNomFic As String)

            Dim Fs As Integer
            Dim StcClr As Stc_Clr
            Dim NewStcClr As Stc_NewClr
            Dim TailleFiClr As Integer

            StcClr = Nothing
            StcClr.init()
            NewStcClr = Nothing

            NewStcClr.Init(StcClr)
            TailleFiClr = Len(NewStcClr)

            FileOpen(No_FiClr, Nom_FiClr, OpenMode.Binary, , , Taille_StcClr)

            Fs = FreeFile()
            FileOpen(Fs, NewNomFic, OpenMode.Binary, , , TailleFiClr)

            Dim LgFiClr As Integer = FileLen(Nom_FiClr) / Taille_StcClr

            For i As Integer = 1 To LgFiClr
                FileGet(No_FiClr, StcClr, 1 + (i - 1) * Taille_StcClr)
                NewStcClr.Init(StcClr)
                FilePut(Fs, NewStcClr, 1 + (i - 1) * TailleFiClr)

            Next i
            FileClose(Fs)
            FileClose(No_FiClr)

        End Sub

        ''' <summary>
        ''' When the saved theme choice is outside the list it falls back to 0, so lstClr(Id_Thème)
        ''' below still needs at least one record.
        ''' </summary>
        Public Sub New(NomSes As String)

            lstClr = New List(Of Stc_Clr)
            ThèmEnCours = Nothing
            Id_Thème = 0
            Nom_FiClr = RepDeSession + NomSes.Trim(" ") + Extens_FiClr

            Dim NewStcClr As Stc_Clr

            NewStcClr = Nothing
            NewStcClr.init()
            Taille_StcClr = Len(NewStcClr)
            No_FiClr = FreeFile()

            If Not My.Computer.FileSystem.FileExists(Nom_FiClr) Then

                FileOpen(No_FiClr, Nom_FiClr, OpenMode.Binary, , , Taille_StcClr)

                FileClose(No_FiClr)
                My.Computer.FileSystem.WriteAllBytes(Nom_FiClr, My.Resources.Thèmes, True)

            End If

            Lire_FiClr()

            If My.Settings.ChoixThème >= lstClr.Count Then My.Settings.ChoixThème = 0

            Id_Thème = My.Settings.ChoixThème

            ThèmEnCours.InitParClr(lstClr(Id_Thème))
            MonThème = lstClr(Id_Thème)
        End Sub

        Sub Close()

        End Sub

    End Class

End Module
