Option Explicit On
Option Strict On

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.Windows.Forms.DataVisualization.Charting
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Threading

Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    'Déclarer l'emplacement des principales bulles d'info et messages d'aide
    '###################################### DEBUT Init_Aide_YNT ######################################################


#Region "Gestion des messages d'aide"

    Private Sub Bullaide_Blocage()
        ' Tooltips depend on the lock flags, so this must be called again after each change to
        ' them. It does nothing when help is off or no tooltip object exists.
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide 'Bulles d'aide contextuelles..
                    'Blocs de colonne
                    If KlsYll.FreeCell_Lock Then
                        .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid1) 'Déblocage des états libres aléatoires, afin de nouveau pouvoir élaborer de nouvelles solutions.
                    Else
                        .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid0) 'Blocage des états libres aléatoires, afin de pouvoir élaborer de nouvelles solutions.
                    End If
                    If KlsYll.FullCell_Lock Then
                        .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid1) 'Déblocage des états complets aléatoires, afin de nouveau pouvoir élaborer de nouvelles solutions.
                    Else
                        .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid0) 'Blocage des états complets aléatoires, afin de pouvoir élaborer de nouvelles solutions.
                    End If
                End With
            End If
        End If
    End Sub

    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then
            ' The old tooltip is disposed so that its associations do not stay on the controls
            ' once the setting changes or the tooltip is rebuilt.
            BullAide.Dispose() 'Libérer les ressources utilisées par l'objet.
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip 'Permet de faire apparaître une aide contextuelle dans une fenêtre.
            With BullAide 'Bulles d'aide contextuelles..
                .AutoPopDelay = 5000 'délai en miliseconde avant masquage de la bulle d'aide. 500=0,5seconde.
                .InitialDelay = 1000 'délai en miliseconde avant affichage de la bulle d'aide. 500=0,5seconde.
                .ReshowDelay = 500 'délai en miliseconde avant ré-affichage de la bulle d'aide. 500=0,5seconde.
                .IsBalloon = True '.true. => e message doit s'afficher dans l'esprit d'un balloon. sur XP, style de cadre "bulle".
                Dim Nc As Integer
                ' Every per-line array must hold at least LiDYllMax elements.
                For Nc = 0 To LiDYllMax - 1 '-1 pour les tableaux .net car leurs indices commencent à 0.
                    .SetToolTip(UpDo_MaxAmplit(Nc), UpDo_Amplit_Zon_Aid) '"Ecart maximum entre deux formuliers d'une même zone de planning.").
                    .SetToolTip(UpDo_VacConsec(Nc), UpDo_H_VacConsec_Zon_Aid) '"Nombre maximum de vacations consécutives pour un même formulier sur une même zone de planning".
                    .SetToolTip(Lbl_MinJour(Nc), Lbl_MinJour_Aid) '"Nombre de jours des zones du gabarit.".
                    .SetToolTip(Lbl_MaxAmplit(Nc), Lbl_H_MaxAmplitSurZon_Aid) '"Ecart maximum entre deux formuliers d'une même zone de planning.".
                    .SetToolTip(Lbl_VacConsec(Nc), Lbl_H_VacConsecSurZon_Aid) '"Nombre maximum de vacations consécutives pour ce formulier sur une même zone".
                    .SetToolTip(Bttn_BloqLin(Nc), Bttn_BloqLin_Aid) '"Bloquer/Débloquer l'affectation (pré-affectation ou auto-affectation) du formulier sur sa ligne".
                    .SetToolTip(Bttn_Pre(Nc), Bttn_Pre_Aid) '"Préaffecter ou non le formulier". pour forcer (ou non) sa présence sur son affectation.
                    .SetToolTip(Bttn_Nom(Nc), Bttn_Nom_Aid) 'Nom court du formulier et Bouton: Bloquer/Débloquer sa ligne.
                    .SetToolTip(Bttn_EcarDeZon(Nc), Bttn_EcarDeZon_Aid) ' Bouton pour visibilliser ou non les écarts horaires de toutes les zones (permet d'afficher le résultat dans Lbl_totecarzon).
                Next Nc
                .SetToolTip(Bttn_Res, Bttn_Res_Aid) '"Réinitialiser le plannig et retour au 1er Back-Up (jusqu'à 10) des solutions trouvées.".
                .SetToolTip(Bttn_BackUpSuiv, Bttn_BackUpSuiv_Aid) '"Passer au prochain Back-Up (jusqu'à 10) de solutions.".
                .SetToolTip(Bttn_BackUpPrec, Bttn_BackUpPrec_Aid) '"Passer au précédent Back-Up (jusqu'à 10) de solutions.".
                .SetToolTip(Bttn_SupprBackUp, Bttn_SupprBackUp_Aid) '"Supprimer le dernier Back-Up de solutions.".
                .SetToolTip(Bttn_TypCpt, Bttn_TypCpt_Aid) '"Type de comptage effectif des ..".
                .SetToolTip(Bttn_CopiSol, Form_AIN_CopierLeModèle_Txt)
                .SetToolTip(Bttn_BloqAll, Bttn_BloqAll_Aid) ' '"Bloquer/Débloquer tous. Tous les formuliers sont affectés aléatoirement. 
                'Aucun formulier ne doit avoir été préaffecté volontairement.".
                .SetToolTip(Lbl_TitrEcarTot, Lbl_EcarTot_Aid) 'Ecart total (Précédent + Suivant)
                .SetToolTip(Lbl_EcarTot, Lbl_EcarTot_Aid) '"Totalisation des écarts de tout le planning".
                .SetToolTip(Lbl_TotEcarZon, Lbl_TotEcarZon_Aid) '"Totalisation de tous les écarts d'une zone".
                .SetToolTip(Lbl_TitrEcarZon, Lbl_TotEcarZon_Aid) '"Totalisation de tous les écarts d'une zone".
                .SetToolTip(Bttn_Caler, Bttn_Caler_Aid) 'Afficher ou non l'écart d'amplitude et de vacations de chaque formulier sur sa zone.
                .SetToolTip(Bttn_IniPar, Bttn_IniPar_Aid) '"Initialisation des apparences et des paramètres".
                .SetToolTip(Bttn_Sol, BttnSol_Aid) 'Métrologie sur les solutions. Doit phsiquement se concrétiser pour être pas masquée par la bulle d'aide.
                .SetToolTip(Bttn_CopIni, Bttn_CopIni_Aid) 'Copier le fichier d'initialisation Yn't dans un dossier de proximité

            End With
        End If
        ' These calls also run when help is off and BullAide stays Nothing.
        BullAide_BttnChe(0)
        BullAide_BttnEcarDeVis()
        Bullaide_Blocage()
        Bullaide_MaxDeTouVa()
    End Sub

