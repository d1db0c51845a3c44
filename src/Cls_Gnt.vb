' Defines the fixed-layout Stc_Gnt record, its older Stc_OldGnt counterpart with narrower slot
' names, and the slot types they hold, plus Cls_Gnt helpers that search lstGnt. Each record has 20
' slots in two arrays: VacPrs holds a name and a Requis count per slot, while PrsReq is a
' flattened list of required names. MisEnReq rebuilds PrsReq from VacPrs, and PrsEstReq reads its
' first NbrDeReq entries. Init names slots from ClsVac's active entries, Init_ParOld copies an old
' record into the wider layout, and ValidStruc checks slot contents. Cls_Gnt looks records up by
' name or rank, reports required Vac use in a dialog, and renames a name across both arrays
' together.
Partial Module OBase
    ' Widths of the service records' names (Stc_Prs, Stc_Req: 10, Stc_Gnt: 13, Stc_OldPrs, Stc_OldReq: 4) and their slot count.
    Public Const iCstZero As Integer = 0, iCst1 As Integer = 1, iCst2 As Integer = 2, iCst4 As Integer = 4, iCst8 As Integer = 8, iCst9 As Integer = 9
    ''' <summary>
    ''' Arrays declared with upper bound TAI_MaxitMaxit - 1 hold 20 slots, and every slot loop here
    ''' runs from 0 to that bound.
    ''' </summary>
    Public Const TAI_MaxitMaxit As Integer = 20
