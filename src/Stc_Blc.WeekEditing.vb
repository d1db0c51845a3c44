' Manages the weekly planning blocks: a class holds the week blocks shown in a planning session,
' and a structure represents one week as a grid of 7 day columns by 33 person rows (slots 0 to
' 32). InitPourPln picks the cycle or month to show from an offset relative to the current one. It
' derives the grid's column bounds, gives the block slots consecutive ranks, reads them from a
' binary file and sets the visible column window in My.Settings. The structure converts a rank
' (weeks since DatInitOtt) into year/cycle/week labels. It also edits its rows, keeping them
' sorted by name then first name and keeping each slot's IdLin tied to its position.
Option Explicit On
Option Strict On

Partial Module OBase

#Region "Classe Cls_BLC"
    Partial Public Class Cls_BLC

        Public TachEnCours, ModdAl, OkLireZonBloc As Boolean
        Public Nom_FiBlc As String
        Public BlcCyclique As Boolean
        ''' <summary>
        ''' TabBlc slots 1 to BlcParSes hold the session's weeks in rank order; slot 0 is
        ''' initialised but never read from the file, so the lookups below start at 1 and use 0 to
        ''' mean "not found".
        ''' </summary>
        Public TabBlc(), ZonBlc() As Stc_Blc
        Public BlcParSes, BlcParZon As Integer
        Public CombOtText() As String               ' Combinaisons (Cycle/semaine du cycle) devant être planifiées, par défaut : or - postcycle - or --> Pour 3 cycles devant êtres planifiés
        Public IdCombOttEnCours, IdOttEnCours As Integer
        Public Taille_StcBlc As Integer
        Public No_FiBlc As Integer
        Public BlocCour As Stc_Blc
        ''' <summary>
        ''' Jour_Col0 is the date shown in grid column 0; PreColOtt and DerColOtt are the first and
        ''' last columns of the target cycle or month, and ColAuj is the column used as "today".
        ''' </summary>
        Public Jour_Col0, Jour_ColZ0 As Date
        Public ColAuj, PreColOtt, DerColOtt As Integer

        ''' <summary>
        ''' Linear search over slots 1..BlcParSes for the block whose rank equals RanBlc; the first
        ''' match wins and 0 is returned when none matches.
        ''' </summary>
        Public Function IndexTabBlc(ByVal RanBlc As Integer) As Integer
            Dim IndexBlc As Integer
            For IndexBlc = 1 To BlcParSes
                If TabBlc(IndexBlc).RanBlot = RanBlc Then
                    IndexTabBlc = IndexBlc
                    Exit Function
                End If
            Next IndexBlc
            Return 0
        End Function

        ''' <summary>
        ''' Same search as IndexTabBlc but over ZonBlc, bounded by BlcParZon.
        ''' </summary>
        Public Function IndexZonBlc(ByVal RanBlc As Integer) As Integer
            Dim IndexBlc As Integer
            For IndexBlc = 1 To BlcParZon
                If ZonBlc(IndexBlc).RanBlot = RanBlc Then
                    Return IndexBlc
                End If
            Next IndexBlc
            Return 0
        End Function
        ''' <summary>
        ''' True as soon as any session block has a row whose names match EltDgt, using the block's
        ''' Contient comparison.
        ''' </summary>
        Public Function Est_DgtPlanif(ByRef EltDgt As Stc_Dgt) As Boolean
            Dim IndexBlc As Integer
            For IndexBlc = 1 To BlcParSes
                If (TabBlc(IndexBlc).Contient(EltDgt) > -1) Then Return True
            Next IndexBlc
            Return False
        End Function

