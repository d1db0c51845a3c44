' Lets the user recolour parts of this form from a palette menu, then pushes the new colours out
' to this form and to the companion forms that are open. PAL1_TSMI_Click opens the palette dialog.
' Depending on OBase.CoulForB, it writes OBase.ChoiCoul into a back or fore entry of
' OBase.MonThème. The entry is chosen by ControlNameSelected and, for some controls, by current
' state: vacancies left, solution count or the J/N toggles. It then calls MAJ_Thème, which copies
' the edited theme into OBase.QlsClr, saves it, refreshes this form's palettes and repaints only
' what is tied to the selected name. ControlNameSelected is shared state: it must be set before
' the menu click, and MAJ_Thème clears it at the end.
Partial Public Class Morf_ANT
    Inherits Form

#Region "Déclaration des variables"

#End Region


#Region "Listeners"

    ''' <summary>
    ''' MAJ palette : dès la fin du chgt de couleur via les setting
    ''' </summary>
    Private Sub MAJ_Thème()
        'Mise à jour de la class Cls_clr
        With OBase.QlsClr
            ' Puts the edited theme into the list slot at the current theme index before it is
            ' saved, so the list and the saved data hold the same colours.
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        ' Saves the edited theme before any repainting below.
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)

        ' Actualisation de la palette de couleur ANT MinHeb
        ColorAll_MinHeb()
        ' Actualisation de la palette de couleur ANT MaxAmplit
        ColorAll_MaxAmplit()
        ' Actualisation de la palette de couleur ANT MaxDeTouVa
        ColorAll_MaxDeTouVa()
        ' Actualisation de la palette de couleur ANT VacConsec
        ColorAll_VacConsec()

        ' Affectation de la couleur en fonction de l'élément choisit
        Select Case ControlNameSelected
            ' Form-wide change: this form, the MorfAll form with its free buttons and labels, and
            ' the optional forms. The optional forms are null-checked because they may not exist.
            ' Bttn_CptJ, Bttn_CptN and Bttn_Shared have no case here, so for them only the four
            ' palette refreshes above and Refresh apply.
            Case "Form_ANT"
                Colorer_Me()
                BBase.MorfAll.Colorer_Me()
                BBase.MorfAll.ColorAll_BttnLLc()
                BBase.MorfAll.ColorAll_LblLLc()
                If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Colorer_Me()
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_Me()
                If OBase.FormIMP IsNot Nothing Then OBase.FormIMP.Colorer_Me()

            Case "Bttn_Che"
                Colorer_Bttn_Che()
            Case "Bttn_Res"
                ' The reset button is repainted through Montrer_BttnReset rather than a Colorer
                ' method.
                Montrer_BttnReset()
            Case "TypCpt"
                ' Reads the same free-button entries that the click handler edits for "TypCpt",
                ' then recolours MorfAll's buttons, which use those entries too.
                With Bttn_TypCpt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End With
                BBase.MorfAll.ColorAll_BttnLLc()
            Case "Bttn_Nom"
                ColorAll_Bttn_Nom()
                ' MorfDgt's Colorer_Renfort is refreshed alongside the name buttons when that form
                ' exists.
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_Renfort()
            Case "Bttn_Pre"
                ColorAll_Bttn_Pre()
            Case "BttnExt"
                Colorer_Bttn_AffichExt()
                BBase.MorfAll.ColorAll_BttnLLc()
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_CheckExterne()
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_LblVAttribExt()
            Case "BttnInd"
                Colorer_Bttn_AfficheCP()
                BBase.MorfAll.ColorAll_BttnLLc()
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir_CheckDDispo()
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_LblVAttribInd()
            Case "EcarDeVis"
                ColorAll_Bttn_EcarDeVis()
                If BBase.MorfAtt IsNot Nothing Then
                    ' Zérotage picks which counters are recoloured. This mirrors the click
                    ' handler's choice between the EcarDeVis and ATTLblCptAtt entries.
                    If BBase.KlsAll.Zérotage Then BBase.MorfAtt.ColorAll_CptVis() Else BBase.MorfAtt.ColorAll_CptAtt()
                End If
                If BBase.KlsAll.Zérotage Then
                    If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_PanelVisOtt()
                End If
            Case "EcarDeZon"
                ColorAll_Bttn_EcarDeZon()
                BBase.MorfAll.ColorAll_BttnLLc()
                ' Recolours MorfAll's presence buttons across columns 0 to OBase.ColMaxAll.
                BBase.MorfAll.ColorAll_BttnPrs(0, OBase.ColMaxAll)
            Case "Bttn_Sol"
                Colorer_Bttn_Sol()
                ' MorfCop copies Bttn_Sol's back colour, so this must run after Colorer_Bttn_Sol
                ' has set it.
                If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.BackColor = Bttn_Sol.BackColor
        End Select

        ' RAZ de la variable
        ControlNameSelected = ""
        ' With the name cleared just above, a later palette click made without choosing a control
        ' edits no entry and skips MAJ_Thème.
        Refresh()
    End Sub

    ''' <summary>
    ''' Evènement du click sur le menu -> palette
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        ' Ouvre la fenêtre des propriétés de la couleur
        Form_AIN.OpenDialogPAL1()
        ' Leaves the theme untouched when the dialog is not confirmed.
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' On continue que s'il y a une couleur de FORE ou de BACK
        If OBase.CoulForB Then
            ' On attribut la couleur selon le controle choisit
            ' Backcolor
            Select Case ControlNameSelected
                ' Back colours: each case calls Init on one theme entry with the chosen colour. A
                ' name with no case changes nothing, but MAJ_Thème still runs if the name is not
                ' empty.
                Case "Form_ANT"
                    OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che"
                    ' One button maps to two theme entries. When UneVacRestApourv() is true the
                    ' Pourv entry is edited, otherwise the Exced entry.
                    If BBase.KlsAll.UneVacRestApourv() Then OBase.MonThème.BCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res"
                    OBase.MonThème.BCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt"
                    OBase.MonThème.BCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                Case "Bttn_Nom"
                    OBase.MonThème.BCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre"
                    OBase.MonThème.BCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt"
                    OBase.MonThème.BCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "BttnInd"
                    OBase.MonThème.BCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ"
                    ' Bttn_CptJ and Bttn_CptN share the On and Off entries, chosen by VoJ or VoN.
                    ' Editing either button changes the colour used by both.
                    If BBase.MorfAll.VoJ Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN"
                    If BBase.MorfAll.VoN Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "EcarDeVis"
                    If BBase.KlsAll.Zérotage Then OBase.MonThème.BCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon"
                    OBase.MonThème.BCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    ' Three outcomes. NumDeSolRet above 0 with StopReChe set edits MiGood, and
                    ' above 0 without it edits Good. Zero or less edits NoGood. Example:
                    ' NumDeSolRet = 3 and StopReChe False gives OptInfo_Good.
                    If BBase.KlsAll.NumDeSolRet > 0 Then
                        If BBase.KlsAll.StopReChe Then
                            OBase.MonThème.BCoulOptInfo_MiGood.Init(OBase.ChoiCoul)
                        Else
                            OBase.MonThème.BCoulOptInfo_Good.Init(OBase.ChoiCoul)
                        End If

                    Else
                        OBase.MonThème.BCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    ' Runs only for Bttn_Sol, after the colour entry has been updated.
                    Message_PecPourLblSol()

                Case "Bttn_Shared"
                    OBase.MonThème.BCoulFormATTVisShared.Init(OBase.ChoiCoul)

            End Select
        Else

            ' ForeColor 
            Select Case ControlNameSelected
                ' Fore colours: the same cases and state tests as the back-colour branch, writing
                ' the F entries instead.
                Case "Form_ANT"
                    OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che"
                    If BBase.KlsAll.UneVacRestApourv() Then OBase.MonThème.FCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res"
                    OBase.MonThème.FCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt"
                    OBase.MonThème.FCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                Case "Bttn_Nom"
                    OBase.MonThème.FCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre"
                    OBase.MonThème.FCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt"
                    OBase.MonThème.FCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "BttnInd"
                    OBase.MonThème.FCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ"
                    If BBase.MorfAll.VoJ Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN"
                    If BBase.MorfAll.VoN Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "EcarDeVis"
                    If BBase.KlsAll.Zérotage Then OBase.MonThème.FCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon"
                    OBase.MonThème.FCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    If BBase.KlsAll.NumDeSolRet > 0 Then
                        If BBase.KlsAll.StopReChe Then
                            OBase.MonThème.FCoulOptInfo_MiGood.Init(OBase.ChoiCoul)
                        Else
                            OBase.MonThème.FCoulOptInfo_Good.Init(OBase.ChoiCoul)
                        End If
                    Else
                        OBase.MonThème.FCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If

                    ' Same follow-up as in the back-colour branch, after the fore colour entry is
                    ' set.
                    Message_PecPourLblSol()

                Case "Bttn_Shared"
                    OBase.MonThème.FCoulFormATTVisShared.Init(OBase.ChoiCoul)

            End Select
        End If

        ' On met à jour si un élément a été choisi
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

#End Region

End Class
