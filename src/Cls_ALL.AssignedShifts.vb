' Fills the per-column combination lists for the research zone, and counts or detects cells on
' planning lines that hold a given task id across column ranges. MisEnKoll walks columns PremKoall
' to DernKoall. For each one it reuses the DesKol list of an earlier equivalent column when
' ContrôlOk_DesKol allows it, otherwise it builds the list through KolQuest, and it stops with a
' message when a column is blocked. The VacExist and NbrVAttrib families read cells of LLcPln, or
' LLcZon for the verZ variants, between shared bounds such as PreColRet, DerColRet, PremKoall,
' DernKoall and ClsBlp.PreColOtt; the many public wrappers only pick a range and a filter type.
' INIT_VacAdispo combines these counts with per-line maxima to fill VacAdispo and keeps a copy in
' VacAdispoDeb, so the shared bounds and grids must be set before any of these methods run.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Security.AccessControl
Imports System.Security.Authentication.ExtendedProtection
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Numerics

Partial Module OBase



    Partial Public Class Cls_ALL

        ''' <summary>
        ''' Columns are handled in increasing order, so any earlier column it reuses already has its
        ''' final DesKol list; the shared flags PrepAbrege, ColBloquée, StopCombi, CombiFound and
        ''' KollAnalys are all written inside this method.
        ''' </summary>
        Sub MisEnKoll()
            ' PrepAbrege starts false and is only ever set, never cleared, inside the loop, so a
            ' single column whose search stopped early through StopCombi is enough to trigger the
            ' incomplete-search message after the loop.
            PrepAbrege = False
            Dim ILin As Integer = -1
            Dim ChoixColl As Boolean = True
            Dim VADrib As Boolean

            'boucle principale
            For kol As Integer = PremKoall To DernKoall
                ' ILin and ChoixColl are reset for each column so a match found for the previous
                ' column is not carried over, and StopCombi is cleared so the PrepAbrege test
                ' below reflects only what happened while this column was handled.
                ILin = -1
                ChoixColl = True
                StopCombi = False
                Dim TraiTGnt As Stc_Gnt = ClsGnt.lstGnt(IdGnt_Col(kol))
                ' A column is blocked only when its Gnt has ModAVoW false and PrsPln holds more
                ' entries than NbrDe_DgtPlanif allows; for example 6 entries against a limit of 5
                ' blocks it, while 5 against 5 does not. Nothing in this loop sets ColBloquée back
                ' to false.
                If Not (TraiTGnt.ModAVoW) Then
                    If PrsPln(kol).Count > NbrDe_DgtPlanif(kol) Then
                        ColBloquée = True
                    End If
                End If
                If Not (ColBloquée) Then
                    For ko As Integer = PremKoall To kol - 1
                        If ClsGnt.lstGnt(IdGnt_Col(ko)).ModAVoW = TraiTGnt.ModAVoW Then
                            If TraiTGnt.ModAVoW = True Then
                                ChoixColl = ClsGnt.lstGnt(IdGnt_Col(ko)).FacultatiMin =
                                            TraiTGnt.FacultatiMin And ClsGnt.lstGnt(IdGnt_Col(ko)).FacultatiMax = TraiTGnt.FacultatiMax
                            End If
                            If ChoixColl Then
                                If ListEgales(PrsPln(kol), PrsPln(ko)) Then
                                    ILin = ko
                                    For TpS As Integer = 0 To LiDAllMax - 1  'test si zone past & futur sont équivalents
                                        ' Any single line that fails EquiProp_LLc cancels the
                                        ' candidate by putting ILin back to -1, so a column that
                                        ' matches on only some lines is never kept.
                                        If Not EquiProp_LLc(kol, ko, TpS) Then
                                            ILin = -1
                                            Exit For
                                        End If
                                    Next TpS
                                End If
                            End If
                        End If
                        ' Leaves the search at the first column that passed every test, so later
                        ' equal columns are never examined.
                        If ILin > -1 Then
                            Exit For
                        End If
                    Next ko
                    'Lancement des Sous test
                    If ILin > -1 Then
                        ' Even when an equivalent column exists, its list is reused only if
                        ' ContrôlOk_DesKol accepts it; with no match VADrib is false and a fresh
                        ' search follows.
                        VADrib = ContrôlOk_DesKol(ILin)
                    Else
                        VADrib = False
                    End If
                    ' KollAnalys is set before either branch runs, so it names the current column
                    ' both during the copy and during KolQuest.
                    KollAnalys = kol
                    'démarrage des tests 
                    If VADrib Then
                        ' Clearing first and then copying makes DesKol(kol) hold exactly the
                        ' entries of DesKol(ILin), in the same order; ILin always comes from an
                        ' earlier column than kol.
                        DesKol(kol).Clear()
                        DesKol(kol).AddRange(DesKol(ILin))
                        ' CombiFound takes the copied count before progress is reported through
                        ' TacheDeFond with value 0.
                        CombiFound = DesKol(kol).Count
                        TacheDeFond.ReportProgress(0)
                    Else
                        ' Starts with a zero count and an empty list before KolQuest fills
                        ' DesKol(kol) for this column.
                        CombiFound = 0
                        DesKol(kol).Clear()
                        KolQuest(kol, DesKol(kol))
                    End If
                End If
                ' A blocked column shows a message with its date in dddd dd MMMM yyyy form,
                ' empties its own list and leaves the loop; it never reaches the search because of
                ' the test above, and later columns are not touched.
                If ColBloquée Then
                    MonDial_Ok(LBase.FormANT_RECHERCHE_annulée_Txt,
                               JrsPln(kol).ToString("dddd dd MMMM yyyy") & "  : " & LBase.Effectif_insuff_pour_Presta_Txt,
                               "", EmOrang)
                    DesKol(kol).Clear()
                    Exit For
                End If
                TraiTGnt = Nothing
                ' When the VariSol setting is on, lists longer than Touillo_Seuil are passed to
                ' TouilloDesKol; shorter lists, and all lists when the setting is off, keep the
                ' order in which they were produced.
                If My.Settings.VariSol Then
                    If DesKol(kol).Count > Touillo_Seuil Then
                        TouilloDesKol(DesKol(kol))
                    End If
                End If
                If StopCombi Then
                    PrepAbrege = True
                End If
            Next kol
            ' The end-of-search warning appears only if some column stopped early, no column was
            ' blocked and My_Settings_ModeDeepA is false; MaxComBatt then chooses between a dialog
            ' and a popup, and the dialog adds the hint about the menu path for changing the limit
            ' only when LimDeCombParKoll differs from 5000000.
            If PrepAbrege And Not (ColBloquée Or My_Settings_ModeDeepA) Then
                If MaxComBatt() Then
                    If LimDeCombParKoll = 5000000 Then
                        MonDial_Ok("", LBase.Le_Nombre_de_combi_analysées_Txt & vbCrLf & vbCrLf &
                                   LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt, "", Ico_Information)
                    Else
                        MonDial_Ok(
                                    "",
                                    LBase.Le_Nombre_de_combi_analysées_Txt & vbCrLf & vbCrLf &
                                    LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt & vbCrLf & vbCrLf &
                                    LBase.Changer_LimDeComb_Txt & vbCrLf & vbCrLf &
                                       LBase.Menu_Txt & LBase.Form_AIN_MenuInit_txt & "  ⌲  " & LBase.Form_AIN_MaxComb_Txt, "",
                                   Ico_Information)
                    End If
                Else
                    ' Without MaxComBatt, a shorter popup reporting the abbreviated analysis
                    ' replaces the combination-count dialog.
                    MonDial_PopUp("", LBase.Analyse_Abrégée_txt & vbCrLf & vbCrLf &
                               LBase.LA_RECHERCHE_SERA_INCOMPLETE_Txt, "", Ico_Cerveau, 3)
                End If
            End If
        End Sub

#Region "--------------------Recensement VAttrib"

        ''' <summary>
        ''' Tells whether line Lin has at least one cell in columns ColDeb to ColFin inclusive whose
        ''' IdTask equals UnVid and that passes the filter chosen by TypVAttrib. It returns at the
        ''' first such column. A Lin of -1, an empty range (ColDeb greater than ColFin) or a
        ''' TypVAttrib outside 0 to 7 gives False. Types 0, 6 and 7 hand the filter to CoVADis,
        ''' CoVADis_nonFor and CoVADis_For; the other types read DDispo, Externe and Forced
        ''' directly.
        ''' </summary>
        Private Function VacExist(ColDeb As Integer, ColFin As Integer, Lin As Integer,
                                             UnVid As Integer, TypVAttrib As Integer) As Boolean
            ' UnVid = 0 à n / loadVins,TypVAttrib = 0 à 7
            ' 0 : VacExist(ColDeb, ColFin, Lin, unVid, 0) type VA compté (VAttriuée, non carencetit)
            ' 1 : VacExist(ColDeb, ColFin, Lin, unVid, 1) type VA compté (VAttriuée, dispo, ni carence ni forcee)
            ' 2 : VacExist(ColDeb, ColFin, Lin, unVid, 2) type Vattribindispo : VA indispo, non carencetit
            ' 3 : VacExist(ColDeb, ColFin, Lin, unVid, 3) type vattribextérieur : VA extérieur, non carencee
            ' 4 : VacExist(ColDeb, ColFin, Lin, unVid, 4) : 1 mais non Forcees
            ' 5 : VacExist(ColDeb, ColFin, Lin, unVid, 5) : 1 mais Forcees
            ' 6 : VacExist(ColDeb, ColFin, Lin, unVid, 6) : 0 mais non Forcees
            ' 7 : VacExist(ColDeb, ColFin, Lin, unVid, 7) : 0 mais Forcees
            If Lin > -1 Then
                Select Case TypVAttrib
                Case = 0
                    For h As Integer = ColDeb To ColFin
                        ' IdTask is tested before CoVADis, so the helper is only called for cells
                        ' that hold the requested task.
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If CoVADis(h, Lin) Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 1
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            ' Type 1 ignores Forced, so for any cell it is true exactly when type
                            ' 4 or type 5 would be true.
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 2
                    For h As Integer = ColDeb To ColFin
                        ' Type 2 is the only filter here that accepts unavailable cells; testing
                        ' DDispo before IdTask gives the same result as the opposite order.
                        If Not (LLcPln(h, Lin).DDispo) Then
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 3
                    For h As Integer = ColDeb To ColFin
                        ' Type 3 does not look at DDispo, so an external cell matches whether it
                        ' is available or not.
                        If LLcPln(h, Lin).Externe Then
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                Return True
                            End If
                        End If
                    Next h
                ' Type 4 tests DDispo, Externe and Forced, so external cells do not match here.
                Case = 4
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And Not (LLcPln(h, Lin).Forced) Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 5
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And LLcPln(h, Lin).Forced Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 6
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If CoVADis_nonFor(h, Lin) Then
                                Return True
                            End If
                        End If
                    Next h
                Case = 7
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            ' Type 7 requires both CoVADis_For and Forced on the same cell.
                            If CoVADis_For(h, Lin) And LLcPln(h, Lin).Forced Then
                                Return True
                            End If
                        End If
                    Next h
                End Select
            End If

            Return False
        End Function

        ''' <summary>
        ''' Same kind of test as VacExist, but over the cycle range with the research zone cut out:
        ''' columns PreColRet to PremKoall - 1, then DernKoall + 1 to DerColRet. When PremKoall
        ''' equals PreColRet, or DernKoall equals DerColRet, that side's loop is empty and only the
        ''' other side is scanned. A TypVAttrib outside 0 to 5 gives False.
        ''' </summary>
        Private Function VacExist_HorZon(Lin As Integer, UnVid As Integer, TypVAttrib As Integer) As Boolean
            ' UnVid = 0 à n / loadVins,TypVAttrib = 0 à 5
            ' 0 : VacExist_HorZon(Lin, unVid, 0) type VA compté 
            ' 1 : VacExist_HorZon(Lin, unVid, 1) type VA compté (VAttriuée, dispo, ni carence ni forcee)
            ' 2 : VacExist_HorZon(Lin, unVid, 2) type Vattribindispo : VA indispo, non carencetit
            ' 3 : VacExist_HorZon(Lin, unVid, 3) type vattribextérieur : VA extérieur, non carencee
            ' 4 : VacExist_HorZon(Lin, unVid, 4) : 1 mais non Forcees
            ' 5 : VacExist_HorZon(Lin, unVid, 5) : 1 mais Forcees
            If Lin > -1 Then
                Select Case TypVAttrib
                Case = 0
                    For h As Integer = PreColRet To PremKoall - 1
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            ' Type 0 is tested here directly rather than through CoVADis: the cell
                            ' must be available, not external and LLibre, and because Externe is
                            ' already false the last clause amounts to not Forced.
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And LLcPln(h, Lin).LLibre And
                                           Not (LLcPln(h, Lin).Forced And Not (LLcPln(h, Lin).Externe)) Then Return True
                        End If
                    Next h
                    ' The after-zone loop runs only if the before-zone loop returned nothing.
                    For h As Integer = DernKoall + 1 To DerColRet
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And LLcPln(h, Lin).LLibre And
                                   Not (LLcPln(h, Lin).Forced And Not (LLcPln(h, Lin).Externe)) Then Return True
                        End If
                    Next h
                Case = 1
                    For h As Integer = PreColRet To PremKoall - 1
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) Then Return True
                        End If
                    Next h
                    For h As Integer = DernKoall + 1 To DerColRet
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) Then Return True
                        End If
                    Next h
                Case = 2
                    For h As Integer = PreColRet To PremKoall - 1
                        If Not (LLcPln(h, Lin).DDispo) Then
                            If LLcPln(h, Lin).IdTask = UnVid Then Return True
                        End If
                    Next h
                    For h As Integer = DernKoall + 1 To DerColRet
                        If Not (LLcPln(h, Lin).DDispo) Then
                            If LLcPln(h, Lin).IdTask = UnVid Then Return True
                        End If
                    Next h
                Case = 3
                    For h As Integer = PreColRet To PremKoall - 1
                        If LLcPln(h, Lin).Externe Then
                            If LLcPln(h, Lin).IdTask = UnVid Then Return True
                        End If
                    Next h
                    For h As Integer = DernKoall + 1 To DerColRet
                        If LLcPln(h, Lin).Externe Then
                            If LLcPln(h, Lin).IdTask = UnVid Then Return True
                        End If
                    Next h
                ' As in VacExist, type 4 excludes external cells.
                Case = 4
                    For h As Integer = PreColRet To PremKoall - 1
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And Not (LLcPln(h, Lin).Forced) Then Return True
                        End If
                    Next h
                    For h As Integer = DernKoall + 1 To DerColRet
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And Not (LLcPln(h, Lin).Forced) Then Return True
                        End If
                    Next h
                Case = 5
                    For h As Integer = PreColRet To PremKoall - 1
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And LLcPln(h, Lin).Forced Then
                                Return True
                            End If
                        End If
                    Next h
                    For h As Integer = DernKoall + 1 To DerColRet
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).DDispo And Not (LLcPln(h, Lin).Externe) And LLcPln(h, Lin).Forced Then
                                Return True
                            End If
                        End If
                    Next h
                End Select
            End If

            Return False
        End Function

        ''' <summary>
        ''' The SurCyc wrappers scan the whole PreColRet to DerColRet range, zone included, with
        ''' filter 1 (available and not external), filter 4 (the same but not Forced) or filter 5
        ''' (the same but Forced).
        ''' </summary>
        Public Function ExistVAttrib_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 5)
        End Function


        ''' <summary>
        ''' The SurZon wrappers apply the same three filters to PremKoall to DernKoall only.
        ''' </summary>
        Public Function ExistVAttrib_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 5)
        End Function

        ''' <summary>
        ''' The HorZon wrappers skip the zone columns by going through VacExist_HorZon.
        ''' </summary>
        Public Function ExistVAttrib_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 5)
        End Function

        ''' <summary>
        ''' Outside the zone a cell must pass filter 1 and inside the zone filter 0 (CoVADis), and a
        ''' hit on either side alone makes the result true; the nonFor and For variants below pair
        ''' filter 4 with 6 and filter 5 with 7 in the same way.
        ''' </summary>
        Public Function ExistVAttrib_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 1) Or VacExist(PremKoall, DernKoall, Lin, UnVid, 0)
        End Function

        Public Function ExistVAttrib_nonFor_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 4) Or VacExist(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function ExistVAttrib_For_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 5) Or VacExist(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        ''' <summary>
        ''' The Ind wrappers use filter 2 (cell not DDispo) and the Ext wrappers filter 3 (cell
        ''' Externe), each over the cycle, the zone, or the cycle without the zone.
        ''' </summary>
        Public Function ExistVAttribInd_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 2)
        End Function

        Public Function ExistVAttribInd_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 2)
        End Function

        Public Function ExistVAttribInd_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 2)
        End Function

        Public Function ExistVAttribExt_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 3)
        End Function

        Public Function ExistVAttribExt_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 3)
        End Function

        Public Function ExistVAttribExt_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 3)
        End Function

        ''' <summary>
        ''' Counts, rather than detects, the cells of line Lin in ColDeb to ColFin that hold UnVid
        ''' and pass filter TypVAttrib, scanning the whole range; a line with 3 matching columns
        ''' gives 3. A Lin of -1, or a type outside 0 to 8, returns 0. Unlike VacExist, types 1, 4
        ''' and 5 rely on VADribuable instead of reading DDispo and Externe.
        ''' </summary>
        Private Function NbrVAttrib(ColDeb As Integer, ColFin As Integer, Lin As Integer,
                                             UnVid As Integer, TypVAttrib As Integer) As Integer
            ' UnVid = 0 à n / loadVins,TypVAttrib = 0 à 8
            ' 0 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 0) type VA compté (VAttriuée, non carencetit)
            ' 1 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 1) type VA compté (VAttriuée, dispo, ni carence ni forcee)
            ' 2 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 2) type Vattribindispo : VA indispo, non carencetit
            ' 3 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 3) type vattribextérieur : VA extérieur, non carencee
            ' 4 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 4) : 1 mais non Forcees
            ' 5 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 5) : 1 mais Forcees
            ' 6 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 6) : 0 mais non Forcees
            ' 7 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 7) : 0 mais Forcees
            ' 8 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 8) : quelconque

            Dim NbrVA As Integer
            NbrVA = 0
            If Lin > -1 Then
                Select Case TypVAttrib
                Case = 0
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If CoVADis(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 1
                    ' With VAttribAccess set, zone columns are read from SolTry.KolPln instead of
                    ' LLcPln IdTask, so the count reflects the candidate solution there while the
                    ' columns on either side still come from LLcPln. The three loops cover ColDeb
                    ' to ColFin exactly only when ColDeb is at most PremKoall and DernKoall is at
                    ' most ColFin.
                    If VAttribAccess Then
                        For h As Integer = ColDeb To PremKoall - 1
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = PremKoall To DernKoall
                            If SolTry.KolPln(h, Lin) = UnVid Then
                                If VADribuable(h, Lin) Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = DernKoall + 1 To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) Then NbrVA += 1
                            End If
                        Next h
                    Else
                        For h As Integer = ColDeb To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) Then NbrVA += 1
                            End If
                        Next h
                    End If
                Case = 2
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If Not (LLcPln(h, Lin).DDispo) Then NbrVA += 1
                        End If
                    Next h
                Case = 3
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If LLcPln(h, Lin).Externe Then NbrVA += 1
                        End If
                    Next h
                Case = 4
                    ' Type 4 uses the same three-part split as type 1, and the Forced flag is
                    ' still read from LLcPln even for zone columns whose task comes from SolTry.
                    If VAttribAccess Then
                        For h As Integer = ColDeb To PremKoall - 1
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    Not (LLcPln(h, Lin).Forced) Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = PremKoall To DernKoall
                            If SolTry.KolPln(h, Lin) = UnVid Then
                                If VADribuable(h, Lin) And
                                    Not (LLcPln(h, Lin).Forced) Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = DernKoall + 1 To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    Not (LLcPln(h, Lin).Forced) Then NbrVA += 1
                            End If
                        Next h
                    Else
                        For h As Integer = ColDeb To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    Not (LLcPln(h, Lin).Forced) Then NbrVA += 1
                            End If
                        Next h
                    End If
                Case = 5
                    ' Type 5 mirrors type 4 with Forced required, so over any range the type 4 and
                    ' type 5 counts add up to the type 1 count.
                    If VAttribAccess Then
                        For h As Integer = ColDeb To PremKoall - 1
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    LLcPln(h, Lin).Forced Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = PremKoall To DernKoall
                            If SolTry.KolPln(h, Lin) = UnVid Then
                                If VADribuable(h, Lin) And
                                    LLcPln(h, Lin).Forced Then NbrVA += 1
                            End If
                        Next h
                        For h As Integer = DernKoall + 1 To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    LLcPln(h, Lin).Forced Then NbrVA += 1
                            End If
                        Next h
                    Else
                        For h As Integer = ColDeb To ColFin
                            If LLcPln(h, Lin).IdTask = UnVid Then
                                If VADribuable(h, Lin) And
                                    LLcPln(h, Lin).Forced Then NbrVA += 1
                            End If
                        Next h
                    End If
                Case = 6
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If CoVADis_nonFor(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 7
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            If CoVADis_For(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 8
                    For h As Integer = ColDeb To ColFin
                        If LLcPln(h, Lin).IdTask = UnVid Then
                            ' Type 8 counts every matching cell when AfficheCP is true and only
                            ' available ones when it is false; with 2 available and 1 unavailable
                            ' matching cell it gives 3 or 2.
                            If LLcPln(h, Lin).DDispo Or (Not (LLcPln(h, Lin).DDispo) And AfficheCP) Then NbrVA += 1
                        End If
                    Next h
                End Select
            End If

            Return NbrVA
        End Function

        ''' <summary>
        ''' Variant of NbrVAttrib that reads LLcZon instead of LLcPln and uses the _verZ helpers. It
        ''' has no SolTry branch and no type 8, so type 8 or any other unlisted type returns 0.
        ''' </summary>
        Private Function NbrVAttrib_verZ(ColDeb As Integer, ColFin As Integer, Lin As Integer,
                                             UnVid As Integer, TypVAttrib As Integer) As Integer
            ' UnVid = 0 à n / loadVins,TypVAttrib = 0 à 7
            ' 0 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 0) type VA compté (VAttriuée, non carencetit)
            ' 1 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 1) type VA compté (VAttriuée, dispo, ni carence ni forcee)
            ' 2 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 2) type Vattribindispo : VA indispo, non carencetit
            ' 3 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 3) type vattribextérieur : VA extérieur, non carencee
            ' 4 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 4) : 1 mais non Forcees
            ' 5 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 5) : 1 mais Forcees
            ' 6 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 6) : 0 mais non Forcees
            ' 7 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 7) : 0 mais Forcees

            Dim NbrVA As Integer
            NbrVA = 0
            If Lin > -1 Then
                Select Case TypVAttrib
                Case = 0
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If CoVADis_verZ(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 1
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If VADribuable_verZ(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 2
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If Not (LLcZon(h, Lin).DDispo) Then NbrVA += 1
                        End If
                    Next h
                Case = 3
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If LLcZon(h, Lin).Externe Then NbrVA += 1
                        End If
                    Next h
                Case = 4
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If VADribuable_verZ(h, Lin) And Not (LLcZon(h, Lin).Forced) Then NbrVA += 1
                        End If
                    Next h
                Case = 5
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If VADribuable_verZ(h, Lin) And LLcZon(h, Lin).Forced Then NbrVA += 1
                        End If
                    Next h
                Case = 6
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If CoVADis_nonFor_verZ(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                Case = 7
                    For h As Integer = ColDeb To ColFin
                        If LLcZon(h, Lin).IdTask = UnVid Then
                            If CoVADis_For_verZ(h, Lin) Then NbrVA += 1
                        End If
                    Next h
                End Select
            End If

            Return NbrVA
        End Function

        ' 8 : NbrVAttrib(ColDeb, ColFin, Lin, unVid, 8) : quelqconque (AfCP ou pas)

        Public Function VAttrib_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            ' The Ret variants count over PreColRet to DerColRet, the SurCyc variants without Ret
            ' over ClsBlp.PreColOtt to ClsBlp.DerColOtt, and the SurZon variants over PremKoall to
            ' DernKoall.
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 1)
        End Function

        Public Function Bilan_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            ' Bilan uses filter 8, so whether unavailable cells are counted depends on AfficheCP
            ' at the moment of the call.
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 8)
        End Function

        Public Function Bilan_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 8)
        End Function

        Public Function VAttrib_nonFor_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_nonFor_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 5)
        End Function

        Public Function VAttrib_For_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 5)
        End Function

        Public Function VAttribAll_Cycle(UnVid As Integer) As Integer
            ' Adds the type 1 cycle count of every line from 0 to LiDAllMax - 1; two lines holding
            ' 2 and 3 matching cells give 5.
            Dim NbrVA As Integer = 0
            For h As Integer = 0 To LiDAllMax - 1
                NbrVA += VAttrib_SurCycRet(h, UnVid)
            Next h
            Return NbrVA
        End Function

        Public Function VAttrib_nonFor_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 5)
        End Function

        Public Function VAttrib_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            ' The verZ variants count in LLcZon over PremZoll to DernZoll rather than in LLcPln.
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 1)
        End Function

        Public Function VAttrib_nonFor_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 4)
        End Function

        Public Function VAttrib_For_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 5)
        End Function

        Public Function VAttribAll_SurZon(UnVid As Integer) As Integer
            Dim NbrVA As Integer = 0
            For h As Integer = 0 To LiDAllMax - 1
                NbrVA += VAttrib_SurZon(h, UnVid)
            Next h
            Return NbrVA
        End Function

        Public Function VAttrib_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            ' Counts outside the zone by subtraction: 4 matching cells over the cycle with 1 of
            ' them in the zone gives 3. This holds only when PremKoall to DernKoall lies inside
            ' PreColRet to DerColRet; when VAttribAccess is set, both terms read zone columns from
            ' SolTry, so those columns cancel out.
            Return VAttrib_SurCycRet(Lin, UnVid) - VAttrib_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_nonFor_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_SurCycRet(Lin, UnVid) - VAttrib_nonFor_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_nonFor_HorZon(Lin As Integer, UnVid As Integer) As Integer
            ' Same subtraction, with the ClsBlp.PreColOtt to ClsBlp.DerColOtt range as the whole.
            Return VAttrib_nonFor_SurCyc(Lin, UnVid) - VAttrib_nonFor_SurZon(Lin, UnVid)
        End Function


        Public Function VAttrib_For_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_SurCycRet(Lin, UnVid) - VAttrib_For_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_For_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_SurCyc(Lin, UnVid) - VAttrib_For_SurZon(Lin, UnVid)
        End Function

        Public Function VAttrib_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            ' Adds the zone cells passing filter 0 to the out-of-zone type 1 count; 3 cells
            ' outside plus 2 in the zone gives 5. The nonFor and For variants pair filter 4 with 6
            ' and filter 5 with 7.
            Return VAttrib_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 0)
        End Function

        Public Function VAttrib_nonFor_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function VAttrib_nonFor_HorRech(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_nonFor_HorZon(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function VAttrib_For_HorRechRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_HorZonRet(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        Public Function VAttrib_For_HorRech(Lin As Integer, UnVid As Integer) As Integer
            Return VAttrib_For_HorZon(Lin, UnVid) + NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        Public Function VAttribInd_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 2)
        End Function

        Public Function VAttribInd_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            ' The Ind and Ext HorZon counts use the same subtraction with filter 2 or 3, which
            ' NbrVAttrib never splits by VAttribAccess.
            Return VAttribInd_SurCycRet(Lin, UnVid) - VAttribInd_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribInd_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribInd_SurCyc(Lin, UnVid) - VAttribInd_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribExt_SurCycRet(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PreColRet, DerColRet, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurCyc(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(ClsBlp.PreColOtt, ClsBlp.DerColOtt, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurZon(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib(PremKoall, DernKoall, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_SurZon_verZ(Lin As Integer, UnVid As Integer) As Integer
            Return NbrVAttrib_verZ(PremZoll, DernZoll, Lin, UnVid, 3)
        End Function

        Public Function VAttribExt_HorZonRet(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribExt_SurCycRet(Lin, UnVid) - VAttribExt_SurZon(Lin, UnVid)
        End Function

        Public Function VAttribExt_HorZon(Lin As Integer, UnVid As Integer) As Integer
            Return VAttribExt_SurCyc(Lin, UnVid) - VAttribExt_SurZon(Lin, UnVid)
        End Function

#End Region

        ''' <summary>
        ''' Sizes VacAdispo and VacAdispoDeb with one row per line and one column per task id up to
        ''' ClsVac.RangMaxVac, then stores in VacAdispo what remains for each task on each line once
        ''' the HorRechRet count is taken from MaxAptParPln.
        ''' </summary>
        Public Sub INIT_VacAdispo()
            ReDim VacAdispo(0 To LiDAllMax - 1, 0 To ClsVac.RangMaxVac)
            ReDim VacAdispoDeb(0 To LiDAllMax - 1, 0 To ClsVac.RangMaxVac)
            ' Lines with VADonc false, and task ids not reached through ranks 0 to
            ' ClsVac.RangDerAct, keep the zero that ReDim gives; a value goes negative when more
            ' cells are counted than MaxAptParPln allows.
            For i As Integer = 0 To LiDAllMax - 1
                If VADonc(i) Then
                    For rg As Integer = 0 To ClsVac.RangDerAct
                        ' Rank rg selects both the task id through ClsVac.IdAptDansLstVac and the
                        ' VacApt entry of the line's Dgt, so both lists must keep the same rank
                        ' order; for example a MaxAptParPln of 5 with a HorRechRet count of 2
                        ' leaves 3.
                        VacAdispo(i, ClsVac.IdAptDansLstVac(rg)) =
                            ClsDgt.lstDgt(IdDgt_Lin(i)).VacApt(rg).MaxAptParPln - VAttrib_HorRechRet(i, ClsVac.IdAptDansLstVac(rg))
                    Next rg
                End If
            Next i
            ' Cloning an Integer array copies its values, so VacAdispoDeb keeps these starting
            ' values however VacAdispo changes later, and the ReDim of VacAdispoDeb above is
            ' replaced by this copy.
            VacAdispoDeb = CType(VacAdispo.Clone(), Integer(,))
        End Sub

    End Class

End Module
