' Counts blocking events per column, row and type for a schedule search, ranks the heaviest ones,
' and turns them into user text along with elapsed time, progress and how many solutions were
' found. INIT_Blocages zeroes the counter grid, AnalyseBloc reads it into ranked parallel lists
' and per-type totals, and Message_Blocage calls AnalyseBloc before formatting percentages. The
' progress and end messages stop or restart the search chrono, pick a date from JrsPln through
' NivDeProf, and append the block report only when OptAnalyseBlocYll is set. Helpers format two
' Excel cells per plan row, open or close a progress window, and quit Excel after a failed export.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Numerics
Imports System.Windows

Imports Word = Microsoft.Office.Interop.Word
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing.Bitmap
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing

Partial Module OBase

#Region "Module YLL"

#Region "Objet Cls_YLL"

    Partial Public Class Cls_YLL

#Region "Blocages"
        Private TempoBarre As Long

        Public FullCell_Lock As Boolean
        Public FreeCell_Lock As Boolean

        Private BackLib As List(Of Stc_Lib)

        Private SlowTime As Integer

        Public StartRelance As Long
        ''' <summary>
        ''' Counter grid indexed by column, row and block type 0 to 12. INIT_Blocages zeroes it and
        ''' AnalyseBloc only reads it.
        ''' </summary>
        Private BlocOfSol(,,) As Long
        Private RefOfBloc As Integer

        ''' <summary>
        ''' NbrOfBloc, ColOfBloc, LinOfBloc and TypOfBloc are parallel lists: the same index
        ''' describes one cell and type. AnalyseBloc keeps them in descending count order with at
        ''' most MaxBlocAnalys entries.
        ''' </summary>
        Private NbrOfBloc As List(Of Long)
        Private ColOfBloc As List(Of Integer)
        Private LinOfBloc As List(Of Integer)
        Private TypOfBloc As List(Of Integer)
        ''' <summary>
        ''' Sum of every positive count in BlocOfSol as of the last AnalyseBloc, including cells
        ''' that did not make the ranked lists. It is the denominator for per-entry percentages.
        ''' </summary>
        Public TotOfBloc As Long
        ''' <summary>
        ''' Per-type totals indexed 0 to 12, summed across all columns and rows by AnalyseBloc.
        ''' </summary>
        Private CatOfBloc() As Long

        Private StatOfTask As List(Of Integer)

        Private LstQuotaMin As List(Of Integer)
        Private LstQuotaMax As List(Of Integer)

        Private RespectQuotaMin As Boolean
        Private RespectQuotaMax As Boolean
        Private RespectQuotas As Boolean

        Private Opt_UNIWE As Boolean

        Public CapturDirectory As String

        Private SemEnCours As Stc_Blc

#End Region

#Region "Motorisation Asynchrone"
        Public TachEnCours As Boolean
        Public VAttribAccess As Boolean

        Private TacheDeFond As BackgroundWorker

        Public Plantempo As Boolean
        Public SolutEnCours As Boolean
        Public Phase_II As Boolean

#End Region

