Imports WindowsApplication.OBase
Imports System.IO

Partial Module BBase
    Partial Public Class Kls_Blc

        '1) on passe en revue tous les décompte de la session                                                      |    '2) on dispose du décompte à scruter
        '3) on passe en revue tous les blocs-opération de la session                                               |    '4) On dispose du bloc-opération concerné
        '5) on vérifie éventuellement à partir de la variable ProlongPlanif si doit ou non appartenir au bloc op   |    '6) si modif du bloc-opération on enregistre
        '7) en fonction du ménage effectué et renvoyer la valeur True si une modification a eu lieu sur le bloc

        Public Function AllProlonger() As Boolean
            Dim DecTp As New Stk_Dgt, ARajouter, ModifIntervenue As Boolean

            ModifIntervenue = False
            ' ModAll chooses which object supplies ProlongPlanif: KlsAll for all weeks, KlsYll for
            ' the current week. Apart from that, the two branches are identical.
            If ModAll Then
                'Choix pour toute les semaines
                For TpB As Integer = 1 To BlcParSes
                    ARajouter = False
                    For TpD As Integer = 0 To Klsdgt.lstDgt.Count - 1
                        DecTp = Klsdgt.lstDgt(TpD)
                        ' ProlongPlanif is indexed by the counter's position in Klsdgt.lstDgt, so
                        ' both lists must stay in the same order.
                        If KlsAll.ProlongPlanif(TpD) Then
                            If TabBlc(TpB).Contient(DecTp) = -1 Then
                                TabBlc(TpB).Rajouter(DecTp, TpB)
                                If Not ARajouter Then ARajouter = True
                            End If
                        Else
                            If TabBlc(TpB).Contient(DecTp) > -1 Then
                                TabBlc(TpB).Retirer(DecTp.NomDgt, DecTp.PrenomDgt)
                                If Not ARajouter Then ARajouter = True
                            End If
                        End If
                    Next
                    ' ARajouter marks both additions and removals. A block is saved once, after
                    ' all counters have been checked, and only if it changed. The function returns
                    ' True if any block was saved.
                    If ARajouter Then
                        Enreg_Bloc(TpB)
                        ModifIntervenue = True
                    End If
                Next
            Else
                'choix semaine en cours
                For TpB As Integer = 1 To BlcParSes
                    ARajouter = False
                    For TpD As Integer = 0 To Klsdgt.lstDgt.Count - 1
                        DecTp = Klsdgt.lstDgt(TpD)
                        If KlsYll.ProlongPlanif(TpD) Then
                            If TabBlc(TpB).Contient(DecTp) = -1 Then
                                TabBlc(TpB).Rajouter(DecTp, TpB)
                                If Not ARajouter Then ARajouter = True
                            End If
                        Else
                            If TabBlc(TpB).Contient(DecTp) > -1 Then
                                TabBlc(TpB).Retirer(DecTp.NomDgt, DecTp.PrenomDgt)
                                If Not ARajouter Then ARajouter = True
                            End If
                        End If
                    Next
                    If ARajouter Then
                        Enreg_Bloc(TpB)
                        ModifIntervenue = True
                    End If
                Next
            End If
            AllProlonger = ModifIntervenue
        End Function


        '------------------------
        ' 5  On veut retirer un décompte à travers ses caractéristiques N° compteur / Lst / Rg
        '1) on passe en revue tous les blocs-opération de la session
        '2) demande de suppression du décompte dans le bloc op
        '3) connaissant le rang il sera donc retiré
        Public Sub Remercier(ByRef EltDgt As Stk_Dgt)
            ' Enreg_Bloc is called here without opening the file. The methods below open No_FiBlc
            ' themselves and call Enreg_Bloc_LT while it is open.
            For P As Integer = 1 To BlcParSes
                If TabBlc(P).Contient(EltDgt) > -1 Then
                    TabBlc(P).Retirer(EltDgt.NomDgt, EltDgt.PrenomDgt)
                    'dans le bloc-op il n'est pas nécessaire de connaitre le rang- Retirer par nom et prenom existe
                    Enreg_Bloc(P)
                End If
            Next
        End Sub

        '--------17 06 17-------------------------------------------------------------------------------------------------------------
        '------------------------- Traitement de la présence du decompte dans la vacation concernée
        ' on a besoin du bloc-opération 
        ' Verification si le décompte existe dans la vacation en cours-Retirer ou conserver ou poser la coche si décompte présent
        'le tracé est fonction de !!l'arrêt/Non farrêt du bloc-op
        '1)ouverture du fichier des blocs-opération du Jour en cours
        'pour tous les blocs en cours de session ( semaine JOUR ou bien session courante ):
        '2)demander au bloc-opération si le décompte figure dans la vacation --> et obtenir une répréentation adéquate
        '3) fermeture du fichier
        Public Sub VacSupprim(ByRef EltDgt As Stk_Dgt, VNom As String)
            ' A missing block file is not created; control passes to Form_AIN.PROGRAMMEXIT
            ' instead.
            If My.Computer.FileSystem.FileExists(Nom_FiBlc) = False Then
                Form_AIN.PROGRAMMEXIT()
            Else
                ' The file is opened once with record length Taille_StkBlc and closed after the
                ' loop, so every Enreg_Bloc_LT call below runs while No_FiBlc is open.
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                For X As Integer = 1 To BlcParSes
                    If TabBlc(X).VacSuppress(EltDgt, VNom) Then Enreg_Bloc_LT(X)
                Next
                FileClose(No_FiBlc)
            End If
        End Sub

        '------------------------------  traitement pour effacement d'un ou plusieurs garde-------------------------------
        '1) Ouverture fichier BOp en cours
        '2) demande de IdlstQuo 
        '3) repérer si présence de ce garde dans le bloc-op
        '4 enregistrement du BOp dans fichier
        Public Function GntSupprim(ByVal Rang_G As Integer) As Boolean
            Dim PBts As Boolean = False

            If My.Computer.FileSystem.FileExists(Nom_FiBlc) = False Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                For X As Integer = 1 To BlcParSes
                    If TabBlc(X).GntSuppress(Rang_G) Then
                        Enreg_Bloc_LT(X)
                        ' PBts becomes True as soon as one block has changed, but every block is
                        ' still checked and saved. If the file is missing, PBts stays False.
                        If PBts = False Then PBts = True
                    End If
                Next
                FileClose(No_FiBlc)
            End If
            Return PBts
        End Function
        '------------------------------  traitement du bloc-opération pour ajout d'un ou plusieurs garde-------------------------------
        '1) Ouverture fichier BOp en cours
        '2) demande de IdlstQuo 
        '3) repérer si présence de ce garde dans le bloc-op
        '4 enregistrement du BOp dans fichier
        Public Function GntAjout(ByVal Rang_G As Integer) As Boolean
            Dim PBts As Boolean = False

            If My.Computer.FileSystem.FileExists(Nom_FiBlc) = False Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(No_FiBlc, Nom_FiBlc, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkBlc)

                For X As Integer = 1 To BlcParSes
                    If TabBlc(X).GntAjout(Rang_G) Then
                        Enreg_Bloc_LT(X)
                        ' Same rule as in GntSupprim: True if at least one block was changed and
                        ' saved.
                        If PBts = False Then PBts = True
                    End If
                Next
                FileClose(No_FiBlc)
            End If
            Return PBts
        End Function

        Public Sub Close()

        End Sub
    End Class

    '----------- Les quotas par vacation --------------------** NOUVEAU  ***** depuis Février 2013*********************
    '===============================================================================================================================================
    '=============************************===================****** pour toutes les planifications quelque soit l'année ou la semaine********
    'What we need to know:
    'per vacation:
    '       Max number of Gardes
    '       Min number of Gardes
    'Vacations spe:
    '    Visite Interne rég. 
    '    Visites MonoLabo 
    'Situation à chaque vacation du décompte
    'Stockage de la situation de chaque décompte au moyen du fichier FicDgtp.tmp -Structure KDPla
    '
    '--------------------------------------------------------------
    ' 27 11 18
    ' the new version Stk_Ban is also available
    '

    Public Structure Stk_OldCte
        ''' <summary>
        ''' Four characters in the older file layout, where Stk_Cte uses ten. The records therefore
        ''' differ in size, and old files cannot be read through the new structure.
        ''' </summary>
        <VBFixedString(4)> Public CteVac As String  'Constante de la 2ème partie du bandeau
        Public Sub Init(ByVal Vnom As String)
            CteVac = Vnom
        End Sub
    End Structure

    Public Structure Stk_Cte
        <VBFixedString(10)> Public CteVac As String  'Constante de la 2ème partie du bandeau
        Public Sub Init(ByVal Vnom As String)
            CteVac = Vnom
        End Sub
    End Structure

    '=================================== 6 janvier 18==================*******

    'Let the structure of the vacations
    Public Structure Stk_OldBan         'Vacation est constituée de deux bandeaux  
        'Allocation statique et non dynamique (25 juillet 2018=> avant La fixation du nombre de créneaux n'était organisaé qu'en fichier physique de manière à pouvoir être rapidement modifiée
        <VBFixedArray(4)> Public AJmoins() As Stk_OldCte    'Constante de la 2ème partie du papos

        Public Sub Init()
            ReDim AJmoins(4)
            For ii = 0 To 4
                AJmoins(ii).Init("...")
            Next
        End Sub
    End Structure


    Public Structure Stk_Ban         'Vacation est constituée de deux bandeaux  
        'Allocation statique et non dynamique (25 juillet 2018=> avant La fixation du nombre de créneaux n'était organisaé qu'en fichier physique de manière à pouvoir être rapidement modifiée
        <VBFixedArray(4)> Public AJmoins() As Stk_Cte    'Constante de la 2ème partie du papos

        Public Sub Init()
            ReDim AJmoins(4)
            For ii = 0 To 4
                AJmoins(ii).Init("...")
            Next
        End Sub

        ''' <summary>
        ''' Copies the five constants of an old band. A four-character value fits in the
        ''' ten-character field, which is padded with spaces when written.
        ''' </summary>
        Public Sub InitParOld(ByRef BanOrig As Stk_OldBan)
            ReDim AJmoins(4)
            For ii = 0 To 4
                AJmoins(ii).Init(BanOrig.AJmoins(ii).CteVac)
            Next
        End Sub

    End Structure

    Public Structure Stk_OldVak            'structure de décrivant tout type de vacations par planification
        <VBFixedString(4)> Public NomVac As String              'Constante de la vacation--> Los id_s ,setc...
        Public Duree As Stc_Mhr              'Durée de la vacation
        Public HTCompta As Integer            'durée de la vacation en minutes confondues  
        Public NCren As Integer               'Numero du creneau a lequel se trouve le plus souvent la vacation
        <VBFixedArray(9)> Public Papos() As Stk_OldBan   '(0 à 9) Bandeaux nécessaire(s) à la proposition d'une vacation  (prp) ou d'un id_(dgt)
        Public NivBanOp As Integer                              'Niveau du bandeau ouvert(0 pour les Visite_niveaux initiaux; Id_f et Id_s=2;Prp et Setc=4; All1=6 si double, e.g. pr, Id_
        '  les documents Forms (NomVac)
        '    1-pour un id_ d'un choix: id_d f la suite de la formule sur trois lignes-->Rappel des spécifics
        '    2-prp c'est le document formule dédié aux proposés(infos et questions ) pour cet dgt
        '    3-pour un setc: le document formule dédié au setleurs pour ce décompte
        Public IdVac As Integer               'Index de vacation qui par delà les pagnoles ne bougera pas------ALL1=0; prp=1; id_f=2; PS1=3; PS2=4; Setm=5; id_dm=6; id_sn=7; id_s5=8; setc=9; 
        <VBFixedArray(99)> Public Affect() As Stk_Aff          'Une affectation par papos

        Public Sub init(ByVal Vnom As String)
            ' The loop below fills Papos(0) to Papos(9), so StKGntLetMax must be at least 10. The
            ' file layout declared by VBFixedArray(9) also holds ten bands.
            ReDim Papos(StKGntLetMax - 1)
            ReDim Affect(99)
            Dim tpB As New Stk_OldBan
            tpB.Init()
            Dim tpC As New Stk_OldCte
            tpC.Init("...")
            ' Each initialisation also sets the shared Taille_StkOldBan.
            Taille_StkOldBan = Len(tpB) + 5 * Len(tpC)
            NomVac = Vnom

            If Vnom = "..." Then
                Duree.init(0, 0)
            Else
                Duree.init(1, 0)
            End If
            ' For example, "..." gets 0 h 0 min, so HTCompta is 0; any other name gets 1 h 0 min,
            ' so HTCompta is 60.
            HTCompta = (Duree.hr * 60) + Duree.mn

            NCren = 1

            'Initialisation des bandeaux
            For ii As Integer = 0 To 9
                Papos(ii).Init()
            Next
            If Vnom = "..." Then
                'cas général Papos(0)
                Papos(0).AJmoins(0).CteVac = "8"
                Papos(0).AJmoins(1).CteVac = "17"
            End If

            NivBanOp = 0                                    'pas encore défini 30 janvier 2018
            For ii As Integer = 0 To 99
                Affect(ii) = New Stk_Aff
                Affect(ii).Init("", "", False)              'Aucune affectation pour l'instant dans ce Papos
            Next

        End Sub



    End Structure

    'NOUVEAU 08 janvier 2018 * table des vacations affectées ou non 
    Public Structure Stk_OldQuo            'Structure de décrivant tout type de vacations par quotas
        <VBFixedString(10)> Public NomQuo As String             'Constante de la vacation--> Los id_s ,setc...
        Public IdLst As Integer                                 'Numéro de la vacation
        <VBFixedArray(99)> Public QuotaMin() As Integer   'quota min par créneau
        <VBFixedArray(99)> Public QuotaMax() As Integer   ' idem pour le quota max

        Public Sub Init(ByVal QNom As String)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = QNom.Trim(" "c)
        End Sub
    End Structure

    Public Structure Stk_Quo            'Structure de décrivant tout type de vacations par planification
        <VBFixedString(10)> Public NomQuo As String             'Constante de la vacation--> Los id_s ,setc...
        Public IdLst As Integer                                 'Numéro de la vacation
        <VBFixedArray(99)> Public QuotaMin() As Integer   'quota min par créneau
        <VBFixedArray(99)> Public QuotaMax() As Integer   ' idem pour le quota max

        Public Sub Init(ByVal QNom As String)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = QNom.Trim(" "c)
            For ii As Integer = 0 To 99
                QuotaMin(ii) = 0
                ' Defaults for each of the 100 slots (0 to 99) are a minimum of 0 and a maximum of
                ' 1. Stk_OldQuo.Init leaves both at 0.
                QuotaMax(ii) = 1
            Next
        End Sub


        Public Sub Init_ParVac(ByVal StkVak As Stk_Vak)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            NomQuo = StkVak.NomVac.Trim(" "c)
            IdLst = StkVak.IdVac
            For ii As Integer = 0 To 99
                QuotaMin(ii) = 0
                QuotaMax(ii) = 1
            Next
        End Sub


        Public Sub AuxNormes()
            'Supprime le blanc de queue qui pourrait être entré par l'utilisateur
            NomQuo = NomQuo.Trim(" "c)
        End Sub


        Public Sub Init_ParOld(ByRef QuoOrig As Stk_OldQuo)
            ReDim QuotaMin(99)
            ReDim QuotaMax(99)
            ' The name is copied as it was read, including its fixed-width padding. It is trimmed
            ' later by AuxNormes.
            NomQuo = QuoOrig.NomQuo
            IdLst = QuoOrig.IdLst
            For ii As Integer = 0 To 99
                QuotaMin(ii) = QuoOrig.QuotaMin(ii)
                QuotaMax(ii) = QuoOrig.QuotaMax(ii)
            Next
        End Sub
    End Structure

    'La class des quotas desprises par vacation
    '---------01 02 18----------- 
    Public Class Kls_Quo
        Public LstQuo As New List(Of Stk_Quo)
        'je prépare le chemin daccès au fichier de planif Fic(B/A)Quoyymmdd.tmp
        Private Moddal As Integer                'A définir dès la sélection du mode à la lecture de la liste des semaines
        Private No_FiQuo As Integer
        Private Taille_StkQuo As Integer
        Public Nom_FiQuo As String

        '03 06 18
        Public Function IdQuoParNom(ByVal QNom As String) As Integer
            'Lorsque la recherche est négative le retour vaut -1
            For ii As Integer = 0 To LstQuo.Count - 1
                ' Only the argument is trimmed and stored names are compared as they stand. When
                ' names repeat, the first match wins.
                If LstQuo(ii).NomQuo = QNom.Trim(" "c) Then Return ii
            Next
            Return -1
        End Function

        '03 06 18
        Private Function RefQuoParNom(ByVal QNom As String) As Stk_Quo

            For ii As Integer = 0 To LstQuo.Count - 1
                If LstQuo(ii).NomQuo = QNom.Trim(" "c) Then Return (LstQuo(ii))
            Next
            ' When no name matches, a default Stk_Quo is returned whose NomQuo and arrays are
            ' Nothing, so a caller must check it before indexing QuotaMin.
            Return New Stk_Quo
        End Function

        '11 06 18
        Public Function Index_Lst(ByVal QNom As String) As Integer
            For ii As Integer = 0 To LstQuo.Count - 1
                If LstQuo(ii).NomQuo = QNom.Trim(" "c) Then Return ii
            Next
            Return -1
        End Function

        Public Sub Actu_FiQuo()
            Dim TmpRg As Integer = 1
            Dim StcQuo As New Stk_Quo
            Dim NumJock As Integer
            Dim NFicTmp As String = RepDeSession & "FicQuo.tmp"

            NumJock = FreeFile()
            'Création du fichier provisue des vacations
            FileOpen(NumJock, NFicTmp, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)
            ' The old entries are copied out before LstQuo is cleared, so they can be matched by
            ' name while the list is rebuilt in the order of Klsvac.LstVak.
            Dim LstAnc As New List(Of Stk_Quo)(LstQuo)
            LstQuo.Clear()
            'On reprend l'ensemble des quotas pour les alimenter sur le nouveau fichier dans l'ordre des quotas
            Dim ped As Integer
            For tpo As Integer = 0 To Klsvac.LstVak.Count - 1
                Dim NomCherche As String = Klsvac.LstVak(tpo).NomVac.Trim(" "c)
                ' The match is exact and case-sensitive against the trimmed vacation name. A
                ' vacation with no quota gets defaults from Init_ParVac, and a quota whose name
                ' matches no vacation is left out of both the new list and the new file.
                ped = LstAnc.FindIndex(Function(Anc As Stk_Quo) String.Equals(Anc.NomQuo, NomCherche))
                If ped > -1 Then
                    StcQuo = LstAnc(ped)
                    StcQuo.IdLst = tpo
                Else
                    StcQuo.Init_ParVac(Klsvac.LstVak(tpo))
                End If
                LstQuo.Add(StcQuo)

                ' The temporary file is written in full and closed before Nom_FiQuo is touched, so
                ' a failure while writing leaves the existing quota file as it was.
                FilePut(NumJock, StcQuo, TmpRg)
                TmpRg += Taille_StkQuo
            Next

            FileClose(NumJock)
            '---------------Si le fichier des quotas existe, l'effacer=> il est remplacé par le FicQuoyymmdd.tmp-- ***
            If My.Computer.FileSystem.FileExists(Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Nom_FiQuo)
            'Renommage de FicQuo.tmp en FicQuoyymmdd.tmp --->FicQuoyymmdd.tmp peut exister ou ne pas exister
            My.Computer.FileSystem.RenameFile(NFicTmp, System.IO.Path.GetFileName(Nom_FiQuo))
        End Sub


        '1) ouverture du fichier des quotas
        '2)Rechercher le garde dans le fichier
        '3)Enregistrer le garde après mise à jour
        Public Sub Enreg_EltQuo(ByRef RefQuo As Stk_Quo)

            Dim TmpRg As Integer = 1
            Dim StcQuo As New Stk_Quo, ModRef As Boolean
            No_FiQuo = FreeFile()
            'Ouverture du fichier des quotas
            FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)
            ModRef = False
            'Vérification des normes avant enregistrement
            RefQuo.AuxNormes()
            For ii As Integer = 1 To FileLen(Nom_FiQuo) / Taille_StkQuo
                FileGet(No_FiQuo, StcQuo, 1 + ((ii - 1) * Taille_StkQuo))
                ' Every record with the same name is overwritten, not only the first one.
                If StcQuo.NomQuo.Trim(" "c) = RefQuo.NomQuo Then

                    FilePut(No_FiQuo, RefQuo, TmpRg)
                    ModRef = True
                End If
                TmpRg += Taille_StkQuo
            Next

            ' If no record matched, TmpRg now points just past the last record, for example 1 + 3
            ' * Taille_StkQuo for a file of three records, so the quota is appended. LstQuo is not
            ' changed by this method.
            If Not ModRef Then FilePut(No_FiQuo, RefQuo, TmpRg)
            FileClose(No_FiQuo)
        End Sub

        Public Function ExisteDansLstQuo(ByRef RefStcQ As Stk_Quo) As Boolean
            Dim NomRef As String = RefStcQ.NomQuo.Trim(" "c)
            Return LstQuo.Any(Function(ByVal Ende As Stk_Quo) String.Equals(Ende.NomQuo, NomRef))
        End Function
        '--------------20 12 2020---------------
        Public Function Exist_ParNom(ByVal NewNomQuo As String) As Boolean
            Return LstQuo.Any(Function(ByVal Vtir As Stk_Quo) Vtir.NomQuo = NewNomQuo.Trim(" "c))
        End Function
        '03 06 1
        Public Function Rang_DansLst(ByVal QNom As String) As Integer
            For ii As Integer = 0 To LstQuo.Count - 1
                If String.Equals(LstQuo(ii).NomQuo, QNom.Trim(" "c)) Then Return ii
            Next
            Return -1
        End Function

        '---03 06 18 ----------------------------
        Public Function RefQuo(ByVal QNom As String) As Stk_Quo
            For Each EltStk In LstQuo
                If String.Equals(EltStk.NomQuo, QNom.Trim(" "c)) Then Return EltStk
            Next

            ' The not-found result is the same default record as in RefQuoParNom, with Nothing
            ' arrays.
            Return New Stk_Quo
        End Function

        '-----------------------23 01 18 avec lst(index) à voir index ou id_(dgt)
        Public Sub Enreg_FiQuo()
            Dim TmpRg As Integer = 1
            Dim NumJock As Integer
            Dim NFicTmp As String = RepDeSession & "FicQuo.tmp"

            NumJock = FreeFile()
            'Création du fichier provisue des quotas
            FileOpen(NumJock, NFicTmp, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)

            For ii As Integer = 0 To LstQuo.Count - 1
                'Vérification des normes avant enregistrement
                ' Stk_Quo is a structure: the trimmed copy is stored back into the list.
                Dim StkQuo As Stk_Quo = LstQuo(ii)
                StkQuo.AuxNormes()
                LstQuo(ii) = StkQuo
                FilePut(NumJock, StkQuo, TmpRg)
                TmpRg += Taille_StkQuo
            Next
            FileClose(NumJock)

            'Dans ce fichier provisoire il n'est plus garanti que les générations antérieures existent 
            '---------------Effacer le fichier quotas dédié --- ***
            My.Computer.FileSystem.DeleteFile(Nom_FiQuo)
            My.Computer.FileSystem.RenameFile(NFicTmp, System.IO.Path.GetFileName(Nom_FiQuo))
        End Sub

        '29 janvier 18
        Public Sub MAJ_ParOldQuo()
            Dim JocJok As Integer, NomFiQuo As String
            'Style de fichier quotas
            If Moddal Then
                NomFiQuo = Rep_RePlan & Path.GetFileNameWithoutExtension(Nom_FiQuo) & Extens_FiKta
            Else   'Fichier annuel
                NomFiQuo = Rep_RePlan & Path.GetFileNameWithoutExtension(Nom_FiQuo) & Extens_FiKty
            End If

            If My.Computer.FileSystem.FileExists(NomFiQuo) Then
                'En cas de réussite de lecture et écriture tout de suite le fichier old sera renommé et à la fin de la procédure le fichier contenant
                Try
                    'Détermination de la taille du stocklet par defaut
                    Dim CompQuo As New Stk_OldQuo
                    CompQuo.Init("...")
                    Dim Ltl_StkOldQuo As Integer
                    Dim NombreDeGardes As Integer = 0
                    ' This uses the same formula as Taille_StkQuo, so old and new records have the
                    ' same length as long as the two structures keep the same fields. The loop
                    ' still reads with the old length and writes with the new one.
                    Ltl_StkOldQuo = Len(CompQuo) + (198 * Len(NombreDeGardes))
                    Dim Composante As New Stk_Quo
                    Composante.Init_ParOld(CompQuo)

                    'On renomme le fichier_old
                    My.Computer.FileSystem.RenameFile(NomFiQuo, System.IO.Path.GetFileName(NomFiQuo) & "_old")
                    NomFiQuo &= "_old"

                    'Réorganisation des structur du nouveau fichier
                    FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)

                    'Réception du fichier old
                    JocJok = FreeFile()
                    FileOpen(JocJok, NomFiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Ltl_StkOldQuo)

                    ' Records are read at byte 1, 1 + size, 1 + 2 * size and so on, so the file
                    ' length is expected to be a whole multiple of Ltl_StkOldQuo. Record ii of the
                    ' old file is written at the same rank ii in the new one.
                    For ii As Integer = 1 To FileLen(NomFiQuo) / Ltl_StkOldQuo
                        FileGet(JocJok, CompQuo, 1 + ((ii - 1) * Ltl_StkOldQuo))
                        Composante.Init_ParOld(CompQuo)

                        'Réorganisation de la structure
                        FilePut(No_FiQuo, Composante, 1 + ((ii - 1) * Taille_StkQuo))
                    Next
                    FileClose(No_FiQuo)
                    FileClose(JocJok)

                    'Effacement du fichier OLD
                    My.Computer.FileSystem.DeleteFile(NomFiQuo)

                Catch ex As Exception
                    FileClose(No_FiQuo)
                    If JocJok <> 0 Then FileClose(JocJok)
                    If NomFiQuo.EndsWith("_old") AndAlso My.Computer.FileSystem.FileExists(NomFiQuo) Then
                        My.Computer.FileSystem.RenameFile(NomFiQuo, System.IO.Path.GetFileName(NomFiQuo.Substring(0, NomFiQuo.Length - 4)))
                    End If
                    MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiQuo, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Sub

        '23 05 18
        Public Function Compatible() As Boolean
            ' Order matters here: the same names in a different order are reported as
            ' incompatible. The names are compared with <> and neither side is trimmed.
            If LstQuo.Count <> Klsvac.LstVak.Count Then Return False
            For cpt As Integer = 0 To LstQuo.Count - 1
                If LstQuo(cpt).NomQuo <> Klsvac.LstVak(cpt).NomVac Then Return False
            Next
            Return True
        End Function

        '=========================================27 05 2018 *
        'On se propose de lire le fichier des qauotas
        Public Sub Lire_FiQuo()
            Dim TmpRg As Integer, AuxQuo As New Stk_Quo
            LstQuo.Clear()
            Try
                'Ouverture du fichier des quotas
                No_FiQuo = FreeFile()
                FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)

                For tpi As Integer = 1 To FileLen(Nom_FiQuo) / Taille_StkQuo
                    FileGet(No_FiQuo, AuxQuo, 1 + ((tpi - 1) * Taille_StkQuo))
                    ' IdLst is reset to the record's 0-based rank, so the value stored in the file
                    ' is not kept.
                    AuxQuo.IdLst = tpi - 1
                    AuxQuo.AuxNormes()
                    LstQuo.Add(AuxQuo)
                Next

                FileClose(No_FiQuo)
            Catch ex As Exception
                MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiQuo & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
                FileClose(No_FiQuo)
                ' On any read error the quota file is deleted and the program ends with End. The
                ' next time this class is constructed it finds no file and recreates one with
                ' default quotas.
                If My.Computer.FileSystem.FileExists(Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Nom_FiQuo)
                DirectClose = True
                End
            End Try
        End Sub

        '28 07 20
        Public Sub New(ByVal NomFic As String,
                       ByVal Mode As Boolean)

            ' CInt(True) is -1 and CInt(False) is 0, so Moddal is -1 in weekly mode and 0 in
            ' yearly mode. The If tests treat any non-zero value as True.
            Moddal = CInt(Mode)                                'Mode hebdo vaut true, mode annuel vaut false
            If Moddal Then
                'Cas des fichiers hebdomadaires
                Nom_FiQuo = RepDeSession & NomFic.Trim(" "c) & Extens_FiKta
            Else
                'Cas des fichiers annuels
                Nom_FiQuo = RepDeSession & NomFic.Trim(" "c) & Extens_FiKty

            End If

            '=================25 07 2018============================================================================
            '26 07 18
            'On résoud à la source le problème de Payelle variable
            Dim nbpret As Integer = 0
            Dim StcQuo As New Stk_Quo
            StcQuo.Init("...")
            ' Len(StcQuo) is taken after Init has sized both arrays, then 198 * Len(nbpret) is
            ' added; with a 4-byte Integer that is 198 * 4 = 792 bytes. Every FileOpen and every
            ' record position in this class uses this value, so it has to be set before the file
            ' is created or read below.
            Taille_StkQuo = Len(StcQuo) + (198 * Len(nbpret))
            No_FiQuo = FreeFile()

            ' A missing file is created with one default record per vacation, written at byte 1 +
            ' cpt * Taille_StkQuo in the order of Klsvac.LstVak.
            If Not My.Computer.FileSystem.FileExists(Nom_FiQuo) Then
                'Création du fichier des quotas
                FileOpen(No_FiQuo, Nom_FiQuo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, Taille_StkQuo)

                For cpt As Integer = 0 To Klsvac.LstVak.Count - 1
                    StcQuo.Init_ParVac(Klsvac.LstVak(cpt))
                    FilePut(No_FiQuo, StcQuo, 1 + (cpt * Taille_StkQuo))
                Next
                FileClose(No_FiQuo)
            End If

            '===================Lire le fichier et le temps
            Lire_FiQuo()

            ' Compatible compares by position, so the file is rebuilt whenever the quota list and
            ' the vacation list differ in count, in name or in order.
            If Not Compatible() Then Actu_FiQuo()
        End Sub

        Public Sub Close()

        End Sub


    End Class

    Partial Public Structure Stk_Vak            'structure de décrivant tout type de vacations par planification
        <VBFixedString(10)> Public NomVac As String              'Constante de la vacation--> Los id_s ,setc...
        Public Duree As Stc_Mhr              'Durée de la vacation
        Public HTCompta As Integer            'durée de la vacation en minutes confondues  
        Public NCren As Integer               'Numero du creneau a lequel se trouve le plus souvent la vacation
        <VBFixedArray(9)> Public Papos() As Stk_Ban   '(0 à 9) Bandeaux nécessaire(s) à la proposition d'une vacation  (prp) ou d'un id_(dgt)
        Public NivBanOp As Integer                              'Niveau du bandeau ouvert(0 pour les Visite_niveaux initiaux; Id_f et Id_s=2;Prp et Setc=4; All1=6 si double, e.g. pr, Id_
        '  les documents Forms (NomVac)
        '    1-pour un id_ d'un choix: id_d f la suite de la formule sur trois lignes-->Rappel des spécifics
        '    2-prp c'est le document formule dédié aux proposés(infos et questions ) pour cet dgt
        '    3-pour un setc: le document formule dédié au setleurs pour ce décompte
        Public IdVac As Integer               'Index de vacation qui par delà les pagnoles ne bougera pas------ALL1=0; prp=1; id_f=2; PS1=3; PS2=4; Setm=5; id_dm=6; id_sn=7; id_s5=8; setc=9; 
        <VBFixedArray(99)> Public Affect() As Stk_Aff          'Une affectation par papos

        Public Sub init(ByVal Vnom As String)
            ' The loop below fills Papos(0) to Papos(9), so StKGntLetMax must be at least 10 here
            ' as well.
            ReDim Papos(StKGntLetMax - 1)
            ReDim Affect(99)
            Dim tpB As New Stk_Ban
            tpB.Init()
            Dim tpC As New Stk_Cte
            tpC.Init("...")
            ' Each initialisation also sets the shared Taille_StkBan.
            Taille_StkBan = Len(tpB) + 5 * Len(tpC)
            NomVac = Vnom

            If Vnom = "..." Then
                Duree.init(0, 0)
            Else
                Duree.init(1, 0)
            End If
            HTCompta = (Duree.hr * 60) + Duree.mn

            NCren = 1

            'Initialisation des bandeaux
            For ii As Integer = 0 To 9
                Papos(ii).Init()
            Next
            If Vnom = "..." Then
                'cas général Papos(0)
                Papos(0).AJmoins(0).CteVac = "8"
                Papos(0).AJmoins(1).CteVac = "17"
            End If

            NivBanOp = 0                                    'pas encore défini 30 janvier 2018
            For ii As Integer = 0 To 99
                Affect(ii) = New Stk_Aff
                Affect(ii).Init("", "", False)              'Aucune affectation pour l'instant dans ce Papos
            Next

        End Sub


    End Structure

End Module
