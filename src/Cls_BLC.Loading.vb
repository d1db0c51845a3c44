Imports System.IO
Partial Module OBase


    Partial Class Cls_BLC 'DEFINITION Des Propriétés, Méthodes et Constructeur de la CLASSE Cls_BLC.



        'La TabBlc contient la totalité des blocs directement exploitables, avec la profondeur nécessaire pour la rendre entièrement affichable durant une session de planification. 
        'Elle proviendra soit du fichier lui même, soit du calcul en mémoire, en fonction des besoins de la session.

        'La ZonBlc contient la totalité des blocs directement exploitables, couvrant en colonnes,
        'le millésime entier, le nombre de colonnes existantes étant BlocCour.ByrMensu_SemOtt.NbCols .
        'Sera mis en concordance avec les OmniMaudites présentes à raison de: 
        'ZonBlc(row,col).ELZBlc.ToujOM= ZonBlc(row,col).ELZBlc.ToujOMpar(zzz) si col>col_autojd 


        'Cette procedure LIT DANS LE FICHIER la section appropriée pour générer la TabBlc.
        'Itératif
        Private Sub InitPourCyc(ByVal IdCyclOtt As Integer)

            ' TabBlc must be sized to at least BlcParSes, because the loop below fills indices 0
            ' to BlcParSes.
            ReDim TabBlc(MaxTabByc)
            ' Number of week blocks in the session; for example, ColMaxYll = 363 gives 364 / 7 =
            ' 52.
            BlcParSes = CInt((ColMaxYll + 1) / 7)


            IdCombOttEnCours = IdCyclOtt

            'La TabBlc sera remplie de blocs calculés avec pour blcref Jour_Col0, 
            'soit STARTCYCLE-PREWEEKS x 7 jours , soit décembre - avant noël. On laisse ainsi une AvantGarde de 2 semaines affichables
            'et on recule le début du cycle "STARTCYCLE - 2 semaines.

            Dim NumSemPreCy As Integer
            Dim JorBlot As Date

            If CycleMensuel Then
                'Le premier jour du Mois studieux moins une semaine, est la blcref tabLOt  
                'Ces données ont été précalculées grace à la fonction Bloc.Of_LL.InitParJour() pour le mois-1 courant.
                '    Bloc.Of_LL.RanBlot=Jour_Col0.DayOFYear , Val(Bloc.Of_LL.No_Lun) 
                JorBlot = Today.AddDays(-Today.Day + 1).AddMonths((IdCyclOtt - (CyclADispPourForm - PostCyclePourForm)))
                BlocCour.InitParJour(JorBlot)

                PreColOtt = MargeCyc
                DerColOtt = MargeCyc + JrsParCyc - 1

                NumSemPreCy = 1
                ' One lead week is kept before the blocked day, which matches NumSemPreCy = 1.
                Jour_Col0 = BlocCour.DayBlot.AddDays(-7)
            Else


                'Le premier jour du cycle moins SemParCyc semaines, est la blcref tabLOt  
                'Ces données ont été précalculées grace à la fonction Bloc.Of_LL.SemDuCyc() pour le mois-1 courant.
                '    Bloc.Of_LL.RanBlot=Jour_Col0.DayOFYear , Val(Bloc.Of_LL.No_Lun) 
                ' Print aux IdCyclOtt de 0 à 11 cycles ordinaire, ,12,13, 14,15,16,  , ,17 Et 18 . Jour_Col0=aujourd'hui -X jour.

                BlocCour.SemDuCyc(Today.AddDays((IdCombOttEnCours - (CyclADispPourForm - PostCyclePourForm)) * JrsParCyc), 1)

                'Les données reçues par BlocCour.SemDuCyc peuvent être:          

                '            'ColAujX = -2 + 3ème foisque l'on INITIALISE entre mars et juillet 
                '           'ColAujX = -2 + 2ème foisque l'on INITIALISE entre juillet et novembre 
                '            'ColAujX = -2 + 1ème foisque l'on INITIALISE entre novembre et mars 

                PreColOtt = MargeCyc
                ' The lead margin in weeks; for example, MargeCyc = 14 gives 2.
                NumSemPreCy = CInt(MargeCyc / 7)
                DerColOtt = MargeCyc + JrsParCyc - 1

                Jour_Col0 = BlocCour.DayBlot.AddDays(-PreColOtt)
            End If

            ' Only the current cycle places ColAuj on today's column; any other cycle starts it at
            ' the first column after the margin.
            If IdCombOttEnCours = CyclADispPourForm - PostCyclePourForm Then
                'La colonne actuellement aujourd'hui dans la TBC des cycles.
                ColAuj = CInt(DateDiff(DateInterval.Day, Jour_Col0, Today))
            Else
                'La colonne à droite de la fin du cycle précédent dans le cycle oné. On saute par dessus les 14 jours de réserve. 
                ColAuj = PreColOtt
            End If


            'Réserver la place mémoire pour TabBlc (BlocParSes+1 blocs) :
            For i As Integer = 0 To BlcParSes
                TabBlc(i) = New Stc_Blc
                ' Block i gets rank RanBlot - (NumSemPreCy + 1) + i, so block 0 sits NumSemPreCy +
                ' 1 ranks before the blocked rank.
                TabBlc(i).Init(BlocCour.RanBlot - (NumSemPreCy + 1) + i, i)
            Next

            Try
                'Tenter d'ouvrir le fichier FiBlc en lecture binaire
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
                'On s'assure que les blocs exigés sont dans le fichier, sinon on en rajoute.
                Dim NbreBlcEnFic As Integer = CInt(FileLen(Nom_FiBlc) / Taille_StcBlc)

                ' Blocks 1 to BlcParSes are stored at records 0 to BlcParSes - 1; block 0 is never
                ' read from or written to the file.
                If NbreBlcEnFic < BlcParSes Then
                    'On écrit encore dans le fichier des Blocs initiaux, pour arriver à la bonne dimension (deux courtes semaines avant le cycle courent et le millésime en cours).
                    For i As Integer = 1 To BlcParSes
                        'Mettre les blocs nouvellement ecrits dans toilette.tblbloc(i)=blocCour (present, prochains et passés).
                        FilePut(No_FiBlc, TabBlc(i), 1 + (i - 1) * Taille_StcBlc)
                        TabBlc(i).AuxNormes()
                        TabBlc(i).LiaisonBloc(i)
                    Next
                Else
                    'Harmoniser au nouvel 'o'tt' généré si necessaire.
                    For i As Integer = 1 To BlcParSes
                        ' Blocks are taken by position here, not matched by NomBlc as in
                        ' Lire_UnTabBlc.
                        FileGet(No_FiBlc, BlocCour, 1 + (i - 1) * Taille_StcBlc)
                        BlocCour.AuxNormes()
                        BlocCour.LiaisonBloc(i)
                        ' TabBlc(i) still holds the computed block at this point; it is passed to
                        ' Régénérer before being replaced by the stored one.
                        BlocCour.Régénérer(TabBlc(i))
                        TabBlc(i) = BlocCour
                    Next
                End If
                FileClose(No_FiBlc)
            Catch ex As Exception
                ' Any failure while opening, reading or writing ends here. The file is then
                ' closed, deleted, and the program stops with End.
                MessageBox.Show(Anomalie_Echec_ouverture_Txt & Nom_FiBlc & ControlChars.CrLf & ControlChars.CrLf _
                                & Anomalie_Veuillez_relancer_Txt & ControlChars.CrLf & ControlChars.CrLf _
                                & Anomalie_Remplacement_Fichier_Txt, "Planificotron  ☂", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                FileClose(No_FiBlc)
                My.Computer.FileSystem.DeleteFile(Nom_FiBlc)
                End
            End Try
            My.Settings.DebYFocus = 0
            ' This is an inclusive range of TaillePageFormY weeks; for example, 4 gives 0 to 27.
            My.Settings.FinYFocus = My.Settings.DebYFocus + ((My.Settings.TaillePageFormY * 7) - 1)
        End Sub


        'Itératif SPECIAL ZON
        Private Sub Ouvrir_ProgressBar(ByVal NomDeSess As String)
            Dim NOMSESSION As String = ""
            ' Each listed MacroArchives value selects its label. Any other value leaves the title
            ' without a period name.
            Select Case My.Settings.MacroArchives
                Case 7 * 3 + 6
                    NOMSESSION = Les6derniersmois_Txt
                Case 7 * 4 + 12
                    NOMSESSION = Les9derniersmois_Txt
                Case 53
                    NOMSESSION = Ladernièreannée_Txt
                Case 105
                    NOMSESSION = Les2dernieresannées_Txt
                Case 157
                    NOMSESSION = Les3dernieresannées_Txt
            End Select

            ' An existing progress window is reused; Fermer_ProgressBar sets it back to Nothing.
            If BarreProAll Is Nothing Then
                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent
            End If

            With BarreProAll
                ' The window is one third of the parent width and sits in the middle third at the
                ' top.
                .Size = New Size(FormParent.Size.Width \ 3, Hau_FormPro)
                .Location = New Point(FormParent.Size.Width \ 3, 0)
                .Text = "  " & Form_AIN_Chargement_Pour_Txt & NOMSESSION & "."
                .ProBar.Location = New Point(6, 5)
                .ProBar.Size = New Size((.Size.Width - (Ecar_ProBar + 20)), BarreProAll.Size.Height \ 4)
                .TopMost = True
                .Show()
                .Refresh()
            End With
        End Sub
        'Itératif SPECIAL ZON
        Private Sub Fermer_ProgressBar()
            If BarreProAll IsNot Nothing Then
                BarreProAll.Close()
                BarreProAll = Nothing
            End If
        End Sub


        Public Sub InitPourZon(ByVal NomDeSess As String)

            Ouvrir_ProgressBar(NomDeSess)

            ' Number of week blocks in ZonBlc. It must match the size given to ZonBlc in New.
            BlcParZon = CInt((ColMaxZon + 1) / 7)


            Dim NumSemPreCy As Integer


            Dim LundiDeLaSemDeComparaison As Date = Today

            BlocCour.SemDuCyc(LundiDeLaSemDeComparaison, 1)

            'Attribut --> la constante NumSemPreCy la valeur de la semaine de dicordance avec le premier jour du cycle dedb.JourLot()+21 jours.
            If SemParCyc = 4 Then
                If CycleMensuel Then
                    NumSemPreCy = BlcParZon - (22) 'Ancien Cycle mensuel de 30 jours
                Else
                    NumSemPreCy = BlcParZon - (3 * SemParCyc) 'Cycle mensuel de 28 jours.
                End If
            Else
                NumSemPreCy = BlcParZon - (2 * SemParCyc)
            End If

            'La ZonBlc sera remplie de blocs calculés avec pour blcref Jour_ColZ0
            'soit Today() - SemParCyc*3 semaines. 
            'On recule ainsi en avant garde SemParCyc*2 semaines affichables
            Jour_ColZ0 = BlocCour.DayBlot.AddDays(-NumSemPreCy * 7)

            'Réserver la place mémoire pour ZonBlc (BlocParZon+1 blocs) :

            For i As Integer = 0 To BlcParZon
                ZonBlc(i) = New Stc_Blc
                ZonBlc(i).Init(BlocCour.RanBlot - (NumSemPreCy + 1) + i, i)
            Next

            ' The loop performs BlcParZon + 1 steps. PerformStep does not go past Maximum, so the
            ' bar is full before the last ten steps.
            BarreProAll.ProBar.Maximum = BlcParZon - 9

            BarreProAll.ProBar.Step = 1

            'Tenter d'ouvrir le fichierFiBlc en lecture binaire
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
            ' Lire_UnZonBlc relies on the file being open on No_FiBlc for the whole loop.
            For i As Integer = 0 To BlcParZon
                BarreProAll.ProBar.PerformStep()
                'Lire le bloc cible si son jour de début est de la même ref qu'un bloc de la TabBlc
                Lire_UnZonBlc(i)
            Next
            FileClose(No_FiBlc)
            BarreProAll.Text = "  " & Form_AIN_Merci_davoir_patienté_Txt
            Fermer_ProgressBar()
        End Sub

        'Génération programmable d'une TabBlc (true/false)
        'IDEM : LE DERNIER CYCLE DE STUDIOS REGULIERS A POUR IdOtt=4 semaines complètes avant-garde , semaine de comparaison jour_LOt -29 J , semanecumulee 7*4, ColAuj= JrsParCyc+MargeCyc
        'Réduit à JrsParCyc+MargeCyc, ColAujX tjs au pire 2 semaines + presque 4 sem, au mieux presque 6 semaines complètes . 

        Public Sub InitTabBlc(ByVal IdOtt As Integer)

            IdOttEnCours = IdOtt

            ' ModdAl chooses which initialisation fills TabBlc.
            If ModdAl Then InitPourPln(IdOtt) Else InitPourCyc(IdOtt)

        End Sub

        'On détruit le fichier BlocChrono actuel pour re-générer un nouveau fichier BlocChrono.
        Public Sub Reborn()
            'Detruire l'actuel Fichier contenant la TabBlc , donc BlcParZon et BlcParSes enivrements différents(!! pas towjours )
            If My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiBlc)
                ' A new file number is taken for the next open of the rebuilt file.
                No_FiBlc = FreeFile()
                'On va avoir à reseter la TabBloc() des cycles ordinaire aux hebdos quand on créera une tache en TerminCyc. 
            End If
        End Sub


        Public Sub Rafraichir_CombOtText()

            If CycleMensuel Then

                For IdOtt As Integer = 0 To CyclADispPourForm
                    Dim MoisOttComing As Date = (Today.AddDays(-Today.Day + 1)).AddMonths((IdOtt - (CyclADispPourForm - PostCyclePourForm)))
                    ' The month name follows the current culture, for example " mars 2024" under a
                    ' French culture.
                    CombOtText(IdOtt) = " " & MoisOttComing.ToString("MMMM yyyy")
                Next

            Else

                For IdOtt As Integer = 0 To CyclADispPourForm


                    BlocCour.SemDuCyc(Today.AddDays((IdOtt - (CyclADispPourForm - PostCyclePourForm)) * JrsParCyc), 1)

                    With BlocCour
                        ' Only the three indices around the current cycle get a next, current or
                        ' previous suffix.
                        Select Case IdOtt
                            Case (CyclADispPourForm - PostCyclePourForm + 1)
                                CombOtText(IdOtt) = " " & FormALL_OTT_Txt & " [ " & .CyclOtt.ToString("00") & " - " & .YearOtt.ToString & " ] = " & ClsBlc_cycle_prochain_Txt
                            Case (CyclADispPourForm - PostCyclePourForm)
                                CombOtText(IdOtt) = " " & FormALL_OTT_Txt & " [ " & .CyclOtt.ToString("00") & " - " & .YearOtt.ToString & " ] = " & ClsBlc_cycle_actuel_Txt
                            Case (CyclADispPourForm - PostCyclePourForm - 1)
                                CombOtText(IdOtt) = " " & FormALL_OTT_Txt & " [ " & .CyclOtt.ToString("00") & " - " & .YearOtt.ToString & " ] = " & ClsBlc_cycle_précédent_Txt
                            Case Else
                                CombOtText(IdOtt) = " " & FormALL_OTT_Txt & " [ " & .CyclOtt.ToString("00") & " - " & .YearOtt.ToString & " ]"
                        End Select

                    End With
                Next

            End If

        End Sub


        ''' <summary>
        ''' ModA chooses which extension is searched and converted: Extens_FiBlp when True,
        ''' Extens_FiByc otherwise.
        ''' </summary>
        Public Sub MAJ_ParOldBlc(ByVal ModA As Boolean)
            'Marche andante (habillé normal), Marche Arrière  (àpoil).


            'Choses qui peuvent arriver :

            'Hz/Vt		Singulier	Pluriel
            'Vertical	Colonne	    Ligne_de_colones
            'Horizontal	Rangée	    Ligne_de_rangées


            'OmniMaud structurel OM : Ligne Vt:
            'OmniMaud structurel OM : Jour (jours création) et supprimés d'une plage
            'OmniMaud structurel OM : Semaines créees et supprimés d'une plage
            'OmniMaud structurel OM : Mois créés et supprimés d'une plage
            '   
            'OmniMaud structurel OM : Cycle créé ( à gérer a part avec son NbZicka=7 et son JourOtt )

            'OmniMaud structurel OM : Début et/ou Fin d'une plage
            'OmniMaud structurel OM : Cycle d'une plage
            'OmniMaud structurel OM : Surhaussement

            'OmniMaud attributaire OM : Type de Tache
            'OmniMaud attributaire OM : Repère
            'OmniMaud attributaire OM : Actif lié a cycle
            'OmniMaud attributaire OM : Cycle (ainsi drift annuel : laçage, suiveur, baton, serre tout ça directement) 

            'RAPPEL 

            'Ligne Vt : Tout d'un cycle mensuel reporté à SON cycleOtt voulu.
            'Ligne Fr : Mois flottants enitrage d'une TExtationOtt.
            'Ligne Hz : Jours flottants entitrage d'une TextationOtt. Et "Jour_Col0" pouvant être boosté en avançant (reculant le nouveau lundi).
            'Le Procédé est itératif donc pas deligne/plage trouée, mais seulemet une ligne plusieurs colonnes etant NbzTasks-TruousAGauche-TrouAdroit.


            'ajouter une ligne (verticlae) contenant 1+ colonne pour un MOIS entier(29,30,31 jours)                        ?? 	BW			(des Blocs)


            'Pas de conversion ni de nouveau format de fichier BLP, similiaire au BLC,
            'mesure de protection pour des anomalies de lecture ou corruption de mobilisations lentes et coûteuses.
            'On renomme chaque fichier detecté avec l'ancienne taille d'éléments en lui ajoutant "_old",
            'lisant sequentiellement ses éléments avec la taille reservée et réecrivant avec l'actuelle taille.
            'Et on finit par supprimer les anciens fichiers.


            Dim NomFic_OrigFiBlcOld As String
            Dim NomFic_OldFiBlc As String = ""
            Dim Old_FiBlc As Integer = 0

            Dim ListeSerauxblp As New List(Of String)

            NomFic_OrigFiBlcOld = Nom_FiBlc


            Try
                Dim FicExtensBlp() As String
                Dim FicExtensByc() As String
                Dim CurrentFicExtensBlp As String
                Dim CurrentFicExtensByc As String

                If ModA Then
                    FicExtensBlp = Directory.GetFiles(Rep_RePlan, "*" & Extens_FiBlp, SearchOption.AllDirectories)
                    For Each CurrentFicExtensBlp In FicExtensBlp
                        ListeSerauxblp.Add(CurrentFicExtensBlp)
                    Next
                Else
                    FicExtensByc = Directory.GetFiles(Rep_RePlan, "*" & Extens_FiByc, SearchOption.AllDirectories)
                    For Each CurrentFicExtensByc In FicExtensByc
                        ListeSerauxblp.Add(CurrentFicExtensByc)
                    Next
                End If

                Dim OldCll = New Stc_OldCll
                OldCll.Init_parMaud()
                Dim OldIndBlc = New Stc_OldBlc
                OldIndBlc.Init(0, 0)

                Dim UnEntier As Integer = 0
                ' Old record length uses the same layout rule as Taille_StcBlc: one block, 231
                ' cells and 66 integers, built from the old structures.
                Dim Taille_OldStcBlc As Integer = Len(OldIndBlc) + (231 * Len(OldCll)) + (66 * Len(UnEntier))

                Dim NouvBlc As New Stc_Blc
                NouvBlc.Init_ParOld(OldIndBlc)

                For Each SesAMAJ_blp As String In ListeSerauxblp

                    ' Renommer le fichier
                    Dim oldFilePath As String = SesAMAJ_blp

                    ' This keeps the file being processed, so the error message names it.
                    NomFic_OrigFiBlcOld = SesAMAJ_blp
                    ' RenameFile takes a bare file name, so the "_old" copy stays in the same
                    ' folder; its full path is rebuilt on the next line.
                    My.Computer.FileSystem.RenameFile(oldFilePath, Path.GetFileName(oldFilePath) & "_old")
                    NomFic_OldFiBlc = oldFilePath & "_old"

                    ' The original name no longer exists after the rename, so this opens a new
                    ' file that receives the records in the current size.
                    FileOpen(No_FiBlc, SesAMAJ_blp, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)

                    ' FreeFile is called after No_FiBlc is opened, so the two numbers differ.
                    Old_FiBlc = FreeFile()
                    FileOpen(Old_FiBlc, NomFic_OldFiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_OldStcBlc)

                    'Mettre dans Zone la totalité des blocs en mémoire.
                    Dim NbreOldBlcEnFic As Integer = CInt(FileLen(NomFic_OldFiBlc) / Taille_OldStcBlc)
                    For c_OldBlcCurrentInFic As Integer = 1 To NbreOldBlcEnFic
                        FileGet(Old_FiBlc, OldIndBlc, 1 + (c_OldBlcCurrentInFic - 1) * Taille_OldStcBlc)
                        ' Each old block is converted and written at the same index, using the
                        ' current record length.
                        NouvBlc.Init_ParOld(OldIndBlc)
                        FilePut(No_FiBlc, NouvBlc, 1 + (c_OldBlcCurrentInFic - 1) * Taille_StcBlc)
                    Next
                    FileClose(No_FiBlc)
                    FileClose(Old_FiBlc)
                    ' The old file is deleted only after all of its records were copied. A failure
                    ' before this restores the original file from the "_old" one and skips the remaining files.
                    My.Computer.FileSystem.DeleteFile(NomFic_OldFiBlc)

                Next
            Catch ex As Exception
                'repertoire inexistant...
                FileClose(No_FiBlc)
                If Old_FiBlc > 0 Then FileClose(Old_FiBlc)
                If File.Exists(NomFic_OldFiBlc) Then
                    If File.Exists(NomFic_OrigFiBlcOld) Then File.Delete(NomFic_OrigFiBlcOld)
                    File.Move(NomFic_OldFiBlc, NomFic_OrigFiBlcOld)
                End If
                MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf &
                                  NomFic_OrigFiBlcOld, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub
        '--------------------------------------
        Public Sub TestDeMAJ(ByVal mode As Boolean)

            Dim NouPas As Boolean = False
            Dim PremBlc As Stc_Blc = New Stc_Blc

            Dim Ouvert As Boolean = False
            ' An empty file is neither checked nor converted.
            If (FileLen(Nom_FiBlc) > 0) Then

                Try
                    FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)

                    '●●············································
                    'Test de validation.
                    Ouvert = True
                    ' Only the first record is checked, and it is read with the current record
                    ' length. An exception counts as invalid too.
                    FileGet(No_FiBlc, PremBlc, 1)
                    NouPas = Not (PremBlc.ValidStruc())
                    FileClose(No_FiBlc)
                    Ouvert = False
                    '·················································●●

                Catch ex As Exception
                    '●●············································

                    NouPas = True
                    '·················································●●
                End Try

                ' Ouvert is still True only if the check threw between the open and the
                ' close. The file must be closed before the conversion renames it.
                If Ouvert Then
                    FileClose(No_FiBlc)
                End If

                If NouPas Then
                    MAJ_ParOldBlc(mode)
                End If
            End If
        End Sub

        Public Sub New(ByVal NomFic As String, ByVal mode As Boolean)

            ReDim TabBlc(MaxTabBlp)

            ' Same size as BlcParZon in InitPourZon, so index BlcParZon is in range.
            ReDim ZonBlc(CInt((ColMaxZon + 1) / 7))
            ReDim CombOtText(CyclADispPourForm)

            BlocCour = New Stc_Blc
            BlocCour.Init(0, 0)


            'Stocker LE mode (Modal ou PasModal)
            ModdAl = mode


            'La ZonBlc sera remplie (ou non) (cas : false;) de blocs calculés avec pour blcref Jour_ColZ0
            'Avec sauvegarde des constantes normatives pour les cas true ou false:

            OkLireZonBloc = True

            Dim chaineTempo As String
            chaineTempo = NomFic.Trim(" "c)
            'Ne peut pas etre CO3_Aujord4st.BlcBLC, à cause de Jour_Col0, Jour_ColZ0 :
            Nom_FiBlc = chaineTempo

            Rafraichir_CombOtText()



            'Adapter la structure Stc_Blc du fichier ".BLC" à ses dimensions actuelles. 

            Dim H1 As New Stc_Coo
            Dim G1 As New Stc_Cll

            H1.Init(0, 0, 0)
            G1.Init(H1, "", "", 0, Date.Today)

            Dim UnEntier As Integer = 0
            ' Record length must equal the on-disk layout of one block: the block, 231 cells and
            ' 66 integers.
            Taille_StcBlc = Len(BlocCour) + (231 * Len(G1)) + (66 * Len(UnEntier))

            ' The file number is taken before any open below and is kept for the life of the
            ' object.
            No_FiBlc = FreeFile()


            'VERIFIER SI Nom_FiBlc existe, sinon le créer.
            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                'Fichier "planificotron.blc" IL NE FAUT PAS TOUCHER réservé à cet effet.
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
                ' Opening in binary mode creates the empty file; closing it leaves a length of 0,
                ' which skips the check in TestDeMAJ.
                FileClose(No_FiBlc)
            Else
                TestDeMAJ(mode)

            End If

            ' The first load always targets the current cycle.
            InitTabBlc(CyclADispPourForm - PostCyclePourForm)
            TachEnCours = False

        End Sub


        Public Sub Lire_UnTabBlc(ByVal Id_Blc As Integer)
            'Doit être precedé de FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
            'Doit etre suivi de FileClose(No_FiBlc).


            Dim NbreBlcEnFic As Integer = CInt(LOF(No_FiBlc) / Taille_StcBlc)
            For NumBlcAct As Integer = 1 To NbreBlcEnFic
                FileGet(No_FiBlc, BlocCour, 1 + (NumBlcAct - 1) * Taille_StcBlc)
                BlocCour.AuxNormes()
                If BlocCour.NomBlc = TabBlc(Id_Blc).NomBlc Then
                    BlocCour.LiaisonBloc(Id_Blc)
                    TabBlc(Id_Blc) = BlocCour
                    Exit For
                End If
            Next
        End Sub

        Public Sub Lire_UnZonBlc(ByVal Id_Blc As Integer)
            'Doit être precedé de FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
            'Doit etre suivi de FileClose(No_FiBlc).


            Dim NbreBlcEnFic As Integer = CInt(LOF(No_FiBlc) / Taille_StcBlc)
            For NumBlcAct As Integer = 1 To NbreBlcEnFic
                ' With OkLireZonBloc False nothing is read, and ZonBlc keeps its computed blocks.
                If OkLireZonBloc Then

                    FileGet(No_FiBlc, BlocCour, 1 + (NumBlcAct - 1) * Taille_StcBlc)

                    BlocCour.AuxNormes()

                    If BlocCour.NomBlc = ZonBlc(Id_Blc).NomBlc Then

                        BlocCour.LiaisonBloc(Id_Blc)
                        ZonBlc(Id_Blc) = BlocCour
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Next
        End Sub
        'PROCEDURE redondante avec ecrireenoctets (même code) à moins que la première fois un bloc puisse être seulement initié, 
        'et non écrit donc non enregistré.

        Public Sub Enregistrer_FiBlc()
            'Exige Des TabBlc et ZonBlc rafraichies .

            Dim DejaSaisi(SemParCyc + 6) As Boolean

            'Ouvrir fichier FiBlc binaire
            FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)

            'Initialisation a NON de tous les items. 

            For p As Integer = 1 To BlcParSes
                DejaSaisi(p) = False
            Next

            If ModAll Then
                'Si aucune rangée de la tabBlc n'a pas été reecrit par une des lignes démage.
                Dim NbreBlcEnFic As Integer = CInt(LOF(No_FiBlc) / Taille_StcBlc)
                For NumBlcAct As Integer = 1 To NbreBlcEnFic
                    'Lire au NumBlcAct bloc et le mettre dans BlocCour.

                    FileGet(No_FiBlc, BlocCour, 1 + (NumBlcAct - 1) * Taille_StcBlc)

                    'Marger les colonnes avec les LT:	
                    For theBlc As Integer = 1 To BlcParSes
                        ' The stored name is trimmed of spaces before comparing. Each record is
                        ' overwritten by the first TabBlc entry with that name.
                        If (BlocCour.NomBlc.Trim(" "c)) = TabBlc(theBlc).NomBlc Then
                            FilePut(No_FiBlc, TabBlc(theBlc), 1 + (NumBlcAct - 1) * Taille_StcBlc)
                            DejaSaisi(theBlc) = True
                            Exit For
                        End If
                    Next
                Next
            Else

                For theBlc As Integer = 1 To BlcParSes
                    FilePut(No_FiBlc, TabBlc(theBlc), 1 + (theBlc - 1) * Taille_StcBlc)
                    DejaSaisi(theBlc) = True
                    Exit For
                Next
            End If

            'Pour chaque TabBlc(ligne) non encore écrite, on l'enregistre à part.
            For theBlc As Integer = 1 To BlcParSes
                If Not DejaSaisi(theBlc) Then
                    Enreg_Bloc_LT(theBlc)
                End If
            Next


            FileClose(No_FiBlc)
        End Sub

        Public Sub Copie_FiBlc(ByVal NewNom As String, ByVal ModA As Boolean) 'No_FiBlc

            Dim X As Integer
            Dim FreeInt As Integer

            If Not My.Computer.FileSystem.FileExists(Nom_FiBlc) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                ' The extension is appended after trimming, and it depends only on ModA.
                If ModA Then
                    NewNom = NewNom.Trim(" "c) + Extens_FiBlp
                Else
                    NewNom = NewNom.Trim(" "c) + Extens_FiByc
                End If

                'Ouvrir le fichier si il existe ou le créer dans son absence en binaire, 

                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)
                FreeInt = FreeFile()
                If My.Computer.FileSystem.FileExists(NewNom) Then My.Computer.FileSystem.DeleteFile(NewNom)
                FileOpen(FreeInt, NewNom, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StcBlc)


                X = 1
                'Mettre dans Zone la totalité des blocs en mémoire.
                Dim NbreBlcEnFic As Integer = CInt(LOF(No_FiBlc) / Taille_StcBlc)
                For NbcurrentInFic As Integer = 1 To NbreBlcEnFic
                    FileGet(No_FiBlc, BlocCour, 1 + (NbcurrentInFic - 1) * Taille_StcBlc)
                    ' X runs 1, 1 + Taille_StcBlc, and so on, the same offsets as the source, so
                    ' the copy is record for record.
                    FilePut(FreeInt, BlocCour, X)
                    X += Taille_StcBlc
                Next
                FileClose(FreeInt)
                FileClose(No_FiBlc)

            End If
        End Sub

    End Class

End Module
