Partial Module LBase

    ''' <summary>
    ''' Every member of a Module is implicitly Shared, so the whole program reads one copy of each
    ''' field. None of these fields has an initializer, so each holds Nothing until something
    ''' assigns it. VB's &amp; operator and its = "" comparison treat Nothing as an empty string,
    ''' but calling a member on it, such as .Length or .Trim, throws NullReferenceException.
    ''' </summary>
    Public Form_AIN_MenuSession_txt As String
    ''' <summary>
    ''' These are plain mutable fields, not properties, so assigning a new text raises no change
    ''' notification. A control whose Text was already set from one of these fields keeps the old
    ''' string, because strings are immutable. After a language change, each such control has to be
    ''' assigned again.
    ''' </summary>
    Public Form_AIN_MenuFenêtres_txt As String
    ''' <summary>
    ''' Several names here end in lower-case _txt while the rest end in _Txt. VB identifiers ignore
    ''' case, so the compiler treats the two endings the same. A new field whose name differs from
    ''' an existing one only in letter case is a duplicate declaration and will not compile.
    ''' </summary>
    Public Form_AIN_MenuModifier_Txt As String
    ''' <summary>
    ''' Module members are visible across the project without the LBase prefix. A local variable or
    ''' parameter with the same name inside a method hides the field there, so an assignment in that
    ''' method then changes only the local and leaves the shared text as it was.
    ''' </summary>
    Public Form_AIN_MenuPlanning_txt As String
    Public Form_AIN_MenuAffichage_Txt As String
    Public Form_AIN_MenuModèle_txt As String
    Public Form_AIN_MenuBilan_txt As String
    Public Form_AIN_MenuOptions_txt As String
    Public Form_AIN_MenuInit_txt As String
    Public Form_AIN_MenuAide_txt As String
    ''' <summary>
    ''' Because these are fields and not properties, one can be passed ByRef. A method that assigns
    ''' its ByRef String parameter writes straight into the field, so other readers see the new text
    ''' as soon as the callee assigns it, not only after the call returns.
    ''' </summary>
    Public Form_AIN_AppliManquante_Txt As String
    Public Form_AIN_CréerSession_Txt As String
    Public Form_AIN_OuvrirPlanning_Txt As String
    ''' <summary>
    ''' The accented letter is part of the identifier, because VB accepts Unicode letters in names.
    ''' Writing OuvrirModele without the accent refers to an undeclared name and fails to compile,
    ''' so editors and search tools must keep the file's encoding intact.
    ''' </summary>
    Public Form_AIN_OuvrirModèle_Txt As String
    Public Form_AIN_ImportExemple_Txt As String
    Public Form_AIN_Restaurer_Txt As String
    Public Form_AIN_AjustInter_Txt As String
    Public Form_AIN_TitrInter_Txt As String
    Public Form_AIN_MaxComb_Txt As String
    Public Form_AIN_RemComb_Txt As String
    ''' <summary>
    ''' ReplaceSession, SelectNewSess and EndReplace are three unrelated fields as far as the
    ''' compiler is concerned. Loading one of them sets nothing in the other two.
    ''' </summary>
    Public Form_AIN_ReplaceSession_Txt As String
    Public Form_AIN_SelectNewSess_Txt As String
    Public Form_AIN_EndReplace_Txt As String
    ''' <summary>
    ''' The three Clonage fields share a stem but are distinct strings. A field that is never
    ''' assigned stays Nothing while its siblings hold text, and code that joins them with &amp;
    ''' shows only the loaded parts, without raising any error.
    ''' </summary>
    Public Form_AIN_ClonageVide_Txt As String
    Public Form_AIN_ClonageNonLié_Txt As String
    Public Form_AIN_ClonageLié_Txt As String
    Public Form_AIN_Print_Txt As String
    Public Form_AIN_Exit_Txt As String
    ''' <summary>
    ''' Microsoft.VisualBasic's Len returns 0 for a String that is Nothing, while the .Length
    ''' property throws. A test written as Len(x) = 0 therefore treats an unassigned field and an
    ''' empty text the same way.
    ''' </summary>
    Public Form_AIN_EchecOuverture_Txt As String
    ''' <summary>
    ''' If these three filter texts are passed to a FileDialog.Filter, each must be made of
    ''' "description|pattern" pairs joined by |. An odd number of |-separated parts makes the Filter
    ''' setter throw ArgumentException. A translation therefore has to keep the | separators and
    ''' patterns intact.
    ''' </summary>
    Public Form_AIN_ExcelFilter_Txt As String
    Public Form_AIN_ImageFilter_Txt As String
    Public Form_AIN_PdfFilter_Txt As String
    Public Form_AIN_OpenDoss_Txt As String
    Public Form_AIN_Personnels_Txt As String
    Public Form_AIN_Tâches_Txt As String
    Public Form_AIN_Missions_Txt As String
    ''' <summary>
    ''' This name has no Form_AIN_ prefix even though it sits among the Form_AIN_ fields, so a
    ''' search or rename by that prefix does not reach it.
    ''' </summary>
    Public Mission_du_Txt As String
    Public Form_AIN_Organiser_Txt As String
    Public Form_AIN_Recentrer_Txt As String
    Public Form_AIN_OrganiBas_Txt As String
    Public Form_AIN_Corresp_Txt As String
    Public Form_AIN_Stats_Txt As String
    ''' <summary>
    ''' The prefix is FormAIN_ with no underscore after Form, unlike the Form_AIN_ fields around it.
    ''' Both spellings occur again further down, for example FormAIN_TadDesComp_Txt and
    ''' FormAIN_ObjGén_Txt, so a prefix search needs both forms.
    ''' </summary>
    Public FormAIN_Distribution_Txt As String
    Public FormAIN_DistribEtc_Txt As String
    Public Form_AIN_ImportMod_Txt As String
    Public Form_AIN_Copier_Txt As String
    Public Form_AIN_CopierSel_Txt As String
    Public Form_AIN_Couper_Txt As String
    Public Form_AIN_CouperSel_Txt As String
    Public Form_AIN_Coller_Txt As String
    Public Form_AIN_Echanger_Txt As String
    Public Form_AIN_FiltrImport_Txt As String
    ''' <summary>
    ''' The Sauf… and …Compris fields come in three pairs built on the stems Bloqued, Forced and
    ''' Externes. The module keeps no link between the members of a pair, so all six must be
    ''' assigned one by one.
    ''' </summary>
    Public Form_AIN_SaufBloqued_Txt As String
    Public Form_AIN_SaufForced_Txt As String
    Public Form_AIN_SaufExternes_Txt As String
    Public Form_AIN_BloquedCompris_Txt As String
    Public Form_AIN_ForcedCompris_Txt As String
    Public Form_AIN_ExternesCompris_Txt As String
    Public Form_AIN_ZonFromTransMod_Txt As String
    ''' <summary>
    ''' Form_AIN_EnregOk_Txt and Form_AIN_EnregNok_Txt differ by one letter. Swapping them in code
    ''' still compiles, and the slip only shows in the text the user sees.
    ''' </summary>
    Public Form_AIN_EnregOk_Txt As String
    Public Form_AIN_EnregNok_Txt As String
    Public Form_AIN_Prorat_Txt As String
    Public FormAIN_TadDesComp_Txt As String
    Public Form_AIN_VoirLePlann_Txt As String
    Public Form_AIN_ChangerDeCycle_Txt As String
    Public Form_AIN_ChangerDeMois_Txt As String
    ''' <summary>
    ''' Form_AIN_ChangerDeSemaine_Txt, declared much further down, is a different field from this
    ''' one. Assigning either leaves the other unchanged, so code has to name the right one.
    ''' </summary>
    Public Form_AIN_ChangerDeSem_Txt As String
    Public Form_AIN_Planification_Générale_Txt As String
    Public Form_AIN_ZonFromModel_Txt As String
    Public Form_AIN_PlanFromModel_Txt As String
    Public Form_AIN_EnregistrerLePlann_Txt As String
    Public Form_AIN_ImporterUneCopie_Txt As String
    Public Form_AIN_ImportPartiel_Txt As String
    ''' <summary>
    ''' The Form_AIN_Control fields from here through Form_AIN_ControlCrenLib_Txt are eleven
    ''' distinct strings. The JourOcc/CrenOcc and JourLib/CrenLib names differ only in their middle
    ''' word, which is easy to mistype without a compile error.
    ''' </summary>
    Public Form_AIN_ControlReg_Txt As String
    Public Form_AIN_ControlHor_Txt As String
    Public Form_AIN_ControlAtt_Txt As String
    Public Form_AIN_ControlCpt_Txt As String
    Public Form_AIN_ControlAmp_Txt As String
    Public Form_AIN_ControlHeb_Txt As String
    Public Form_AIN_ControlJou_Txt As String
    Public Form_AIN_ControlJourOcc_Txt As String
    Public Form_AIN_ControlCrenOcc_Txt As String
    Public Form_AIN_ControlJourLib_Txt As String
    Public Form_AIN_ControlCrenLib_Txt As String
    Public Form_AIN_CoulControl_Txt As String
    Public Form_AIN_PermutLin_Txt As String
    Public Form_AIN_FaireCapture_Txt As String
    Public Form_AIN_FaireCaptureSR_Txt As String
    Public Form_AIN_EffacerZoneSelect_Txt As String
    Public Form_AIN_SelectVersExcel_Txt As String
    Public Form_AIN_SelectVersPDF_Txt As String
    Public Form_AIN_DimTabExcel_Txt As String
    ''' <summary>
    ''' Not every name here ends in _Txt: this one, the *_Aid and *_Aid0/_Aid1 fields,
    ''' FormIMP_*_Text and the Visées_des_compteurs_* fields use other endings. A search or rename
    ''' by suffix misses them.
    ''' </summary>
    Public Form_AIN_ConversERROR As String
    Public FormAIN_QuotaTask_Txt As String
    Public FormAIN_CrenEnCom_Txt As String
    Public FormAIN_CellStyle_Txt As String
    Public Form_AIN_ToujourTout_Txt As String
    ''' <summary>
    ''' In .NET, reads and writes of a String reference are atomic. A thread reading one of these
    ''' fields while another assigns it therefore sees the whole old text or the whole new one,
    ''' never a mix. Nothing here orders a group of related assignments, though, so a reader can see
    ''' some fields already changed and others not yet.
    ''' </summary>
    Public Form_AIN_CopierLePlanning_Txt As String
    Public Form_AIN_RenomUneCopiePlann_Txt As String
    ''' <summary>
    ''' These eight fields form four Préc/Suiv pairs, for Cycle, Mois, Sem and Page. The two names
    ''' in a pair differ only in the last word before _Txt.
    ''' </summary>
    Public Form_AIN_CyclePréc_Txt As String
    Public Form_AIN_CycleSuiv_Txt As String
    Public Form_AIN_MoisPréc_Txt As String
    Public Form_AIN_MoisSuiv_Txt As String
    Public Form_AIN_SemPréc_Txt As String
    Public Form_AIN_SemSuiv_Txt As String
    Public Form_AIN_PagePréc_Txt As String
    Public Form_AIN_PageSuiv_Txt As String
    Public Form_AIN_TaillePage_Txt As String
    Public Form_AIN_SautDePage_Txt As String
    Public Form_AIN_FormRéduct_Txt As String
    Public Form_AIN_VoirLeModèle_Txt As String
    Public Form_AIN_TypeCyclique_Txt As String
    Public Form_AIN_SaveLeModèle_Txt As String
    Public Form_AIN_CopierLeModèle_Txt As String
    ''' <summary>
    ''' The four Synthè fields differ only in their Cyc, Mois, Sem or Zon ending.
    ''' </summary>
    Public Form_AIN_SynthèCyc_Txt As String
    Public Form_AIN_SynthèMois_Txt As String
    Public Form_AIN_SynthèSem_Txt As String
    Public Form_AIN_SynthèZon_Txt As String
    Public Form_AIN_Répart_Txt As String
    Public Form_AIN_MaxHeb_Txt As String
    Public Form_AIN_Consec_Txt As String
    Public Form_AIN_CrenConsec_Txt As String
    ''' <summary>
    ''' This name ends in lower-case _txt, as do Form_AIN_TailleModules_txt and
    ''' FormPAR_TaillePolice_txt. TailleFont_Txt is a different field with no form prefix, so a
    ''' search on the Taille stem and a prefix turns up only some of them.
    ''' </summary>
    Public Form_AIN_TailleCellules_txt As String
    Public Form_AIN_Langage_Txt As String
    Public Form_AIN_ColorBttn_Txt As String
    Public Form_AIN_Thème_Txt As String
    Public Form_AIN_LastPlan_Txt As String
    ''' <summary>
    ''' Form_AIN_RépDuBackUpSess_Txt and Form_AIN_RépDuBackUp_Txt differ only by the Sess ending. A
    ''' search for the shorter name also matches the longer one.
    ''' </summary>
    Public Form_AIN_RépDuBackUpSess_Txt As String
    Public Form_AIN_Rescue_Txt As String
    Public Form_AIN_RépDuBackUp_Txt As String
    Public Form_AIN_CalendrierOTT_Txt As String
    Public Form_AIN_RefOtt_Txt As String
    Public Form_AIN_CalendAjust_Txt As String
    Public Form_AIN_LongOTT_Txt As String
    Public Form_AIN_DurTraMois_Txt As String
    Public Form_AIN_DurTraCyc_Txt As String
    Public Form_AIN_TailleModules_txt As String
    Public Form_AIN_Amplitude_Txt As String
    Public Form_AIN_TravailDuWE_Txt As String
    Public FormAIN_ObjGén_Txt As String
    Public FormAIN_ObjInd_Txt As String
    Public Form_AIN_Chargement_des_données_Txt As String
    Public Form_AIN_Chargement_Pour_Txt As String
    Public Form_AIN_EnregLic_Txt As String
    ''' <summary>
    ''' x Is Nothing is True only while a field is unassigned or has had Nothing assigned to it,
    ''' whereas x = "" is True for an empty text as well. Is Nothing is the test that tells a field
    ''' never loaded apart from one set to an empty text on purpose.
    ''' </summary>
    Public Form_AIN_Erreur_Txt As String
    Public Form_AIN_Assist_Txt As String
    Public Form_AIN_SuppriMess_Txt As String
    Public Form_AIN_Report_Txt As String
    Public Form_AIN_HRNoReport_Txt As String
    Public Form_AIN_Fond_Txt As String
    Public Form_AIN_Texte_Txt As String
    ''' <summary>
    ''' FormPAR_FreeMem_Txt, further down, is a different field with the same stem. Loading this one
    ''' does not fill that one.
    ''' </summary>
    Public Form_AIN_FreeMem_Txt As String
    Public Form_AIN_About_Txt As String
    Public Form_AIN_VérifMAJ_Txt As String
    ''' <summary>
    ''' Form_AIN_MenuAide_txt near the top is a different field from this one, even though both
    ''' contain Aide.
    ''' </summary>
    Public Form_AIN_Aide_Txt As String
    Public Form_AIN_GestionDepend_Txt As String
    Public Form_AIN_InfoBulles_Txt As String
    Public Form_AIN_MessAtt_Txt As String
    Public Form_AIN_FenCont_Txt As String
    Public Form_AIN_DefWE_Txt As String
    Public Form_AIN_Merci_davoir_patienté_Txt As String
    Public Form_AIN_ModeUtil_Txt As String
    Public Form_AIN_CodeAdmin_Txt As String
    Public Form_AIN_ReperAxes_Txt As String
    Public Form_AIN_CoulAxes_Txt As String
    ''' <summary>
    ''' Aucun_Txt and Aucun_Aperçu_Txt start alike. The ç in the second name is part of the
    ''' identifier.
    ''' </summary>
    Public Aucun_Txt As String
    Public Aucun_Aperçu_Txt As String
    ''' <summary>
    ''' AnalysAbrégée_Txt here and Analyse_Abrégée_txt further down are two distinct fields. Their
    ''' names differ by an e and an underscore, and each needs its own assignment.
    ''' </summary>
    Public AnalysAbrégée_Txt As String
    ''' <summary>
    ''' Declaration order has no effect on fields. These period labels are not in numeric order, and
    ''' the set goes on with Lemoisactuel_Txt through Les12derniersmois_Txt further down, so any
    ''' list built from them gets its order from the code that builds it.
    ''' </summary>
    Public Les9derniersmois_Txt As String
    Public Ladernièreannée_Txt As String
    Public Les2dernieresannées_Txt As String
    Public Les3dernieresannées_Txt As String
    Public Les6derniersmois_Txt As String
    ''' <summary>
    ''' The two names differ only in ZonForm against ZonMorf, which use the same four letters in
    ''' another order. Writing one for the other still compiles.
    ''' </summary>
    Public La_ZonForm_destinataire_Txt As String
    Public La_ZonMorf_destinataire_Txt As String
    Public Conversion_Cycle_Txt As String
    Public Echec_Enreg_Txt As String
    Public EcarTot_Txt As String
    Public LaCellulEstliée_Txt As String
    ''' <summary>
    ''' Minutes_Txt and Seconds_Txt, further down, carry only text. Any number shown next to them is
    ''' formatted and joined by the caller.
    ''' </summary>
    Public Minutes_Txt As String
    Public Planning_Seul_Txt As String
    Public Annule_AttribSurCyc_Txt As String
    Public Annule_AttribSurSem_Txt As String
    ''' <summary>
    ''' CaleCompet, CaleLimit and CaleQuotas share the Cale stem, while EtenQuotas shares only the
    ''' Quotas part with CaleQuotas.
    ''' </summary>
    Public CaleCompet_Txt As String
    Public CaleLimit_Txt As String
    Public CaleQuotas_Txt As String
    Public EtenQuotas_Txt As String
    ''' <summary>
    ''' This name holds both _Aid and _Txt, so a search on either suffix finds it.
    ''' </summary>
    Public EcartQuotas_Aid_Txt As String
    Public ImporDuModèlePour_Txt As String
    Public ImporDuModèle_Txt As String
    ''' <summary>
    ''' These six fields, La_Journée_Txt through La_Sélection_Txt, have no form prefix. Their names
    ''' begin with an article: La, Le or La.
    ''' </summary>
    Public La_Journée_Txt As String
    Public La_Ligne_Txt As String
    Public Le_Cycle_Txt As String
    Public La_Semaine_Txt As String
    Public Le_Mois_Txt As String
    Public La_Sélection_Txt As String
    Public MAJRecommand_Txt As String
    ''' <summary>
    ''' HauDeCellExcel_Txt and LarDeCellExcel_Txt differ only in their first three letters.
    ''' Form_AIN_DimTabExcel_Txt earlier in the module is a separate field.
    ''' </summary>
    Public HauDeCellExcel_Txt As String
    Public LarDeCellExcel_Txt As String
    Public ClicDélimitZone_Txt As String
    Public Cette_commande_Txt As String
    Public Cette_session_existe_Txt As String
    Public Création_Cancelled_Txt As String
    ''' <summary>
    ''' These fields hold short fragments rather than full sentences. Because they are plain
    ''' strings, any space needed between a fragment and the text joined to it has to come from the
    ''' assigned text or from the caller.
    ''' </summary>
    Public Lbl_h_Txt As String
    ''' <summary>
    ''' VB ignores case, so Lbl_Du_Txt further down and a name like Lbl_du_Txt would be the same
    ''' identifier. This field differs from Lbl_Du_Txt only because of its doubled underscores, so
    ''' dropping one underscore when typing the name silently picks the other field.
    ''' </summary>
    Public Lbl__du__Txt As String
    Public Lbl_depuis_Txt As String
    Public Lbl_pour_Txt As String
    Public La_ligne_est_bloquée_Txt As String
    Public La_lim_des_heures_travaillées_Txt As String
    Public TempsDeStagnation_Txt As String
    Public Distribution_Incorrecte_Txt As String
    Public Contrôle_des_cellules_Txt As String
    Public Seconds_Txt As String
    Public TailleFont_Txt As String
    ''' <summary>
    ''' The name holds _Txt twice, as do Limiter_depuis_Mod_PERSO_Txt_Txt and
    ''' Limiter_depuis_Mod_EQUIPE_Txt_Txt. A reference that stops after the first _Txt names an
    ''' undeclared identifier, and a bulk rename of the suffix has to allow for the doubled form.
    ''' </summary>
    Public Ajouter_depuis_Mod_PERSO_Txt_Txt As String
    ''' <summary>
    ''' The _v1 and _v2 fields are independent strings. Which one is shown is decided by the code
    ''' that reads them, and one that is never assigned stays Nothing.
    ''' </summary>
    Public Le_compteur_journalier_v1_Txt As String
    Public Le_compteur_journalier_v2_Txt As String
    Public MISE_A_JOUR_DES_DONNEES_Txt As String
    ''' <summary>
    ''' Microsoft.VisualBasic's Trim(x) returns an empty string when x is Nothing, whereas x.Trim()
    ''' throws. Code that tidies one of these texts behaves differently on an unloaded field
    ''' depending on which form it uses.
    ''' </summary>
    Public Merci_de_renseigner_le_Nom_Txt As String
    Public Modification_en_cours_Txt As String
    Public N_est_pas_requise_Txt As String
    Public Ne_convient_pas_pour_Txt As String
    Public Ne_respecte_pas_les_règles_Txt As String
    Public Nouvelle_désignation_Txt As String
    Public La_Recherche_Stagne_Txt As String
    Public Empêche_Txt As String
    Public Voir_les_règles_Txt As String
    Public PartagImposs_Txt As String
    Public DuréExcess_Txt As String
    Public Le_filtre_Cellule_empêche_Txt As String
    Public Copie_Existe_Txt As String
    Public Copie_Cancelled_Txt As String
    Public DépassAmplitudeMax_Txt As String
    Public Recherche_impossible_Txt As String
    Public Sauv_introuv_Txt As String
    ''' <summary>
    ''' The jours and crens limit fields pair with La_lim_des_heures_travaillées_Txt a few lines
    ''' above. The three names differ only in their fourth word, so a typo between them compiles.
    ''' </summary>
    Public La_lim_des_jours_travaillées_Txt As String
    Public La_lim_des_crens_travaillées_Txt As String
    Public La_Tâche_Est_elle_Externe_Txt As String
    Public VoulezVous_redémarrer_Txt As String
    Public Le_Compteur_Hebdo_dépasse_Txt As String
    Public Limiter_depuis_Mod_PERSO_Txt_Txt As String
    Public Durée_Ouverture_Txt As String
    Public Effectif_insuff_pour_Presta_Txt As String
    Public Indispo_et_empêche_Txt As String
    ''' <summary>
    ''' The nine Excel_ fields run through Excel_Ecart_Rel_Txt. Excel_Ecart_Txt is a prefix of
    ''' Excel_Ecart_Rel_Txt, so a search for the shorter name matches both.
    ''' </summary>
    Public Excel_WE_Travaillés_Txt As String
    Public Excel_Max_de_Jours_Txt As String
    Public Excel_Max_de_CrenConsec_Txt As String
    Public Excel_Max_de_CrenLib_Txt As String
    Public Excel_Objectifs_Txt As String
    Public Excel_Visés_Txt As String
    Public Excel_Atteints_Txt As String
    Public Excel_Ecart_Txt As String
    Public Excel_Ecart_Rel_Txt As String
    Public Cette_Session_Utilise_Txt As String
    ''' <summary>
    ''' Semaine_Txt and Semaines_Txt differ only by a final s. Le_Mois_Txt and La_Semaine_Txt
    ''' earlier in the module are further distinct fields.
    ''' </summary>
    Public Mois_Txt As String
    Public Semaine_Txt As String
    Public Semaines_Txt As String
    Public Ouverture_Cancelled_Txt As String
    Public OuBien_Txt As String
    Public Réinitialiser_la_longueur_du_cycle_Txt As String
    Public Session_en_cours_Txt As String
    ''' <summary>
    ''' If any of these four Filtre texts is assigned to a FileDialog.Filter, the same
    ''' description|pattern pairing rule applies as for the three Form_AIN_ filter fields. A
    ''' translated text with an odd number of |-separated parts makes that setter throw.
    ''' </summary>
    Public Filtre_Session_FORM_Txt As String
    Public Filtre_Session_MORF_Txt As String
    Public Filtre_FiProdF_Txt As String
    Public Filtre_FiProdM_Txt As String
    ''' <summary>
    ''' Les_sessions_utilisent_Txt and Les_sessions_part2_Txt do not share a naming pattern such as
    ''' p1/p2. Searching for part2 does not find the first of the two.
    ''' </summary>
    Public Les_sessions_utilisent_Txt As String
    Public Les_sessions_part2_Txt As String
    Public Changez_de_Rep_Txt As String
    Public CycleHebdo_Txt As String
    Public CycleMensuel_Txt As String
    Public CycleOTT04_Txt As String
    Public CycleOTT13_Txt As String
    Public Pour_Un_Ajout_Txt As String
    Public ProgramBusy_Txt As String
    Public SelectCyclEntier_Txt As String
    Public Limiter_depuis_Mod_EQUIPE_Txt_Txt As String
    Public Tâches_requises_Txt As String
    Public Tâche_Inconnue_Txt As String
    Public LectureFic_Txt As String
    Public Les_codes_diffèrent_Txt As String
    Public Le_nom_ne_doit_pas_excéder_Txt As String
    Public Le_Nombre_de_combi_analysées_Txt As String
    ''' <summary>
    ''' This field is separate from AnalysAbrégée_Txt higher up. Its lower-case _txt ending means
    ''' nothing to the compiler.
    ''' </summary>
    Public Analyse_Abrégée_txt As String
    Public Le_repos_pas_respecté_Txt As String
    Public Pour_une_action_a_la_marge_Txt As String
    Public Identification_Requise_Txt As String
    Public Identification_Echouée_Txt As String
    Public Place_Insuffisante_Pour_Txt As String
    Public Echec_du_Backup_Txt As String
    Public NumberTry_Txt As String
    ''' <summary>
    ''' The upper-case names of the three ARRET fields carry no meaning for the compiler, because VB
    ''' ignores identifier case.
    ''' </summary>
    Public ARRET_EN_COURS_Txt As String
    Public ARRET_FORCED_Txt As String
    Public ARRET_CRITIQUE_Txt As String
    Public Mise_a_jour_txt As String
    Public NeedReg_txt As String
    Public Il_Existe_Déjà_un_Fichier_Txt As String
    Public Miss_APourv_HorsZon_Txt As String
    Public Il_ny_aura_pas_de_code_Txt As String
    Public Il_reste_à_pourvoir_sur_Cyc_Txt As String
    Public IMPORT_EXEMPLE_Txt As String
    Public REMARQUE_Txt As String
    Public BlocageDéter_Txt As String
    Public CODE_INEXACT_Txt As String
    Public CodInit_Txt As String
    Public Combien_de_sol_Txt As String
    Public Menu_Txt As String
    Public EchecCréaDoss_Txt As String
    Public EchecRécupération_Txt As String
    Public DefUnCyclePartiel_Txt As String
    Public Cette_Tâche_Existe_Txt As String
    Public Utilisateur_Inconnu_Txt As String
    Public Veuillez_Proposer_Un_Nom_Txt As String
    Public Veuillez_Choisir_Un_Nouv_Txt As String
    Public Veuillez_renseigner_le_nom_Txt As String
    Public Veuillez_vérif_le_BackUp_Txt As String
    Public Le_Maximum_de_vac_est_atteint_Txt As String
    Public Action_Cancelled_Txt As String
    Public Ajout_Inutile_Txt As String
    Public ActiVac_Impossible_Txt As String
    Public Création_Excel_txt As String
    Public Veuillez_recommencer_Txt As String
    Public PREPARATION_DE_LAFFICHAGE_Txt As String
    Public Quel_Est_votre_NomdUtil_Txt As String
    Public Init_Cellule_Txt As String
    Public Changer_réf_OTT_Txt As String
    Public Changer_CodAdmin_Txt As String
    Public Changer_type_cycle_Txt As String
    Public Changer_LimDeComb_Txt As String
    Public Planification_Refusée_Txt As String
    Public ProgrammInit_Txt As String
    ''' <summary>
    ''' If the caller joins SESSION_RESCUE_p1_Txt and SESSION_RESCUE_p2_Txt with &amp;, a missing
    ''' half reads as an empty string. The message then shows only one part, and no exception points
    ''' to the unloaded field.
    ''' </summary>
    Public SESSION_RESCUE_p1_Txt As String
    Public SESSION_RESCUE_p2_Txt As String
    Public Taper_CodAdmin_Txt As String
    Public Veuillez_patienter_Txt As String
    Public Veuillez_confirmer_Txt As String
    Public Veuillez_contacter_ladmin_Txt As String
    Public Titre_StopCombi_Txt As String
    Public VoulezVous_Continuer_Txt As String
    Public ZoneDeSolEnCours_Txt As String
    Public SolEnCours_Txt As String
    Public ZoneContrôlée_Txt As String
    Public VoulezVous_Forcer_Txt As String
    Public VoulezVous_Maintenir_Txt As String
    Public VoulezVous_Quitter_Txt As String
    Public Continuez_SiLesCorresp_Txt As String
    Public Objectif_Txt As String
    Public Perte_données_Txt As String
    Public Pensez_à_enregistrer_Txt As String
    Public Importation_effectuée_Txt As String
    Public SuppressImport_Txt As String
    Public Permutation_effectuée_Txt As String
    Public Transfert_effectué_Txt As String
    ''' <summary>
    ''' FormANT_RECHERCHE_EN_COURS_Txt, further down, is a different field with the same tail. A
    ''' search on RECHERCHE_EN_COURS finds both, and they are loaded one by one.
    ''' </summary>
    Public RECHERCHE_EN_COURS_Txt As String
    Public Titre_InfoPrepa_Txt As String
    Public TransfertModèleRefusé_Txt As String
    Public Suppression_Cancelled_Txt As String
    Public Mess_Jours_Txt As String
    ''' <summary>
    ''' The singular and plural names in these two pairs differ only by the letter s, once or twice.
    ''' Picking the wrong field still compiles, and the mistake only shows in the wording.
    ''' </summary>
    Public Mess_Solution_trouvée_Txt As String
    Public Mess_Solutions_trouvées_Txt As String
    Public Mess_Solution_Txt As String
    Public Mess_Solutions_Txt As String
    Public Mess_Période_examinée_Txt As String
    Public Mess_RésolutImprobab_Txt As String
    Public Mess_Excédent_Insuffiant_Txt As String
    Public Mess_Minimum_Excessif_Txt As String
    Public Mess_Situation_Txt As String
    ''' <summary>
    ''' This name ends in _Text and not _Txt, so a search on the _Txt suffix misses it, just as it
    ''' misses FormIMP_CopPlan_Text and FormIMP_CopMod_Text at the end of the module.
    ''' </summary>
    Public Mess_Recherche_Start_Text As String
    Public RestaurSess_Txt As String
    Public Mess_1anomalie_Txt As String
    Public Mess_anomalies_Txt As String
    ''' <summary>
    ''' If one of these fragments is passed as the format argument of String.Format while it is
    ''' still Nothing, String.Format throws ArgumentNullException. A Nothing passed as a value to be
    ''' inserted becomes an empty string instead.
    ''' </summary>
    Public Mess_Progression_à_Txt As String
    Public Mess_Réalisée_en_Txt As String
    Public Mess_Rech_réal_à_Txt As String
    Public Mess_jusquau_Txt As String
    ''' <summary>
    ''' RECHERCHE_INCOMPLETE does not contain RECHERCHE_COMPLETE, so searching for either full name
    ''' finds only that one. A search for COMPLETE alone also matches
    ''' LA_RECHERCHE_SERA_INCOMPLETE_Txt further down.
    ''' </summary>
    Public RECHERCHE_COMPLETE_Txt As String
    Public RECHERCHE_INCOMPLETE_Txt As String
    Public RESULTAT_Txt As String
    Public Redémarrage_requis_Txt As String
    Public Mess_LeDernierRestant_Txt As String
    Public Merci_dêtre_Enreg_Txt As String
    ''' <summary>
    ''' Each MisaTouVa and Dépendance group has a _Titr field and two numbered fields, and the
    ''' module keeps no link between the three. How they are combined is decided by the caller.
    ''' </summary>
    Public Mess_MisaTouVa_Titr_Txt As String
    Public Mess_MisaTouVa_1_Txt As String
    Public Mess_MisaTouVa_2_Txt As String
    Public Mess_Dépendance_Titr_Txt As String
    Public Mess_Dépendance_1_Txt As String
    Public Mess_Dépendance_2_Txt As String
    Public Effectif_Planning_Txt As String
    Public Extend_Planning_Txt As String
    Public Mess_PrepaFin_Txt As String
    Public DemanDerVer_Txt As String
    Public Mess_CombiParkoll_Txt As String
    Public Mess_LimPourAnalys_Txt As String
    Public Mess_Colonne_Analys_Txt As String
    Public Mess_Combi_Analys_Txt As String
    Public Mess_Pourcent_DeLaLim_Txt As String
    Public Désol_Txt As String
    Public Exit_Programme_Txt As String
    ''' <summary>
    ''' The expiry fields from here to Expiration_Demain_Txt have mixed _Txt and _txt endings, which
    ''' makes no difference to the compiler.
    ''' </summary>
    Public EvalExpir_Txt As String
    Public RappelExpir_Txt As String
    Public PresquExpir_Txt As String
    Public PensezA_txt As String
    Public Expiration_Txt As String
    Public SansExpiration_Txt As String
    Public Expiration_dans_txt As String
    Public Expiration_Demain_Txt As String
    Public Changement_au_prochain_démarrage_Txt As String
    Public Changement_pour_prochaine_session_Txt As String
    Public Titr_Préparation_recherche_Txt As String
    Public Titr_Progression_recherche_Txt As String
    ''' <summary>
    ''' Travail_Le_Samedi_Txt and Travail_Le_Dimanche_Txt are distinct from FormPAR_RadioSam_Txt and
    ''' FormPAR_RadioDim_Txt, further down, even though all four names mention the same two days.
    ''' </summary>
    Public Travail_Le_Samedi_Txt As String
    Public Travail_Le_Dimanche_Txt As String
    Public FormInfo_Lbl1_Txt As String
    Public FormInfo_Lbl2_Txt As String
    Public FormInfo_Lbl3_Txt As String
    Public FormInfo_Lbl4_Txt As String
    ''' <summary>
    ''' The COMForm, ComFORM and ConFORM spellings that follow differ in letters as well as case.
    ''' ComFORM and COMForm are the same prefix to the compiler, but ConFORM_ has an n and is not.
    ''' </summary>
    Public COMForm_BttnOui_Txt As String
    Public COMForm_BttnNon_Txt As String
    Public COMForm_BttnAjout_Txt As String
    Public COMForm_BttnAnnul_Txt As String
    Public COMForm_BttnCréer_Txt As String
    Public COMForm_BttnSuppr_Txt As String
    Public COMForm_BttnRenom_Txt As String
    Public ComFORM_Activer_Txt As String
    Public ComFORM_DesActiver_Txt As String
    Public COMForm_LblTitrDurée_Txt As String
    Public COMForm_Nuit_Txt As String
    Public COMForm_Jour_Txt As String
    Public COMForm_Total_Txt As String
    Public COMForm_Somme_Txt As String
    Public COMForm_Retour_Txt As String
    Public COMForm_ToutSelect_Txt As String
    Public COMForm_Valider_Txt As String
    Public COMForm_Defaut_Txt As String
    Public COMForm_Auto_Txt As String
    Public COMForm_Modifier_Txt As String
    Public COMForm_Quitter_Txt As String
    Public COMForm_MaxTol_Txt As String
    Public COMForm_MinReq_Txt As String
    Public COMForm_MaxAttrib_Txt As String
    Public COMForm_MaxAttrib_Sem_Txt As String
    Public COMForm_PartAttrib_Txt As String
    Public COMForm_PartAttrib_Sem_Txt As String
    Public COMForm_Palette1_Txt As String
    Public COMForm_Palette2_Txt As String
    Public COMForm_Inclure_Txt As String
    Public COMForm_Retirer_Txt As String
    Public COMForm_Retrait_Total_Txt As String
    Public ComFORM_Compt_Txt As String
    Public ComFORM_Totaux_Txt As String
    Public ComFORM_MaxHeb_Txt As String
    Public ConFORM_Consec_Txt As String
    Public ConFORM_DivDuTrav_Txt As String
    Public ConFORM_PartaTask_Txt As String
    Public COMForm_Planifier_Txt As String
    Public COMForm_RetraiTotDe_Txt As String
    Public COMForm_SuppressDe_Txt As String
    Public ComFORM_Prévisions_Txt As String
    Public FormALL_OTT_Txt As String
    Public FormALL_Veuillez_Attendre_la_fin_Txt As String
    ''' <summary>
    ''' The prefix FormYLL_ differs by a letter from the FormALL_ fields around it, so a search on
    ''' FormALL_ skips this field.
    ''' </summary>
    Public FormYLL_Ne_pas_excéder_Txt As String
    Public FormALL_Pas_daction_possible_Txt As String
    Public FormALL_Tempo_Txt As String
    Public FormALL_Plantempo_Txt As String
    Public FormALL_CompoTempo_Txt As String
    Public FormANT_MainTit_Txt As String
    Public FormANT_Bttn_Res1_Txt As String
    Public FormANT_Bttn_Res2_Txt As String
    ''' <summary>
    ''' FormANT_Bttn_Che_v0_Txt and v1 start counting at v0. The Bttn_Che_Aid0 to Aid4 fields
    ''' further down use a separate series of numbers.
    ''' </summary>
    Public FormANT_Bttn_Che_v0_Txt As String
    Public FormANT_Bttn_Che_v1_Txt As String
    Public FormANT_Bttn_Fin_Txt As String
    Public FormANT_Bttn_Blo_Txt As String
    Public FormANT_Bttn_BackUp_Txt As String
    Public FormANT_Bttn_Stats_v1_Txt As String
    Public FormANT_Bttn_Stats_v2_Txt As String
    Public FormANT_Bttn_Caler_Txt As String
    Public FormANT_Bttn_AffichExt_Txt As String
    Public FormANT_Bttn_AfficheCP_Txt As String
    ''' <summary>
    ''' The prefix formynt_ differs from FormANT_ by a letter, not only by case. A search on the
    ''' FormANT_ prefix therefore misses this field even when the search ignores case.
    ''' </summary>
    Public formynt_Bttn_Switch_Txt As String
    ''' <summary>
    ''' The F series goes from v1F to v5F. The M series, which follows FormANT_VoirBlocage_Txt,
    ''' declares v0M, v1M, v2M and v5M. The F and M variants are separate fields, so loading one
    ''' series leaves the other unchanged.
    ''' </summary>
    Public FormANT_Bttn_TypCpt_v1F_Txt As String
    Public FormANT_Bttn_TypCpt_v2F_Txt As String
    Public FormANT_Bttn_TypCpt_v3F_Txt As String
    Public FormANT_Bttn_TypCpt_v4F_Txt As String
    Public FormANT_Bttn_TypCpt_v5F_Txt As String
    Public FormANT_VoirBlocage_Txt As String
    Public FormANT_Bttn_TypCpt_v0M_Txt As String
    Public FormANT_Bttn_TypCpt_v1M_Txt As String
    Public FormANT_Bttn_TypCpt_v2M_Txt As String
    Public FormANT_Bttn_TypCpt_v5M_Txt As String
    Public FormANT_SolNo_Txt As String
    Public FormANT_Sur_Txt As String
    Public FormANT_Forced_Stop_Txt As String
    Public FormANT_RECHERCHE_EN_COURS_Txt As String
    Public FormANT_LblSol_v1_Txt As String
    Public FormANT_LblSol_v2_Txt As String
    Public FormANT_LblSol_v3_Txt As String
    Public FormANT_RECHERCHE_annulée_Txt As String
    Public FormANT_PrisEnComptExt_Txt As String
    Public FormANT_Mess_Cght_de_couleur_Txt As String
    Public FormANT_Mess_Prise_en_compte_Txt As String
    Public FormATT_MainTit_Txt As String
    Public FormATT_BttnModShared_Txt As String
    Public FormATT_BttnModLinear_Txt As String
    Public FormATT_ModShared_Actif_Txt As String
    Public FormATT_ModLinear_Actif_Txt As String
    Public FormATT_BttnZérotage_Txt As String
    Public FormATT_BttnSelecTout_Txt As String
    Public FormCOP_MainTit_Txt As String
    Public FormCOP_LblMaxSolChe_Txt As String
    Public FormCOP_LblMaxSolRet_Txt As String
    Public FormCOP_ModExpress_Txt As String
    Public FormCOP_CheckVarisol_Txt As String
    Public FormCOP_BttnMenu_v1_Txt As String
    Public FormCOP_BttnMenu_v2_Txt As String
    ''' <summary>
    ''' The suffix is _AidTxt with no underscore before Txt, unlike _Aid_Txt in
    ''' FormCOP_LblDurée_Aid_Txt, so searches for _Txt or _Aid_ both miss these fields.
    ''' </summary>
    Public FormCOP_Bifu1_AidTxt As String
    Public FormCOP_Bifu2_AidTxt As String
    Public FormCOP_NoBifu_AidTxt As String
    ''' <summary>
    ''' MorfCOP_ fields are mixed in with this FormCOP_CheckEcarNeg run, and a search on the
    ''' FormCOP_ prefix skips them. The variants are v1, v2 and v3, plus MensAid, SemAid and
    ''' CyclAid.
    ''' </summary>
    Public FormCOP_CheckEcarNeg_v1_Txt As String
    Public FormCOP_CheckEcarNeg_v2_Txt As String
    Public MorfCOP_CheckEcarNeg_v1_Txt As String
    Public FormCOP_CheckEcarNeg_v3_Txt As String
    Public FormCOP_CheckEcarNeg_MensAid_Txt As String
    Public MorfCOP_CheckEcarNeg_SemAid_Txt As String
    Public FormCOP_CheckEcarNeg_CyclAid_Txt As String
    ''' <summary>
    ''' FormCOP_LblTitDurée_Txt, COMForm_LblTitrDurée_Txt and FormLla_LblTitrDurée_Txt are three
    ''' distinct fields. This one is spelled Tit, the other two Titr.
    ''' </summary>
    Public FormCOP_LblTitDurée_Txt As String
    Public FormCOP_Cette_Option_EQUIPE_Txt As String
    Public FormCOP_Cette_Option_PERSONNELS_Txt As String
    Public FormCOP_CheckMaxDeWET_Txt As String
    Public FormCOP_CheckMaxDeWET_Mens_Txt As String
    Public FormCOP_CheckMaxDeWECT_Txt As String
    Public FormCOP_CheckMaxDeWELC_Txt As String
    Public FormCOP_CheckMaxDeTouVa_Txt As String
    Public FormCOP_CheckMinHeb_Txt As String
    Public FormCOP_LblMaxHrConsec_Txt As String
    Public FormCOP_LblJrsConsec_Txt As String
    Public FormCOP_CheckAgrég_Txt As String
    Public FormCOP_CheckMélang_Txt As String
    Public FormCOP_CheckUniWE_Txt As String
    ''' <summary>
    ''' FormCOP_BttnDefZone_v1_Txt and MorfCOP_BttnDefZone_v1_Txt, further down, share the tail
    ''' BttnDefZone_v1. Their prefixes differ only in the letter order of Form and Morf.
    ''' </summary>
    Public FormCOP_BttnDefZone_v1_Txt As String
    Public FormCOP_BttnDefZone_v2_Txt As String
    Public FormCOP_RespectQuotas_Txt As String
    Public FormCOP_OpenModule_Txt As String
    Public FormCOP_CheckExpress_AidTxt As String
    Public FormCOP_CheckVarisol_AidTxt As String
    Public FormCOP_TBarDurée_AidTxt As String
    Public FormCOP_BttnDefZone_AidTxt As String
    Public FormCOP_CheckAgrég_AidTxt As String
    Public FormCOP_CheckMix_AidTxt As String
    Public FormCOP_CheckUniWE_AidTxt As String
    Public FormCOP_Relance_AidTxt As String
    Public FormCOP_NoRelance_AidTxt As String
    Public La_select_sur_mois_Txt As String
    Public La_select_sur_Sem_Txt As String
    Public La_select_sur_cyc_Txt As String
    Public La_select_sur_cyc_partiel_Txt As String
    Public LA_RECHERCHE_SERA_INCOMPLETE_Txt As String
    Public Lbl_Du_Txt As String
    Public Lbl_au_Txt As String
    Public Lbl_à_Txt As String
    Public MorfCOP_BttnDefZone_v1_Txt As String
    Public FormCOP_LblDurée_Aid_Txt As String
    Public FormCop_Relance_Auto_Txt As String
    Public FormCop_RelanCherche_Txt As String
    Public MorfCOP_TouVaMax_Aid_Txt As String
    Public MorfCOP_TouVaStrict_Aid_Txt As String
    Public FormVAC_MainTit_Txt As String
    Public FormVAC_LblDebutVac_Txt As String
    Public FormVAC_LblFinVac_Txt As String
    Public FormVAC_BttnAjoutPlageH_Txt As String
    ''' <summary>
    ''' The prefix Form_VAC_ has an underscore that the FormVAC_ fields around it lack, so a search
    ''' on FormVAC_ skips this field. FormVac_HReg_Txt near the end is the same prefix as FormVAC_
    ''' to the compiler.
    ''' </summary>
    Public Form_VAC_BttnSupprPlageH_Txt As String
    Public FormVAC_LblType_Txt As String
    Public FormVAC_LblRepoQuot_Txt As String
    Public FormVAC_DuréeNulle_Txt As String
    Public FormVAC_LblAlter1_Txt As String
    Public FormVAC_LblAlter2_Txt As String
    Public FormVAC_LblHrDeNuit_Txt As String
    Public FormVAC_LblCompta_Txt As String
    Public FormVAC_LblReport_Txt As String
    Public FormVAC_LblExclus_Txt As String
    Public FormVAC_LblReg_Txt As String
    Public FormVAC_JReg_Txt As String
    Public FormVAC_La_durée_dune_vac_Txt As String
    Public FormVAC_Trop_Active_Txt As String
    Public FormVAC_Max_Active_Txt As String
    Public FormDGT_MainTit_Txt As String
    Public FormDGT_CheckRenfort_Txt As String
    Public FormDGT_Objectif_Txt As String
    Public MorfDGT_Objectif_Txt As String
    Public FormDGT_Liaison_Incomplète_Txt As String
    Public BullAid_PanelDepend_txt As String
    Public BullAid_Statut_Renfort_txt As String
    Public FormDGT_LblDepend_Txt As String
    Public FormDGT_ComboDep_v1_Txt As String
    Public FormDGT_ComboDep_v2_Txt As String
    Public FormDGT_ComboDep_v3_Txt As String
    Public FormDGT_Merci_de_renseigner_Txt As String
    Public FormDGT_Ce_personnel_existe_déjà_Txt As String
    Public FormDGT_DependDeja_Txt As String
    Public FormDGT_LiaisonMax_Txt As String
    Public FormDGT_Nouvelle_Identitée_Txt As String
    Public FormDGT_BttnEtendre_Txt As String
    Public FormDGT_compétences_Txt As String
    Public BullAid_BttnEdiTeam_txt As String
    Public FormDGT_CalerVAD_Cycle_Txt As String
    Public FormDGT_CalerVAD_Mois_Txt As String
    Public FormDGT_CalerVAD_CyclePartiel_Txt As String
    ''' <summary>
    ''' BttnAttribués goes from v0 to v5, while LblVAPourv goes from v1 to v5. The two series start
    ''' at different numbers, so an index shared between them would be out by one.
    ''' </summary>
    Public FormDGT_BttnAttribués_v0_Txt As String
    Public FormDGT_BttnAttribués_v1_Txt As String
    Public FormDGT_BttnAttribués_v2_Txt As String
    Public FormDGT_BttnAttribués_v3_Txt As String
    Public FormDGT_BttnAttribués_v4_Txt As String
    Public FormDGT_BttnAttribués_v5_Txt As String
    Public FormDGT_LblVAPourv_v1_Txt As String
    Public FormDGT_LblVAPourv_v2_Txt As String
    Public FormDGT_LblVAPourv_v3_Txt As String
    Public FormDGT_LblVAPourv_v4_Txt As String
    Public FormDGT_LblVAPourv_v5_Txt As String
    Public FormDGT_Max_Planif_Txt As String
    Public FormDGT_Lbl_MADCycle_Txt As String
    Public FormDGT_Lbl_MADMens_Txt As String
    Public FormDGT_Lbl_VADDisZon_Txt As String
    Public FormDGT_Lbl_ParfEcarX_Txt As String
    Public FormDGT_Lbl_ParfEcarFlex_Txt As String
    Public FormDGT_Lbl_ParfEcarT_Txt As String
    Public FormDGT_Extension_au_cycle_Txt As String
    Public MorfDGT_Extension_a_la_sem_Txt As String
    Public FormDGT_Extension_au_mois_Txt As String
    Public FormDGT_Selection_Unique_Txt As String
    Public MorfDGT_Lbl_MADSem_Txt As String
    Public FormDGT_Planif_Totale_Txt As String
    Public FormDGT_Déplanif_Totale_Txt As String
    Public MorfDGT_CalerVAD_Sem_Txt As String
    Public MorfDGT_CalerVAD_CyclePartiel_Txt As String
    Public MorfDGT_BttnAttribués_v1_Txt As String
    Public MorfDGT_BttnAttribués_v2_Txt As String
    ''' <summary>
    ''' These two names end in lower-case _txt. VB treats that the same as _Txt.
    ''' </summary>
    Public FormDGT_Surplus_txt As String
    Public FormDGT_Deficit_txt As String
    Public FormDGT_BttnAjoutDgt_AidTxt As String
    Public FormDGT_BttnSupprDgt_AidTxt As String
    Public FormDGT_BttnPlanifPart_AidTxt As String
    Public MorfDGT_BttnPlanifPart_AidTxt As String
    Public FormDGT_LblHeb_AidTxt As String
    Public MorfDGT_LblDay_AidTxt As String
    ''' <summary>
    ''' The name is spelled BttnAttribuées, with ées, while the FormDGT_BttnAttribués fields above
    ''' use és. A search on either spelling misses the other.
    ''' </summary>
    Public FormDGT_BttnAttribuées_AidTxt As String
    Public FormGNT_MainTit_Txt As String
    Public FormGNT_ModeVoW_Txt As String
    Public FormGNT_DomReq_Txt As String
    Public FormGNT_Activité_Max_Txt As String
    Public FormGNT_Mission_existedéjà_Txt As String
    Public FormGNT_NbreCompét_Txt As String
    Public FormGNT_Analyse_Txt As String
    Public FormGNT_Aid_Flexib_Txt As String
    Public FormGNT_Aid_Interval_Txt As String
    Public FormGNT_BttnMissOkAid_Txt As String
    ''' <summary>
    ''' FormDAS_MainTit_Txt and FormRAS_MainTit_Txt differ by one letter of their prefix, so writing
    ''' one for the other compiles.
    ''' </summary>
    Public FormDAS_MainTit_Txt As String
    Public FormRAS_MainTit_Txt As String
    Public FormMES_BttnLin_Aid_Txt As String
    Public FormMES_BttnLoc_Aid_Txt As String
    Public FormMES_BttnLoc_H_Aid_Txt As String
    ''' <summary>
    ''' FormSTA_MainTit_Txt uses the prefix FormSTA_, while the fields after it use FormSTAT_. A
    ''' search on FormSTAT_ does not find this one.
    ''' </summary>
    Public FormSTA_MainTit_Txt As String
    Public FormSTAT_ChgtDonn_Txt As String
    Public FormSTAT_ChgtType_Txt As String
    Public FormSTAT_Total0_Txt As String
    Public FormSTAT_Total0H_Txt As String
    Public FormSTAT_Total1_Txt As String
    Public FormSTAT_Total2_Txt As String
    Public FormSTAT_Total3_Txt As String
    Public FormSTAT_Total4_Txt As String
    Public FormLLa_MainTit_Txt As String
    Public FormLLa_MainTit_v1_Txt As String
    Public FormLLa_MainTit_v2_Txt As String
    Public FormLLa_MainTit_v3_Txt As String
    Public FormLLa_CheckPolyVac_Txt As String
    Public FormLLa_CheckDDispo_v1_Txt As String
    Public FormLLa_CheckDDispo_v2_Txt As String
    Public FormLLa_CheckExterne_Txt As String
    Public FormLLa_CheckForced_v1_Txt As String
    Public FormLLa_CheckForced_v2_Txt As String
    Public FormLLa_LblPlage_Txt As String
    Public FormLLa_LblAnn_v1_Txt As String
    Public FormLLa_LblAnn_v2_Txt As String
    Public FormLLa_LblAnn_v3_Txt As String
    Public FormLla_LblTitrDurée_Txt As String
    Public FormLLa_LblTitrHebdo_Txt As String
    Public FormLLa_LblTitrCons_Txt As String
    Public FormLLa_CheckBloqued_v1_Txt As String
    Public FormLLa_CheckBloqued_v2_Txt As String
    Public FormLLa_BttnAPourv_Txt As String
    Public FormLLa_LbLFiltraV_Txt As String
    Public FormLLa_LblChoix_Txt As String
    ''' <summary>
    ''' The BullAid_ fields here continue the ones declared earlier, such as BullAid_PanelDepend_txt
    ''' and BullAid_BttnEdiTeam_txt. Those end in _txt, which is the same to the compiler.
    ''' </summary>
    Public BullAid_BttnApt_v1_Txt As String
    Public BullAid_BttnApt_v2_Txt As String
    Public BullAid_ComboVac_v1_Txt As String
    Public BullAid_ComboVac_v2_Txt As String
    Public BullAid_CheckDDispo_Txt As String
    Public BullAid_CheckForced_Txt As String
    Public BullAid_CheckExterne_Txt As String
    Public BullAid_CheckLLibre_Txt As String
    Public BullAid_LblTitrHebdo_Txt As String
    Public BullAid_LblTitrCons_Txt As String
    Public BullAid_ComboGnt_Txt As String
    Public BullAid_LblAnnexe_Txt As String
    Public BullAid_CheckPolyVac_Txt As String
    Public BullAid_CheckApt_Txt As String
    Public BullAid_LblPrs_Txt As String
    Public FormPAR_AssIntro_Txt As String
    Public FormPAR_AssDemand_Txt As String
    Public FormPAR_AssTitrElt_Txt As String
    Public FormPAR_AssGroupElt_Txt As String
    Public FormPAR_AssConclu_Txt As String
    Public FormPAR_RadioSam_Txt As String
    Public FormPAR_RadioDim_Txt As String
    Public FormPAR_LblImporCoul_Txt As String
    Public FormPAR_BGComm_Txt As String
    Public FormPAR_Except_Txt As String
    Public FormPAR_LblChoixPériode_Txt As String
    Public FormPAR_BttnPermut_Txt As String
    Public FormPAR_LblNouvCode_Txt As String
    Public FormPAR_LblRépetCode_Txt As String
    Public FormPAR_Sauvegarde_du_Txt As String
    Public FormPAR_MaxBackUp_Txt As String
    Public FormPAR_CopierAide_Txt As String
    Public FormPAR_MailAide_Txt As String
    Public FormPAR_BaseHor_Txt As String
    Public FormPAR_BordClair_Txt As String
    Public FormPAR_CalculObj_Txt As String
    Public FormPAR_LblInfoMod1_Txt As String
    Public FormPAR_LblInfoMod2_Txt As String
    Public FormPAR_LblAucunMod_Txt As String
    Public FormPAR_LblExemple_Txt As String
    Public FormPAR_Exemple_Txt As String
    Public FormPAR_LblAperçu_Txt As String
    Public FormPAR_IDEnreg_Txt As String
    Public FormPAR_NoLicence_Txt As String
    Public FormPAR_Enreg1_Txt As String
    Public FormPAR_Enreg2_Txt As String
    Public FormPAR_Enreg3_Txt As String
    Public FormPAR_Enreg4_Txt As String
    Public FormPAR_CheckUtil_Txt As String
    Public FormPAR_AdminRequis_Txt As String
    Public FormPAR_SemVisu_Txt As String
    Public FormPAR_NomUtil_Txt As String
    Public FormPAR_Période_souhaitée_Txt As String
    Public FormPAR_SaufExt_Txt As String
    Public FormPAR_SaufInd_Txt As String
    Public FormPAR_LicAid_Txt As String
    Public FormPAR_LicOk_Txt As String
    Public FormPAR_LicNok_Txt As String
    Public FormPAR_Selection_Txt As String
    Public FormPAR_Selection_Non_Vide_Txt As String
    ''' <summary>
    ''' The FormCOP_ field FormCOP_VitessAnalis_Txt sits inside the run of FormPAR_ fields. A search
    ''' on the FormPAR_ prefix does not include it.
    ''' </summary>
    Public FormCOP_VitessAnalis_Txt As String
    Public FormPAR_Email_Txt As String
    Public FormPAR_DebJour_Txt As String
    Public FormPAR_FinJour_Txt As String
    Public FormPAR_FinDeMat_Txt As String
    Public FormPAR_DebDaprèm_Txt As String
    Public FormPAR_Cliquer_pour_Couleurs_Txt As String
    Public FormPAR_Cliquer_pour_Changer_Txt As String
    Public FormPAR_DétailSurpluDéfi_Txt As String
    Public FormPAR_Totaux_Txt As String
    Public FormPAR_Heures_effect_Txt As String
    Public FormPAR_MAJforAll_Txt As String
    Public FormPAR_ValParDef_Txt As String
    Public FormPAR_SurpluDéfi_Txt As String
    Public FormPAR_PbContact_Txt As String
    Public FormPAR_PbMAJ_Txt As String
    Public FormPAR_ResetAdmin_Txt As String
    Public FormPAR_IDReset_Txt As String
    Public FormPAR_CodeReset_Txt As String
    Public FormPAR_Reset1_Txt As String
    Public FormPAR_Reset2_Txt As String
    Public FormPAR_QuestSecret_Txt As String
    Public FormPAR_AskSecret_Txt As String
    Public FormPAR_MemoMin_Txt As String
    Public FormPAR_FreeMem_Txt As String
    Public FormPAR_SmallConfig_Txt As String
    Public FormPAR_BGAlea_Txt As String
    Public FormPAR_Etirer_Txt As String
    Public FormPAR_TaillePolice_txt As String
    ''' <summary>
    ''' MorfPAR_CrénTropCourt1_Txt and CrénTropCourt2_Txt surround MorfPar_LeCren_Txt. MorfPar and
    ''' MorfPAR are the same prefix to the compiler, because VB ignores case.
    ''' </summary>
    Public MorfPAR_CrénTropCourt1_Txt As String
    Public MorfPar_LeCren_Txt As String
    Public MorfPAR_CrénTropCourt2_Txt As String
    Public ClsGNT_Est_une_vac_req_Txt As String
    Public ClsGNT_Désactiv_Cancelled_Txt As String
    Public ClsBlc_cycle_prochain_Txt As String
    Public ClsBlc_cycle_actuel_Txt As String
    Public ClsBlc_cycle_précédent_Txt As String
    Public Couleur_des_tâches_Aid As String
    Public MaxCaract_Aid As String
    Public Activer_une_tâche_Aid As String
    Public Règles_Interdites_Aid As String
    Public CrenEnComm_Aid As String
    Public Clic_droit_Txt As String
    Public Repos_Quot_Aid As String
    Public Que_les_vacs_actives_Aid As String
    Public Repos_Alter_Aid As String
    Public Rôle_Informat_Aid As String
    Public UpDo_MaxDeTouVa_Zon_Aid As String
    Public UpDo_VacConsec_Zon_Aid As String
    Public UpDo_H_MaxDeTouVa_Zon_Aid As String
    Public UpDo_H_VacConsec_Zon_Aid As String
    Public UpDo_Amplit_Zon_Aid As String
    Public UpDo_MaxDeWET_Zon_Aid As String
    Public UpDo_MaxDeWELC_Cyc_Aid As String
    Public UpDo_MaxDeWECT_Cyc_Aid As String
    Public Lbl_MinHeb_Zon_Aid As String
    Public Lbl_MaxDeTouVaSurZon_Aid As String
    Public Lbl_H_MaxDeTouVaSurZon_Aid As String
    Public Lbl_MaxDeWELC_Zon_Aid As String
    Public Lbl_MaxDeWECT_Zon_Aid As String
    Public Lbl_MaxDeWET_Zon_Aid As String
    Public LblTheoQuotaMax_Aid As String
    Public LblTheoQuotaMin_Aid As String
    ''' <summary>
    ''' Bttn_FreeCell and Bttn_FullCell each have an Aid0 and an Aid1 form, giving four fields in
    ''' all. The names in each pair differ only in the last digit.
    ''' </summary>
    Public Bttn_FreeCell_Aid0 As String
    Public Bttn_FullCell_Aid0 As String
    Public Bttn_FreeCell_Aid1 As String
    Public Bttn_FullCell_Aid1 As String
    Public UpDo_HrConsec_Aid As String
    Public Bttn_BloqLin_Aid As String
    Public Bttn_BloqAll_Aid As String
    Public Bttn_Pre_Aid As String
    Public Bttn_Nom_Aid As String
    ''' <summary>
    ''' The EcarDeVis fields come as a plain name plus _Zon, _Sem and _Mens variants.
    ''' Bttn_EcarDeZon_Aid is a different stem that shares only the Ecar part.
    ''' </summary>
    Public Bttn_EcarDeVis_Aid As String
    Public Bttn_EcarDeVis_Zon_Aid As String
    Public Bttn_EcarDeVis_Sem_Aid As String
    Public Bttn_EcarDeVis_Mens_Aid As String
    Public Bttn_EcarDeZon_Aid As String
    Public Bttn_Res_Aid As String
    Public Bttn_Che_Aid0 As String
    Public Bttn_Che_Aid1 As String
    Public Bttn_Che_Aid2 As String
    Public Bttn_Che_Aid3 As String
    Public Bttn_Che_Aid4 As String
    Public Bttn_BackUpSuiv_Aid As String
    Public Bttn_BackUpPrec_Aid As String
    Public Bttn_SupprBackUp_Aid As String
    Public Bttn_AffichExt_Aid As String
    Public Bttn_AfficheCP_Aid As String
    Public BttnSol_Aid As String
    Public Bttn_Switch_Aid As String
    Public Bttn_TypCpt_Aid As String
    Public Bttn_CptN_Aid As String
    Public Bttn_CptJ_Aid As String
    Public Lbl_EcarTot_Aid As String
    Public Lbl_TotEcarZon_Aid As String
    Public Lbl_VacConsecSurZon_Aid As String
    Public Lbl_H_VacConsecSurZon_Aid As String
    Public Lbl_H_MaxAmplitSurZon_Aid As String
    Public Bttn_Stats_v1_Aid As String
    Public Bttn_Stats_v2_Aid As String
    Public Bttn_Caler_Aid As String
    Public Bttn_IniPar_Aid As String
    Public Bttn_CopIni_Aid As String
    Public DivDuTrav_Aid_Txt As String
    ''' <summary>
    ''' The visés fields have Cycle, Mens, Sem and zone variants. The atteints fields have a plain
    ''' one plus Mens and Sem.
    ''' </summary>
    Public Compteurs_visés_Cycle_Txt As String
    Public Compteurs_visés_Mens_Txt As String
    Public Compteurs_visés_Sem_Txt As String
    Public Compteurs_visés_zone_Txt As String
    Public Compteurs_atteints_Txt As String
    Public Compteurs_atteints_Mens_Txt As String
    Public Compteurs_atteints_Sem_Txt As String
    Public Cale_chaque_compteur_Txt As String
    ''' <summary>
    ''' Selection_du_cycle_entier_Txt, Selection_de_la_sem_entier_Txt, Selection_du_mois_entier_Txt
    ''' and SelectCyclEntier_Txt, earlier in the module, are four distinct fields. No shared
    ''' spelling matches them all.
    ''' </summary>
    Public Selection_du_cycle_entier_Txt As String
    Public Déblocage_cellules_Txt As String
    Public Blocage_cellules_Txt As String
    Public Visées_des_compteurs_Linear As String
    Public Visées_des_compteurs_Shared As String
    Public Lbl_MaxHrsConsSurZon_Txt As String
    Public Selection_de_la_sem_entier_Txt As String
    Public Selection_du_mois_entier_Txt As String
    Public Avec_Txt As String
    Public Ici_Txt As String
    Public Lemoisactuel_Txt As String
    Public Lasemaineactuelle_Txt As String
    Public Les15derniersjours_Txt As String
    Public Lederniermois_Txt As String
    Public Les3derniersmois_Txt As String
    Public Les12derniersmois_Txt As String
    Public Ne_peut_pas_avoir_1_Txt As String
    Public Ne_peut_pas_avoir_2_Txt As String
    Public Ne_peut_pas_être_Placée_Txt As String
    Public Ne_peut_pas_être_Requise_Txt As String
    Public Opération_Cancelled_Txt As String
    Public PourUneCol_Txt As String
    Public QuotaZone_Txt As String
    ''' <summary>
    ''' QuotaMax_Txt and QuotaMin_Txt are distinct from LblTheoQuotaMax_Aid and LblTheoQuotaMin_Aid
    ''' higher up, even though all four names end in the same words.
    ''' </summary>
    Public QuotaMax_Txt As String
    Public QuotaMin_Txt As String
    Public Requise_Txt As String
    Public COMForm_Jours_Txt As String
    Public COMForm_Colonnes_Txt As String
    Public Form_AIN_ChangerDeSemaine_Txt As String
    ''' <summary>
    ''' Form_AIN_MaxJour_Txt and ComFORM_MaxJour_Txt share the MaxJour stem but are two fields that
    ''' are assigned one by one.
    ''' </summary>
    Public Form_AIN_MaxJour_Txt As String
    Public ComFORM_MaxJour_Txt As String
    Public COMForm_LblTitrNCren_Txt As String
    Public MorfCOP_CheckVacConsec_Txt As String
    Public MorfCOP_CheckMaxDeTouVa_Txt As String
    Public MorfCOP_CheckMaxAmplit_Txt As String
    Public FormCOP_MinJournalier_Txt As String
    Public FormVac_HReg_Txt As String
    Public FormLLa_LblTitrJour_Txt As String
    Public BullAid_LBlqrs_Txt As String
    Public FormPAR_JourVisu_Txt As String
    Public Lbl_MinJour_Aid As String
    Public COMForm_Nbr_Crén_Insuff_Txt As String
    Public ParamParDéf_Txt As String
    ''' <summary>
    ''' These are eighteen Bloc_ fields, from Bloc_MaxHeb_Txt through Bloc_MaxWELC_Txt. Pairs such
    ''' as VaCons/VaConsHeb and TouVa/TouVaHeb differ only in a trailing Heb, so a search on the
    ''' shorter name also matches the longer one.
    ''' </summary>
    Public Bloc_MaxHeb_Txt As String
    Public Bloc_MinHeb_Txt As String
    Public Bloc_VaCons_Txt As String
    Public Bloc_VaConsHeb_Txt As String
    Public Bloc_TouVa_Txt As String
    Public Bloc_TouVaHeb_Txt As String
    Public Bloc_UniWE_Txt As String
    Public Bloc_QuoMax_Txt As String
    Public Bloc_QuoMin_Txt As String
    Public Bloc_VAD_Txt As String
    Public Bloc_EcarNeg_Txt As String
    Public Bloc_MaxDay_Txt As String
    Public Bloc_MinDay_Txt As String
    Public Bloc_HrCons_Txt As String
    Public Bloc_Ampli_Txt As String
    Public Bloc_MaxWET_Txt As String
    Public Bloc_MaxWECT_Txt As String
    Public Bloc_MaxWELC_Txt As String
    ''' <summary>
    ''' The five fields from here to BlocClass_Txt have no underscore after Bloc, and two of them,
    ''' NoBloc_Txt and TotBlocRapport_Txt, don't begin with Bloc at all. A search on the Bloc_
    ''' prefix misses all five.
    ''' </summary>
    Public NoBloc_Txt As String
    Public BlocRapport_Txt As String
    Public BlocNonSignif_Txt As String
    Public TotBlocRapport_Txt As String
    Public BlocClass_Txt As String

    ''' <summary>
    ''' Both names end in _Text rather than _Txt, so a suffix-based search over this module skips
    ''' them.
    ''' </summary>
    Public FormIMP_CopPlan_Text As String
    ''' <summary>
    ''' FormIMP_CopMod_Text and FormIMP_CopPlan_Text differ only in Mod against Plan. Both sit
    ''' outside the _Txt naming used by the rest of the module.
    ''' </summary>
    Public FormIMP_CopMod_Text As String

    ''' <summary>
    ''' Everything from here on is Const, unlike the fields above. These values do not follow the
    ''' language setting and cannot be assigned at run time. The compiler copies each value into
    ''' every place that uses it, so a change here only reaches code compiled against the new value.
    ''' </summary>
    Public Const SauL As String = ControlChars.NewLine & ControlChars.NewLine
    ''' <summary>
    ''' The two spaces on each side are part of the value, so Len(RightArrow01) is 5. Trimming the
    ''' constant, or adding spaces at the point of use, changes the gap on both sides of the arrow.
    ''' ⌲ is U+2332, inside the Basic Multilingual Plane, so it takes a single UTF-16 code unit.
    ''' </summary>
    Public Const RightArrow01 As String = "  ⌲  "                                                         ' ⌲
    ''' <summary>
    ''' Two spaces, ➔ (U+2794) and two spaces give a length of 5, the same shape as RightArrow01.
    ''' </summary>
    Public Const RightArrow02 As String = "  ➔  "
    ''' <summary>
    ''' Seven leading spaces, ➩ (U+27A9) and four trailing spaces give a length of 12. The indent is
    ''' built from spaces, so its on-screen width depends on the font of the control that shows it.
    ''' It only lines up as 12 columns in a fixed-width font.
    ''' </summary>
    Public Const RightArrow03 As String = "       ➩    "
    ''' <summary>
    ''' ChrW with a constant argument is a constant expression, which is why it is allowed in a
    ''' Const. ChrW only accepts -32768 through 65535, a single UTF-16 code unit, so it cannot
    ''' produce characters above U+FFFF. The value is space, one character, space, for a length of
    ''' 3.
    ''' </summary>
    Public Const RightArrow04 As String = " " & ChrW(10146) & " "
    ''' <summary>
    ''' This value has no leading space, only two trailing ones, so Len is 3. Any space before the
    ''' arrow has to come from the text it follows. 10149 is U+27A5, matching the glyph in the
    ''' trailing comment.
    ''' </summary>
    Public Const RightArrow05 As String = ChrW(10149) & "  "                                              ' ➥
    ''' <summary>
    ''' Same layout as RightArrow05 with the next code point, U+27A6: one character plus two
    ''' trailing spaces, for a length of 3.
    ''' </summary>
    Public Const RightArrow06 As String = ChrW(10150) & "  "                                              ' ➦
    ''' <summary>
    ''' 🡦 is U+1F866, above U+FFFF, so .NET stores it as a surrogate pair of two code units.
    ''' Len(DownArrow01) is therefore 4: two spaces plus two units. It is written as a literal
    ''' because ChrW cannot build a character beyond U+FFFF. Cutting the string with Left, Mid or
    ''' Substring at the wrong index leaves half a pair, which displays as a replacement box.
    ''' </summary>
    Public Const DownArrow01 As String = "  🡦"                                                            ' 🡦
    ''' <summary>
    ''' 9889 is U+26A1, a single code unit, so Len is 1. The same character may be drawn as a plain
    ''' symbol or as a coloured emoji, depending on the font of the control that displays it.
    ''' </summary>
    Public Const Sign_Eclair As String = ChrW(9889)                                                       ' ⚡
    ''' <summary>
    ''' 💡 is U+1F4A1, outside the Basic Multilingual Plane, so Len(Sign_Idée) is 2 and not 1. Any
    ''' code that counts characters with Len, or indexes into a string containing it, sees two code
    ''' units for one visible sign.
    ''' </summary>
    Public Const Sign_Idée As String = "💡"                                                               ' 💡
    ''' <summary>
    ''' 9757 is U+261D, a single code unit, so Len is 1, unlike Sign_Idée on the line above.
    ''' </summary>
    Public Const Sign_Index As String = ChrW(9757)                                                        ' ☝
    ''' <summary>
    ''' 💛 is U+1F49B, stored as a surrogate pair, so with the trailing space Len is 3. The trailing
    ''' space is part of the value, so text appended right after this constant needs no separator of
    ''' its own.
    ''' </summary>
    Public Const Coeur_00_Txt As String = "💛 "
    ''' <summary>
    ''' 🖤 is U+1F5A4, also a surrogate pair, so with the trailing space Len is 3, the same as
    ''' Coeur_00_Txt. The two values can be swapped in place without changing the length of the
    ''' surrounding text.
    ''' </summary>
    Public Const Coeur_01_Txt As String = "🖤 "
    ''' <summary>
    ''' 8804 is U+2264. It is one code unit, so it fits in ChrW and in a Const.
    ''' </summary>
    Public Const InfEgal As String = ChrW(8804)                                                           ' ≤
    ''' <summary>
    ''' 8805 is U+2265, the code point right after InfEgal's U+2264. It is one code unit and carries
    ''' no padding, so any spacing around it comes from the caller.
    ''' </summary>
    Public Const SupEgal As String = ChrW(8805)

End Module
