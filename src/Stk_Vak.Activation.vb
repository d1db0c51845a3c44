' Builds and maintains Stk_Vak records. Each record has a Papos grid of ten rows, each with five
' CteVac cells naming other records, and a hundred-slot Affect table of names, paths and active
' flags. Stk_Vak methods fill a record from older or other structures, edit and query Affect
' slots, and tidy the grid; Actua_NivBanOp keeps NivBanOp on the last row in use. Kls_Vac finds
' names in the shared LstVak list, turns each grid's rows 0..NivBanOp into the LeftExc, MidlExc
' and RightExc lists, and reads or writes fixed-size records in binary files. Cells equal to "..."
' count as empty everywhere.
Option Explicit On
Imports System.Threading.Thread
Imports System.Numerics


Partial Module BBase

    Partial Public Structure Stk_Vak

        ''' <summary>
        ''' Rebuilds this record from a Stk_OldVak. Only rows 0 to 9 are copied, so StKGntLetMax
        ''' must be at least 10. Each row goes through InitParOld to reach the new cell format. All
        ''' 100 Affect slots are copied one for one.
        ''' </summary>
        Public Sub Init_ParOld(ByRef VacOrig As Stk_OldVak)

            ReDim Papos(StKGntLetMax - 1)
            ReDim Affect(99)

            ' Création des structures temporaires
            Dim Stc_Bandeau As New Stk_Ban
            Stc_Bandeau.Init()
            Dim Constante As New Stk_Cte
            Constante.Init("...")
            ' Byte size of one banner plus five constants, found with Len on freshly initialised
            ' instances.
            Taille_StkBan = Len(Stc_Bandeau) + 5 * Len(Constante)

            ' Création d'une nouvelle structure Stk_Vak
            NomVac = VacOrig.NomVac
            Duree.init(VacOrig.Duree.hr, VacOrig.Duree.mn)
            HTCompta = VacOrig.HTCompta
            NCren = VacOrig.NCren
            For I = 0 To 9
                Papos(I).InitParOld(VacOrig.Papos(I))   ' Conversion dans le nouveau format de Papos
            Next
            NivBanOp = VacOrig.NivBanOp
            ' Initialiser les affectations
            For I = 0 To 99
                Affect(I) = New Stk_Aff
                Affect(I).Init(VacOrig.Affect(I).NomAff, VacOrig.Affect(I).Chemin, VacOrig.Affect(I).Active)
            Next

        End Sub

        ''' <summary>
        ''' Takes name, duration, counts and NivBanOp from another Stk_Vak but not its grid or
        ''' slots. Papos rows are re-initialised rather than copied, and every Affect slot starts
        ''' inactive, so the new record belongs to no session.
        ''' </summary>
        Public Sub init_FromVakExt(ByRef VacOrig As Stk_Vak)

            ReDim Papos(StKGntLetMax - 1)
            ReDim Affect(99)

            ' Création des structures temporaires
            Dim Stc_Bandeau As New Stk_Ban
            ' This sets Taille_StkNewBan, while the other initialisers set Taille_StkBan.
            Taille_StkNewBan = Len(Stc_Bandeau) + 5 * Len(New Stk_Cte)

            ' Création d'une nouvelle structure Stk_Vak    : à partir d'une structure sauvegardée dans un fichier 
            NomVac = VacOrig.NomVac
            Duree.init(VacOrig.Duree.hr, VacOrig.Duree.mn)
            HTCompta = VacOrig.HTCompta
            NCren = VacOrig.NCren

            For I = 0 To 9
                If VacOrig.NomVac <> "..." Then
                    Papos(I).Init()
                End If
            Next
            NivBanOp = VacOrig.NivBanOp
            For L = 0 To 99
                Affect(L) = New Stk_Aff
                Affect(L).Init("", "", False)
            Next

        End Sub

        ''' <summary>
        ''' NivBanOp becomes 1 when ActivUtil is set and 0 otherwise. It is not recomputed from the
        ''' grid here.
        ''' </summary>
        Public Sub InitNivBanOp(ActivUtil As Boolean)
            If ActivUtil Then
                NivBanOp = 1
            Else
                NivBanOp = 0
            End If
        End Sub

        ''' <summary>
        ''' Stores the numeric value as text in row 0, cell 0. InitDernCren uses row 0, cell 1, so
        ''' both values share the first grid row.
        ''' </summary>
        Public Sub InitPremCren(ValCren As Int32)
            Papos(0).AJmoins(0).CteVac = ValCren.ToString
        End Sub

        Public Sub InitDernCren(ValCren As Int32)
            Papos(0).AJmoins(1).CteVac = ValCren.ToString
        End Sub

        ''' <summary>
        ''' Builds a fresh record from a name, a slot count and a duration in minutes. HTCompta
        ''' keeps the raw minute count while Duree gets it through InitParMns. Grid rows are blank,
        ''' NivBanOp is 0 and all Affect slots are inactive.
        ''' </summary>
        Public Sub initSup(Vnom As String, N_Cren As Int32, Dur As Int32)

            ReDim Papos(StKGntLetMax - 1)
            ReDim Affect(99)

            ' Création des structures temporaires
            Dim Stc_Bandeau As New Stk_Ban
            Taille_StkBan = Len(Stc_Bandeau) + 5 * Len(New Stk_Cte)

            ' Création d'une nouvelle structure Stk_Vak
            NomVac = Vnom
            Duree.InitParMns(Dur)
            HTCompta = Dur
            NCren = N_Cren
            For I = 0 To 9
                Papos(I).Init()
            Next
            NivBanOp = 0
            For L = 0 To 99
                Affect(L) = New Stk_Aff
                Affect(L).Init("", "", False)
            Next

        End Sub

        ''' <summary>
        ''' True when any active slot's path matches the current session folder, with spaces trimmed
        ''' on both sides. A record whose Affect array was never sized returns False instead of
        ''' failing.
        ''' </summary>
        Public Function EstActivée() As Boolean
            If Not (Affect Is Nothing) Then
                For Each EltAff As Stk_Aff In Affect
                    If EltAff.Chemin.Trim(" ") = RepDeSession.Trim(" ") And EltAff.Active Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same test as EstActivée, but against a given path. Affect must already be sized here.
        ''' </summary>
        Public Function EstActivéePour(ByVal NomChe As String) As Boolean
            For Each EltAff As Stk_Aff In Affect
                If EltAff.Chemin.Trim(" ") = NomChe.Trim(" ") And EltAff.Active Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Compares each slot's MyRep_RePlan with the given name. It does not test Active, so
        ''' inactive slots can match too.
        ''' </summary>
        Public Function ActivéeDansRep_RePlan(ByVal NomRep_RePlan As String) As Boolean
            Dim ReRePlan As String
            For Each EltAff As Stk_Aff In Affect
                ReRePlan = EltAff.MyRep_RePlan
                If ReRePlan.Trim(" ") = NomRep_RePlan.Trim(" ") Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function ActivExist() As Boolean
            For Each EltAff As Stk_Aff In Affect
                If EltAff.Active Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Counts active slots over all 100 entries, including slot 0, which holds the values
        ''' CodAdmin reads.
        ''' </summary>
        Public Function NbrAffect() As Int32
            Dim Nbr = 0
            For Ind = 0 To 99
                If Affect(Ind).Active Then
                    Nbr = Nbr + 1
                End If
            Next
            Return Nbr
        End Function

        ''' <summary>
        ''' Starts at slot 1 so the slot-0 entry read by CodAdmin and QuestSecret is never taken as
        ''' a user name. Names match case-sensitively after trimming.
        ''' </summary>
        Public Function NomUtilExist(ByVal NomU As String) As Boolean
            For I = 1 To Affect.Count - 1
                With Affect(I)
                    If .Active Then
                        If String.Equals(.NomAff.Trim(" "), NomU.Trim(" ")) Then
                            Return True
                        End If
                    End If
                End With
            Next
            Return False
        End Function

        ''' <summary>
        ''' Clears every active slot from 1 upward whose trimmed name matches, so duplicate entries
        ''' are all removed. Slot 0 is left alone.
        ''' </summary>
        Public Sub SupprimNomUtil(ByVal NomU As String)
            For I = 1 To Affect.Count - 1
                With Affect(I)
                    If .Active Then
                        If String.Equals(.NomAff.Trim(" "), NomU.Trim(" ")) Then
                            .Init("", "", False)
                        End If
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Fills the first inactive slot from 1 to 99. When all of them are active, the call does
        ''' nothing and reports nothing.
        ''' </summary>
        Public Sub AjouterNomUtil(ByVal NouvAff As String, ByVal NouvChem As String)
            For I = 1 To 99
                With Affect(I)
                    If Not .Active Then
                        .Init(NouvAff, NouvChem, True)
                        Exit Sub
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Returns slot 0's trimmed path when that slot is active and the text sorts above a single
        ''' space. Otherwise it returns "".
        ''' </summary>
        Public Function CodAdmin() As String
            With Affect(0)
                If .Active Then
                    If .Chemin.Trim(" ") > " " Then
                        Return .Chemin.Trim(" ")
                    End If
                End If
            End With
            Return ""
        End Function

        ''' <summary>
        ''' Same checks as CodAdmin, but returns slot 0's trimmed name.
        ''' </summary>
        Public Function QuestSecret() As String
            With Affect(0)
                If .Active Then
                    If .NomAff.Trim(" ") > " " Then
                        Return .NomAff.Trim(" ")
                    End If
                End If
            End With
            Return ""
        End Function

        ''' <summary>
        ''' Resets slot 0 only when CodAdmin would have returned a value.
        ''' </summary>
        Public Sub SupprimCodAdmin()
            With Affect(0)
                If .Active Then
                    If .Chemin.Trim(" ") > " " Then
                        .Init("", "", False)
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Unlike SupprimNomUtil, this also covers slot 0 and matches on path instead of name.
        ''' </summary>
        Public Sub SupprimAff(ByVal ChemAff As String)
            For I = 0 To Affect.Count - 1
                With Affect(I)
                    If .Active Then
                        If .Chemin.Trim(" ") = ChemAff.Trim(" ") Then
                            .Init("", "", False)
                        End If
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Clears each active slot, slot 0 included, whose path does not start with the session
        ''' folder, ignoring case. A slot is also cleared when its trimmed path is no longer an
        ''' existing directory. Returns True when at least one slot was cleared.
        ''' </summary>
        Public Function RaffinAff(ByVal RepSess As String) As Boolean
            RaffinAff = False
            For I = 0 To Affect.Count - 1
                If Affect(I).Active Then
                    If Not Affect(I).Chemin.ToLower.StartsWith(RepSess.ToLower.Trim(" ")) Then
                        Affect(I).Init("", "", False)
                        RaffinAff = True
                    Else
                        If Not My.Computer.FileSystem.DirectoryExists(Affect(I).Chemin.Trim(" ")) Then
                            Affect(I).Init("", "", False)
                            RaffinAff = True
                        End If
                    End If
                End If
            Next
        End Function

        ''' <summary>
        ''' Like AjouterNomUtil, but slot 0 can be taken as well.
        ''' </summary>
        Public Sub AjouterAff(ByVal NouvAff As String, ByVal NouvChem As String)
            For I = 0 To 99
                With Affect(I)
                    If Not .Active Then
                        .Init(NouvAff, NouvChem, True)
                        Exit Sub
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Overwrites the first active slot with the current session name and folder. A record with
        ''' no active slot is left unchanged.
        ''' </summary>
        Public Sub ImporterAff()
            For I = 0 To 99
                With Affect(I)
                    If .Active Then
                        .Init(NomSessEnCours, RepDeSession, True)
                        Exit Sub
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Adds the current session to the first free slot, from 0 to 99. If a slot already holds
        ''' that session, a duplicate can be added.
        ''' </summary>
        Public Sub ClonerAff()
            For I = 0 To 99
                With Affect(I)
                    If Not .Active Then
                        .Init(NomSessEnCours, RepDeSession, True)
                        Exit Sub
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' The record counts as old style only when cell 2 of all ten rows equals the trimmed
        ''' NomVac. In that case those cells are reset to "..." and True is returned. One mismatch
        ''' leaves everything unchanged.
        ''' </summary>
        Public Function OldNorme() As Boolean
            OldNorme = True
            For I = 0 To 9
                If Papos(I).AJmoins(2).CteVac.Trim(" ") <> NomVac.Trim(" ") Then
                    OldNorme = False
                    Exit For
                End If
            Next
            If OldNorme Then
                For I = 0 To 9
                    Papos(I).AJmoins(2).CteVac = "..."
                Next
            End If
        End Function

        ''' <summary>
        ''' Trims the name and all 50 cells, then recomputes NivBanOp. Lookups elsewhere compare
        ''' stored names without trimming them, so this step matters.
        ''' </summary>
        Public Sub AuxNormes()
            NomVac = NomVac.Trim(" ")
            For I = 0 To 9
                For J = 0 To 4
                    Papos(I).AJmoins(J).CteVac = Papos(I).AJmoins(J).CteVac.Trim(" ")
                Next
            Next
            Actua_NivBanOp()
        End Sub

        ''' <summary>
        ''' Scans rows from 9 down to 0 and stops at the first row with a non-empty cell, so
        ''' NivBanOp becomes the highest used row. Example: if only rows 0 to 3 hold names, NivBanOp
        ''' is 3. Cell 2 counts only when My_Settings_CrenEnCom is set. A record named "..." keeps
        ''' its NivBanOp, and an all-empty grid gives 0.
        ''' </summary>
        Public Sub Actua_NivBanOp()
            If NomVac <> "..." Then
                NivBanOp = 0
                For I = 9 To 0 Step -1
                    For J = 0 To 4
                        If J <> 2 Or My_Settings_CrenEnCom = True Then
                            If Papos(I).AJmoins(J).CteVac <> "..." Then
                                NivBanOp = I
                                Exit Sub
                            End If
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Uses the same cell rule as Actua_NivBanOp, so cell 2 is ignored unless
        ''' My_Settings_CrenEnCom is set.
        ''' </summary>
        Private Function PaposVide(ByVal Lin As Int32) As Boolean
            For J = 0 To 4
                If J <> 2 Or My_Settings_CrenEnCom = True Then
                    If Papos(Lin).AJmoins(J).CteVac <> "..." Then
                        Return False
                    End If
                End If
            Next
            Return True
        End Function
        ''' <summary>
        ''' Moves rows Lin+1 to 9 up by one and re-initialises row 9. Example: NivBanOp 4 and Lin 2
        ''' leaves rows 3 to 9 in rows 2 to 8, and NivBanOp becomes 3. Lin must be between 0 and 9.
        ''' </summary>
        Private Sub SupprimPapos(ByVal Lin As Int32)
            For I = Lin To 8
                For J = 0 To 4
                    Papos(I).AJmoins(J).CteVac = Papos(I + 1).AJmoins(J).CteVac
                Next
            Next
            Papos(9).Init()
            If Lin <= NivBanOp And NivBanOp > 0 Then NivBanOp = NivBanOp - 1
        End Sub

        ''' <summary>
        ''' NivBanOp is computed before any filtering and afterwards changes only through the
        ''' decrements in SupprimPapos.
        ''' </summary>
        Public Sub FiltrerBan()
            Actua_NivBanOp()

            For I = 0 To 9
                For J = 0 To 4
                    ' Cells naming nothing in LstVak from index 1 upward are emptied. A name
                    ' present only at LstVak(0) is emptied too.
                    If Klsvac.DansLstVak(Papos(I).AJmoins(J).CteVac) = False Then
                        Papos(I).AJmoins(J).CteVac = "..."
                    End If
                Next
            Next

            ' Walks upward from row 8 so that rows shifted by SupprimPapos have already been
            ' checked. Row 9 is not tested because each removal leaves it freshly initialised.
            For I = 8 To 0 Step -1
                If PaposVide(I) Then
                    SupprimPapos(I)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Exact-text replacement across all 50 cells. A cell that only matches before trimming is
        ''' not renamed.
        ''' </summary>
        Public Sub RenommerBan(ByVal OldNom As String, ByVal NewNom As String)

            For I = 0 To 9
                For J = 0 To 4
                    If Papos(I).AJmoins(J).CteVac = OldNom.Trim(" ") Then
                        Papos(I).AJmoins(J).CteVac = NewNom.Trim(" ")
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Returns True only when the trimmed name is "...", HTCompta is numeric and not above 0,
        ''' and NCren is numeric and not above 1.
        ''' </summary>
        Public Function ValidStruc() As Boolean
            If NomVac.Trim(" ") <> "..." Then
                Return False
            ElseIf Not IsNumeric(HTCompta) Then
                Return False
            ElseIf HTCompta > 0 Then
                Return False
            ElseIf Not IsNumeric(NCren) Then
                Return False
            ElseIf NCren > 1 Then
                Return False
            Else
                Return True
            End If
        End Function

    End Structure

    ''' <summary>
    ''' An exclusion entry. VidExc is the index in LstVak returned by Index_LstVak, or -1 when the
    ''' name was not found. SubCol is the cell's column minus 2, so it runs from -2 to 2.
    ''' </summary>
    Public Structure Stk_Exc
        Dim VidExc As Int32                   ' numéro référencé dans la liste des vacations
        Dim SubCol As Int32
        Public Sub Init(NumE As Int32, SCol As Int32)
            VidExc = NumE
            SubCol = SCol
        End Sub
    End Structure

    Partial Public Class Kls_Vac
        Public Nom_FiVac As String                  ' Nom du fichier ou sont rangé les vacations
        Public Id_Vac As Int32                      ' Pointeur sur dernière vacation approuvée
        Public Id_TouVa As Int32                    ' Pointeur sur dernière vacation de fin approuvée
        Public RangDerAct As Int32                ' Rang de la dernière vacation approuvée
        Public RangMaxVac As Int32               ' Rang de la dernière vacation approuvable

        ''' <summary>
        ''' Record length passed to FileOpen and used as the stride between records in
        ''' ExisteDansFicExt and ActivéeDans_SonRep_RePlan.
        ''' </summary>
        Private Taille_StkVak As Int32                ' Taille en octets de la structure Stk_Vak 
        Private No_FiVac As Int32                        'Numéro logique attribué au fichier

        ''' <summary>
        ''' Checks VakApt entries 0 to RangDerAct. It reads AcqPourPln when ModAll is set and
        ''' AcqPourCyc otherwise, and returns True on the first flag that is set.
        ''' </summary>
        Public Function ExistAcquis(ByRef RefDgt As Stk_Dgt) As Boolean
            If ModAll = True Then
                For I = 0 To RangDerAct
                    If RefDgt.VakApt(I).AcqPourPln Then
                        Return True
                    End If
                Next
            Else
                For I = 0 To RangDerAct
                    If RefDgt.VakApt(I).AcqPourCyc Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function


        ''' <summary>
        ''' Copies indices 0 to MaxDeVac inclusive, so both arrays need at least MaxDeVac + 1
        ''' elements.
        ''' </summary>
        Public Sub Init_OldRangAptDeTask()
            For I = 0 To MaxDeVac
                OldRangAptDeTask(I) = RangAptDeTask(I)
            Next
        End Sub


        ''' <summary>
        ''' Rebuilds three lists with one inner list per LstVak entry, in LstVak order, so the same
        ''' index applies to LstVak and to all three lists. Only rows 0 to NivBanOp are read. Cells
        ''' 0 and 1 go to LeftExc with SubCol -2 and -1, cell 2 goes to MidlExc with 0, and cells 3
        ''' and 4 go to RightExc with 1 and 2.
        ''' </summary>
        Public Sub BanEnExc()

            LeftExc.Clear()

            ' Vacations exclues à gauche
            For Each EltVac As Stk_Vak In LstVak

                Dim StkLeftExcBan As New List(Of Stk_Exc)
                For Lin = 0 To EltVac.NivBanOp

                    For CS = 0 To 1
                        If EltVac.Papos(Lin).AJmoins(CS).CteVac <> "..." Then
                            Dim StkEnt As New Stk_Exc
                            StkEnt.Init(Index_LstVak(EltVac.Papos(Lin).AJmoins(CS).CteVac), CS - 2)
                            StkLeftExcBan.Add(StkEnt)
                        End If
                    Next

                Next
                LeftExc.Add(StkLeftExcBan)

            Next

            ' Vacations exclues à devant 
            MidlExc.Clear()

            For Each EltVac As Stk_Vak In LstVak
                Dim StkMidlExcBan As New List(Of Stk_Exc)
                For Lin = 0 To EltVac.NivBanOp
                    If EltVac.Papos(Lin).AJmoins(2).CteVac <> "..." Then
                        Dim StkEnt As New Stk_Exc
                        StkEnt.Init(Index_LstVak(EltVac.Papos(Lin).AJmoins(2).CteVac), 0)
                        StkMidlExcBan.Add(StkEnt)
                    End If
                Next

                MidlExc.Add(StkMidlExcBan)
            Next


            ' Vacations exclues à droite
            RightExc.Clear()

            For Each EltVac As Stk_Vak In LstVak

                Dim StkRightExcBan As New List(Of Stk_Exc)
                For Lin = 0 To EltVac.NivBanOp

                    For CS = 3 To 4
                        If EltVac.Papos(Lin).AJmoins(CS).CteVac <> "..." Then
                            Dim StkEnt As New Stk_Exc
                            StkEnt.Init(Index_LstVak(EltVac.Papos(Lin).AJmoins(CS).CteVac), CS - 2)
                            StkRightExcBan.Add(StkEnt)
                        End If
                    Next

                Next
                RightExc.Add(StkRightExcBan)

            Next
        End Sub

        ''' <summary>
        ''' Returns at least 2. LstVak(0) is not measured.
        ''' </summary>
        Public Function MaxVacLength() As Int32
            Dim MaxLen As Int32 = 2
            For I = 1 To LstVak.Count - 1
                If LstVak(I).NomVac.Length > MaxLen Then
                    MaxLen = LstVak(I).NomVac.Length
                End If
            Next
            Return MaxLen
        End Function

        ''' <summary>
        ''' EltVac is changed in place, then written at byte position 1 of Nom_FiVac. That same
        ''' position is read back into LstVak(0), so LstVak(0) always reflects the file's leading
        ''' record, whichever element was passed in.
        ''' </summary>
        Public Sub InitUtil(ByRef EltVac As Stk_Vak, ActivUtil As Boolean)
            EltVac.InitNivBanOp(ActivUtil)
            ' Mise à jour du fichier servant d'archive et de comm
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkVak)
            FilePut(No_FiVac, EltVac, 1)
            FileGet(No_FiVac, LstVak(0), 1)
            FileClose(No_FiVac)
        End Sub


        ''' <summary>
        ''' Sets the first or last time-slot value on EltVac, then writes and reloads the file head
        ''' the same way as InitUtil.
        ''' </summary>
        Public Sub InitPlageHor(ByRef EltVac As Stk_Vak, iSPremCren As Boolean, ValCren As Int32)
            If iSPremCren Then
                EltVac.InitPremCren(ValCren)
            Else
                EltVac.InitDernCren(ValCren)
            End If

            ' Mise à jour du fichier servant d'archive et de comm
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkVak)
            FilePut(No_FiVac, EltVac, 1)
            FileGet(No_FiVac, LstVak(0), 1)
            FileClose(No_FiVac)
        End Sub

        ''' <summary>
        ''' Matches stored names exactly against the trimmed argument, so a stored name with spaces
        ''' is never found. Because Stk_Vak is a structure, Nothing here yields a default-valued
        ''' Stk_Vak.
        ''' </summary>
        Public Function RefVac(ByVal VNom As String) As Stk_Vak
            ' Si retour vide alors il y a un problème d'incohérence !!! 
            ' A l'appelant de contrôler : if ...is nothing
            For Each EltVac As Stk_Vak In LstVak
                If String.Equals(EltVac.NomVac, VNom.Trim(" ")) Then
                    Return EltVac
                End If
            Next
            RefVac = Nothing
        End Function

        ''' <summary>
        ''' Same search as RefVac, but over ModeLst.
        ''' </summary>
        Public Function RefImportVac(ByVal VNom As String) As Stk_Vak
            ' Si retour vide alors il y a un problème d'incohérence !!! 
            ' A l'appelant de contrôler : if ...is nothing
            RefImportVac = Nothing
            For Each EltVac As Stk_Vak In ModeLst
                If String.Equals(EltVac.NomVac, VNom.Trim(" ")) Then
                    Return EltVac
                End If
            Next
        End Function

        ''' <summary>
        ''' Unlike DansLstVak, this includes index 0. It returns -1 when nothing matches, and that
        ''' -1 goes straight into Stk_Exc.VidExc in BanEnExc.
        ''' </summary>
        Public Function Index_LstVak(ByVal Vnom As String) As Int32
            For Lin = 0 To LstVak.Count - 1
                If String.Equals(LstVak(Lin).NomVac, Vnom.Trim(" ")) Then
                    Return Lin
                End If
            Next
            Return -1
        End Function

        Public Function ExisteDansLstVak(ByRef RefStcVac As Stk_Vak) As Boolean
            For Each EltVac As Stk_Vak In LstVak
                If String.Equals(EltVac.NomVac, RefStcVac.NomVac.Trim(" ")) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function DansLstVak(ByVal VNom As String) As Boolean
            For I = 1 To LstVak.Count - 1
                If String.Equals(LstVak(I).NomVac, VNom.Trim(" ")) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function ExisteDansFicExt(ByVal VNom As String, ByVal FiVacExt As String) As Boolean

            Dim I As Integer = 1
            Dim CurrentVakExt As New Stk_Vak
            Dim TF As Integer

            ExisteDansFicExt = False
            If My.Computer.FileSystem.FileExists(FiVacExt) Then
                TF = FreeFile()
                FileOpen(TF, FiVacExt, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkVak)

                Dim NbrVakExt As Int32 = CInt(FileLen(FiVacExt) / Taille_StkVak)
                For I = 1 To NbrVakExt
                    FileGet(TF, CurrentVakExt, 1 + (I - 1) * Taille_StkVak)
                    If String.Equals(CurrentVakExt.NomVac.Trim(" "), VNom.Trim(" ")) Then
                        ExisteDansFicExt = True
                        Exit For
                    End If
                Next
                FileClose(TF)
            End If

        End Function

        ''' <summary>
        ''' Collects distinct active Depend entries, five per row for rows 0 to LiDAllMax-1, whose
        ''' trimmed path differs from the session folder. For each entry it cuts NomAff's length
        ''' plus one more character off the end of the path. Example: a 20-character path with a
        ''' 6-character NomAff keeps its first 13 characters. It returns the first such prefix whose
        ''' TList2L file holds the name, or "" when none does.
        ''' </summary>
        Public Function VakFromFicExt(ByVal VNom As String) As String

            Dim FicTList2L As Boolean = False
            Dim CurStkFicExt As String
            Dim CurRepSess As String

            Dim LstRepSess As New List(Of Stk_Aff)

            For Lin2L = 0 To LiDAllMax - 1
                For CaD = 0 To 4
                    With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin2L))
                        If .Depend(CaD).Active And .Depend(CaD).Chemin.Trim(" ") <> RepDeSession Then
                            If Not (KlsAll.ExistDansLstDep(LstRepSess, .Depend(CaD))) Then
                                Dim EltRepSess As New Stk_Aff
                                EltRepSess.Init(.Depend(CaD).NomAff, .Depend(CaD).Chemin, .Depend(CaD).Active)
                                LstRepSess.Add(EltRepSess)
                            End If
                        End If
                    End With
                Next
            Next

            For Each EltRepSess As Stk_Aff In LstRepSess
                CurRepSess = EltRepSess.Chemin.Substring(0, EltRepSess.Chemin.Count - EltRepSess.NomAff.Count - 1)
                CurStkFicExt = CurRepSess & "TList2L" & Extens_FiVak
                If ExisteDansFicExt(VNom, CurStkFicExt) Then
                    Return CurRepSess
                End If
            Next

            Return ""

        End Function

        ''' <summary>
        ''' Same record scan as ExisteDansFicExt. A name match alone is not enough: that record must
        ''' also be active in SonRep_RePlan, and the scan goes on through later records that carry
        ''' the same name.
        ''' </summary>
        Public Function ActivéeDans_SonRep_RePlan(ByVal VNom As String, ByVal FiVacExt As String, ByVal SonRep_RePlan As String) As Boolean

            Dim I As Integer = 1
            Dim CurrentVakExt As New Stk_Vak
            Dim TF As Integer

            ActivéeDans_SonRep_RePlan = False
            If My.Computer.FileSystem.FileExists(FiVacExt) Then
                TF = FreeFile()
                FileOpen(TF, FiVacExt, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkVak)

                Dim NbrVakExt As Int32 = CInt(FileLen(FiVacExt) / Taille_StkVak)
                For I = 1 To NbrVakExt
                    FileGet(TF, CurrentVakExt, 1 + (I - 1) * Taille_StkVak)
                    If String.Equals(CurrentVakExt.NomVac.Trim(" "), VNom.Trim(" ")) Then
                        If CurrentVakExt.ActivéeDansRep_RePlan(SonRep_RePlan) Then
                            ActivéeDans_SonRep_RePlan = True
                            Exit For
                        End If
                    End If
                Next
                FileClose(TF)
            End If

        End Function

    End Class

End Module