#Region ">>> Méthodes d'initialisation des blocs"
        Private Sub InitPourPln(ByVal IdCyclOtt As Integer)
            Dim ind As Integer
            ' One block per 7 columns, e.g. ColMaxAll = 62 gives 63 / 7 = 9 blocks.
            BlcParSes = CInt((ColMaxAll + 1) / 7)
            Dim Jour_Base As Date
            Dim Jour_Deb As Date
            ' The offset IdCyclOtt - (CyclADispPourForm - PostCyclePourForm) counts cycles, or
            ' months, away from the current one; 0 means the current one.
            IdCombOttEnCours = IdCyclOtt
            With BlocCour
                If CycleMensuel Then
                    Jour_Base = Today
                    ' Start of the current month: with today being the 15th, AddDays(-14) lands on
                    ' the 1st.
                    Jour_Deb = Jour_Base.AddDays(-Today.Day + 1)
                    Jour_Deb = Jour_Deb.AddMonths(IdCyclOtt - (CyclADispPourForm - PostCyclePourForm))
                    .InitParJour(Jour_Deb)
                    ' Column 0 is 7 days before DayBlot, so the month's first day falls at column
                    ' DateDiff(DayBlot, Jour_Deb) + 7.
                    PreColOtt = CInt(DateDiff(DateInterval.Day, .DayBlot, Jour_Deb) + 7)
                    ' Last column of the month, e.g. PreColOtt = 10 in a 30-day month gives 39.
                    DerColOtt = CInt(PreColOtt + DateDiff(DateInterval.Day, Jour_Deb, Jour_Deb.AddMonths(1)) - 1)
                    ind = 1
                    Jour_Col0 = .DayBlot.AddDays(-7)
                Else
                    ' Positions the block on week 1 of the cycle that lies offset whole cycles
                    ' from today.
                    .SemDuCyc(Today.AddDays((IdCombOttEnCours - (CyclADispPourForm - PostCyclePourForm)) * JrsParCyc), 1)
                    ' Week of the month in which the cycle starts, e.g. DayBlot on the 17th gives
                    ' 3; that many weeks are shown before the cycle, so PreColOtt = 21 and, with
                    ' 28-day cycles, DerColOtt = 48.
                    ind = CInt(Math.Ceiling(.DayBlot.Day / 7))
                    PreColOtt = ind * 7
                    DerColOtt = PreColOtt + JrsParCyc - 1
                    Jour_Col0 = .DayBlot.AddDays(-PreColOtt)
                End If
                ' Only the current cycle or month gets today's real column; any other one uses its
                ' own first column.
                If IdCombOttEnCours = CyclADispPourForm - PostCyclePourForm Then
                    ColAuj = CInt(DateDiff(DateInterval.Day, Jour_Col0, Today))
                Else
                    ColAuj = PreColOtt
                End If
            End With
            ' Assigning Nothing resets each slot to default values before Init. Slot k gets rank
            ' BlocCour.RanBlot - (ind + 1) + k, so slot ind + 1 holds BlocCour's week and slot 1
            ' starts at Jour_Col0.
            For IC_Blc = 0 To BlcParSes
                TabBlc(IC_Blc) = Nothing
                TabBlc(IC_Blc).Init(BlocCour.RanBlot - (ind + 1) + IC_Blc, IC_Blc)
            Next IC_Blc
            Try
                ' Records have length Taille_StcBlc; Lire_UnTabBlc fills slots 1..BlcParSes from
                ' the open file number No_FiBlc.
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, , , Taille_StcBlc)
                For IC_Blc = 1 To BlcParSes
                    Lire_UnTabBlc(IC_Blc)
                Next IC_Blc
                FileClose(No_FiBlc)
            Catch exp As Exception
                ' On any failure the user is warned, the block file is closed and deleted, and End
                ' stops the whole application.
                MessageBox.Show(Anomalie_Echec_ouverture_Txt & Nom_FiBlc & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & vbCrLf & Anomalie_Remplacement_Fichier_Txt, "Planificotron  ☂", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                FileClose(No_FiBlc)
                My.Computer.FileSystem.DeleteFile(Nom_FiBlc)
                End
            End Try

            If CycleMensuel Then
                My.Settings.DebAFocus = 0
            Else
                If IdCombOttEnCours = CyclADispPourForm - PostCyclePourForm Then
                    ' Moves BlocCour to the last day of the previous month before deriving the
                    ' first visible column, which is clamped to 0.
                    BlocCour.InitParJour(Today.AddDays(-Today.Day))
                    My.Settings.DebAFocus = CInt(ColAuj - DateDiff(DateInterval.Day, BlocCour.DayBlot, Today) - 7)
                    If My.Settings.DebAFocus < 0 Then My.Settings.DebAFocus = 0
                Else
                    My.Settings.DebAFocus = PreColOtt
                End If
            End If

            ' The window spans TaillePageFormA weeks, e.g. DebAFocus = 14 with 5 weeks gives
            ' FinAFocus = 48.
            My.Settings.FinAFocus = My.Settings.DebAFocus + (My.Settings.TaillePageFormA * 7) - 1
        End Sub

#End Region

    End Class
#End Region

#Region "Structures STC_Blc & STC_BlcAnMns"

    Partial Structure Stc_Blc

        ' Tableau qui va épouser la forme de la zone réservée (cadencier) de façon dynamique
        'OBligatoire sous la forme (5*9Col)(-1,6Lin de position) ou vide :
        'Minutes cumulées, par semaine, par chaque détenu

        'Init du bloc selon son rang, puis calcul de YearOtt, CyclOtt et WeekOtt
        Public Sub InitParRang(ByVal Rang As Integer)
            ' Searches day offsets from 1 upward, deriving year (364-day years), cycle and week,
            ' until their rank equals Rang. Rang must be reachable, or the loop never ends. E.g.
            ' with 28-day cycles of 4 weeks, Rang = 5 first matches at offset 35: first year,
            ' cycle 2, week 2.
            Dim PasDanncord As Boolean = True
            Dim RangIncre As Integer = 0
            While PasDanncord
                RangIncre += 1
                YearOtt = DatInitOtt.Year + 1 + RangIncre \ 364
                CyclOtt = 1 + (RangIncre Mod 364) \ JrsParCyc
                WeekOtt = 1 + (RangIncre Mod 364 Mod JrsParCyc) \ 7
                PasDanncord = Not (Rang = ((YearOtt - DatInitOtt.Year - 1) * 52) + ((CyclOtt - 1) * SemParCyc) + (WeekOtt - 1))
            End While
            RanBlot = Rang
            ' Each rank is one week, so the block starts 7 × rank days after DatInitOtt.
            DayBlot = DatInitOtt.AddDays(RanBlot * 7)
            NomBlc = "A" & YearOtt.ToString & "C" & CyclOtt.ToString & "S" & WeekOtt.ToString
            NomBlc = NomBlc.Trim
        End Sub

        ''' <summary>
        ''' Relabels the block for a new cycle length using the same search as InitParRang; RanBlot
        ''' and DayBlot stay unchanged.
        ''' </summary>
        Public Sub ActuParCycle(ByVal NewSemParCyc As Integer)
            Dim PasDanncord As Boolean = True
            Dim RangIncre As Integer = 0
            Dim NvJrsParCyc As Integer = 7 * NewSemParCyc

            While PasDanncord
                RangIncre += 1
                YearOtt = DatInitOtt.Year + 1 + RangIncre \ 364
                CyclOtt = 1 + (RangIncre Mod 364) \ NvJrsParCyc
                WeekOtt = 1 + (RangIncre Mod 364 Mod NvJrsParCyc) \ 7
                PasDanncord = Not (RanBlot = ((YearOtt - DatInitOtt.Year - 1) * 52) + ((CyclOtt - 1) * NewSemParCyc) + (WeekOtt - 1))
            End While
            NomBlc = "A" & YearOtt.ToString & "C" & CyclOtt.ToString & "S" & WeekOtt.ToString
            NomBlc = NomBlc.Trim
        End Sub

        Public Sub SemDuCyc(ByVal CeJour As Date, ByVal SemN As Integer)
            ' Worked case with 28-day cycles of 4 weeks: NbJrs = 400 gives the second year,
            ' remainder 36 gives cycle 2, and SemN = 1 gives rank 52 + 4 + 0 = 56.
            Dim NbJrs As Integer = CInt(DateDiff(DateInterval.Day, DatInitOtt, CeJour))
            YearOtt = DatInitOtt.Year + 1 + NbJrs \ 364
            CyclOtt = 1 + (NbJrs Mod 364) \ JrsParCyc
            WeekOtt = SemN
            RanBlot = ((YearOtt - DatInitOtt.Year - 1) * 52) + ((CyclOtt - 1) * SemParCyc) + (WeekOtt - 1)
            DayBlot = DatInitOtt.AddDays(RanBlot * 7)
            NomBlc = "A" & YearOtt.ToString & "C" & CyclOtt.ToString & "S" & WeekOtt.ToString
            NomBlc = NomBlc.Trim
        End Sub

        Public Function RangJDOttEnCours(ByVal CeJour As Date, ByVal IdCombOtt As Integer) As Integer
            'Note : Renvoie le rang du jour CeJour dans le cycle de la combinaison de cycle IdCombOtt, rang basé sur DatInitOtt
            SemDuCyc(Today.AddDays((IdCombOtt - (CyclADispPourForm - PostCyclePourForm)) * JrsParCyc), 1)
            ' This overwrites the block's own rank and labels through SemDuCyc. Adding JrsParCyc
            ' before Mod keeps days up to one cycle before DayBlot positive, e.g. 3 days before
            ' with 28-day cycles gives 25 + 1 = 26.
            Return CInt(((DateDiff(DateInterval.Day, DayBlot, CeJour) + JrsParCyc) Mod JrsParCyc) + 1)
        End Function

        'Renvoie l'index du détenu DgtRef dans le bloc, -1 s'il n'y est pas :
        Public Function Contient(ByRef DgtRef As Stc_Dgt) As Integer
            ' The first row whose trimmed names equal DgtRef's names, as given and untrimmed, is
            ' returned; the comparison is case-sensitive.
            Dim PosTrv As Integer = -1, ColVide As Boolean
            For tr = 0 To NbrDeDgt - 1
                ColVide = (String.Compare(DgtRef.NomDgt, TabCll(0, tr).NomDgt.Trim) = 0) And (String.Compare(DgtRef.PrenomDgt, TabCll(0, tr).PrenomDgt.Trim) = 0)
                If ColVide Then
                    PosTrv = tr
                    Exit For
                End If
            Next tr
            Return PosTrv
        End Function

        'Renvoie l'index du détenu NomDgt PrenomDgt dans le bloc, -1 s'il n'y est pas :
        Public Function ContientParNom(ByVal NomDgt As String, PrenomDgt As String) As Integer
            ' Unlike Contient, both the searched names and the stored names are trimmed before
            ' comparing.
            Dim PosTrv As Integer = -1, ColVide As Boolean
            For tr = 0 To NbrDeDgt - 1
                ColVide = (String.Compare(NomDgt.Trim, TabCll(0, tr).NomDgt.Trim) = 0) And (String.Compare(PrenomDgt.Trim, TabCll(0, tr).PrenomDgt.Trim) = 0)
                If ColVide Then
                    PosTrv = tr
                    Exit For
                End If
            Next tr
            Return PosTrv
        End Function


        'Renvoi TRUE si au moins une cellule de la vacance VNOM a été libérée :
        Public Function VacSuppress(ByRef DgtRef As Stc_Dgt, ByVal VNom As String) As Boolean
            ' Only the first matching row is scanned. Each of its 7 day cells whose vacation name
            ' matches VNom is reset to the "..." marker.
            Dim IndexDgtPos As Boolean = False

            For IndexDgt = 0 To NbrDeDgt - 1
                If TabCll(0, IndexDgt).NomDgt.Trim = DgtRef.NomDgt And TabCll(0, IndexDgt).PrenomDgt.Trim = DgtRef.PrenomDgt Then
                    For CJr = 0 To 6
                        If TabCll(CJr, IndexDgt).NomVac.Trim = VNom.Trim Then
                            TabCll(CJr, IndexDgt).NomVac = "..."
                            If Not IndexDgtPos Then IndexDgtPos = True
                        End If
                    Next CJr
                    Exit For
                End If
            Next IndexDgt
            Return IndexDgtPos
        End Function

        ''' <summary>
        ''' Row 0 decides for each day. If the day's rank equals Rang_G, every row's RanGnt is reset
        ''' to the day index; if it is higher, every row's RanGnt is decremented, e.g. 5 becomes 4
        ''' when Rang_G = 3.
        ''' </summary>
        Public Function GntSuppress(ByVal Rang_G As Integer) As Boolean
            Dim GuetSup As Boolean = False
            For IndexJour = 0 To 6
                If TabCll(IndexJour, 0).RanGnt >= Rang_G Then
                    If TabCll(IndexJour, 0).RanGnt = Rang_G Then
                        For IndexDgt = 0 To NbrDeDgt - 1
                            TabCll(IndexJour, IndexDgt).RanGnt = IndexJour
                            If Not GuetSup Then GuetSup = True
                        Next IndexDgt
                    Else
                        For IndexDgt = 0 To NbrDeDgt - 1
                            TabCll(IndexJour, IndexDgt).RanGnt = TabCll(IndexJour, IndexDgt).RanGnt - 1
                            If Not GuetSup Then GuetSup = True
                        Next IndexDgt
                    End If
                End If
            Next IndexJour

            Return GuetSup
        End Function

        ''' <summary>
        ''' Makes room for a new rank: every day whose row-0 rank is at least Rang_G has all its
        ''' rows incremented by 1.
        ''' </summary>
        Public Function GntAjout(ByVal Rang_G As Integer) As Boolean
            Dim GuetAjt As Boolean = False
            For IndexJours = 0 To 6
                If TabCll(IndexJours, 0).RanGnt >= Rang_G Then
                    For IndexDgt = 0 To NbrDeDgt - 1
                        TabCll(IndexJours, IndexDgt).RanGnt = TabCll(IndexJours, IndexDgt).RanGnt + 1
                        If Not GuetAjt Then GuetAjt = True
                    Next IndexDgt
                End If
            Next IndexJours

            Return GuetAjt
        End Function

        Public Sub RetirerParNom(ByVal Dnom As String, ByVal Dprenom As String)
            'Recherche du détenu par nom et prenom
            Dim IdDSup As Boolean = False
            Dim new_lin As Integer
            ' After the match at row k, IdDSup stays true, so every row from k to 31 takes the
            ' next row's cells and weekly limits. The destination slot keeps its own IdLin.
            For IndexDgt = 0 To 31
                If Not IdDSup Then IdDSup = (TabCll(0, IndexDgt).NomDgt.Trim = Dnom.Trim) And (TabCll(0, IndexDgt).PrenomDgt.Trim = Dprenom.Trim)
                If IdDSup Then
                    For CJr = 0 To 6
                        new_lin = TabCll(CJr, IndexDgt).Coord.IdLin
                        TabCll(CJr, IndexDgt) = TabCll(CJr, IndexDgt + 1)
                        TabCll(CJr, IndexDgt).Coord.IdLin = new_lin
                    Next CJr
                    MinMnsHebdom(IndexDgt) = MinMnsHebdom(IndexDgt + 1)
                    MaxMnsHebdom(IndexDgt) = MaxMnsHebdom(IndexDgt + 1)
                End If
            Next IndexDgt
            'Traitement de la dernière colonne qui n'est pas traitée dans la boucle :
            If Not IdDSup Then IdDSup = (TabCll(0, 32).NomDgt.Trim = Dnom.Trim) And (TabCll(0, 32).PrenomDgt.Trim = Dprenom.Trim)

            If IdDSup Then NbrDeDgt -= 1
        End Sub

        ''' <summary>
        ''' Same removal as RetirerParNom.
        ''' </summary>
        Public Sub Retirer(ByVal NomD As String, ByVal PrenomD As String)
            'Recherche du détenu à supprimer entre 0 et 31 :
            Dim IdDSup As Boolean = False
            Dim new_lin As Integer
            For IndexDgt = 0 To 31
                If Not IdDSup Then IdDSup = (TabCll(0, IndexDgt).NomDgt.Trim = NomD.Trim) And (TabCll(0, IndexDgt).PrenomDgt.Trim = PrenomD.Trim)
                If IdDSup Then
                    For CJr = 0 To 6
                        new_lin = TabCll(CJr, IndexDgt).Coord.IdLin
                        TabCll(CJr, IndexDgt) = TabCll(CJr, IndexDgt + 1)
                        TabCll(CJr, IndexDgt).Coord.IdLin = new_lin
                    Next CJr
                    MinMnsHebdom(IndexDgt) = MinMnsHebdom(IndexDgt + 1)
                    MaxMnsHebdom(IndexDgt) = MaxMnsHebdom(IndexDgt + 1)
                End If
            Next IndexDgt
            'Traitement de la dernière colonne qui n'est pas traitée dans la boucle :
            If Not IdDSup Then IdDSup = (TabCll(0, 32).NomDgt.Trim = NomD.Trim) And (TabCll(0, 32).PrenomDgt.Trim = PrenomD.Trim)

            If IdDSup Then NbrDeDgt -= 1
        End Sub

#Region ":::::. Fonctions d'Ajout, De retrait, de Synchronisation et de Renommage :::::."

        'Permet de rester synchrone avec le fichier DBB, retour vrai si modif faite.
        Public Function DgtSynchronisation() As Boolean
            Dim CTabCll(6, 32) As Stc_Cll
            Dim Modif As Boolean = False
            ' The loop reads names from a cloned array rather than TabCll, because RetirerParNom
            ' shifts TabCll's rows while the loop runs; the bound NbrDeDgt - 1 is taken once at
            ' the start.
            CTabCll = CType(TabCll.Clone, Stc_Cll(,))
            For IndexDgt = 0 To NbrDeDgt - 1
                If Not ClsDgt.Dgt_ExisteParNom(CTabCll(0, IndexDgt).NomDgt, CTabCll(0, IndexDgt).PrenomDgt) Then
                    RetirerParNom(CTabCll(0, IndexDgt).NomDgt, CTabCll(0, IndexDgt).PrenomDgt)
                    Modif = True
                End If
            Next IndexDgt

            Return Modif
        End Function

        Public Sub Rajouter(ByRef DRef As Stc_Dgt, ByVal IdBlc As Integer)
            'Recherche de la place du détenu à ajouter :
            Dim TmpDate As Date
            Dim DeltaDate As TimeSpan = System.TimeSpan.FromDays(1)
            Dim PlaceTrouvée As Boolean = False
            Dim CoordCll As Integer
            Dim Newcoord As New Stc_Coo

            Newcoord.IdBlc = IdBlc
            ' At most 33 rows exist, so the count must be below 32 before adding one.
            If NbrDeDgt >= 32 Then Exit Sub

            TmpDate = DayBlot

            ' Insertion from the bottom: rows that sort after the new person move down one slot
            ' until a row sorting before it is found. E.g. rows B, D plus C: D moves to row 2 and
            ' C fills row 1.
            For IndexDgt = NbrDeDgt - 1 To 0 Step -1
                If Not PlaceTrouvée Then PlaceTrouvée = (String.Compare(TabCll(0, IndexDgt).NomDgt.Trim, DRef.NomDgt) = -1) Or ((String.Compare(TabCll(0, IndexDgt).NomDgt.Trim, DRef.NomDgt) = 0) And (String.Compare(TabCll(0, IndexDgt).PrenomDgt.Trim, DRef.PrenomDgt) = -1))
                Newcoord.IdLin = IndexDgt + 1

                If PlaceTrouvée Then
                    For CJr = 0 To 6
                        Newcoord.IdCol = CJr
                        ' Each of the 7 cells gets consecutive dates from DayBlot and inherits the
                        ' day rank of the row above.
                        TabCll(CJr, IndexDgt + 1).Init(Newcoord, DRef.NomDgt, DRef.PrenomDgt, TabCll(CJr, IndexDgt).RanGnt, TmpDate)
                        TmpDate = TmpDate.Add(DeltaDate)
                    Next CJr
                    MinMnsHebdom(IndexDgt + 1) = 0
                    ' The default maximum is given in hours and stored in minutes, e.g. 35 gives
                    ' 2100.
                    MaxMnsHebdom(IndexDgt + 1) = CInt(My.Settings.MaxHebdoParDef * 60)
                    Exit For
                End If
                For CJr = 0 To 6
                    CoordCll = TabCll(CJr, IndexDgt + 1).Coord.IdLin
                    TabCll(CJr, IndexDgt + 1) = TabCll(CJr, IndexDgt)
                    TabCll(CJr, IndexDgt + 1).Coord.IdLin = CoordCll
                Next CJr
                MinMnsHebdom(IndexDgt + 1) = MinMnsHebdom(IndexDgt)
                MaxMnsHebdom(IndexDgt + 1) = MaxMnsHebdom(IndexDgt)
            Next IndexDgt
            'Traitement du premier Détenu qui n'est pas traité dans la boucle :
            If Not PlaceTrouvée Then
                Newcoord.IdLin = 0
                For i = 0 To 6
                    Newcoord.IdCol = i
                    TabCll(i, 0).Init(Newcoord, DRef.NomDgt, DRef.PrenomDgt, TabCll(i, 1).RanGnt, TmpDate)
                    TmpDate = TmpDate.Add(DeltaDate)
                Next
                MinMnsHebdom(0) = 0
                MaxMnsHebdom(0) = CInt(My.Settings.MaxHebdoParDef * 60)
            End If
            NbrDeDgt += 1
        End Sub

        Public Sub MAJParDef_MaxMnsHebdo()
            For IdDgt = 0 To NbrDeDgt - 1
                MaxMnsHebdom(IdDgt) = CInt(My.Settings.MaxHebdoParDef * 60)
                ' Lowers the minimum when needed so that it never exceeds the new maximum.
                If MaxMnsHebdom(IdDgt) < MinMnsHebdom(IdDgt) Then MinMnsHebdom(IdDgt) = MaxMnsHebdom(IdDgt)
            Next IdDgt
        End Sub

        Public Sub Renommer_Vac(ByRef RefVac As Stc_Vac, ByVal NouvNom As String)
            For strMES_DT = 0 To NbrDeDgt - 1
                For strMES_VAC = 0 To 6
                    ' Stored names are trimmed but RefVac.NomVac is compared as given.
                    If String.Compare(TabCll(strMES_VAC, strMES_DT).NomVac.Trim, RefVac.NomVac) = 0 Then
                        TabCll(strMES_VAC, strMES_DT).RenomVac(NouvNom)
                    End If
                Next strMES_VAC
            Next strMES_DT
        End Sub

        Public Sub Renommer_Dgt(ByVal OldNom As String, ByVal OldPreNom As String, ByRef Nouv As Stc_Dgt)
            Dim IDetrouv As Boolean = False
            Dim SCRE(6) As Stc_Cll
            Dim AjtemAvNom As Boolean = False
            Dim nMns As Integer
            Dim nMxMns As Integer
            Dim IdLgn As Integer
            Dim coord As Stc_Coo

            'Recherche du détenu à supprimer :
            For IndexDgt = 0 To NbrDeDgt - 1
                If (String.Compare(TabCll(0, IndexDgt).NomDgt.Trim, OldNom.Trim) = 0) And (String.Compare(TabCll(0, IndexDgt).PrenomDgt.Trim, OldPreNom.Trim) = 0) Then
                    'Sauve la semaine
                    For IdColRep = 0 To 6
                        ' All 7 cells of the old row are saved with every field, along with the
                        ' weekly limits, before Retirer shifts the rows up over it.
                        SCRE(IdColRep).IniTot(TabCll(IdColRep, IndexDgt).Coord, TabCll(IdColRep, IndexDgt).NomDgt, TabCll(IdColRep, IndexDgt).PrenomDgt, TabCll(IdColRep, IndexDgt).RanGnt, TabCll(IdColRep, IndexDgt).jour, TabCll(IdColRep, IndexDgt).NomVac, TabCll(IdColRep, IndexDgt).Cllibérée, TabCll(IdColRep, IndexDgt).CllDDispo, TabCll(IdColRep, IndexDgt).CllForcée, TabCll(IdColRep, IndexDgt).CllExterne, TabCll(IdColRep, IndexDgt).CptAnnexe, TabCll(IdColRep, IndexDgt).FiltraVac, TabCll(IdColRep, IndexDgt).CRespect, TabCll(IdColRep, IndexDgt).CllMaxMns)
                    Next IdColRep
                    nMns = MinMnsHebdom(IndexDgt)
                    nMxMns = MaxMnsHebdom(IndexDgt)
                    AjtemAvNom = True
                    Retirer(OldNom, OldPreNom)
                    Exit For
                End If
            Next IndexDgt

            ' Nothing changes if the old name was not found. Otherwise the saved cells are
            ' reinserted in sorted place under the new names, using the same bottom-up shift as
            ' Rajouter.
            If AjtemAvNom Then
                coord.IdBlc = RanBlot
                For IndexDgt = NbrDeDgt - 1 To 0 Step -1
                    If (String.Compare(TabCll(0, IndexDgt).NomDgt.Trim, Nouv.NomDgt) = -1) Or ((String.Compare(TabCll(0, IndexDgt).NomDgt.Trim, Nouv.NomDgt) = 0) And (String.Compare(TabCll(0, IndexDgt).PrenomDgt.Trim, Nouv.PrenomDgt) = -1)) Then
                        For i = 0 To 6
                            coord.Init(i, IndexDgt + 1, RanBlot)
                            TabCll(i, IndexDgt + 1).IniTot(coord, Nouv.NomDgt, Nouv.PrenomDgt, SCRE(i).RanGnt, SCRE(i).jour, SCRE(i).NomVac, SCRE(i).Cllibérée, SCRE(i).CllDDispo, SCRE(i).CllForcée, SCRE(i).CllExterne, SCRE(i).CptAnnexe, SCRE(i).FiltraVac, SCRE(i).CRespect, SCRE(i).CllMaxMns)
                        Next
                        MinMnsHebdom(IndexDgt + 1) = nMns
                        MaxMnsHebdom(IndexDgt + 1) = nMxMns
                        IDetrouv = True
                        Exit For
                    End If
                    For CJr = 0 To 6
                        IdLgn = TabCll(CJr, IndexDgt + 1).Coord.IdLin
                        TabCll(CJr, IndexDgt + 1) = TabCll(CJr, IndexDgt)
                        ' Shifted cells get full coordinates (day, original slot, this block's
                        ' rank) rather than only their row.
                        TabCll(CJr, IndexDgt + 1).Coord.Init(CJr, IdLgn, RanBlot)
                    Next CJr
                    MinMnsHebdom(IndexDgt + 1) = MinMnsHebdom(IndexDgt)
                    MaxMnsHebdom(IndexDgt + 1) = MaxMnsHebdom(IndexDgt)
                Next IndexDgt
                'Traitement du premier détenu qui n'est pas traité dans la boucle :

                If Not IDetrouv Then
                    For CJr = 0 To 6
                        coord.Init(CJr, 0, RanBlot)
                        TabCll(CJr, 0).IniTot(coord, Nouv.NomDgt, Nouv.PrenomDgt, SCRE(CJr).RanGnt, SCRE(CJr).jour, SCRE(CJr).NomVac, SCRE(CJr).Cllibérée, SCRE(CJr).CllDDispo, SCRE(CJr).CllForcée, SCRE(CJr).CllExterne, SCRE(CJr).CptAnnexe, SCRE(CJr).FiltraVac, SCRE(CJr).CRespect, SCRE(CJr).CllMaxMns)
                    Next CJr
                    MinMnsHebdom(0) = nMns
                    MaxMnsHebdom(0) = nMxMns
                End If
                NbrDeDgt = NbrDeDgt + 1
            End If
        End Sub

        Public Sub AuxNormes()
            'Clear espace
            NomBlc = NomBlc.Trim
            ' Applies Normer to every one of the 7 × 33 cells.
            For l = 0 To 6
                For c = 0 To 32
                    'Veut dire dans les normes suivant ColMaxAll et LinMaxAll :
                    TabCll(l, c).Normer()
                Next c
            Next l
        End Sub

        'But est de mettre le bon idBlc pour les cellules en cours
        Public Sub LiaisonBloc(ByVal Id_Blc As Integer)
            ' Every cell, including unused rows, is relinked to block Id_Blc.
            For c = 0 To 6
                For l = 0 To 32
                    TabCll(c, l).Relier(Id_Blc)
                Next l
            Next c
        End Sub
#End Region

        Public Sub Régénérer(ByVal New_Blc As Stc_Blc)
            NomBlc = New_Blc.NomBlc
            For CptCol = 0 To 6
                For CptLin = 0 To 32
                    ' Each cell is refreshed through Régénérer_ParCll, then the name and the year,
                    ' cycle, week, date and rank are taken from New_Blc.
                    TabCll(CptCol, CptLin).Régénérer_ParCll(New_Blc.TabCll(CptCol, CptLin))
                Next
            Next
            Me.YearOtt = New_Blc.YearOtt
            Me.CyclOtt = New_Blc.CyclOtt
            Me.WeekOtt = New_Blc.WeekOtt
            Me.DayBlot = New_Blc.DayBlot
            Me.RanBlot = New_Blc.RanBlot
        End Sub

#Region "Toute la structure est correct ?"
        ''' <summary>
        ''' False as soon as any slot's coordinates differ from its array position; the row-shifting
        ''' methods keep each slot's IdLin fixed so that this holds.
        ''' </summary>
        Public Function ValidStruc() As Boolean
            Dim CptCol As Integer
            Dim CptLin As Integer
            For CptCol = 0 To 6
                For CptLin = 0 To 32
                    If TabCll(CptCol, CptLin).Coord.IdCol <> CptCol Or TabCll(CptCol, CptLin).Coord.IdLin <> CptLin Then Return False
                Next
            Next
            Return True
        End Function
#End Region

    End Structure

#End Region

End Module
