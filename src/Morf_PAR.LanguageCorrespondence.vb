' Localises the parameter window for the setting chosen in ParEnCours, and runs a correspondence
' grid in which each row is linked, through a combo box, to one entry of the KlsYll list. IniLang
' fills captions from LBase according to the active EnumParams case. Creer_GroupCorr builds one
' label and one combo per row and wires the combo events. A selection writes the link through
' Klsdgt.Modif_Corr, strips that same link from every other row in Retirer_Corr, saves it, and,
' when OBase.MaxDesCorr is set, recomputes each row's per-activity maxima from its linked person.
' A second set of row buttons toggles ProlongPlanif in KlsAll or KlsYll, chosen by OBase.ModAll
' and capped at 20, while SaisieActive and EnRetraitCorr keep changes made by code from being
' handled as user input.
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

#Region "Langue"
    ''' <summary>
    ''' Sets only captions, fonts and colours. It must run after the controls exist and after
    ''' ParEnCours is set, because only the controls of the selected case get captions and every
    ''' other control keeps the text it already had.
    ''' </summary>
    Public Sub IniLang()
        '__________________________________________Première feuille_____________________________________

        '===================================================== Boutons
        BttnCan.Text = LBase.COMForm_Quitter_Txt

        ' The context menu must hold at least two items, because indices 0 and 1 are written
        ' whatever the case.
        ContextMS_PAR.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_PAR.Items(1).Text = LBase.COMForm_Palette2_Txt


        '===================================================== Lignes d'étiquettes
        Lbl_Const01_12pt.Font = New Font("Constantia", 12, FontStyle.Regular)
        ' Both shared labels are reset to Constantia 12 regular before a case is chosen. This way
        ' the 13 pt italic look that Pr_FreeMem gives Lbl_Const02_12pt does not carry over when
        ' the same form is localised for another case.
        Lbl_Const02_12pt.Font = New Font("Constantia", 12, FontStyle.Regular)
        ' Lbl_Const01_12pt and Lbl_Const02_12pt get a different caption in each case that uses
        ' them. Cases with an empty body, such as Pr_Forme or Pr_BckGround, leave the title and
        ' captions unchanged.
        Select Case ParEnCours

            '===================================================== Paramétrages
            Case EnumParams.Pr_ModAffich
                ' Most titles are two leading spaces, an LBase string and a full stop. Some cases
                ' use one space or drop the stop, so follow the pattern of the case being edited.
                Text = "  " & LBase.Form_AIN_TravailDuWE_Txt & "."

                '===================================================== Boutons radio
                CheckSamWorked.Text = LBase.Travail_Le_Samedi_Txt
                CheckDimWorked.Text = LBase.Travail_Le_Dimanche_Txt

                '===================================================== Forme
            Case EnumParams.Pr_Forme

                '===================================================== Modif des dimensions des cellules
            Case EnumParams.Pr_ZoomCellules
                Text = "  " & LBase.Form_AIN_TailleCellules_txt & "."

                '===================================================== Boutons radio
                BttnZoomCellOk.Text = LBase.COMForm_Valider_Txt
                TitrZoomCell.Text = LBase.FormPAR_TaillePolice_txt
                Lbl_Const01_12pt.Text = LBase.FormPAR_Etirer_Txt & "  :"

                '===================================================== Palettes menu Affichage 
            Case EnumParams.Pr_MenuAff
                Text = "  " & LBase.Form_AIN_MenuAffichage_Txt & "."

                CheckBG.Text = LBase.FormPAR_BGComm_Txt & " : "
                ' The three exception boxes all read as the FormPAR_Except_Txt prefix, then the
                ' caption of another window, then a full stop.
                CheckSaufParam.Text = LBase.FormPAR_Except_Txt & LBase.FormCOP_MainTit_Txt & "."
                CheckSaufControl.Text = LBase.FormPAR_Except_Txt & LBase.Contrôle_des_cellules_Txt & "."
                CheckSaufDistrib.Text = LBase.FormPAR_Except_Txt & LBase.FormAIN_DistribEtc_Txt & "."

                CheckBGAlea.Text = LBase.FormPAR_BGAlea_Txt
                BttnSelecThèmes.Text = LBase.FormPAR_Selection_Txt
                Lbl_Times01_12pt.Text = LBase.Minutes_Txt
                BttnThèmOk.Text = LBase.COMForm_Valider_Txt
                BttnThèmeAjout.Text = LBase.COMForm_BttnAjout_Txt
                BttnThèmeSupprim.Text = LBase.COMForm_BttnSuppr_Txt
                LblThème.Text = LBase.Form_AIN_Thème_Txt & " : "
                LblImport.Text = LBase.FormPAR_LblImporCoul_Txt

                CheckEqui.Text = LBase.FormANT_MainTit_Txt
                CheckPlan.Text = LBase.Form_AIN_MenuPlanning_txt
                CheckObj.Text = LBase.FormATT_MainTit_Txt
                CheckCop.Text = "  " & LBase.FormCOP_MainTit_Txt
                CheckDgt.Text = LBase.Form_AIN_Personnels_Txt
                CheckVac.Text = LBase.Form_AIN_Tâches_Txt
                CheckGnt.Text = LBase.Form_AIN_Missions_Txt
                LblFrom.Text = LBase.Lbl_depuis_Txt & " : "

                RadioPln.Text = LBase.Form_AIN_MenuPlanning_txt
                RadioCyc.Text = LBase.Form_AIN_MenuModèle_txt

                '===================================================== Modif couleur de fond
            Case EnumParams.Pr_BckGround

                '===================================================== change de période
            Case EnumParams.Pr_Période
                ' Unlike the other cases, this title copies the current caption of a menu item on
                ' the Form_AIN instance, so that form must already exist when IniLang runs.
                Text = " " & WindowsApplication.Form_AIN.TSMI_ChangerDePériode.Text & "."
                '===================================================== Label du choix de la période
                LblChoixPériode.Text = LBase.FormPAR_LblChoixPériode_Txt

                '===================================================== Palettes backup
            Case EnumParams.Pr_BackUp
                ' The title wraps the current session name between two LBase fragments, so it
                ' reflects OBase.NomSessEnCours at the moment IniLang runs.
                Text = " " & LBase.SESSION_RESCUE_p1_Txt & OBase.NomSessEnCours & LBase.SESSION_RESCUE_p2_Txt
                Lbl_Const01_12pt.Text = LBase.FormPAR_Sauvegarde_du_Txt
                Lbl_Const02_12pt.Text = LBase.FormPAR_MaxBackUp_Txt

                '===================================================== Permuter deux lignes
            Case EnumParams.Pr_PermutLin
                Text = "  " & LBase.Form_AIN_PermutLin_Txt & "."

                BttnPermut.Text = LBase.FormPAR_BttnPermut_Txt
                RadioPermutSurCyc.Text = LBase.MorfDGT_BttnAttribués_v1_Txt
                RadioPermutSurZon.Text = LBase.FormDGT_BttnAttribués_v3_Txt
                CheckSaufExt.Text = LBase.FormPAR_SaufExt_Txt
                CheckSaufInd.Text = LBase.FormPAR_SaufInd_Txt

                '===================================================== Longueur de l'O.T.T
            Case EnumParams.Pr_LGOTT
                Text = "  " & LBase.Form_AIN_LongOTT_Txt & "."
                ' BttnRad1 to BttnRad4 are separate controls from the BttnRad_1 to BttnRad_5 set
                ' used by Pr_NewPer and Pr_PageAffichage.
                BttnRad1.Text = LBase.CycleHebdo_Txt
                BttnRad2.Text = LBase.CycleMensuel_Txt
                BttnRad3.Text = LBase.CycleOTT04_Txt
                BttnRad4.Text = LBase.CycleOTT13_Txt

                '===================================================== Modif code administateur
            Case EnumParams.Pr_CodeAdmin
                Text = "  " & LBase.Form_AIN_CodeAdmin_Txt & ". "
                BttnMdpOk.Text = LBase.COMForm_Valider_Txt
                Lbl_Const01_12pt.Text = LBase.FormPAR_LblNouvCode_Txt
                Lbl_Const02_12pt.Text = LBase.FormPAR_LblRépetCode_Txt
                Lbl_QuestSecret.Text = LBase.FormPAR_QuestSecret_Txt
                Lbl_Reinit.Text = "( " & LBase.CodInit_Txt & " )."

                '===================================================== Options langage fréquence ...
            Case EnumParams.Pr_Options
                Text = "  " & LBase.Form_AIN_MenuOptions_txt & "."
                Lbl_Const01_12pt.Text = LBase.Form_AIN_Langage_Txt & " : "

                '===================================================== Assistance
            Case EnumParams.Pr_Assist
                Text = "  " & LBase.Form_AIN_Assist_Txt & "."

                Lbl_TitrNoUt.Text = LBase.FormPAR_AssIntro_Txt
                Lbl_Mail.Text = LBase.FormPAR_AssDemand_Txt
                ' Pr_Assist, Pr_AddID and Pr_ResetAdmin reuse the same labels and buttons with
                ' different texts. Here the first two are numbered "1 - " and "2 - ", and Lbl_Enr4
                ' and Bttn_Copier keep whatever text they had.
                Lbl_Enr1.Text = "1 - " & LBase.FormPAR_Enreg3_Txt
                Lbl_Enr2.Text = "2 - " & LBase.FormPAR_AssTitrElt_Txt
                Lbl_Enr3.Text = LBase.FormPAR_AssGroupElt_Txt
                Lbl_TitrNoLic.Text = LBase.FormPAR_AssConclu_Txt
                Bttn_Contact.Text = LBase.Ici_Txt

                '===================================================== Correspondance planif / modèle
            Case EnumParams.Pr_Corresp
                Text = "  " & LBase.Form_AIN_Corresp_Txt & "."
                LblPlanning.Text = LBase.Form_AIN_MenuPlanning_txt
                LblCycle.Text = LBase.Form_AIN_MenuModèle_txt

                '===================================================== Liste des plannings créés
            Case EnumParams.Pr_ListePlanif

                '===================================================== Importations de modèles 
            Case EnumParams.Pr_ImportMod
                Text = "  " & LBase.Form_AIN_ImportMod_Txt & "."

                LblInfoMod1.Text = LBase.FormPAR_LblInfoMod1_Txt
                LblInfoMod2.Text = LBase.FormPAR_LblInfoMod2_Txt & "..."

                ' Drops the last character of the path, so "abc\" is shown as "abc". Rep_RePlan
                ' must not be empty: with no characters the length passed is -1 and Substring
                ' throws.
                LblInfoMod3.Text = OBase.Rep_RePlan.Substring(0, (OBase.Rep_RePlan.Count - 1))
                LblAucunMod.Text = LBase.FormPAR_LblAucunMod_Txt
                LblModel.Text = LBase.FormPAR_LblExemple_Txt
                LblAperçuMod.Text = LBase.FormPAR_LblAperçu_Txt

                '===================================================== Planification du trimestre
            Case EnumParams.Pr_PlanifGen

            ' Pr_Totaux sets no window title, only the shared label and the column headings.
            Case EnumParams.Pr_Totaux
                Lbl_Const01_12pt.Text = LBase.COMForm_Total_Txt
                TitrCptTot.Text = LBase.ComFORM_Compt_Txt
                TitrMaxHeb.Text = LBase.ComFORM_MaxJour_Txt
                TitrConsec.Text = LBase.ConFORM_Consec_Txt
                TitrBilCharts.Text = LBase.ConFORM_DivDuTrav_Txt
                TitrParTask.Text = LBase.ConFORM_PartaTask_Txt

            Case EnumParams.Pr_MoyAppType
                Text = "  " & LBase.Form_AIN_Planification_Générale_Txt & "."

            Case EnumParams.Pr_NoCondFixed

                '===================================================== Taille des rapports
            Case EnumParams.Pr_base_horaire
                Text = "  " & LBase.FormAIN_ObjGén_Txt & "."
                LblBaseHor.Text = LBase.FormPAR_BaseHor_Txt & "  :  "

                '===================================================== Mode utilisation
            Case EnumParams.Pr_ModUtil
                Text = "  " & LBase.Form_AIN_ModeUtil_Txt & "."
                Lbl_Const01_12pt.Text = LBase.FormPAR_NomUtil_Txt & " : "
                CheckUtil.Text = LBase.FormPAR_CheckUtil_Txt

                '===================================================== Initialisation et répertoire des back up
            Case EnumParams.Pr_Init_Rép
                Text = "  " & LBase.Form_AIN_MenuInit_txt & "."

                BttnRepChange.Text = LBase.COMForm_Modifier_Txt
                Lbl_Const01_12pt.Text = LBase.Form_AIN_RépDuBackUp_Txt & " : "


            Case EnumParams.Pr_CoulControl
                Text = "  " & LBase.Form_AIN_CoulControl_Txt & "."

                BttnControl_Compt.Text = LBase.Form_AIN_ControlHor_Txt
                BttnControl_Regle.Text = LBase.Form_AIN_ControlReg_Txt
                BttnControl_Attrib.Text = LBase.Form_AIN_ControlAtt_Txt

                '===================================================== Ajouter une ligne à mes personnels
            Case EnumParams.Pr_AddLin
                Text = "  " & LBase.COMForm_Modifier_Txt
            Case EnumParams.Pr_PageSize
                Text = "  " & LBase.Form_AIN_TaillePage_Txt & "."
                Lbl_Const01_12pt.Text = LBase.FormPAR_JourVisu_Txt

            Case EnumParams.Pr_PageBreak
                Text = "  " & LBase.Form_AIN_SautDePage_Txt & "."
                Lbl_Const01_12pt.Text = LBase.COMForm_Jours_Txt
            Case EnumParams.Pr_NewPer
                Text = "  " & LBase.Form_AIN_Chargement_des_données_Txt & "."
                Lbl_Const01_12pt.Text = LBase.FormPAR_Période_souhaitée_Txt & " :"

                BttnRad_1.Text = LBase.Lasemaineactuelle_Txt & "."
                BttnRad_2.Text = LBase.Les15derniersjours_Txt & "."
                BttnRad_3.Text = LBase.Lederniermois_Txt & "."
                BttnRad_4.Text = LBase.Les3derniersmois_Txt & "."
                BttnRad_5.Text = LBase.Les12derniersmois_Txt & "."

            Case EnumParams.Pr_PlusOuMoins
                Text = "  " & LBase.FormPAR_DétailSurpluDéfi_Txt
                TitrMaxTol.Text = LBase.COMForm_MaxTol_Txt
                TitrMinReq.Text = LBase.COMForm_MinReq_Txt
                TitrTotaux.Text = LBase.FormPAR_Totaux_Txt
                TitrHeurEffect.Text = LBase.FormPAR_Heures_effect_Txt
                TitrSurpluDefit.Text = LBase.FormPAR_SurpluDéfi_Txt
            Case EnumParams.Pr_Amplitude
                Text = "  " & LBase.Form_AIN_Amplitude_Txt & "."
                LblDebAM.Text = LBase.FormPAR_DebJour_Txt
                LblFinPM.Text = LBase.FormPAR_FinJour_Txt
                LblFinAM.Text = LBase.FormPAR_FinDeMat_Txt
                LblDebPM.Text = LBase.FormPAR_DebDaprèm_Txt


            Case EnumParams.Pr_AddID
                Text = "  " & LBase.Form_AIN_EnregLic_Txt
                Lbl_TitrNoUt.Text = LBase.FormPAR_IDEnreg_Txt
                Lbl_TitrNoLic.Text = LBase.FormPAR_NoLicence_Txt
                Lbl_Mail.Text = LBase.FormPAR_Email_Txt
                Lbl_Enr1.Text = LBase.FormPAR_Enreg1_Txt
                Lbl_Enr2.Text = LBase.FormPAR_Enreg2_Txt
                Lbl_Enr3.Text = "- " & LBase.FormPAR_Enreg3_Txt
                Lbl_Enr4.Text = LBase.FormPAR_Enreg4_Txt
                Bttn_Contact.Text = LBase.Ici_Txt
                Bttn_Copier.Text = LBase.Form_AIN_Copier_Txt
            Case EnumParams.Pr_ModuleSize
                Text = "  " & LBase.Form_AIN_TailleModules_txt & "."
                BttnZoomModOk.Text = LBase.COMForm_Valider_Txt
            Case EnumParams.Pr_Control
                Text = "  " & LBase.ParamParDéf_Txt
                LblMaxDeTouVa.Text = LBase.Form_AIN_ControlCrenLib_Txt
                LblMaxCreCons.Text = LBase.Form_AIN_ControlCrenOcc_Txt
                LblMaxAmplit.Text = LBase.Form_AIN_ControlAmp_Txt
            Case EnumParams.Pr_FreeMem
                Text = "  " & LBase.Form_AIN_FreeMem_Txt & "."
                Lbl_Const01_12pt.Text = LBase.FormPAR_FreeMem_Txt
                LblBridage.Text = LBase.FormPAR_MemoMin_Txt
                Bttn_Defaut.Text = LBase.COMForm_Defaut_Txt
                ' Under Pr_FreeMem this label becomes a note: one point larger, italic, and
                ' painted in the form's own back and fore colours.
                With Lbl_Const02_12pt
                    .Text = LBase.FormPAR_SmallConfig_Txt
                    .Font = New Font("Constantia", 13, FontStyle.Italic)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With

            Case EnumParams.Pr_ResetAdmin
                Text = "  " & LBase.FormPAR_ResetAdmin_Txt
                Lbl_TitrNoUt.Text = LBase.FormPAR_IDReset_Txt
                Lbl_TitrNoLic.Text = LBase.FormPAR_CodeReset_Txt
                Lbl_Mail.Text = LBase.FormPAR_Email_Txt
                Lbl_Enr1.Text = LBase.FormPAR_Reset1_Txt
                Lbl_Enr2.Text = LBase.FormPAR_Reset2_Txt
                Lbl_Enr3.Text = "- " & LBase.FormPAR_Enreg3_Txt
                Lbl_Enr4.Text = LBase.FormPAR_Enreg4_Txt
                Bttn_Contact.Text = LBase.Ici_Txt
                Bttn_Copier.Text = LBase.Form_AIN_Copier_Txt
            Case EnumParams.Pr_Combi
                Text = "  " & LBase.Form_AIN_MenuInit_txt & "."
                LblMaxComb.Text = LBase.Form_AIN_MaxComb_Txt
                LblComb.Text = LBase.Mess_CombiParkoll_Txt
                LblRemComb.Text = LBase.Form_AIN_RemComb_Txt
                BttnDéfComb.Text = LBase.COMForm_Defaut_Txt
            Case EnumParams.Pr_DimTabExcel
                Text = "  " & LBase.Form_AIN_DimTabExcel_Txt & "."
                Lbl_Const01_12pt.Text = LBase.LarDeCellExcel_Txt & " :"
                Lbl_Const02_12pt.Text = LBase.HauDeCellExcel_Txt & " :"
                TitrTailleFont.Text = LBase.TailleFont_Txt & " :"
                BttnDéfExcel.Text = LBase.COMForm_Defaut_Txt

                CheckLightExcel.Text = LBase.Planning_Seul_Txt
            Case EnumParams.Pr_PageAffichage
                Text = "  " & LBase.Form_AIN_MenuAffichage_Txt & "."
                Lbl_Const01_12pt.Text = LBase.FormAIN_CellStyle_Txt & " :"
                ' The same five radio buttons as Pr_NewPer get the model menu caption here,
                ' followed by suffixes 00 to 04 in order.
                BttnRad_1.Text = LBase.Form_AIN_MenuModèle_txt & " - 00"
                BttnRad_2.Text = LBase.Form_AIN_MenuModèle_txt & " - 01"
                BttnRad_3.Text = LBase.Form_AIN_MenuModèle_txt & " - 02"
                BttnRad_4.Text = LBase.Form_AIN_MenuModèle_txt & " - 03"
                BttnRad_5.Text = LBase.Form_AIN_MenuModèle_txt & " - 04"
                CheckCoulBord.Text = LBase.FormPAR_BordClair_Txt
        End Select

    End Sub

#End Region

#Region "Comboline jour de congé Soignant"

    ''' <summary>
    ''' True only while Retirer_Corr is clearing other rows. ComboDYll_SelectedIndexChanged reads it
    ''' to skip the maxima recomputation for changes made during that loop.
    ''' </summary>
    Private EnRetraitCorr As Boolean = False

    ''' <summary>
    ''' Finds the row of a combo by comparing the sender's Name with the names recorded in
    ''' ComboDYll_Name by Creer_GroupCorr. It scans rows 0 to LiDAllMax - 1 and returns -1 when no
    ''' row matches.
    ''' </summary>
    Private Function Index_ComboDYll(ByRef Sender As Object) As Integer
        For I = 0 To OBase.LiDAllMax - 1
            If ComboDYll_Name(I) = Sender.name Then
                Return I
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Does the same for the planning buttons through BttnAll_Name, but scans up to
    ''' Klsdgt.lstDgt.Count - 1, so these buttons are indexed by lstDgt position. It returns -1 when
    ''' no name matches.
    ''' </summary>
    Private Function Index_BttnAll(ByRef Sender As Object) As Integer
        For I = 0 To Klsdgt.lstDgt.Count - 1
            If BttnAll_Name(I) = Sender.name Then
                Return I
            End If
        Next
        Return -1
    End Function

    Private Sub ComboDYll_GotFocus(sender As Object, e As EventArgs)
        ' Highlights the name label on the same row while its combo has focus, which makes it
        ' clear which person is being edited.
        LblDgtAll(Index_ComboDYll(sender)).BackColor = Color.DimGray
        LblDgtAll(Index_ComboDYll(sender)).ForeColor = Color.Yellow
    End Sub

    Private Sub ComboDYll_LostFocus(sender As Object, e As EventArgs)
        ' Puts the label back on the form's own colours. Affiche_EtatPlanif may have given it
        ' other colours, and this handler does not restore those.
        LblDgtAll(Index_ComboDYll(sender)).BackColor = Me.BackColor
        LblDgtAll(Index_ComboDYll(sender)).ForeColor = Me.ForeColor
    End Sub

    ''' <summary>
    ''' Enforces that a KlsYll person is linked to at most one row. Every row other than IdD whose
    ''' NomCoD and PrenomCoD match row IdD's is cleared. For example, if row 3 picks the person
    ''' already held by row 1, row 1 loses the link and its combo is blanked. It must be called
    ''' after row IdD has received its new names.
    ''' </summary>
    Private Sub Retirer_Corr(IdD As Integer)
        SaisieActive = False
        EnRetraitCorr = True
        For J = 0 To OBase.LiDAllMax - 1 Step 1
            If IdD <> J Then
                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(IdD))

                    ' String.Equals compares ordinally and case-sensitively. Both surname and
                    ' first name must match, so two rows sharing only a surname are left alone.
                    If String.Equals(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)).NomCoD, .NomCoD) And String.Equals(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)).PrenomCoD, .PrenomCoD) Then
                        ' A row is only saved and blanked when Modif_Corr reports a change.
                        If Klsdgt.Modif_Corr(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)), "", "") Then
                            Klsdgt.Enreg_EltDgt(KlsAll.IdDgt_Lin(J))
                            ' Blanking the text can raise SelectedIndexChanged on that combo.
                            ' Because SaisieActive is False here, that event cannot write a
                            ' correspondence back.
                            ComboDYll(J).Text = ""
                        End If
                    End If
                End With
            End If
        Next
        EnRetraitCorr = False
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Handles a user pick in a row's combo. It stores the new correspondence (or clears it for the
    ''' blank entry), removes the same person from other rows, saves the row, and then may recompute
    ''' every row's maxima.
    ''' </summary>
    Private Sub ComboDYll_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim IdD As Integer, IdY As Integer, Idg As Integer
        If SaisieActive Then
            IdD = Index_ComboDYll(sender)
            If IdD > -1 Then
                ' Item 0 is the blank entry added by Creer_GroupCorr, so item k maps to KlsYll row
                ' k - 1. For example, SelectedIndex 2 gives IdY 1, which is KlsYll.IdDgt_Lin(1).
                ' Both 0 and -1 fall into the clearing branch.
                IdY = ComboDYll(IdD).SelectedIndex - 1

                If IdY > -1 Then
                    With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(IdY))
                        ' Order matters here. Modif_Corr first writes the new names on row IdD,
                        ' and Retirer_Corr then compares other rows against those new names.
                        ' Swapping the two calls would clear the holders of the old link instead.
                        If Klsdgt.Modif_Corr(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(IdD)), .NomDgt, .PrenomDgt) Then
                            Retirer_Corr(IdD)
                            Klsdgt.Enreg_EltDgt(KlsAll.IdDgt_Lin(IdD))
                        End If
                    End With
                Else
                    ' Picking the blank entry removes this row's link and saves only this row. No
                    ' other row is touched.
                    If Klsdgt.Modif_Corr(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(IdD)), "", "") Then
                        Klsdgt.Enreg_EltDgt(KlsAll.IdDgt_Lin(IdD))
                    End If
                End If

            End If
        End If
        ' This block sits outside the SaisieActive test, but it is skipped for changes raised while
        ' Retirer_Corr clears the other lists; the outer call handles them once.
        If OBase.MaxDesCorr And Not EnRetraitCorr Then
            ' When KlsYll holds no rows, MisEnYll is called first and ReMiser is set before the
            ' maxima are read.
            If OBase.LiDYllMax = 0 Then
                KlsYll.MisEnYll()
                KlsYll.ReMiser = True
            End If

            ' Every row is recomputed, not just the edited one, because Retirer_Corr may have
            ' cleared links on other rows.
            For J = 0 To OBase.LiDAllMax - 1 Step 1

                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J))

                    ' Idg is the lstDgt index of the person the row is linked to, or -1 when the
                    ' row has no link that KlsYll can resolve.
                    Idg = KlsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    If Idg > -1 Then
                        For I = 0 To KlsVac.RangDerAct Step 1
                            With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)).VakApt(I)
                                ' The previous MaxAptParPln is saved in MemDesMax(J, I) before
                                ' being overwritten. Each run replaces the stored copy, so it
                                ' holds only the values from just before the latest change.
                                ' Activities run from 0 to RangDerAct inclusive.
                                OBase.MemDesMax(J, I) = .MaxAptParPln
                                If .AcqPourPln Then
                                    ' With a link, each activity flagged AcqPourPln takes the
                                    ' linked person's MaxAptParCyc, and any other activity is set
                                    ' to 0. For example, a linked MaxAptParCyc of 3 gives a
                                    ' MaxAptParPln of 3.
                                    .MaxAptParPln = Klsdgt.lstDgt(Idg).VakApt(I).MaxAptParCyc
                                Else
                                    .MaxAptParPln = 0
                                End If
                            End With
                        Next
                    Else
                        ' Without a link, only activities flagged AcqPourPln are set to 0. The
                        ' others keep their current maxima, although their old value is still
                        ' copied to MemDesMax.
                        For I = 0 To KlsVac.RangDerAct Step 1
                            With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)).VakApt(I)
                                OBase.MemDesMax(J, I) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = 0
                                End If
                            End With
                        Next
                    End If
                End With
            Next

            ' The file is written once after the whole loop rather than once per row.
            Klsdgt.Enreg_FiDgt()
            ' MorfDgt is refreshed only if it exists and OBase.ModAll is set. MorfDAS is refreshed
            ' whenever it exists.
            If IsNothing(MorfDgt) = False And OBase.ModAll Then
                MorfDgt.Rafraichir_GroupeMAD()
            End If
            If IsNothing(MorfDAS) = False Then
                MorfDAS.Rafraichir_GroupeMAD()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds row Lin of the grid: a name label under LblPlanning and a combo under LblCycle, both
    ''' added to the form. LblDgtAll, ComboDYll and ComboDYll_Name must already be sized to hold
    ''' index Lin.
    ''' </summary>
    Public Sub Creer_GroupCorr(Lin As Integer)
        LblDgtAll(Lin) = New System.Windows.Forms.Label
        With LblDgtAll(Lin)
            .AutoSize = False
            ' Rows are spaced LblLLC_Hau + 15 apart, starting 25 px below LblPlanning. For
            ' example, LblPlanning at Y 40 with height 20 and LblLLC_Hau 24 puts row 2 at 40 + 20
            ' + 25 + 2 × 39 = 163.
            .Location = New System.Drawing.Point(LblPlanning.Location.X, LblPlanning.Location.Y + LblPlanning.Size.Height + 25 + Lin * (OBase.LblLLC_Hau + 15))
            .Size = New System.Drawing.Size(LarMax_LblDgtAll, OBase.LblLLC_Hau)
            .Name = "LblDgtAll" & CStr(Lin)

            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).NomDgt
            .Font = New System.Drawing.Font("Book Antiqua", 12.0!, System.Drawing.FontStyle.Regular)
            ' The 12 pt name needs more than LblLLC_Hau: a label too low for its line shows nothing under Mono.
            .Height = .PreferredSize.Height
            .Visible = True
        End With

        Me.Controls.Add(LblDgtAll(Lin))

        ComboDYll(Lin) = New System.Windows.Forms.ComboBox
        With ComboDYll(Lin)
            .AutoSize = False
            ' The combo is placed 2 px above its label so the two look aligned on one line.
            .Location = New System.Drawing.Point(LblCycle.Location.X, LblDgtAll(Lin).Location.Y - 2)

            .Size = New System.Drawing.Size(Lar_ComboDYll, OBase.LblLLC_Hau)
            .Name = "ComboDYll" & CStr(Lin)
            ' Recording the name here is what lets Index_ComboDYll map events back to this row. It
            ' has to be done before any handler can fire.
            ComboDYll_Name(Lin) = .Name
            .Font = New System.Drawing.Font("Book Antiqua", 10.0!, System.Drawing.FontStyle.Regular)
            .Visible = True
            ' The current link is shown as text before the items exist and before the handlers are
            ' attached, so this assignment triggers no handler.
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).PrenomCoD & " " & Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).NomCoD
        End With

        Me.Controls.Add(ComboDYll(Lin))
        ' SelectedIndexChanged is attached before the items are added, but Items.Add does not
        ' change the selection, so filling the list raises nothing.
        AddHandler ComboDYll(Lin).SelectedIndexChanged, AddressOf ComboDYll_SelectedIndexChanged
        AddHandler ComboDYll(Lin).GotFocus, AddressOf ComboDYll_GotFocus
        AddHandler ComboDYll(Lin).LostFocus, AddressOf ComboDYll_LostFocus


        ' The blank first item stands for no correspondence. KlsYll rows follow in order, which is
        ' what gives the SelectedIndex - 1 mapping in the handler.
        ComboDYll(Lin).Items.Add("  ")
        For j = 0 To OBase.LiDYllMax - 1
            ComboDYll(Lin).Items.Add(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(j)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsYll.IdDgt_Lin(j)).NomDgt)
        Next
    End Sub
    Public Sub Affiche_NbrSelect()
        ' Shows the count of rows selected for planning, for example "... = [ 3 ]", replacing the
        ' caption IniLang gave LblPlanning.
        LblPlanning.Text = LBase.FormPAR_Selection_Txt & "  =  [ " & Nbr_Planif.ToString & " ]"
    End Sub

    ''' <summary>
    ''' Redraws row Lin from the store chosen by OBase.ModAll. A planned person gets a regular
    ''' yellow font, otherwise italic in the form's colours. A DimGray background marks a row whose
    ''' ProlongPlanif is set. The row's button then gets matching text, font and paint handler.
    ''' </summary>
    Public Sub Affiche_EtatPlanif(Lin As Integer)

        With LblDgtAll(Lin)

            If OBase.ModAll Then
                If KlsAll.Dgt_EstPlanifié(Klsdgt.lstDgt(Lin)) Then
                    ' This 10 pt font replaces the 12 pt one given by Creer_GroupCorr, but the
                    ' label keeps the height measured at 12 pt.
                    .Font = New System.Drawing.Font("Book Antiqua", 10.0!, System.Drawing.FontStyle.Regular)
                    If KlsAll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Color.Yellow
                Else
                    .Font = New System.Drawing.Font("Book Antiqua", 10.0!, System.Drawing.FontStyle.Italic)
                    If KlsAll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Me.ForeColor
                End If
            Else
                If KlsYll.Dgt_EstPlanifié(Klsdgt.lstDgt(Lin)) Then
                    .Font = New System.Drawing.Font("Book Antiqua", 10.0!, System.Drawing.FontStyle.Regular)
                    If KlsYll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Color.Yellow
                Else
                    .Font = New System.Drawing.Font("Book Antiqua", 10.0!, System.Drawing.FontStyle.Italic)
                    If KlsYll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Me.ForeColor
                End If
            End If
        End With

        'Gestion du bouton  Surbrillance Ok

        With BttnAll_planif(Lin)
            ' Both paint handlers are removed before one is added, so each call leaves exactly one
            ' attached. Removing a handler that is not attached has no effect. Without this,
            ' repeated calls would stack handlers and paint the button several times.
            RemoveHandler .Paint, AddressOf Bttn_Paint3D
            RemoveHandler .Paint, AddressOf Bttn_PaintD3

            If OBase.ModAll Then
                If KlsAll.ProlongPlanif(Lin) Then
                    .Text = LBase.COMForm_Inclure_Txt
                    .Font = New System.Drawing.Font("Book Antiqua", 9.0!, System.Drawing.FontStyle.Bold)
                    AddHandler .Paint, AddressOf Bttn_Paint3D
                Else
                    .Text = LBase.COMForm_Retirer_Txt
                    .Font = New System.Drawing.Font("Book Antiqua", 9.0!, System.Drawing.FontStyle.Italic)
                    AddHandler .Paint, AddressOf Bttn_PaintD3
                End If
            Else

                If KlsYll.ProlongPlanif(Lin) Then
                    .Text = LBase.COMForm_Inclure_Txt
                    .Font = New System.Drawing.Font("Book Antiqua", 9.0!, System.Drawing.FontStyle.Bold)
                    AddHandler .Paint, AddressOf Bttn_Paint3D
                Else
                    .Text = LBase.COMForm_Retirer_Txt
                    .Font = New System.Drawing.Font("Book Antiqua", 9.0!, System.Drawing.FontStyle.Italic)
                    AddHandler .Paint, AddressOf Bttn_PaintD3
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Counts the rows whose ProlongPlanif is set in KlsAll or KlsYll, following OBase.ModAll, over
    ''' all lstDgt positions.
    ''' </summary>
    Private Function Nbr_Planif() As Integer
        Dim Nb As Integer = 0
        If OBase.ModAll Then
            For I As Integer = 0 To Klsdgt.lstDgt.Count - 1
                If KlsAll.ProlongPlanif(I) Then
                    Nb += 1
                End If
            Next
        Else
            For I As Integer = 0 To Klsdgt.lstDgt.Count - 1
                If KlsYll.ProlongPlanif(I) Then
                    Nb += 1
                End If
            Next
        End If
        Return Nb
    End Function
    ''' <summary>
    ''' Toggles one row's planning flag in the active store, refuses it when it pushes the selection
    ''' past 20, then redraws the row and the count.
    ''' </summary>
    Private Sub BttnAllPlanif_Clicked(sender As Object, e As EventArgs)
        '=============================================================================================================
        '===================================== Ajoute à la liste la personne sélectionnée ============== =================
        Dim IdD As Integer
        IdD = Index_BttnAll(sender)
        If IdD > -1 Then
            If OBase.ModAll Then
                KlsAll.ProlongPlanif(IdD) = Not KlsAll.ProlongPlanif(IdD)
                ' Each click changes one flag, so the count can only pass 20 by reaching 21
                ' through a toggle to True. Forcing the flag back to False returns it to 20.
                ' Deselecting a row lowers the count and never shows the dialog.
                If Nbr_Planif() > 20 Then
                    OBase.MonDial_Ok(LBase.Planification_Refusée_Txt, LBase.FormDGT_Max_Planif_Txt & " : [ " & 20.ToString & " ]", "", OBase.Ico_Interdiction)
                    KlsAll.ProlongPlanif(IdD) = False
                End If
            Else
                KlsYll.ProlongPlanif(IdD) = Not KlsYll.ProlongPlanif(IdD)
                If Nbr_Planif() > 20 Then
                    OBase.MonDial_Ok(LBase.Planification_Refusée_Txt, LBase.FormDGT_Max_Planif_Txt & " : [ " & 20.ToString & " ]", "", OBase.Ico_Interdiction)
                    KlsYll.ProlongPlanif(IdD) = False
                End If
            End If
            ' Both redraws run even after a refusal, so the button and the count show the restored
            ' state.
            Affiche_EtatPlanif(IdD)
            Affiche_NbrSelect()
        End If
    End Sub

#End Region

End Class
