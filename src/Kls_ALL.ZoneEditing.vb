' Edits a planning grid LLcPln, indexed (column, line), where grid lines map to Klsdgt entries
' through IdDgt_Lin and the zone is the column range PremKoall to DernKoall. Files of fixed-size
' Stk_Prod records are read into the grid and written back in line-major order; each line takes
' one record per column from PreColOtt to DerColOtt. Cut and copy fill Copie_Zone and set
' NbrColZone and NbrColZonAnt, and paste and swap then read them, so one of the first two must run
' before either of the last two. Solutions from Stk_Sol are applied only where the cell rules
' allow it. Import, cut, paste and swap end with ContrôlCyc over PreColOtt..DerColOtt.
Partial Module BBase
    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Converts the line's CompOttAll into minutes and stores the result in both CptVisOtt and
        ''' CptReturn. For example, 2 h 15 gives 2*60+15 = 135.
        ''' </summary>
        Public Sub CptVisOtt_EstCompOtt(Lin As Integer)
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))
                CptVisOtt(Lin) = (.CompOttAll.hr * 60) + .CompOttAll.mn
                CptReturn(Lin) = CptVisOtt(Lin)
            End With
        End Sub

        ''' <summary>
        ''' Zérotage stays True only if, on every line, CptVisOtt equals the ComptT at DerColOtt
        ''' minus the ComptT at the column just before PreColOtt. After the first mismatch the If
        ''' skips the remaining comparisons. Because PreColOtt - 1 is read, PreColOtt must be at
        ''' least 1 to stay inside the array.
        ''' </summary>
        Public Sub ZérotagEst()
            Me.Zérotage = True
            For i = 0 To LiDAllMax - 1
                If Me.Zérotage Then Me.Zérotage = (CptVisOtt(i) = (Me.LLcPln(Me.DerColOtt, i).ComptT - Me.LLcPln(Me.PreColOtt - 1, i).ComptT))
            Next
        End Sub

        ''' <summary>
        ''' CopLst is cleared first, so it ends up the same length as LstPrs. Negative entries
        ''' become Klsvac.Id_TouVa and the others are copied as they are, so {3, -1, 5} gives {3,
        ''' Id_TouVa, 5}.
        ''' </summary>
        Private Sub IniKol_ParLst(ByRef CopLst As List(Of Integer), ByVal LstPrs As List(Of Integer)) 'Initialisation bloc
            CopLst.Clear()
            For i = 0 To LstPrs.Count - 1
                If LstPrs(i) < 0 Then
                    CopLst.Add(Klsvac.Id_TouVa)
                Else
                    CopLst.Add(LstPrs(i))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns True at the first line whose Dgt has VakApt(No).AcqPourPln set. It returns False
        ''' when no line has it, and also when LiDAllMax is 0.
        ''' </summary>
        Public Function PEC_VakApt(ByVal No As Integer) As Boolean 'AP : Aquisition des vakants
            For i = 0 To LiDAllMax - 1
                If Klsdgt.lstDgt(IdDgt_Lin(i)).VakApt(No).AcqPourPln Then Return True
            Next
            Return False
        End Function

        Public Function ZoneSelect_Only() As Boolean
            ' Or and And do not short-circuit, so all four properties are read. The result is True
            ' only when ReadyForReset holds and either ReturnToBack is set or BackIsReady is not.
            Return (Me.ReturnToBack Or Not Me.BackIsReady) And Me.ReadyForReset
        End Function

        ''' <summary>
        ''' Only day, month and year are compared, so the time of day in Hrs_Pln is ignored. The
        ''' search includes ColMaxAll and returns the first matching column, or -1 when no column
        ''' falls on that date.
        ''' </summary>
        Private Function ColonneDuJour(ByVal CeJour As Date) As Integer 'Colonne calendrier en index de la table
            Dim i As Integer
            Dim tampo As Integer = -1

            For i = 0 To ColMaxAll
                If (Me.Hrs_Pln(i).Day = CeJour.Day) And (Me.Hrs_Pln(i).Month = CeJour.Month) And (Me.Hrs_Pln(i).Year = CeJour.Year) Then
                    tampo = i
                    Exit For
                End If
            Next
            Return tampo
        End Function

        ''' <summary>
        ''' Returns the grid line whose IdDgt_Lin equals the Dgt's IdLst, or -1 when there is none.
        ''' Callers test for -1, unlike LinZon, which returns 0 when nothing matches.
        ''' </summary>
        Public Function Lin_DgtAll(ByRef RefDgt As Stk_Dgt) As Integer
            For i = 0 To LiDAllMax - 1
                If Me.IdDgt_Lin(i) = RefDgt.IdLst Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Does the same search as Lin_DgtAll over the zone lines IdDgt_Linz, up to LidZonMax - 1,
        ''' and returns -1 when nothing matches.
        ''' </summary>
        Public Function Lin_DgtZon(ByRef RefDgt As Stk_Dgt) As Integer
            For i = 0 To LidZonMax - 1
                If IdDgt_Linz(i) = RefDgt.IdLst Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Sets IdTask to Id_TouVa only for zone cells on identified lines that are free, available
        ''' and not forced. All other cells keep their task.
        ''' </summary>
        Private Sub PREPAZON_LLcPln()
            For i As Integer = 0 To LiDAllMax - 1
                If DgtLib(i) Then
                    For c As Integer = PremKoall To DernKoall
                        With LLcPln(c, i)
                            If (.LLibre) And (.DDispo) And (Not .Forced) Then
                                .IdTask = Klsvac.Id_TouVa
                            End If
                        End With
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' The comparison is element by element and depends on order. Lists of different lengths
        ''' are unequal, and two empty lists count as equal.
        ''' </summary>
        Private Function ListEgales(ByRef Prs1 As List(Of Integer), ByRef Prs2 As List(Of Integer)) As Boolean
            If Prs1.Count = Prs2.Count Then
                For i As Integer = 0 To Prs1.Count - 1
                    If Not Prs1(i) = Prs2(i) Then Return False
                Next
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Both strings are trimmed of spaces before an ordinal, case-sensitive String.Equals, so
        ''' "Abc " matches "Abc" but not "abc". A list that is Nothing never contains anything.
        ''' </summary>
        Private Function EltDejaVu(ByRef LstNom As List(Of String), ByVal Nom As String) As Boolean
            If Not LstNom Is Nothing Then
                For Each MotClé As String In LstNom
                    If String.Equals(MotClé.Trim(" "), Nom.Trim(" ")) Then Return True
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' The file is a flat sequence of Stk_Prod records, one per line and column in the same
        ''' order Enregistrer_Prod writes them. Cells after the last record are set to Id_TouVa.
        ''' </summary>
        Public Sub Import_Prod(ByVal Nom_Fipln As String)
            Dim TaillFil As Integer
            Dim NbreElts As Integer
            Dim NoFichier As Integer
            Dim TrprPro As Integer
            Dim ErrorCpt As Integer
            Dim PInpProd As Stk_Prod = Nothing
            Dim TâcheUnknown As String
            Dim LstLib As New List(Of String)
            Dim ErrMsg2 As Integer = 0
            PInpProd.Init()
            Nom_Fipln = Nom_Fipln.Trim(" ")
            ' Len of the structure gives the fixed record size, which is used for both the record
            ' count and the byte offsets.
            TaillFil = Len(PInpProd)
            If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
                ' CInt rounds the quotient. For example, a 1000-byte file with 40-byte records
                ' holds 25 records.
                NbreElts = CInt(FileLen(Nom_Fipln) / TaillFil)
                NoFichier = FreeFile()
                FileOpen(NoFichier, Nom_Fipln, OpenMode.Binary, , , TaillFil)

                ' TrprPro is the 1-based record number. Record n starts at byte 1 + (n-1)*TaillFil
                ' because FileGet positions are 1-based.
                TrprPro = 1
                ErrorCpt = 0 'RAZ du compteur d'erreurs
                For i As Integer = 0 To LiDAllMax - 1
                    If Me.DgtLib(i) Then  'La ligne est elle identifiée ?
                        For c As Integer = Me.PreColOtt To Me.DerColOtt
                            With Me.LLcPln(c, i)
                                If TrprPro <= NbreElts Then  'Si il y a des éléments
                                    FileGet(NoFichier, PInpProd, 1 + (TrprPro - 1) * TaillFil)

                                    ' The record has already been read, so a cell that is not
                                    ' planned still consumes its record before being set to
                                    ' Id_TouVa. This keeps later cells aligned with their records.
                                    If .Planif Then 'Toutes les colonnes ne sont pas planifiées
                                        TâcheUnknown = LLcPln(c, i).InitParProd(PInpProd)
                                        ' InitParProd returns "Wellknown" when the task is known.
                                        ' Unknown names are shown at most once each, and at most 9
                                        ' messages are shown in all.
                                        If TâcheUnknown <> "Wellknown" And ErrMsg2 < 9 Then 'le wellknown est vide à ignorer
                                            If Not EltDejaVu(LstLib, TâcheUnknown) Then Message_TâcheUnknown(TâcheUnknown) : ErrMsg2 += 1 : LstLib.Add(TâcheUnknown)
                                        End If
                                        If Not .IdTask = Klsvac.Id_TouVa Then 'Seulement si la tâche n'est pas vacante
                                            ' A task index past the end of Klsvac.LstVak cannot be
                                            ' used, so the cell is set to Id_TouVa and the error
                                            ' count goes up.
                                            If .IdTask > Klsvac.LstVak.Count - 1 Then  'Table de tâche trop vieille
                                                .IdTask = Klsvac.Id_TouVa
                                                ErrorCpt += 1
                                            Else
                                                ' The task's NCren must fit in what remains of its
                                                ' EcarKren-wide group from column c. With EcarKren =
                                                ' 4 and c = 6, 6 mod 4 = 2 leaves 4-2 = 2, so a task
                                                ' with NCren 3 is set to Id_TouVa.
                                                If Klsvac.LstVak(.IdTask).NCren > EcarKren - (c Mod EcarKren) Then
                                                    .IdTask = Klsvac.Id_TouVa
                                                    ErrorCpt += 1
                                                End If
                                            End If
                                        End If
                                    Else
                                        .IdTask = Klsvac.Id_TouVa
                                    End If

                                Else
                                    .IdTask = Klsvac.Id_TouVa
                                End If
                            End With
                            TrprPro += 1
                        Next
                    Else
                        For c As Integer = Me.PreColOtt To Me.DerColOtt
                            TrprPro += 1
                        Next
                    End If
                Next
                LstLib.Clear()
                ' All rejected tasks are reported together in one message with their count.
                If ErrorCpt > 0 Then Message_MisaTouVa(ErrorCpt)
                Me.ContrôlCyc(Me.PreColOtt, Me.DerColOtt)
            End If
            FileClose(NoFichier)
        End Sub

        ''' <summary>
        ''' Reads the same file layout as Import_Prod but changes only cells whose column lies
        ''' inside the zone. Records for other columns are read and discarded so the positions stay
        ''' aligned.
        ''' </summary>
        Public Sub Import_SubProd(ByVal Nom_Fipln As String)
            Dim TaillFil As Integer
            Dim NbreElts As Integer
            Dim NoFichier As Integer
            Dim TrprPro As Integer
            Dim ErrorCpt As Integer
            Dim Lign As Integer
            Dim Coln As Integer
            Dim PInpProd As Stk_Prod = Nothing
            Dim TâcheUnknown As String
            Dim LstLib As New List(Of String)
            Dim ErrMsg2 As Integer = 0
            PInpProd.Init()
            Nom_Fipln = Nom_Fipln.Trim(" ")
            TaillFil = Len(PInpProd)
            NoFichier = FreeFile()

            If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
                NbreElts = CInt(FileLen(Nom_Fipln) / TaillFil)
                FileOpen(NoFichier, Nom_Fipln, OpenMode.Binary, , , TaillFil)

                TrprPro = 1
                ErrorCpt = 0 'RAZ du compteur d'erreurs

                For Lign = 0 To LiDAllMax - 1
                    If Me.DgtLib(Lign) Then  'La ligne est elle identifiée ?
                        For Coln = Me.PreColOtt To Me.DerColOtt
                            If TrprPro <= NbreElts Then  'Si il y a des éléments
                                FileGet(NoFichier, PInpProd, 1 + (TrprPro - 1) * TaillFil)
                                With Me.LLcPln(Coln, Lign)
                                    ' Cells outside PremKoall..DernKoall are skipped, but their
                                    ' record has still been read.
                                    If (Coln >= PremKoall) And (Coln <= DernKoall) Then
                                        If .Planif Then  'Toutes les colonnes ne sont pas planifiées
                                            TâcheUnknown = LLcPln(Coln, Lign).InitParProd(PInpProd)
                                            If TâcheUnknown <> "Wellknown" And ErrMsg2 < 9 Then 'le wellknown est vide à ignorer
                                                If Not EltDejaVu(LstLib, TâcheUnknown) Then Message_TâcheUnknown(TâcheUnknown) : ErrMsg2 += 1 : LstLib.Add(TâcheUnknown)
                                            End If
                                            If Not .IdTask = Klsvac.Id_TouVa Then 'Seulement si la tâche n'est pas vacante
                                                If .IdTask > Klsvac.LstVak.Count - 1 Then  'Table de tâche trop vieille
                                                    .IdTask = Klsvac.Id_TouVa
                                                    ErrorCpt += 1
                                                Else
                                                    ' The same slot check as in Import_Prod is applied,
                                                    ' using column Coln.
                                                    If Klsvac.LstVak(.IdTask).NCren > EcarKren - (Coln Mod EcarKren) Then
                                                        .IdTask = Klsvac.Id_TouVa
                                                        ErrorCpt += 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            .IdTask = Klsvac.Id_TouVa
                                        End If
                                    End If
                                End With
                            Else
                                ' Once the records run out, only zone cells are set to Id_TouVa.
                                ' Cells outside the zone keep their content.
                                If (Coln >= PremKoall) And (Coln <= DernKoall) Then LLcPln(Coln, Lign).IdTask = Klsvac.Id_TouVa
                            End If
                            TrprPro += 1
                        Next
                    Else
                        For jj As Integer = Me.PreColOtt To Me.DerColOtt
                            TrprPro += 1
                        Next
                    End If
                Next
                LstLib.Clear()

                ' Every line's zone view is refreshed over the zone columns before the summary
                ' message and ContrôlCyc.
                For i = 0 To LiDAllMax - 1
                    Me.Rafraichir_LinZon(PremKoall, DernKoall, i)
                Next

                If ErrorCpt > 0 Then Message_MisaTouVa(ErrorCpt)
                Me.ContrôlCyc(Me.PreColOtt, Me.DerColOtt)
            End If
            FileClose(NoFichier)
        End Sub

        ''' <summary>
        ''' The solution is indexed relative to PremColSol. For example, with PremColSol = 10,
        ''' column 12 takes KolPln(2, Ligne). Only free, available, unforced cells are overwritten,
        ''' but CalculCompt_r runs for every column in range on identified lines, using whatever
        ''' IdTask the cell ends up with.
        ''' </summary>
        Public Sub Import_CaraSol(ByVal ISol As Stk_Sol, ByVal PremColSol As Integer, ByVal DernColSol As Integer)
            Dim Ligne As Integer
            Dim Colon As Integer
            For Ligne = 0 To LiDAllMax - 1
                If Me.DgtLib(Ligne) Then
                    For Colon = PremColSol To DernColSol
                        If (LLcPln(Colon, Ligne).LLibre) And (LLcPln(Colon, Ligne).DDispo) And (Not LLcPln(Colon, Ligne).Forced) Then
                            Me.LLcPln(Colon, Ligne).IdTask = ISol.KolPln(Colon - PremColSol, Ligne)
                        End If
                        Me.CalculCompt_r(Colon, Ligne, Me.LLcPln(Colon, Ligne).IdTask)

                    Next
                End If
            Next
        End Sub

        Public Sub Copier_ZoneSelect() ' Faire correspondre une zone de tâche avec la sélection du GrilPiou
            ' The first bound is the zone width minus one, so it holds every zone column. The line
            ' bound LiDAllMax leaves one spare line.
            ReDim Me.Copie_Zone(DernKoall - PremKoall, LiDAllMax) 'Valeur maximum
            ' The previous width is kept in NbrColZonAnt so that Echanger_ZoneSelect can still
            ' size the buffer it saved.
            Me.NbrColZonAnt = Me.NbrColZone
            ' NbrColZone is the last column offset, not a count. With PremKoall = 5 and DernKoall
            ' = 8 it is 3, which covers the four columns 0..3.
            Me.NbrColZone = DernKoall - PremKoall
            For i As Integer = 0 To LiDAllMax - 1
                For c As Integer = 0 To Me.NbrColZone
                    With Me.LLcPln(PremKoall + c, i)
                        ' A cell is left out when it is not planned, when it is blocked and
                        ' SaufBloqued is set, when it is forced but not external and SaufForced is
                        ' set, or when it is forced and external and SaufExternes is set. A slot
                        ' left out is Reset, so pasting it later writes an empty cell. Every line
                        ' is copied, not only identified ones.
                        If (Not .Planif) Or (Not .LLibre And Me.SaufBloqued) Or (.Forced And Not .Externe And Me.SaufForced) Or (.Externe And .Forced And Me.SaufExternes) Then
                            Me.Copie_Zone(c, i).Reset()
                        Else
                            Me.Copie_Zone(c, i).InitParLLc(Me.LLcPln(PremKoall + c, i))
                        End If
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Does the same as Copier_ZoneSelect and also empties the source cell after copying it.
        ''' Cells left out by the filter keep their content.
        ''' </summary>
        Public Sub Couper_ZoneSelect()
            ReDim Me.Copie_Zone(DernKoall - PremKoall, LiDAllMax)
            Me.NbrColZonAnt = Me.NbrColZone
            Me.NbrColZone = DernKoall - PremKoall
            For i As Integer = 0 To LiDAllMax - 1
                For c As Integer = 0 To Me.NbrColZone
                    With Me.LLcPln(PremKoall + c, i)
                        If (Not .Planif) Or (Not .LLibre And Me.SaufBloqued) Or (.Forced And Not .Externe And Me.SaufForced) Or (.Externe And .Forced And Me.SaufExternes) Then
                            Me.Copie_Zone(c, i).Reset()
                        Else
                            Me.Copie_Zone(c, i).InitParLLc(Me.LLcPln(PremKoall + c, i))
                            Me.LLcPln(PremKoall + c, i).ResetAll()
                        End If
                    End With
                Next
            Next
            Me.ContrôlCyc(Me.PreColOtt, Me.DerColOtt)
        End Sub

        Public Sub Coller_ZoneSelect()
            Dim NbrColZonAntor As Integer

            ' The paste width is clipped to the current zone. With NbrColZone = 5, PremKoall = 10
            ' and DernKoall = 12, only offsets 0..2 are pasted.
            If PremKoall + Me.NbrColZone > DernKoall Then
                NbrColZonAntor = DernKoall - PremKoall
            Else
                NbrColZonAntor = Me.NbrColZone
            End If

            For i As Integer = 0 To LiDAllMax - 1
                If Me.DgtLib(i) Then
                    ' Only identified lines and planned cells receive data, and Reset slots in the
                    ' buffer are applied like any other.
                    For c As Integer = 0 To NbrColZonAntor
                        With Me.LLcPln(PremKoall + c, i)
                            If .Planif Then 'Si planifié
                                .InitParLLt(Me.Copie_Zone(c, i))  'Bloqué
                            End If
                        End With
                    Next
                End If
            Next
            Me.ContrôlCyc(Me.PreColOtt, Me.DerColOtt)
        End Sub

        ''' <summary>
        ''' Swaps the zone with the buffer: the previous buffer is pasted into the current zone, and
        ''' the current zone becomes the new buffer for a later paste or swap.
        ''' </summary>
        Public Sub Echanger_ZoneSelect() ' Faire correspondre une zone de tâche avec la sélection du GrilPiou
            Dim NbrColZonAntor As Integer
            Dim CopieZon(Me.NbrColZonAnt, LiDAllMax) As Stk_LLt

            ' The clone must be taken before Copier_ZoneSelect rebuilds Copie_Zone, or the old
            ' content would be lost.
            CopieZon = CType(Me.Copie_Zone.Clone(), Stk_LLt(,))
            Me.Copier_ZoneSelect()

            ' The smaller of the old and new widths is used, so neither the saved buffer nor the
            ' zone is read past its end.
            If Me.NbrColZone > Me.NbrColZonAnt Then
                NbrColZonAntor = Me.NbrColZonAnt
            Else
                NbrColZonAntor = Me.NbrColZone
            End If

            For i As Integer = 0 To LiDAllMax - 1
                If Me.DgtLib(i) Then
                    For c As Integer = 0 To NbrColZonAntor
                        With Me.LLcPln(PremKoall + c, i)
                            If .Planif Then 'Si planifié
                                .InitParLLt(CopieZon(c, i))  'Bloqué
                            End If
                        End With
                    Next
                End If
            Next
            Me.ContrôlCyc(Me.PreColOtt, Me.DerColOtt)
        End Sub

        ''' <summary>
        ''' Writes a new file and never overwrites an existing one. The records are in the
        ''' line-major order that Import_Prod and Import_SubProd read.
        ''' </summary>
        Public Sub Enregistrer_Prod(ByVal NomProd As String)
            Dim TaillFil As Integer
            Dim NoFichier As Integer
            Dim POutProd As Stk_Prod = Nothing
            Dim LLcPlnVal As Stk_LLc = Nothing
            Dim FlagErreurProd As Boolean = True
            Dim Coln As Integer
            Dim Lign As Integer
            POutProd.Init()
            LLcPlnVal.ResetAll()
            TaillFil = Len(POutProd)
            NoFichier = FreeFile()
            ' An existing file is refused with a message, and nothing is written.
            If My.Computer.FileSystem.FileExists(NomProd.Trim(" ")) = False Then
                Try
                    FileOpen(NoFichier, NomProd.Trim(" "), OpenMode.Binary, , , TaillFil)
                Catch ex As Exception
                    ' If the file cannot be opened, nothing is written and the user is told why.
                    FlagErreurProd = False
                    MonDial_Ok(Copie_Cancelled_Txt, ex.Message, "", Ico_Finger)
                End Try
                If FlagErreurProd Then
                    Dim TrprPro As Integer
                    TrprPro = 1
                    For Lign = 0 To LiDAllMax - 1
                        For Coln = Me.PreColOtt To Me.DerColOtt
                            POutProd.InitParLLc(Me.LLcPln(Coln, Lign))
                            FilePut(NoFichier, POutProd, 1 + (TrprPro - 1) * TaillFil)
                            TrprPro += 1
                        Next
                    Next
                    ' Pads lines LiDAllMax through 20 with default records. For example, with
                    ' LiDAllMax = 15, six lines times the column count are written. When LiDAllMax
                    ' is above 20 there is no padding.
                    For I = LiDAllMax To 20
                        For Coln = Me.PreColOtt To Me.DerColOtt
                            POutProd.InitParLLc(LLcPlnVal)
                            FilePut(NoFichier, POutProd, 1 + (TrprPro - 1) * TaillFil)
                            TrprPro += 1
                        Next
                    Next

                    FileClose(NoFichier)
                    ' The print form is opened if needed and then refreshed with the trimmed file
                    ' name.
                    If FormIMP Is Nothing Then Form_AIN.Ouvrir_FormIMP(0)
                    If Not FormIMP Is Nothing Then FormIMP.Rafraichir(NomProd.Trim(" "))
                End If
            Else
                MonDial_Ok(Copie_Cancelled_Txt, Il_Existe_Déjà_un_Fichier_Txt, "", Ico_Finger)
            End If
        End Sub

        ''' <summary>
        ''' Returns True only while a solution is in progress and Col lies inside one of the
        ''' inclusive pairs PremKoallBack(i)..DernKoallBack(i). After INIT_BackSol empties the lists
        ''' it returns False.
        ''' </summary>
        Public Function InTheSolEnCours(ByVal Col As Integer) As Boolean
            If Me.SolutEnCours Then
                If Not Me.PremKoallBack Is Nothing Then
                    For i As Integer = 0 To Me.PremKoallBack.Count - 1
                        If Col >= Me.PremKoallBack(i) And Col <= Me.DernKoallBack(i) Then
                            Return True
                        End If
                    Next
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' SolutEnCours is set first so that InTheSolEnCours can accept columns. KolPln is indexed
        ''' by absolute column here, unlike in Import_CaraSol. Only available cells are written, on
        ''' every line, and the forced state is not checked.
        ''' </summary>
        Public Sub Import_Sol(ByRef ISol As Stk_Sol)
            Me.SolutEnCours = True
            For i As Integer = 0 To LiDAllMax - 1
                For c As Integer = Me.PreColOtt To Me.DerColOtt
                    With Me.LLcPln(c, i)
                        If .DDispo Then
                            If InTheSolEnCours(c) Then
                                Me.LLcPln(c, i).IdTask = ISol.KolPln(c, i)
                            End If
                        End If
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Every zone cell on every line is set to Id_TouVa, whatever its state, and ContrôlCyc is
        ''' not called.
        ''' </summary>
        Public Sub Effacer_ZoneSelect()
            For i As Integer = 0 To LiDAllMax - 1
                For c As Integer = PremKoall To DernKoall
                    Me.LLcPln(c, i).IdTask = Klsvac.Id_TouVa
                Next
            Next
        End Sub

        ''' <summary>
        ''' Walks every Dgt in Klsdgt.lstDgt and copies the grid cells into the matching block
        ''' cells. The grid line advances only for a Dgt found in at least one block, so lines
        ''' belong only to Dgts that appear in some block.
        ''' </summary>
        Public Sub TabInitParPln()
            Dim Lign As Integer = 0
            Dim IdxDgtPos As Integer
            Dim ColonneVal As Boolean

            For Each EltDgt As Stk_Dgt In Klsdgt.lstDgt
                ColonneVal = False
                For Coln As Integer = 0 To ColMaxAll
                    ' Block membership is looked up only at columns that are multiples of
                    ' EcarKren. The columns in between reuse that result. Column 0 always triggers
                    ' a lookup, so each Dgt starts fresh.
                    If Coln Mod EcarKren = 0 Then
                        IdxDgtPos = KlsBlq.TabBlc(Me.IndexBloc(Coln)).Contient(EltDgt)
                    End If
                    If IdxDgtPos > -1 Then
                        LLcPln(Coln, Lign).Planif = True
                        ' Data flows from LLcPln into the block's TabCll. MisEnLignAll copies in
                        ' the opposite direction.
                        KlsBlq.TabBlc(Me.IndexBloc(Coln)).TabCll(Me.IndexHeure(Coln), IdxDgtPos).InitParLLc(LLcPln(Coln, Lign))
                        ColonneVal = True
                    End If
                Next
                If ColonneVal Then Lign += 1
            Next

        End Sub

        Private Sub INIT_BackSol()
            ' Each collection is created if it is Nothing and otherwise cleared, so references
            ' already held elsewhere stay valid and become empty.
            If Me.LstSol Is Nothing Then Me.LstSol = New List(Of Stk_Sol) Else Me.LstSol.Clear()
            If Me.LstBackSol Is Nothing Then Me.LstBackSol = New List(Of List(Of Stk_Sol)) Else Me.LstBackSol.Clear()
            If Me.NumDeBackSol Is Nothing Then Me.NumDeBackSol = New List(Of Long) Else Me.NumDeBackSol.Clear()
            If Me.NivDeProfBack Is Nothing Then Me.NivDeProfBack = New List(Of Integer) Else Me.NivDeProfBack.Clear()
            If Me.PremKoallBack Is Nothing Then Me.PremKoallBack = New List(Of Integer) Else Me.PremKoallBack.Clear()
            If Me.DernKoallBack Is Nothing Then Me.DernKoallBack = New List(Of Integer) Else Me.DernKoallBack.Clear()
            If Me.BackLib Is Nothing Then Me.BackLib = New List(Of Stk_Lib) Else Me.BackLib.Clear()
            ' The per-line lists are reset for each line from 0 to LiDAllMax - 1.
            For i As Integer = 0 To LiDAllMax - 1
                If Me.BloqLin_LibSol(i) Is Nothing Then Me.BloqLin_LibSol(i) = New List(Of Boolean) Else Me.BloqLin_LibSol(i).Clear()
                If Me.dgtlib_Sol(i) Is Nothing Then Me.dgtlib_Sol(i) = New List(Of Boolean) Else Me.dgtlib_Sol(i).Clear()
            Next
            If Me.FreeCell_LockSol Is Nothing Then Me.FreeCell_LockSol = New List(Of Boolean) Else Me.FreeCell_LockSol.Clear()
            If Me.FullCell_LockSol Is Nothing Then Me.FullCell_LockSol = New List(Of Boolean) Else Me.FullCell_LockSol.Clear()
            If Me.MessagEndQuest Is Nothing Then Me.MessagEndQuest = New List(Of String) Else Me.MessagEndQuest.Clear()
            If Me.BColorEndQuest Is Nothing Then Me.BColorEndQuest = New List(Of Color) Else Me.BColorEndQuest.Clear()
            If Me.FColorEndQuest Is Nothing Then Me.FColorEndQuest = New List(Of Color) Else Me.FColorEndQuest.Clear()
        End Sub

        ''' <summary>
        ''' Over the inclusive column range, ResetLibre is called only on free cells. Blocked cells
        ''' are left as they are.
        ''' </summary>
        Public Sub LignATouVa(ByVal ColDeb As Integer, ByVal colFin As Integer, ByVal Lin As Integer)

            For coll = ColDeb To colFin
                If LLcPln(coll, Lin).LLibre Then
                    LLcPln(coll, Lin).ResetLibre()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Lines outside 0..LiDAllMax-1 are ignored. For each free cell, the line's Dgt is looked
        ''' up in the block covering that column. If it is there, the cell is rebuilt from the block
        ''' cell and marked as planned. Otherwise the cell is unchanged.
        ''' </summary>
        Public Sub MisEnLignAll(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer)
            If Lin >= 0 And Lin < LiDAllMax Then
                Dim IdxDgtPos As Integer
                For Coln = ColDeb To ColFin
                    If LLcPln(Coln, Lin).LLibre Then
                        With KlsBlq.TabBlc(Me.IndexBloc(Coln))
                            IdxDgtPos = .Contient(Klsdgt.lstDgt(IdDgt_Lin(Lin)))
                        End With
                        If IdxDgtPos > -1 Then
                            LLcPln(Coln, Lin).Init(KlsBlq.TabBlc(Me.IndexBloc(Coln)).TabCll(Me.IndexHeure(Coln), IdxDgtPos), Coln, Lin)
                            LLcPln(Coln, Lin).Planif = True
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns the first zone column whose Hrs_Zon gives a zero hour difference with
        ''' Hrs_Pln(ColTab). When none matches it returns 0, the same result as a match at column 0.
        ''' </summary>
        Public Function ColZon(ByVal ColTab As Integer) As Integer 'Colonne calendrier en index du Type
            For i As Integer = 0 To ColMaxZon
                If DateDiff(DateInterval.Hour, Me.Hrs_Zon(i), Me.Hrs_Pln(ColTab)) = 0 Then Return i
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Maps a grid line to the zone line with the same Dgt id. A missing Dgt also yields 0,
        ''' unlike Lin_DgtZon, which returns -1.
        ''' </summary>
        Public Function LinZon(ByVal LinTab As Integer) As Integer
            For i As Integer = 0 To LidZonMax - 1
                If Me.IdDgt_Linz(i) = Me.IdDgt_Lin(LinTab) Then Return i
            Next
            Return 0
        End Function

        ''' <summary>
        ''' True when the Dgt's IdLst appears in IdDgt_Lin, meaning the Dgt has a grid line.
        ''' </summary>
        Public Function Dgt_EstPlanifié(ByRef EltDgt As Stk_Dgt) As Boolean
            For i As Integer = 0 To LiDAllMax - 1
                If EltDgt.IdLst = IdDgt_Lin(i) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' True when the Dgt's IdLst appears in IdDgt_Linz, meaning the Dgt has a zone line.
        ''' </summary>
        Public Function Dgt_EstZonifié(ByRef EltDgt As Stk_Dgt) As Boolean
            For i As Integer = 0 To LidZonMax - 1
                If EltDgt.IdLst = Me.IdDgt_Linz(i) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' On the Dgt's grid line, across all columns 0..ColMaxAll, a task the Dgt does not pass
        ''' AptEst_AcqForPln for is set to Id_TouVa. Forced or unavailable cells keep their task,
        ''' and a Dgt with no line changes nothing.
        ''' </summary>
        Public Sub Filtrer_LLcPln(ByRef RefDgt As Stk_Dgt)
            Dim Lig As Integer
            Dim Colo As Integer

            If Me.Dgt_EstPlanifié(RefDgt) Then
                Lig = Me.Lin_DgtAll(RefDgt)
                If Lig > -1 Then
                    For Colo = 0 To ColMaxAll
                        With Me.LLcPln(Colo, Lig)
                            If Not .IdTask = Klsvac.Id_TouVa Then
                                If Not RefDgt.AptEst_AcqForPln(.IdTask) Then 'Si pas Apte a Faire la Task... La virer
                                    If Not .Forced And .DDispo Then
                                        .IdTask = Klsvac.Id_TouVa
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End If
        End Sub

    End Class
End Module
