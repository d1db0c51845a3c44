' Handles the events of Form_PAR, most of which write a user choice into My.Settings, a shared
' object or the current theme, then push it to whichever other forms are open. Other forms are
' held in shared variables, and each refresh is guarded by an IsNot Nothing check. Most change
' handlers act only while SaisieActive is True and return without writing otherwise. ModAll picks
' between the paired All/Yll objects and forms throughout. Colour changes go through Form_AIN's
' palette dialogs: PaletteOk and ChoiCoul are read after the call returns and then copied into
' MonThème.
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    ' Déclaration des variables _______________________________________________
    '
    '
    '

    Private Sub PAL1_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click  ' Charger une propriété du thème dans la propriété sélectionnée

        ' Nothing happens while ParEnCours is 20; the check comes first, so the palette dialog is
        ' not even opened.
        If ParEnCours = 20 Then
            Exit Sub
        End If
        '
        Call Form_AIN.OpenDialogPAL1()
        ' PaletteOk and ChoiCoul are read after OpenDialogPAL1 returns, so the call must stay
        ' first; when the palette was not confirmed the theme is left as it was.
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' CoulForB chooses between the B set and the F set of theme colours; ControlNameSelected
        ' then picks which of the five members receives ChoiCoul. A name not in the list changes
        ' no colour.
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_PAR1" : MonThème.BCoulFormPar1.Init(ChoiCoul)
                Case "Form_PAR2" : MonThème.BCoulFormPar2.Init(ChoiCoul)
                Case "Form_PAR3" : MonThème.BCoulFormPar3.Init(ChoiCoul)
                Case "Form_PAR4" : MonThème.BCoulFormPar4.Init(ChoiCoul)
                Case "Form_Panels" : MonThème.BCoulFormPar3Panels.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_PAR1" : MonThème.FCoulFormPar1.Init(ChoiCoul)
                Case "Form_PAR2" : MonThème.FCoulFormPar2.Init(ChoiCoul)
                Case "Form_PAR3" : MonThème.FCoulFormPar3.Init(ChoiCoul)
                Case "Form_PAR4" : MonThème.FCoulFormPar4.Init(ChoiCoul)
                Case "Form_Panels" : MonThème.FCoulFormPar3Panels.Init(ChoiCoul)
            End Select
        End If
        ' MAJ_Thème runs for any non-empty selection, even one that matched none of the cases
        ' above; with an empty selection the theme is neither changed nor reapplied.
        If ControlNameSelected <> "" Then Call MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click; only the dialog differs, with OpenDialogPAL2 supplying
    ''' ChoiCoul for the same B/F and control-name dispatch.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click  ' Charger une propriété du thème dans la propriété sélectionnée
        ' à partir du code couleur RVB du curseur de couleur
        '
        If ParEnCours = 20 Then : Exit Sub : End If
        Call Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_PAR1" : MonThème.BCoulFormPar1.Init(ChoiCoul)
                Case "Form_PAR2" : MonThème.BCoulFormPar2.Init(ChoiCoul)
                Case "Form_PAR3" : MonThème.BCoulFormPar3.Init(ChoiCoul)
                Case "Form_PAR4" : MonThème.BCoulFormPar4.Init(ChoiCoul)
                Case "Form_Panels" : MonThème.BCoulFormPar3Panels.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_PAR1" : MonThème.FCoulFormPar1.Init(ChoiCoul)
                Case "Form_PAR2" : MonThème.FCoulFormPar2.Init(ChoiCoul)
                Case "Form_PAR3" : MonThème.FCoulFormPar3.Init(ChoiCoul)
                Case "Form_PAR4" : MonThème.FCoulFormPar4.Init(ChoiCoul)
                Case "Form_Panels" : MonThème.FCoulFormPar3Panels.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then Call MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Clicking either panel makes the palette menus target the Form_Panels colours, the B or F
    ''' member ending in Par3Panels.
    ''' </summary>
    Private Sub PanelFrom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelFrom.MouseDown ' Changement du code couleur pour Form
        ControlNameSelected = "Form_Panels"
    End Sub
    ''' <summary>
    ''' Same target as PanelFrom, so both panels share one colour pair.
    ''' </summary>
    Private Sub PanelImport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelImport.MouseDown ' Changement du code couleur pour Form
        ControlNameSelected = "Form_Panels"
    End Sub
    ''' <summary>
    ''' Lets the user pick the backup folder, starting from the current one. On OK the path is
    ''' stored with a trailing backslash, so a chosen folder Save and a session named S1 give a
    ''' session backup folder of Save\S1\. On Cancel nothing changes.
    ''' </summary>
    Private Sub BttnReplanMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnRepChange.Click
        '
        Dim MonFolderBrowserDialog As New System.Windows.Forms.FolderBrowserDialog
        '
        MonFolderBrowserDialog.SelectedPath = Rep_RePlanBackUp.Trim(" ")
        '
        If MonFolderBrowserDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            My.Settings.RepBackUp = MonFolderBrowserDialog.SelectedPath.Trim(" ") & "\"
            TextReplan.Text = My.Settings.RepBackUp.Trim(" ")
            Rep_RePlanBackUp = My.Settings.RepBackUp.Trim(" ")
            ' RepDeSessionBackUp is built from Rep_RePlanBackUp and the current session name, so
            ' it is refreshed together with it.
            RepDeSessionBackUp = Rep_RePlanBackUp & NomSessEnCours & "\"
        End If
    End Sub
    ''' <summary>
    ''' Applies the cycle choice from the radio buttons. Depending on the two change flags, the
    ''' change either needs a restart, is converted now after the user agrees, or is kept for the
    ''' next session.
    ''' </summary>
    Private Sub BttnLongOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnLongDuCycle.Click
        '
        Dim ChgCycle = False
        Dim ChgCyclInd = False
        Dim MonDial_VR = False
        '
        If BttnRad1.Checked = True Then : My.Settings.MainBase = False
            ' VB reads the second = as a comparison: ChgCyclInd becomes True when CycleHebdo
            ' equals the MainBase value just stored, here False.
            ChgCyclInd = CycleHebdo = My.Settings.MainBase
        Else
            My.Settings.MainBase = True : ChgCyclInd = CycleHebdo = My.Settings.MainBase
            If BttnRad2.Checked = True Then
                ' ChgCycle is True when the current cycle is not monthly; the monthly choice
                ' always stores a length of 4.
                ChgCycle = CycleMensuel = False : My.Settings.CycleMens = True : My.Settings.LongDuCycle = 4
            Else
                My.Settings.CycleMens = False
                If BttnRad3.Checked = True Then
                    ' Comparisons bind tighter than Or, so this is (CycleMensuel = True) Or
                    ' (SemParCyc <> 4). Example: a 13-week non-monthly cycle moving to 4 weeks
                    ' gives False Or True, so ChgCycle is True.
                    ChgCycle = CycleMensuel = True Or SemParCyc <> 4 : My.Settings.LongDuCycle = 4
                Else
                    ' Same test against 13: a monthly cycle, or any length other than 13, counts
                    ' as a change.
                    ChgCycle = CycleMensuel = True Or SemParCyc <> 13 : My.Settings.LongDuCycle = 13
                End If
            End If
        End If
        If ChgCyclInd = True Or ChgCycle = True Then
            ' When the new length already equals SemParCyc and ChgCyclInd is False, only a restart
            ' is requested. Example: a 4-week non-monthly cycle switched to monthly gives ChgCycle
            ' True, but LongDuCycle 4 equals SemParCyc 4, so this branch runs. A session named "¹"
            ' never takes it.
            If My.Settings.LongDuCycle = SemParCyc And ChgCyclInd = False And NomSessEnCours <> "¹" Then
                Call Form_AIN.Redémarrage_Requis()
            Else
                ' The conversion question is asked only for a cycle change outside program start;
                ' otherwise MonDial_VR stays False and the change is deferred.
                If ChgCycle = True And Form_AIN.ProgramStart = False Then MonDial_VR = MonDial_OuiNon("", Conversion_Cycle_Txt, "", Ico_Question)
                If MonDial_VR = False Then
                    ' A deferred change clears SinceLastSess and keeps the menu tick in step with
                    ' it before telling the user the change applies to the next session.
                    My.Settings.SinceLastSess = False : Form_AIN.TSMI_LastSess.Checked = My.Settings.SinceLastSess
                    Call MonDial_Ok("", Changement_pour_prochaine_session_Txt, "", Ico_Information)
                End If
            End If
        End If
        '
        Form_AIN.TSMI_LastSess.Enabled = ChgCycle = False And ChgCyclInd = False

        ' The LastSess menu item set just above is enabled only when neither flag changed. When
        ' the user agreed, the cycle is converted right away and the form stays open; in every
        ' other case the form closes.
        If MonDial_VR = True Then
            Call Form_AIN.ConverCycle(My.Settings.LongDuCycle, My.Settings.CycleMens)
        Else
            Call Close()
        End If
    End Sub

    ''' <summary>
    ''' Both fields must match after trimming. The existing admin code is removed first, so
    ''' confirming two empty fields clears it; a non-empty code is stored with the secret question.
    ''' On mismatch the form stays open.
    ''' </summary>
    Private Sub BttnMdpOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnMdpOk.Click

        If TextMdp1.Text.Trim(" ") = TextMdp2.Text.Trim(" ") Then
            ClsVac.lstVac(0).SupprimCodAdmin()
            If TextMdp1.Text.Trim(" ") <> "" Then
                ClsVac.lstVac(0).AjouterAff(TextQuestSecret.Text.Trim(" "), TextMdp1.Text.Trim(" "))
            Else
                Call MonDial_Ok("", Il_ny_aura_pas_de_code_Txt, "", Ico_Information)
            End If
            ' Saves all entries, then enables TSMI_ModeUtil only while the first entry holds a
            ' non-blank admin code.
            Call ClsVac.Enreg_TouVa() : Form_AIN.TSMI_ModeUtil.Enabled = Not String.IsNullOrWhiteSpace(ClsVac.lstVac(0).CodAdmin.Trim(" "))
            '
            Call Close()
        Else
            Call MonDial_Ok("", Les_codes_diffèrent_Txt, "", Ico_Interdiction)
        End If
    End Sub

    ''' <summary>
    ''' Switches the interface language, then makes every open form rebuild its text, menus and
    ''' layout.
    ''' </summary>
    Private Sub ComboLangue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboLangue.SelectedIndexChanged
        '
        If SaisieActive = False Then Exit Sub
        ' While either object has a task running, the change is refused; the jump to FinSel leaves
        ' the stored language and all forms untouched.
        If ClsAll.TachEnCours = True Or ClsYll.TachEnCours = True Then
            Call MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger) : GoTo FinSel
        End If
        '
        My.Settings.ChoixLangue = ComboLangue.SelectedIndex : Call SelectLang()
        If FormABO IsNot Nothing Then FormABO.ActuTextAbout()
        If FormAID IsNot Nothing Then FormAID.Rafraichir_Index()
        If FormAVA IsNot Nothing Then FormAVA.IniLang()
        ' If reading the file sets DirectClose, the handler stops here and the forms after this
        ' point are not refreshed.
        Call ClsGnt.Lire_FiGnt() : If DirectClose = True Then Exit Sub
        Call Form_AIN.IniLang() : Call Form_AIN.IniLang_ChangePériode() : If FormAll IsNot Nothing Then FormAll.IniLang()
        '
        If FormYll IsNot Nothing Then FormYll.IniLang()
        If FormANT IsNot Nothing Then FormANT.IniLang()
        If FormATT IsNot Nothing Then FormATT.IniLang()
        If FormYNT IsNot Nothing Then FormYNT.IniLang()
        If FormYTT IsNot Nothing Then FormYTT.IniLang()
        ' In a single-line If, every colon-separated statement after Then belongs to the
        ' condition, so construire and TailleForm_ProCop run only when FormCop exists; the same
        ' holds for FormMES, FormGnt and FormDAS/FormDYS.
        If FormCop IsNot Nothing Then FormCop.IniLang() : Call FormCop.construire() : Call TailleForm_ProCop()
        If FormMES IsNot Nothing Then FormMES.Construire() : FormMES.Dimensionner()

        If FormIMP IsNot Nothing Then FormIMP.Construire(4)

        If FormVac IsNot Nothing Then
            If FormVac.Visible = True Then
                ' A visible FormVac is closed and reopened through Ouvrir_FormVac(1) rather than
                ' relabelled; the Recal flags mark it and FormGnt for recalculation, and it is
                ' shown again. A hidden FormVac is left alone.
                Call FormVac.Close() : Call Form_AIN.Ouvrir_FormVac(1) : RecalFormVac = True : RecalFormGnt = True
                PosiProCop = False : FormVac.Visible = True
            End If
        End If
        '
        If FormDgt IsNot Nothing Then : Call FormDgt.Close() : FormDgt = Nothing : Call Form_AIN.Ouvrir_FormDgt(ClsDgt.Id_Dgt) : End If
        ' FormDgt, handled just above, is closed, cleared and reopened on the record at
        ' ClsDgt.Id_Dgt; FormGnt is relabelled and shows record 0.
        If FormGnt IsNot Nothing Then FormGnt.IniLang() : Call FormGnt.Montrer_Fiche(0)

        If FormLLa IsNot Nothing Then : Call FormLLa.construire() : Call FormLLa.Rafraichir() : End If
        If FormLLy IsNot Nothing Then : Call FormLLy.construire() : Call FormLLy.Rafraichir() : End If
        If FormPar IsNot Nothing Then : Call FormPar.Rafraichir(-1) : End If
        '
        If FormDAS IsNot Nothing Then FormDAS.IniLang() : FormDAS.Rafraichir_AllLblAPourv()
        If FormDYS IsNot Nothing Then FormDYS.IniLang() : FormDYS.Rafraichir_AllLblAPourv()
        '
        If FormQAS IsNot Nothing Then FormQAS.IniLang()
        If FormQYS IsNot Nothing Then FormQYS.IniLang()
        If FormRAS IsNot Nothing Then FormRAS.IniLang()
        If FormRYS IsNot Nothing Then FormRYS.IniLang()
        '
        Call Form_AIN.INITALL_BullAides()
        Call ComboLangue.Focus()
        ' The update notice is shown on first start only when a language other than index 0 was
        ' picked.
        If My.Settings.FirstStart = True And My.Settings.ChoixLangue > 0 Then Call Form_AIN.InfoMAJ()
        '
        If FormDgt IsNot Nothing Or FormGnt IsNot Nothing Or FormVac IsNot Nothing Then Call PosiForm()
' FinSel is the exit for the busy case; the PosiForm call just above runs only when FormDgt,
' FormGnt or FormVac exists.
FinSel:
    End Sub

    ''' <summary>
    ''' Stores False for FullWE in both the setting and the My_Settings_FullWE copy, then refreshes
    ''' FormCop and, depending on ModAll, FormANT or FormYNT.
    ''' </summary>
    Private Sub RadioDim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioDim.CheckedChanged
        My.Settings.FullWE = False : My_Settings_FullWE = My.Settings.FullWE
        If FormCop IsNot Nothing Then FormCop.Rafraichir_CheckUniWE()
        If ModAll = True Then
            If FormANT IsNot Nothing Then FormANT.Rafraichir_StatWE()
        Else
            If FormYNT IsNot Nothing Then FormYNT.Rafraichir_StatWE()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of RadioDim_CheckedChanged with FullWE set to True.
    ''' </summary>
    Private Sub RadioSam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSam.CheckedChanged
        My.Settings.FullWE = True : My_Settings_FullWE = My.Settings.FullWE
        If FormCop IsNot Nothing Then FormCop.Rafraichir_CheckUniWE()

        If ModAll = True Then
            If FormANT IsNot Nothing Then FormANT.Rafraichir_StatWE()
        Else
            If FormYNT IsNot Nothing Then FormYNT.Rafraichir_StatWE()
        End If
    End Sub

    Private Sub BttnCorrespondOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnCorrespondOk.Click
        Call Close()
    End Sub

    Private Sub BttnModelOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnModelOk.Click
        ' The model at ChoixModel is imported only after the user confirms; ChoixModel is set by
        ' ComboModel.
        If MonDial_OkCancel(IMPORT_EXEMPLE_Txt, Veuillez_confirmer_Txt, "", Ico_ImporSes) = True Then Call Form_AIN.ModelFORMImport(ChoixModel)
    End Sub

    Private Sub ComboModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboModel.SelectedIndexChanged
        ' While SaisieActive is True, the selected index becomes ChoixModel and the preview is
        ' redrawn with False.
        If SaisieActive = True Then ChoixModel = ComboModel.SelectedIndex : Call Apercevoir_Modèle(False)
    End Sub

    Private Sub BttnGntPréc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnGntPréc.Click
        ' No_Gnt cycles through 0 to 6: going back from 0 gives 6.
        No_Gnt = No_Gnt - 1 : If No_Gnt < 0 Then : No_Gnt = 6 : End If
        Call Rafraichir_ChartHrs(No_Gnt)
    End Sub
    Private Sub BttnGntSuiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnGntSuiv.Click
        ' Going forward from 6 gives 0, so the two buttons wrap around the same seven positions.
        No_Gnt = No_Gnt + 1 : If No_Gnt > 6 Then : No_Gnt = 0 : End If
        Call Rafraichir_ChartHrs(No_Gnt)
    End Sub


    ''' <summary>
    ''' Caps the name at 20 characters and labels the button as delete or add, depending on whether
    ''' the name already exists.
    ''' </summary>
    Private Sub ComboUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboUser.TextChanged
        '
        If SaisieActive = False Then Exit Sub
        '
        Dim STR_RecupUser = ComboUser.Text.Trim(" ") : If STR_RecupUser.Length > 20 Then
            ' The cut takes the first 20 characters of the untrimmed text, so leading spaces
            ' count; Select(20, 1) highlights the character just past the limit.
            STR_RecupUser = ComboUser.Text.Substring(0, 20) : Call ComboUser.Select(20, 1)
        End If
        If ClsVac.lstVac(0).NomUtilExist(STR_RecupUser) = True Then
            BttnAjoutUser.Text = COMForm_BttnSuppr_Txt
        Else
            BttnAjoutUser.Text = COMForm_BttnAjout_Txt
        End If
    End Sub
    Private Sub BttnAjoutUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnAjoutUser.Click
        ' Blank text does nothing. The same 20-character cap applies, here after trimming. The
        ' name is then removed if it exists or added with an empty second value, so one button
        ' toggles both ways.
        If String.IsNullOrWhiteSpace(ComboUser.Text) = False Then
            Dim STR_RecupUser = ComboUser.Text.Trim(" ") : If STR_RecupUser.Length > 20 Then STR_RecupUser = STR_RecupUser.Substring(0, 20)
            If ClsVac.lstVac(0).NomUtilExist(STR_RecupUser) = True Then
                Call ClsVac.lstVac(0).SupprimNomUtil(STR_RecupUser)
            Else
                Call ClsVac.lstVac(0).AjouterNomUtil(STR_RecupUser, "")
            End If
            ' Saves all entries and reloads the combo so its list matches the stored names.
            Call ClsVac.Enreg_TouVa() : Call Rafraichir_ComboUser()
        End If
    End Sub


    Private Sub CheckUtil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUtil.CheckedChanged
        ' Applies the checkbox state to the first entry through InitUtil, only while SaisieActive
        ' is True.
        If SaisieActive = True Then Call ClsVac.InitUtil(ClsVac.lstVac(0), CheckUtil.Checked)
    End Sub


    ''' <summary>
    ''' Stores the offset, refreshes this form's labels, then those of FormAll or FormYll according
    ''' to ModAll.
    ''' </summary>
    Private Sub UpDoCalend_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoCalend.ValueChanged
        '
        If SaisieActive = False Then Exit Sub
        '
        My.Settings.CalendAjust = UpDoCalend.Value : Call Refresh_LblOTT()
        If ModAll = True Then
            If FormAll IsNot Nothing Then Call FormAll.Refresh_AllLblOTT()
        Else
            If FormYll IsNot Nothing Then Call FormYll.Refresh_AllLblOTT()
        End If
    End Sub

    ''' <summary>
    ''' Picks the colour for BCoulControl_Compt through OpenDialogPAL2; a cancelled dialog stops
    ''' before anything is saved.
    ''' </summary>
    Private Sub BttnControl_Compt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Compt.Click
        Call Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then : MonThème.BCoulControl_Compt.Init(ChoiCoul) : End If
        ' The edited theme is written back into the list at the current theme index before saving,
        ' so both hold the same colours. Only the B colour changes, and only when CoulForB is
        ' True, but the save and the button refreshes run whenever the palette is confirmed.
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        ' Saves the theme and recolours this form's control buttons, then those of FormAll or
        ' FormYll, and FormMES when it is open.
        Call QlsClr.Enreg_EltClr(MonThème) : Call Rafraichir_CoulContrôl()

        If ModAll = True Then
            If FormAll IsNot Nothing Then Call FormAll.ColorAll_BttnLLc()
        Else
            If FormYll IsNot Nothing Then Call FormYll.ColorAll_BttnLLc()
        End If
        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()
    End Sub
    ''' <summary>
    ''' Same sequence as BttnControl_Compt_Click, targeting BCoulControl_Regle.
    ''' </summary>
    Private Sub BttnControl_Regle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Regle.Click
        Call Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then : MonThème.BCoulControl_Regle.Init(ChoiCoul) : End If
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        Call QlsClr.Enreg_EltClr(MonThème) : Call Rafraichir_CoulContrôl()
        If ModAll = True Then
            If FormAll IsNot Nothing Then Call FormAll.ColorAll_BttnLLc()
        Else
            If FormYll IsNot Nothing Then Call FormYll.ColorAll_BttnLLc()
        End If
        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()
    End Sub
    ''' <summary>
    ''' Same sequence, targeting BCoulControl_Attri.
    ''' </summary>
    Private Sub BttnControl_Attrib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Attrib.Click
        Call Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then : MonThème.BCoulControl_Attri.Init(ChoiCoul) : End If
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        Call QlsClr.Enreg_EltClr(MonThème) : Call Rafraichir_CoulContrôl()
        If ModAll = True Then
            If FormAll IsNot Nothing Then Call FormAll.ColorAll_BttnLLc()
        Else
            If FormYll IsNot Nothing Then Call FormYll.ColorAll_BttnLLc()
        End If
        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()
    End Sub
    Private Sub CheckSaufExt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSaufExt.CheckedChanged
        ' Copied into ClsAll only while SaisieActive is True; ticks made while it is False are not
        ' stored.
        If SaisieActive = True Then ClsAll.PermutSaufExt = CheckSaufExt.Checked
    End Sub
    Private Sub CheckSaufInd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSaufInd.CheckedChanged
        If SaisieActive = True Then ClsAll.PermutSaufInd = CheckSaufInd.Checked
    End Sub

    ''' <summary>
    ''' Assigns the entry picked in ComboGnt to column ColCellEC of the active plan and writes it
    ''' into the linked block cells. The form always closes, also when SaisieActive is False or
    ''' nothing changed.
    ''' </summary>
    Private Sub BttnPrestOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnPrestOk.Click
        '
        If SaisieActive = False Then GoTo FinPrest
        '
        Dim ValeurTEMP = -1
        '
        If ModAll = True Then
            '
            If ComboGnt.Items.Contains(ComboGnt.Text) = True And ComboGnt.Text <> ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).NomGnt Then
                ' Proceeds only when the text is one of the list items and differs from the name
                ' already assigned to the column; Index_LstGnt returning -1 also stops it.
                ValeurTEMP = ClsGnt.Index_LstGnt(ComboGnt.Text) : If ValeurTEMP > -1 Then
                    ClsAll.IdGnt_Col(ColCellEC) = ValeurTEMP
                    ClsAll.ACTU_PrsPln(ColCellEC)
                    ' Block cells are updated and saved only when no solution is running and
                    ' PlanTempo is False; otherwise only the column assignment changes.
                    If ClsAll.SolutEnCours = False And ClsAll.PlanTempo = False Then
                        ' Rows 0 to 20 of the column are scanned; a row whose reference has IdLin
                        ' -1 has no block cell and is skipped.
                        For ii = 0 To 20
                            With ClsAll.LLcPln(ColCellEC, ii).RefCll
                                If .IdLin > -1 Then ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ValeurTEMP
                            End With
                        Next
                        ' Only the block referenced by the cell at row LinCellEC is written out.
                        Call ClsBlp.Enreg_Bloc(ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
                    End If
                    '
                    Call FormAll.RefreshAll_ColEnCours() : FormAll.RefreshAll_ModulEnComm()
                    If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
                End If
            End If
        Else
            ' Same steps as the ModAll branch, on ClsYll and ClsByc.
            If ComboGnt.Items.Contains(ComboGnt.Text) = True And ComboGnt.Text <> ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).NomGnt Then
                ValeurTEMP = ClsGnt.Index_LstGnt(ComboGnt.Text) : If ValeurTEMP > -1 Then
                    ClsYll.IdGnt_Col(ColCellEC) = ValeurTEMP
                    ClsYll.ACTU_PrsPln(ColCellEC)
                    If ClsYll.SolutEnCours = False And ClsYll.Plantempo = False Then
                        For ii = 0 To 20
                            With ClsYll.LLcPln(ColCellEC, ii).RefCll
                                If .IdLin > -1 Then ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ValeurTEMP
                            End With
                        Next
                        Call ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
                    End If

                    ' In a cyclic model the same assignment is copied to the column one cycle
                    ' later and one cycle earlier, when that column lies within 0 to ColMaxAll.
                    ' Example: JrsParCyc 7, ColCellEC 10 and ColMaxAll 27 also update columns 17
                    ' and 3; with ColCellEC 3, only column 10 is added.
                    If ModèleCyclique = True Then
                        If ColCellEC + JrsParCyc <= ColMaxAll Then
                            ' These copies take ValeurTEMP, the looked-up index.
                            ClsYll.IdGnt_Col(ColCellEC + JrsParCyc) = ValeurTEMP : Call ClsYll.ACTU_PrsPln(ColCellEC + JrsParCyc)
                            If ClsYll.SolutEnCours = False And ClsYll.Plantempo = False Then
                                For ii = 0 To 20
                                    With ClsYll.LLcPln(ColCellEC + JrsParCyc, ii).RefCll
                                        If .IdLin > -1 Then ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ValeurTEMP
                                    End With
                                Next
                                Call ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).RefCll.IdBlc)
                            End If
                        End If
                        If ColCellEC - JrsParCyc >= 0 Then
                            ClsYll.IdGnt_Col(ColCellEC - JrsParCyc) = ValeurTEMP : Call ClsYll.ACTU_PrsPln(ColCellEC - JrsParCyc)
                            If ClsYll.SolutEnCours = False And ClsYll.Plantempo = False Then
                                For ii = 0 To 20
                                    With ClsYll.LLcPln(ColCellEC - JrsParCyc, ii).RefCll
                                        If .IdLin > -1 Then ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ValeurTEMP
                                    End With
                                Next
                                Call ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).RefCll.IdBlc)
                            End If
                        End If
                    End If
                    ' FormYll and FormLLy are refreshed once, after all touched columns are
                    ' updated.
                    Call FormYll.RefreshAll_ColEnCours() : FormYll.RefreshAll_ModulEnComm()
                    If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
                End If
            End If
        End If
' Both the guard jump and the normal path end here, so the form closes in every case.
FinPrest:
        Call Close()
    End Sub

    Private Sub BttnProlongOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnProlongOk.Click
        ' Runs the manual prolongation in Form_AIN, then closes.
        Call Form_AIN.Prolonger_Planif()  ' Modification ou prolongment manuel
        Call Close()
    End Sub

    Private Sub TitrSurpluDefit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitrSurpluDefit.Click

    End Sub

    Private Sub LblReqSB2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_MaxPourSem.Click

    End Sub

    Private Sub LblReqSB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lbl_MinPourSem.Click

    End Sub

    Private Sub TitrHeurEffect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitrHeurEffect.Click

    End Sub

    Private Sub LblDeficit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblDeficit.Click

    End Sub

    Private Sub LblSurPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSurPlus.Click

    End Sub

    Private Sub LblMinTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblMinTot.Click

    End Sub

    Private Sub LblMaxTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblMaxTot.Click

    End Sub

    Private Sub TitrTotaux_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitrTotaux.Click

    End Sub

    Private Sub TitrMinReq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitrMinReq.Click

    End Sub

    Private Sub TitrMaxTol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitrMaxTol.Click

    End Sub

    ''' <summary>
    ''' Applies the hours and minutes spinners as a total in minutes; ParEnCours 16 or 17 chooses
    ''' the target. Example: 7 hours and 30 minutes give 7 * 60 + 30 = 450.
    ''' </summary>
    Private Sub Actualisation_Objectifs()
        If SaisieActive = False Then Exit Sub
        '
        If ParEnCours = 16 Then If FormDgt IsNot Nothing Then Call FormDgt.MAJ_CptObj((UpDoHrBasObj.Value * 60) + UpDoMnBasObj.Value)
        ' For 17, the total is stored in MnsDurLeg and the records are updated. Each line from 0
        ' to LiDAllMax - 1, or LiDYllMax - 1 depending on ModAll, is then recounted before the
        ' open forms are redrawn.
        If ParEnCours = 17 Then : My.Settings.MnsDurLeg = (UpDoHrBasObj.Value * 60) + UpDoMnBasObj.Value : Call ClsDgt.MajObj_FiDgt()
            If ModAll = True Then
                For x = 0 To LiDAllMax - 1 : Call ClsAll.CptVisOtt_EstCompOtt(x) : Next
                If FormATT IsNot Nothing Then Call FormATT.AllShow()
                If FormANT IsNot Nothing Then Call FormANT.AllRefresh()
            Else
                For x = 0 To LiDYllMax - 1 : Call ClsYll.CptVisOtt_EstCompOtt(x) : Next
                If FormYTT IsNot Nothing Then Call FormYTT.AllShow()
                If FormYNT IsNot Nothing Then Call FormYNT.AllRefresh()
            End If
            ' Shows the current record again so FormDgt reflects the new objective.
            If FormDgt IsNot Nothing Then Call FormDgt.Montrer_Fiche(ClsDgt.Id_Dgt)
        End If
    End Sub
End Class
