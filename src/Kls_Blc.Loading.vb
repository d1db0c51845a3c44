' Loads, converts and indexes blocks of planning cells stored as fixed-length binary records.
' Stk_Blc holds one block: a grid of cells indexed by hour column and line, per-line minimum and
' maximum arrays, a line count and a day rank, with methods that keep lines sorted, normalize
' cells and link them to a table index. Kls_Blc's constructor computes the record size, then
' either creates an empty file or converts an older format, and fills TabBlc by block name in
' planning mode or by record position in model mode. InitPourZon builds ZonBlc around today's
' block from the same file. The block file is opened under No_FiBlc, and BlokCour serves as the
' read buffer, so its content changes after every load.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module BBase

#Region "Classes et Structures"

    'STRUCTURES POUR BLOC

    Partial Public Structure Stk_Blc
        ''' <summary>
        ''' Stored as 19 characters in the binary record; AuxNormes trims it so that name
        ''' comparisons in Lire_UnTabBlc ignore the padding.
        ''' </summary>
        <VBFixedStringAttribute(19)>
        Public NomBlc As String 'contient un titre explicatif identifiantInfo sur le bloc
        ''' <summary>
        ''' Bounds are 0..23 by 0..32: the first index is the hour column walked up to HrsParBloc -
        ''' 1, the second is the line.
        ''' </summary>
        <VBFixedArrayAttribute(23, 32)>
        Public TabCll(,) As Stk_Cll

        ''' <summary>
        ''' Indexed by line, like the second index of TabCll; Renommer_Dgt moves both values
        ''' together with their line.
        ''' </summary>
        <VBFixedArrayAttribute(32)>
        Public MinMnsJournalier() As Integer
        <VBFixedArrayAttribute(32)>
        Public MaxMnsJournalier() As Integer
        Public NbrDeDgt As Integer
        ''' <summary>
        ''' Its weekday decides whether Actu_WE changes the cells.
        ''' </summary>
        Public DayBloc As Date
        Public RanBloc As Integer   'Compteur de jour: 0 -> 01/01/1970

#Region "Fonctions"

        ''' <summary>
        ''' Moves an entry to the place its new name sorts into: copy its line, call Retirer with
        ''' the old names, shift later lines down and write the copy at the free line. If no line
        ''' matches the old names, nothing changes.
        ''' </summary>
        Public Sub Renommer_Dgt(ByVal OldNom As String, ByVal OldPreNom As String, ByRef Nouv As Stk_Dgt)

            Dim i As Integer
            Dim JourCour As Integer
            Dim Rencontre As Boolean = False
            Dim SvTabTrav(HrsParBloc - 1) As Stk_Cll
            Dim DgtInsereALaPos As Boolean = False
            Dim PlageInit As Integer
            Dim VacMin As Integer
            Dim VacMax As Integer
            Dim Reprise As Stk_Coo

            ' Only column 0 of each line is compared, after trimming, and the first match ends the
            ' search.
            For JourCour = 0 To NbrDeDgt - 1
                If (String.Compare(TabCll(0, JourCour).NomDgt.Trim(" "), OldNom.Trim(" ")) = 0) And (String.Compare(TabCll(0, JourCour).PrenomDgt.Trim(" "), OldPreNom.Trim(" ")) = 0) Then

                    For i = 0 To HrsParBloc - 1
                        With TabCll(i, JourCour)
                            ' The whole line is copied before Retirer runs, because the cells at
                            ' this line are then no longer the moved entry's.
                            SvTabTrav(i).IniTot(.Coord, .NomDgt, .PrenomDgt, .RanGnt, .Cren, .NomVac, .Cllibérée, .CllDDispo, .CllForcée, .CllExterne, .FiltraVac, .CRespect)
                        End With
                    Next i

                    VacMin = Me.MinMnsJournalier(JourCour)
                    VacMax = Me.MaxMnsJournalier(JourCour)
                    Rencontre = True
                    Retirer(OldNom, OldPreNom)
                    Exit For
                End If
            Next JourCour

            If Rencontre Then

                Reprise.IdBlc = RanBloc
                For JourCour = NbrDeDgt - 1 To 0 Step -1
                    If (String.Compare(TabCll(0, JourCour).NomDgt.Trim(" "), Nouv.NomDgt) = -1) Or
                    ((String.Compare(TabCll(0, JourCour).NomDgt.Trim(" "), Nouv.NomDgt) = 0) And
                    (String.Compare(TabCll(0, JourCour).PrenomDgt.Trim(" "), Nouv.PrenomDgt) = -1)) Then

                        For i = 0 To HrsParBloc - 1
                            ' Coordinates are rebuilt for the destination line; every other field
                            ' comes from the saved copy.
                            Reprise.Init(i, JourCour + 1, RanBloc)
                            With SvTabTrav(i)
                                TabCll(i, JourCour + 1).IniTot(Reprise, Nouv.NomDgt, Nouv.PrenomDgt, .RanGnt, .Cren, .NomVac, .Cllibérée, .CllDDispo, .CllForcée, .CllExterne, .FiltraVac, .CRespect)
                            End With
                        Next i
                        MinMnsJournalier(JourCour + 1) = VacMin
                        MaxMnsJournalier(JourCour + 1) = VacMax
                        DgtInsereALaPos = True
                        Exit For
                    Else
                        For i = 0 To HrsParBloc - 1
                            ' The destination keeps its own line id, so after the copy Coord still
                            ' matches the cell's position, as ValidStruc requires.
                            PlageInit = TabCll(i, JourCour + 1).Coord.IdLin
                            TabCll(i, JourCour + 1) = TabCll(i, JourCour)
                            TabCll(i, JourCour + 1).Coord.Init(i, PlageInit, RanBloc)
                        Next i
                        Me.MinMnsJournalier(JourCour + 1) = Me.MinMnsJournalier(JourCour)
                        Me.MaxMnsJournalier(JourCour + 1) = Me.MaxMnsJournalier(JourCour)
                    End If
                Next JourCour

                If Not (DgtInsereALaPos) Then
                    For i = 0 To HrsParBloc - 1
                        Reprise.Init(i, 0, RanBloc)
                        With SvTabTrav(i)
                            TabCll(i, 0).IniTot(Reprise, Nouv.NomDgt, Nouv.PrenomDgt, .RanGnt, .Cren, .NomVac, .Cllibérée, .CllDDispo, .CllForcée, .CllExterne, .FiltraVac, .CRespect)
                        End With
                    Next i

                    MinMnsJournalier(0) = VacMin
                    MaxMnsJournalier(0) = VacMax
                End If
                ' Counts the re-inserted entry.
                NbrDeDgt = NbrDeDgt + 1
            End If

        End Sub

        ''' <summary>
        ''' Trims the name and normalizes all 33 lines of every hour column, whether occupied or
        ''' not.
        ''' </summary>
        Public Sub AuxNormes()
            Dim Idcol As Integer, IdLin As Integer

            NomBlc = NomBlc.Trim(" ")
            For Idcol = 0 To HrsParBloc - 1
                For IdLin = 0 To 32
                    TabCll(Idcol, IdLin).Normer()
                Next
            Next

        End Sub

        ''' <summary>
        ''' Id_Blc is the block's index in TabBlc or ZonBlc, passed to every cell.
        ''' </summary>
        Public Sub LiaisonBloc(ByVal Id_Blc As Integer)

            Dim Idcol As Integer, IdLin As Integer

            For Idcol = 0 To HrsParBloc - 1
                For IdLin = 0 To 32
                    TabCll(Idcol, IdLin).Relier(Id_Blc)
                Next
            Next

        End Sub

        'Sert a eviter de détruire une structure lors d'un enregistrement. Pour les arrivées dans le bloc on régénère
        Public Sub Régénérer(ByVal New_Blc As Stk_Blc)

            Dim Idcol As Integer, IdLin As Integer

            ' Takes name, cells, day and rank from New_Blc; NbrDeDgt and the min/max arrays keep
            ' this block's values.
            Me.NomBlc = New_Blc.NomBlc
            For Idcol = 0 To HrsParBloc - 1
                For IdLin = 0 To 32
                    TabCll(Idcol, IdLin).Régénérer_ParCll(New_Blc.TabCll(Idcol, IdLin))
                Next
            Next
            Me.DayBloc = New_Blc.DayBloc
            Me.RanBloc = New_Blc.RanBloc

        End Sub

        Public Sub Actu_WE()

            Dim Idcol As Integer, IdLin As Integer

            ' Only Saturdays and Sundays are changed. A day not worked gets HrsParBloc in every
            ' cell, and a worked day gets each cell's column index.
            If Me.DayBloc.DayOfWeek = DayOfWeek.Saturday Then
                If My.Settings.SamWorked = False Then
                    For Idcol = 0 To HrsParBloc - 1
                        For IdLin = 0 To 32
                            TabCll(Idcol, IdLin).Init_Gnt(HrsParBloc)
                        Next
                    Next
                Else
                    For Idcol = 0 To HrsParBloc - 1
                        For IdLin = 0 To 32
                            TabCll(Idcol, IdLin).Init_Gnt(Idcol)
                        Next
                    Next
                End If
            End If

            If Me.DayBloc.DayOfWeek = DayOfWeek.Sunday Then
                If My.Settings.DimWorked = False Then
                    For Idcol = 0 To HrsParBloc - 1
                        For IdLin = 0 To 32
                            TabCll(Idcol, IdLin).Init_Gnt(HrsParBloc)
                        Next
                    Next
                Else
                    For Idcol = 0 To HrsParBloc - 1
                        For IdLin = 0 To 32
                            TabCll(Idcol, IdLin).Init_Gnt(Idcol)
                        Next
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' A block is valid when each cell's coordinates equal its grid indices; TestDeMAJ uses
        ''' this on the first record to tell the current file format from an older one.
        ''' </summary>
        Public Function ValidStruc() As Boolean

            Dim Idcol As Integer, IdLin As Integer

            For Idcol = 0 To HrsParBloc - 1
                For IdLin = 0 To 32
                    If TabCll(Idcol, IdLin).Coord.IdCol <> Idcol Or TabCll(Idcol, IdLin).Coord.IdLin <> IdLin Then
                        Return (False)
                    End If
                Next
            Next
            Return (True)

        End Function

#End Region

    End Structure

    Partial Public Class Kls_Blc

        ''' <summary>
        ''' Set to False at the end of the constructor.
        ''' </summary>
        Public TachEnCours As Boolean
        Public ModdAl As Boolean
        Public OkLireZonBloc As Boolean
        Public BlokCour As Stk_Blc 'Bloc en cours de traitement

        Public Nom_FiBlc As String 'Nom du fichier contenant les TabStk_Blc
        Public BlcCyclique As Boolean
        ''' <summary>
        ''' Entries 1 to BlcParSes are read from the file and searched; entry 0 is initialized but
        ''' never read or searched.
        ''' </summary>
        Public TabBlc() As Stk_Blc
        ''' <summary>
        ''' Used from index 0 to BlcParZon.
        ''' </summary>
        Public ZonBlc() As Stk_Blc 'Déclarations avec repérage des colonnes (idem TabBlq, mais pas de colonne jour. Chaque colonne = 1 heure)
        Public BlcParSes As Integer
        Public BlcParZon As Integer
        Public CombOtText() As String
        Public IdCombOttEnCours As Integer
        Public IdOttEnCours As Integer
        ''' <summary>
        ''' Length of one record in the block file, set once in the constructor; every FileOpen uses
        ''' it, and record i starts at byte 1 + (i - 1) * Taille_StkBlc.
        ''' </summary>
        Public Taille_StkBlc As Integer

        ''' <summary>
        ''' File number shared by every open and close of the block file; Reborn takes a new one.
        ''' </summary>
        Public No_FiBlc As Integer

        ''' <summary>
        ''' Day before the current cycle's first day, set by InitPourpln and InitPourCyc.
        ''' </summary>
        Public Jour_Col0 As Date
        Public Jour_ColZ0 As Date

        Public Function IndexTabBlc(ByVal CetteDate As Date) As Integer
            'Probleme sur domaine
            Dim DayDeDeb As Integer
            Dim i As Integer

            ' Converts the date to a day count from DateDeRef, the unit RanBloc uses.
            DayDeDeb = DateDiff(DateInterval.Day, DateDeRef, CetteDate)

            For i = 1 To BlcParSes
                If TabBlc(i).RanBloc = DayDeDeb Then
                    Return (i)
                End If
            Next
            ' 0 means not found, since the search starts at 1.
            Return (0)

        End Function

        Public Function IndexZonBlc(ByVal CetteDate As Date) As Integer
            'Probleme sur domaine
            Dim DayDeDeb As Integer
            Dim i As Integer

            DayDeDeb = DateDiff(DateInterval.Day, DateDeRef, CetteDate)

            For i = 1 To BlcParZon
                If ZonBlc(i).RanBloc = DayDeDeb Then
                    Return (i)
                End If
            Next
            Return (0)

        End Function

        ''' <summary>
        ''' True as soon as any block from 1 to BlcParSes returns an index above -1 from Contient.
        ''' </summary>
        Public Function Est_DgtPlanif(ByRef EltDgt As Stk_Dgt) As Boolean

            For i = 1 To BlcParSes
                If TabBlc(i).Contient(EltDgt) > -1 Then
                    Return (True)
                End If
            Next
            Return (False)

        End Function

        'Non Modal
        Private Sub InitPourpln(ByVal IdCyclOtt As Integer)

            ' Planning mode: sizes the table, builds empty blocks for the chosen cycle, then loads
            ' each one by name from the file.
            ReDim TabBlc(MaxTabBlq)
            BlcParSes = MaxTabBlq

            IdCombOttEnCours = IdCyclOtt
            With Me.BlokCour

                ' Shifts today by whole weeks. When IdCyclOtt equals CyclADispPourMorf -
                ' PostCyclePourMorf, as the constructor passes, the shift is zero; one more gives
                ' the next week. Rafraichir_CombOtText uses the same formula, so combo index and
                ' cycle id agree.
                .BlocDuCycle(Today.AddDays((IdCombOttEnCours - (CyclADispPourMorf - PostCyclePourMorf)) * 7), 1)
                Jour_Col0 = .DayBloc.AddDays(-1)

                ' Entry j gets rank .RanBloc - 2 + j; with .RanBloc = 100, entries 0, 1 and 2 get
                ' 98, 99 and 100.
                For j = 0 To BlcParSes
                    TabBlc(j) = New Stk_Blc
                    TabBlc(j).Init(.RanBloc - 2 + j, j)
                Next

                ' The focus window spans TaillePageMorf steps of EcarKren; with EcarKren = 4 and a
                ' page size of 6, it runs from 4 to 27.
                My.Settings.DebHFocus = EcarKren
                My.Settings.FinHFocus = My.Settings.DebHFocus + (My.Settings.TaillePageMorf * EcarKren) - 1

                Try

                    FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                    For i = 1 To BlcParSes
                        ' Each call rescans the file from its first record.
                        Lire_UnTabBlc(i)
                    Next
                    FileClose(No_FiBlc)

                Catch exp As Exception

                    ' On any read failure the file is deleted and the program ends; at the next
                    ' start the constructor finds no file and creates an empty one.
                    MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiBlc & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                    FileClose(No_FiBlc)
                    My.Computer.FileSystem.DeleteFile(Nom_FiBlc)

                    End

                End Try

            End With

        End Sub

        ''' <summary>
        ''' Model mode: builds the empty blocks as in InitPourpln, but matches file records to
        ''' entries by position rather than by name.
        ''' </summary>
        Private Sub InitPourCyc(ByVal IdCyclOtt As Integer)

            Dim NbrBlcFichier As Integer

            ReDim TabBlc(MaxTabByk)
            BlcParSes = MaxTabByk
            IdCombOttEnCours = IdCyclOtt

            With Me.BlokCour

                .BlocDuCycle(Today.AddDays((IdCombOttEnCours - (CyclADispPourMorf - PostCyclePourMorf)) * 7), 1)
                Jour_Col0 = .DayBloc.AddDays(-1)

                For j = 0 To BlcParSes
                    TabBlc(j) = New Stk_Blc
                    TabBlc(j).Init(.RanBloc - 2 + j, j)
                Next

                My.Settings.DebHFocus = EcarKren
                My.Settings.FinHFocus = My.Settings.DebHFocus + (My.Settings.TaillePageMorf * EcarKren) - 1

                Try

                    FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                    ' CInt rounds to the nearest even number, so a length of 2.5 records counts as
                    ' 2 and 3.5 as 4.
                    NbrBlcFichier = CInt(FileLen(Nom_FiBlc) / Taille_StkBlc)

                    ' With too few records, the freshly built blocks are written over the file
                    ' from its start before being normalized and linked.
                    If NbrBlcFichier < BlcParSes Then

                        For i = 1 To BlcParSes
                            FilePut(No_FiBlc, TabBlc(i), (1) + ((i - 1) * Taille_StkBlc))

                            TabBlc(i).AuxNormes()
                            TabBlc(i).LiaisonBloc(i)
                        Next

                    Else

                        For i = 1 To BlcParSes

                            ' Record i is read into BlokCour; Régénérer then replaces its name,
                            ' cells, day and rank with those built for entry i.
                            FileGet(No_FiBlc, Me.BlokCour, (1) + ((i - 1) * Taille_StkBlc))

                            BlokCour.AuxNormes()
                            BlokCour.LiaisonBloc(i)
                            BlokCour.Régénérer(TabBlc(i))
                            TabBlc(i) = BlokCour

                        Next

                    End If

                    FileClose(No_FiBlc)

                Catch exp As Exception

                    MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiBlc & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                    FileClose(No_FiBlc)
                    My.Computer.FileSystem.DeleteFile(Nom_FiBlc)

                    End

                End Try

            End With

        End Sub

        ''' <summary>
        ''' Names the progress window after the archive depth; any MicroArchives value other than
        ''' the five listed leaves the name empty.
        ''' </summary>
        Private Sub Ouvrir_ProgressBar(ByVal NomDeSess As String)

            Dim NomBlc As String = ""

            Select Case My.Settings.MicroArchives

                Case 35
                    NomBlc = Lasemaineactuelle_Txt

                Case 42
                    NomBlc = Les15derniersjours_Txt

                Case 63
                    NomBlc = Lederniermois_Txt

                Case 119
                    NomBlc = Les3derniersmois_Txt

                Case 385
                    NomBlc = Les12derniersmois_Txt

            End Select

            ' The window is created once and reused until Fermer_ProgressBar releases it.
            If BarreProAll Is Nothing Then
                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent
            End If

            With BarreProAll

                ' One third of the parent's width, placed one third from its left edge.
                .Size = New System.Drawing.Size(FormParent.Size.Width \ 3, Hau_FormPro)
                .Location = New Point(FormParent.Size.Width \ 3, 0)
                .Text = "  " & Form_AIN_Chargement_Pour_Txt & NomBlc & "."

                .ProBar.Location = New Point(6, 5)
                .ProBar.Size = New Size(.Size.Width - Ecar_ProBar - 20, BarreProAll.Size.Height \ 4)

                .TopMost = True
                .Show()
                .Refresh()

            End With

        End Sub

        Private Sub Fermer_ProgressBar()

            If Not (BarreProAll Is Nothing) Then
                BarreProAll.Close()
                BarreProAll = Nothing
            End If

        End Sub


        ''' <summary>
        ''' Sizes ZonBlc from MicroArchives, builds blocks whose ranks run up to and past today's,
        ''' and reads them all while the progress bar advances.
        ''' </summary>
        Public Sub InitPourZon(ByVal NomDeSess As String)

            Dim i As Integer

            Dim BlcActu As Integer

            ReDim ZonBlc(My.Settings.MicroArchives)

            Ouvrir_ProgressBar(NomDeSess)

            BlcParZon = My.Settings.MicroArchives

            With Me.BlokCour

                .BlocDuCycle(Today, 1)
                ' Number of entries before today's block.
                BlcActu = BlcParZon - ArchivA1
                ' Each entry covers HrsParBloc hours, so this steps back BlcActu entries from
                ' today's day.
                Jour_ColZ0 = .DayBloc.AddHours(-BlcActu * HrsParBloc)

                For i = 0 To BlcParZon
                    ZonBlc(i) = New Stk_Blc
                    ' Entry BlcActu + 1 receives today's rank; entry 0 receives .RanBloc -
                    ' (BlcActu + 1).
                    ZonBlc(i).Init(.RanBloc - (BlcActu + 1) + i, i)
                Next

            End With

            OBase.BarreProAll.ProBar.Maximum = (BlcParZon - 6)
            OBase.BarreProAll.ProBar.Step = 1

            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

            For i = 0 To BlcParZon
                OBase.BarreProAll.ProBar.PerformStep()
                Lire_UnZonBlc(i)
            Next

            FileClose(No_FiBlc)

            OBase.BarreProAll.Text = "  " & Form_AIN_Merci_davoir_patienté_Txt
            Fermer_ProgressBar()

        End Sub

        ''' <summary>
        ''' ModdAl selects loading by name (InitPourpln) or by record position (InitPourCyc).
        ''' </summary>
        Public Sub InitTabBlc(ByVal IdOtt As Integer)

            Me.IdOttEnCours = IdOtt

            If ModdAl Then
                InitPourpln(IdOtt)
            Else
                InitPourCyc(IdOtt)
            End If

        End Sub

        ''' <summary>
        ''' Deletes the block file if present and takes a fresh file number; the next load sees no
        ''' records.
        ''' </summary>
        Public Sub Reborn()

            If My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiBlc)
                No_FiBlc = FreeFile()
            End If

        End Sub

        ''' <summary>
        ''' Fills one combo label per cycle offset, with the first block's name and the date six
        ''' days after its start. BlokCour is overwritten along the way.
        ''' </summary>
        Public Sub Rafraichir_CombOtText()

            For i = 0 To CyclADispPourMorf

                Me.BlokCour.BlocDuCycle(Today.AddDays((i - (CyclADispPourMorf - PostCyclePourMorf)) * 7), 1)

                With BlokCour

                    CombOtText(i) = Lbl_Du_Txt & " " & .NomBlc & " " & Lbl_au_Txt & " " & .DayBloc.AddDays(6).ToShortDateString

                End With

            Next

        End Sub

        ''' <summary>
        ''' Converts every old-format block file under Rep_RePlan, choosing the extension by ModA.
        ''' Each file is renamed with "_old", rewritten under its own name record by record through
        ''' Init_ParOld, then its "_old" copy is deleted.
        ''' </summary>
        Public Sub MAJ_ParOldBlc(ByVal ModA As Boolean)

            Dim Nom_Oldstk_Blc As String = ""
            Dim No_OldstkBlc As Integer
            Dim ListFileName As String
            Dim AncBlc As Stk_OldBlc

            Try

                Dim ListeFichierBlocs As New List(Of String)
                Dim Nbr_TrtPrc As Integer
                Dim Tail_Oldstk_Blc As Integer
                Dim NouvBlc As Stk_Blc
                Dim CllOld As Stk_OldCll

                ' Lets the error message name the current file even when the failure happens
                ' before the loop starts.
                ListFileName = Nom_FiBlc

                CllOld.Init_parMaud()
                AncBlc.Init(0, 0)
                Nbr_TrtPrc = 0
                ' Old record length, built the same way as Taille_StkBlc but from the old
                ' structures.
                Tail_Oldstk_Blc = Len(AncBlc) + (792 * Len(CllOld)) + (66 * Len(Nbr_TrtPrc))

                NouvBlc.Init_ParOld(AncBlc)

                If ModA Then

                    For Each Nom_Old_FiBlc As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiBlq, SearchOption.AllDirectories)
                        ListeFichierBlocs.Add(Nom_Old_FiBlc)
                    Next

                Else

                    For Each Nom_Old_FiBlc As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiByk, SearchOption.AllDirectories)
                        ListeFichierBlocs.Add(Nom_Old_FiBlc)
                    Next

                End If

                For Each NomFichierBloc As String In ListeFichierBlocs

                    Nom_Oldstk_Blc = NomFichierBloc
                    ListFileName = NomFichierBloc

                    ' RenameFile takes only a file name, so the copy stays in the same folder.
                    My.Computer.FileSystem.RenameFile(Nom_Oldstk_Blc, IO.Path.GetFileName(Nom_Oldstk_Blc) & "_old")
                    Nom_Oldstk_Blc &= "_old"

                    ' Binary mode creates the new file under the original name.
                    FileOpen(No_FiBlc, NomFichierBloc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                    No_OldstkBlc = FreeFile()
                    FileOpen(No_OldstkBlc, Nom_Oldstk_Blc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Tail_Oldstk_Blc)

                    ' Same rounding as in InitPourCyc: a partial old record may be counted or
                    ' dropped.
                    Dim NbrJour As Integer = CInt(FileLen(Nom_Oldstk_Blc) / Tail_Oldstk_Blc)

                    For i = 1 To NbrJour

                        ' Old record i is read with the old stride and written at the same index
                        ' with the new stride.
                        FileGet(No_OldstkBlc, AncBlc, (1) + ((i - 1) * Tail_Oldstk_Blc))
                        NouvBlc.Init_ParOld(AncBlc)
                        FilePut(No_FiBlc, NouvBlc, (1) + ((i - 1) * Taille_StkBlc))

                    Next

                    FileClose(No_FiBlc)
                    FileClose(No_OldstkBlc)

                    ' The old copy is deleted only after both files are closed. If an exception
                    ' occurs, the original file is restored from the "_old" one and the
                    ' remaining files are not converted.
                    My.Computer.FileSystem.DeleteFile(Nom_Oldstk_Blc)

                Next

            Catch Exc As Exception

                FileClose(No_FiBlc)
                If No_OldstkBlc > 0 Then FileClose(No_OldstkBlc)
                ' Restores only when a rename had happened, putting the "_old" copy back in place
                ' of the partly written file.
                If Nom_Oldstk_Blc.EndsWith("_old") AndAlso File.Exists(Nom_Oldstk_Blc) Then
                    If File.Exists(ListFileName) Then File.Delete(ListFileName)
                    File.Move(Nom_Oldstk_Blc, ListFileName)
                End If
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & ListFileName, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End Sub

        ''' <summary>
        ''' Decides whether the block file needs converting: an empty file is skipped, and a first
        ''' record that fails ValidStruc or cannot be read triggers MAJ_ParOldBlc.
        ''' </summary>
        Public Sub TestDeMAJ(ByVal mode As Boolean)

            Dim MAJEncours As Boolean = False
            Dim No_OldstkBlc As Stk_Blc = Nothing
            Dim FichierOuvert As Boolean = False

            If FileLen(Nom_FiBlc) > 0 Then

                Try

                    FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)
                    FichierOuvert = True

                    FileGet(No_FiBlc, No_OldstkBlc, 1)
                    MAJEncours = Not (No_OldstkBlc.ValidStruc)

                    FileClose(No_FiBlc)
                    FichierOuvert = False

                Catch exp As Exception

                    MAJEncours = True

                End Try

                ' Set only when the read failed after opening, so the file is closed before any
                ' conversion reopens it.
                If FichierOuvert Then
                    FileClose(No_FiBlc)
                End If

                If MAJEncours Then
                    MAJ_ParOldBlc(mode)
                End If

            End If

        End Sub

        ''' <summary>
        ''' The order matters here: the record size must be set before any FileOpen, and the file
        ''' must exist in the current format before InitTabBlc loads it.
        ''' </summary>
        Public Sub New(ByVal NomFic As String, ByVal mode As Boolean)

            ReDim TabBlc(MaxTabBlq)
            ReDim ZonBlc(385) 'CtrlIdCbComboHis Max = 385 
            '################################################### Ceci peut entrainer à terme une erreur ds Arch_V et de LoadCbHis en + ###########################

            ReDim CombOtText(CyclADispPourMorf)

            Me.BlokCour.Init(0, 0)

            ModdAl = mode 'True pour planifier, False pour configurer les modèles
            OkLireZonBloc = True

            Nom_FiBlc = NomFic.Trim(" ")

            If ModdAl Then
                Rafraichir_CombOtText()
            End If

            Dim Init_Coo As Stk_Coo = Nothing
            Dim Init_Cll As Stk_Cll = Nothing
            Dim Init_Ran As Integer = Nothing

            Init_Coo.Init(0, 0, 0)
            Init_Cll.Init(Init_Coo, "", "", 0, Date.Today)
            Init_Ran = 0

            ' Record size from the block plus fixed multiples of one cell and one Integer;
            ' InitPourCyc, TestDeMAJ and Lire_UnTabBlc all use it as their stride.
            Me.Taille_StkBlc = Len(Me.BlokCour) +
                               (792 * Len(Init_Cll)) +
                               (66 * Len(Init_Ran))

            Me.No_FiBlc = FreeFile()

            ' A missing file is created empty, so the loads that follow find no records and keep
            ' the freshly built blocks.
            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then

                FileOpen(Me.No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)
                FileClose(Me.No_FiBlc)

            Else
                TestDeMAJ(mode) ' lance Maj_ParOldBlc(ModA) si besoin
            End If

            ' Loads the cycle whose week offset from today is zero.
            InitTabBlc(CyclADispPourMorf - PostCyclePourMorf)
            Me.TachEnCours = False

        End Sub

        ''' <summary>
        ''' Scans every record in order and keeps the first whose trimmed name equals the entry's
        ''' name; if none matches, the entry stays as built. The file must already be open under
        ''' No_FiBlc.
        ''' </summary>
        Public Sub Lire_UnTabBlc(ByVal Id_Blc As Integer)

            ' Record count, with the CInt rounding seen in InitPourCyc.
            Dim j As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StkBlc)

            For i = 1 To j

                FileGet(No_FiBlc, Me.BlokCour, (1) + ((i - 1) * Taille_StkBlc))
                Me.BlokCour.AuxNormes()

                If Me.BlokCour.NomBlc = TabBlc(Id_Blc).NomBlc Then

                    Me.BlokCour.LiaisonBloc(Id_Blc)
                    TabBlc(Id_Blc) = Me.BlokCour
                    Exit For

                End If

            Next

        End Sub

    End Class

#End Region

End Module