#End Region

    Public Sub InnaccesSol()
        ' Backup index goes back to 0 while all solution and backup controls are hidden.
        KlsYll.IdBackEnCours = 0
        Bttn_Sol.Visible = False
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_BackUpPrec.Visible = False
        Bttn_BackUpSuiv.Visible = False
        Bttn_SupprBackUp.Visible = False
    End Sub

    Public Sub DebloqTout()
        With KlsYll
            Dim Nc As Integer
            ' Only lines not yet free are changed: they are marked free, their presence button is
            ' enabled, and every column from DebColYll to FinColYll inclusive is made free and not
            ' external. BloqLin_Lib then mirrors DgtLib for all lines.
            For Nc = 0 To LiDYllMax - 1 : If Not .DgtLib(Nc) Then : .DgtLib(Nc) = True : Bttn_Pre(Nc).Enabled = True : Dim ColCour As Integer : For ColCour = DebColYll To FinColYll
                        .LLcPln(ColCour, Nc).Externe = False
                        .LLcPln(ColCour, Nc).LLibre = True
                    Next ColCour : Montrer_LigneVisée(Nc) : End If : .BloqLin_Lib(Nc) = .DgtLib(Nc) : Next Nc
            ' Both cell locks are set on before recolouring and updating the tooltips, which both
            ' read these flags.
            .FreeCell_Lock = True
            .FullCell_Lock = True 'sinon., c traiteElt1er1fois_KlsAll() qui se charge de les remettre en Lock.
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()

            Bullaide_Blocage()
        End With
    End Sub

    Public Sub Colorer_BttnRes()

        With Bttn_Res : If KlsYll.SolutEnCours Or KlsYll.Plantempo Then
                'Choisir le résultat au planning en fond non coloré, de couleur="White" ou "Aqua" selon le texte 
                If Bttn_Res.Text = FormANT_Bttn_Res1_Txt Then
                    .BackColor = Color.Aqua
                Else
                    .BackColor = Color.White
                End If
                .ForeColor = Color.Black
            Else ' remettre les couleurs par défaut "337"
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
            End If : End With

    End Sub

    Private Sub Montrer_BttnReset()
        ' The text offers a full reset only when ReadyForReset is set and either ReturnToBack is
        ' set or no backup is ready; otherwise it offers a return to the backups.
        If (KlsYll.ReturnToBack Or Not KlsYll.BackIsReady) And KlsYll.ReadyForReset Then
            Bttn_Res.Text = FormANT_Bttn_Res1_Txt 'Réinitialiser le résultat au planning.
        Else
            Bttn_Res.Text = FormANT_Bttn_Res2_Txt 'Retour aux Back-Ups.
        End If : Colorer_BttnRes() : Try : Lbl_EcarTot.Focus() : Catch In_Katch As Exception : End Try
    End Sub

    Public Sub BttnReset_Click()
        With KlsYll
            ' Full reset: lines are freed, the original plan is rebuilt and solution access is
            ' hidden. Otherwise the current backup is restored and ReadyForReset is set, so a
            ' later click can reach the full reset.
            If .ReturnToBack And .ReadyForReset Then 'Back-Ups épuisés ⇒ Retour au planning d'origine ("337").
                DebloqTout()
                If MorfCop IsNot Nothing Then MorfCop.RestitMorfDéfaut()
                LastTitreFormCopY = "  " & FormCOP_MainTit_Txt ' "Copiloteur"
                .MisEnYll()
                Dessin_AllBttnBloqLin()
                InnaccesSol()
            Else
                'Stratégie de niveau inférieur : retour vers les Back-Ups.
                .DeBloqAll()
                .RESTIT_BackPln()
                BloqBack_AllLin(True)
                .ReadyForReset = True
                'Ajustement temporaire d'affichage dans FormYll
                If .LstBackSol Is Nothing Then
                    Bttn_BackUpPrec.Visible = False : Bttn_BackUpSuiv.Visible = False : Bttn_SupprBackUp.Visible = False
                Else
                    Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 0) : Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 0) : Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
                    ' SolPrec was just hidden, so BloqAll always becomes visible here.
                    Bttn_Sol.Visible = False : Bttn_SolPrec.Visible = False : Bttn_SolSuiv.Visible = False : Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
                End If
            End If
        End With
        Montrer_BttnReset()
        Form_AIN.PLANSUSPEND(False)
    End Sub

    Private Sub Bttn_Res_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        BttnReset_Click()
        ' Related windows are refreshed after the reset so that they show the plan that was
        ' restored.
        If MorfYll IsNot Nothing Then MorfYll.Ecrire_AllBttnPrs(PremKoyll, DernKoyll)
        If MorfYll IsNot Nothing Then MorfYll.AllRefresh(0, ColMaxYll, False)
        AllRefresh()
        If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDYS IsNot Nothing Then
            MorfDYS.Vaptitudes()
            MorfDYS.DessinAll_BttnBloqLin()
            MorfDYS.Colorall_BttnPre()
        End If
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub

    Private Sub Bttn_Res_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Bttn_Res"
    End Sub

    Private Sub BloqBack_AllLin(ByVal BttnRetour As Boolean)
        With KlsYll
            ' True frees every line and both cell locks. False restores the lock state saved with
            ' the backup at IdBackEnCours, which must be a valid index into every *_Sol array.
            If BttnRetour Then
                .FreeCell_Lock = True
                .FullCell_Lock = True
                Dim Nc As Integer : For Nc = 0 To LiDYllMax - 1 : .BloqLin_Lib(Nc) = True : .DgtLib(Nc) = True : Dessin_BttnBloqLin(Nc) : Next Nc
            Else
                .FreeCell_Lock = .FreeCell_LockSol(.IdBackEnCours)
                .FullCell_Lock = .FullCell_LockSol(.IdBackEnCours)
                Dim Nc As Integer : For Nc = 0 To LiDYllMax - 1 : .BloqLin_Lib(Nc) = .BloqLin_LibSol(Nc)(.IdBackEnCours) : .DgtLib(Nc) = .DgtLib_Sol(Nc)(.IdBackEnCours) : Dessin_BttnBloqLin(Nc) : Next Nc
            End If
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()

        End With
    End Sub

    Private Sub Bttn_BackUpPrec_Clicked()
        With KlsYll
            If .LstBackSol IsNot Nothing Then
                ' Navigation runs only while the current index is valid for PremKoyllBack; an
                ' out-of-range index is reset to 0 without restoring any backup.
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoyllBack.Count Then
                    .IdSolEnCours = 0
                    ' The selection zone must be erased while IdBackEnCours still points at the
                    ' backup being left, before the index moves.
                    If MorfYll IsNot Nothing Then MorfYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
                    .IdBackEnCours -= 1
                    ' Wraps around: going back from backup 0 with 3 backups lands on index 2.
                    If .IdBackEnCours < 0 Then .IdBackEnCours = .LstBackSol.Count - 1
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub

    Private Sub Bttn_BackUpSuiv_Clicked()
        With KlsYll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoyllBack.Count Then
                    .IdSolEnCours = 0
                    If MorfYll IsNot Nothing Then MorfYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
                    .IdBackEnCours += 1
                    ' Wraps around: going forward from the last backup (index Count - 1) returns
                    ' to 0.
                    If .IdBackEnCours > .LstBackSol.Count - 1 Then .IdBackEnCours = 0
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub

    Public Sub Verrouillage()
        Bttn_Res.Visible = False
        Bttn_Che.Visible = False
        Bttn_BackUpPrec.Visible = False
        Bttn_BackUpSuiv.Visible = False
        Bttn_SupprBackUp.Visible = False
        Bttn_FreeCell.Visible = False
        Bttn_FullCell.Visible = False
        Bttn_BloqAll.Visible = False
        Bttn_SolPrec.Visible = False 'la masquer systématiquement
        Bttn_SolSuiv.Visible = False ' idem
        Bttn_CopiSol.Visible = False
        Dim Nc As Integer : For Nc = 0 To LiDYllMax - 1 : Bttn_BloqLin(Nc).Enabled = False : Bttn_Pre(Nc).Enabled = False : Next Nc
        Bttn_Stats.Enabled = False
        Bttn_Caler.Enabled = False
        Bttn_IniPar.Enabled = False
        Bttn_CopIni.Enabled = False
        Bttn_Fin.Visible = True
        Bttn_Blo.Visible = True
        ' The repaint is forced right away so the locked state shows before the related windows
        ' are locked.
        Refresh()
        If MorfCop IsNot Nothing Then MorfCop.Verrouillage()
        If MorfVac IsNot Nothing Then MorfVac.Verrouillage(True)
        If MorfDgt IsNot Nothing Then MorfDgt.Verrouillage(True)
        If MorfGnt IsNot Nothing Then MorfGnt.Verrouillage(True)
        If MorfYtt IsNot Nothing Then MorfYtt.Verrouillage()
        If MorfLLy IsNot Nothing Then MorfLLy.Verrouillage()
        If MorfDYS IsNot Nothing Then MorfDYS.Verrouillage(True)
        If MorfRYS IsNot Nothing Then MorfRYS.Verrouillage(True)
        With Form_AIN
            .MenuSession.Enabled = False
            .MenuAffichage.Enabled = False
            .MenuModifier.Enabled = False
            .MenuOptions.Enabled = False
            .MenuInitialisations.Enabled = False
            .TSMI_EnregistrerLeModèle.Enabled = False
            .TSMI_Planif_ModGénéral.Enabled = False
            .TSMI_ImporterUnModèle.Enabled = False
            .TSMI_ModVersExcel.Enabled = False
            .TSMI_ModVersPDF.Enabled = False
        End With 'Form_AIN


    End Sub

    Public Sub Déverrouillage()
        Bttn_Res.Visible = True
        Bttn_Che.Visible = True
        Bttn_FreeCell.Visible = True
        Bttn_FullCell.Visible = True
        Bttn_BloqAll.Visible = True
        Bttn_CopiSol.Visible = True
        Dim Nc As Integer : For Nc = 0 To LiDYllMax - 1 : Bttn_BloqLin(Nc).Enabled = True : Bttn_Pre(Nc).Enabled = True : Next Nc
        ' The tools stay disabled while the form is reduced or a task is still running.
        Bttn_Stats.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_Fin.Visible = False
        Bttn_Blo.Visible = False
        If MorfCop IsNot Nothing Then MorfCop.Déverrouillage()
        If MorfYtt IsNot Nothing Then MorfYtt.Déverrouillage()
        If MorfLLy IsNot Nothing Then MorfLLy.Déverrouillage()
        If MorfDYS IsNot Nothing Then MorfDYS.Verrouillage(False)
        If MorfRYS IsNot Nothing Then MorfRYS.Verrouillage(False)

        ' These three windows and most menus are unlocked only when KlsAll has no task running.
        ' The Modifier menu and the Excel/PDF exports are always re-enabled.
        If Not KlsAll.TachEnCours Then
            If MorfVac IsNot Nothing Then MorfVac.Verrouillage(False)
            If MorfDgt IsNot Nothing Then MorfDgt.Verrouillage(False)
            If MorfGnt IsNot Nothing Then MorfGnt.Verrouillage(False)
        End If
        With Form_AIN
            .MenuSession.Enabled = Not KlsAll.TachEnCours
            .MenuAffichage.Enabled = Not KlsAll.TachEnCours
            .MenuModifier.Enabled = True
            .MenuOptions.Enabled = Not KlsAll.TachEnCours
            .MenuInitialisations.Enabled = Not KlsAll.TachEnCours
            ' Model save, planning and import remain disabled while ModAll is set.
            .TSMI_EnregistrerLeModèle.Enabled = Not ModAll
            .TSMI_Planif_ModGénéral.Enabled = Not ModAll
            .TSMI_ImporterUnModèle.Enabled = Not ModAll
            .TSMI_ModVersExcel.Enabled = True
            .TSMI_ModVersPDF.Enabled = True
        End With 'Form_AIN

    End Sub

    Public Sub Refresh_LblSol(ByVal N As Integer)

    End Sub

    Private Sub Bttn_Che_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim VoulQuitter As Boolean = False ' A retirer pour réhabiliter un arrêt avec le signe Æ..
        ' Spins until CTRL_ALT() returns False, so the search never starts while it still returns
        ' True.
        Do While CTRL_ALT()
        Loop
        With KlsYll
            MonDial_PopUp("", FormANT_Forced_Stop_Txt, "", Ico_Cerveau, 2)
            If Not .BackIsReady Then .INIT_BackPln()
            .ReturnToBack = False
            .ReadyForReset = False
            Montrer_BttnReset()
            If MorfCop IsNot Nothing Then
                MorfCop.Rafraichir()

                MorfCop.BackColor = BCoulOptInfo_Rech
                MorfCop.ForeColor = FCoulOptInfo_Rech
                MorfCop.Refresh()
                ' The copilot position is saved before the search so RestitutionDeSol can put the
                ' window back at the same place.
                MemLocX = MorfCop.Location.X
                MemLocY = MorfCop.Location.Y
            End If
            Bttn_Sol_AuMax(0)
            With Bttn_Sol
                .BackColor = BCoulOptInfo_Rech
                .ForeColor = FCoulOptInfo_Rech
                .Text = FormANT_LblSol_v1_Txt
                ' Kept in step with the text just set (v1).
                LblSol_TxtEnCours = 1
                .Visible = True
                .Refresh()
            End With

            ' Everything is locked before the background task is prepared and the search is
            ' launched.
            Verrouillage()
            If FormMES IsNot Nothing Then FormMES.Close()

            KhronoYllStart()
            ' Phase_II must be set before the search starts; the stop and info buttons branch on
            ' it.
            .Phase_II = My_Settings_ModeDeepY
            .TacheDeFond_ReadyToGo()
            .SolQuest()
        End With
        Form_AIN.PLANSUSPEND(True)
        If FormIMP IsNot Nothing Then FormIMP.Focus()
    End Sub

    Public Sub RestitutionDeSol()
        Dim Msg As String
        With KlsYll
            ' The background task is closed before unlocking, so controls come back only once the
            ' search has ended.
            .TacheDeFond_Close()
            Déverrouillage()
            If .ColBloquée Then
                KhronoYllStop()
                Bttn_Sol.Visible = False
                Bttn_SolPrec.Visible = False
                Bttn_SolSuiv.Visible = False
                If MorfCop IsNot Nothing Then MorfCop.RestitMorfDéfaut()
            Else
                .TacheDeFond_Close()
                RESTIT_LstSolFromBack()
            End If
            'Resynchroniser le décalage de la Form_AIN du fait de Form_AI3.
            If MorfCop IsNot Nothing Then MorfCop.Location = New Drawing.Point(MemLocX, MemLocY) : MorfCop.Focus()
            'mise à jour des Back-Up
            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False : Bttn_BackUpSuiv.Visible = False : Bttn_SupprBackUp.Visible = False
            Else
                ' Backup navigation shows when there are at least two backups, or at least one
                ' when ColBloquée is set. For example, Count = 1 without ColBloquée hides both
                ' arrows but keeps the delete button.
                Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée)) : Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée))
                Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
            End If
            ' Signaler qu'il n'y a pas de solution trouvable pour ce planning non bloqué.
            If .NumDeSolFound = 0 And Not .ColBloquée And Not .AnomaDistrib Then
                If OptAnalyseBlocYll Then
                    Msg = .Message_Blocage()
                    ' The warning variant is used only when the analysis counted at least one
                    ' block.
                    If KlsYll.TotOfBloc > 0 Then
                        MonDial_BigOk_Sign(FormANT_LblSol_v3_Txt, Msg, "⚠", BlocageDéter_Txt, Ico_NoFound)
                    Else
                        MonDial_BigOk(FormANT_LblSol_v3_Txt, Msg, "", Ico_NoFound)
                    End If : OptAnalyseBlocYll = False 'Sinon !
                Else
                    MonDial_BigOk(FormANT_LblSol_v3_Txt, FormANT_VoirBlocage_Txt, "", Ico_NoFound)
                    OptAnalyseBlocYll = True
                End If
            End If
        End With
    End Sub

    Private Sub Bttn_SupprBackUp_Clicked()
        With KlsYll
            .IdSolEnCours = 0
            ' The zone is erased with the current index before SupprBackUp, because after the
            ' removal that index may refer to another backup.
            If MorfYll IsNot Nothing Then MorfYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
            .SupprBackUp()
            RESTIT_LstSolFromBack()
            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False : Bttn_BackUpSuiv.Visible = False : Bttn_SupprBackUp.Visible = False
            Else
                Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 1) : Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 1)
                Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
                ' Solution arrows appear only when a backup remains and NumDeSolRet is above 1;
                ' BloqAll takes their place otherwise.
                Bttn_SolPrec.Visible = (.LstBackSol.Count > 0 And .NumDeSolRet > 1) : Bttn_SolSuiv.Visible = (.LstBackSol.Count > 0 And .NumDeSolRet > 1)
                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
            End If
        End With
    End Sub

    Private Sub Bttn_Che_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ControlNameSelected = "Bttn_Che"

    End Sub

    Private Sub Bttn_Fin_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        With KlsYll
            ' In phase II a confirmation is asked and the timer is paused while the dialog is
            ' open. Outside phase II the combination step stops at once, without asking.
            If .Phase_II Then
                OptAnalyseBlocYll = True
                KhronoYllStop()
                If MonDial_OkCancel(Veuillez_confirmer_Txt, ARRET_EN_COURS_Txt, "", Ico_Halte) Then
                    ' A confirmed stop also sets OptAnalyseBlocYll, so the next no-solution report
                    ' runs the blocking analysis.
                    .StopReChe = True
                    BarreProYll_Closing = True
                Else
                    OptAnalyseBlocYll = False
                    ' A cancelled stop clears the analysis request and resumes the timer.
                    KhronoYllReStart()
                End If
            Else
                .StopCombi = True : End If
        End With
    End Sub

    Private Sub Bttn_Blo_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        With KlsYll
            If .Phase_II Then
                ' In phase II this shows the progress information; before that, only a preparation
                ' notice.
                .Montrer_InfoProg()
            Else
                MonDial_Ok_Sign("", Titr_Préparation_recherche_Txt & ".", "➥ ", NoBloc_Txt, Ico_Finger) ' - Phase I
            End If
        End With
    End Sub

End Class
