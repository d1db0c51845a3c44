' Part of Form_PAR that fills the form's combo boxes, sets the localized captions of whichever
' panel ParEnCours selects, and builds the rows that pair each entry of ClsAll's line list with a
' correspondent taken from ClsYll's list. Refills run with SaisieActive set to False, so the
' ComboDYll handler skips its record updates while a list is being rebuilt. Creer_GroupCorr must
' build a row before that row's combo raises events, because it fills LblDgtAll, ComboDYll and
' ComboDYll_Name, which the handlers look up by sender name. Picking a correspondent updates the
' record through ClsDgt, strips the same correspondent from every other row, and can then
' recompute the per-activity maxima and save the whole file.
Imports System.Drawing.Text
Imports WindowsApplication.OBase

Partial Public Class Form_PAR
    Inherits Form

    ''' <summary>
    ''' Rebuilds the theme list from QlsClr.lstClr in list order, then shows the current theme, so
    ''' item k always names lstClr(k).
    ''' </summary>
    Private Sub Rafraichir_ComboThème()
        ' Handlers that test SaisieActive, such as ComboDYll_SelectedIndexChanged, skip their work
        ' until it is set back to True at the end.
        SaisieActive = False

        ComboThème.Items.Clear()

        For i = 0 To QlsClr.lstClr.Count - 1
            ComboThème.Items.Add(QlsClr.lstClr(i).NomClr.Trim(" "))
        Next

        ' Id_Thème is used as an index into lstClr, so it must be a valid position in that list.
        ComboThème.Text = QlsClr.lstClr(QlsClr.Id_Thème).NomClr.Trim(" ")

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Lists one entry per BGList element, numbered from 1 with two digits below 10, then selects
    ''' the saved entry.
    ''' </summary>
    Private Sub Rafraichir_ComboBG()
        SaisieActive = False

        With ComboBG
            .Items.Clear()
            For i As Integer = 0 To BGList.Count - 1
                ' The number is i + 1 with a leading zero below 10: i = 0 gives " - 01", i = 8
                ' gives " - 09", i = 9 gives " - 10".
                If i + 1 < 10 Then .Items.Add("  " & Form_AIN_MenuModèle_txt & " - 0" & (i + 1).ToString) Else .Items.Add("  " & Form_AIN_MenuModèle_txt & " - " & (i + 1).ToString)
            Next

            ' ModAll chooses which saved setting is used; because items are zero-based, a saved
            ' value of 2 shows the entry labelled " - 03".
            If ModAll Then
                .Text = .Items(My.Settings.NoBGa)
            Else
                .Text = .Items(My.Settings.NoBGy)
            End If
        End With

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same names as the theme list, in the same order, but no entry is preselected.
    ''' </summary>
    Private Sub Rafraichir_ComboFrom()
        SaisieActive = False

        ComboFrom.Items.Clear()

        For i = 0 To QlsClr.lstClr.Count - 1
            ComboFrom.Items.Add(QlsClr.lstClr(i).NomClr.Trim(" "))
        Next

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Items are appended without clearing first. Start hours run 19 to 23 and end hours 0 to 7, so
    ''' the night period crosses midnight.
    ''' </summary>
    Private Sub Rafraichir_ComboHrDeNuit()
        'Heure de DEBUT NUIT
        For i As Integer = 19 To 23
            ComboDebHrNuit.Items.Add(i.ToString)
        Next

        'Heure de FIN NUIT
        For i As Integer = 0 To 7
            ComboFinHrNuit.Items.Add(i.ToString)
        Next

        'Minutes 
        For i As Integer = 0 To 59 Step 5
            ' Minutes go from 0 to 55 in steps of 5, which gives 12 entries. Start and end minute
            ' lists get the same values.
            ComboDebMnNuit.Items.Add(i.ToString)
            ComboFinMnNuit.Items.Add(i.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Sets the window title and captions for the panel chosen by ParEnCours. Each case changes
    ''' only the controls of that panel, so controls belonging to other panels keep their text.
    ''' </summary>
    Public Sub IniLang()
        BttnCan.Text = COMForm_Quitter_Txt
        ContextMS_PAR.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_PAR.Items(1).Text = COMForm_Palette2_Txt

        ' Both shared labels are reset to 12 pt regular before the Select because case 30 switches
        ' Lbl_Const02_12pt to 13 pt italic. Without this reset, another panel shown later would
        ' inherit that font.
        Lbl_Const01_12pt.Font = New Font("Constantia", 12, FontStyle.Regular)
        Lbl_Const02_12pt.Font = New Font("Constantia", 12, FontStyle.Regular)

        ' Lbl_Const01_12pt and Lbl_Const02_12pt are reused across panels and get a different
        ' caption in each case. A value with no case keeps all earlier text.
        Select Case ParEnCours
            Case 0
                Me.Text = "  " & Form_AIN_MenuInit_txt & "."
                Lbl_Const01_12pt.Text = Form_AIN_DefWE_Txt & " : "
                RadioSam.Text = FormPAR_RadioSam_Txt
                RadioDim.Text = FormPAR_RadioDim_Txt

            Case 1
                Me.Text = "  " & Form_AIN_CalendrierOTT_Txt & "."
                BttnRefOttOk.Text = COMForm_Valider_Txt
                Lbl_Const01_12pt.Text = Form_AIN_RefOtt_Txt
                Lbl_Const02_12pt.Text = Form_AIN_CalendAjust_Txt
                Bttn_Defaut.Text = COMForm_Defaut_Txt

            Case 2
                Me.Text = "  " & Form_AIN_TailleCellules_txt & "."
                BttnZoomCellOk.Text = COMForm_Valider_Txt
                TitrZoomCell.Text = FormPAR_TaillePolice_txt
                Lbl_Const01_12pt.Text = FormPAR_Etirer_Txt & "  :"

            Case 3
                Me.Text = "  " & Form_AIN_MenuAffichage_Txt & "."

                CheckBG.Text = FormPAR_BGComm_Txt & " : "
                CheckSaufParam.Text = FormPAR_Except_Txt & FormCOP_MainTit_Txt & "."
                CheckSaufControl.Text = FormPAR_Except_Txt & Contrôle_des_cellules_Txt & "."
                CheckSaufDistrib.Text = FormPAR_Except_Txt & FormAIN_DistribEtc_Txt & "."
                CheckBGAlea.Text = FormPAR_BGAlea_Txt
                BttnSelecThèmes.Text = FormPAR_Selection_Txt
                Lbl_Times01_12pt.Text = Minutes_Txt
                BttnThèmOk.Text = COMForm_Valider_Txt
                BttnThèmeAjout.Text = COMForm_BttnAjout_Txt
                BttnThèmeSupprim.Text = COMForm_BttnSuppr_Txt
                LblThème.Text = Form_AIN_Thème_Txt & " : "
                LblImport.Text = FormPAR_LblImporCoul_Txt

                CheckEqui.Text = FormANT_MainTit_txt
                CheckPlan.Text = Form_AIN_MenuPlanning_txt
                CheckObj.Text = FormATT_MainTit_txt
                CheckCop.Text = "  " & FormCOP_MainTit_txt
                CheckDgt.Text = Form_AIN_Personnels_txt
                CheckVac.Text = Form_AIN_Tâches_txt
                CheckGnt.Text = Form_AIN_Missions_txt

                LblFrom.Text = Lbl_depuis_Txt & " : "
                RadioPln.Text = Form_AIN_MenuPlanning_txt
                RadioCyc.Text = Form_AIN_MenuModèle_txt

            Case 4
                ' The title is copied from the menu item on Form_AIN, so it follows whatever text
                ' that item currently shows.
                Me.Text = "  " & Form_AIN.TSMI_ChangerDePériode.Text & "."
                LblChoixPériode.Text = FormPAR_LblChoixPériode_Txt

            Case 5
                ' The current session name sits between the two localized parts of the title.
                Me.Text = " " & SESSION_RESCUE_p1_Txt & NomSessEnCours & SESSION_RESCUE_p2_Txt
                Lbl_Const01_12pt.Text = FormPAR_Sauvegarde_du_Txt
                Lbl_Const02_12pt.Text = FormPAR_MaxBackUp_Txt

            Case 6
                Me.Text = "  " & Form_AIN_PermutLin_Txt & "."
                BttnPermut.Text = FormPAR_BttnPermut_Txt
                RadioPermutSurCyc.Text = FormDGT_BttnAttribués_v0_Txt
                RadioPermutSurZon.Text = FormDGT_BttnAttribués_v3_Txt
                CheckSaufExt.Text = FormPAR_SaufExt_Txt
                CheckSaufInd.Text = FormPAR_SaufInd_Txt

            Case 7
                Me.Text = "  " & Form_AIN_LongOTT_Txt & "."
                BttnRad1.Text = CycleHebdo_Txt
                BttnRad2.Text = CycleMensuel_Txt
                BttnRad3.Text = CycleOTT04_Txt
                BttnRad4.Text = CycleOTT13_Txt

            Case 8
                Me.Text = "  " & Form_AIN_CodeAdmin_Txt & ". "
                BttnMdpOk.Text = COMForm_Valider_Txt
                Lbl_Const01_12pt.Text = FormPAR_LblNouvCode_Txt
                Lbl_Const02_12pt.Text = FormPAR_LblRépetCode_Txt
                Lbl_QuestSecret.Text = FormPAR_QuestSecret_Txt
                Lbl_Reinit.Text = "( " & CodInit_Txt & " )."

            Case 9
                Me.Text = "  " & Form_AIN_MenuOptions_txt & "."
                Lbl_Const01_12pt.Text = Form_AIN_Langage_Txt & " : "

            Case 10
                Me.Text = "  " & Form_AIN_Assist_Txt & "."
                Lbl_TitrNoUt.Text = FormPAR_AssIntro_Txt
                Lbl_Mail.Text = FormPAR_AssDemand_Txt
                Lbl_Enr1.Text = "1 - " & FormPAR_Enreg3_Txt
                Lbl_Enr2.Text = "2 - " & FormPAR_AssTitrElt_Txt
                Lbl_Enr3.Text = FormPAR_AssGroupElt_Txt
                Lbl_TitrNoLic.Text = FormPAR_AssConclu_Txt
                Bttn_Contact.Text = Ici_Txt

            Case 11
                Me.Text = "  " & Form_AIN_Corresp_Txt & "."
                LblPlanning.Text = Form_AIN_MenuPlanning_txt
                LblCycle.Text = Form_AIN_MenuModèle_txt

            Case 12
                Me.Text = "  " & Form_AIN_ImportMod_Txt & "."
                LblInfoMod1.Text = FormPAR_LblInfoMod1_Txt
                LblInfoMod2.Text = FormPAR_LblInfoMod2_Txt & "..."
                ' Shows Rep_RePlan without its last character. An empty Rep_RePlan would make the
                ' length -1, and Substring throws on that.
                LblInfoMod3.Text = Rep_RePlan.Substring(0, Rep_RePlan.Count - 1)
                LblAucunMod.Text = FormPAR_LblAucunMod_Txt
                Lbl_Const01_12pt.Text = FormPAR_LblExemple_Txt
                Lbl_Const02_12pt.Text = FormPAR_LblAperçu_Txt

            Case 13
                Me.Text = "  " & Form_AIN_MenuInit_txt & "."
                Lbl_Const01_12pt.Text = FormVAC_LblHrDeNuit_Txt & "  : "
                LblNuitVers.Text = "➢"
                LblHrNuitDeb.Text = Lbl_h_Txt
                LblHrNuitFin.Text = Lbl_h_Txt

            ' This case sets no window title, so Me.Text keeps its previous value.
            Case 14
                Lbl_Const01_12pt.Text = COMForm_Total_Txt
                TitrCptTot.Text = ComFORM_Compt_Txt
                TitrMaxHeb.Text = ComFORM_MaxHeb_Txt
                TitrConsec.Text = ConFORM_Consec_Txt
                TitrBilCharts.Text = ConFORM_DivDuTrav_Txt
                TitrParTask.Text = ConFORM_PartaTask_Txt

            Case 15
                Me.Text = "  " & Form_AIN_Planification_Générale_Txt & "."

            Case 16
                ' CycleMensuel chooses between the month wording and the cycle wording. Cases 16
                ' and 17 differ only in the tag shown in brackets.
                If CycleMensuel Then Me.Text = "  " & Form_AIN_DurTraMois_Txt & "  [ " & FormAIN_ObjInd_Txt & " ]." Else Me.Text = "  " & Form_AIN_DurTraCyc_Txt & "  [ " & FormAIN_ObjInd_Txt & " ]."
                LblBaseHor.Text = FormPAR_BaseHor_Txt & "  :  "

            Case 17
                If CycleMensuel Then Me.Text = "  " & Form_AIN_DurTraMois_Txt & "  [ " & FormAIN_ObjGén_Txt & " ]." Else Me.Text = "  " & Form_AIN_DurTraCyc_Txt & "  [ " & FormAIN_ObjGén_Txt & " ]."
                LblBaseHor.Text = FormPAR_BaseHor_Txt & "  :  "

            Case 18
                Me.Text = "  " & Form_AIN_ModeUtil_Txt & "."
                Lbl_Const01_12pt.Text = FormPAR_NomUtil_Txt & " : "
                CheckUtil.Text = FormPAR_CheckUtil_Txt

            Case 19
                Me.Text = "  " & Form_AIN_MenuInit_txt & "."
                BttnRepChange.Text = COMForm_Modifier_Txt
                Lbl_Const01_12pt.Text = Form_AIN_RépDuBackUp_Txt & " : "

            Case 20
                Me.Text = "  " & Form_AIN_CoulControl_Txt & "."
                BttnControl_Compt.Text = Form_AIN_ControlHor_Txt
                BttnControl_Regle.Text = Form_AIN_ControlReg_Txt
                BttnControl_Attrib.Text = Form_AIN_ControlAtt_Txt

            Case 21
                Me.Text = "  " & COMForm_Modifier_Txt

            Case 22
                Me.Text = "  " & Form_AIN_TaillePage_Txt & "."
                Lbl_Const01_12pt.Text = FormPAR_SemVisu_Txt

            Case 23
                Me.Text = "  " & Form_AIN_SautDePage_Txt & "."
                Lbl_Const01_12pt.Text = Semaines_Txt

            Case 24
                Me.Text = "  " & Form_AIN_Chargement_des_données_Txt & "."
                Lbl_Const01_12pt.Text = FormPAR_Période_souhaitée_Txt & " :"
                BttnRad_1.Text = Les6derniersmois_Txt & "."
                BttnRad_2.Text = Les9derniersmois_Txt & "."
                BttnRad_3.Text = Ladernièreannée_Txt & "."
                BttnRad_4.Text = Les2dernieresannées_Txt & "."
                BttnRad_5.Text = Les3dernieresannées_Txt & "."

            Case 25
                Me.Text = "  " & FormPAR_DétailSurpluDéfi_Txt
                TitrMaxTol.Text = COMForm_MaxTol_Txt
                TitrMinReq.Text = COMForm_MinReq_Txt
                TitrTotaux.Text = FormPAR_Totaux_Txt
                TitrHeurEffect.Text = FormPAR_Heures_effect_Txt
                TitrSurpluDefit.Text = FormPAR_SurpluDéfi_Txt

            Case 26
                Me.Text = " " & Form_AIN_MaxHeb_Txt & "."
                Lbl_Const01_12pt.Text = FormPAR_ValParDef_Txt
                ValParDef_Flec.Text = "➠"
                BttnValParDef_Ok.Text = COMForm_Valider_Txt
                LblMAJForAll.Text = FormPAR_MAJforAll_Txt & " : "
                BttnMAJForALL.Text = COMForm_Valider_Txt
                MAJForAll_Flec.Text = "⮩"

            Case 27
                Me.Text = "  " & Form_AIN_EnregLic_Txt
                Lbl_TitrNoUt.Text = FormPAR_IDEnreg_Txt
                Lbl_TitrNoLic.Text = FormPAR_NoLicence_Txt
                Lbl_Mail.Text = FormPAR_Email_Txt
                Lbl_Enr1.Text = FormPAR_Enreg1_Txt
                Lbl_Enr2.Text = FormPAR_Enreg2_Txt
                Lbl_Enr3.Text = "- " & FormPAR_Enreg3_Txt
                Lbl_Enr4.Text = FormPAR_Enreg4_Txt
                Bttn_Contact.Text = Ici_Txt
                Bttn_Copier.Text = Form_AIN_Copier_Txt

            Case 28
                Me.Text = "  " & Form_AIN_TailleModules_txt & "."
                BttnZoomModOk.Text = COMForm_Valider_Txt

            Case 29
                Me.Text = "  " & ParamParDéf_Txt
                LblMaxDeTouVa.Text = Form_AIN_ControlJourLib_Txt & " :"
                LblMaxVaCons.Text = Form_AIN_ControlJourOcc_Txt & " :"
                LblMaxHrConsec.Text = Form_AIN_ControlCpt_Txt & " :"

            Case 30
                Me.Text = "  " & Form_AIN_FreeMem_Txt & "."
                Lbl_Const01_12pt.Text = FormPAR_FreeMem_Txt
                LblBridage.Text = FormPAR_MemoMin_Txt
                Bttn_Defaut.Text = COMForm_Defaut_Txt
                ' Here the label is restyled to look like plain text: larger italic font and the
                ' form's own colors.
                With Lbl_Const02_12pt
                    .Text = FormPAR_SmallConfig_Txt
                    .Font = New Font("Constantia", 13, FontStyle.Italic)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With

            Case 31
                Me.Text = "  " & FormPAR_ResetAdmin_Txt
                Lbl_TitrNoUt.Text = FormPAR_IDReset_Txt
                Lbl_TitrNoLic.Text = FormPAR_CodeReset_Txt
                Lbl_Mail.Text = FormPAR_Email_Txt
                Lbl_Enr1.Text = FormPAR_Reset1_Txt
                Lbl_Enr2.Text = FormPAR_Reset2_Txt
                Lbl_Enr3.Text = "- " & FormPAR_Enreg3_Txt
                Lbl_Enr4.Text = FormPAR_Enreg4_Txt
                Bttn_Contact.Text = Ici_Txt
                Bttn_Copier.Text = Form_AIN_Copier_Txt

            Case 32
                Me.Text = "  " & Form_AIN_MenuInit_txt & "."
                LblMaxComb.Text = Form_AIN_MaxComb_Txt
                LblComb.Text = Mess_CombiParkoll_Txt
                LblRemComb.Text = Form_AIN_RemComb_Txt
                BttnDéfComb.Text = COMForm_Defaut_Txt

            Case 33
                Me.Text = "  " & Form_AIN_DimTabExcel_Txt & "."
                Lbl_Const01_12pt.Text = LarDeCellExcel_Txt & " :"
                Lbl_Const02_12pt.Text = HauDeCellExcel_Txt & " :"
                TitrTailleFont.Text = TailleFont_Txt & " :"
                BttnDéfExcel.Text = COMForm_Defaut_Txt
                CheckLightExcel.Text = Planning_Seul_Txt

            Case 34
                Me.Text = "  " & Form_AIN_MenuAffichage_Txt & "."
                Lbl_Const01_12pt.Text = FormAIN_CellStyle_Txt & " :"
                ' These suffixes are fixed literals starting at 00, whereas the entries in
                ' Rafraichir_ComboBG are numbered from 01.
                BttnRad_1.Text = Form_AIN_MenuModèle_txt & " - 00"
                BttnRad_2.Text = Form_AIN_MenuModèle_txt & " - 01"
                BttnRad_3.Text = Form_AIN_MenuModèle_txt & " - 02"
                BttnRad_4.Text = Form_AIN_MenuModèle_txt & " - 03"
                BttnRad_5.Text = Form_AIN_MenuModèle_txt & " - 04"
                CheckCoulBord.Text = FormPAR_BordClair_Txt


        End Select

    End Sub

    ''' <summary>
    ''' Finds the row of a ComboDYll by comparing the sender's Name, read late-bound, with the names
    ''' Creer_GroupCorr stored. Returns -1 when no row in 0 to LiDAllMax - 1 matches.
    ''' </summary>
    Private Function Index_ComboDYll(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDAllMax - 1
            If ComboDYll_Name(i) = Sender.name Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Same lookup on BttnAll_Name, but the bound is the size of ClsDgt.lstDgt rather than
    ''' LiDAllMax.
    ''' </summary>
    Private Function Index_BttnAll(ByRef Sender As Object) As Integer
        For i As Integer = 0 To ClsDgt.lstDgt.Count - 1
            If BttnAll_Name(i) = Sender.name Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Highlights the name label on the combo's row while the combo has focus. The index comes from
    ''' the name lookup, so the combo must have been registered by Creer_GroupCorr.
    ''' </summary>
    Private Sub ComboDYll_GotFocus(sender As Object, e As System.EventArgs)
        With LblDgtAll(Index_ComboDYll(sender))
            .BackColor = Color.DimGray
            .ForeColor = Color.Yellow
        End With
    End Sub

    Private Sub ComboDYll_LostFocus(sender As Object, e As System.EventArgs)
        With LblDgtAll(Index_ComboDYll(sender))
            ' Restores the form's own colors instead of fixed ones, so the label matches the
            ' background again.
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
        End With
    End Sub

    ''' <summary>
    ''' True only while Retirer_Corr runs. The desiderata block in ComboDYll_SelectedIndexChanged
    ''' checks it, so the combo changes made by Retirer_Corr do not trigger that block.
    ''' </summary>
    Private EnRetraitCorr As Boolean = False

    ''' <summary>
    ''' Keeps each correspondent on a single row. Every other row whose correspondent name and first
    ''' name match row IdD's is cleared, saved and blanked on screen.
    ''' </summary>
    Private Sub Retirer_Corr(ByVal IdD As Integer)
        SaisieActive = False
        EnRetraitCorr = True

        For i As Integer = 0 To LiDAllMax - 1
            If IdD <> i Then
                ' Row IdD's record is re-read on each pass and compared by exact, case-sensitive
                ' string equality.
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(IdD))
                    If String.Equals(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).NomCoD, .NomCoD) And
                        String.Equals(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).PrenomCoD, .PrenomCoD) Then

                        ' The row is saved and its combo blanked only when Modif_Corr returns
                        ' True. Otherwise the row is left as it was.
                        If ClsDgt.Modif_Corr(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)), "", "") Then
                            ClsDgt.Enreg_EltDgt(ClsAll.IdDgt_Lin(i))
                            ' Blank text cannot match any item, because item 0 is two spaces, so
                            ' the combo no longer shows the removed name.
                            ComboDYll(i).Text = ""
                        End If
                    End If
                End With
            End If
        Next

        EnRetraitCorr = False
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Applies a correspondent choice to the record on the combo's row, then, when MaxDesCorr is
    ''' set, recomputes the maxima for every row.
    ''' </summary>
    Private Sub ComboDYll_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        ''PROTEGER SELECTION CORRESPONDANTS
        If SaisieActive Then
            'Index du combo
            Dim a As Integer = Index_ComboDYll(sender)

            If a > -1 Then
                ' Item 0 is the blank entry, so the position is shifted by one: choosing item 3
                ' gives b = 2, which is ClsYll.IdDgt_Lin(2). The blank entry gives -1 and no
                ' selection gives -2; both lead to removal.
                Dim b As Integer = ComboDYll(a).SelectedIndex - 1

                If b > -1 Then
                    With ClsDgt.lstDgt(ClsYll.IdDgt_Lin(b))
                        ' Retirer_Corr reads row a's record, so it runs after Modif_Corr has
                        ' changed that record. Row a is saved last.
                        If ClsDgt.Modif_Corr(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(a)), .NomDgt, .PrenomDgt) Then
                            Retirer_Corr(a)
                            ClsDgt.Enreg_EltDgt(ClsAll.IdDgt_Lin(a))
                        End If
                    End With
                Else    'RETIRER CORR
                    ' Clearing passes empty strings; the record is saved only if Modif_Corr
                    ' reports True.
                    If ClsDgt.Modif_Corr(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(a)), "", "") Then
                        ClsDgt.Enreg_EltDgt(ClsAll.IdDgt_Lin(a))
                    End If
                End If
            End If
        End If

        'MAXIMISER DESIDERATAS
        If MaxDesCorr And Not EnRetraitCorr Then
            ' This block sits outside the SaisieActive test, so it runs on programmatic changes
            ' too, except those raised while Retirer_Corr clears the other lists.
            Dim c As Integer
            'Si planning non OTT
            If LiDYllMax = 0 Then
                ' When the ClsYll list is empty, MisEnYll is called and ReMiser is set before the
                ' rows are matched against it.
                ClsYll.MisEnYll()
                ClsYll.ReMiser = True
            End If

            'Pour chaque titulaire en Lin 
            For i As Integer = 0 To LiDAllMax - 1
                'est-il planifié dans le planning courant ?
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i))
                    ' c is used as an index into ClsDgt.lstDgt; -1 means no match for the row's
                    ' correspondent.
                    c = ClsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)

                    If c > -1 Then
                        'S'il est planifié
                        For j As Integer = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).VacApt(j)
                                ' The value from before this pass is kept in MemDesMax(i, j).
                                ' Example: if the old value was 2, AcqPourPln is True and the
                                ' correspondent's MaxAptParCyc is 4, MemDesMax gets 2 and
                                ' MaxAptParPln becomes 4. If AcqPourPln is False, MaxAptParPln
                                ' becomes 0.
                                MemDesMax(i, j) = .MaxAptParPln
                                If .AcqPourPln Then .MaxAptParPln = ClsDgt.lstDgt(c).VacApt(j).MaxAptParCyc Else .MaxAptParPln = 0
                            End With
                        Next
                    Else 'S'il n'est pas planifié
                        For j As Integer = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).VacApt(j)
                                MemDesMax(i, j) = .MaxAptParPln
                                ' Without a planned correspondent, only acquired activities are
                                ' set to 0; the others keep their value. The old value is still
                                ' recorded either way.
                                If .AcqPourPln Then .MaxAptParPln = 0
                            End With
                        Next
                    End If
                End With
            Next

            'Enreg dans fichier DGT
            ClsDgt.Enreg_FiDgt()

            ' Once the file is saved, the open forms reload their groups. FormDgt is refreshed
            ' only when ModAll is set; FormDAS is refreshed whenever it exists.
            If FormDgt IsNot Nothing And ModAll Then FormDgt.Rafraichir_GroupeMAD()
            If FormDAS IsNot Nothing Then FormDAS.Rafraichir_GroupeMAD()

        End If

    End Sub

    ''' <summary>
    ''' Builds row Lin: a name label in the LblPlanning column and a correspondent combo in the
    ''' LblCycle column. The combo's name is recorded so that Index_ComboDYll can find the row
    ''' later.
    ''' </summary>
    Public Sub Creer_GroupCorr(ByVal Lin As Integer)
        'LBL NOMS ABREGES
        LblDgtAll(Lin) = New Label
        With LblDgtAll(Lin)
            .AutoSize = False
            ' Rows start 25 px below LblPlanning and are spaced LblLLC_Hau + 15 apart. For
            ' example, if LblLLC_Hau were 20, row 0 would sit 25 px down and row 2 would sit 95 px
            ' down.
            .Location = New Point(LblPlanning.Location.X, LblPlanning.Location.Y + LblPlanning.Size.Height + 25 + Lin * (LblLLC_Hau + 15))
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
            .Name = "LblDgtAll" & Lin
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).NomDgt
            .Font = New Font("Book Antiqua", 12, FontStyle.Regular)
            ' The 12 pt name needs more than LblLLC_Hau: a label too low for its line shows nothing under Mono.
            .Height = .PreferredSize.Height
            .Visible = True
        End With
        Me.Controls.Add(LblDgtAll(Lin))

        'COMBO Y LL
        ComboDYll(Lin) = New ComboBox
        With ComboDYll(Lin)
            .AutoSize = False
            ' Placed 2 px above the label so the combo lines up with the label's text.
            .Location = New Point(LblCycle.Location.X, LblDgtAll(Lin).Location.Y - 2)
            .Size = New Size(Lar_ComboDYll, LblLLC_Hau)
            .Name = "ComboDYll" & Lin
            ' The name must be stored here before any event, since both handlers find the row only
            ' through ComboDYll_Name.
            ComboDYll_Name(Lin) = .Name
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
            .Visible = True
            ' The stored correspondent is shown as text before any handler is attached and before
            ' the list has items, so this does not reach ComboDYll_SelectedIndexChanged.
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).PrenomCoD & " " & ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).NomCoD
        End With
        Me.Controls.Add(ComboDYll(Lin))

        AddHandler ComboDYll(Lin).SelectedIndexChanged, AddressOf ComboDYll_SelectedIndexChanged
        AddHandler ComboDYll(Lin).GotFocus, AddressOf ComboDYll_GotFocus
        AddHandler ComboDYll(Lin).LostFocus, AddressOf ComboDYll_LostFocus

        ' The blank first item is the removal choice, which the handler maps to b = -1.
        ComboDYll(Lin).Items.Add("  ")
        ' Items follow ClsYll.IdDgt_Lin order, so item k + 1 stands for IdDgt_Lin(k), which is the
        ' offset the handler undoes.
        For i As Integer = 0 To LiDYllMax - 1
            ComboDYll(Lin).Items.Add(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).NomDgt)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the LblPlanning caption with the count held in Nbr_Planif, shown between brackets.
    ''' </summary>
    Public Sub Affiche_NbrSelect()
        LblPlanning.Text = FormPAR_Selection_Txt & "  =  [ " & Nbr_Planif.ToString & " ]"
    End Sub

End Class