#Region " Vars. classiques de recherche  "
        Public KolLearn() As List(Of List(Of List(Of Byte)))


        Public NumDeSolRet As Long
        ''' <summary>
        ''' Read by the messages: 0 or 1 takes the singular wording, and above 4 the block report is
        ''' titled as not significant.
        ''' </summary>
        Public NumDeSolFound As Long
        Private TimeSinceLastSol As Integer
        Private MaxTimeForNewSol As Integer
        Public StopCombi As Boolean ' Vaut "Vraie" lorsqu'on interrompt la recherche pour cause d'échec. 
        Public PrepAbrege As Boolean
        Public StopReChe As Boolean
        Public Arrêt_Forcé As Boolean

        Public AnomaDistrib As Boolean

        Private KolOverBreak As Boolean
        Private FullDeep As Boolean

        Private MaxDeCombAtt As Boolean

        Private MaxElapsed As Long
        Private Report_Elapsed As Long

        ''' <summary>
        ''' Used as a column index into JrsPln by the progress messages; 0 makes them print a
        ''' placeholder date instead.
        ''' </summary>
        Public NivDeProf As Integer
        Public OldNivDeProf As Integer
        Public CombiFound As Integer

        Public KollAnalys As Integer

        ' Indexes petits QuiOt et QuaJr sont défini en forme d'entiers positifs qui sont alloués à chaque KLC si la colonne est analysée.     
        Private IndexOtt() As Integer
        Private IndexJour() As Integer

        Public LLcPln(,) As Stc_LLc

        Public BackPln(,) As Stc_LLc ' Sauvegarde la solution précédente.

        Public BackIsReady As Boolean
        Public ReturnToBack As Boolean

        Public ReadyForReset As Boolean

        Private Copie_Zone(,) As Stc_LLt

        Private NbrColZone As Integer
        Private NbrColZonAnt As Integer ' Sert à marquer la 1ère col. avant le coup de pouce .

        Public ReMiser As Boolean
        Public SaufBloqued As Boolean
        Public BloquedCompris As Boolean


        Public CptTry(,,) As Integer

        Public IdDgt_Back() As Integer


        Public LidYllBack As Integer

        Public BloqLin_Lib() As Boolean
        Public BloqLin_LibSol() As List(Of Boolean)

        Public DgtLib_Sol() As List(Of Boolean) ' Dans chaque Sol on garde la Chaîne des possib. chiffres dispos. Avec True / False.


        Public FreeCell_LockSol As List(Of Boolean)
        Public FullCell_LockSol As List(Of Boolean)


        Public DgtLib() As Boolean ' Chaîne des possib. chiffres dispos. Avec True / False.
        Public DgtLib_Back() As Boolean
        Public DgtRen() As Boolean ' Chaîne des Dgt. en Renfort


        Public SubReset() As Boolean
        Public TaskEstAcq(,) As Boolean


        Public ProlongPlanif() As Boolean

        Public VacAdispo(,) As Integer
        Private VacAdispoDeb(,) As Integer ' Pour instance.

        Public VADonc() As Boolean

        Public IdGnt_Col() As Integer

        Public PrsPln() As List(Of Integer)
        Public LastPrs() As List(Of Integer)
        Public PrsTry() As List(Of Integer)

        Private DoublonPrs() As Boolean
        Private BasePrs As List(Of Integer)

        Private ResuPrs As List(Of Integer)
        Private CombisSelect As List(Of List(Of Integer))
        Private PrsMix As List(Of Integer)
        Private DesKolMix As List(Of List(Of Integer))
        ''' <summary>
        ''' Date of each column, indexed the same way as the first dimension of BlocOfSol.
        ''' </summary>
        Public JrsPln() As Date

        Public Cll_Vide As Stc_Cll


        Public NumDeBackSol As List(Of Long)

        Public LstSol As List(Of Stc_Sol) ' Toutes les sol.  enregistrées.

        Public SolTry As Stc_Sol

        Public LstBackSol As List(Of List(Of Stc_Sol))


        Public IdBackEnCours As Integer
        Public IdSolEnCours As Integer

        Public PremKoyllBack As List(Of Integer)
        Public DernKoyllBack As List(Of Integer)

        Public NivDeProfBack As List(Of Integer)

        Public MessagEndQuest As List(Of String)

        Public BColorEndQuest As List(Of System.Drawing.Color)
        Public FColorEndQuest As List(Of System.Drawing.Color)


        Private DesKol() As List(Of List(Of Integer))

        Private KolLstEnNomb As List(Of BigInteger)

        ' Sur Analyse / Progression . 

        Public CptVisOtt() As Integer
        Public CptReturn() As Integer

        Public Zérotage As Boolean
        Public CyclePartiel As Boolean
        Public ModShared As Boolean
        Public ModLinear As Boolean
        Public SelecTout As Boolean

        Private SomEcarDeVisOtt As Integer

        Private SomEcarDeVADEtta As Single

        Public DeltApporSol() As Integer
        Public Ecartceptable As Boolean

        ''' <summary>
        ''' Set by Message_Attente. Message_EndQuest then shows the reached percentage next to its
        ''' duration.
        ''' </summary>
        Public Interrupt As Boolean

        Public ColBloquée As Boolean

        Public PreColRet As Integer
        Public DerColRet As Integer

        Public TiersZone As Integer
        Public DeuxTiersZone As Integer

        Public AllReqPourCyc As List(Of Integer)

        Private PreColExc_PourYLL As Integer


#End Region

#Region "Partie info"

        Public Lbl_EcarTot As String

        Public MaximumItés As Double
        ''' <summary>
        ''' Progress percentage refreshed by Calcul_AtteintItés. Values above 100 are replaced by a
        ''' placeholder in the messages.
        ''' </summary>
        Public AtteintItés As Double

        Private SolRetAtteint() As Integer

        Private SolRetEnTout() As Integer

        Private MaxItés As Integer

        Public LastFlexInOne As Boolean
        Public FlexInOneHasChanged As Boolean

        Private ProefA As Single
        Private ProefB As Single

#End Region

#Region "Analyse des deep répétés -> LstDeepSolComb."
        Private LstDeepSolComb As List(Of List(Of BigInteger))

        Private EnDéfReg As Integer
        Private EnDéfAtt As Integer
        Private EnDéfCco As Integer
        Private EnDéfHeb As Integer
        Private EnDéfOcc As Integer
        Private EnDéfLib As Integer

#End Region

#Region "Compil des bolocages à traiter ..."
        ''' <summary>
        ''' Only columns PremKoyll to DernKoyll and rows 0 to LiDYllMax - 1 are cleared, for all 13
        ''' types; other cells keep their counts. Call it before a new count so that AnalyseBloc
        ''' does not add old events to new ones.
        ''' </summary>
        Public Sub INIT_Blocages()
            Dim Col, Lin, K As Integer

            For Col = PremKoyll To DernKoyll
                For Lin = 0 To LiDYllMax - 1
                    For K = 0 To 12
                        BlocOfSol(Col, Lin, K) = 0
                    Next
                Next

            Next

        End Sub

        ''' <summary>
        ''' Rebuilds the ranked lists and totals from scratch on each call, so calling it twice in a
        ''' row gives the same result.
        ''' </summary>
        Public Sub AnalyseBloc()
            Dim Col, Lin, Typ, J As Integer

            NbrOfBloc.Clear()
            ColOfBloc.Clear()
            LinOfBloc.Clear()
            TypOfBloc.Clear()
            For K = 0 To 12
                CatOfBloc(K) = 0
            Next

            TotOfBloc = 0
            For Col = PremKoyll To DernKoyll
                For Lin = 0 To LiDYllMax - 1
                    For Typ = 0 To 12
                        If BlocOfSol(Col, Lin, Typ) > 0 Then
                            ' J stays -1 when no kept entry is smaller than this count, which
                            ' means the entry belongs at the end.
                            J = -1

                            ' The totals take every positive cell, even one later left out of the
                            ' full ranked lists, so the ranked entries can add up to less than 100
                            ' %.
                            TotOfBloc += BlocOfSol(Col, Lin, Typ) ' Compilation des bloact de tous types. 
                            CatOfBloc(Typ) += BlocOfSol(Col, Lin, Typ)

                            ' Finds the first kept entry with a strictly smaller count. Equal
                            ' counts therefore go after existing ones, and cells scanned earlier
                            ' stay ahead. Example: with [9, 5, 5], a new 5 gets J = -1 and is
                            ' appended, and a new 7 gets J = 1, giving [9, 7, 5, 5].
                            For I = 0 To NbrOfBloc.Count - 1
                                If BlocOfSol(Col, Lin, Typ) > NbrOfBloc(I) Then
                                    J = I
                                    Exit For
                                End If
                            Next

                            ' While the lists are below capacity, every positive cell is inserted,
                            ' either at J or at the end.
                            If NbrOfBloc.Count < MaxBlocAnalys Then
                                ' On prend les bloct au coup par coup sans ajustements supplémentaires !                   
                                If J > -1 Then
                                    ColOfBloc.Insert(J, Col)
                                    LinOfBloc.Insert(J, Lin)
                                    TypOfBloc.Insert(J, Typ)
                                    NbrOfBloc.Insert(J, BlocOfSol(Col, Lin, Typ))
                                Else
                                    ColOfBloc.Insert(NbrOfBloc.Count, Col)
                                    LinOfBloc.Insert(NbrOfBloc.Count, Lin)
                                    TypOfBloc.Insert(NbrOfBloc.Count, Typ)
                                    NbrOfBloc.Insert(NbrOfBloc.Count, BlocOfSol(Col, Lin, Typ))
                                End If
                            Else
                                ' On remplace s'il y a un bloct. sup. trouvé ds la Sol. qui n'a pas encore été retenu : J > -1 
                                ' On supprime le dernier au rang "NbrOfBloc.Count - 1" , on réinsère le nouveau "bloct. sup." à la place de "J" ! 
                                If J > -1 Then
                                    ' When full, an entry is inserted only if it beats a kept one,
                                    ' and the last entry is then removed so the size stays at
                                    ' MaxBlocAnalys. Example with capacity 3: [9, 7, 5] and a new
                                    ' 6 becomes [9, 7, 6, 5], then [9, 7, 6].
                                    ColOfBloc.Insert(J, Col)
                                    LinOfBloc.Insert(J, Lin)
                                    TypOfBloc.Insert(J, Typ)
                                    NbrOfBloc.Insert(J, BlocOfSol(Col, Lin, Typ))
                                    ' On supprime le dernier inséré 'Count - 1 ) : 
                                    ColOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    LinOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    TypOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    NbrOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                End If

                            End If
                        End If
                    Next
                Next
            Next

        End Sub

        ''' <summary>
        ''' Returns a header, one line per ranked block with its share, date and person, then the
        ''' shares per type. When nothing was counted it returns only NoBloc_Txt.
        ''' </summary>
        Public Function Message_Blocage() As String
            Dim MesBloc, MesPctg, MesTypBloc, MesCatBloc, MesCat As String
            Dim PctBloc, Resid, ResidCat As Integer
            Dim CptCatOfBloc As Long

            Dim OrdTypOfBloc As New List(Of Long)
            Dim OrdCatOfBloc As New List(Of Long)

            Dim InsertOk As Boolean
            Dim Dgt As Stc_Dgt

            ' Refreshes NbrOfBloc, TotOfBloc and CatOfBloc so that every figure below comes from
            ' the current grid.
            AnalyseBloc()

            Resid = 0


            MesBloc = ""
            For J = 0 To NbrOfBloc.Count - 1
                ' The lists are empty when TotOfBloc is 0, so this loop only divides by a positive
                ' total.
                If NbrOfBloc(J) > 0 Then
                    MesTypBloc = Mess_TypBlocMen(TypOfBloc(J))
                    Dgt = ClsDgt.lstDgt(IdDgt_Lin(LinOfBloc(J)))

                    ' CInt rounds to the nearest integer, with halves going to the even neighbour.
                    ' Example: 3 of 8 is 37.5 and shows as 38.
                    PctBloc = CInt(NbrOfBloc(J) / TotOfBloc * 100)
                    ' A share that rounds to 0 gets a fixed text, and shares below 10 get a
                    ' leading zero, so 7 shows as 07 %.
                    If PctBloc = 0 Then
                        MesPctg = "0,. %  🚫  "
                    ElseIf PctBloc < 10 Then
                        MesPctg = "0" & PctBloc.ToString & " %  🚫  "
                    Else
                        MesPctg = PctBloc.ToString & " %  🚫  "
                    End If
                    ' The person shown is looked up through IdDgt_Lin for the block's row, and the
                    ' date through JrsPln for its column.
                    MesBloc &= vbCrLf & vbCrLf & MesPctg & MesTypBloc & "  ➤  " & JrsPln(ColOfBloc(J)).ToString("ddd d MMM yyyy.") & "  " & Lbl_pour_Txt & Dgt.PrenomDgt & " " & Dgt.NomDgt
                    ' Resid adds the rounded shares of the listed entries only. It can fall short
                    ' of 100 when entries were left out, or pass 100 through rounding, hence the
                    ' cap further down.
                    Resid += PctBloc
                    Dgt = Nothing
                End If
            Next

            ' Vérif avant de planter la progression des CatOfBloc . 

            CptCatOfBloc = 0
            ' Insertion sort of the nonzero type totals into descending order. A total must be
            ' strictly greater to move ahead, so equal totals keep ascending type order.
            ' CptCatOfBloc collects their sum.
            For I = 0 To 12
                If CatOfBloc(I) > 0 Then
                    CptCatOfBloc += CatOfBloc(I)
                    InsertOk = False
                    For R = 0 To OrdCatOfBloc.Count - 1

                        If CatOfBloc(I) > OrdCatOfBloc(R) Then
                            OrdCatOfBloc.Insert(R, CatOfBloc(I))
                            OrdTypOfBloc.Insert(R, I)
                            InsertOk = True
                            Exit For
                        End If
                    Next
                    If Not InsertOk Then
                        OrdCatOfBloc.Add(CatOfBloc(I))
                        OrdTypOfBloc.Add(I)
                    End If
                End If
            Next

            ' Fin de la préparation ordonnée des CatOfBloc. 

            MesCatBloc = ""
            ResidCat = 0
            ' Pour solder le 100 % si Résultats. (EX : 2/3 et 1/3 = 66% et 33% !)

            For K = OrdTypOfBloc.Count - 1 To 0 Step -1
                MesTypBloc = Mess_TypBlocMen(OrdTypOfBloc(K))
                ' The largest type takes 100 minus the shares already shown, so the column always
                ' totals 100. Example: counts 2 and 1 give 33 for the smaller type and 67 for the
                ' larger, not 67 and 33 computed separately. CptCatOfBloc is positive whenever
                ' this loop runs.
                If K > 0 Then
                    PctBloc = CInt(OrdCatOfBloc(K) / CptCatOfBloc * 100)
                Else
                    PctBloc = 100 - ResidCat
                End If

                If PctBloc = 0 Then
                    MesCat = "0,. %  ⛔  " & MesTypBloc
                ElseIf PctBloc < 10 Then
                    MesCat = "0" & PctBloc.ToString & " %  ⛔  " & MesTypBloc
                Else
                    MesCat = PctBloc.ToString & " %  ⛔  " & MesTypBloc
                End If
                If MesCatBloc <> "" Then
                    MesCatBloc = MesCat & "." & vbCrLf & vbCrLf & MesCatBloc
                Else
                    MesCatBloc = MesCat
                End If
                ResidCat += PctBloc
            Next
            ' The per-type section is added only when at least one type has a count.
            If OrdTypOfBloc.Count > 0 Then
                MesBloc &= vbCrLf & vbCrLf & BlocClass_Txt & " :" & vbCrLf & vbCrLf & MesCatBloc
            End If

            If TotOfBloc > 0 Then
                ' With more than 4 solutions found, the report gets the not-significant title and
                ' no overall percentage. Otherwise Resid, capped at 100, is shown.
                If NumDeSolFound > 4 Then

                    Message_Blocage = BlocNonSignif_Txt & MesBloc
                Else
                    If Resid > 100 Then
                        Resid = 100
                    End If
                    Message_Blocage = BlocRapport_Txt & " : " & Resid.ToString & " " & TotBlocRapport_Txt & MesBloc
                End If
            Else
                Message_Blocage = NoBloc_Txt
            End If

        End Function

        ''' <summary>
        ''' Builds the text shown when the search is interrupted. It stops the chrono without
        ''' restarting it and sets Interrupt, which changes what Message_EndQuest shows later.
        ''' </summary>
        Public Function Message_Attente() As String
            Dim LeMess, LeMess2, LeMess4, LeMess5 As String
            Dim NumBloc As Integer

            LeMess = ""
            LeMess2 = ""

            LeMess4 = ""
            LeMess5 = ""

            ChronoYllStop()
            Interrupt = True

            ' Updates AtteintItés before the percentage text is built.
            Calcul_AtteintItés()
            LeMess = Mess_Progression_à_Txt & ChronoYllResult() & " . "
            ' The percentage line is only shown outside deep mode.
            If Not My_Settings_ModeDeepY Then
                LeMess2 = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
            End If
            ' With a solution found the current column NivDeProf is shown. Otherwise the column
            ' before it is shown. Example: NivDeProf = 5 and no solution shows JrsPln(4).
            If NumDeSolFound > 0 Then
                NumBloc = NivDeProf
            Else
                NumBloc = NivDeProf - 1
            End If
            If NivDeProf > 0 Then
                LeMess5 = Mess_Période_examinée_Txt & JrsPln(NumBloc).ToString("ddd d MMM yyyy.")
            Else
                LeMess5 = Mess_Période_examinée_Txt & "  .. /.. /.."
            End If
            ' Plural wording only for more than one solution; 0 and 1 both take the singular.
            If NumDeSolFound > 1 Then
                LeMess4 = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                LeMess4 = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If
            ' Four layouts from deep mode crossed with OptAnalyseBlocYll. Only the non-deep ones
            ' include the percentage line, and only the option-on ones call Message_Blocage.
            If My_Settings_ModeDeepY Then

                If OptAnalyseBlocYll Then
                    Message_Attente = LeMess & vbCrLf & vbCrLf & LeMess5 & vbCrLf & vbCrLf & LeMess4 & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "

                Else
                    Message_Attente = LeMess & vbCrLf & vbCrLf & LeMess5 & vbCrLf & vbCrLf & LeMess4 & vbCrLf & " "
                End If
            Else
                If OptAnalyseBlocYll Then
                    Message_Attente = LeMess & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess5 & vbCrLf & vbCrLf & LeMess4 & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "

                Else
                    Message_Attente = LeMess & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess5 & vbCrLf & vbCrLf & LeMess4 & vbCrLf & " "
                End If

            End If

        End Function



        ''' <summary>
        ''' Short title: the progress label followed by the text ChronoYllResult returns.
        ''' </summary>
        Public Function Titre_InfoQuest() As String
            Return " " & Mess_Progression_à_Txt & ChronoYllResult()
        End Function

        ''' <summary>
        ''' Text for the preparation phase: the analysed column's date, the per-column combination
        ''' limit, the time, and the combinations found as a share of that limit.
        ''' </summary>
        Public Function Message_InfoPrepa() As String

            Dim LeMess, LeMess2, LeMess3, LeMess4 As String

            LeMess = ""
            LeMess2 = ""
            LeMess3 = ""

            LeMess4 = ""

            ' Unlike Message_Attente, the chrono is stopped and restarted before ChronoYllResult
            ' is read.
            ChronoYllStop()
            ChronoYllReStart()

            LeMess = Mess_Colonne_Analys_Txt & JrsPln(KollAnalys).ToString("dddd dd MMMM yyyy.")
            LeMess2 = Mess_LimPourAnalys_Txt & LimDeCombParKoll & Mess_CombiParkoll_Txt
            LeMess3 = Mess_Progression_à_Txt & ChronoYllResult()
            ' Math.Round rounds halves to even. Example: CombiFound = 250 with LimDeCombParKoll =
            ' 1000 shows 25.
            LeMess4 = Mess_Combi_Analys_Txt & CombiFound & ".      ( " & Math.Round(CombiFound * 100 / LimDeCombParKoll) & Mess_Pourcent_DeLaLim_Txt & " )"

            Return LeMess & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess3 & vbCrLf & vbCrLf & LeMess4

        End Function

        ''' <summary>
        ''' Text for a stop during combination analysis: the date of the given column, the
        ''' combination count, then the search-start text. It leaves the chrono untouched.
        ''' </summary>
        Public Function Message_StopCombi(ByVal Col As Integer) As String

            Dim LeMess, LeMess2, LeMess3 As String

            LeMess = ""
            LeMess2 = ""
            LeMess3 = Mess_Recherche_Start_Text


            LeMess = Mess_Colonne_Analys_Txt & JrsPln(Col).ToString("dddd dd MMMM yyyy.")
            LeMess2 = Mess_Combi_Analys_Txt & CombiFound & "."
            Return LeMess & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess3

        End Function

        ''' <summary>
        ''' Live progress text. It does not call Calcul_AtteintItés, so AtteintItés must already be
        ''' current; Montrer_InfoProg refreshes it before calling this.
        ''' </summary>
        Public Function Message_InfoQuest() As String

            Dim LeMess, LeMess2, LeMess3, LeMess4 As String
            Dim NumBloc As Integer

            LeMess = ""
            LeMess2 = ""
            LeMess3 = ""

            LeMess4 = ""

            If Not My_Settings_ModeDeepY Then
                ' A value above 100 is shown as a question mark instead of a number.
                If AtteintItés > 100 Then
                    LeMess2 = Mess_Rech_réal_à_Txt & " ... ? "
                Else
                    LeMess2 = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
                End If
            End If

            ' When a solution exists, the last column is reported. When none exists, the column
            ' before NivDeProf is reported, but never earlier than PremKoyll. Example: PremKoyll =
            ' 3, NivDeProf = 3 gives 3, and NivDeProf = 7 gives 6.
            NumBloc = DernKoyll

            ' Si on trouve une sol, les jours ne sont pas analysés ! 

            If NumDeSolFound = 0 Then
                If NivDeProf > PremKoyll Then
                    NumBloc = NivDeProf - 1
                Else
                    NumBloc = PremKoyll
                End If

            End If

            ' A NivDeProf of 0 prints a placeholder in place of a date.
            If NivDeProf > 0 Then
                LeMess = Mess_Période_examinée_Txt & JrsPln(NumBloc).ToString("ddd d MMM yyyy.")
            Else
                LeMess = Mess_Période_examinée_Txt & " .. /.. /.."
            End If
            If NumDeSolFound > 1 Then
                LeMess4 = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                LeMess4 = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If


            ChronoYllStop()
            ChronoYllReStart()

            LeMess3 = Mess_Progression_à_Txt & ChronoYllResult()

            ' Same four layouts as Message_Attente, except that the time line comes first.
            If My_Settings_ModeDeepY Then
                If OptAnalyseBlocYll Then
                    Return LeMess3 & vbCrLf & vbCrLf & LeMess & vbCrLf & vbCrLf & LeMess4 & vbCrLf & vbCrLf & Message_Blocage()

                Else
                    Return LeMess3 & vbCrLf & vbCrLf & LeMess & vbCrLf & vbCrLf & LeMess4

                End If
            Else
                If OptAnalyseBlocYll Then
                    Return LeMess3 & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess & vbCrLf & vbCrLf & LeMess4 & vbCrLf & vbCrLf & Message_Blocage()

                Else
                    Return LeMess3 & vbCrLf & vbCrLf & LeMess2 & vbCrLf & vbCrLf & LeMess & vbCrLf & vbCrLf & LeMess4

                End If

            End If
        End Function



        ''' <summary>
        ''' Final one-line summary. In deep mode it is only the result label, the time and the
        ''' solution count.
        ''' </summary>
        Public Function Message_EndQuest() As String

            Dim LeMess, LeMess3, LeMess4, LeMess5, LeMess6 As String
            Dim NumBloc As Integer

            LeMess = ""
            LeMess3 = ""
            LeMess4 = ""
            LeMess5 = ""
            LeMess6 = ""

            ' The chrono is not stopped again when StopReChe is set.
            If Not StopReChe Then
                ChronoYllStop()
            End If

            If My_Settings_ModeDeepY Then
                LeMess = RESULTAT_Txt & ChronoYllResult()
            Else


                ' The search is labelled incomplete when it was stopped or when preparation was
                ' shortened.
                If StopReChe Or PrepAbrege Then
                    LeMess = RECHERCHE_INCOMPLETE_Txt
                Else
                    LeMess = RECHERCHE_COMPLETE_Txt
                End If
                ' After an interrupt or stop, the reached percentage is inserted unless it is
                ' above 100, in which case only the duration label is kept.
                If Interrupt Or StopReChe Then
                    If AtteintItés > 100 Then
                        LeMess4 = "  " & Mess_Réalisée_en_Txt
                    Else
                        LeMess4 = "  ( " & AtteintItés.ToString & " % ). " & Mess_Réalisée_en_Txt
                    End If

                Else
                    LeMess4 = Mess_Réalisée_en_Txt
                End If

                LeMess5 = ChronoYllResult() & "   "


                NumBloc = DernKoyll

                ' Here the date choice depends on NumDeSolRet, not on NumDeSolFound as in the
                ' other messages. With none retained, the column before NivDeProf is used, floored
                ' at PremKoyll.
                If NumDeSolRet = 0 Then
                    If NivDeProf > PremKoyll Then
                        NumBloc = NivDeProf - 1
                    Else
                        NumBloc = PremKoyll
                    End If
                End If


                If NivDeProf > 0 Then
                    LeMess3 = Mess_jusquau_Txt & JrsPln(NumBloc).ToString("ddd d MMM yyyy")
                Else
                    LeMess3 = Mess_jusquau_Txt & "  .. /.. /.."
                End If
            End If

            If NumDeSolFound > 1 Then
                LeMess6 = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                LeMess6 = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If
            If My_Settings_ModeDeepY Then

                Return LeMess & "       ➩    " & LeMess6

            Else

                ' Order: completion label, percentage and duration label, time, end date, then the
                ' solution count.
                Return LeMess & LeMess4 & LeMess5 & LeMess3 & "   :  " & LeMess6

            End If
        End Function


        ''' <summary>
        ''' Phase_II chooses between the search progress dialog and the preparation dialog.
        ''' INIT_MaxElapsed runs after either one closes.
        ''' </summary>
        Public Sub Montrer_InfoProg()
            If Phase_II Then
                ' OptAnalyseBlocYll is then set back to False, whatever it was before this call.
                OptAnalyseBlocYll = True ' Activé pour le seul affichage, 
                ChronAttendre(1)
                ChronoYllStop()
                ChronoYllReStart()
                If Not My_Settings_ModeDeepY Then
                    ' The percentage is only displayed outside deep mode, so it is only
                    ' recalculated there.
                    Calcul_AtteintItés()
                End If

                MonDial_BigOk("", Message_InfoQuest, "", Ico_Cerveau)
                OptAnalyseBlocYll = False
            Else
                MonDial_BigOk(Titre_InfoPrepa_Txt, Message_InfoPrepa, AnalysAbrégée_Txt, Ico_Prépa)
            End If

            INIT_MaxElapsed()
        End Sub


        Public Function EstGnt_Primaire(col As Integer) As Boolean
            ' True only when IdGnt_Col for the column is between 0 and 6 inclusive; negative
            ' values give False.
            Return ((IdGnt_Col(col) >= 0) And (IdGnt_Col(col) <= 6))
        End Function

        Private Sub Ouvrir_ProgressBar_PourExcel()
            ' The window is created once as an MDI child of FormParent and reused while it still
            ' exists.
            If BarreProYll Is Nothing Then
                BarreProYll = New Form_Pro
                BarreProYll.MdiParent = FormParent
            End If
            With BarreProYll
                ' One third of the parent's width, placed one third from its left edge at the top,
                ' with the bar spanning the window minus Ecar_ProBar + 20.
                .Size = New Size(FormParent.Size.Width \ 3, Hau_FormPro)
                .Location = New Point(FormParent.Size.Width \ 3, 0)
                .Text = "  " & Création_Excel_txt
                .ProBar.Location = New Point(6, 5)
                .ProBar.Size = New Size(.Size.Width - (Ecar_ProBar + 20), BarreProYll.Size.Height \ 4)
                .TopMost = True
                .Show()
                ' Repaints at once instead of waiting for the message loop.
                .Refresh()
            End With

        End Sub
        Private Sub Fermer_ProgressBar_PourExcel()
            ' Clearing the variable makes the next open create a new form, since a closed modeless
            ' form cannot be shown again.
            If BarreProYll IsNot Nothing Then
                BarreProYll.Close()
                BarreProYll = Nothing
            End If
        End Sub


        ''' <summary>
        ''' Writes the initial and surname of the person on plan row Lin into column 1. Each plan
        ''' row takes two Excel rows: this one and the gap row below it.
        ''' </summary>
        Private Sub Créer_CelNom(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            Dim PrenomDgt As String
            Dim LeNomDgt As String

            ' Declared As Object, so the interior, font, border and alignment members are resolved
            ' at run time.
            Dim workExcell As Object
            ' Workexcell peut aussi etre définie en "ExcelRange" 

            PrenomDgt = ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt

            LeNomDgt = ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt

            ' Only the first letter of the first name is kept; an empty first name stays empty.
            PrenomDgt = Microsoft.VisualBasic.Strings.Left(PrenomDgt, 1)
            ' Surnames longer than 15 characters are cut to 15. A surname of exactly 15
            ' characters is kept whole.
            If LeNomDgt.Length > 15 Then
                LeNomDgt = LeNomDgt.Substring(0, 15)
            End If
            ' Row = PreLinExc_PourYLL + 2 * Lin. Example: PreLinExc_PourYLL = 5 and Lin = 3 give
            ' row 11, with the gap cell on row 12.
            workExcell = RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, 1)
            ' L'effet ne concerne que les propriétés et non les méthodes . 
            If DgtRen(Lin) Then
                ' Reinforcement rows use the theme's reinforcement colours; other rows use the
                ' name-button colours.
                workExcell.interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                workExcell.font.color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                workExcell.interior.color = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                workExcell.font.color = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If

            ' The text format keeps the written name as literal text.
            workExcell.NumberFormat = "@"

            workExcell.font.size = 7 + AjustFontExcel
            workExcell.borders.linestyle = 1

            workExcell.HorizontalAlignment = 3
            workExcell.VerticalAlignment = 2

            ' The cell object is dropped before the value is written through a fresh Cells call.
            workExcell = Nothing
            ' Idem  PrenomDgt + ". " + Nom 
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, 1) = PrenomDgt & ". " & LeNomDgt
        End Sub

        ''' <summary>
        ''' Fills the cell one row below the name, at PreLinExc_PourYLL + 1 + 2 * Lin, with a gap
        ''' label and value.
        ''' </summary>
        Private Sub Créer_CelCpt_Ecarts(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)


            Dim workExcell As Object

            workExcell = RefAppExcel.Cells(PreLinExc_PourYLL + 1 + (2 * Lin), 1)

            workExcell.NumberFormat = "@"

            workExcell.font.size = 9 + AjustFontExcel

            workExcell.HorizontalAlignment = 3
            workExcell.VerticalAlignment = 2

            ' Colour priority: reinforcement first, then Zérotage, then the default counter
            ' colours.
            If DgtRen(Lin) Then
                workExcell.interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                workExcell.Font.Color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            ElseIf Zérotage Then
                workExcell.interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                workExcell.Font.Color = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            Else
                workExcell.interior.Color = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                workExcell.Font.Color = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End If

            workExcell = Nothing

            ' Zérotage chooses between the relative and plain gap label. The value passed to
            ' MnsEnString is EcarDe_VisOtt(Lin) with its sign flipped.
            If Zérotage Then
                RefAppExcel.Cells(PreLinExc_PourYLL + 1 + (2 * Lin), 1) = Excel_Ecart_Rel_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            Else
                RefAppExcel.Cells(PreLinExc_PourYLL + 1 + (2 * Lin), 1) = Excel_Ecart_Txt & "  =   " & MnsEnString(-EcarDe_VisOtt(Lin))
            End If
        End Sub

#End Region


    End Class
#End Region

#End Region

    ''' <summary>
    ''' Quits the Excel that a failed export leaves open, without asking to save, and clears the
    ''' reference. Nothing is done when Excel was never started.
    ''' </summary>
    Friend Sub Quitter_Excel_SurErreur(ByRef App As Excel.Application)
        If App Is Nothing Then Exit Sub
        ' Any exception from setting alerts or quitting is ignored, so the method still reaches
        ' the line that clears the reference. Because App is ByRef, it is the caller's variable
        ' that becomes Nothing.
        Try
            ' Turning alerts off keeps Quit from asking about unsaved workbooks.
            App.DisplayAlerts = False
            App.Quit()
        Catch
        End Try
        App = Nothing
    End Sub

End Module
