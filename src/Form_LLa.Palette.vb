' Lets the user recolour parts of this form's theme and opens the vacation and guard detail forms.
' Mouse-down on the two panels records a target name in ControlNameSelected. After either palette
' dialog confirms, the value in ChoiCoul is written into a background (B-prefixed) or foreground
' (F-prefixed) entry of MonThème, chosen by CoulForB and that name, and MAJ_Thème is then called.
' The two buttons create or reuse an MDI child form, show the record whose index matches the
' button or combo text, and set the RecalForm flags before calling PosiForm.
Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the first palette; nothing is written unless the dialog reports PaletteOk.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' A cancelled dialog leaves the theme and the selected control name unchanged.
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' CoulForB picks the background table; otherwise the foreground table below is used with
        ' the same control names.
        If CoulForB Then
            ' Several names share one entry: "Polyvac" and "Forced" both write
            ' BCoulFormAllBttnForced, and "WE" and "PanelHebdo" both write BCoulFormAllLblOTT, so
            ' recolouring one also recolours the other.
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.BCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "WE"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case "Polyvac"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.BCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.BCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.BCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.BCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.BCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Pass"
                    MonThème.BCoulFormAllBttnPass.Init(ChoiCoul)
                Case "Externe"
                    MonThème.BCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "FormAll"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.BCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "AnnexPos"
                    MonThème.BCoulLLcAnnexePos.Init(ChoiCoul)
                Case "AnnexNeg"
                    MonThème.BCoulLLcAnnexeNeg.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelHebdo"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case "PanelCons"
                    MonThème.BCoulFormLLaPanelCons.Init(ChoiCoul)
            End Select
        Else
            ' This table has no "Polyvac" case, and "AnnexPos" and "AnnexNeg" both write the
            ' single FCoulLLcAnnexe entry, unlike their separate background entries.
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.FCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "WE"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.FCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.FCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.FCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.FCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.FCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Pass"
                    MonThème.FCoulFormAllBttnPass.Init(ChoiCoul)
                Case "Externe"
                    MonThème.FCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.FCoulFormAllBttnForced.Init(ChoiCoul)
                Case "FormAll"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.FCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "AnnexPos"
                    MonThème.FCoulLLcAnnexe.Init(ChoiCoul)
                Case "AnnexNeg"
                    MonThème.FCoulLLcAnnexe.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelHebdo"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case "PanelCons"
                    MonThème.FCoulFormLLaPanelCons.Init(ChoiCoul)
            End Select
        End If


        ' An unknown name matches no case, so nothing is written, yet MAJ_Thème still runs; it is
        ' skipped only when no control name has been recorded.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same as the first palette handler except for the dialog it opens; the two name-to-entry
    ''' tables are duplicated, so a change to one must be repeated in the other.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.BCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "WE"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case "Polyvac"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.BCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.BCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.BCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.BCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.BCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Pass"
                    MonThème.BCoulFormAllBttnPass.Init(ChoiCoul)
                Case "Externe"
                    MonThème.BCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "FormAll"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.BCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "AnnexPos"
                    MonThème.BCoulLLcAnnexePos.Init(ChoiCoul)
                Case "AnnexNeg"
                    MonThème.BCoulLLcAnnexeNeg.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelHebdo"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case "PanelCons"
                    MonThème.BCoulFormLLaPanelCons.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.FCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "WE"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.FCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.FCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.FCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.FCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.FCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Pass"
                    MonThème.FCoulFormAllBttnPass.Init(ChoiCoul)
                Case "Externe"
                    MonThème.FCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.FCoulFormAllBttnForced.Init(ChoiCoul)
                Case "FormAll"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.FCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "AnnexPos"
                    MonThème.FCoulLLcAnnexe.Init(ChoiCoul)
                Case "AnnexNeg"
                    MonThème.FCoulLLcAnnexe.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelHebdo"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case "PanelCons"
                    MonThème.FCoulFormLLaPanelCons.Init(ChoiCoul)
            End Select
        End If



        ' MAJ_Thème is called after the table write so that it reads the newly set colour.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

#Region "Click Bouton Vacation"
    ''' <summary>
    ''' Opens the vacation form on the entry named by the button's caption.
    ''' </summary>
    Private Sub BttnVac_Click(sender As Object, e As EventArgs) Handles BttnVac.Click

        ' Only an index above 0 opens the form; if Index_LstVac returns 0, the click only clears
        ' the flags.
        Dim IndexVac As Integer

        'Initialise le lanceur de Form_Vac
        IndexVac = ClsVac.Index_LstVac(BttnVac.Text)

        ' All three flags are cleared so that, when PosiForm runs, only the flag of the form shown
        ' by this click is set.
        RecalFormVac = False
        RecalFormDgt = False
        RecalFormGnt = False

        'Envoi le N° de la vacation si un choix vraiment possible
        If IndexVac > 0 Then
            'Invoque la form si elle n'existe pas
            If FormVac Is Nothing Then
                ' The form is created once and kept in FormVac; later clicks reuse the same
                ' instance.
                FormVac = New Form_VAC
                ' Made an MDI child of FormParent, and kept invisible until Montrer_Fiche has been
                ' given the index.
                FormVac.MdiParent = FormParent
                FormVac.Visible = False
                RecalFormVac = True
            End If

            'Montre la fiche
            FormVac.Montrer_Fiche(IndexVac)
            ' Set again after the creation branch, so the flag is true whether the form is new or
            ' reused.
            RecalFormVac = True
            ' PosiForm runs after Montrer_Fiche, so it sees the flag set above.
            PosiForm()
            FormVac.Focus()

        End If

    End Sub
#End Region

#Region "Click Bouton Gardien"
    ''' <summary>
    ''' Opens the guard form on the entry whose text is selected in ComboGnt.
    ''' </summary>
    Private Sub BttnAPourv_Click(sender As Object, e As EventArgs) Handles BttnAPourv.Click
        Dim IndexGnt As Integer


        ' The guard lookup uses the combo text, not the button caption.
        IndexGnt = ClsGnt.Index_LstGnt(ComboGnt.Text)

        RecalFormVac = False
        RecalFormDgt = False
        RecalFormGnt = False

        ' Unlike the vacation button, index 0 counts here: any result of 0 or above opens the
        ' form, and a negative result only clears the flags.
        If IndexGnt > -1 Then

            'Invoque la form si elle nexiste pas
            If FormGnt Is Nothing Then
                ' Created lazily like FormVac and reused on later clicks.
                FormGnt = New Form_GNT
                FormGnt.MdiParent = FormParent
                FormGnt.Visible = False
                RecalFormGnt = True
            End If

            'Montre la fiche
            FormGnt.Montrer_Fiche(IndexGnt)
            ' Set even when the form already existed, so PosiForm always sees the guard form
            ' flagged.
            RecalFormGnt = True
            PosiForm()
            FormGnt.Focus()

        End If

    End Sub

#End Region

#Region "PanelMouseDown"
    Private Sub PanelCons_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelCons.MouseDown
        ' The next confirmed palette choice writes to the PanelCons entries (BCoulFormLLaPanelCons
        ' or FCoulFormLLaPanelCons).
        ControlNameSelected = "PanelCons"
    End Sub
    Private Sub PanelHebdo_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelHebdo.MouseDown
        ' "PanelHebdo" maps to the same LblOTT entries as "WE", so a colour picked here also
        ' changes that label style.
        ControlNameSelected = "PanelHebdo"
    End Sub
#End Region
End Class
