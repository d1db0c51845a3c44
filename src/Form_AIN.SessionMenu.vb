Imports System.IO  'pour les fichiers

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

#Region "Modèle"

    Public Sub Ouvrir_Modèle_Form(ByVal keepFocus As Boolean)
        'Détermination du nombre de vacations par cycle par la 1ère en partant de 1 dans TList2L.dat
        If ClsVac IsNot Nothing Then ClsVac.Close()
        ClsVac = New Cls_Vac  'Crée une nouvelle instance de la classe

        ' The opening goes on only when the Inactiv value of the first vacation equals SemParCyc.
        ' Otherwise the user is told the count found, the last-session path is restored and ClsVac
        ' is closed again. The Morf path has no such check.
        If ClsVac.lstVac(0).Inactiv = SemParCyc Then

            ' VB Or evaluates both sides. The saved focus range is kept only when keepFocus is
            ' True and FinYFocus is above 0; keepFocus with FinYFocus = 0 still resets to
            ' 0..ColMaxYll.
            If Not keepFocus Or My.Settings.FinYFocus <= 0 Then  'Si ce n'est pas l'ouverture par défaut au démarrage qui nécessite de garder le focus et de ne pas avoir l'ouverture des modules
                'seulement tous les modules sont fermés et rafraîchissement de la zone à zéro
                My.Settings.DebYFocus = 0   'la 1ère ligne visible est la ligne d'indices déclarés la 1ère de la ZLiTriĐ2
                My.Settings.FinYFocus = ColMaxYll

            End If

            ' The timed span runs from closing the modules to placing the grid. The result is
            ' appended to the FormCop title.
            ChronoAllStart()
            FERMETURE_MODULES_FORM(True)
            OUVERTURE_SESSION_Modèle_FORM()
            ProgramStart = False  'Utilisé pour DGT
            ' INIT_TYPE_SESSION set LiDAllMax to -1. If the session opening leaves it at 0 or
            ' below, the modules open with default sizes.
            If LiDAllMax <= 0 Then   'Pas de fichier DGT trouvé donc on ouvre tous les modules
                Ouvrir_FormVac(1)   'on ne prend que la 1er vacation
                Ouvrir_FormGnt(0) 'L'ajustement des dimensions de FORMGNT est à ouvrir avant FORMDGT, on ouvre celle par défaut c'est à dire la 0
                Ouvrir_FormDgt(0)   'on prend les dimensions par défaut
            End If
            PosiFormPlus()
            'Mise en place de la grille ZLiTriĐ2 allant de la colonne zéro au max, pour le premier affichage
            FormYll.ContrôlZon_LLcPln(0, ColMaxYll)
            ChronoAllStop()

            If FormCop IsNot Nothing Then FormCop.Text &= "                                         " & Durée_Ouverture_Txt & ChronoAllResult()
        Else
            MonDial_Ok(Ouverture_Cancelled_Txt, Les_sessions_utilisent_Txt & ClsVac.lstVac(0).Inactiv.ToString & Les_sessions_part2_Txt, Changez_de_Rep_Txt, Ico_Interdiction)

            My.Settings.FicDeLastSess = OldNomFic  'On remet les accents et caractères spéciaux qu'AddExtension initiale a évacués

            If ClsVac IsNot Nothing Then ClsVac.Close()

        End If

    End Sub

    Public Sub Ouvrir_Modèle_Morf(ByVal keepFocus As Boolean)
        'Détermination du nombre de vacations par cycle par la 1ère en partant de 1 dans TList2H.dat
        If Klsvac IsNot Nothing Then Klsvac.Close()
        Klsvac = New Kls_Vac  'Crée une nouvelle instance de la classe

        If Not keepFocus Or My.Settings.FinYFocus <= 0 Then  'Si ce n'est pas l'ouverture par défaut au démarrage qui nécessite de garder le focus et de ne pas avoir l'ouverture des modules
            'seulement tous les modules sont fermés et rafraîchissement de la zone à zéro
            My.Settings.DebYFocus = 0   'la 1ère ligne visible est la ligne d'indices déclarés la 1ère de la ZLiTriĐ2
            My.Settings.FinYFocus = ColMaxYll

        End If

        KhronoAllStart()
        FERMETURE_MODULES_MORF(True)
        OUVERTURE_SESSION_Modèle_MORF()
        ProgramStart = False  'Utilisé pour DGT
        If LiDAllMax <= 0 Then   'Pas de fichier DGT trouvé donc on ouvre tous les modules
            Ouvrir_MorfVac(1)   'on prend la 2ème puisque on a FiVak.Length 2 pour la 1ère
            Ouvrir_MorfGnt(PremKren) 'L'ajustement des dimensions de FORMGNT est à ouvrir avant FORMDGT, on ouvre celle par défaut c'est à dire la 0
            Ouvrir_MorfDgt(0)   'on prend les dimensions par défaut
        End If
        PosiMorfPlus()
        'Mise en place de la grille ZLiTriĐ2 allant de la colonne zéro au max, pour le premier affichage
        MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
        KhronoAllStop()

        If MorfCop IsNot Nothing Then MorfCop.Text &= "                                         " & Durée_Ouverture_Txt & KhronoAllResult()

    End Sub

    Public Sub Ouvrir_Modèle(ByVal keepFocus As Boolean)
        ' CycleHebdo True always routes to the Morf variants. CestPartiou, FERMER_SESSENCOURS,
        ' TestExist_Rep_RePlan and Cloner_Session use the same switch.
        If CycleHebdo Then   'CycleHebdo est True
            Ouvrir_Modèle_Morf(keepFocus)
        Else
            Ouvrir_Modèle_Form(keepFocus)
        End If

    End Sub