#Region "STRUCT GNT"
    '************************* DEBUT SEC STRUCTURE GENTI *****************************
    '#############       STRUCTURE GENTI    ###################
    Public Structure Stc_OldPrs
        <VBFixedString(iCst2 + iCst2)>
        Public NomPrs As String
        Public Requis As Integer

        Public Sub Init(NouvNom As String)

            NomPrs = NouvNom.Trim(" "c)
            Requis = 0

        End Sub
    End Structure
    Public Structure Stc_Prs
        <VBFixedString(iCst8 + iCst2)>
        Public NomPrs As String
        Public Requis As Integer

        Public Sub Init(NouvNom As String)

            NomPrs = NouvNom.Trim(" "c)
            Requis = 0

        End Sub
        ''' <summary>
        ''' Copies Requis and the trimmed 4-character name of an old slot into this 10-character
        ''' slot.
        ''' </summary>
        Public Sub InitParOld(ByVal PrsOrig As Stc_OldPrs)
            NomPrs = PrsOrig.NomPrs.Trim(" "c)
            Requis = PrsOrig.Requis
        End Sub
    End Structure

    Public Structure Stc_OldReq
        <VBFixedString(iCst2 + iCst2)>
        Public NomReq As String

        Public Sub Init(ByVal NouvNom As String)
            NomReq = NouvNom.Trim(" "c)
        End Sub
    End Structure
    Public Structure Stc_Req
        <VBFixedString(iCst8 + iCst2)>
        Public NomReq As String

        Public Sub Init(ByVal NouvNom As String)
            NomReq = NouvNom.Trim(" "c)
        End Sub
    End Structure
    ''' <summary>
    ''' Mirrors Stc_Gnt field for field except for the name widths inside its slots, so Init_ParOld
    ''' can copy it across directly.
    ''' </summary>
    Public Structure Stc_OldGnt
        <VBFixedString(iCst9 + iCst4)>
        Public NomGnt As String
        <VBFixedArray(TAI_MaxitMaxit - 1)> Public VacPrs() As Stc_OldPrs
        <VBFixedArray(TAI_MaxitMaxit - 1)> Public PrsReq() As Stc_OldReq
        Public NbrDeReq As Integer
        Public FacultatiMin As Integer
        Public FacultatiMax As Integer
        Public ModAVoW As Boolean
        Public ModYVoW As Boolean

        Public IdLst As Integer

        ''' <summary>
        ''' Slots 0 to ClsVac.RangDerAct take the NomVac of the entry IdAptDansLstVac maps them to,
        ''' the remaining slots get blank names, and every PrsReq entry gets NulReq.NomPrs. With
        ''' RangDerAct = 2, slots 0 to 2 are named and slots 3 to 19 are blank; RangDerAct must not
        ''' exceed 19.
        ''' </summary>
        Public Sub Init(GNom As String)
            ReDim VacPrs(TAI_MaxitMaxit - 1)
            ReDim PrsReq(TAI_MaxitMaxit - 1)
            NomGnt = GNom.Trim(" "c)

            NbrDeReq = 0
            Dim I As Integer

            '***********      ConstitutI CORRECTE DES VACS.  OJO............
            For I = 0 To ClsVac.RangDerAct

                VacPrs(I) = Nothing
                VacPrs(I).Init(ClsVac.lstVac(ClsVac.IdAptDansLstVac(I)).NomVac)
                PrsReq(I) = Nothing
                PrsReq(I).Init(NulReq.NomPrs)
            Next
            For I = ClsVac.RangDerAct + 1 To TAI_MaxitMaxit - 1

                VacPrs(I) = Nothing
                VacPrs(I).Init("")
                PrsReq(I) = Nothing
                PrsReq(I).Init(NulReq.NomPrs)
            Next

            FacultatiMin = 1
            FacultatiMax = 1
            ModAVoW = False
            ModYVoW = False

        End Sub

    End Structure

    Public Structure Stc_Gnt
        <VBFixedString(iCst9 + iCst4)>
        Public NomGnt As String
        <VBFixedArray(TAI_MaxitMaxit - 1)> Public VacPrs() As Stc_Prs
        <VBFixedArray(TAI_MaxitMaxit - 1)> Public PrsReq() As Stc_Req

        Public NbrDeReq As Integer
        Public FacultatiMin As Integer
        Public FacultatiMax As Integer
        Public ModAVoW As Boolean
        Public ModYVoW As Boolean

        Public IdLst As Integer

        ''' <summary>
        ''' Same filling as Stc_OldGnt.Init: active ClsVac entries name the leading slots, the rest
        ''' stay blank, FacultatiMin and FacultatiMax start at 1, and both mode flags start off.
        ''' </summary>
        Public Sub Init(GNom As String)
            ReDim VacPrs(TAI_MaxitMaxit - 1)
            ReDim PrsReq(TAI_MaxitMaxit - 1)
            NomGnt = GNom.Trim(" "c)

            NbrDeReq = 0
            Dim I As Integer

            '***********      ConstitutI CORRECTE DES VACS.  OJO............
            For I = 0 To ClsVac.RangDerAct

                VacPrs(I) = Nothing
                VacPrs(I).Init(ClsVac.lstVac(ClsVac.IdAptDansLstVac(I)).NomVac)
                PrsReq(I) = Nothing
                PrsReq(I).Init(NulReq.NomPrs)
            Next
            For I = ClsVac.RangDerAct + 1 To TAI_MaxitMaxit - 1

                VacPrs(I) = Nothing
                VacPrs(I).Init("")
                PrsReq(I) = Nothing
                PrsReq(I).Init(NulReq.NomPrs)
            Next

            FacultatiMin = 1
            FacultatiMax = 1
            ModAVoW = False
            ModYVoW = False

        End Sub
        ''' <summary>
        ''' Copies every scalar and all 20 slots, widening names through InitParOld and
        ''' Stc_Req.Init; NomGnt keeps the same 13-character width, so it is copied untrimmed.
        ''' </summary>
        Public Sub Init_ParOld(ByRef GntOrig As Stc_OldGnt)

            ReDim VacPrs(TAI_MaxitMaxit - 1)
            ReDim PrsReq(TAI_MaxitMaxit - 1)
            NomGnt = GntOrig.NomGnt
            NbrDeReq = GntOrig.NbrDeReq
            IdLst = GntOrig.IdLst

            Dim I As Integer = 0
            Do
                VacPrs(I) = Nothing
                VacPrs(I).InitParOld(GntOrig.VacPrs(I))
                PrsReq(I) = Nothing
                PrsReq(I).Init(GntOrig.PrsReq(I).NomReq)
                I += 1
            Loop While I <= TAI_MaxitMaxit - 1

            FacultatiMin = GntOrig.FacultatiMin
            FacultatiMax = GntOrig.FacultatiMax
            ModAVoW = GntOrig.ModAVoW
            ModYVoW = GntOrig.ModYVoW
        End Sub

        ''' <summary>
        ''' Returns the first slot whose name exactly equals the trimmed argument; a blank argument
        ''' never matches, so blank slots are not found and give -1.
        ''' </summary>
        Public Function IdFromVacPrs(UnVac As String) As Integer
            Dim N As Integer
            For N = 0 To VacPrs.Count - 1

                If String.Equals(VacPrs(N).NomPrs, UnVac.Trim(" "c)) And Not String.Equals("", UnVac.Trim(" "c)) Then
                    Return N
                End If
            Next
            Return -1

        End Function

        ''' <summary>
        ''' Only the first NbrDeReq entries are searched, which is the part MisEnReq fills
        ''' contiguously.
        ''' </summary>
        Public Function PrsEstReq(PNom As String) As Boolean

            For T = 0 To NbrDeReq - 1
                If PNom.Trim(" "c) = PrsReq(T).NomReq Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Rebuilds PrsReq by repeating each slot's name Requis times. Example: slot 0 "AB" with
        ''' Requis 2 and slot 3 "CD" with Requis 1 give AB, AB, CD and NbrDeReq = 3. The total
        ''' Requis must stay at or below 20.
        ''' </summary>
        Public Sub MisEnReq()
            NbrDeReq = 0

            Array.Clear(PrsReq, 0, TAI_MaxitMaxit)

            For G = 0 To TAI_MaxitMaxit - 1   ' On réactualise les prs requis
                For T = 1 To VacPrs(G).Requis
                    PrsReq(NbrDeReq).Init(VacPrs(G).NomPrs)
                    NbrDeReq += 1
                Next
            Next

            If NbrDeReq = 1 Then
                FacultatiMin = 0		' Si seul un requis pas d¡impl¡mentation automatique.
                FacultatiMax = 1
            Else                    '		Sinon on adapte les variables
                ' Clamps the bounds to the count, with Max first, then keeps Min at or below Max:
                ' with 3 required, Min 5 and Max 4 become 3 and 3. With none required, both bounds
                ' become 0.
                If FacultatiMin > NbrDeReq Then FacultatiMin = NbrDeReq
                If FacultatiMax > NbrDeReq Then FacultatiMax = NbrDeReq
                If FacultatiMin > FacultatiMax Then FacultatiMin = FacultatiMax
            End If

            If NbrDeReq = 0 Then         ' Rien de requis !! pas besoin de vérif.
                ModAVoW = False
                ModYVoW = False
            End If

        End Sub

        ''' <summary>
        ''' Unlike IdFromVacPrs, a blank argument matches a blank slot here and returns True.
        ''' </summary>
        Public Function PrsExiste(VNom As String) As Boolean
            For Each eltp In VacPrs
                If String.Equals(eltp.NomPrs, VNom.Trim(" "c)) Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Returns False as soon as any slot has a name longer than the 10-character width or a
        ''' Requis above 100.
        ''' </summary>
        Public Function ValidStruc() As Boolean

            For I As Integer = 0 To TAI_MaxitMaxit - 1
                With VacPrs(I)
                    If .NomPrs.Length > iCst8 + iCst2 Then Return False
                    If Not IsNumeric(.Requis) Then Return False
                    If .Requis > 100 Then Return False

                End With

            Next
            Return True

        End Function

    End Structure
