' Handles the user's actions on a settings form: palette colours for form and control elements,
' the backup folder, swapping two rows, the admin code, the language, model import, the user name
' list, chart paging, the cycle length and the start hour. Most handlers do nothing unless
' SaisieActive is True, and several set it False around their own writes to controls so that those
' writes do not start handlers again. Each colour handler opens a palette on Form_AIN, stops when
' PaletteOk is False, and otherwise writes ChoiCoul into a MonThème entry. The entry is picked by
' CoulForB with ControlNameSelected or by the button. Handlers that change data refresh each open
' companion form after testing it for Nothing, then persist through Klsvac.Enreg_TouVa,
' QlsClr.Enreg_EltClr or My.Settings. ModAll picks between two parallel sets: KlsAll with the
' MorfAll forms, or KlsYll with the MorfYll forms.
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing while ParEnCours is 20. A cancelled palette leaves the theme untouched. A
    ''' ControlNameSelected that matches no Case changes no entry.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click

        If ParEnCours <> 20 Then

            Form_AIN.OpenDialogPAL1()
            If Not Form_AIN.PaletteOk Then Exit Sub
            ' CoulForB True writes the B-prefixed entries and False writes the F-prefixed ones.
            ' "Form_Panels" is set by the two panel MouseDown handlers and maps to the Par3Panels
            ' entries.
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_PAR1"
                        MonThème.BCoulFormPar1.Init(ChoiCoul)
                    Case "Form_PAR2"
                        MonThème.BCoulFormPar2.Init(ChoiCoul)
                    Case "Form_PAR3"
                        MonThème.BCoulFormPar3.Init(ChoiCoul)
                    Case "Form_PAR4"
                        MonThème.BCoulFormPar4.Init(ChoiCoul)
                    Case "Form_Panels"
                        MonThème.BCoulFormPar3Panels.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_PAR1"
                        MonThème.FCoulFormPar1.Init(ChoiCoul)
                    Case "Form_PAR2"
                        MonThème.FCoulFormPar2.Init(ChoiCoul)
                    Case "Form_PAR3"
                        MonThème.FCoulFormPar3.Init(ChoiCoul)
                    Case "Form_PAR4"
                        MonThème.FCoulFormPar4.Init(ChoiCoul)
                    Case "Form_Panels"
                        MonThème.FCoulFormPar3Panels.Init(ChoiCoul)
                End Select
            End If

            ' MAJ_Thème is skipped when no control name is selected; in that case neither Select
            ' matched anything.
            If ControlNameSelected <> "" Then MAJ_Thème()

        End If
    End Sub

    ''' <summary>
    ''' Same steps as PAL1_TSMI_Click but opens the second palette dialog, so a new target must be
    ''' added to both handlers.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click

        If ParEnCours <> 20 Then
            Form_AIN.OpenDialogPAL2()
            If Not Form_AIN.PaletteOk Then Exit Sub
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_PAR1"
                        MonThème.BCoulFormPar1.Init(ChoiCoul)
                    Case "Form_PAR2"
                        MonThème.BCoulFormPar2.Init(ChoiCoul)
                    Case "Form_PAR3"
                        MonThème.BCoulFormPar3.Init(ChoiCoul)
                    Case "Form_PAR4"
                        MonThème.BCoulFormPar4.Init(ChoiCoul)
                    Case "Form_Panels"
                        MonThème.BCoulFormPar3Panels.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_PAR1"
                        MonThème.FCoulFormPar1.Init(ChoiCoul)
                    Case "Form_PAR2"
                        MonThème.FCoulFormPar2.Init(ChoiCoul)
                    Case "Form_PAR3"
                        MonThème.FCoulFormPar3.Init(ChoiCoul)
                    Case "Form_PAR4"
                        MonThème.FCoulFormPar4.Init(ChoiCoul)
                    Case "Form_Panels"
                        MonThème.FCoulFormPar3Panels.Init(ChoiCoul)
                End Select
            End If

            If ControlNameSelected <> "" Then MAJ_Thème()

        End If
    End Sub

    ''' <summary>
    ''' Pressing the mouse on either panel makes the panel entries the target of the next palette
    ''' choice.
    ''' </summary>
    Private Sub PanelFrom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelFrom.MouseDown
        ControlNameSelected = "Form_Panels"
    End Sub


    Private Sub PanelImport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelImport.MouseDown
        ControlNameSelected = "Form_Panels"
    End Sub

    Private Sub BttnReplanMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnRepChange.Click
        Dim ChoixRep As New System.Windows.Forms.FolderBrowserDialog
        ' The folder browser opens on the current backup folder. A cancelled dialog changes
        ' nothing.
        ChoixRep.SelectedPath = Rep_RePlanBackUp.Trim(" "c)
        If ChoixRep.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' A backslash is added to the stored path so the session folder can be built by plain
            ' concatenation: "D:\Save" with session "S1" gives "D:\Save\S1\".
            My.Settings.RepBackUp = ChoixRep.SelectedPath.Trim(" "c) & "\"
            Me.TextReplan.Text = My.Settings.RepBackUp.Trim(" "c)
            Rep_RePlanBackUp = My.Settings.RepBackUp.Trim(" "c)
            RepDeSessionBackUp = Rep_RePlanBackUp & NomSessEnCours & "\"
        End If
    End Sub

    ''' <summary>
    ''' Swaps the rows chosen in ComboDgt1 and ComboDgt2 in the active data set. Nothing happens
    ''' when the set has no rows or when both combos show the same index.
    ''' </summary>
    Private Sub BttnPermut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnPermut.Click

        ' Actu is True when the current cell's row is one of the two swapped rows. Later it
        ' decides whether the MorfLLa or MorfLLy view is refreshed.
        Dim Actu As Boolean = LinCellEC = Me.ComboDgt1.SelectedIndex Or LinCellEC = Me.ComboDgt2.SelectedIndex

        If ModAll Then
            If LiDAllMax > 0 Then

                If ComboDgt1.SelectedIndex <> ComboDgt2.SelectedIndex Then

                    ' With RadioPermutSurCyc checked, the swap covers the whole column range.
                    ' Otherwise it covers only PremKoall to DernKoall, and Actu also needs the
                    ' current column to lie in that range.
                    If Me.RadioPermutSurCyc.Checked Then
                        KlsAll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, 0, ColMaxAll)
                    Else
                        KlsAll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, PremKoall, DernKoall)
                        Actu = Actu And ColCellEC >= PremKoall And ColCellEC <= DernKoall
                    End If

                    ' Every open view of the All set is redrawn; each reference is tested because
                    ' a closed form is Nothing.
                    If MorfAll IsNot Nothing Then MorfAll.AllRefresh(0, ColMaxAll, False)

                    If MorfAnt IsNot Nothing Then MorfAnt.AllRefresh()
                    If MorfAtt IsNot Nothing Then MorfAtt.AllRefresh()
                    If MorfLLa IsNot Nothing Then If Actu Then MorfLLa.Rafraichir()
                    If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()

                    If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir()
                    If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()

                    If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)

                    ' Reminds the user to save before PLANSUSPEND(True) is called on Form_AIN.
                    MonDial_Ok(Permutation_effectuée_Txt & "  👍", "   •  " & Pensez_à_enregistrer_Txt & OuBien_Txt & "   •  " & FormALL_Plantempo_Txt, Form_AIN_SuppriMess_Txt & vbCrLf & vbCrLf & _
                                Menu_Txt & Form_AIN_MenuOptions_txt & "  ⌲  " & Form_AIN_MessAtt_Txt, Ico_EnregistrAll)

                    Form_AIN.PLANSUSPEND(True)

                End If
            End If
        Else
            ' Mirrors the All branch with one difference in the full-cycle range: KlsYll uses
            ' PreColOtt to DerColOtt where KlsAll starts at 0. No statistics form is refreshed in
            ' this branch.
            If LiDYllMax > 0 Then
                If ComboDgt1.SelectedIndex <> ComboDgt2.SelectedIndex Then

                    If Me.RadioPermutSurCyc.Checked Then
                        KlsYll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, KlsYll.PreColOtt, KlsYll.DerColOtt)
                    Else
                        KlsYll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, PremKoyll, DernKoyll)
                        Actu = Actu And ColCellEC >= PremKoyll And ColCellEC <= DernKoyll
                    End If

                    If MorfYll IsNot Nothing Then MorfYll.AllRefresh(0, ColMaxYll, False)
                    If MorfYnt IsNot Nothing Then MorfYnt.AllRefresh()
                    If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
                    If MorfLLy IsNot Nothing Then If Actu Then MorfLLy.Rafraichir()

                    If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()

                    If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir()

                    If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()

                    MonDial_Ok(Permutation_effectuée_Txt & "  👍", "   •  " & Pensez_à_enregistrer_Txt & OuBien_Txt & "   •  " & FormALL_Plantempo_Txt, Form_AIN_SuppriMess_Txt & vbCrLf & vbCrLf & _
                                Menu_Txt & Form_AIN_MenuOptions_txt & "  ⌲  " & Form_AIN_MessAtt_Txt, Ico_EnregistrYll)

                    Form_AIN.PLANSUSPEND(True)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Both code boxes must match after trimming spaces. The old admin code is always removed
    ''' first, and a new code with its secret question is added only when the text is non-empty.
    ''' Matching empty boxes therefore clear the code and show a notice. A mismatch keeps the form
    ''' open.
    ''' </summary>
    Private Sub BttnMdpOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnMdpOk.Click

        If TextMdp1.Text.Trim(" "c) = TextMdp2.Text.Trim(" "c) Then
            Klsvac.LstVak(0).SupprimCodAdmin()
            If TextMdp1.Text.Trim(" "c) <> "" Then
                Klsvac.LstVak(0).AjouterAff(TextQuestSecret.Text.Trim(" "c), TextMdp1.Text.Trim(" "c))
            Else
                MonDial_Ok("", _
                           Il_ny_aura_pas_de_code_Txt, _
                           "", _
                           Ico_Information)

            End If
            Klsvac.Enreg_TouVa()

            ' After saving, the user-mode menu item is enabled only when a non-blank admin code
            ' remains.
            Form_AIN.TSMI_ModeUtil.Enabled = Not String.IsNullOrWhiteSpace(Klsvac.LstVak(0).CodAdmin.Trim(" "c))

            Me.Close()
        Else

            MonDial_Ok("", _
                           Les_codes_diffèrent_Txt, _
                           "", _
                           Ico_Interdiction)
        End If

    End Sub


    ''' <summary>
    ''' Refused while a task is running on either data set. Otherwise it stores the choice, calls
    ''' SelectLang and re-texts every open form.
    ''' </summary>
    Private Sub ComboLangue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboLangue.SelectedIndexChanged
        If SaisieActive Then

            If KlsAll.TachEnCours Or KlsYll.TachEnCours Then

                MonDial_Ok("", _
                            FormALL_Veuillez_Attendre_la_fin_Txt, _
                            "", _
                            Ico_Finger)

            Else

                ' The index is written to the settings before SelectLang and the IniLang calls.
                My.Settings.ChoixLangue = Me.ComboLangue.SelectedIndex
                SelectLang()
                If FormABO IsNot Nothing Then FormABO.ActuTextAbout()
                If FormAID IsNot Nothing Then FormAID.Rafraichir_Index()
                Form_AIN.IniLang()
                Form_AIN.IniLang_ChangePériode()
                If MorfAll IsNot Nothing Then MorfAll.IniLang()
                If MorfYll IsNot Nothing Then MorfYll.IniLang()
                If MorfAnt IsNot Nothing Then MorfAnt.IniLang()
                If MorfAtt IsNot Nothing Then MorfAtt.IniLang()
                If MorfYnt IsNot Nothing Then MorfYnt.IniLang()
                If MorfYtt IsNot Nothing Then MorfYtt.IniLang()

                If MorfCop IsNot Nothing Then
                    MorfCop.IniLang() : MorfCop.construire() : TailleMorf_ProCop() : IniLang_MorfproCop()
                End If

                If FormIMP IsNot Nothing Then FormIMP.Construire(4)

                If FormMES IsNot Nothing Then FormMES.Construire() : FormMES.Dimensionner()

                ' MorfVac is rebuilt only when visible. It is closed, reopened through
                ' Ouvrir_MorfVac(1) and shown again, with RecalFormVac, RecalFormGnt and
                ' PosiProCop set before it appears.
                If MorfVac IsNot Nothing Then
                    If MorfVac.Visible Then
                        MorfVac.Close()
                        Form_AIN.Ouvrir_MorfVac(1)
                        RecalFormVac = True
                        RecalFormGnt = True
                        PosiProCop = False
                        MorfVac.Visible = True
                    End If
                End If

                ' MorfDgt is rebuilt whether or not it is visible: it is closed, set to Nothing
                ' and reopened on Klsdgt.Id_Dgt.
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Close()
                    MorfDgt = Nothing
                    Form_AIN.Ouvrir_MorfDgt(Klsdgt.Id_Dgt)
                End If

                If MorfGnt IsNot Nothing Then MorfGnt.IniLang() : MorfGnt.Montrer_Fiche(0)

                If MorfLLa IsNot Nothing Then MorfLLa.Construire() : MorfLLa.Rafraichir()
                If MorfLLy IsNot Nothing Then MorfLLy.Construire() : MorfLLy.Rafraichir()

                If MorfPar IsNot Nothing Then MorfPar.Rafraichir(-1)

                If MorfDAS IsNot Nothing Then MorfDAS.IniLang() : MorfDAS.Rafraichir_AllLblAPourv()
                If MorfDYS IsNot Nothing Then MorfDYS.IniLang() : MorfDYS.Rafraichir_AllLblAPourv()
                If MorfQAS IsNot Nothing Then MorfQAS.IniLang()
                If MorfQYS IsNot Nothing Then MorfQYS.IniLang()
                If MorfRAS IsNot Nothing Then MorfRAS.IniLang()
                If MorfRYS IsNot Nothing Then MorfRYS.IniLang()

                Form_AIN.INITALL_BullAides()

                ' Focus returns to the language combo after the other forms have been closed and
                ' reopened.
                ComboLangue.Focus()

                ' PosiMorf runs when any of the three rebuilt forms exists.
                If MorfDgt IsNot Nothing Or MorfGnt IsNot Nothing Or MorfVac IsNot Nothing Then PosiMorf()

            End If
        End If
    End Sub

    Private Sub BttnCorrespondOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnCorrespondOk.Click
        Me.Close()
    End Sub

    Private Sub BttnModelOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnModelOk.Click

        ' ChoixModel comes from ComboModel; the import runs only after the user confirms.
        If MonDial_OkCancel(IMPORT_EXEMPLE_Txt, _
                                    Veuillez_confirmer_Txt, _
                                    "", _
                                    Ico_ImporSes) Then

            Form_AIN.ModelMORFImport(ChoixModel)

        End If
    End Sub

    Private Sub ComboModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboModel.SelectedIndexChanged
        If SaisieActive Then
            ' Choosing a model only stores its index and previews it; the import happens in
            ' BttnModelOk_Click.
            ChoixModel = Me.ComboModel.SelectedIndex
            Apercevoir_Modèle(False)
        End If
    End Sub

    Private Sub BttnGntPréc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnGntPréc.Click
        ' No_Gnt cycles through PremKren to DernKren - 1. With PremKren 8 and DernKren 18,
        ' stepping back from 8 gives 7, which wraps to 17.
        No_Gnt -= 1 : If No_Gnt < PremKren Then No_Gnt = DernKren - 1
        Rafraichir_ChartHrs(No_Gnt)
    End Sub

    Private Sub BttnGntSuiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnGntSuiv.Click
        ' Stepping forward from 17 gives 18, which is not below DernKren, so it wraps to 8.
        No_Gnt += 1 : If No_Gnt >= DernKren Then No_Gnt = PremKren
        Rafraichir_ChartHrs(No_Gnt)
    End Sub

    Private Sub ComboUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboUser.TextChanged

        If SaisieActive Then
            Dim TextAdimens As String = Me.ComboUser.Text.Trim(" "c)

            ' The name is limited to 20 characters, and the same limit is used in
            ' BttnAjoutUser_Click. The text in the box is not shortened; selection moves to
            ' position 20.
            If TextAdimens.Length > 20 Then
                TextAdimens = TextAdimens.Substring(0, 20)
                Me.ComboUser.Select(20, 1)
            End If

            ' The button label shows whether a click will delete an existing name or add a new
            ' one.
            If Klsvac.LstVak(0).NomUtilExist(TextAdimens) Then
                BttnAjoutUser.Text = COMForm_BttnSuppr_Txt
            Else
                BttnAjoutUser.Text = COMForm_BttnAjout_Txt
            End If

        End If

    End Sub
    ''' <summary>
    ''' Toggles the typed name: an existing name is removed, and otherwise it is added with an empty
    ''' second argument. The list is then saved and the combo reloaded.
    ''' </summary>
    Private Sub BttnAjoutUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnAjoutUser.Click
        If Not String.IsNullOrWhiteSpace(Me.ComboUser.Text) Then
            Dim NomUtil As String = Me.ComboUser.Text.Trim(" "c)
            ' Same 20-character cut as the TextChanged handler, so the existence test matches the
            ' label the user saw.
            If NomUtil.Length > 20 Then NomUtil = NomUtil.Substring(0, 20)

            If Klsvac.LstVak(0).NomUtilExist(NomUtil) Then
                Klsvac.LstVak(0).SupprimNomUtil(NomUtil)
            Else
                Klsvac.LstVak(0).AjouterNomUtil(NomUtil, "")
            End If
            Klsvac.Enreg_TouVa()
            Rafraichir_ComboUser()
        End If
    End Sub
    Private Sub CheckUtil_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUtil.CheckedChanged
        If SaisieActive Then
            Klsvac.InitUtil(Klsvac.LstVak(0), CheckUtil.Checked)
        End If
    End Sub

    Private Sub BttnControl_Compt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Compt.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' The control colour changes only when CoulForB is True. The theme is still stored and
        ' saved either way, unless the palette was cancelled.
        If CoulForB Then MonThème.BCoulControl_Compt.Init(ChoiCoul)
        ' MonThème is copied back into the slot Id_Thème of QlsClr.lstClr before saving, so the
        ' list and the current theme agree.
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Rafraichir_CoulContrôl()

        ' Only the row buttons of the active data set are recoloured.
        If ModAll Then
            If MorfAll IsNot Nothing Then MorfAll.ColorAll_BttnLLc()
        Else
            If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnLLc()
        End If
        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()
    End Sub

    ''' <summary>
    ''' Same sequence as BttnControl_Compt_Click, applied to the BCoulControl_Regle entry.
    ''' </summary>
    Private Sub BttnControl_Regle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Regle.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then MonThème.BCoulControl_Regle.Init(ChoiCoul)
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Rafraichir_CoulContrôl()

        If ModAll Then
            If MorfAll IsNot Nothing Then MorfAll.ColorAll_BttnLLc()
        Else
            If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnLLc()
        End If
        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()

    End Sub

    ''' <summary>
    ''' Same sequence as BttnControl_Compt_Click, applied to the BCoulControl_Attri entry.
    ''' </summary>
    Private Sub BttnControl_Attrib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnControl_Attrib.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then MonThème.BCoulControl_Attri.Init(ChoiCoul)
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Rafraichir_CoulContrôl()

        If ModAll Then
            If MorfAll IsNot Nothing Then MorfAll.ColorAll_BttnLLc()
        Else
            If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnLLc()
        End If

        If FormMES IsNot Nothing Then FormMES.Colorer_BttnControl()

    End Sub

    Private Sub CheckSaufExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSaufExt.CheckedChanged

        If SaisieActive Then
            ' The flag is set on KlsAll whatever the value of ModAll.
            KlsAll.PermutSaufExt = CheckSaufExt.Checked
        End If
    End Sub
    Private Sub CheckSaufInd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSaufInd.CheckedChanged

        If SaisieActive Then
            KlsAll.PermutSaufInd = CheckSaufInd.Checked
        End If
    End Sub

    ''' <summary>
    ''' Assigns the entry chosen in ComboGnt to the current column. Nothing changes when the text is
    ''' not in the list or already names the column's entry. The form closes in every case, even
    ''' when SaisieActive is False.
    ''' </summary>
    Private Sub BttnPrestOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnPrestOk.Click
        If SaisieActive Then
            Dim IdTemp As Integer
            If ModAll Then

                If ComboGnt.Items.Contains(ComboGnt.Text) And ComboGnt.Text <> Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).NomGnt Then

                    ' An index of -1 from Index_LstGnt stops the update.
                    IdTemp = Klsgnt.Index_LstGnt(ComboGnt.Text)

                    If IdTemp > -1 Then
                        KlsAll.IdGnt_Col(ColCellEC) = IdTemp

                        KlsAll.ACTU_PrsPln(ColCellEC)

                        ' Block cells are updated only when no solution run or temporary plan is
                        ' active. Each of rows 0 to 20 in the column that refers to a cell (IdLin
                        ' > -1) gets the new RanGnt. Only the block of the current row LinCellEC
                        ' is saved.
                        If Not KlsAll.SolutEnCours And Not KlsAll.Plantempo Then
                            For L = 0 To 20
                                With KlsAll.LLcPln(ColCellEC, L).RefCll
                                    If .IdLin > -1 Then
                                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = IdTemp
                                    End If
                                End With
                            Next
                            KlsBlq.Enreg_Bloc(KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
                        End If

                        ' Redraws the current column and the module in progress.
                        MorfAll.RefreshAll_ColEnCours() : MorfAll.RefreshAll_ModulEnComm()

                        If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()

                    End If
                End If

            Else
                ' Mirror of the All branch, working on KlsYll, KlsByk and MorfYll.
                If ComboGnt.Items.Contains(ComboGnt.Text) And ComboGnt.Text <> Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).NomGnt Then


                    IdTemp = Klsgnt.Index_LstGnt(ComboGnt.Text)

                    If IdTemp > -1 Then

                        KlsYll.IdGnt_Col(ColCellEC) = IdTemp

                        KlsYll.ACTU_PrsPln(ColCellEC)

                        If Not KlsYll.SolutEnCours And Not KlsYll.Plantempo Then
                            For L = 0 To 20
                                With KlsYll.LLcPln(ColCellEC, L).RefCll
                                    If .IdLin > -1 Then
                                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = IdTemp
                                    End If
                                End With
                            Next
                            KlsByk.Enreg_Bloc(KlsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
                        End If

                        MorfYll.RefreshAll_ColEnCours() : MorfYll.RefreshAll_ModulEnComm()

                        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()

                    End If
                End If
            End If
        End If

        Me.Close()
    End Sub
    Private Sub BttnCombOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' BttnRad1 sets MainBase False. Any other choice sets MainBase True and picks monthly (length
    ''' 4), 4 weeks or 13 weeks. ActuOk and Actu record whether the cycle kind or length differs
    ''' from the current one.
    ''' </summary>
    Private Sub BttnLongDuCycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnLongDuCycle.Click

        Dim Actu As Boolean = False
        Dim ActuOk As Boolean = False

        If BttnRad1.Checked Then
            ' ActuOk is True when CycleHebdo equals the newly stored MainBase value.
            My.Settings.MainBase = False : ActuOk = CycleHebdo = My.Settings.MainBase
        Else
            My.Settings.MainBase = True
            ActuOk = CycleHebdo = My.Settings.MainBase

            If BttnRad2.Checked Then
                Actu = Not CycleMensuel : My.Settings.CycleMens = True : My.Settings.LongDuCycle = 4
            Else
                My.Settings.CycleMens = False
                If BttnRad3.Checked Then
                    ' With SemParCyc 13 and a non-monthly cycle, choosing four weeks gives Actu =
                    ' False Or Not (13 = 4), which is True.
                    Actu = CycleMensuel Or Not SemParCyc = 4 : My.Settings.LongDuCycle = 4
                Else
                    Actu = CycleMensuel Or Not SemParCyc = 13 : My.Settings.LongDuCycle = 13
                End If
            End If
        End If

        If ActuOk Or Actu Then
            ' If the new length equals SemParCyc, ActuOk is False and the session name is not "¹",
            ' a restart is requested. Otherwise SinceLastSess is cleared and the change waits for
            ' the next session.
            If My.Settings.LongDuCycle = SemParCyc And Not ActuOk And NomSessEnCours <> "¹" Then
                Form_AIN.Redémarrage_Requis()
            Else

                My.Settings.SinceLastSess = False
                Form_AIN.TSMI_LastSess.Checked = My.Settings.SinceLastSess

                MonDial_Ok("", _
                    Changement_pour_prochaine_session_Txt, _
                    "", _
                    Ico_Information)
            End If
        End If
        ' The last-session menu item stays enabled only when nothing changed.
        Form_AIN.TSMI_LastSess.Enabled = Not Actu And Not ActuOk

        Me.Close()
    End Sub

    Private Sub UpDoPremKren_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoHrDebAM.ValueChanged
        If SaisieActive Then
            ' The start hour is capped at 15 when the PM start minutes are above 0. SaisieActive
            ' is dropped during the write so this handler does not run again.
            If UpDoHrDebAM.Value > 15 And UpDoMnDebPM.Value > 0 Then
                SaisieActive = False : UpDoHrDebAM.Value = 15 : SaisieActive = True
            End If

            My_Settings_PremCren = CInt(UpDoHrDebAM.Value)


            ' The end hour is pushed up to keep at least AmplitudHoraireMin hours: with start 14
            ' and a minimum of 3, an end below 17 becomes 17.
            If My_Settings_DernCren < My_Settings_PremCren + AmplitudHoraireMin Then

                SaisieActive = False : My_Settings_DernCren = My_Settings_PremCren + AmplitudHoraireMin : UpDoHrFinPM.Value = My_Settings_DernCren : SaisieActive = True

            End If
            ' The layout is resized only when the presence of a morning (start before 12) or an
            ' afternoon (end after 13) changes.
            If OldMatinOk <> (My_Settings_PremCren < 12) Or OldAprèmOk <> (My_Settings_DernCren > 13) Then Dimension_AmplitudHoraire()

            ' A start at 12 copies the PM start minutes into the AM minutes, its label and Klsgnt
            ' slot 0.
            If My_Settings_PremCren = 12 Then
                SaisieActive = False : UpDoMnDebAM.Value = UpDoMnDebPM.Value : SaisieActive = True

                LblMnFinAM.Text = ": " & UpDoMnDebAM.Value.ToString
                Klsgnt.InitMinutPrim(0, CInt(UpDoMnDebAM.Value))
            End If

            ' Both hours are stored on the first LstVak entry and saved, even when only the start
            ' changed.
            Klsvac.LstVak(0).InitPremCren(My_Settings_PremCren)
            Klsvac.LstVak(0).InitDernCren(My_Settings_DernCren)
            Klsvac.Enreg_TouVa()

        End If
    End Sub

End Class
