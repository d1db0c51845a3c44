Imports OBase.ClsAll
Imports OBase.ClsBlp
Imports OBase.ClsDgt
Imports OBase.ClsGnt
Imports OBase.ClsVac

Partial Public Class Form_LLa : Inherits System.Windows.Forms.Form
    '---CODE STANDARD PARTAGE DES FORM---

    '-----------------------------------------------------------------------------
    '   II - FORM - VARIABLES
    '-----------------------------------------------------------------------------

    '       A)  FORM - FENETRES DE TRAVAIL
    '-------------------------------------

    '   FIN II

    '-----------------------------------------------------------------------------
    '   III - EVENTS
    '-----------------------------------------------------------------------------

    '           A)  CONTROLES MAÎTRES SUR LESQUELS EST ALLIGNE "PANELPREST"
    '--------------------------------------------------------------------------

    '---EVENT: SOURIS CLICKEE SUR BttnAPourv, PanelPrest, LblPrest-----------------------------------------------------------
    'On a cliqué sur le bouton "A Pourvoir" ou un des controles de la ligne Prest.
    'Le MouseUp pourra provoquer l'ouverture du dialogue correspondant au MouseDown

    Private Sub BttnAPourv_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnAPourv.MouseDown
        ' The Prs code depends only on whether the column's gnt is primary, so a click anywhere on
        ' the Prest row opens the same dialog as the button.
        If ClsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub

    Private Sub PanelPrest_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelPrest.MouseDown
        If ClsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub

    Private Sub LblPrest_MouseDown(sender As Object, e As MouseEventArgs) Handles LblPrest.MouseDown
        If ClsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub


    '           b)  CONTROLES MAÎTRES SUR LESQUELS EST ALLIGNE "PanelAnnex"
    '--------------------------------------------------------------------------

    '---EVENT: SOURIS CLICKEE SUR LblAnnexe---------------------------------------------------- 
    'On a cliqué sur l'étiquette des Annexes: le contrôle sélectionné dépend du signe du compteur d'annexes de la Cell.

    Private Sub LblAnn_MouseDown(sender As Object, e As MouseEventArgs) Handles LblAnnexe.MouseDown
        ' The three tests are exclusive, so exactly one code is set: zero gives AnnexNul, a
        ' positive counter gives AnnexPos and a negative one gives AnnexNeg.
        If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0 Then ControlNameSelected = "AnnexNul"

        If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn > 0 Then ControlNameSelected = "AnnexPos"
        If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn < 0 Then ControlNameSelected = "AnnexNeg"
    End Sub


    '---EVENT: CHECK LResp POUR COLLER OU NON LE RESPECT DES PRESCRIPTIONS A UNE AFFECTATION---------------------
    'Cocher la checkbox libère la cell du respect des prescriptions. En aucun cas, il ne force la suppression des Prescription.
    'Le fait ensuite de la décocher rétablit les prescriptions sous la cell.
    Private Sub CheckLResp_CheckedChanged(sender As Object, e As EventArgs) Handles CheckPolyvac.CheckedChanged
        Dim VacFormable As Integer

        If SaisieActive Then

            If ClsAll.InTheSolEnCours(ColCellEC) Then                       'Check si cell est en zone en cours (donc pas atteignable par ses clicks)
                'oui, alors
                SaisieActive = False
                ' CRespect has not been changed yet, so the box is put back to its inverse and the
                ' click is cancelled. SaisieActive is off so this reset does not run the handler
                ' again.
                CheckPolyvac.Checked = Not ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect                                                            'Annule la validation
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)  'et le dialogue informatif l'affichera, rien d'autre à faire que quitter.

            Else
                'non, alors

                ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect = Not CheckPolyvac.Checked

                With ClsAll.LLcPln(ColCellEC, LinCellEC) 'Recréer les prescriptions si le respect est rétabli
                    Dim TVac As Integer, PreVac As Integer = -1
                    If .CRespect = True Then

                        'Si la Task n'est pas TOUVA et que le dgt n'y est pas apte, elle est restituée et la cell repasse en TOUVA
                        If Not .IdTask = ClsVac.Id_TouVa And Not ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC)).AptEst_AcqForPln(.IdTask) Then
                             ' Restitution happens while IdTask still holds the old task. IdTask
                             ' is only switched to TOUVA afterwards.
                             ClsAll.RestitAptAPrs(.Coll, .LLin)
                            .IdTask = ClsVac.Id_TouVa


                        End If

                        With ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC))
                            For I = 0 To .NbrDeReq - 1 'Rétablit les prescriptions générales du gnt
                                TVac = ClsVac.Index_LstVac(.PrsReq(I).NomReq)

                                'Test si la vacation est filtrée sur la cell
                                If ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(TVac) And TVac <> PreVac Then

                                    ' Each formable vacation sets the bit at its aptitude rank.
                                    ' Ranks 0 and 3 give 1 + 8 = 9. The power is a Double that is
                                    ' converted back to Integer on the add.
                                    If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC)).AptEst_AcqForPln(TVac) Then VacFormable += (2 ^ ClsVac.RangAptDeTask(TVac))

                                End If
                                PreVac = TVac
                            Next
                        End With

                        ' VacFormable starts at 0, so when the gnt has no requirements, or none is
                        ' filtered and formable on this cell, the filter is cleared rather than
                        ' kept.
                        ClsAll.LLcPln(ColCellEC, LinCellEC).FiltraV = VacFormable  'Réinstaure le filtre des vacations formables

                    End If
                End With
                ' The grid is refreshed only if the block was saved.
                If SaveBloc() Then RefreshAll_LLcEnCours()
            End If
        End If
    End Sub

    '           C)  CONTROLES MAÎTRES SUR LESQUELS EST ALLIGNE "PanelJour"
    '--------------------------------------------------------------------------

    '---EVENT: ComboJour.SelectedIndexChanged----------------------------------------
    'Indique la modif de Heure sélectionnée dans la combobox ComboJourHr
    Private Sub ComboJourHr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboJourHr.SelectedIndexChanged
        Dim NLieHCll As Boolean
        Dim Hrs As String                               '   '   ON CREE LA VARIABLE STRING DES HEURES
        If SaisieActive Then
            If ComboJourHr.Items.Contains(ComboJourHr.Text) Then


                'Attribution selon édition
                With ClsAll.LLcPln(ColCellEC, LinCellEC)

                    Hrs = ComboJourHr.Text               'Récupère les heures
                    Hrs = Hrs.Replace(" ", "")              'Retire les blancs

                    ' Only cells with a column above 0 store the limit. With " 7" hours and "30"
                    ' minutes, the spaces are removed and the limit becomes 7 * 60 + 30 = 450
                    ' minutes.
                    If .Coll > 0 Then .LLcMaxMns = CInt(Hrs) * 60 + CInt(ComboJourMn.Text) 'Durée maximale en minutes

                    ' When ComptColOk_m fails for the current task, the annex counter and the task
                    ' are reset below.
                    NLieHCll = ClsAll.ComptColOk_m(ColCellEC, LinCellEC, .IdTask)       '//CF. DUREE ANNEXES

                    If Not NLieHCll Then

                        'Réglages à effectuer dans la fenêtre des Modifs en cours, et dans les Cellules en dessous
                        '*Valeur du Compteur d'Annexes*(CompteurAnnexe) 
                        SaisieActive = False
                        ' The annex combos are reset with SaisieActive off, so their change events
                        ' do not act on the cell.
                        CombAnnexeHr.Text = "0"
                        CombAnnexeMn.Text = "0"
                        SaisieActive = True
                        .ComptAnn = 0
                        ' The block table holds its own copy of the counter in MnsEnMhr form. It
                        ' has to be rewritten here or the two would differ.
                        ClsBlp.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).CptAnnexe = MnsEnMhr(.ComptAnn)

                        'Si la Task n'est pas TOUVA, elle est restituée et la cell repasse en TOUVA
                        If Not .IdTask = ClsVac.Id_TouVa Then ClsAll.RestitAptAPrs(.Coll, .LLin)
                         ' This runs whether or not restitution ran, so after a failed check the
                         ' cell always ends up in TOUVA.
                         .IdTask = ClsVac.Id_TouVa

                        ' NomVac is read after IdTask changes, so the block shows the TOUVA name.
                        ClsBlp.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).NomVac = ClsVac.lstVac(.IdTask).NomVac
                    End If

                End With
                If SaveBloc() Then RefreshAll_LLcEnCours()
            End If
        End If
    End Sub

    Private Sub ComboJourMn_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboJourMn.SelectedIndexChanged
        Dim NLieMCll As Boolean
        Dim Hrs As String                               '   '   ON CREE LA VARIABLE STRING DES HEURES
        If SaisieActive Then
            If ComboJourMn.Items.Contains(ComboJourMn.Text) Then


                'Attribution selon édition
                With ClsAll.LLcPln(ColCellEC, LinCellEC)

                    ' The hours come from ComboJourHr even in the minutes handler, so both combos
                    ' always feed the same limit.
                    Hrs = ComboJourHr.Text                 'Récupère les heures
                    Hrs = Hrs.Replace(" ", "")              'Retire les blancs
                    If .Coll > 0 Then .LLcMaxMns = CInt(Hrs) * 60 + CInt(ComboJourMn.Text) 'Durée maximale en minutes
                    ' The same check and reset as the hours handler follow. Any change to one
                    ' handler has to be made in the other too.
                    NLieMCll = ClsAll.ComptColOk_m(ColCellEC, LinCellEC, ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask)        '//CF. DUREE ANNEXES

                    If Not NLieMCll Then

                        'Réglages à effectuer dans la fenêtre des Modifs en cours, et dans les Cellules en dessous
                        '*Valeur du Compteur d'Annexes*(CompteurAnnexe) 
                        SaisieActive = False
                        CombAnnexeHr.Text = "0"
                        CombAnnexeMn.Text = "0"
                        SaisieActive = True
                        .ComptAnn = 0
                        ClsBlp.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).CptAnnexe = MnsEnMhr(.ComptAnn)

                        'Si la Task n'est pas TOUVA, elle est restituée et la cell repasse en TOUVA
                        If Not .IdTask = ClsVac.Id_TouVa Then ClsAll.RestitAptAPrs(.Coll, .LLin)
                         .IdTask = ClsVac.Id_TouVa
                        ClsBlp.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).NomVac = ClsVac.lstVac(.IdTask).NomVac


                    End If
                End With
                If SaveBloc() Then RefreshAll_LLcEnCours()
            End If
        End If
    End Sub

    '  CONTROLES MAÎTRES SUR LESQUELS EST ALLIGNE "PanelResp"
    '--------------------------------------------------------------------------

    '---EVENT: CHECK Externe POUR PLACER LA LLc EN EXTERNE---------------------
    'La cellule est alors affectée à un gnt externe, indéfini/non répertorié, et forcée.
    'Sa disponibilité, sa liberté et le respect des prescriptions sont rétablis et son filtre de vacations remis à zéro.
    Private Sub CheckExterne_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExterne.CheckedChanged
        If SaisieActive Then
            ' A cell that NoDependFromExt rejects cannot change its external state. The else
            ' branch further down puts the box back.
            If ClsAll.NoDependFromExt(ColCellEC, LinCellEC) Then
                If ClsAll.InTheSolEnCours(ColCellEC) Then                       'Check si cell est en zone en cours (donc pas atteignable par ses clicks)
                    'oui, alors
                    SaisieActive = False
                    ' The box is restored from the stored Externe value with events off, so the
                    ' cell stays unchanged.
                    CheckExterne.Checked = ClsAll.LLcPln(ColCellEC, LinCellEC).Externe                                                            'Annule la validation
                    SaisieActive = True
                    MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)  'et le dialogue informatif l'affichera, rien d'autre à faire que quitter.
                Else
                    'non, alors
                    With ClsAll.LLcPln(ColCellEC, LinCellEC)



                        ' External and forced are always set together from the same box.
                        .Externe = CheckExterne.Checked
                        .Forced = CheckExterne.Checked
                        

                        If .Externe Then 'Si Ext=T
                            'RestitueAPOurvoir toute vac post
                            If Not .IdTask = ClsVac.Id_TouVa Then ClsAll.RestitAptAPrs(.Coll, .LLin)
                        Else
                            'Sinon (Ext= F)

                            ' Efface Task planifiée, exactement l'inverse d'une planif
                            .IdTask = ClsVac.Id_TouVa
                            ' Only leaving external clears the task and the annex counter.
                            ' Entering external keeps IdTask after restitution.
                            .ComptAnn = 0

                        End If
                        ' In both directions the cell ends up available, free, unfiltered and
                        ' bound by prescriptions again.
                        .DDispo = True
                        .LLibre = True
                        .FiltraV = 0
                        .CRespect = True


                    End With

                    If SaveBloc() Then
                        RefreshAll_LLcEnCours()
                        ' Dependent windows are refreshed only when they are open, and only after
                        ' a successful save.
                        If Not FormDgt Is Nothing Then FormDgt.Rafraichir_DeficEtSurplus(True)
                        If Not FormPar Is Nothing AndAlso FormPar.ParEnCours = 25 Then FormPar.Rafraichir_GroupMaxMin(FormPar.LastIdComboBlq)
                    End If

                End If
            Else
                'Pas possible de changer l'externe d'une Cell automatique ds son contexte
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                ' With events off, the box is forced back to checked after the refusal.
                SaisieActive = False : CheckExterne.Checked = True : SaisieActive = True

            End If
        End If
    End Sub

    Private Sub CheckDDispo_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckDDispo.MouseDown
        ControlNameSelected = "Indispo"
    End Sub

    Private Sub CheckExterne_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckExterne.MouseDown
        ControlNameSelected = "Externe"
    End Sub

    Private Sub BttnExtensH_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        ' The full-width mode is a saved user setting, so it persists across sessions. Construire
        ' rebuilds the controls for the new width before Rafraichir fills them.
        My.Settings.CellAFull = Not My.Settings.CellAFull
        RedimLLaControls = False
        Construire()
        Rafraichir()
    End Sub

    Private Sub CheckForced_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckForced.MouseDown
        ControlNameSelected = "Forced"
    End Sub

    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ' The vertical extension is kept only in this form, unlike the horizontal one.
        ExtensVOk = Not ExtensVOk

        ' RedimLLaControls is cleared before layout is redone, in both extension handlers.
        RedimLLaControls = False

        Dimensionner()
    End Sub

    ''' <summary>
    ''' The order of the tests sets the priority. A released cell gives Polyvac, then a filter gives
    ''' Filtred or Bloqued, then unavailable gives Indispo, and only a free cell reaches the
    ''' date-based codes.
    ''' </summary>
    Private Sub ControlName_BttnSelected()

        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            If Not .CRespect Then
                ControlNameSelected = "Polyvac"
            Else
                If .FiltraV > 0 Then
                    If .LLibre Then
                        ControlNameSelected = "Filtred"
                    Else
                        ControlNameSelected = "Bloqued"
                    End If
                Else
                    If Not .DDispo Then
                        ControlNameSelected = "Indispo"
                    Else
                        If ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                            ' Columns between PremKoall and DernKoall give a zone code, whatever
                            ' their date.
                            If .Coll >= PremKoall And .Coll <= DernKoall Then
                                If ClsAll.ZoneSelect_Only() Then
                                    ControlNameSelected = "ZoneSel"
                                Else
                                    ControlNameSelected = "ZoneSol"
                                End If
                            Else
                                ' Weekend days take precedence over the Ott column range and the
                                ' current-day checks.
                                If ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                                    ControlNameSelected = "WE"
                                Else
                                    If .Coll >= ClsBlp.PreColOtt And .Coll <= ClsBlp.DerColOtt Then
                                        ' Within the Ott range, columns from ColAuj onward count
                                        ' as free and earlier ones as past.
                                        If .Coll >= ClsBlp.ColAuj Then
                                            ControlNameSelected = "LLibre"
                                        Else
                                            ControlNameSelected = "Pass"
                                        End If
                                    Else
                                        ControlNameSelected = "FormAll"
                                    End If
                                End If
                            End If
                            ' Forced overrides any date-based code chosen just above, but only for
                            ' free cells. An external forced cell gives Externe.
                            If .Forced Then
                                If .Externe Then
                                    ControlNameSelected = "Externe"
                                Else
                                    ControlNameSelected = "Forced"
                                End If
                            End If
                        Else
                            ControlNameSelected = "Bloqued"
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub BttnVac_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnVac.MouseDown
        ControlName_BttnSelected()
    End Sub

    Private Sub LblPlage_MouseDown(sender As Object, e As MouseEventArgs) Handles LblPlage.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub PanelJour_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblDebPla_MouseDown(sender As Object, e As MouseEventArgs) Handles LblDebPla.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub Lblà_MouseDown(sender As Object, e As MouseEventArgs) Handles Lblà.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblFinPla_MouseDown(sender As Object, e As MouseEventArgs) Handles LblFinPla.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblTitrDurée_MouseDown(sender As Object, e As MouseEventArgs) Handles LblTitrDurée.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblCptDurée_MouseDown(sender As Object, e As MouseEventArgs) Handles LblCptDurée.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblDuréeLimite_MouseDown(sender As Object, e As MouseEventArgs) Handles LblDuréeLimite.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub CheckLLibre_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckBloqued.MouseDown
        ControlNameSelected = "Bloqued"
    End Sub

    Private Sub CheckPolyvac_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckPolyvac.MouseDown
        ControlNameSelected = "Polyvac"
    End Sub

    Private Sub PanelResp_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelResp.MouseDown
        ControlNameSelected = "Polyvac"
    End Sub

End Class
