' Builds and maintains Stc_Vac records, each with a 100-slot Affect array of directory assignments
' and ten Papos bands of five name columns, and the Cls_Vac list lstVac that holds them. Index 0
' of lstVac is the "..." entry and the rest stay in String.Compare order through VacChronoId.
' Arrays must be sized by init_FromVacExt or initSup before any Affect or Papos method runs. After
' a record is inserted, RenomVac and AjoutVac call Enreg_FiVac, BanEnExc and Init_IdAptDansLstVac
' in that order, so that LeftExc and RightExc again line up with lstVac positions.
Option Explicit On
Option Infer Off

Imports WindowsApplication.LBase
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Partial Module OBase

#Region "Définitions structures"

    Partial Structure Stc_Vac

#Region "---> remplissage non-normalisé <---"
        '% NON EXPLOITABLES puisqu'EXT (non-accessible), non normalisés

#End Region

#Region "---> définition à l'usage BASE <---"

#End Region

#Region "---> en absolu <---"

#End Region

        ''' <summary>
        ''' Copies VacOrig's scalar fields and time values into newly sized arrays. Papos is reset
        ''' to this record's own name, all Affect slots are cleared and NivBanOp is set to 0, so
        ''' VacOrig's bands and assignments are not carried over.
        ''' </summary>
        Public Sub init_FromVacExt(ByRef VacOrig As Stc_Vac)
            ' Papos gets bands 0 to 9, Debut and Duree get indexes 0 to 2, and Affect gets slots 0
            ' to 99. Every fixed loop below relies on these bounds.
            ReDim Papos(9)
            ReDim Debut(2), Duree(2)
            ReDim Affect(99)

#Region "Taille de la base"
            Dim EltBanb As Stc_Ban
            EltBanb = New Stc_Ban
            ' VB Len on a structure instance gives its byte size, so this is one Stc_Ban plus five
            ' Stc_Cte.
            Taille_StcNewBan = Len(EltBanb) + 5 * Len(New Stc_Cte)
#End Region

            NomVac = VacOrig.NomVac
            For i As Integer = 0 To 2
                ' Copying element by element through init keeps this record's arrays separate from
                ' VacOrig's, because assigning the array itself would share one reference.
                Debut(i).init(VacOrig.Debut(i).hr, VacOrig.Debut(i).mn)
                Duree(i).init(VacOrig.Duree(i).hr, VacOrig.Duree(i).mn)
            Next
            HJCompta = VacOrig.HJCompta
            HNCompta = VacOrig.HNCompta
            HJReport = VacOrig.HJReport
            HNReport = VacOrig.HNReport
            HTCompta = VacOrig.HTCompta
            HTReport = VacOrig.HTReport
            HTGlobal = VacOrig.HTGlobal
            BiPlage = VacOrig.BiPlage
            Deborde = VacOrig.Deborde
            VacDeNuit = VacOrig.VacDeNuit
            RepoQuot.init(VacOrig.RepoQuot.hr, VacOrig.RepoQuot.mn)
            PoinDeb = VacOrig.PoinDeb
            PoinFin = VacOrig.PoinFin
            ZoneRep = VacOrig.ZoneRep
            Inactiv = VacOrig.Inactiv
            ' NomVac must be assigned first, because each band is initialised with this record's
            ' name.
            For j As Integer = 0 To 9
                Papos(j).Init(NomVac)
            Next
            NivBanOp = 0
            For i As Integer = 0 To 99
                Affect(i) = New Stc_Aff
                Affect(i).Init("", "", False)
            Next
        End Sub

        Public Sub InitOtt(ByVal NewOtt As Integer)
            Inactiv = NewOtt
        End Sub

        ''' <summary>
        ''' InitUtil calls this just before it writes the record to the file's first position.
        ''' </summary>
        Public Sub InitNivBanOp(ByVal ActivUtil As Boolean)
            If ActivUtil Then
                NivBanOp = 1
            Else
                NivBanOp = 0
            End If
        End Sub

        ''' <summary>
        ''' Builds a record from minute counts. Range 1 holds Deb1 and Dur1, range 2 is zeroed and
        ''' range 0 keeps the values left by ReDim. All totals start at 0, and bands and slots are
        ''' reset as in init_FromVacExt.
        ''' </summary>
        Public Sub initSup(ByVal Vnom As String, ByVal Deb1 As Integer, ByVal Dur1 As Integer, ByVal DeNuit As Boolean)
            ReDim Papos(9)
            ReDim Debut(2), Duree(2)
            ReDim Affect(99)

#Region "Taille de la base"
            Dim EltBanb As Stc_Ban
            EltBanb = New Stc_Ban
            Taille_StcBan = Len(EltBanb) + 5 * Len(New Stc_Cte)

#End Region

            NomVac = Vnom
            Debut(1).InitParMns(Deb1)
            Duree(1).InitParMns(Dur1)
            Debut(2).InitParMns(0)
            Duree(2).InitParMns(0)
            BiPlage = False
            Deborde = False
            VacDeNuit = DeNuit
            HJCompta = 0
            HNCompta = 0
            HJReport = 0
            HNReport = 0
            HTCompta = 0
            HTReport = 0
            HTGlobal = 0
            RepoQuot.init(Bloc_MaxWECT, 0)
            ' Trim(Chr(32)) strips only spaces, so " ... " is treated as the "..." entry and gets
            ' SemParCyc.
            If Vnom.Trim(Chr(32)) = "..." Then Inactiv = SemParCyc Else Inactiv = 600
            ZoneRep = 660
            For j As Integer = 0 To 9
                Papos(j).Init(Vnom)
            Next
            NivBanOp = 0
            For i As Integer = 0 To 99
                Affect(i) = New Stc_Aff
                Affect(i).Init("", "", False)
            Next
        End Sub
        ''' <summary>
        ''' Plage must be 0 to 2. Adding start plus duration to today's midnight lets Date carry
        ''' past 24:00, so HH stays in 0 to 23. For example, 22:30 plus 3:00 becomes 01:30 the next
        ''' day, which gives "01", Lbl_h_Txt, "30".
        ''' </summary>
        Public Function FinEnString24(ByVal Plage As Integer) As String
            Dim DebutPlage As TimeSpan
            Dim EcartPlg As TimeSpan
            Dim Fin As Date


            DebutPlage = New TimeSpan(0, Debut(Plage).hr, Debut(Plage).mn, 0)
            EcartPlg = New TimeSpan(0, Duree(Plage).hr, Duree(Plage).mn, 0)
            Fin = Today.Add(DebutPlage + EcartPlg)

            FinEnString24 = Fin.ToString("HH") + Chr(32) + Lbl_h_Txt + Chr(32) + Fin.ToString("mm")
        End Function

        Public Function BiplageOk() As Boolean
            Dim MaxHorPlg As TimeSpan
            Dim DebutPlage As TimeSpan
            Dim EcartPlg As TimeSpan

            MaxHorPlg = New TimeSpan(0, 23, 50, 0)
            DebutPlage = New TimeSpan(0, Debut(1).hr, Debut(1).mn, 0)
            EcartPlg = New TimeSpan(0, Duree(1).hr, Duree(1).mn, 0)

            ' Range 1 is rejected when hr plus mn sums to zero, when it ends after 23:50, or when
            ' its hour count equals MaxHrsParJrs. The result is also False when range 2 has no
            ' duration. For example, 20:00 plus 4:00 gives 24:00, which is over 23:50, so the
            ' result is False.
            If (Duree(1).hr + Duree(1).mn = 0) Or _
               (DebutPlage + EcartPlg > MaxHorPlg) Or _
               (Duree(1).hr = MaxHrsParJrs) Or _
               (Duree(2).hr = 0 And Duree(2).mn = 0) Then
                BiplageOk = False
            Else
                BiplageOk = True
            End If
        End Function

        Public Function EstActivée() As Boolean
            ' This Nothing check lets the method answer False on a record whose arrays were never
            ' sized.
            If Not Affect Is Nothing Then
                For Each EltAffect As Stc_Aff In Affect 'min
                    ' A slot counts only when it is active and its Chemin equals RepDeSession,
                    ' both compared after trimming spaces.
                    If EltAffect.Chemin.Trim(Chr(32)) = RepDeSession.Trim(Chr(32)) And EltAffect.Active Then Return True
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Affect must already be sized. All 100 slots are scanned, slot 0 included.
        ''' </summary>
        Public Function EstActivéePour(ByVal NomChe As String) As Boolean
            For Each EltAffect As Stc_Aff In Affect 'min
                If EltAffect.Chemin.Trim(Chr(32)) = NomChe.Trim(Chr(32)) And EltAffect.Active Then Return True
            Next
            Return False
        End Function

        Public Function ActivéeDansRep_RePlan(ByVal NomRep_RePlan As String) As Boolean
            Dim Nm As String
            ' Active is not tested here, so every slot's MyRep_RePlan is compared.
            For Each EltAffect As Stc_Aff In Affect 'min
                Nm = EltAffect.MyRep_RePlan
                If Nm.Trim(Chr(32)) = NomRep_RePlan.Trim(Chr(32)) Then Return True
            Next
            Return False
        End Function

        Public Function ActivExist() As Boolean
            For Each EltAffect As Stc_Aff In Affect
                If EltAffect.Active Then Return True
            Next
            Return False
        End Function

        Public Function NbrAffect() As Integer
            Dim total As Integer
            total = 0
            ' Slot 0 is counted as well.
            For Lin As Integer = 0 To 99
                If Affect(Lin).Active Then total += 1
            Next
            Return total
        End Function

        Public Function NomUtilExist(ByVal NomU As String) As Boolean
            Dim ref_Aff As Stc_Aff
            ' Starts at slot 1, which leaves out slot 0, read by CodAdmin and QuestSecret.
            ' String.Equals is an ordinal, case-sensitive match after trimming spaces.
            For Msg As Integer = 1 To Affect.Count - 1 'min
                ref_Aff = Affect(Msg)
                If ref_Aff.Active Then
                    If String.Equals(ref_Aff.NomAff.Trim(Chr(32)), NomU.Trim(Chr(32))) Then Return True
                End If
            Next '%min
            Return False
        End Function

        Public Sub SupprimNomUtil(ByVal NomU As String)
            ' Every matching active slot is cleared, not only the first, so duplicate names are
            ' all removed.
            For Msg As Integer = 1 To Affect.Count - 1 'min
                With Affect(Msg)
                    If .Active Then
                        If String.Equals(.NomAff.Trim(Chr(32)), NomU.Trim(Chr(32))) Then .Init("", "", False)
                    End If
                End With
            Next '%min
        End Sub

        Public Sub AjouterNomUtil(ByVal NouvAff As String, ByVal NouvChem As String)
            ' Takes the first inactive slot from 1 to 99. For example, if slots 1 and 2 are used,
            ' the name goes into slot 3. When all slots are used, nothing is added and nothing is
            ' reported.
            For Msg As Integer = 1 To 99 'min
                With Affect(Msg)
                    If Not .Active Then
                        .Init(NouvAff, NouvChem, True)
                        Exit For
                    End If
                End With
            Next
        End Sub

        Public Function CodAdmin() As String
            Dim ref_Aff As Stc_Aff
            ref_Aff = Affect(0)
            If ref_Aff.Active Then
                ' Returns slot 0's trimmed Chemin only when the slot is active and that text sorts
                ' after a single space. Otherwise the result is "".
                If ref_Aff.Chemin.Trim(Chr(32)) > Chr(32) Then
                    Return ref_Aff.Chemin.Trim(Chr(32))
                End If
            End If
            Return ""
        End Function

        Public Function QuestSecret() As String
            Dim ref_Aff As Stc_Aff
            ref_Aff = Affect(0)
            If ref_Aff.Active Then
                ' Same test as CodAdmin, applied to slot 0's NomAff.
                If ref_Aff.NomAff.Trim(Chr(32)) > Chr(32) Then
                    Return ref_Aff.NomAff.Trim(Chr(32))
                End If
            End If
            Return ""
        End Function
        '% A UTILISER POUR REAFFECTER CodAdmin (NomAdmin, RepDeBase)
        Public Sub SupprimCodAdmin()
            With Affect(0)
                If .Active Then
                    ' Slot 0 is cleared only when it passes CodAdmin's test, so an active slot 0
                    ' that has only a NomAff is kept.
                    If .Chemin.Trim(Chr(32)) > Chr(32) Then
                        .Init("", "", False)
                    End If
                End If
            End With
        End Sub

        Public Sub SupprimAff(ByVal ChemAff As String)
            ' Starts at 0, so slot 0 is cleared too when its Chemin matches.
            For Msg As Integer = 0 To Affect.Count - 1 'min
                With Affect(Msg)
                    If .Active Then
                        If .Chemin.Trim(Chr(32)) = ChemAff.Trim(Chr(32)) Then .Init("", "", False)
                    End If
                End With
            Next '%min
        End Sub

        Public Function RaffinAff(ByVal RepSess As String) As Boolean
            Dim Raffin As Boolean
            Raffin = False
            For Lin As Integer = 0 To Affect.Count - 1  'min
                If Affect(Lin).Active Then
                    ' This is a case-insensitive prefix test. With RepSess "C:\Data", a Chemin of
                    ' "c:\data\x" passes and "D:\x" is cleared, and so is any passing path whose
                    ' directory does not exist. The result is True if at least one slot was
                    ' cleared.
                    If Not Affect(Lin).Chemin.ToLower.StartsWith(RepSess.ToLower.Trim(Chr(32))) Then '% répertoire var
                        Affect(Lin).Init("", "", False)
                        Raffin = True
                    Else
                        If Not My.Computer.FileSystem.DirectoryExists(Affect(Lin).Chemin.Trim(Chr(32))) Then
                            Affect(Lin).Init("", "", False)
                            Raffin = True
                        End If
                    End If
                End If
            Next '%min
            Return Raffin
        End Function

        Public Sub AjouterAff(ByVal NouvAff As String, ByVal NouvChem As String)
            ' Unlike AjouterNomUtil, slot 0 can be used, so it is filled first when it is free.
            For Lin As Integer = 0 To 99  'min
                With Affect(Lin)
                    If Not .Active Then
                        .Init(NouvAff, NouvChem, True)
                        Exit For
                    End If
                End With
            Next '%min
        End Sub

        Public Sub ImporterAff()
            ' Overwrites the first active slot with the current session's name and directory. If
            ' no slot is active, nothing changes.
            For Lin As Integer = 0 To 99  'min
                With Affect(Lin)
                    If .Active Then
                        .Init(NomSessEnCours, RepDeSession, True)
                        Exit For
                    End If
                End With
            Next '%min
        End Sub

        Public Sub ClonerAff()
            ' Same values as ImporterAff, but written to the first free slot, so a new assignment
            ' is added.
            For Lin As Integer = 0 To 99  'min
                With Affect(Lin)
                    If Not .Active Then
                        .Init(NomSessEnCours, RepDeSession, True)
                        Exit For
                    End If
                End With
            Next '%min
        End Sub

        Public Sub AuxNormes()
            ' Column 2 of every band receives the trimmed own name, and columns 0, 1, 3 and 4 hold
            ' other record names. NivBanOp is then recomputed from the trimmed bands.
            NomVac = NomVac.Trim(Chr(32))
            For i As Integer = 0 To 9
                Papos(i).AJmoins(2).CteVac = NomVac.Trim(Chr(32))
                For j As Integer = 0 To 4
                    If j <> 2 Then Papos(i).AJmoins(j).CteVac = Papos(i).AJmoins(j).CteVac.Trim(Chr(32))
                Next
            Next
            Actua_NivBanOp()
        End Sub

        Public Sub Actua_NivBanOp()
            ' The "..." entry keeps its NivBanOp. For any other record, the value becomes the
            ' highest band with a name in a column other than 2, or 0 if there is none. For
            ' example, if bands 0 and 3 are filled, the value is 3.
            If ((NomVac = "...")) Then Exit Sub '% entrée aux normes
            NivBanOp = 0
            For i As Integer = 9 To 0 Step -1
                For j As Integer = 0 To 4
                    If j <> 2 AndAlso Papos(i).AJmoins(j).CteVac <> "..." Then NivBanOp = i : Exit Sub
                Next
            Next
        End Sub

        Private Function PaposVide(ByVal Lin As Integer) As Boolean
            ' A band is empty when columns 0, 1, 3 and 4 all hold "...". Column 2 is ignored.
            For j As Integer = 0 To 4
                If j <> 2 AndAlso Papos(Lin).AJmoins(j).CteVac <> "..." Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Moves bands Lin+1 to 9 up one place and refills band 9 with an empty band. NivBanOp
        ''' drops by one to match when band Lin is at or below it, and never below 0.
        ''' </summary>
        Private Sub SupprimPapos(ByVal Lin As Integer)
            For rgl As Integer = Lin To 8
                For j As Integer = 0 To 4
                    ' All five columns are shifted, column 2 included, so band 9 must be
                    ' reinitialised afterwards.
                    Papos(rgl).AJmoins(j).CteVac = Papos(rgl + 1).AJmoins(j).CteVac
                Next
            Next
            Papos(9).Init(NomVac)
            ' For example, with NivBanOp 5, removing band 2 gives 4, while removing band 6 leaves
            ' 5.
            If Lin <= NivBanOp AndAlso NivBanOp > 0 Then NivBanOp -= 1
        End Sub

        Public Sub FiltrerBan()
            ' NivBanOp is computed before names are blanked below. After that, only SupprimPapos
            ' lowers it.
            Actua_NivBanOp()
            '% appel ClsVac
            For i As Integer = 0 To 9
                For j As Integer = 0 To 4
                    ' DansLstVac skips index 0, so a column that does not hold a name from lstVac
                    ' entries 1 onward is set to "...".
                    If j <> 2 AndAlso Not ClsVac.DansLstVac(Papos(i).AJmoins(j).CteVac) Then Papos(i).AJmoins(j).CteVac = "..."
                Next
            Next
            '% tassage des papos avec supprimement des Papos vierges
            For lin As Integer = 8 To 0 Step -1
                If PaposVide(lin) Then SupprimPapos(lin)
            Next
        End Sub

        Public Sub RenommerBan(ByVal OldNom As String, ByVal NewNom As String)
            For lin As Integer = 0 To 9
                For col As Integer = 0 To 4
                    ' This is an exact match against the trimmed OldNom. Column 2 is skipped
                    ' because AuxNormes sets it from NomVac.
                    If col <> 2 Then If Papos(lin).AJmoins(col).CteVac = OldNom.Trim(Chr(32)) Then Papos(lin).AJmoins(col).CteVac = NewNom.Trim(Chr(32))
                Next
            Next
        End Sub

        Public Function ValidStruc() As Boolean
            ' Returns True only for a "..." entry with HTGlobal and HTReport at or below 0, Debut
            ' minutes of range 1 and range 2 at most 60, and "..." in column 0 of band 0.
            If NomVac.Trim(Chr(32)) <> "..." Then Return False '% nom de vacation inapproprié
            If Not IsNumeric(HTGlobal) Or Not IsNumeric(HTReport) Then Return False
            If HTGlobal > 0 Or HTReport > 0 Then Return False
            If Not IsNumeric(Debut(1).mn) Or Not IsNumeric(Debut(2).mn) Then Return False '% non numéricité des heures
            If Debut(1).mn > 60 Or Debut(2).mn > 60 Then Return False '% ca déborde... pas un Débutage normal

            If Papos(0).AJmoins(0).CteVac.Trim(Chr(32)) <> "..." Then Return False '% le 1er Papot doit forcément être vide (c'est ici la ligne "...")

            Return True
        End Function

    End Structure

#End Region

    ''' <summary>
    ''' BanEnExc fills VidExc with an index into lstVac, or -1 when the name is not found. SubCol
    ''' holds the column minus 2, which is -2 or -1 on the left side and 1 or 2 on the right.
    ''' </summary>
    Public Structure Stc_Exc
        Public VidExc As Integer
        Public SubCol As Integer
        Public Sub Init(ByVal NumE As Integer, ByVal SCol As Integer)
            VidExc = NumE
            SubCol = SCol
        End Sub
    End Structure

#Region "Gestion des objets <Vacation>"
    Partial Public Class Cls_Vac

    Public Nom_FiVac As String
        Public Id_Vac As Integer
    Public Id_TouVa As Integer
    ''' <summary>
    ''' ExistAcquis uses this as an inclusive upper bound.
    ''' </summary>
    Public RangDerAct As Integer
        Public RangMaxVac As Integer
        ''' <summary>
        ''' Record length for every binary FileOpen here. ActivéeDans_SonRep_RePlan also divides the
        ''' file length by it to count records.
        ''' </summary>
        Private Taille_StcVac As Integer
        ''' <summary>
        ''' ShowTatoo, AdaptReplace and InitUtil all open this file number on Nom_FiVac.
        ''' </summary>
        Private No_FiVac As Integer
        Private DebDeNuit As Stc_Mhr
        Private FinDeNuit As Stc_Mhr

        ''' <summary>
        ''' ModAll chooses whether AcqPourPln or AcqPourCyc is tested. Both loops run over VacApt 0
        ''' to RangDerAct inclusive.
        ''' </summary>
        Public Function ExistAcquis(ByRef RefDgt As Stc_Dgt) As Boolean
            If ModAll Then
                For Vc As Integer = 0 To RangDerAct
                    If RefDgt.VacApt(Vc).AcqPourPln Then Return True
                Next
            Else
                For Vc As Integer = 0 To RangDerAct
                    If RefDgt.VacApt(Vc).AcqPourCyc Then Return True
                Next
            End If
            Return False
        End Function

        Public Sub Init_OldRangAptDeTask()
            ' Both arrays need at least MaxDeVac + 1 elements.
            For V As Integer = 0 To MaxDeVac
                OldRangAptDeTask(V) = RangAptDeTask(V)
            Next
        End Sub

        ''' <summary>
        ''' Produces one list per lstVac entry, in list order, so that LeftExc(k) and RightExc(k)
        ''' belong to lstVac(k). Only bands 0 to NivBanOp are read. For example, if "B" sits at
        ''' lstVac index 4 in column 1, LeftExc gets (4, -1), and if "C" sits at index 2 in column
        ''' 3, RightExc gets (2, 1).
        ''' </summary>
        Public Sub BanEnExc()
            Dim LstExc As List(Of Stc_Exc)
            Dim ElExc As Stc_Exc
            LeftExc.Clear()
            For Each RefVac As Stc_Vac In lstVac
                LstExc = New List(Of Stc_Exc)
                For Qk As Integer = 0 To RefVac.NivBanOp
                    For Cn As Integer = 0 To 1
                        If RefVac.Papos(Qk).AJmoins(Cn).CteVac <> "..." Then
                            ElExc = New Stc_Exc
                            ElExc.Init(Index_LstVac(RefVac.Papos(Qk).AJmoins(Cn).CteVac), Cn - 2)
                            LstExc.Add(ElExc)
                        End If
                    Next
                Next
                LeftExc.Add(LstExc)
            Next
            '% ajout Right
            RightExc.Clear()
            For Each RefVac As Stc_Vac In lstVac
                LstExc = New List(Of Stc_Exc)
                For Qk As Integer = 0 To RefVac.NivBanOp
                    For Cn As Integer = 3 To 4
                        If RefVac.Papos(Qk).AJmoins(Cn).CteVac <> "..." Then
                            ElExc = New Stc_Exc
                            ElExc.Init(Index_LstVac(RefVac.Papos(Qk).AJmoins(Cn).CteVac), Cn - 2)
                            LstExc.Add(ElExc)
                        End If
                    Next
                Next
                RightExc.Add(LstExc)
            Next
        End Sub

        Public Function MaxVacLength() As Integer
            Dim ActLng As Integer
            ' Starts at 2, and index 0 is skipped, so the "..." entry never sets the width.
            ActLng = Len("..")
            For i As Integer = 1 To lstVac.Count - 1
                If lstVac(i).NomVac.Length > ActLng Then ActLng = lstVac(i).NomVac.Length
            Next
            Return ActLng
        End Function


        Public Sub ShowTatoo()
            ' In Binary mode, position 1 is the first byte, so this reads the file's first record
            ' and shows some of its Debut and Duree fields in a message.
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            Dim tato As Stc_Vac
            FileGet(No_FiVac, tato, 1)
            FileClose(No_FiVac)
            MonDial_Ok("", "Création : " + CStr(tato.Debut(0).hr) + " / " + CStr(tato.Duree(0).hr) + " / " + CStr(tato.Debut(2).hr) + vbCrLf + vbCrLf + _
                       "Version : " + CStr(tato.Debut(0).mn) + "." + CStr(tato.Duree(0).mn) + "." + CStr(tato.Debut(2).mn), _
                       "N° licence : " + CStr(tato.Duree(2).hr), Ico_Information)
        End Sub

        '% remet à sa place, dans le fichier des vacations, la vacation "..." 
        Public Sub AdaptReplace()
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            ' Overwrites only the file's first record with lstVac(0). The records after it are
            ' left as they are.
            FilePut(No_FiVac, lstVac(0), 1)
            FileClose(No_FiVac)
        End Sub

        Public Sub InitUtil(ByRef EltVac As Stc_Vac, ByVal ActivUtil As Boolean)
            EltVac.InitNivBanOp(ActivUtil)
            ' Writes EltVac as the first record and reads it straight back into lstVac(0), so the
            ' list and the file match. Being ByRef, the caller's copy keeps the new NivBanOp.
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            FilePut(No_FiVac, EltVac, 1)
            FileGet(No_FiVac, lstVac(0), 1)
            FileClose(No_FiVac)
        End Sub

        '% fonction pour VacEnModif
        Public Function RefVac(ByVal VNom As String) As Stc_Vac
            For Each ref_lstVac As Stc_Vac In lstVac 'min
                ' Stored names are trimmed by AuxNormes, so only VNom is trimmed before the
                ' case-sensitive match. On a miss, Nothing gives a default Stc_Vac whose NomVac is
                ' Nothing.
                If String.Equals(ref_lstVac.NomVac, VNom.Trim(Chr(32))) Then Return ref_lstVac
            Next '%min
            Return Nothing
        End Function

        '% utilisé par Imp_LstVac
        Public Function RefImportVac(ByVal VNom As String) As Stc_Vac
            Dim resh As Stc_Vac

            resh = New Stc_Vac
            ' Searches ModeLst instead of lstVac. On a miss it returns a new default record.
            For Each RefElVac As Stc_Vac In ModeLst 'min
                If String.Equals(RefElVac.NomVac, VNom.Trim(Chr(32))) Then resh = RefElVac : Exit For
            Next '%min
            Return resh
        End Function

        Public Function Index_LstVac(ByVal Vnom As String) As Integer
            ' Returns -1 on a miss, and BanEnExc stores that value as VidExc.
            For i As Integer = 0 To lstVac.Count - 1 'min
                If String.Equals(lstVac(i).NomVac, Vnom.Trim(Chr(32))) Then Return i
            Next '%min
            Return -1
        End Function

        '% à utiliser pour confirmer si un nom de vacation est autorisé dans IniVac
        Public Function ExisteDansLstVac(ByRef RefStcVac As Stc_Vac) As Boolean
            For Each reflstVac As Stc_Vac In lstVac 'min
                If String.Equals(reflstVac.NomVac, RefStcVac.NomVac.Trim(Chr(32))) Then Return True
            Next '%min
            Return False
        End Function

        '% find VacDeBase
        '%              à utiliser pour créer la list Papos d'une nouvelle vacation
        Public Function DansLstVac(ByVal VNom As String) As Boolean
            ' Index 0 is excluded, so "..." never counts as a valid band name. FiltrerBan relies
            ' on this.
            For Msg As Integer = 1 To lstVac.Count - 1
                If String.Equals(lstVac(Msg).NomVac, VNom.Trim(Chr(32))) Then Return True
            Next
            Return False
        End Function

        Public Function ActivéeDans_SonRep_RePlan(ByVal VNom As String, ByVal FiVacExt As String, ByVal SonRep_RePlan As String) As Boolean

            Dim LaVac As Integer = 1 '% élimination vacation "..."
            Dim RfrVac As New Stc_Vac
            Dim NoFic As Integer

            ActivéeDans_SonRep_RePlan = False
            ' A missing file gives False. The record count is the file length divided by
            ' Taille_StcVac and rounded by CInt. With 1000-byte records, a 3000-byte file is read
            ' at bytes 1, 1001 and 2001. The loop stops at the first record with the name VNom
            ' that is assigned to SonRep_RePlan.
            If My.Computer.FileSystem.FileExists(FiVacExt) Then
                NoFic = FreeFile()
                FileOpen(NoFic, FiVacExt, OpenMode.Binary, , , Taille_StcVac)
                Dim NBvac As Integer
                NBvac = CInt(FileLen(FiVacExt) / Taille_StcVac)
                For vc As Integer = 1 To NBvac
                    FileGet(NoFic, RfrVac, 1 + (vc - 1) * Taille_StcVac)
                    If String.Equals(RfrVac.NomVac.Trim(Chr(32)), VNom.Trim(Chr(32))) Then
                        If RfrVac.ActivéeDansRep_RePlan(SonRep_RePlan) Then ActivéeDans_SonRep_RePlan = True : Exit For
                    End If
                Next
                FileClose(NoFic)
            End If
        End Function

        '% dans d'autres circonstances (NomAppli ChoixIni) ne pas obligatoirement rechercher
        '%              si la vac est autorisée dans la session en cours
        Public Function ActivéeDansRepExt(ByVal VNom As String) As Boolean
            Dim FiVis As String
            Dim RepVis As String
            Dim Diff_Aff As New List(Of Stc_Aff)

            ' Gathers each distinct active Depend entry, across the ClsAll lines, whose Chemin
            ' differs from RepDeSession. Duplicates are filtered by ExistDansLstDep. Each entry's
            ' vacation file is then checked, except for Rep_RePlan itself.
            For lignIddgt As Integer = 0 To LiDAllMax - 1
                For PosiDep As Integer = 0 To 4
                    With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(lignIddgt))
                        If .Depend(PosiDep).Active And .Depend(PosiDep).Chemin.Trim(Chr(32)) <> RepDeSession Then
                            If Not ClsAll.ExistDansLstDep(Diff_Aff, .Depend(PosiDep)) Then
                                Dim EltIdrt As Stc_Aff = New Stc_Aff
                                EltIdrt.Init(.Depend(PosiDep).NomAff, .Depend(PosiDep).Chemin, .Depend(PosiDep).Active)
                                Diff_Aff.Add(EltIdrt)
                            End If
                        End If
                    End With
                Next
            Next

            For Each RefDepExt As Stc_Aff In Diff_Aff
                RepVis = RefDepExt.MyRep_RePlan
                FiVis = RepVis & NomTListe & Extens_FiVac
                If RepVis <> Rep_RePlan Then
                    If ActivéeDans_SonRep_RePlan(VNom, FiVis, RepVis) Then Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Counts entries until the first whose name sorts after VacEQ's name, which gives the
        ''' insert index that keeps lstVac ordered. With "...", "Alpha" and "Delta" all before
        ''' "Beta" except "Delta", the result is 2. An equal name is passed over, so the new record
        ''' lands after it.
        ''' </summary>
        Private Function VacChronoId(ByRef VacEQ As Stc_Vac) As Integer

            VacChronoId = 0
            For Each RefVac As Stc_Vac In lstVac
                If String.Compare(VacEQ.NomVac, RefVac.NomVac) = -1 Then Exit For
                VacChronoId = VacChronoId + 1
            Next

        End Function

        ''' <summary>
        ''' The record is inserted at its sorted place without removing any entry. Id_Vac keeps that
        ''' index for the caller.
        ''' </summary>
        Public Sub RenomVac(ByRef RefVac As Stc_Vac)
            RefVac.AuxNormes() 'On s'assure que le nom de la vacation ne contient pas d'espace

            Id_Vac = VacChronoId(RefVac)
            lstVac.Insert(Id_Vac, RefVac)
            Enreg_FiVac()
            BanEnExc()
            Init_IdAptDansLstVac()
        End Sub

        Public Sub AjoutVac(ByRef RefEltVac As Stc_Vac)
            Dim EltVac As Stc_Vac

            EltVac = New Stc_Vac
            ' A name that is blank or only spaces is ignored. Otherwise only the name is taken
            ' from RefEltVac, and init builds the rest.
            If Not String.IsNullOrWhiteSpace(RefEltVac.NomVac.Trim(Chr(32))) Then
                EltVac.init(RefEltVac.NomVac)
                EltVac.AuxNormes() 'On s'assure que le nom de la vacation ne contient pas d'espace

                Id_Vac = VacChronoId(EltVac)
                lstVac.Insert(Id_Vac, EltVac)
                Enreg_FiVac()
                BanEnExc()
                Init_IdAptDansLstVac()
            End If
        End Sub

        ''' <summary>
        ''' Inserts in sorted order but calls neither Enreg_FiVac, BanEnExc nor
        ''' Init_IdAptDansLstVac, unlike AjoutVac.
        ''' </summary>
        Public Sub AjoutVacExt(ByRef RefEltVac As Stc_Vac)
            Dim EltVac As Stc_Vac

            EltVac = New Stc_Vac
            EltVac.init_FromVacExt(RefEltVac)
            lstVac.Insert(VacChronoId(EltVac), EltVac)
        End Sub

        Public Sub FiltraBans()
            ' Starts at 1, so the "..." entry's bands are never filtered.
            For Msg As Integer = 1 To lstVac.Count - 1 'min
                ' Stc_Vac is a structure: FiltrerBan runs on a copy, whose NivBanOp is stored back.
                Dim EltVac As Stc_Vac = lstVac(Msg)
                EltVac.FiltrerBan()
                lstVac(Msg) = EltVac
            Next '%min
        End Sub
    End Class

#End Region


End Module