#End Region

#Region "Session"

    Public Function CestPartiou_Form() As Boolean

        ' VB Or reads both flags. With no search running, the block reading is switched off and
        ' True is returned at once.
        If Not (ClsAll.TachEnCours Or ClsYll.TachEnCours) Then

            ClsBlp.OkLireZonBloc = False
            Return True
        Else

            ' On a yes, stop flags are set on whichever searcher is busy and True is returned
            ' without waiting for the search to end. A no keeps the session open.
            If MonDial_Ok("", RECHERCHE_EN_COURS_Txt, VoulezVous_Quitter_Txt, Ico_ExclamaRouge) Then

                If ClsAll.TachEnCours Then
                    ClsAll.StopCombi = True
                    ClsAll.StopReChe = True
                End If

                If ClsYll.TachEnCours Then
                    ClsYll.StopReChe = True
                    ClsYll.StopCombi = True
                End If

                ClsBlp.OkLireZonBloc = False
                Return True

            Else

                Return False

            End If

        End If

    End Function

    Public Function CestPartiou_Morf() As Boolean
        If Not (KlsAll.TachEnCours Or KlsYll.TachEnCours) Then
            KlsBlq.OkLireZonBloc = False
            Return True
        Else
            If MonDial_Ok("", RECHERCHE_EN_COURS_Txt, VoulezVous_Quitter_Txt, Ico_ExclamaRouge) Then
                If KlsAll.TachEnCours Then
                    KlsAll.StopCombi = True
                    KlsAll.StopReChe = True
                End If
                If KlsYll.TachEnCours Then
                    KlsYll.StopReChe = True
                    KlsYll.StopCombi = True
                End If
                KlsBlq.OkLireZonBloc = False
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Function CestPartiou() As Boolean

        ' FormAVA is closed before the question, so it is closed even when the user answers no.
        If FormAVA IsNot Nothing Then FormAVA.Close()

        If CycleHebdo Then   'CycleHebdo est True
            Return CestPartiou_Morf()
        Else
            Return CestPartiou_Form()
        End If

    End Function

    Private Sub SESSEVAL()

        ' SessAge and DurEval are in hours, as 30 * 24 below shows. The licence is accepted when
        ' CODELic equals either IDEnCODELic() or TheChosenOne.
        If SessAge > DurEval Then   'Session expirée
            If My.Settings.CODELic <> IDEnCODELic() And My.Settings.CODELic <> TheChosenOne Then
                MonDial_Ok(NeedReg_txt, Désol_Txt, EvalExpir_Txt, Ico_Quitter)
                FERMER_SESSENCOURS()
                MENU_NOSESS()
                MenuAide.ForeColor = Color.Red
                TSMI_Licence.ForeColor = Color.Red
                TSMI_CodAdmin.Enabled = (NomSessEnCours = BarbaSess)  'C'est nécessaire de déclarer cette propriété ici car .vb se charge avant .Designer.vb
                OUVRIR_PARAMS(TypParamsAIN.ModalType.Licence)  'Menu Params

                ProgramStart = True  'Pour empêcher BackUpSess et supprimer Title
            Else
                ' A valid code returns the menus to black after an earlier red warning.
                MenuAide.ForeColor = Color.Black
                TSMI_Licence.ForeColor = Color.Black
            End If

        Else
            ' The reminder covers the last 720 hours.
            If SessAge >= DurEval - 30 * 24 Then  'Pour les trente derniers jours
                If My.Settings.CODELic <> IDEnCODELic() And My.Settings.CODELic <> TheChosenOne Then
                    ' Integer division rounds down. With 50 hours left the message says 2 days;
                    ' with 47 hours, or at exactly DurEval, the count is 1 or 0 and the
                    ' near-expiry message is shown instead.
                    Dim NbJourRestant As Integer = (DurEval - SessAge) \ 24
                    If NbJourRestant > 1 Then
                        MonDial_Ok(PensezA_txt, RappelExpir_Txt & NbJourRestant & " " & Mess_Jours_Txt, "", Ico_Information)
                    Else
                        MonDial_Ok(PensezA_txt, PresquExpir_Txt, "", Ico_Information)
                    End If

                End If

            End If

        End If

    End Sub

    Private Sub TestExist_Rep_RePlan()

        ' If the stored folder is missing, the fixed default is tried. If that is also missing, it
        ' is created through the vacation object of the current mode, so ClsVac or Klsvac must
        ' already exist.
        If My.Computer.FileSystem.DirectoryExists(Rep_RePlan) = False Then
            Rep_RePlan = My.Settings.RepParDef
            If My.Computer.FileSystem.DirectoryExists(Rep_RePlan) = False Then
                If CycleHebdo = True Then
                    Klsvac.Création_RepReplan()
                Else
                    ClsVac.Création_RepReplan()
                End If
            End If
        End If

    End Sub

    Private Sub Ouvrir_SessionPlanning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_OuvrirPlanning.Click

        ImNotReady = True

        If CestPartiou() Then

            Dim DiagOpenSess As New OpenFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()

            With DiagOpenSess
                ' Rep_RePlan must end with "\" because the last character is cut here, so
                ' "c:\2LPlan\" gives "c:\2LPlan". Without the trailing separator, the folder name
                ' would lose its final letter.
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                If My.Settings.MainBase Then
                    .Filter = Filtre_Session_FORM_Txt
                Else
                    .Filter = Filtre_Session_MORF_Txt
                End If
                .Multiselect = False
                .CheckFileExists = True
                .CheckPathExists = True

            End With

            If DiagOpenSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagOpenSess.FileName

                ' Reopening is refused unless the trimmed path differs from the last session, or
                ' ProgramStart is set, or a main-base session with SemParCyc = 4 has a
                ' CycleMensuel that no longer matches the saved CycleMens setting.
                If NomFic.Trim(" "c) <> My.Settings.FicDeLastSess Or ProgramStart Or (My.Settings.MainBase And Semparcyc = 4 And Not CycleMensuel = My.Settings.CycleMens) Then
                    'Si pas mêmes nom et dossier OU Si après lancement de Session0 il faut ouvrir la session choisie OU si on change de type : formulaire·règle à morfologie et inversement ET Planning-mensuel dans ce cas l'InitDirectory est changé pour ne ps avoir constamment le même dossier)

                    If NomFic.Trim(" "c) <> My.Settings.FicDeLastSess And Not ProgramStart Then
                        ' The outgoing session is backed up only when a different file was chosen
                        ' and ProgramStart is False. After an expired evaluation, SESSEVAL sets
                        ' ProgramStart to True, so this backup is skipped.
                        If CycleHebdo = True Then 'Morf
                            BackUpSess_MORF()
                        Else
                            BackUpSess_FORM()
                        End If
                    End If

                    ' OldNomFic is taken before FicDeLastSess is overwritten so that
                    ' Ouvrir_Modèle_Form can put it back if the vacation check refuses the
                    ' opening.
                    OldNomFic = My.Settings.FicDeLastSess  'On garde au cas où AddExtension aurait changé le nom pour le réaffecter du fait qu'il n'y a pas de problème si l'utilisateur a choisi un nom avec accent ou ponctuation

                    ' The path is stored trimmed of spaces only, to match the trimmed comparison
                    ' above; otherwise the same file would look new.
                    My.Settings.FicDeLastSess = NomFic.Trim(" "c)  'L'ouverture peut se faire à partir d'un dossier différent donc on remplace ReP_ReP + NomSessEnCours 
                    ' INIT_TYPE_SESSION must run before opening, because it resets LiDAllMax to -1
                    ' and may switch CycleHebdo, which decides which opening path runs.
                    INIT_TYPE_SESSION()
                    Ouvrir_Planning(False, False)
                    My.Settings.FirstStart = False

                Else
                    MonDial_Ok(Session_en_cours_Txt, Veuillez_Proposer_Un_Nom_Txt, "", Ico_Interdiction)
                End If

            End If

        End If

        ' SESSEVAL runs even when the dialog was cancelled or the user declined to stop a search.
        SESSEVAL() 'Le terme de la session dictée par la licence

        ImNotReady = False

    End Sub

    Private Sub Ouvrir_SessionModèle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_OuvrirModèle.Click

        ImNotReady = True

        If CestPartiou() Then

            Dim DiagOpenSess As New OpenFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()

            With DiagOpenSess
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                If My.Settings.MainBase Then
                    .Filter = Filtre_Session_FORM_Txt
                Else
                    .Filter = Filtre_Session_MORF_Txt
                End If
                .Multiselect = False
                .CheckFileExists = True
                .CheckPathExists = True

            End With

            If DiagOpenSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagOpenSess.FileName

                If NomFic.Trim(" "c) <> My.Settings.FicDeLastSess Or ProgramStart Or (My.Settings.MainBase And Semparcyc = 4 And Not CycleMensuel = My.Settings.CycleMens) Then
                    'Si pas mêmes nom et dossier OU Si après lancement de Session0 il faut ouvrir la session choisie OU si on change de type : formulaire·règle à morfologie et inversement ET mensuel-Planning dans ce cas l'InitDirectory est changé pour ne ps avoir constamment le même dossier)

                    If NomFic.Trim(" "c) <> My.Settings.FicDeLastSess And Not ProgramStart Then
                        If CycleHebdo = True Then 'Morf
                            BackUpSess_MORF()
                        Else
                            BackUpSess_FORM()
                        End If
                    End If

                    OldNomFic = My.Settings.FicDeLastSess  'On garde au cas où AddExtension aurait changé le nom pour le réaffecter du fait qu'il n'y a pas de problème si l'utilisateur a choisi un nom avec accent ou ponctuation

                    My.Settings.FicDeLastSess = NomFic.Trim(" "c)  'L'ouverture peut se faire à partir d'un dossier différent donc on remplace ReP_ReP + NomSessEnCours 
                    INIT_TYPE_SESSION()
                    Ouvrir_Modèle(False)
                    My.Settings.FirstStart = False

                Else
                    MonDial_Ok(Session_en_cours_Txt, Veuillez_Proposer_Un_Nom_Txt, "", Ico_Interdiction)
                End If

            End If

        End If

        SESSEVAL() 'Termine la session dictée par la licence
        ImNotReady = False

    End Sub

    Private Sub Créer_Planning_Form()
        'Détermination du nombre de vacations par cycle par la 1ère en partant de 1 dans TList2L.dat
        If ClsVac IsNot Nothing Then ClsVac.Close()
        ClsVac = New Cls_Vac  'Crée une nouvelle instance de la classe

        ' This is the same vacation count check as when opening a template. On refusal, the
        ' last-session path is reset to the fixed default below and ClsVac is closed.
        If ClsVac.lstVac(0).Inactiv = SemParCyc Then
            ' S'il n'y a pas de vacations inactives qui utilisent une semaine de moins
            My.Settings.DebAFocus = 0   'la 1ère colonne visible est celle d'indice déclaré dans la ZLiTriĐ2
            My.Settings.FinAFocus = ColMaxAll

            ChronoAllStart()
            FERMETURE_MODULES_FORM(True)
            OUVERTURE_SESSION_Planning_FORM()
            ProgramStart = False
            Ouvrir_FormVac(1)
            ' Vac and Gnt are forced visible after opening; Dgt is left as its own opening sets
            ' it.
            If FormVac IsNot Nothing Then FormVac.Visible = True
            Ouvrir_FormGnt(0)
            If FormGnt IsNot Nothing Then FormGnt.Visible = True
            Ouvrir_FormDgt(0)

            PosiFormPlus()
            ChronoAllStop()

            If FormCop IsNot Nothing Then FormCop.Text &= "                                         " & Durée_Ouverture_Txt & ChronoAllResult()

        Else
            MonDial_Ok(Ouverture_Cancelled_Txt, Les_sessions_utilisent_Txt & ClsVac.lstVac(0).Inactiv.ToString & Les_sessions_part2_Txt, Changez_de_Rep_Txt, Ico_Interdiction)

            ' The last-session path is reset to a fixed default file in the default folder with the Gnt
            ' extension.
            My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt  'To clear FicDeLastSess from ? and to ensure an unique default session for each directory

            If ClsVac IsNot Nothing Then ClsVac.Close()

        End If

    End Sub

    Private Sub Créer_Planning_Morf()
        'Détermination du nombre de vacations par cycle par la 1ère en partant de 1 dans TList2L.dat
        If Klsvac IsNot Nothing Then Klsvac.Close()
        Klsvac = New Kls_Vac  'Crée une nouvelle instance de la classe

        My.Settings.DebHFocus = 0   'la 1ère colonne visible est celle d'indice déclaré dans la ZLiTriĐ2
        My.Settings.FinHFocus = ColMaxAll

        KhronoAllStart()
        FERMETURE_MODULES_MORF(True)
        OUVERTURE_SESSION_Planning_MORF()
        ProgramStart = False
        Ouvrir_MorfVac(1)
        If MorfVac IsNot Nothing Then MorfVac.Visible = True
        Ouvrir_MorfGnt(PremKren)
        If MorfGnt IsNot Nothing Then MorfGnt.Visible = True
        Ouvrir_MorfDgt(0)
        PosiMorfPlus()
        KhronoAllStop()

        If MorfCop IsNot Nothing Then
            MorfCop.Text &= "                                         " & Durée_Ouverture_Txt & KhronoAllResult()
        End If

    End Sub

    Private Sub FERMER_SESSENCOURS()

        If CycleHebdo Then   'CycleHebdo est True
            FERMETURE_MORFS()
            FERMETURE_MODULES_MORF(True)
        Else
            FERMETURE_FORMS()
            FERMETURE_MODULES_FORM(True)
        End If

    End Sub

    Private Sub INIT_TYPE_SESSION()
        'Ces paramètres sont reconnus par le fichier qui est 'serialisé' en écrivant ces paramètres
        LiDAllMax = -1
        LiDYllMax = -1
        ColCellEC = 0  '0 correspond à la 1ère colonne
        LinCellEC = 0  'de même par défaut c'est la 1ère vaclitr 
        BloquEdit = True
        ' The two flags must differ: CycleHebdo is True for a template and False for a real
        ' session. When they are equal, the current session is closed first, because
        ' FERMER_SESSENCOURS uses the old CycleHebdo to choose between the Morf and Form closing.
        ' Only then is CycleHebdo flipped; reversing these two steps would close the wrong set of
        ' windows.
        If My.Settings.MainBase = CycleHebdo Then   'Si CycleHebdo=True alors ce doit être un modèle sinon une vraie session. Si une vraie session on ferme la session en cours et on libère cycleHebdo en le rendant de la même valeur que ce qu'est réglé MainBase 
            FERMER_SESSENCOURS()
            CycleHebdo = Not My.Settings.MainBase
        End If

    End Sub

    Private Sub Créer_Session_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_CréerSession.Click

        ImNotReady = True

        If CestPartiou() Then

            Dim DiagSaveSess As New SaveFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()
            With DiagSaveSess
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                If My.Settings.MainBase Then
                    .Filter = Filtre_Session_FORM_Txt
                Else
                    .Filter = Filtre_Session_MORF_Txt
                End If
                ' Overwrite prompting is off because an existing file is caught below, with the
                ' program's own message.
                .OverwritePrompt = False
                ' AddExtension appends the filter's extension; OldNomFic keeps the previous name
                ' in case this alters it.
                .AddExtension = True
            End With

            If DiagSaveSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagSaveSess.FileName
                ' This one base name opens the admin parameters instead of creating a session.
                If System.IO.Path.GetFileNameWithoutExtension(NomFic) = "0=1-1" Then 'Ops! par incident
                    OUVRIR_PARAMS(TypParamsAIN.ModalType.CodAdm)

                    ImNotReady = False
                    Exit Sub
                End If

                ' Filtrochem runs before the checks, so the 20-character limit and the existence
                ' test apply to the filtered name, extension excluded. "Equipe_Nuit" (11) passes.
                NomFic = Filtrochem(NomFic)
                If System.IO.Path.GetFileNameWithoutExtension(NomFic).Length <= 20 Then
                    If My.Computer.FileSystem.FileExists(NomFic.Trim(" "c)) = False Then

                        If Not String.IsNullOrWhiteSpace(NomFic) Then 'ne peut être vide

                            ' The current session is backed up before FicDeLastSess points at the
                            ' new file.
                            If NomFic.Trim(" "c) <> My.Settings.FicDeLastSess And Not ProgramStart Then
                                If CycleHebdo = True Then 'Morf
                                    BackUpSess_MORF()
                                Else
                                    BackUpSess_FORM()
                                End If
                            End If

                            My.Settings.FicDeLastSess = NomFic.Trim(" "c)  'L'ouverture peut se faire à partir d'un dossier différent donc on remplace ReP_ReP + NomSessEnCours 
                            INIT_TYPE_SESSION()

                            If CycleHebdo = True Then   'CycleHebdo est True
                                Créer_Planning_Morf() 'Formulaire de création planning morf
                            Else
                                Créer_Planning_Form()  'Formulaire de création planning
                            End If

                            ' The first-start hint is placed just right of the Gnt window, level
                            ' with its bottom. Location (100, 50) and size (400, 300) give (520,
                            ' 350). If that fails, the same text is shown in a plain MessageBox.
                            If My.Settings.FirstStart Then
                                Try
                                    If CycleHebdo Then
                                        If MorfGnt IsNot Nothing Then Réponse_bool(Form_AIN_TitrInter_Txt & "   " & ChrW(9881), Form_AIN_AjustInter_Txt, Menu_Txt & Form_AIN_MenuAffichage_Txt & "  " & ChrW(9010) & "  " & Form_AIN_TailleModules_txt, Box_OK, Ico_Taille, MorfGnt.Location.X + MorfGnt.Size.Width + 20, MorfGnt.Location.Y + MorfGnt.Size.Height)

                                    Else
                                        If FormGnt IsNot Nothing Then Réponse_bool(Form_AIN_TitrInter_Txt & "   " & ChrW(9881), Form_AIN_AjustInter_Txt, Menu_Txt & Form_AIN_MenuAffichage_Txt & "  " & ChrW(9010) & "  " & Form_AIN_TailleModules_txt, Box_OK, Ico_Taille, FormGnt.Location.X + FormGnt.Size.Width + 20, FormGnt.Location.Y + FormGnt.Size.Height)

                                    End If
                                Catch ex As Exception
                                    MessageBox.Show(Form_AIN_AjustInter_Txt & vbCrLf & vbCrLf & Menu_Txt & Form_AIN_MenuAffichage_Txt & "  " & ChrW(9010) & "  " & Form_AIN_TailleModules_txt & ".", ChrW(9881) & ChrW(9881) & ChrW(9881) & "   " & Form_AIN_TitrInter_Txt & "   " & ChrW(9881) & ChrW(9881) & ChrW(9881), MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                                End Try

                            End If

                            ' FirstStart is cleared even when the hint could not be shown, so it
                            ' appears only once.
                            My.Settings.FirstStart = False

                        End If 'String.IsNullOrWhiteSpace(NomFic)=False

                    Else
                        MonDial_Ok("", Cette_session_existe_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                    End If 'My.Computer.FileSystem.FileExists(NomFic.Trim(" "c))=False

                Else
                    MonDial_Ok(Création_Cancelled_Txt, Le_nom_ne_doit_pas_excéder_Txt, "", Ico_Interdiction)
                End If 'System.IO.Path.GetFileNameWithoutExtension(NomFic).Length<=20
            End If

        End If

        ImNotReady = False

    End Sub

#End Region

#Region "Duplication"

    Private Sub Cloner_Session_Form(ByVal NomFic As String, ByVal DgtPlanifiés As Boolean, ByVal DgtLiés As Boolean)

        Dim TypeVak As Boolean = False
        ImNotReady = True

        ' The closing session's folder and name are saved before the three globals below are
        ' rewritten from NomFic.
        RepSessFermée = RepDeSession
        NomSessFermée = NomSessEnCours

        ClsVac.INIT_LstVacClone()

        My.Settings.FicDeLastSess = NomFic.Trim(" "c)  'Réaffecte le chemin d'accès à la session à créer dans le dossier choisi
        ' GetDirectoryName returns no trailing separator, so "\" is added to keep the Rep_RePlan
        ' rule. For D:\Plans\Equipe plus the session extension, Rep_RePlan is "D:\Plans\",
        ' NomSessEnCours is "Equipe" and RepDeSession is "D:\Plans\Equipe\".
        Rep_RePlan = System.IO.Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
        NomSessEnCours = System.IO.Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
        RepDeSession = Rep_RePlan & NomSessEnCours & "\"
        If My.Computer.FileSystem.DirectoryExists(RepDeSession) = False Then
            My.Computer.FileSystem.CreateDirectory(RepDeSession)
        End If

        ' The vacation list file is copied into a folder only when it is absent there. TypeVak is
        ' True only for the first session created in that folder, and it is passed to
        ' Adapter_FiVac.
        If My.Computer.FileSystem.FileExists(Rep_RePlan & "TList2L" & Extens_FiVac) = False Then
            'Ce calcul des PosAvs ne doit se réaliser que pour la 1ère nouvelle session dans un nouveau dossier ReP_ReP
            TypeVak = True
            ClsVac.Copie_FiVac()
        End If

        ' ClsVac is rebuilt only after Rep_RePlan and the possible TList2L copy are in place.
        ClsVac.Close()
        ClsVac = New Cls_Vac
        ClsVac.Adapter_FiVac(TypeVak)

        ' The Gnt file goes beside the session folder, under Rep_RePlan; the Dgt, block and colour
        ' files go inside RepDeSession.
        ClsGnt.Copie_FiGnt(Rep_RePlan & NomSessEnCours)

        ' The menu handlers pass (False, False), (True, False) and (True, True), so a linked clone
        ' is always also a planned clone.
        If DgtLiés Then
            ClsDgt.Copie_FiDgt_WhitDep(RepDeSession & NomSessEnCours)
        Else
            ClsDgt.Copie_FiDgt_SanDep(RepDeSession & NomSessEnCours)

        End If

        If DgtPlanifiés Then
            ClsBlp.Copie_FiBlc(RepDeSession & NomSessEnCours, True)  'Le deuxième argument True pour avoir une pseudo session
            ClsByc.Copie_FiBlc(RepDeSession & NomSessEnCours, False)  'Le deuxième argument False pour ne pas écraser et pour la Byc
        End If

        QlsClr.Copie_FiClr(RepDeSession & NomSessEnCours)

        FERMETURE_MODULES_FORM(True)
        PREPARER_SESSION_FORM()
        SESSION_Planning_FORM()
        PosiFormPlus()
        ClsYll.Init_IdDgt_Lin()
        ImNotReady = False

    End Sub

    Private Sub Cloner_Session_morf(ByVal NomFic As String, ByVal DgtPlanifiés As Boolean, ByVal DgtLiés As Boolean)

        Dim TypeVak As Boolean = False
        ImNotReady = True

        RepSessFermée = RepDeSession
        NomSessFermée = NomSessEnCours

        Klsvac.INIT_LstVakClone()

        My.Settings.FicDeLastSess = NomFic.Trim(" "c)  'Réaffecte le chemin d'accès à la session à créer dans le dossier choisi
        Rep_RePlan = System.IO.Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
        NomSessEnCours = System.IO.Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
        RepDeSession = Rep_RePlan & NomSessEnCours & "\"
        If My.Computer.FileSystem.DirectoryExists(RepDeSession) = False Then
            My.Computer.FileSystem.CreateDirectory(RepDeSession)
        End If

        ' The Morf clone tests the same TList2L name with Extens_FiVak.
        If My.Computer.FileSystem.FileExists(Rep_RePlan & "TList2L" & Extens_FiVak) = False Then
            'Ce calcul des PosAvs ne doit se réaliser que pour la 1ère nouvelle session dans un nouveau dossier ReP_ReP
            TypeVak = True
            Klsvac.Copie_FiVac()
        End If

        Klsvac.Close()
        Klsvac = New Kls_Vac
        Klsvac.Adapter_FiVac(TypeVak)

        Klsgnt.Copie_FiGnt(Rep_RePlan & NomSessEnCours)


        If DgtLiés Then
            Klsdgt.Copie_FiDgt_WhitDep(RepDeSession & NomSessEnCours)
        Else
            Klsdgt.Copie_FiDgt_SanDep(RepDeSession & NomSessEnCours)

        End If

        If DgtPlanifiés = True Then
            KlsBlq.Copie_FiBlc(RepDeSession & NomSessEnCours, True)  'Le deuxième argument True pour avoir une pseudo session
            KlsByk.Copie_FiBlc(RepDeSession & NomSessEnCours, False)  'Le deuxième argument False pour ne pas écraser et pour la Byc
        End If

        QlsClr.Copie_FiClr(RepDeSession & NomSessEnCours)

        FERMETURE_MODULES_MORF(True)
        PREPARER_SESSION_MORF()
        SESSION_Planning_MORF()
        ' Only the Morf clone stores DgtLiés as GestionDepend and syncs the menu check.
        My.Settings.GestionDepend = DgtLiés
        TSMI_GestionDepend.Checked = My.Settings.GestionDepend
        PosiMorfPlus()
        KlsYll.Init_IdDgt_Lin()
        ImNotReady = False

    End Sub

    Private Sub Cloner_Session(ByVal NomFic As String, ByVal DgtPlanifiés As Boolean, ByVal DgtLiés As Boolean)
        If CycleHebdo Then   'CycleHebdo est True
            Cloner_Session_morf(NomFic, DgtPlanifiés, DgtLiés)
        Else
            Cloner_Session_Form(NomFic, DgtPlanifiés, DgtLiés)
        End If

    End Sub

    Private Sub TMSI_ClonageNonPlanifiés_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_ClonageNonPlanifiés.Click
        ImNotReady = True

        If CestPartiou() Then

            Dim DiagSaveSess As New SaveFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()
            With DiagSaveSess
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                .OverwritePrompt = False
                ' Clones keep the current session type, so the filter follows CycleHebdo. Opening
                ' and creating follow MainBase instead.
                If CycleHebdo Then  'CycleHebdo est True
                    .Filter = Filtre_Session_MORF_Txt
                Else
                    .Filter = Filtre_Session_FORM_Txt
                End If
            End With

            If DiagSaveSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagSaveSess.FileName

                NomFic = Filtrochem(NomFic)
                If System.IO.Path.GetFileNameWithoutExtension(NomFic).Length <= 20 Then
                    If My.Computer.FileSystem.FileExists(NomFic.Trim(" "c)) = False Then

                        If Not String.IsNullOrWhiteSpace(NomFic) Then 'ne peut être vide

                            Cloner_Session(NomFic, False, False)

                        End If 'String.IsNullOrWhiteSpace(NomFic)=False

                    Else
                        MonDial_Ok("", Cette_session_existe_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                    End If 'My.Computer.FileSystem.FileExists(NomFic.Trim(" "c))=False

                Else
                    MonDial_Ok(Création_Cancelled_Txt, Le_nom_ne_doit_pas_excéder_Txt, "", Ico_Interdiction)
                End If 'System.IO.Path.GetFileNameWithoutExtension(NomFic).Length<=20
            End If

        End If

        ImNotReady = False

    End Sub

    Private Sub TMSI_ClonagePlanifiés_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_ClonagePlanifiés.Click
        Dim TypeVak As Boolean = False
        ImNotReady = True

        If CestPartiou() Then

            Dim DiagSaveSess As New SaveFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()
            With DiagSaveSess
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                .OverwritePrompt = False
                If CycleHebdo Then  'CycleHebdo est True
                    .Filter = Filtre_Session_MORF_Txt
                Else
                    .Filter = Filtre_Session_FORM_Txt
                End If
            End With

            If DiagSaveSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagSaveSess.FileName

                NomFic = Filtrochem(NomFic)
                If System.IO.Path.GetFileNameWithoutExtension(NomFic).Length <= 20 Then
                    If My.Computer.FileSystem.FileExists(NomFic.Trim(" "c)) = False Then
                        If Not String.IsNullOrWhiteSpace(NomFic) Then 'ne peut être vide
                            Cloner_Session(NomFic, True, False)
                        End If 'String.IsNullOrWhiteSpace(NomFic)=False

                    Else
                        MonDial_Ok("", Cette_session_existe_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                    End If 'My.Computer.FileSystem.FileExists(NomFic.Trim(" "c))=False

                Else
                    MonDial_Ok(Création_Cancelled_Txt, Le_nom_ne_doit_pas_excéder_Txt, "", Ico_Interdiction)
                End If 'System.IO.Path.GetFileNameWithoutExtension(NomFic).Length<=20
            End If

        End If

        ImNotReady = False

    End Sub

    Private Sub TMSI_ClonageLiés_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMI_ClonageLiés.Click
        Dim TypeVak As Boolean = False
        ImNotReady = True

        If CestPartiou() Then

            Dim DiagSaveSess As New SaveFileDialog
            'On teste si le dossier existe __
            TestExist_Rep_RePlan()
            With DiagSaveSess
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)

                .OverwritePrompt = False
                If CycleHebdo Then  'CycleHebdo est True
                    .Filter = Filtre_Session_MORF_Txt
                Else
                    .Filter = Filtre_Session_FORM_Txt
                End If
            End With

            If DiagSaveSess.ShowDialog(Me) = DialogResult.OK Then

                Dim NomFic As String = DiagSaveSess.FileName

                NomFic = Filtrochem(NomFic)
                If System.IO.Path.GetFileNameWithoutExtension(NomFic).Length <= 20 Then
                    If My.Computer.FileSystem.FileExists(NomFic.Trim(" "c)) = False Then
                        If Not String.IsNullOrWhiteSpace(NomFic) Then 'ne peut être vide

                            Cloner_Session(NomFic, True, True)

                        End If 'String.IsNullOrWhiteSpace(NomFic)=False

                    Else
                        MonDial_Ok("", Cette_session_existe_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                    End If 'My.Computer.FileSystem.FileExists(NomFic.Trim(" "c))=False

                Else
                    MonDial_Ok(Création_Cancelled_Txt, Le_nom_ne_doit_pas_excéder_Txt, "", Ico_Interdiction)
                End If 'System.IO.Path.GetFileNameWithoutExtension(NomFic).Length<=20
            End If

        End If

        ImNotReady = False

    End Sub

#End Region

End Class
