Option Strict Off
Option Explicit On

Partial Module BBase
	
	'Cette classe pour la Branch&Bound. Voir sur Winword : Recherche réf_BBase LLc.docx
	
	Partial Public Structure Stk_LLc
        '=============== Déclaration des variables ======================

        '========= Routines =============================
        Public Sub Init(OriCll As Stk_Cll, Col As Integer, lin As Integer)
			
			Coll = Col
			LLin = lin
			IdTask = Klsvac.Index_LstVak(OriCll.NomVac)
			
            ' A name that Index_LstVak cannot find gives a negative index and falls back to
            ' Id_TouVa. The test below runs only on a found index, so LstVak is never read at a
            ' negative position.
            If IdTask < 0 Then
                IdTask = Klsvac.Id_TouVa
            Else
                ' Mod binds tighter than subtraction, so NCren is compared with the slots left up
                ' to the next multiple of EcarKren. With EcarKren 4 and Col 6, 6 Mod 4 is 2 and 2
                ' slots remain, so a task with NCren 3 is replaced by Id_TouVa.
                If Klsvac.LstVak(IdTask).NCren > EcarKren - Col Mod EcarKren Then IdTask = Klsvac.Id_TouVa
            End If

            LLibre = OriCll.Cllibérée
            DDispo = OriCll.CllDDispo

            Forced = OriCll.CllForcée
            Externe = OriCll.CllExterne
            ' CoBloq and Planif are set fresh here, whereas InitParLLc and InitPourLast carry them
            ' over from the source cell.
            CoBloq = True
            Planif = False
			FiltraV = OriCll.FiltraVac
            CRespect = OriCll.CRespect
            RefCll.Init(OriCll.Coord.IdCol, OriCll.Coord.IdLin, OriCll.Coord.IdBlc)
            ' A deactivated task is cleared only on a cell that is available and neither forced
            ' nor external. Forced, external or unavailable cells keep it.
            If IdTask <> Klsvac.Id_TouVa Then
                If Klsvac.LstVak(IdTask).EstActivée = False Then
                    If (Externe = False) And (Forced = False) And (DDispo = True) Then IdTask = Klsvac.Id_TouVa
                End If
            End If

            ComptT = 0
            DéfautAttrib = False
            DéfautCompt = False
            DéfautReg = False

        End Sub

        ''' <summary>
        ''' Full copy, task and position included. RefCll is rebuilt through Init from the three
        ''' coordinates.
        ''' </summary>
        Public Sub InitParLLc(iLLc As Stk_LLc)
			
			IdTask = iLLc.IdTask
			Coll = iLLc.Coll
			LLin = iLLc.LLin
			LLibre = iLLc.LLibre
            DDispo = iLLc.DDispo
            Forced = iLLc.Forced
            Externe = iLLc.Externe
            CoBloq = iLLc.CoBloq
            Planif = iLLc.Planif
			FiltraV = iLLc.FiltraV
			CRespect = iLLc.CRespect
			RefCll.Init(iLLc.RefCll.IdCol, iLLc.RefCll.IdLin, iLLc.RefCll.IdBlc)
			ComptT = iLLc.ComptT
			DéfautAttrib = iLLc.DéfautAttrib
			DéfautCompt = iLLc.DéfautCompt
			DéfautReg = iLLc.DéfautReg
			
		End Sub
		
		''' <summary>
		''' Copies every state field except IdTask, Coll and LLin, so the cell keeps its own task
		''' and position and takes the rest from iLLc.
		''' </summary>
		Public Sub InitPourLast(iLLc As Stk_LLc)
			
			LLibre = iLLc.LLibre
            DDispo = iLLc.DDispo
            Forced = iLLc.Forced
            Externe = iLLc.Externe
            CoBloq = iLLc.CoBloq
            Planif = iLLc.Planif
            FiltraV = iLLc.FiltraV
            CRespect = iLLc.CRespect
            RefCll.Init(iLLc.RefCll.IdCol, iLLc.RefCll.IdLin, iLLc.RefCll.IdBlc)
            ComptT = iLLc.ComptT
            DéfautAttrib = iLLc.DéfautAttrib
            DéfautCompt = iLLc.DéfautCompt
            DéfautReg = iLLc.DéfautReg

        End Sub

        ''' <summary>
        ''' Returns "Wellknown" when the task name is found, otherwise the trimmed name. ComptT is
        ''' always zeroed and the Défaut flags are left as they were.
        ''' </summary>
        Public Function InitParProd(Prod As Stk_Prod) As String
			
			'Uniquement utilisé lors du Reset Depp via Klsdepp.Analyse_Depndds à partir de RefCll
			'ET quand on examine une ALL. 
			
            Dim NomVac As String = "Wellknown"
            Dim iCd As Integer

            iCd = Klsvac.Index_LstVak(Prod.NomVac)
			
			' An unknown task resets the cell to free, available, not forced and not external,
			' whatever its previous state.
			If iCd < 0 Then 'cette tache n'existe pas (problème de syntaxe : vérif avant ne n'a rien trouvé)
				NomVac = Prod.NomVac.Trim(" ")
				IdTask = Klsvac.Id_TouVa
                LLibre = True
                DDispo = True
                Forced = False
                Externe = False
                FiltraV = 0
                CRespect = True
            Else
                If OBase.ModAll Then 'Ajout le 9 Avril 2021. Définit l'option onglet. Voir dans BBase le Stk_Prod.
                    ' The = comparisons bind tighter than And. SaufBloqued skips a locked source,
                    ' SaufExternes a source both forced and external, and SaufForced a source
                    ' forced but not external.
                    If (Prod.LLibre Or Not KlsAll.SaufBloqued) And ((Prod.Forced And Prod.Externe) = False Or Not KlsAll.SaufExternes) And ((Prod.Forced And Prod.Externe = False) = False Or Not KlsAll.SaufForced) Then
                        ' LLibre is the cell's current state here, so a locked cell takes the
                        ' source only when BloquedCompris is set. LLibre is then copied before the
                        ' forced and external checks, so it follows Prod even when those checks
                        ' keep the current task.
                        If LLibre Or ((Not LLibre) And KlsAll.BloquedCompris) Then
                            LLibre = Prod.LLibre
                            ' A cell already forced takes the source only if ExternesCompris, for
                            ' an external cell, or ForcedCompris allows it. A cell that is not
                            ' forced always takes it.
                            If Forced Then
                                If Externe Then
                                    If KlsAll.ExternesCompris Then
                                        Forced = Prod.Forced
                                        Externe = Prod.Externe
                                        IdTask = iCd
                                    End If
                                Else
                                    If KlsAll.ForcedCompris Then
                                        Forced = Prod.Forced
                                        Externe = Prod.Externe
                                        IdTask = iCd
                                    End If
                                End If
                            Else
                                Forced = Prod.Forced
                                Externe = Prod.Externe
                                IdTask = iCd
                            End If
                        End If
                    End If
                Else

                    ' Outside ModAll only the lock is filtered, and Forced and Externe stay as
                    ' they are.
                    If Prod.LLibre Or Not KlsYll.SaufBloqued Then
                        If LLibre Or ((Not LLibre) And KlsYll.BloquedCompris) Then
                            LLibre = Prod.LLibre
                            IdTask = iCd
                        End If
                    End If
                End If

                ' These three are copied from Prod whenever the task exists, even when the filters
                ' above left the task unchanged.
                DDispo = Prod.DDispo
                FiltraV = Prod.FiltraV
                CRespect = Prod.CRespect
            End If

            ComptT = 0
            Return NomVac
			
		End Function
		
		're_new begin
		Public Sub Init_ParImport(OriCll As Stk_Cll, Col As Integer, lin As Integer)
			
			' Only position and task are set here. Lock, forced, external, availability and RefCll
			' keep their previous values.
			Coll = Col
            LLin = lin
            IdTask = Klsvac.Index_LstVak(OriCll.NomVac)
            If IdTask < 0 Then
                IdTask = Klsvac.Id_TouVa
            End If
   
			ComptT = 0
			DéfautAttrib = False
			DéfautCompt = False
			DéfautReg = False
			
		End Sub
		
		''' <summary>
		''' Uses the same filters as InitParProd, but takes the task index straight from Vaq_LLt
		''' without a lookup and does not reset ComptT.
		''' </summary>
		Public Sub InitParLLt(iLLt As Stk_LLt)

            If OBase.ModAll Then 'Ajout le 9 Avril 2021. Définit l'option onglet. Voir dans BBase le Stk_Prod.
                If (iLLt.LLi_LLt Or Not KlsAll.SaufBloqued) And ((iLLt.For_LLt And iLLt.Ext_LLt) = False Or Not KlsAll.SaufExternes) And ((iLLt.For_LLt And iLLt.Ext_LLt = False) = False Or Not KlsAll.SaufForced) Then
                    If LLibre Or ((Not LLibre) And KlsAll.BloquedCompris) Then
                        LLibre = iLLt.LLi_LLt
                        If Forced Then
                            If Externe Then
                                If KlsAll.ExternesCompris Then
                                    Forced = iLLt.For_LLt
                                    Externe = iLLt.Ext_LLt
                                    IdTask = iLLt.Vaq_LLt
                                End If
                            Else
                                If KlsAll.ForcedCompris Then
                                    Forced = iLLt.For_LLt
                                    Externe = iLLt.Ext_LLt
                                    IdTask = iLLt.Vaq_LLt
                                End If
                            End If
                        Else
                            Forced = iLLt.For_LLt
                            Externe = iLLt.Ext_LLt
                            IdTask = iLLt.Vaq_LLt
                        End If
                    End If
                End If
            Else
                If iLLt.LLi_LLt Or Not KlsYll.SaufBloqued Then
                    If LLibre Or ((Not LLibre) And KlsYll.BloquedCompris) Then
                        LLibre = iLLt.LLi_LLt
                        IdTask = iLLt.Vaq_LLt
                    End If
                End If
            End If

            DDispo = iLLt.DDi_LLt
            FiltraV = iLLt.Fil_LLt
            CRespect = iLLt.Res_LLt

        End Sub
		're_new end
		
		Public Sub Reset()
			
			' Only the task and its count are cleared. Lock, forced, external and the Défaut flags
			' stay.
			IdTask = Klsvac.Id_TouVa
			ComptT = 0
			
		End Sub
		
		Public Sub ResetAll()

            ' ResetAll leaves CoBloq, Planif, RefCll, Coll and LLin untouched.
            IdTask = Klsvac.Id_TouVa

            DDispo = True
            LLibre = True

            Forced = False
            Externe = False
            FiltraV = 0
            ComptT = 0
            CRespect = True

            DéfautAttrib = False
            DéfautCompt = False
            DéfautReg = False

        End Sub

        Public Sub ResetLibre()

            ' ResetLibre keeps LLibre, ComptT and the Défaut flags, so a locked cell stays locked.
            IdTask = Klsvac.Id_TouVa

            DDispo = True
            Forced = False
            Externe = False
            FiltraV = 0
            CRespect = True

        End Sub

        Public Sub DepReset()

            ' Clears the task and Externe but keeps Forced.
            IdTask = Klsvac.Id_TouVa
            Externe = False
			
		End Sub
		
	End Structure
	
	Public Structure Stk_LLd 'Liste de toutes les cellules LLd dépendantes. correspond à des arguments dans ClsCmpt 
		
		' La réf (ligne, id col) et la tache (IdVak) ne sont pas contenues dans LLd mais sont les indices de PlnExt()
		' Le traitementt sur LLd est identique à ceux sur LLc : aux Cat près. Les 2 étant de cat ExtTyp. 
		
		Dim IdTask As Integer  '  index de la tache contenue dans LstVak qui est contenue dans LLd. 
        Dim DDispo As Boolean '  disponibilité de la cellule pour la planif automatique
        Dim Liée As Boolean

        Public Sub Init()
            IdTask = Klsvac.Id_TouVa
            DDispo = True
            Liée = False
        End Sub

        Public Sub Init_FromCllExt(OriCll As Stk_Cll)
			
			' Liée is set even for an external source, whose task and DDispo are then left as they
			' were.
			Liée = True
			
			If Not OriCll.CllExterne Then 
				IdTask = Klsvac.Index_LstVak(OriCll.NomVac)
                If IdTask < 0 Then
                    IdTask = Klsvac.Id_TouVa
                    ' Unlike in Stk_LLc, an unknown task here also makes the cell unavailable.
                    DDispo = False
                Else
                    DDispo = OriCll.CllDDispo
                End If
            End If
			
		End Sub
		
	End Structure
	
	Public Structure Stk_LLt 'Liste de toutes les cellules LLc dépendantes. correspond à des arguments dans ClsCmpt 
		
		' La réf (ligne, id col) n'est pas contenue dans LLt mais sont les indices de PlnTry()
		' Le traitementt sur LLt est identique à ceux sur LLc. 
		
        Dim Vaq_LLt As Integer  '  index de la tache contenue dans LstVak qui est contenue dans LLt. 
        Dim LLi_LLt As Boolean ' ou LLock : cellule libre à la planification
        Dim For_LLt As Boolean
        Dim Ext_LLt As Boolean
        Dim DDi_LLt As Boolean '  disponibilité de la cellule pour la planif automatique
        Dim Fil_LLt As Integer
        Dim Res_LLt As Boolean
		
		Public Sub InitParLLc(iLLc As Stk_LLc)

            Vaq_LLt = iLLc.IdTask
            LLi_LLt = iLLc.LLibre
            For_LLt = iLLc.Forced
            Ext_LLt = iLLc.Externe
            DDi_LLt = iLLc.DDispo
            Fil_LLt = iLLc.FiltraV
            Res_LLt = iLLc.CRespect
		End Sub
		
		''' <summary>
		''' Keeps Vaq_LLt and takes every other field from iLLc.
		''' </summary>
		Public Sub InitPourLast(iLLc As Stk_LLc)

            LLi_LLt = iLLc.LLibre
            For_LLt = iLLc.Forced
            Ext_LLt = iLLc.Externe
            DDi_LLt = iLLc.DDispo
            Fil_LLt = iLLc.FiltraV
            Res_LLt = iLLc.CRespect
        End Sub

        Public Sub Reset()
            ' These are the same values Stk_LLc.ResetAll gives the matching fields.
            Vaq_LLt = Klsvac.Id_TouVa
            LLi_LLt = True
            For_LLt = False
            Ext_LLt = False
            DDi_LLt = True
            Fil_LLt = 0
            Res_LLt = True
        End Sub

    End Structure

    Public Structure Stk_Lgr ' application : longueur de fin de digit permutable
		<VBFixedArray(20)> Dim VidApt() As Integer
		Public Sub Init(NbrDgt As Integer)
			
			' ReDim gives NbrDgt + 1 elements, indexed 0 to NbrDgt, in place of the VBFixedArray
			' size. IniVal needs Rang within that range.
			ReDim VidApt(NbrDgt)
			
		End Sub
		
		Public Sub IniVal(Rang As Integer, Val As Integer)
			
			VidApt(Rang) = Val
			
		End Sub
		
		Public Sub Dispose()
			
			' VidApt keeps one element rather than becoming Nothing.
			ReDim VidApt(0)
			
		End Sub
		
	End Structure
	
	Public Structure Stk_Lib
		<VBFixedArray(215, 20)> Dim PlnLib(,) As Boolean
		
		Public Sub InitEnModAll()
			
			Dim NCellule As Integer
			
			ReDim PlnLib(OBase.ColMaxAll, OBase.LiDAllMax - 1)
			
			For NCellule = 0 To OBase.LiDAllMax - 1
				
                For Col As Integer = 0 To OBase.ColMaxAll
                    PlnLib(Col, NCellule) = KlsAll.LLcPln(Col, NCellule).LLibre
                Next
			Next 

		End Sub

        Public Sub InitEnModYll()
            Dim NCellule As Integer
            ReDim PlnLib(OBase.ColMaxYll, OBase.LiDYllMax - 1)

            For NCellule = 0 To OBase.LiDYllMax - 1
                For Col As Integer = 0 To OBase.ColMaxYll
                    PlnLib(Col, NCellule) = KlsYll.LLcPln(Col, NCellule).LLibre
                Next
            Next

        End Sub
    End Structure
	
	Public Structure Stk_Sol
		' contient la liste des corrdonnées (col, lin) où chaque id est différent de vide.
		
		<VBFixedArray(215, 20)> Dim KolPln(,) As Integer ' remagnétise simplement le kolplanning movible
		Dim TotEcarot As Integer
		Dim NivAgregaMix As Integer
		Dim TotEcarQuot As Single
		' ================ Routine =========================
		Public Sub kolPort_InitEnModAll(TotE As Integer, NiveAM As Integer)
			
			Dim iCell As Integer
			Dim jCol As Integer
			
			' ReDim without Preserve zero-fills, and only PreColOtt..DerColOtt are copied, so
			' every other column of the snapshot holds 0.
			ReDim KolPln(OBase.ColMaxAll, OBase.LiDAllMax - 1)
			
			For iCell = 0 To OBase.LiDAllMax - 1
                For jCol = KlsAll.PreColOtt To KlsAll.DerColOtt
                    KolPln(jCol, iCell) = KlsAll.LLcPln(jCol, iCell).IdTask
                Next
            Next

			TotEcarot = TotE
			NivAgregaMix = NiveAM

			
		End Sub
		
		Public Sub kolPort_InitEnModYll(TotE As Integer, NiveAM As Integer)
			
            Dim iCell As Integer
            Dim jCol As Integer

            ReDim KolPln(OBase.ColMaxYll, OBase.LiDYllMax - 1)

            For iCell = 0 To OBase.LiDYllMax - 1 Step 1
                For jCol = KlsYll.PreColOtt To KlsYll.DerColOtt Step 1
                    KolPln(jCol, iCell) = KlsYll.LLcPln(jCol, iCell).IdTask
                Next
            Next

            TotEcarot = TotE
            NivAgregaMix = NiveAM


        End Sub

        Public Sub kolPort_InitTry_EnModAll()

            Dim iCell As Integer
            Dim jCol As Integer

            ' The Try variants copy every column and leave TotEcarot and NivAgregaMix as they
            ' were.
            ReDim KolPln(OBase.ColMaxAll, OBase.LiDAllMax - 1)

            For iCell = 0 To OBase.LiDAllMax - 1
                For jCol = 0 To OBase.ColMaxAll
                    KolPln(jCol, iCell) = KlsAll.LLcPln(jCol, iCell).IdTask
                Next
            Next


        End Sub

        Public Sub kolPort_InitTry_EnModYll()

            Dim iCell As Integer
            Dim jCol As Integer

            ReDim KolPln(OBase.ColMaxYll, OBase.LiDYllMax - 1)

            For iCell = 0 To OBase.LiDYllMax - 1
                For jCol = 0 To OBase.ColMaxYll
                    KolPln(jCol, iCell) = KlsYll.LLcPln(jCol, iCell).IdTask
                Next
            Next


        End Sub
		
		''' <summary>
		''' ReDim creates a new array, so the snapshot does not share storage with Lst, as a plain
		''' Stk_Sol assignment would share KolPln. Lst must have been filled in the same mode or the
		''' copy runs past its bounds.
		''' </summary>
		Public Sub kolPort_InitParSol(ByRef Lst As Stk_Sol, ModAl As Boolean) 
			
			Dim iCell As Integer
			Dim jCol As Integer
			
			If ModAl Then
				
                ReDim Me.KolPln(OBase.ColMaxAll, OBase.LiDAllMax - 1)
				
                Me.TotEcarot = Lst.TotEcarot
                Me.TotEcarQuot = Lst.TotEcarQuot

                Me.NivAgregaMix = Lst.NivAgregaMix
                For iCell = 0 To OBase.LiDAllMax - 1 Step 1
                    For jCol = 0 To OBase.ColMaxAll Step 1
                        Me.KolPln(jCol, iCell) = Lst.KolPln(jCol, iCell)
                    Next jCol
                Next iCell
			Else
                ReDim Me.KolPln(OBase.ColMaxYll, OBase.LiDYllMax - 1)
				
                Me.TotEcarot = Lst.TotEcarot
                Me.TotEcarQuot = Lst.TotEcarQuot
                Me.NivAgregaMix = Lst.NivAgregaMix

                For iCell = 0 To OBase.LiDYllMax - 1 Step 1
                    For jCol = 0 To OBase.ColMaxYll Step 1
                        Me.KolPln(jCol, iCell) = Lst.KolPln(jCol, iCell)
                    Next jCol
                Next iCell
			End If
			
		End Sub


    End Structure


    Partial Public Class Kls_ALL
        'Conteneur de toutes les ressources déclarées dans la classe
        Dim TempoBarre As Long

        Public FullCell_Lock As Boolean ' Est utilisé pour Slow_Lock dans UsrAlg_CurSolInfo.
        Public FreeCell_Lock As Boolean
        Dim BackLib As List(Of Stk_Lib)
        Dim SlowTime As Integer
        Public StartRelance As Long ' sert à compter le temps de la dure phase II avant premier affichage.

        ''' <summary>
        ''' Indexed by column, line and motive 0 to 8, and zeroed by INIT_Blocages.
        ''' </summary>
        Dim BlocOfSol(,,) As Long 'Constitue la matrice des blocages avant != PrsTry : Sert à analyser la contribution de la dépendance dans le blocage de la session
        ''' <summary>
        ''' NbrOfBloc, ColOfBloc, LinOfBloc and TypOfBloc stay index-aligned, sorted by count
        ''' descending, and hold at most MaxBlocAnalys entries.
        ''' </summary>
        Dim NbrOfBloc As List(Of Long)
        Public TotOfBloc As Long
        ''' <summary>
        ''' Holds one total per motive, 0 to 8, so it needs at least 9 elements.
        ''' </summary>
        Dim CatOfBloc() As Long
        Dim RefOfBloc As Integer
        Dim ColOfBloc As List(Of Integer)
        Dim LinOfBloc As List(Of Integer)
        Dim TypOfBloc As List(Of Integer)
        Dim RespectQuotaMin As Boolean
        Dim RespectQuotaMax As Boolean
        Dim RespectQuotas As Boolean
        Public ColAuj As Integer
        Public PreColZon As Integer   'Ajout le 14/03
        Public DerColZon As Integer  'Ajout le 14/03
        Dim TacheDeFond As System.ComponentModel.BackgroundWorker
        Public TachEnCours As Boolean
        Public VAttribAccess As Boolean ' pour faire certaines actions nécessitant que les 2 tâches de fond aient fini.
        Public Plantempo As Boolean
        Public SolutEnCours As Boolean
        Public Phase_II As Boolean
        Public NumDeSolRet As Long '  Est le numéro de la dernière solution dont la réf est retenue. Les sol non retenues ne sont pas comptées.
        Public NumDeSolFound As Long '  C'est le numéro de la dernière solution trouvée, qu'elle soit retenue ou non.
        Dim TimeSinceLastSol As Integer 'Compteur servant pour le time out session. Voir Partie Critère
        Dim MaxTimeForNewSol As Integer ' Paramètre définissable par user. Voir Partie Critère
        Public PrepAbrege As Boolean
        Public StopReChe As Boolean
        Public Arrêt_Forcé As Boolean
        Public AnomaDistrib As Boolean
        Dim KolOverBreak As Boolean
        Dim FullDeep As Boolean
        Dim MaxDeCombAtt As Boolean
        Dim MaxElapsed As Long ' Temps de calcul maximum en MilliSecondes
        Dim Report_Elapsed As Long ' Compteur de temps pour aborter à time out
        Public NivDeProf As Integer
        Public OldNivDeProf As Integer
        Public CombiFound As Integer
        Public KollAnalys As Integer
        Dim IndexBloc() As Integer 'Sert à définir les ordres d'index qui seraient perturbés par des dates passés ou non compris dans la période source
        Dim IndexHeure() As Integer
        Dim ZIndexBloc() As Integer 'Sert à définir les ordres d'index qui seraient perturbés par des dates passés ou non compris dans la période source
        Dim ZIndexHeure() As Integer
        ' Toutes les variables concernant la conformité au planning source vont être dans la table LLcPln. 
        Public BackPln(,) As Stk_LLc
        Public BackIsReady As Boolean
        Public ReturnToBack As Boolean
        ' à ce stade, ce sont des cellules en protection, donc non accessibles au traitement pendant l'exécution
        ' d'une ronde.
        ' Toute préparation dans le moving est effectué dans PlnMov().
        Public ReadyForReset As Boolean
        ' variable pour la cuisine interne de LLc, inaccessibles au traitement pendant l'exécution d'une ronde. 
        ' Toutes les variables en lien avec la valeur de ColDfn(). doivent être ici. 
        Public LLcZon(,) As Stk_LLc
        ' format identique à LLcPln car il s'agit d'une copie des cellules de LLcPln(Kol début à fin de ronde)
        ' cette table sert de back up et d'outil d'échange Zone -> Plan. En aucune circonstance des cell de LLcZon() sont
        ' prise en compte à la place des cellules de LLcpln() pendant une RondeTest.
        Dim FiVakHasChanged As Boolean

        Dim PlnExt(,) As Stk_LLd  ' ces cellules ont une col virtuelle de -1 (donc les préparation des variables dépendantes avec LLcPlan(Sens,coldfnX) donne accès à ces cell)
        ' LLd ne contient pas de réf, contrairement à LLc et LLt. la réf (ligne, id col) et la tache (IdVak) ne sont pas contenues dans LLd (elles) sont les indices de PlnExt()
        Dim ZonExt(,) As Stk_LLd  'Tout idem pour une zone

        Dim Copie_Zone(,) As Stk_LLt
        Dim NbrColZone As Integer
        Dim NbrColZonAnt As Integer ' utilisé pour DecalageZone de Klszone

        Public SaufBloqued As Boolean
        Public SaufForced As Boolean ' utilisé dans CritMiz
        Public SaufExternes As Boolean
        Public BloquedCompris As Boolean
        Public ForcedCompris As Boolean ' utilisé dans CritMiz
        Public ExternesCompris As Boolean
        Public ReMiser As Boolean 'remise à zéro APRÈS modif d'un screen.

        Public AllDependMustbeCalled As Boolean
        Public ZonDependMustbeCalled As Boolean 'Indique qu'il faut relancer UpdateVarDependante sur la CoKolDef en cours.

        Public LLcNoDisp(,) As Integer
        Public CptTry(,) As Integer
        Public NumDeBackSol As List(Of Long) 'N° des sol retenues pour revenir à l'état back. Se superpose avec LstSol.Count (un peu décalé à retard)
        Public LstSol As List(Of Stk_Sol)
        Public SolTry As Stk_Sol
        Public LstBackSol As List(Of List(Of Stk_Sol))

        Public IdSolEnCours As Integer
        Public IdBackEnCours As Integer
        Public PremKoallBack As List(Of Integer) 'pournrestored LiDall max.
        Public DernKoallBack As List(Of Integer)
        Public NivDeProfBack As List(Of Integer) 'Utilisé ici seulement si Planning co FramPaint du KlsAll seulement
        Public BloqLin_Lib() As Boolean
        Public BloqLin_LibSol() As List(Of Boolean)
        Public dgtlib_Sol() As List(Of Boolean)
        Public FreeCell_LockSol As List(Of Boolean)
        Public FullCell_LockSol As List(Of Boolean)
        Public DgtLib() As Boolean
        Public DgtLib_Back() As Boolean
        Public MessagEndQuest As List(Of String)
        Public BColorEndQuest As List(Of System.Drawing.Color)
        Public FColorEndQuest As List(Of System.Drawing.Color)

        Public IdDgt_Linz() As Integer  'Utilisé dans DgtOccup (BClic). sert à indexer les Stk_Dgt dans lstDgt() dans le Planning de la Zone en cours. Voir DgtOccup(MatPlan,Zone)
        'Ne peut avoir valeur idDgt_Lin() dans le cas de la planification depuis la Zone, car on confond les cellules de la source avec la matrice en cours. 
        Public IdDgt_Back() As Integer
        Public LidAllBack As Integer
        Public SubReset() As Boolean

        'à partir d'ici, il sagit de variables au niveau de LLc mais gérés les Lin.
        Public OneDepActive() As Boolean  ' Indiquant pour la ligne l'existence d'au moins 1 cellule active
        Public ZonDepActive() As Boolean  'Est utilisé dans la stratégie allage séquentiel/tente à vu/backup
        Public TaskEstAcq(,) As Boolean

        Public ProlongPlanif() As Boolean   'Tro’ve du flexible ? oui il y a des lin qui passent car a vaid assez permutable.
        Public VacAdispo(,) As Integer
        Public VADonc() As Boolean  ' Renvoie vrai si Da du task idem que sa quota effectué. Var créé pour Tente à vu
        Dim VacAdispoDeb(,) As Integer ' valeur de VacAdispo(jcol,iLin)=0 Faux,<>Vrai avant le backup.

        Public LastPrs() As List(Of Integer) ' directement issu de la computer 
        Public PrsTry() As List(Of Integer)
        Dim DoublonPrs() As Boolean
        Dim BasePrs As List(Of Integer)
        Dim ResuPrs As List(Of Integer)
        Dim CombisSelect As List(Of List(Of Integer))
        Dim PrsMix As List(Of Integer)
        Dim DesKolMix As List(Of List(Of Integer))

        Public Hrs_Zon() As Date

        Dim Cll_Vide As Stk_Cll 'Ne sert qu'à effacer certaines matrice. # de CllDgt() de l'ondglet All

        Dim DesKol() As List(Of List(Of Integer)) 'Déclaré comme variables temporaires dans Becha_V7.
        ' Contient les Kol par Lin ET par Lin_Atrib avec chq Kol triés par ordre croissant d'écart médian. Pour limiter les calculs = Atr : Intelligence de l'optimisation
        ' A partir de cette table on dérive les instructions qui vont permttre de créer la solution
        Dim KolLstEnNomb As List(Of System.Numerics.BigInteger)
        Public AfficheCP As Boolean
        Public AffichExt As Boolean
        Public CptReturn() As Integer ' is used on only ShellSort
        Public CyclePartiel As Boolean
        Public ModShared As Boolean
        Public ModLinear As Boolean
        Public SelecTout As Boolean
        Dim SomEcarDeVisOtt As Integer
        Dim SomEcarDeVADEtta As Single
        Public DeltApporSol() As Integer 'Variab declaréle 07 Aout 2020 Remplacer Delta_PreselKol de Clsplan21
        Public Ecartceptable As Boolean 'Sert à indiquer si au moins une affectation compatible après Omn_Best_Kol
        Public Interrupt As Boolean 'Utilisé dans BCHA_VAC pour indiquer à la boucle principail la fin de la recherche
        Public ColBloquée As Boolean
        Public DerColRet As Integer
        Public TiersZone As Integer
        Public DeuxTiersZone As Integer
        Public AllReqPourCyc As List(Of Integer) 'Sert du lancement d'Exclusive Krso dans l'ensemble de ClsAll + pour recherche exclus ClsAll + Ronde parti

        'la variable, elle, sert au titre de la Forme Screentest
        Public MaximumItés As Double
        Public AtteintItés As Double
        Dim SolRetEnTout() As Integer  'Toutes les sol dont totEcar est inférieur => RelanceKolOver
        Dim MaxItés As Integer

        Public PermutSaufExt As Boolean
        Public PermutSaufInd As Boolean
        Dim DebZonAmplit As Integer
        Dim FinZonAmplit As Integer
        Public LastFlexInOne As Boolean ' existe pour la dernière ronde dans UsrAlg.
        Public FlexInOneHasChanged As Boolean ' sert dans UsAlg à mettre à jour LastFlexInOne.
        Dim ProefA As Single ' Proespect A indique le niveau de prof min atteint dans la tétrapo
        Dim ProefB As Single ' Proespect B indique le nivde prof min  groupe idem dans la bi continuité
        Dim LstDeepSolComb As List(Of List(Of System.Numerics.BigInteger))

        Dim DurRechParSeg As Integer
        Dim CoeffSubDur As Integer

        Dim EnDéfReg As Integer 'Correspond à : LLc.Accepté 8 # DéfautReg
        Dim EnDéfAtt As Integer 'à Actualiser car =/= attrib # DéfautAttrib
        Dim EnDéfAmp As Integer 'à Actualiser car =/= VpDAm # Dépassement d'amplitude total
        Dim EnDéfJou As Integer 'à Actualiser car =/= VpDJou # Dépassement de durée d'amplitude.
        Dim EnDéfOcc As Integer 'à Actualiser car =/= défautcompt #  Dépassement de quota
        Dim EnDéfLib As Integer 'à Actualiser car =/= risque de blocage #



        ''' <summary>
        ''' Zeroes only columns PremKoall..DernKoall, the same range AnalyseBloc reads. BlocOfSol
        ''' must already be dimensioned for that range and for motives up to 8.
        ''' </summary>
        Public Sub INIT_Blocages()

            Dim iCell As Integer
            Dim jCol As Integer
            Dim BK As Integer

            '===================== Ajout le 30 Déc 2021 ========================
            For jCol = PremKoall To DernKoall Step 1
                For iCell = 0 To LiDAllMax - 1 Step 1

                    For BK = 0 To 8 Step 1
                        'La matrice BlocOfSol(Col, Lin, BK) compte, par cellule, les blocages selon leur motif BK :
                        '0 ----> erreur d'appartenance en LLc.DéfautReg
                        '1 ----> erreur d'appartenance à Compt
                        '2 ----> erreur d'appartenance à Attrib

                        BlocOfSol(jCol, iCell, BK) = 0 ' Initialique la trajectoire.
                    Next

                Next iCell
            Next jCol

        End Sub

        ''' <summary>
        ''' Scans BlocOfSol over PremKoall..DernKoall, every line and motives 0 to 8. It keeps the
        ''' highest counts in four index-aligned lists, sorted by count descending. TotOfBloc and
        ''' CatOfBloc total every count, whether listed or not.
        ''' </summary>
        Public Sub AnalyseBloc()
            Dim NewC As Integer
            NbrOfBloc.Clear()
            ColOfBloc.Clear()
            LinOfBloc.Clear()
            TypOfBloc.Clear()
            Dim iCell As Integer
            Dim jCol As Integer
            Dim jBK As Integer

            For jBK = 0 To 8
                CatOfBloc(jBK) = 0
            Next

            TotOfBloc = 0

            For jCol = PremKoall To DernKoall Step 1
                For iCell = 0 To LiDAllMax - 1 Step 1
                    For jBK = 0 To 8
                        If BlocOfSol(jCol, iCell, jBK) > 0 Then
                            ' NewC becomes the first position whose count is strictly lower, which
                            ' keeps the list in descending order and puts a tie after the entries
                            ' already there. With counts 9, 5, 5, a new 5 leaves NewC at -1 and is
                            ' appended, while a new 7 gives 1.
                            NewC = -1
                            TotOfBloc += BlocOfSol(jCol, iCell, jBK)
                            CatOfBloc(jBK) += BlocOfSol(jCol, iCell, jBK)
                            For iq As Integer = 0 To NbrOfBloc.Count - 1
                                If BlocOfSol(jCol, iCell, jBK) > NbrOfBloc(iq) Then
                                    NewC = iq
                                    Exit For
                                End If
                            Next iq

                            If NbrOfBloc.Count < MaxBlocAnalys Then

                                If NewC > -1 Then
                                    ColOfBloc.Insert(NewC, jCol)
                                    LinOfBloc.Insert(NewC, iCell)
                                    TypOfBloc.Insert(NewC, jBK)
                                    NbrOfBloc.Insert(NewC, BlocOfSol(jCol, iCell, jBK))
                                Else
                                    ' NbrOfBloc.Count is read before NbrOfBloc itself grows, so
                                    ' the three parallel lists are appended at the same index.
                                    ' NbrOfBloc must stay the last insert.
                                    ColOfBloc.Insert(NbrOfBloc.Count, jCol)
                                    LinOfBloc.Insert(NbrOfBloc.Count, iCell)
                                    TypOfBloc.Insert(NbrOfBloc.Count, jBK)
                                    NbrOfBloc.Insert(NbrOfBloc.Count, BlocOfSol(jCol, iCell, jBK))
                                End If

                            Else

                                ' When the list is full, a cell is kept only if it beats an entry.
                                ' It is then inserted and the smallest entry dropped, so the list
                                ' never grows past MaxBlocAnalys. A cell that beats none is still
                                ' counted in TotOfBloc and CatOfBloc but is not listed.
                                If NewC > -1 Then
                                    ColOfBloc.Insert(NewC, jCol)
                                    LinOfBloc.Insert(NewC, iCell)
                                    TypOfBloc.Insert(NewC, jBK)
                                    NbrOfBloc.Insert(NewC, BlocOfSol(jCol, iCell, jBK))

                                    ' NbrOfBloc is removed last because its Count, still one above
                                    ' MaxBlocAnalys, gives the index of the surplus tail entry in
                                    ' the three other lists. Removing it first would make those
                                    ' removals hit the wrong element.
                                    ColOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    LinOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    TypOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    NbrOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                End If

                            End If
                        End If
                    Next jBK
                Next iCell
            Next jCol

        End Sub

        Public Function Message_Blocage() As String

            Dim PartMess As String
            Dim PartMess_Out As String
            Dim Per As String
            Dim TypB As String
            Dim TotShare As Integer
            Dim ToutOut As Integer
            Dim ToutCat As Integer
            Dim iq As Integer
            Dim TotCat As Long
            Dim iTri As Integer
            Dim jTri As Integer
            Dim TriSort As List(Of Long)
            Dim NumSort As List(Of Long)
            Dim Exist As Boolean

            TriSort = New List(Of Long)
            NumSort = New List(Of Long)

            ' AnalyseBloc clears and rebuilds the lists and totals on every call, so the message
            ' reflects BlocOfSol as it stands now.
            AnalyseBloc()   'vient de construire les listes NbrOfBloc.

            ToutOut = 0

            PartMess = ""

            For iq = 0 To NbrOfBloc.Count - 1
                If NbrOfBloc(iq) > 0 Then

                    TypB = Mess_TypBlocHeb(TypOfBloc(iq))
                    ' The cell's line goes through IdDgt_Lin to lstDgt for the name, and its
                    ' column through Hrs_Pln and IdGnt_Col for the date and NomGnt.
                    With Klsdgt.lstDgt(IdDgt_Lin(LinOfBloc(iq)))
                        ' TotShare is an Integer, so the Double quotient is rounded to even on
                        ' assignment. 3 blocks out of 8 give 37.5 and show 38, and 1 out of 8
                        ' gives 12.5 and shows 12. TotOfBloc cannot be zero here because every
                        ' listed count was also added to it.
                        TotShare = NbrOfBloc(iq) / TotOfBloc * 100

                        ' A zero share is written as "0,. %", and a share below StKGntLetMax gets
                        ' a leading "0".
                        If TotShare = 0 Then
                            PartMess_Out = "0,. %  🚫 " & TypB & "  ➤  " & Hrs_Pln(ColOfBloc(iq)).ToString("dddd dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(ColOfBloc(iq))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt
                        Else
                            If TotShare < StKGntLetMax Then
                                PartMess_Out = "0" & TotShare.ToString & " %  🚫 " & TypB & "  ➤  " & Hrs_Pln(ColOfBloc(iq)).ToString("dddd dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(ColOfBloc(iq))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt
                            Else
                                PartMess_Out = TotShare.ToString & " %  🚫 " & TypB & "  ➤  " & Hrs_Pln(ColOfBloc(iq)).ToString("dddd dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(ColOfBloc(iq))).NomGnt & " ]  " & Lbl_pour_Txt & .PrenomDgt & " " & .NomDgt
                            End If
                        End If
                    End With
                    ' ToutOut sums the rounded shares of listed cells only. It can pass 100
                    ' through rounding, hence the clamp below, and falls short of 100 when cells
                    ' were left out of the list.
                    ToutOut = ToutOut + TotShare
                    PartMess = PartMess & vbCrLf & vbCrLf & PartMess_Out

                End If
            Next

            TotCat = 0

            For jBK As Integer = 0 To 8
                If CatOfBloc(jBK) > 0 Then
                    TotCat += CatOfBloc(jBK)
                    Exist = False

                    ' This is an insertion in descending order. Categories with equal totals keep
                    ' ascending jBK order because a tie does not trigger the insert.
                    For iTri = 0 To TriSort.Count - 1
                        If CatOfBloc(jBK) > TriSort(iTri) Then
                            TriSort.Insert(iTri, CatOfBloc(jBK))
                            NumSort.Insert(iTri, jBK)
                            Exist = True
                            Exit For
                        End If
                    Next
                    If Not Exist Then
                        TriSort.Add(CatOfBloc(jBK))
                        NumSort.Add(jBK)
                    End If

                End If
            Next

            Per = ""
            ToutCat = 0

            ' The loop runs from the smallest category up and Per is built by prepending, so the
            ' final text lists the largest category first.
            For iTri = NumSort.Count - 1 To 0 Step -1
                TypB = Mess_TypBlocHeb(NumSort(iTri))
                ' Every category but the largest gets its own rounded share, and the largest, at
                ' index 0, gets what is left of 100. The shares shown therefore add up to 100:
                ' three equal categories show 33, 33 and 34.
                If iTri > 0 Then
                    TotShare = TriSort(iTri) / TotCat * 100
                Else
                    'on a ~tjr au moins quelque chose dans blocof sol..
                    TotShare = 100 - ToutCat
                End If
                If TotShare = 0 Then
                    PartMess_Out = "0,. %  ⛔  " & TypB
                Else
                    If TotShare < StKGntLetMax Then
                        PartMess_Out = "0" & TotShare.ToString & " %  ⛔  " & TypB
                    Else
                        PartMess_Out = TotShare.ToString & " %  ⛔  " & TypB
                    End If
                End If

                If Per <> "" Then
                    Per = PartMess_Out & "." & vbCrLf & vbCrLf & Per
                Else
                    Per = PartMess_Out
                End If
                ToutCat = ToutCat + TotShare
            Next

            If NumSort.Count > 0 Then
                PartMess = PartMess & vbCrLf & vbCrLf & BlocClass_Txt & " :" & vbCrLf & vbCrLf & Per

            End If
            If TotOfBloc > 0 Then
                ' Once more than 4 solutions have been found, the per-cell report is prefixed with
                ' BlocNonSignif_Txt instead of the total share.
                If NumDeSolFound > 4 Then
                    PartMess = BlocNonSignif_Txt & PartMess
                Else

                    If ToutOut > 100 Then
                        ToutOut = 100
                    End If

                    PartMess = BlocRapport_Txt & " : " & ToutOut.ToString & " " & TotBlocRapport_Txt & PartMess
                End If
            Else
                ' With no block counted, the lists are empty and the whole message becomes
                ' NoBloc_Txt.
                PartMess = NoBloc_Txt
            End If
            Return PartMess
        End Function

        Public Function Message_Attente() As String
            Dim Mess_Progres As String = ""
            Dim Mess_Réa As String = ""
            Dim Mess_Sol_Tr As String = ""
            Dim Mess_PerExam As String = ""
            Dim LastNivDeProf As Integer
            ' The chrono is stopped before its result is read into the message.
            KhronoAllStop()


            Interrupt = True ' fait draper l'actuel Calcul_AtteintItés()

            ' Interrupt stays True after this call, since nothing here clears it.
            Calcul_AtteintItés()

            Mess_Progres = Mess_Progression_à_Txt & KhronoAllResult() & " . "

            If My_Settings_ModeDeepA = False Then
                Mess_Réa = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
            End If

            ' With no solution yet, the period shown is the column before NivDeProf. The NivDeProf
            ' > 0 test keeps that index at 0 or more.
            If NumDeSolFound > 0 Then
                LastNivDeProf = NivDeProf
            Else
                LastNivDeProf = NivDeProf - 1
            End If

            If NivDeProf > 0 Then
                Mess_PerExam = Mess_Période_examinée_Txt & Hrs_Pln(LastNivDeProf).ToString("dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(LastNivDeProf)).NomGnt & " ]"
            Else
                Mess_PerExam = Mess_Période_examinée_Txt & " ../.."
            End If

            ' Both 0 and 1 use the singular text.
            If NumDeSolFound > 1 Then
                Mess_Sol_Tr = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                Mess_Sol_Tr = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            ' Deep mode omits the percentage line. Message_Blocage, which rebuilds the block
            ' lists, runs only when OptAnalyseBlocAll is set.
            If My_Settings_ModeDeepA = True Then
                If OptAnalyseBlocAll = True Then
                    Return Mess_Progres & vbCrLf & vbCrLf & Mess_PerExam & vbCrLf & vbCrLf & Mess_Sol_Tr & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "
                Else
                    Return Mess_Progres & vbCrLf & vbCrLf & Mess_PerExam & vbCrLf & vbCrLf & Mess_Sol_Tr & vbCrLf & " "
                End If
            Else
                If OptAnalyseBlocAll = True Then
                    Return Mess_Progres & vbCrLf & vbCrLf & Mess_Réa & vbCrLf & vbCrLf & Mess_PerExam & vbCrLf & vbCrLf & Mess_Sol_Tr & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & " "
                Else

                    Return Mess_Progres & vbCrLf & vbCrLf & Mess_Réa & vbCrLf & vbCrLf & Mess_PerExam & vbCrLf & vbCrLf & Mess_Sol_Tr & vbCrLf & " "
                End If
            End If
        End Function

        ''' <summary>
        ''' Reads the chrono without stopping it, unlike Message_Attente.
        ''' </summary>
        Public Function Titre_InfoQuest() As String

            Return " " & Mess_Progression_à_Txt & KhronoAllResult()
        End Function

    End Class
End Module