#End Region

    Partial Public Class Cls_Gnt



        Public Id_Gnt As Integer
        Public OldFormPosX As Integer
        Public OldFormPosY As Integer

        Private Taille_StcGnt As Integer
        Private No_FiGnt As Integer
        Public Nom_FiGnt As String
        ''' <summary>
        ''' Longest NomGnt length in lstGnt, capped at 5: name lengths 3 and 8 give 5, and an empty
        ''' list gives 0.
        ''' </summary>
        Public Function MaxGntLength() As Integer
            Dim x As Integer = 0
            For I = 0 To lstGnt.Count - 1
                If lstGnt(I).NomGnt.Length > x Then x = lstGnt(I).NomGnt.Length

            Next
            If x > iCst4 + iCst1 Then x = iCst4 + iCst1
            Return x

        End Function
        ''' <summary>
        ''' A rank past the end of lstGnt falls back to 0, and any other value, including a negative
        ''' one, is returned unchanged.
        ''' </summary>
        Public Function IdGntParRang(Rang As Integer) As Integer

            If Rang > lstGnt.Count - 1 Then Return iCstZero

            Return Rang

        End Function
        ''' <summary>
        ''' Exact match on the stored name against the trimmed argument; with no match the result is
        ''' a default Stc_Gnt whose arrays are Nothing.
        ''' </summary>
        Private Function RefGntParNom(GNom As String) As Stc_Gnt
            For I = 0 To lstGnt.Count - 1
                If String.Equals(lstGnt(I).NomGnt, GNom.Trim(" "c)) Then Return lstGnt(I)
            Next


            Return Nothing
        End Function


        ''' <summary>
        ''' Starts at index 1, so lstVac(0) is never matched; both names are trimmed before
        ''' comparing.
        ''' </summary>
        Private Shared Function PrsExisteDansLstVac(Prs As Stc_Prs) As Boolean


            With ClsVac
                For I = 1 To .lstVac.Count - 1
                    If String.Equals(Prs.NomPrs.Trim(" "c), .lstVac(I).NomVac.Trim(" "c)) Then
                        Return True
                    End If
                Next

            End With

            Return False
        End Function
        ''' <summary>
        ''' Scans only the active slots, 0 to ClsVac.RangDerAct, of every record; a nonzero Requis
        ''' counts as required. The first hit shows a dialog naming the Vac and the record, then
        ''' returns True.
        ''' </summary>
        Public Function EstVacRequise(NomVac As String) As Boolean
            For N = 0 To lstGnt.Count - 1
                For V = 0 To ClsVac.RangDerAct
                    If String.Equals(lstGnt(N).VacPrs(V).NomPrs, NomVac.Trim(" "c)) And (lstGnt(N).VacPrs(V).Requis) Then
                        MonDial_Ok(ClsGNT_Désactiv_Cancelled_Txt, "[ " & NomVac.Trim(" "c) & " ]" & ClsGNT_Est_une_vac_req_Txt & "{ " & lstGnt(N).NomGnt.Trim(" "c) & " } .", "", Ico_Finger)
                        Return True
                    End If
                Next
            Next

            Return False
        End Function
        Public Function Index_LstGnt(Gnom As String) As Integer
            Dim A As Integer

            For A = 0 To lstGnt.Count - 1
                If String.Equals(lstGnt(A).NomGnt, Gnom.Trim(" "c)) Then
                    Return A
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Like Stc_Gnt.IdFromVacPrs on RefGnt, but a blank argument can match a blank slot.
        ''' </summary>
        Public Function IdFromVacPrs(UnVac As String, ByRef RefGnt As Stc_Gnt) As Integer


            For N = 0 To RefGnt.VacPrs.Count - 1

                If String.Equals(RefGnt.VacPrs(N).NomPrs, UnVac.Trim(" "c)) Then
                    Return N
                End If
            Next

            Return -1
        End Function


        ''' <summary>
        ''' Renames in both VacPrs and PrsReq across all 20 slots, so the required list stays
        ''' consistent without rerunning MisEnReq. The IsNot Nothing guard covers PrsReq entries
        ''' left with no name by Array.Clear in MisEnReq.
        ''' </summary>
        Public Sub RenomVacPrs(ByRef EltGnt As Stc_Gnt, OldNom As String, NewNom As String)

            For I = 0 To TAI_MaxitMaxit - 1
                If String.Equals(EltGnt.VacPrs(I).NomPrs.Trim(" "c), OldNom.Trim(" "c)) Then EltGnt.VacPrs(I).NomPrs = NewNom.Trim(" "c)
                If EltGnt.PrsReq(I).NomReq IsNot Nothing AndAlso String.Equals(EltGnt.PrsReq(I).NomReq.Trim(" "c), OldNom.Trim(" "c)) Then EltGnt.PrsReq(I).NomReq = NewNom.Trim(" "c)
            Next

        End Sub

    End Class


End Module
