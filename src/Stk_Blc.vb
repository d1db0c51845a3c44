' Holds per-day blocks of cells: a grid of hour columns by 33 rows, one row per Dgt entry, plus
' per-row daily minute bounds. Stk_OldBlc is the older fixed-size layout, and Stk_Blc.Init_ParOld
' converts one into the current structure. Init and BlocDuCycle derive the block's day from
' DateDeRef and a day offset. The other members insert and remove rows by shifting whole rows
' while each cell keeps its own row coordinate, keep the rows ordered by name then first name on
' insertion, and keep each column's RanGnt numbering consistent when a rank is added or removed.
' NbrDeDgt counts the used rows, which always start at row 0.
Partial Module BBase
    ''' <summary>
    ''' The VBFixed attributes give the fields fixed sizes for Visual Basic file I/O but allocate
    ''' nothing; Init sizes the arrays with ReDim. VBFixedArray(23, 32) means indexes 0 to 23 by 0
    ''' to 32.
    ''' </summary>
    Structure Stk_OldBlc
        <VBFixedString(19)> Dim NomBlc As String             ' ex: 09/04/2011
        <VBFixedArray(23, 32)> Dim TabCll As Stk_OldCll(,)   ' Tab Des Cell Control
        <VBFixedArray(32)> Dim MinMnsJournalier As Integer() ' Durée Minimale d'intervention Annuel Par Dgt au Bloc
        <VBFixedArray(32)> Dim MaxMnsJournalier As Integer() ' Durée Maximale d'intervention Annuel Par Dgt au Bloc
        Dim NbrDeDgt As Integer                              ' Nbr de Dgt Contenu dans ce Bloc
        Dim DayBloc As Date                                  ' Jour du Bloc
        ''' <summary>
        ''' The block's day offset from DateDeRef.
        ''' </summary>
        Dim RanBloc As Integer
        ''' <summary>
        ''' Builds an empty block for the day RangBlc days after DateDeRef. On a Saturday or Sunday
        ''' that is not worked (per TravailSam/TravailDim), every cell receives HrsParBloc in the
        ''' slot other methods fill with RanGnt; on other days each cell receives its column index.
        ''' Every row starts with bounds of 0 to 480.
        ''' </summary>
        Public Sub Init(RangBlc As Integer, Id_Blc As Integer)
            ReDim TabCll(HrsParBloc - 1, 32)
            ReDim MinMnsJournalier(32)
            ReDim MaxMnsJournalier(32)
            RanBloc = RangBlc
            DayBloc = DateDeRef.AddDays(RangBlc)
            NomBlc = DayBloc.ToShortDateString
            NomBlc = NomBlc.Trim(" "c)
            NbrDeDgt = 0

            Dim StK_C As Stk_Coo
            StK_C.IdBlc = Id_Blc
            If (DayBloc.DayOfWeek = DayOfWeek.Saturday And Not TravailSam) Or
                (DayBloc.DayOfWeek = DayOfWeek.Sunday And Not TravailDim) Then
                For I As Integer = 0 To 23
                    StK_C.IdCol = I
                    For J As Integer = 0 To 32
                        StK_C.IdLin = J
                        TabCll(I, J).Init(StK_C, "", "", HrsParBloc, DayBloc.AddHours(I))
                    Next J
                Next I
            Else
                For I As Integer = 0 To 23
                    StK_C.IdCol = I
                    For J As Integer = 0 To 32
                        StK_C.IdLin = J
                        TabCll(I, J).Init(StK_C, "", "", I, DayBloc.AddHours(I))
                    Next J
                Next I
            End If
            For I As Integer = 0 To 32
                MinMnsJournalier(I) = 0
                MaxMnsJournalier(I) = 480
            Next I
        End Sub
    End Structure

    Partial Structure Stk_Blc
        ''' <summary>
        ''' Same construction for the current layout, looping over HrsParBloc columns. Example: with
        ''' DateDeRef on a Monday, RangBlc 5 is a Saturday, so if TravailSam is False each cell gets
        ''' HrsParBloc instead of its column index, which is the same value GntSuppress restores for
        ''' such days.
        ''' </summary>
        Public Sub Init(RangBlc As Integer, Id_Blc As Integer)
            ReDim TabCll(HrsParBloc - 1, 32)
            ReDim MinMnsJournalier(32)
            ReDim MaxMnsJournalier(32)
            RanBloc = RangBlc
            DayBloc = DateDeRef.AddDays(RangBlc)
            NomBlc = DayBloc.ToShortDateString
            NomBlc = NomBlc.Trim(" "c)
            NbrDeDgt = 0

            Dim StK_C As Stk_Coo
            StK_C.IdBlc = Id_Blc
            If (DayBloc.DayOfWeek = DayOfWeek.Saturday And Not TravailSam) Or
                (DayBloc.DayOfWeek = DayOfWeek.Sunday And Not TravailDim) Then
                For I As Integer = 0 To HrsParBloc - 1
                    StK_C.IdCol = I
                    For J As Integer = 0 To 32
                        StK_C.IdLin = J
                        TabCll(I, J).Init(StK_C, "", "", HrsParBloc, DayBloc.AddHours(I))
                    Next J
                Next I
            Else
                For I As Integer = 0 To HrsParBloc - 1
                    StK_C.IdCol = I
                    For J As Integer = 0 To 32
                        StK_C.IdLin = J
                        TabCll(I, J).Init(StK_C, "", "", I, DayBloc.AddHours(I))
                    Next J
                Next I
            End If
            For I As Integer = 0 To 32
                MinMnsJournalier(I) = 0
                MaxMnsJournalier(I) = 480
            Next I
        End Sub
        ''' <summary>
        ''' Copies an old block. Cells are converted through Init_ParOldCll over the old 24 columns
        ''' by 33 rows, then the bounds, count, day and offset are copied unchanged. The name is
        ''' trimmed because the old field is fixed-length.
        ''' </summary>
        Public Sub Init_ParOld(Old_Blc As Stk_OldBlc)
            ReDim TabCll(HrsParBloc - 1, 32)
            ReDim MinMnsJournalier(32)
            ReDim MaxMnsJournalier(32)
            NomBlc = Old_Blc.NomBlc.Trim(" "c)
            For I As Integer = 0 To 23
                For J As Integer = 0 To 32
                    Call TabCll(I, J).Init_ParOldCll(Old_Blc.TabCll(I, J))
                Next J
            Next I
            For I As Integer = 0 To 32
                MinMnsJournalier(I) = Old_Blc.MinMnsJournalier(I)
                MaxMnsJournalier(I) = Old_Blc.MaxMnsJournalier(I)
            Next I
            NbrDeDgt = Old_Blc.NbrDeDgt
            DayBloc = Old_Blc.DayBloc
            RanBloc = Old_Blc.RanBloc
            Dim StK_C As Stk_Coo
            StK_C.IdBlc = Old_Blc.TabCll(0, 0).Coord.IdBlc
            For J As Integer = 33 To 32
                StK_C.IdLin = J
                For I As Integer = 0 To 23
                    StK_C.IdCol = I
                    TabCll(I, J).Init(StK_C, "", "", Old_Blc.TabCll(I, 0).RanGnt, Old_Blc.TabCll(I, 0).Cren)
                Next I
            Next J
            For I As Integer = 33 To 32
                MinMnsJournalier(I) = 0
                MaxMnsJournalier(I) = 480
            Next I
        End Sub

        Public Sub BlocDuCycle(CeJour As Date, N As Integer)
            ' DayOfWeek gives Sunday as 0; remapping it to 7 makes Monday 1 and Sunday 7, so N
            ' selects a day of the Monday-based week containing CeJour. Example: CeJour on a
            ' Wednesday (3) with N 1 goes back 2 days to the Monday, and N 7 gives the following
            ' Sunday.
            Dim nJr As Integer = CeJour.DayOfWeek
            If nJr = 0 Then nJr = 7
            DayBloc = CeJour.AddDays(N - nJr)
            ' Whole days are counted from DateDeRef, giving the same offset Init uses; the week
            ' arguments have no effect on a day interval.
            RanBloc = DateDiff(DateInterval.Day, DateDeRef, DayBloc, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            NomBlc = DayBloc.ToShortDateString
            NomBlc = NomBlc.Trim(" "c)
        End Sub

        ''' <summary>
        ''' Returns the index of the first used row whose row-0 cell matches both names, or -1.
        ''' Stored names are trimmed but DgtRef's are not, so a padded reference name does not
        ''' match. The comparison is String.Compare's default, which is case-sensitive.
        ''' </summary>
        Public Function Contient(ByRef DgtRef As Stk_Dgt) As Integer
            Dim RechTrouver As Boolean
            Contient = -1
            For KK As Integer = 0 To NbrDeDgt - 1
                RechTrouver = String.Compare(DgtRef.NomDgt, TabCll(0, KK).NomDgt.Trim(" "c)) = 0 And
                    String.Compare(DgtRef.PrenomDgt, TabCll(0, KK).PrenomDgt.Trim(" "c)) = 0
                If RechTrouver Then Contient = KK : Exit For
            Next KK
        End Function
        ''' <summary>
        ''' Same search as Contient, with the arguments trimmed as well.
        ''' </summary>
        Public Function ContientParNom(NomDgt As String, PrenomDgt As String) As Integer
            Dim RechTrouver As Boolean
            ContientParNom = -1
            For KK As Integer = 0 To NbrDeDgt - 1
                RechTrouver = String.Compare(NomDgt.Trim(" "c), TabCll(0, KK).NomDgt.Trim(" "c)) = 0 And
                String.Compare(PrenomDgt.Trim(" "c), TabCll(0, KK).PrenomDgt.Trim(" "c)) = 0
                If RechTrouver Then ContientParNom = KK : Exit For
            Next KK
        End Function
        ''' <summary>
        ''' Finds the first row whose trimmed names equal DgtRef's. Across all hour columns of that
        ''' row only, every cell whose NomVac matches VNom is set to "...". Returns True if at least
        ''' one cell was replaced; rows after the first match are not examined.
        ''' </summary>
        Public Function VacSuppress(ByRef DgtRef As Stk_Dgt, VNom As String) As Boolean
            VacSuppress = False
            For KK As Integer = 0 To NbrDeDgt - 1
                If TabCll(0, KK).NomDgt.Trim(" "c) = DgtRef.NomDgt And TabCll(0, KK).PrenomDgt.Trim(" "c) = DgtRef.PrenomDgt Then
                    For I As Integer = 0 To HrsParBloc - 1
                        If TabCll(I, KK).NomVac.Trim(" "c) = VNom.Trim(" "c) Then
                            TabCll(I, KK).NomVac = "..."
                            If Not VacSuppress Then VacSuppress = True
                        End If
                    Next I
                    Exit For
                End If
            Next KK
        End Function
        ''' <summary>
        ''' Removes rank Rang_G, deciding per column from the row-0 cell's RanGnt. In a column
        ''' holding exactly Rang_G, all used rows are reset to the default Init would give:
        ''' HrsParBloc on an unworked weekend day, otherwise the column index. Any higher rank drops
        ''' by one to close the gap. Example: columns ranked 2, 3, 4 with Rang_G 3 become 2, the
        ''' column's own index, and 3. Returns True only if a cell changed, so never when NbrDeDgt
        ''' is 0.
        ''' </summary>
        Public Function GntSuppress(Rang_G As Integer) As Boolean

            GntSuppress = False
            For i As Integer = 0 To HrsParBloc - 1
                If TabCll(i, 0).RanGnt >= Rang_G Then
                    If TabCll(i, 0).RanGnt = Rang_G Then
                        For J As Integer = 0 To NbrDeDgt - 1
                            If (DayBloc.DayOfWeek = DayOfWeek.Saturday And Not TravailSam) Or
                                (DayBloc.DayOfWeek = DayOfWeek.Sunday And Not TravailDim) Then
                                TabCll(i, J).RanGnt = HrsParBloc
                            Else
                                TabCll(i, J).RanGnt = i
                            End If
                            If Not GntSuppress Then GntSuppress = True
                        Next J
                    Else
                        For J As Integer = 0 To NbrDeDgt - 1
                            TabCll(i, J).RanGnt -= 1
                            If Not GntSuppress Then GntSuppress = True
                        Next J
                    End If
                End If
            Next i
        End Function
        ''' <summary>
        ''' Opens rank Rang_G by adding one to every used row of each column whose row-0 RanGnt is
        ''' Rang_G or more. Example: ranks 2, 3, 4 with Rang_G 3 become 2, 4, 5. Returns True if
        ''' anything changed.
        ''' </summary>
        Public Function GntAjout(Rang_G As Integer) As Boolean

            GntAjout = False
            For I As Integer = 0 To HrsParBloc - 1
                If TabCll(I, 0).RanGnt >= Rang_G Then
                    For J As Integer = 0 To NbrDeDgt - 1
                        TabCll(I, J).RanGnt += 1
                        If Not GntAjout Then GntAjout = True
                    Next J
                End If
            Next I

        End Function

        ''' <summary>
        ''' Once the matching row is found, each row from there up to 31 is overwritten by the row
        ''' below it, bounds included, so later entries move up by one. Row 32 is only tested as a
        ''' match on its own. NbrDeDgt decreases only if some row matched.
        ''' </summary>
        Public Sub RetirerParNom(Dnom As String, Dprenom As String)
            Dim modifaite As Boolean = False
            Dim II As Integer

            For KK As Integer = 0 To 31
                If Not modifaite Then
                    modifaite = (TabCll(0, KK).NomDgt.Trim(" "c) = Dnom.Trim(" "c) And TabCll(0, KK).PrenomDgt.Trim(" "c) = Dprenom.Trim(" "c))
                End If
                If modifaite Then
                    For I As Integer = 0 To HrsParBloc - 1
                        ' D'Abord maintenir IdLin
                        II = TabCll(I, KK).Coord.IdLin
                        ' Copying the whole cell also brings the lower row's Coord, so IdLin is
                        ' saved and restored to keep each cell's coordinate tied to its grid row.
                        TabCll(I, KK) = TabCll(I, KK + 1)
                        TabCll(I, KK).Coord.IdLin = II
                    Next I
                    MinMnsJournalier(KK) = MinMnsJournalier(KK + 1)
                    MaxMnsJournalier(KK) = MaxMnsJournalier(KK + 1)
                End If
            Next KK

            If Not modifaite Then
                modifaite = (TabCll(0, 32).NomDgt.Trim(" "c) = Dnom.Trim(" "c) And TabCll(0, 32).PrenomDgt.Trim(" "c) = Dprenom.Trim(" "c))
            End If
            If modifaite Then
                NbrDeDgt -= 1
            End If
        End Sub
        ''' <summary>
        ''' Same shift-up removal as RetirerParNom.
        ''' </summary>
        Public Sub Retirer(NomD As String, PrenomD As String)
            Dim modifaite As Boolean = False
            Dim II As Integer
            For KK As Integer = 0 To 31
                If Not modifaite Then
                    modifaite = TabCll(0, KK).NomDgt.Trim(" "c) = NomD.Trim(" "c) And TabCll(0, KK).PrenomDgt.Trim(" "c) = PrenomD.Trim(" "c)
                End If
                If modifaite Then
                    For I As Integer = 0 To HrsParBloc - 1
                        ' D'Abord maintenir IdLin
                        II = TabCll(I, KK).Coord.IdLin
                        TabCll(I, KK) = TabCll(I, KK + 1)
                        TabCll(I, KK).Coord.IdLin = II
                    Next I
                    MinMnsJournalier(KK) = MinMnsJournalier(KK + 1)
                    MaxMnsJournalier(KK) = MaxMnsJournalier(KK + 1)
                End If
            Next KK

            If Not modifaite Then
                modifaite = TabCll(0, 32).NomDgt.Trim(" "c) = NomD.Trim(" "c) And TabCll(0, 32).PrenomDgt.Trim(" "c) = PrenomD.Trim(" "c)
            End If
            If modifaite Then
                NbrDeDgt -= 1
            End If
        End Sub
        ''' <summary>
        ''' Removes every row whose names Klsdgt no longer recognises. Names are read from a copy of
        ''' the grid taken before the loop, because RetirerParNom shifts rows inside TabCll. The
        ''' loop bound is fixed at the starting NbrDeDgt. Returns True if at least one row was
        ''' removed.
        ''' </summary>
        Public Function DgtSynchronisation() As Boolean
            Dim ByTabCll(HrsParBloc - 1, 32) As Stk_Cll
            Dim Supprime As Boolean = False
            ByTabCll = DirectCast(TabCll.Clone(), Stk_Cll(,))
            For KK As Integer = 0 To NbrDeDgt - 1
                If Not Klsdgt.Dgt_ExisteParNom(ByTabCll(0, KK).NomDgt, ByTabCll(0, KK).PrenomDgt) Then
                    RetirerParNom(ByTabCll(0, KK).NomDgt, ByTabCll(0, KK).PrenomDgt)
                    Supprime = True
                End If
            Next KK
            Return Supprime
        End Function

        ''' <summary>
        ''' Inserts DRef in name order when fewer than 32 rows are used, and otherwise does nothing.
        ''' Walking up from the last used row, each row that does not sort before DRef (by name,
        ''' then first name) shifts down one, keeping its IdLin. At the first row that sorts before
        ''' DRef, the new row is built just below it, with that row's RanGnt per column and bounds
        ''' of 0 to 480. Example: rows B, D with new C: D moves to row 2, B sorts first, and C goes
        ''' to row 1. A row with equal names is shifted, so DRef lands before existing equals.
        ''' </summary>
        Public Sub Rajouter(ByRef DRef As Stk_Dgt, IdBlc As Integer)
            Dim modifaite As Boolean = False
            Dim II As Integer
            Dim StK_C As Stk_Coo
            StK_C.IdBlc = IdBlc
            If NbrDeDgt < 32 Then
                For KK As Integer = NbrDeDgt - 1 To 0 Step -1
                    If Not modifaite Then
                        modifaite = String.Compare(TabCll(0, KK).NomDgt.Trim(" "c), DRef.NomDgt) = -1 Or
                                   (String.Compare(TabCll(0, KK).NomDgt.Trim(" "c), DRef.NomDgt) = 0 And
                                   String.Compare(TabCll(0, KK).PrenomDgt.Trim(" "c), DRef.PrenomDgt) = -1)
                    End If
                    StK_C.IdLin = KK + 1
                    If modifaite Then
                        For I As Integer = 0 To HrsParBloc - 1
                            StK_C.IdCol = I
                            TabCll(I, KK + 1).Init(StK_C, DRef.NomDgt, DRef.PrenomDgt, TabCll(I, KK).RanGnt, DayBloc.AddHours(I))
                        Next I
                        MinMnsJournalier(KK + 1) = 0
                        MaxMnsJournalier(KK + 1) = 480
                        Exit For
                    Else
                        For I As Integer = 0 To HrsParBloc - 1
                            ' D'Abord maintenir IdLin
                            II = TabCll(I, KK + 1).Coord.IdLin
                            TabCll(I, KK + 1) = TabCll(I, KK)
                            TabCll(I, KK + 1).Coord.IdLin = II
                        Next I
                        MinMnsJournalier(KK + 1) = MinMnsJournalier(KK)
                        MaxMnsJournalier(KK + 1) = MaxMnsJournalier(KK)
                    End If
                Next KK
                ' No row sorted before DRef, so it goes to row 0. It takes its per-column RanGnt
                ' from row 1, which after the shift holds the former first row when there was one.
                If Not modifaite Then
                    StK_C.IdLin = 0
                    For I As Integer = 0 To HrsParBloc - 1
                        StK_C.IdCol = I
                        TabCll(I, 0).Init(StK_C, DRef.NomDgt, DRef.PrenomDgt, TabCll(I, 1).RanGnt, DayBloc.AddHours(I))
                    Next I
                    MinMnsJournalier(0) = 0
                    MaxMnsJournalier(0) = 480
                End If
                NbrDeDgt += 1
            End If

        End Sub

        ''' <summary>
        ''' Calls RenomVac on every used cell, across all rows and hour columns, whose trimmed
        ''' NomVac equals RefVac.NomVac.
        ''' </summary>
        Public Sub Renommer_Vac(ByRef RefVac As Stk_Vak, NouvNom As String)
            For KK As Integer = 0 To NbrDeDgt - 1
                For I As Integer = 0 To HrsParBloc - 1
                    If TabCll(I, KK).NomVac.Trim(" "c) = RefVac.NomVac Then
                        TabCll(I, KK).RenomVac(NouvNom)
                    End If
                Next I

            Next KK
        End Sub

    End Structure
End Module
