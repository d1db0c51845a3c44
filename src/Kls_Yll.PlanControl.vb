' Manages the planning grid LLcPln, indexed (column, row), where each row holds one person whose
' list index is kept in IdDgt_Lin, and each column falls in a block of EcarKren columns found
' through IndexBloc. Zone edits and imports write task ids into cells, with Klsvac.Id_TouVa
' marking a vacant cell. Several of them then call ContrôlCyc, which clears all defect flags
' through InitAllDéf, recounts, flags each cell through Cell_Contrôl and reports the totals. Plans
' are saved to and read from fixed-width binary record files in row-major order over the
' PreColOtt..DerColOtt zone, so saving and loading must visit cells in the same order. Snapshots
' of the grid and of the row mapping allow a later restore or change check.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window

Partial Module BBase
Partial Public Class Kls_Yll

    ' Parametres Echange Zone


    ' totaux Defauts

#Region "Methodes"

    ' ECHANGER
    Public Sub Echanger_ZoneSelect()

        Dim NbrCol As Integer
        ' The bounds given here are discarded: the next assignment replaces the array with a clone
        ' of the previous copy buffer, which must be taken before Copier_ZoneSelect refills it.
        Dim TmpColOtt(NbrColZonAnt, LiDYllMax) As Stk_LLt

        TmpColOtt = Copie_Zone.Clone

        ' acquisition
        Copier_ZoneSelect()

        ' fabriquer l'échange
        If NbrColZone > NbrColZonAnt Then NbrCol = NbrColZonAnt Else NbrCol = NbrColZone

        For lig = 0 To LiDYllMax - 1
            If DgtLib(lig) Then
                ' The loop runs from 0 to NbrCol inclusive, so NbrCol + 1 columns starting at
                ' PremKoyll are written. Only rows flagged in DgtLib and cells with Planif set
                ' receive the old content.
                For J = 0 To NbrCol
                    With LLcPln(PremKoyll + J, lig)
                        If .Planif Then .InitParLLt(TmpColOtt(J, lig))
                    End With
                Next
            End If
        Next

        ' Rechecks the whole cycle, not just the exchanged zone, so the cycle-level message is
        ' shown.
        ContrôlCyc(PreColOtt, DerColOtt)

    End Sub
    'enregistrer
    Public Sub Enregistrer_Prod(NomProd As String)
        Dim Largeur As Integer
        Dim Fil As Integer
        Dim Data_Prods As Stk_Prod
        Dim TmpPlan As Stk_LLc
        Dim Nxt As Integer

        Dim Reponse As Boolean

        Reponse = True
        Data_Prods.Init()
        TmpPlan.ResetAll()
        Largeur = Len(Data_Prods)
        Fil = FreeFile()
        ' The existence check looks under RepDeProduction, while FileOpen uses the trimmed name as
        ' given, so callers pass a full path.
        If Not My.Computer.FileSystem.FileExists(RepDeProduction & NomProd.Trim(" ")) Then
            Try
                FileOpen(Fil, NomProd.Trim(" "), OpenMode.Binary, , , Largeur)

            Catch ex As Exception
                ' A failed open shows the error and skips all writing.
                Reponse = False
                MonDial_Ok(Copie_Cancelled_Txt, ex.Message, "", Ico_Finger)
            End Try
            If Reponse Then
                Nxt = 1
                ' ici le double fac de debug
                For Lig As Integer = 0 To LiDYllMax - 1
                    ' Records run row by row, and within each row from PreColOtt to DerColOtt.
                    ' Import_Prod reads them back in the same order.
                    For Cel As Integer = PreColOtt To DerColOtt
                        Data_Prods.InitParLLc(LLcPln(Cel, Lig))
                        FilePut(Fil, Data_Prods, 1 + (Nxt - 1) * Largeur)
                        Nxt += 1
                    Next
                Next

                ' Pads rows LiDYllMax to 20 with reset cells. For example, a 3-column zone with 2
                ' rows writes 6 real records and then 19 × 3 = 57 blank ones. When LiDYllMax is
                ' above 20, no padding is written.
                For IdDtBck As Integer = LiDYllMax To 20
                    For Cel As Integer = PreColOtt To DerColOtt
                        Data_Prods.InitParLLc(TmpPlan)
                        FilePut(Fil, Data_Prods, 1 + (Nxt - 1) * Largeur)
                        Nxt += 1
                    Next
                Next

                FileClose(Fil)
                ' Opens the import form if needed, then refreshes it so the new file is listed.
                If FormIMP Is Nothing Then Form_AIN.Ouvrir_FormIMP(0)
                If FormIMP IsNot Nothing Then FormIMP.Rafraichir(NomProd.Trim(" "))
            End If
        Else
            MonDial_Ok(Copie_Cancelled_Txt, Il_Existe_Déjà_un_Fichier_Txt, "", Ico_Finger)
        End If
    End Sub
    ' v1.2.9.26
    Private Function EltDejaVu(ByRef LstNom As List(Of String), Nom As String) As Boolean

        If LstNom IsNot Nothing Then
            For Each nomitm As String In LstNom
                If String.Equals(nomitm.Trim(" "), Nom.Trim(" ")) Then Return True
            Next
        End If
        Return False
    End Function ' v1.2.9.26
    Public Sub Import_Prod(Nom_Fipln As String)
        Dim Fil As Integer
        Dim NbDonnees As Integer
        Dim Largeur As Integer
        Dim Index As Integer
        Dim Data_Prods As Stk_Prod
        Dim Cpt_desact As Integer
        Dim NonTrouve As String
        Dim ErrMsg As New List(Of String)
        Dim CptErr As Integer

        CptErr = 0
        Data_Prods.Init()
        Nom_Fipln = Nom_Fipln.Trim(" ")
        Largeur = Len(Data_Prods)

        If My.Computer.FileSystem.FileExists(Nom_Fipln) Then
            Fil = FreeFile()
            ' The Double quotient is rounded to the nearest Integer on assignment, so a partial
            ' trailing record can still be counted.
            NbDonnees = FileLen(Nom_Fipln) / Largeur
            FileOpen(Fil, Nom_Fipln, OpenMode.Binary, , , Largeur)
            ' Index is the 1-based record number. It advances once per zone cell in every row,
            ' matching the layout written by Enregistrer_Prod.
            Index = 1
            Cpt_desact = 0
            For Lig As Integer = 0 To LiDYllMax - 1 ' v1.2.0.5a ! on ne detruit pas les lignes supplementaires
                ' on neutralise la precolonne
                For Cel As Integer = 0 To PreColOtt - 1
                    ' Cells before the zone are vacated, as Effacer_Marges does.
                    LLcPln(Cel, Lig).IdTask = Klsvac.Id_TouVa
                Next

                ' Columns after DerColOtt are cleared here. The zone itself is handled below.
                For Cel As Integer = DerColOtt + 1 To ColMaxYll
                    LLcPln(Cel, Lig).IdTask = Klsvac.Id_TouVa
                Next
                If DgtLib(Lig) Then

                    For Cel As Integer = PreColOtt To DerColOtt
                        ' Cells past the end of the file data are vacated instead of being read.
                        If Index <= NbDonnees Then
                            FileGet(Fil, Data_Prods, 1 + (Index - 1) * Largeur)
                            If LLcPln(Cel, Lig).Planif Then

                                ' InitParProd returns "Wellknown" when the task was recognised,
                                ' and otherwise the name it could not match.
                                NonTrouve = LLcPln(Cel, Lig).InitParProd(Data_Prods)


                                ' At most 9 distinct unknown names are reported, each once, with
                                ' duplicates filtered by EltDejaVu.
                                If NonTrouve <> "Wellknown" And CptErr < 9 Then
                                    If Not EltDejaVu(ErrMsg, NonTrouve) Then
                                        Message_TâcheUnknown(NonTrouve)
                                        CptErr += 1
                                        ErrMsg.Add(NonTrouve)


                                    End If
                                End If
                                With LLcPln(Cel, Lig)
                                    If .IdTask <> Klsvac.Id_TouVa Then

                                        ' Task ids outside LstVak are vacated and counted.
                                        If .IdTask > Klsvac.LstVak.Count - 1 Then
                                            .IdTask = Klsvac.Id_TouVa
                                            Cpt_desact += 1
                                        Else


                                            ' Mod binds tighter than subtraction, so the right
                                            ' side is the number of columns left in the block from
                                            ' Cel. For example, with EcarKren = 4 and Cel = 6, 6
                                            ' Mod 4 = 2, so 2 columns remain, and a task spanning
                                            ' 3 slots is vacated.
                                            If Klsvac.LstVak(.IdTask).NCren > EcarKren - Cel Mod EcarKren Then
                                                .IdTask = Klsvac.Id_TouVa
                                                Cpt_desact += 1
                                            End If
                                        End If
                                    End If
                                End With
                            Else
                                LLcPln(Cel, Lig).IdTask = Klsvac.Id_TouVa
                            End If
                        Else
                            LLcPln(Cel, Lig).IdTask = Klsvac.Id_TouVa
                        End If

                        Index += 1
                    Next

                Else
                    ' lib =non
                    For Cel As Integer = PreColOtt To DerColOtt
                        ' Rows not flagged in DgtLib keep their cells, but their records are still
                        ' skipped so that later rows stay aligned with the file.
                        Index += 1
                    Next
                End If

            Next

            If Cpt_desact > 0 Then Message_MisaTouVa(Cpt_desact)

            ContrôlCyc(PreColOtt, DerColOtt)

        End If

        FileClose(Fil)

    End Sub
    ''' <summary>
    ''' True only while a solution is running and Col lies inside one of the inclusive ranges built
    ''' from PremKoyllBack(i) and DernKoyllBack(i). For example, ranges 10–19 and 40–49 accept 15
    ''' and reject 25.
    ''' </summary>
    Public Function InTheSolEnCours(Col As Integer) As Boolean
        If SolutEnCours Then
            If PremKoyllBack IsNot Nothing Then
                For i As Integer = 0 To PremKoyllBack.Count - 1
                    If Col >= PremKoyllBack(i) And Col <= DernKoyllBack(i) Then Return True
                Next
            End If
        End If
        Return False
    End Function
    'ImportSol
    Public Sub Import_Sol(ByRef ISol As Stk_Sol)
        ' Set before the loop because InTheSolEnCours returns False while this flag is off.
        SolutEnCours = True
        For Lig As Integer = 0 To LiDYllMax - 1
            For Col As Integer = PreColOtt To DerColOtt
                ' Only task ids are copied, and only for columns inside a recorded solution range.
                If InTheSolEnCours(Col) Then LLcPln(Col, Lig).IdTask = ISol.KolPln(Col, Lig)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Vacates every row across PremKoyll..DernKoyll, whatever the Planif, LLibre or DgtLib state
    ''' is.
    ''' </summary>
    Public Sub Effacer_ZoneSelect()
        For Lig = 0 To LiDYllMax - 1
            For Col = PremKoyll To DernKoyll
                LLcPln(Col, Lig).IdTask = Klsvac.Id_TouVa
            Next
        Next

    End Sub

    Public Sub Effacer_Marges()
        For Lig = 0 To LiDYllMax - 1
            For Col = 0 To PreColOtt - 1
                LLcPln(Col, Lig).IdTask = Klsvac.Id_TouVa
            Next
            For Col = DerColOtt + 1 To ColMaxYll
                LLcPln(Col, Lig).IdTask = Klsvac.Id_TouVa
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the grid rows from the person list. K advances only for a person found in at least
    ''' one block, so people absent from every block take no row.
    ''' </summary>
    Public Sub TabInitParPln()
        Dim K As Integer = 0
        Dim Index As Integer
        Dim Enreg As Boolean

        For Each MonDgt In Klsdgt.lstDgt

            'v1.1.0.3
            Enreg = False
            For J As Integer = 0 To ColMaxYll
                ' The person's position in a block is looked up only at each block's first column
                ' and then reused for the rest of that block. J = 0 always triggers the lookup, so
                ' no value carries over from the previous person.
                If J Mod EcarKren = 0 Then
                    Index = KlsByk.TabBlc(IndexBloc(J)).Contient(MonDgt)
                End If
                If Index > -1 Then
                    LLcPln(J, K).Planif = True
                    ' The block's cell for this hour and person is initialised from the grid cell.
                    KlsByk.TabBlc(IndexBloc(J)).TabCll(IndexHeure(J), Index).InitParLLc(LLcPln(J, K))
                    Enreg = True
                End If
            Next
            If Enreg Then
                K += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Makes sure every solution backup list exists and is empty. The per-row lists cover rows
    ''' 0..LiDYllMax-1 only.
    ''' </summary>
    Private Sub INIT_BackSol()
        If LstSol Is Nothing Then LstSol = New List(Of Stk_Sol)
        LstSol.Clear()

        If LstBackSol Is Nothing Then LstBackSol = New List(Of List(Of Stk_Sol))
        LstBackSol.Clear()

        If NumDeBackSol Is Nothing Then NumDeBackSol = New List(Of Long)
        NumDeBackSol.Clear()

        If NivDeProfBack Is Nothing Then NivDeProfBack = New List(Of Integer)
        NivDeProfBack.Clear()
        If PremKoyllBack Is Nothing Then PremKoyllBack = New List(Of Integer)
        PremKoyllBack.Clear()
        If DernKoyllBack Is Nothing Then DernKoyllBack = New List(Of Integer)
        DernKoyllBack.Clear()

        If BackLib Is Nothing Then BackLib = New List(Of Stk_Lib)
        BackLib.Clear()

        For Lig As Integer = 0 To LiDYllMax - 1
            If BloqLin_LibSol(Lig) Is Nothing Then BloqLin_LibSol(Lig) = New List(Of Boolean)
            BloqLin_LibSol(Lig).Clear()
            If DgtLib_Sol(Lig) Is Nothing Then DgtLib_Sol(Lig) = New List(Of Boolean)
            DgtLib_Sol(Lig).Clear()
        Next

        If FreeCell_LockSol Is Nothing Then FreeCell_LockSol = New List(Of Boolean)
        FreeCell_LockSol.Clear()
        If FullCell_LockSol Is Nothing Then FullCell_LockSol = New List(Of Boolean)
        FullCell_LockSol.Clear()

        If MessagEndQuest Is Nothing Then MessagEndQuest = New List(Of String)
        MessagEndQuest.Clear()
        If BColorEndQuest Is Nothing Then BColorEndQuest = New List(Of Color)
        BColorEndQuest.Clear()
        If FColorEndQuest Is Nothing Then FColorEndQuest = New List(Of Color)
        FColorEndQuest.Clear()


    End Sub
    ''' <summary>
    ''' Linear search for the person's list index among the row assignments.
    ''' </summary>
    Public Function Dgt_EstPlanifié(ByRef EltDgt As Stk_Dgt) As Boolean
        For Lig As Integer = 0 To LiDYllMax - 1
            If EltDgt.IdLst = IdDgt_Lin(Lig) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the list index of the named person if some row holds it, and otherwise -1.
    ''' </summary>
    Public Function Id_DgtPlanifié(NomD As String, PrenomD As String) As Integer

        For Lig As Integer = 0 To LiDYllMax - 1
            If Klsdgt.Index_LstDgt(NomD, PrenomD) = IdDgt_Lin(Lig) Then Return IdDgt_Lin(Lig)
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Vacates every cell in the person's row, margins included, whose task the person is not
    ''' qualified for.
    ''' </summary>
    Public Sub Filtrer_LLcPln(ByRef RefDgt As Stk_Dgt)

        If Dgt_EstPlanifié(RefDgt) Then
            Dim Lin As Integer = Lin_DgtYll(RefDgt)
            For Col As Integer = 0 To ColMaxYll
                With LLcPln(Col, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Then
                        If Not RefDgt.AptEst_AcqForCyc(.IdTask) Then
                            .IdTask = Klsvac.Id_TouVa
                        End If
                    End If
                End With
            Next
        End If

    End Sub

    ''' <summary>
    ''' Cells whose LLibre is False keep their task. The range is inclusive.
    ''' </summary>
    Public Sub LignATouVa(ColDeb As Integer, colFin As Integer, Lin As Integer)
        For i As Integer = ColDeb To colFin
            If LLcPln(i, Lin).LLibre Then LLcPln(i, Lin).IdTask = Klsvac.Id_TouVa
        Next

    End Sub
    ''' <summary>
    ''' Fills free cells of a row from the block data. The row index is range-checked, and columns
    ''' whose block does not contain the person are left unchanged.
    ''' </summary>
    Public Sub MisEnLignYll(ColDeb As Integer, ColFin As Integer, Lin As Integer)

        Dim Idx As Integer
        If Lin >= 0 And Lin < LiDYllMax Then
            For Col As Integer = ColDeb To ColFin

                If LLcPln(Col, Lin).LLibre Then
                    With KlsByk.TabBlc(IndexBloc(Col))
                        Idx = .Contient(Klsdgt.lstDgt(IdDgt_Lin(Lin)))
                    End With
                    If Idx > -1 Then
                        LLcPln(Col, Lin).Init(KlsByk.TabBlc(IndexBloc(Col)).TabCll(IndexHeure(Col), Idx), Col, Lin)
                        LLcPln(Col, Lin).Planif = True
                    End If
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Records the row count and the row-to-person mapping so that IdDgt_Lin_AsChanged can compare
    ''' against them.
    ''' </summary>
    Public Sub BackUp_IdDgt_Lin()
        LidYllBack = LiDYllMax
        For Lin As Integer = 0 To LiDYllMax - 1
            IdDgt_Back(Lin) = IdDgt_Lin(Lin)
        Next
    End Sub

    Public Function IdDgt_Lin_AsChanged() As Boolean
        ' A different row count counts as a change before any row is compared. The comparison
        ' depends on order, so the same people in another order also count as changed.
        If LiDYllMax <> LidYllBack Then Return True
        For Lin As Integer = 0 To LiDYllMax - 1
            If IdDgt_Lin(Lin) <> IdDgt_Back(Lin) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the row-to-person mapping. The previous mapping is saved first so callers can
    ''' detect a change.
    ''' </summary>
    Public Sub Init_IdDgt_Lin()
        Dim Idlin As Integer = 0
        Dim jour As DateTime

        BackUp_IdDgt_Lin()

        jour = KlsByk.Jour_Col0

        ' Only while the row count is negative is the column timeline built: column 0 takes
        ' Jour_Col0, each next column is one hour later, and IndexBloc stores the block for that
        ' hour.
        If LiDYllMax < 0 Then
            For Col As Integer = 0 To ColMaxYll
                Hrs_Pln(Col) = jour
                IndexBloc(Col) = KlsByk.IndexTabBlc(jour)
                jour = jour.AddHours(1)

            Next

        End If

        For Each MonDgt In Klsdgt.lstDgt

            For Col As Integer = 0 To ColMaxYll
                ' Only Monday columns are tested. The first Monday column whose block contains the
                ' person gives them the next row, and Exit For stops the search, so each person
                ' gets at most one row, in list order.
                If Hrs_Pln(Col).DayOfWeek = DayOfWeek.Monday Then ' e.g. Monday see MSDN for full enum

                    If KlsByk.TabBlc(IndexBloc(Col)).Contient(MonDgt) > -1 Then
                        IdDgt_Lin(Idlin) = Klsdgt.Index_LstDgt(MonDgt.NomDgt, MonDgt.PrenomDgt)
                        Idlin += 1
                        Exit For
                    End If
                End If
            Next

        Next


        ' The row count becomes the number of people assigned.
        LiDYllMax = Idlin

    End Sub
    ''' <summary>
    ''' Swaps only task ids over the inclusive column range. Every other cell field stays with its
    ''' row.
    ''' </summary>
    Public Sub PermutLin(Lin1 As Integer, Lin2 As Integer, PreCol As Integer, DerCol As Integer)
        Dim Memo As Integer

        For Col = PreCol To DerCol
            Memo = LLcPln(Col, Lin1).IdTask
            LLcPln(Col, Lin1).IdTask = LLcPln(Col, Lin2).IdTask
            LLcPln(Col, Lin2).IdTask = Memo
        Next

        ContrôlCyc(PreColOtt, DerColOtt)

    End Sub
    Public Sub CopiePlan()
        Dim NomDéfaut As String
        Dim NP As String
        Dim Jour As DateTime

        jour = Now
        ' Default name: the first three characters of the menu text followed by the current time
        ' stamp.
        NomDéfaut = Form_AIN_MenuModèle_txt.Substring(0, 3) & jour.ToString("_yy-MM-dd_HH-mm-ss")

        Try

            NP = Réponse_String(Form_AIN_CopierLeModèle_Txt + ".", Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, NomDéfaut, Morfyll.Location.X, Morfyll.Location.Y + 162)

        Catch ex As Exception
            ' If the custom prompt throws, the standard InputBox asks for the same name.
            NP = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_CopierLePlanning_Txt + ".", NomDéfaut, , -1).Trim(" ")
        End Try

        NP = Filtronom(NP)

        If Not String.IsNullOrEmpty(NP) Then
            ' Names are cut to 70 characters before the directory and extension are added.
            If NP.Length > 70 Then NP = NP.Substring(0, 70)
            NP = RepDeProduction & "\" & NP
            ' An existing file is never overwritten. The user is told the copy exists.
            If Not My.Computer.FileSystem.FileExists(NP & Extens_FiMrodM) Then
                Enregistrer_Prod(NP & Extens_FiMrodM)
            Else
                MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)

            End If
        End If

    End Sub

    Public Sub RenomPlan(NomDef As String)
        Dim newnom As String
        Dim CopieSav As String
        Dim NomAct As String
        Try

            newnom = Réponse_String(Form_AIN_RenomUneCopiePlann_Txt, Veuillez_renseigner_le_nom_Txt, "", Ico_Ecrire, NomDef, Morfyll.Location.X, Morfyll.Location.Y + 162)

        Catch ex As Exception
            newnom = InputBox(vbCrLf & vbCrLf & "   ➥   " & Veuillez_renseigner_le_nom_Txt, Form_AIN_RenomUneCopiePlann_Txt + ".", NomDef, , -1).Trim(" ")

        End Try

        newnom = Filtronom(newnom)

        If Not String.IsNullOrEmpty(newnom) Then
            ' The comparison is made before truncation, so a name that differs only past 70
            ' characters can still rename to the current name.
            If Not String.Equals(NomDef, newnom) Then
                If newnom.Length > 70 Then newnom = newnom.Substring(0, 70)
                CopieSav = RepDeProduction & "\" & newnom & Extens_FiMrodM
                NomAct = RepDeProduction & "\" & NomDef & Extens_FiMrodM
                If Not My.Computer.FileSystem.FileExists(CopieSav) Then
                    ' RenameFile takes a bare file name, so GetFileName strips any directory part
                    ' the user typed.
                    My.Computer.FileSystem.RenameFile(NomAct, Path.GetFileName(newnom) & Extens_FiMrodM)
                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets defect flags on one cell and bumps the matching counters, but never clears them, so
    ''' InitAllDéf must run first. Cells without Planif are skipped. The day and occupation counters
    ''' are passed to ComptColOk_v and are not incremented here.
    ''' </summary>
    Public Sub Cell_Contrôl(Col As Integer, Lin As Integer)

        With LLcPln(Col, Lin)
            If .Planif Then

                If .IdTask <> Klsvac.Id_TouVa Then

                    If Not ComptColOk_v(Col, Lin, EnDéfJou, EnDéfOcc) Then
                        .DéfautCompt = True
                    End If

                    If Not Klsdgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(.IdTask) Then
                        .DéfautAttrib = True
                        EnDéfAtt += 1
                    End If

                    If EstOffBan_v(Col, Lin) Then
                        .DéfautReg = True
                        EnDéfReg += 1
                    End If

                    If My_Settings_OptyMaxAmplit Then
                        If AmplitudExcess_v(Col, Lin) Then
                            .DéfautCompt = True
                            EnDéfAmp += 1
                        End If
                    End If

                    If My_Settings_OptyStricDeTouVa Then
                        If TropDeTouVa_Strict(Col, Lin) Then
                            .DéfautCompt = True
                            EnDéfLib += 1
                        End If
                    End If

                Else

                    ' A vacant cell is checked only for too many vacancies, and only when that
                    ' option is enabled.
                    If My_Settings_OptyMaxDeTouVa Then
                        If TropDeTouVa(Col, Lin) Then
                            .DéfautCompt = True
                            EnDéfLib += 1
                        End If
                    End If

                End If
            End If

        End With

    End Sub
    ''' <summary>
    ''' InitAllDéf clears flags across the whole grid, so after this call only this row's zone cells
    ''' carry defects.
    ''' </summary>
    Public Sub ContrôlLin(Lin As Integer, MessOk As Boolean)

        InitAllDéf()
        MAJLin_Compt(Lin)

        For Col As Integer = PreColOtt To DerColOtt
            Cell_Contrôl(Col, Lin)
        Next

        If Not ModAll And MessOk Then Message_ContrôlLin(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)

    End Sub
    Public Sub ContrôlLinDay(iCol As Integer, Lin As Integer, Messok As Boolean)

        Dim C1 As Integer
        Dim C2 As Integer
        ' Rounds iCol down to its block start. For example, with EcarKren = 24 and iCol = 50, C1 =
        ' 48 and C2 = 71.
        C1 = iCol - (iCol Mod EcarKren)
        C2 = C1 + EcarKren - 1

        InitAllDéf()

        MAJLin_Compt(Lin)

        For Col As Integer = C1 To C2
            Cell_Contrôl(Col, Lin)
        Next

        If Not ModAll And Messok Then Message_ContrôlLoc(IdDgt_Lin(Lin), EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
    End Sub
    Public Sub ContrôlDay(iCol As Integer)
        Dim C1 As Integer
        Dim C2 As Integer
        C1 = iCol - (iCol Mod EcarKren)
        C2 = C1 + EcarKren - 1

        InitAllDéf()

        MAJALL_Compt()

        For Lin = 0 To LiDYllMax - 1
            For Col As Integer = C1 To C2
                Cell_Contrôl(Col, Lin)
            Next
        Next

        ' -1 marks a report that covers every row rather than one person.
        If Not ModAll Then Message_ContrôlLoc(-1, EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)



    End Sub
    ''' <summary>
    ''' Resets the six counters and the three defect flags in every column, margins included, for
    ''' rows 0..LiDYllMax-1.
    ''' </summary>
    Public Sub InitAllDéf()

        EnDéfReg = 0
        EnDéfAtt = 0
        EnDéfAmp = 0
        EnDéfJou = 0
        EnDéfOcc = 0
        EnDéfLib = 0

        For Lin As Integer = 0 To LiDYllMax - 1
            For Col As Integer = 0 To ColMaxYll
                LLcPln(Col, Lin).DéfautAttrib = False
                LLcPln(Col, Lin).DéfautCompt = False
                LLcPln(Col, Lin).DéfautReg = False
            Next
        Next

    End Sub
    Public Sub ContrôlCyc(ColDeb As Integer, ColFin As Integer)

        InitAllDéf()
        MAJALL_Compt()

        For Lin = 0 To LiDYllMax - 1
            For Col As Integer = ColDeb To ColFin

                Cell_Contrôl(Col, Lin)

            Next
        Next

        If Not ModAll Then

            ' A range narrower than the cycle on either side gives the zone message. For example,
            ' starting at PreColOtt + 5 reports a zone rather than the cycle.
            If ColDeb > PreColOtt Or ColFin < DerColOtt Then
                Message_ContrôlZone(EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
            Else
                Message_ContrôlCycle(EnDéfReg, EnDéfAtt, EnDéfAmp, EnDéfJou, EnDéfOcc, EnDéfLib)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the first column mapped to block IdSem, or -1 if none is.
    ''' </summary>
    Public Function PreColDuBloc(IdSem As Integer) As Integer
        For i As Integer = 0 To ColMaxYll
            If IndexBloc(i) = IdSem Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Snapshots every cell and the DgtLib flags for the current rows. BackIsReady then allows
    ''' RESTIT_BackPln.
    ''' </summary>
    Public Sub INIT_BackPln()


        For Lin As Integer = 0 To LiDYllMax - 1
            DgtLib_Back(Lin) = DgtLib(Lin)
            For Col As Integer = 0 To ColMaxYll
                BackPln(Col, Lin).InitParLLc(LLcPln(Col, Lin))
            Next
        Next

        ReturnToBack = False
        BackIsReady = True

    End Sub

    ''' <summary>
    ''' Restores using the row count current at restore time, so rows that differ from those
    ''' snapshotted are not brought back.
    ''' </summary>
    Public Sub RESTIT_BackPln()

        For Lin As Integer = 0 To LiDYllMax - 1
            DgtLib(Lin) = DgtLib_Back(Lin)
            For Col As Integer = 0 To ColMaxYll
                LLcPln(Col, Lin).InitParLLc(BackPln(Col, Lin))
            Next
        Next

        ReturnToBack = True
        BackIsReady = False
    End Sub

    ''' <summary>
    ''' A vacant cell is free unless an earlier task in the same block still spans it. A cell at its
    ''' block start has nothing earlier to check, so it returns True.
    ''' </summary>
    Public Function CreneauLibre(Col As Integer, Lin As Integer) As Boolean
        Dim PreColCren As Integer

        PreColCren = Col - (Col Mod EcarKren)

        If LLcPln(Col, Lin).IdTask = Klsvac.Id_TouVa Then

            If My_Settings_CrenEnCom Then


                ' With this setting, every earlier task in the block is checked. For example, a
                ' task two columns back with NCren 3 covers this cell, since 3 > 2, so the result
                ' is False.
                For Cel As Integer = Col - 1 To PreColCren Step -1
                    With LLcPln(Cel, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then
                            If Klsvac.LstVak(.IdTask).NCren > Col - Cel Then Return False
                        End If
                    End With

                Next
                Return True
            Else
                For Cel As Integer = Col - 1 To PreColCren Step -1
                    With LLcPln(Cel, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then

                            ' Without the setting, only the nearest earlier task decides the
                            ' result.
                            Return (Klsvac.LstVak(.IdTask).NCren <= Col - Cel)

                        End If
                    End With

                Next
                Return True
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' With no As clause, the function returns Object. It is False when a free cell in
    ''' DebColYll..FinColYll is the root of its own slot, and True otherwise.
    ''' </summary>
    Public Function LinBloqued(Lin As Integer)

        For Col As Integer = DebColYll To FinColYll

            If LLcPln(Col, Lin).LLibre Then
                If Col = RacineDuCren(Col, Lin) Then Return False
            End If
        Next
        Return True

    End Function
    Public Sub DebloqBloq_Cellule(Col As Integer, Lin As Integer, LinLib As Boolean)
        Dim ColEcr As Boolean = False

        With LLcPln(Col, Lin)
            ' Locking applies to any cell. Unlocking applies only to cells marked CoBloq.
            If .CoBloq Or Not LinLib Then

                ' Both lock modes can apply: free, vacant slots follow FreeCell_Lock and occupied
                ' cells follow FullCell_Lock.
                If FreeCell_Lock Then
                    If CreneauLibre(Col, Lin) Then .LLibre = LinLib
                End If

                If FullCell_Lock Then
                    If Not .IdTask = Klsvac.Id_TouVa Then .LLibre = LinLib
                End If

                ' The comparison result is stored, so ColEcr is True only for the cell currently
                ' being edited.
                If Not ColEcr Then ColEcr = ColCellEC = Col And LinCellEC = Lin
                Morfyll.Colorer_BttnLLc(Col, Lin)

            Else
                If My_Settings_CrenEnCom Then Morfyll.Colorer_BttnLLc(Col, Lin)
            End If
        End With

        If ColEcr Then
            ' The detail view is refreshed only when the changed cell is the one it shows.
            If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        End If

    End Sub

#End Region

End Class

End Module
