' Handles this form's events for the one person held in DgtId. The handlers set MinMnsHebdom for a
' block, toggle VADonc, and fill or import the MaxAptParPln and MaxAptParCyc values. They also add
' and rename entries in ClsDgt.lstDgt, resize the form and apply theme colors. Most handlers
' branch on ModAll: when it is true they work on ClsAll, ClsBlp and the ANT/DAS/LLa forms, and
' otherwise on ClsYll, ClsByc and the YNT/DYS/LLy forms. SaisieActive is shared as a guard: code
' that writes to combos or UpDo_MAD clears it first, so handlers that test it (as
' ComboMinHeb_SelectedIndexChanged does) ignore the change, and then sets it back. After changing
' data, the handlers call Enreg_Bloc, Enreg_FiDgt or Enreg_EltClr and then refresh this form and
' any companion form that is not Nothing.
Imports WindowsApplication.OBase
Imports WindowsApplication.LBase

Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form


#Region "Evènements"
#Region "Menus"
#Region "MaxEtMinHeb"
    ''' <summary>
    ''' Acts only when DgtId is found in ClsDgt's list and SaisieActive is true, so a value written
    ''' by code with SaisieActive cleared is ignored here.
    ''' </summary>
    Private Sub ComboMinHeb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboHebMin.SelectedIndexChanged
        If ClsDgt.Dgt_ExisteDansLst(DgtId) And SaisieActive Then
            Dim BlcP1, IdD As Integer
            ' The block number is the week combo index plus one, so the first entry maps to block
            ' 1 and no selection (-1) maps to 0, which the BlcP1 > 0 tests below reject.
            BlcP1 = ComboWeekOtt.SelectedIndex + 1


            If ModAll Then
                ' An IdD of -1 is treated as the person being absent from the block; any other
                ' value indexes the block's MinMnsHebdom and MaxMnsHebdom arrays.
                IdD = ClsBlp.TabBlc(BlcP1).Contient(DgtId)
                If BlcP1 > 0 And IdD > -1 Then
                    ' The combo index is multiplied by 60, so index 7 stores 420.
                    ClsBlp.TabBlc(BlcP1).MinMnsHebdom(IdD) = ComboHebMin.SelectedIndex * 60
                    ' Keeps the minimum from exceeding the maximum by raising the maximum to the
                    ' same value; SaisieActive is cleared around the ComboHebMax write so that a
                    ' handler testing it skips that programmatic change.
                    If ClsBlp.TabBlc(BlcP1).MinMnsHebdom(IdD) > ClsBlp.TabBlc(BlcP1).MaxMnsHebdom(IdD) Then
                        ClsBlp.TabBlc(BlcP1).MaxMnsHebdom(IdD) = ClsBlp.TabBlc(BlcP1).MinMnsHebdom(IdD)
                        SaisieActive = False
                        ComboHebMax.Text = ComboHebMin.Text
                        SaisieActive = True
                    End If
                    ClsBlp.Enreg_Bloc(BlcP1)
                End If
                ' FormLLa is refreshed even when the person was not in the block and nothing was
                ' written.
                If FormLLa IsNot Nothing Then
                    FormLLa.Rafraichir_MaxMinHeb
                End If
            Else
                IdD = ClsByc.TabBlc(BlcP1).Contient(DgtId)
                If BlcP1 > 0 And IdD > -1 Then
                    ClsByc.TabBlc(BlcP1).MinMnsHebdom(IdD) = ComboHebMin.SelectedIndex * 60
                    If ClsByc.TabBlc(BlcP1).MinMnsHebdom(IdD) > ClsByc.TabBlc(BlcP1).MaxMnsHebdom(IdD) Then
                        ClsByc.TabBlc(BlcP1).MaxMnsHebdom(IdD) = ClsByc.TabBlc(BlcP1).MinMnsHebdom(IdD)
                        SaisieActive = False
                        ComboHebMax.Text = ComboHebMin.Text
                        SaisieActive = True
                    End If
                    ClsByc.Enreg_Bloc(BlcP1)
                    Dim SvgBlc As Integer
                    ' When CycliquIdSem maps BlcP1 to a different block, both the min and the max
                    ' are copied to that block and it is saved as well, so the two blocks end up
                    ' with equal values for this person.
                    SvgBlc = CycliquIdSem(BlcP1)
                    If Not BlcP1 = SvgBlc Then
                        ClsByc.TabBlc(SvgBlc).MaxMnsHebdom(IdD) = ClsByc.TabBlc(BlcP1).MaxMnsHebdom(IdD)
                        ClsByc.TabBlc(SvgBlc).MinMnsHebdom(IdD) = ClsByc.TabBlc(BlcP1).MinMnsHebdom(IdD)
                        ClsByc.Enreg_Bloc(SvgBlc)
                    End If
                End If
                    If FormLLy IsNot Nothing Then
                        FormLLy.Rafraichir_MaxMinHeb
                    End If
            End If
            ' Runs in both modes; the parameter form is refreshed only while its ParEnCours is 25,
            ' with the same block number.
            Rafraichir_DeficEtSurplus(My.Settings.FenContrôl)
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 25 Then
                    FormPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
                End If
            End If
        End If
    End Sub
#End Region
#Region "Menu Maxima Accordés"
    ''' <summary>
    ''' Flips VADonc for the person's line in ClsAll or ClsYll, then calls the refresh methods of
    ''' that mode's companion forms, and finally those of this form.
    ''' </summary>
    Private Sub BttnMaxAccord_Click(sender As Object, e As EventArgs) Handles BttnVADActiver.Click
        Dim LinDgt As Integer
        If ModAll Then
            With ClsAll
                ' The same line number is passed to Colorer_BttnPre so the companion form recolors
                ' the matching row.
                LinDgt = .Lin_DgtAll(DgtId)
                .VADonc(LinDgt) = Not .VADonc(LinDgt)
            End With
            If FormANT IsNot Nothing Then
                FormANT.Colorer_Bttn_Che
            End If
            If FormDAS IsNot Nothing Then
                With FormDAS
                    .Colorer_BttnPre(LinDgt)
                    .Montrer_AllUpDoV
                    .Rafraichir_AllLblAPourv
                    .Montrer_AllLblVAPourv
                    .Rafraichir_ParfaitEcart
                End With
            End If
        Else
            With ClsYll
                LinDgt = .Lin_DgtYll(DgtId)
                .VADonc(LinDgt) = Not .VADonc(LinDgt)
            End With
            If FormYNT IsNot Nothing Then
                FormYNT.Colorer_Bttn_Che
            End If
            If FormDYS IsNot Nothing Then
                With FormDYS
                    .Colorer_BttnPre(LinDgt)
                    .Montrer_AllUpDoV
                    .Rafraichir_AllLblAPourv
                    .Montrer_AllLblVAPourv
                    .Rafraichir_ParfaitEcart
                End With
            End If
        End If
        Montrer_AllUpDoV
        Montrer_AllRestAPourv
        Rafraichir_ParfaitEcart
    End Sub
#End Region
#Region "Menu AdaptMax"
    ''' <summary>
    ''' For each index up to RangDerAct, sets MaxAptParPln (ModAll) or MaxAptParCyc to what
    ''' VAttrib_SurCycRet returns for the person's line, or to 0 when AcqPourPln/AcqPourCyc is
    ''' false, then shows the values in UpDo_MAD. SaisieActive stays false until the end so these
    ''' UpDo writes are not handled as user input.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        SaisieActive = False
        If ModAll Then
            With DgtId
                Dim LinD As Integer
                LinD = ClsAll.Lin_DgtAll(DgtId)
                If LinD > -1 Then
                    Dim Ivac As Integer
                    ' VacApt is indexed by position, while VAttrib_SurCycRet is queried with the
                    ' id that IdAptDansLstVac gives for that position.
                    For VacIndex As Integer = 0 To ClsVac.RangDerAct
                        Ivac = ClsVac.IdAptDansLstVac(VacIndex)
                        If .VacApt(VacIndex).AcqPourPln Then
                            .VacApt(VacIndex).MaxAptParPln = ClsAll.VAttrib_SurCycRet(LinD, Ivac)
                        Else
                            .VacApt(VacIndex).MaxAptParPln = 0
                            ' Zeroed entries are written to UpDo_MAD at the same position, without
                            ' the IndexCombAcq mapping used in the second pass.
                            UpDo_MAD(VacIndex).Value = 0
                        End If
                    Next
                    ' This second pass reuses Ivac as a plain position counter. With FDgtPrime the
                    ' control position equals the VacApt position; otherwise IndexCombAcq maps it,
                    ' e.g. if IndexCombAcq(3) is 1, VacApt(3) is shown in UpDo_MAD(1).
                    For Ivac = 0 To ClsVac.RangDerAct
                        If .VacApt(Ivac).AcqPourPln Then
                            If My.Settings.FDgtPrime Then
                                UpDo_MAD(Ivac).Value = .VacApt(Ivac).MaxAptParPln
                            Else
                                UpDo_MAD(IndexCombAcq(Ivac)).Value = .VacApt(Ivac).MaxAptParPln
                            End If
                        End If
                    Next
                End If
                ' Clearing MaxDesCorr switches the import toggle off; its icon is then updated on
                ' FormDAS and on this form.
                MaxDesCorr = False
                If FormDAS IsNot Nothing Then
                    FormDAS.Rafraichir_BttnImporDuModèle
                    FormDAS.Vaptitudes
                End If
            End With
            Rafraichir_BttnImporDuModèle
        Else
            With DgtId
                Dim LinD As Integer
                LinD = ClsYll.Lin_DgtYll(DgtId)
                If LinD > -1 Then
                    Dim Ivac As Integer
                    For VacIndex As Integer = 0 To ClsVac.RangDerAct
                        Ivac = ClsVac.IdAptDansLstVac(VacIndex)
                        If .VacApt(VacIndex).AcqPourCyc Then
                            .VacApt(VacIndex).MaxAptParCyc = ClsYll.VAttrib_SurCycRet(LinD, Ivac)
                        Else
                            .VacApt(VacIndex).MaxAptParCyc = 0
                            UpDo_MAD(VacIndex).Value = 0
                        End If
                    Next
                    For Ivac = 0 To ClsVac.RangDerAct
                        If .VacApt(Ivac).AcqPourCyc Then
                            If My.Settings.FDgtPrime Then
                                UpDo_MAD(Ivac).Value = .VacApt(Ivac).MaxAptParCyc
                            Else
                                UpDo_MAD(IndexCombAcq(Ivac)).Value = .VacApt(Ivac).MaxAptParCyc
                            End If
                        End If
                    Next
                End If
                ' In this mode only FormDYS.Vaptitudes is called, and the import button icon is
                ' not refreshed here.
                MaxDesCorr = False
                If FormDYS IsNot Nothing Then
                    FormDYS.Vaptitudes
                End If
            End With
        End If
            ' Runs in both modes after the values are set, before SaisieActive is restored.
            ClsDgt.Enreg_FiDgt
            Rafraichir_GroupeMAD
            SaisieActive = True
    End Sub




    ''' <summary>
    ''' Shows Ico_GrimOuv while MaxDesCorr is true and Ico_GrimFer otherwise; it is called after
    ''' each change to MaxDesCorr.
    ''' </summary>
    Sub Rafraichir_BttnImporDuModèle
        If MaxDesCorr Then
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimOuv
        Else
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimFer
        End If
    End Sub

    ''' <summary>
    ''' Toggles MaxDesCorr. Switching it on saves the person's MaxAptParPln values in MemDesMax and
    ''' replaces them with the MaxAptParCyc of the matching ClsYll entry; switching it off copies
    ''' MemDesMax back. It works on ClsAll lines whatever the value of ModAll.
    ''' </summary>
    Private Sub Bttn_Bttn_ImporDuModèle_Click(sender As Object, e As EventArgs) Handles Bttn_ImporDuModèle.Click

        SaisieActive = False
        MaxDesCorr = Not MaxDesCorr
        Rafraichir_BttnImporDuModèle
        If FormDAS IsNot Nothing Then
            FormDAS.Rafraichir_BttnImporDuModèle
        End If
        Dim NumDgtAll, NumDgtYll As Integer
        If MaxDesCorr Then
            ' When LiDYllMax is 0, ClsYll.MisEnYll runs before the lookup below and ClsYll.ReMiser
            ' is set.
            If LiDYllMax = 0 Then
                ClsYll.MisEnYll
                ClsYll.ReMiser = True
            End If
            With DgtId
                NumDgtAll = ClsAll.Lin_DgtAll(DgtId)
                If NumDgtAll > -1 Then
                    ' The ClsYll match is looked up with NomCoD and PrenomCoD rather than NomDgt
                    ' and PrenomDgt, and the returned index is then used directly in
                    ' ClsDgt.lstDgt.
                    NumDgtYll = ClsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    If NumDgtYll > -1 Then
                        For IndVac As Integer = 0 To ClsVac.RangDerAct

                            ' Each old value is stored in MemDesMax at [line, IndVac] before it is
                            ' overwritten; this is what the off branch restores.
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(NumDgtAll)).VacApt(IndVac)
                                MemDesMax(NumDgtAll, IndVac) = .MaxAptParPln
                                If .AcqPourPln Then
                                    ' e.g. if the matched entry has MaxAptParCyc 4 at this index
                                    ' and AcqPourPln is true, MaxAptParPln becomes 4 while the old
                                    ' value, say 2, stays in MemDesMax.
                                    .MaxAptParPln = ClsDgt.lstDgt(NumDgtYll).VacApt(IndVac).MaxAptParCyc
                                Else
                                    .MaxAptParPln = 0
                                End If
                                UpDo_MAD(IndVac).Value = .MaxAptParPln
                            End With
                        Next
                    Else
                        ' With no ClsYll match, only entries flagged AcqPourPln are zeroed and
                        ' shown; the others keep their value, and their UpDo_MAD controls are not
                        ' touched.
                        For IndVac As Integer = 0 To ClsVac.RangDerAct

                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(NumDgtAll)).VacApt(IndVac)
                                MemDesMax(NumDgtAll, IndVac) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = 0
                                    UpDo_MAD(IndVac).Value = .MaxAptParPln
                                End If
                            End With
                        Next
                    End If
                End If
            End With
        Else
            ' Restores every index for the person's ClsAll line from MemDesMax, using whatever the
            ' last switch-on stored for that line.
            NumDgtAll = ClsAll.Lin_DgtAll(DgtId)
            If NumDgtAll > -1 Then
                With DgtId
                    For IndVac As Integer = 0 To ClsVac.RangDerAct

                        With .VacApt(IndVac)
                            .MaxAptParPln = MemDesMax(NumDgtAll, IndVac)
                            UpDo_MAD(IndVac).Value = .MaxAptParPln
                        End With
                    Next
                End With
            End If
        End If
        ClsDgt.Enreg_FiDgt
        Rafraichir_GroupeMAD
        If FormDAS IsNot Nothing Then
            FormDAS.Rafraichir_GroupeMAD
        End If
        SaisieActive = True
    End Sub
#End Region
#End Region

#Region "Autres Buttons"
#Region "Ajout Bttn"

    ''' <summary>
    ''' Adds a person from the two text fields. Both are trimmed of spaces; the pair must be absent
    ''' from ClsDgt.lstDgt and neither part may be blank, otherwise a message box is shown instead.
    ''' </summary>
    Private Sub BttnAjoutDgt_Click(sender As Object, e As EventArgs) Handles BttnAjoutDgt.Click
        Dim LeNom, LePre As String
        With ClsDgt
                ' DgtId's fields are written before the existence test, so Dgt_ExisteDansLst
                ' checks the new name pair.
                DgtId.NomDgt = ComboNomDgt.Text.Trim(" "c)
                DgtId.PrenomDgt = TxtPrenomDgt.Text.Trim(" "c)
                If Not .Dgt_ExisteDansLst(DgtId) Then
                    If Not String.IsNullOrWhiteSpace(DgtId.NomDgt.Trim(" "c)) And Not String.IsNullOrWhiteSpace(DgtId.PrenomDgt.Trim(" "c)) Then
                    LeNom = DgtId.NomDgt
                    LePre = DgtId.PrenomDgt
                    .AjoutDgt(DgtId, True)
                    ' The position where AjoutDgt placed the entry is not assumed: the index is
                    ' found again by name, and DgtId and its IdLst are reset to that entry.
                    .Id_Dgt = .Index_LstDgt(LeNom, LePre)
                    DgtId = .lstDgt(.Id_Dgt)
                    DgtId.IdLst = ClsDgt.Id_Dgt
                    ' The IdDgt_Lin maps of ClsAll and ClsYll hold indices into lstDgt, so both
                    ' are rebuilt after the list changes.
                    ClsAll.Init_IdDgt_Lin
                    ClsYll.Init_IdDgt_Lin
                    If FormSta IsNot Nothing Then
                        FormSta.Close
                    End If
                    Rafraichir_ComboNomDgt
                    Rafraichir(True)
                    If FormPar IsNot Nothing Then
                        ' After an add, only parameter pages 11 and 15 are refreshed.
                        If FormPar.ParEnCours = 11 Then
                            FormPar.Rafraichir(11)
                        End If
                        If FormPar.ParEnCours = 15 Then
                            FormPar.Rafraichir(15)
                        End If
                    End If
                Else
                    MonDial_Ok("", FormDGT_Merci_de_renseigner_Txt, "", Ico_Information)
                End If
                Else
                    MonDial_Ok("", FormDGT_Ce_personnel_existe_déjà_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                End If
            End With

    End Sub
#End Region
#Region "Modifier Nom et Préms"
    Private Sub ComboNomDgt_Click(sender As Object, e As EventArgs) Handles ComboNomDgt.Click
        ' Places the caret at the end of the text with nothing selected, so a click lets the user
        ' keep typing.
        ComboNomDgt.Focus()
        ComboNomDgt.SelectionStart = ComboNomDgt.Text.Length
        ComboNomDgt.SelectionLength = 0
    End Sub

    Private Sub TxtPrenomDgt_Click(sender As Object, e As EventArgs) Handles TxtPrenomDgt.Click
        TxtPrenomDgt.Focus()
        TxtPrenomDgt.SelectionStart = TxtPrenomDgt.Text.Length
        TxtPrenomDgt.SelectionLength = 0
    End Sub


    ''' <summary>
    ''' Renames the selected person after confirmation by removing the entry from lstDgt and adding
    ''' DgtId back under the new name. The new pair must be absent from the list, Id_Dgt must be a
    ''' valid index and both parts must be non-blank.
    ''' </summary>
    Private Sub BttnRenomDgt_Click(sender As Object, e As EventArgs) Handles BttnRenomDgt.Click

        With ClsDgt

            DgtId.NomDgt = ComboNomDgt.Text.Trim(" "c)
            DgtId.PrenomDgt = TxtPrenomDgt.Text.Trim(" "c)

            If Not .Dgt_ExisteDansLst(DgtId) And (.Id_Dgt > -1 And .Id_Dgt < .lstDgt.Count) Then
                If Not String.IsNullOrWhiteSpace(DgtId.NomDgt.Trim(" "c)) And Not String.IsNullOrWhiteSpace(DgtId.PrenomDgt.Trim(" "c)) Then
                    ' The dialog takes the name from the list entry at Id_Dgt; if the user
                    ' cancels, nothing changes, but Refresh still runs.
                    If MonDial_OkCancel(Veuillez_confirmer_Txt, COMForm_BttnRenom_Txt & " : " & .lstDgt(.Id_Dgt).PrenomDgt & " " & .lstDgt(.Id_Dgt).NomDgt & ".", "", Ico_ExclamOrange) Then
                        Dim ident As Boolean
                        ' Whether the person is planned in ClsAll and in ClsYll is read before the
                        ' entry is removed, because these two flags decide which sessions are
                        ' rebuilt below.
                        ident = ClsAll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        Dim ModAnt As Boolean
                            ModAnt = ClsYll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                            AttentePopUp(FormDGT_Nouvelle_Identitée_Txt, MISE_A_JOUR_DES_DONNEES_Txt, "", Ico_Engrenage, 3)

                            ' The old pair is kept for Renommer_Dgt, which moves the ClsBlp and
                            ' ClsByc blocks from the old pair to the renamed DgtId.
                            Dim SvgNom, SvgPre As String
                            SvgNom = .lstDgt(.Id_Dgt).NomDgt
                            SvgPre = .lstDgt(.Id_Dgt).PrenomDgt

                        .lstDgt.RemoveAt(.Id_Dgt)
                        .AjoutDgt(DgtId, False)
                        ' As in the add handler, the index is looked up again by the new name
                        ' after the remove and re-add.
                        .Id_Dgt = .Index_LstDgt(DgtId.NomDgt, DgtId.PrenomDgt)
                        DgtId = .lstDgt(.Id_Dgt)
                        DgtId.IdLst = ClsDgt.Id_Dgt
                        ClsBlp.Renommer_Dgt(SvgNom, SvgPre, DgtId)
                        ClsByc.Renommer_Dgt(SvgNom, SvgPre, DgtId)
                        .Supprim_CorrInexistant
                        ' If the person was planned in ClsAll, a new session is flagged; in ModAll
                        ' the planning session is rebuilt at once through the dependency flags,
                        ' InitPourZon and SESSION_Planning_FORM, and PosiFormPlus is called.
                        If ident Then
                            NewSession = True
                            ClsAll.ReMiser = True

                            If ModAll Then
                                ClsAll.AllDependMustbeCalled = True
                                ClsAll.ZonDependMustbeCalled = True
                                ClsBlp.InitPourZon(NomSessEnCours)
                                Form_AIN.SESSION_Planning_FORM
                                PosiFormPlus
                            End If
                        End If
                        ' ClsAll.Init_IdDgt_Lin is skipped only when the planning session was
                        ' rebuilt above; ClsYll follows the same rule with ModAnt and the model
                        ' session outside ModAll.
                        If Not (ident And ModAll) Then
                            ClsAll.Init_IdDgt_Lin
                        End If
                        If ModAnt Then
                            NewSession = True
                            ClsYll.ReMiser = True
                            If Not ModAll Then
                                Form_AIN.SESSION_Modèle_FORM
                                PosiFormPlus
                            End If
                        End If
                        If Not (ModAnt And Not ModAll) Then
                            ClsYll.Init_IdDgt_Lin
                        End If
                        If FormSta IsNot Nothing Then
                            FormSta.Close
                        End If
                        Rafraichir_ComboNomDgt
                        Rafraichir(True)
                        ' After a rename, parameter pages 11, 14 and 15 are refreshed.
                        If FormPar IsNot Nothing Then
                            If FormPar.ParEnCours = 11 Then
                                FormPar.Rafraichir(11)
                            End If
                            If FormPar.ParEnCours = 14 Then
                                FormPar.Rafraichir(14)
                            End If
                            If FormPar.ParEnCours = 15 Then
                                FormPar.Rafraichir(15)
                            End If
                        End If
                    End If

                Else
                    MonDial_Ok("", FormDGT_Merci_de_renseigner_Txt, "", Ico_Information)
                End If
                ' Runs whether or not the rename was confirmed, and also after the blank-name
                ' message.
                Refresh
            Else
                ' Shown when the new pair is already in the list or Id_Dgt is out of range.
                MonDial_Ok("", Veuillez_Choisir_Un_Nouv_Txt, "", Ico_Information)
            End If
        End With
    End Sub

#End Region
#End Region

#Region "Boutons Dimensions"

    ''' <summary>
    ''' Each extension button flips its own flag and then calls Dimensionner.
    ''' </summary>
    Private Sub BttnExtensH_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        ExtensHOk = Not ExtensHOk
        Dimensionner
    End Sub


    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not ExtensVOk
        Dimensionner
    End Sub
#End Region
#End Region


#Region "Sub_Init et Rafraichissements"
#Region "Colorations"
#Region "Coloration Principale"

    ''' <summary>
    ''' With WhitBG, applies a stretched image from BGList, chosen by NoBGa or NoBGy according to
    ''' the mode, with black label text and a transparent chart. Otherwise it applies the mode's
    ''' theme colors, and FormSta is recolored only in ModAll.
    ''' </summary>
    Sub Colorer_Me()
        LblDgt.BackColor = Color.Transparent
        If My.Settings.WhitBG Then
            If ModAll Then
                BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                BackgroundImage = BGList(My.Settings.NoBGy)
            End If
            BackgroundImageLayout = ImageLayout.Stretch
            LblDgt.ForeColor = Color.Black
            With Chart1
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Else
            BackgroundImage = Nothing
            If ModAll Then
                BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
                ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
                If FormSta IsNot Nothing Then
                    FormSta.Colorer_Me
                End If
            Else
                BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
                ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY
            End If
            LblDgt.ForeColor = ForeColor
            With Chart1
                .BackColor = BackColor
                ' In the theme branch the chart's ForeColor is set to the background color, while
                ' the axis labels get the form's ForeColor below.
                .ForeColor = BackColor
            End With
        End If
        ' The WhitBG branch does not set ForeColor, so the axis labels take whatever ForeColor the
        ' form already has.
        With Chart1
            .ChartAreas.Item(0).AxisX.LabelStyle.ForeColor = ForeColor
            .ChartAreas.Item(0).AxisY.LabelStyle.ForeColor = ForeColor
        End With
    End Sub

    ''' <summary>
    ''' Colors the panel by mode; UpDoOttHr, LblOttHr and UpDoOttMn copy the panel's colors.
    ''' </summary>
    Sub Colorer_PanelVisOtt()
        With PanelVisOtt
            If ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            End If
        End With
        With UpDoOttHr
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
        With LblOttHr
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
        With UpDoOttMn
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
    End Sub

    ''' <summary>
    ''' LblDepend copies the panel's colors in the same way.
    ''' </summary>
    Sub Colorer_PanelDepend()
        With PanelDepend
            If ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAPanelDep
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAPanelDep
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYPanelDep
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYPanelDep
            End If
        End With
        With LblDepend
            .BackColor = PanelDepend.BackColor
            .ForeColor = PanelDepend.ForeColor
        End With
    End Sub

#End Region
#End Region
#Region "Contenus"

    ''' <summary>
    ''' Reapplies every coloring for the current mode. PanelDepend is colored only when
    ''' GestionDepend is set and the mode is ModAll, and the Ind, Ext and For labels are colored
    ''' only in ModAll.
    ''' </summary>
    Sub Rafraichir_Thème()
        Colorer_Me
        Colorer_GroupVac
        Colorer_PanelHebdo
        Colorer_PanelVisOtt
        If My.Settings.GestionDepend And ModAll Then
            Colorer_PanelDepend
        End If

        Colorer_GroupMaxAccord
        Rafraichir_BttnAttribuées
        Colorer_LblVAttrib_NF

        If ModAll Then
            ' CheckRenfort gets the renfort colors only when the person carries the flag for the
            ' current mode (ARenfort or YRenfort); otherwise its colors are left unchanged.
            If DgtId.ARenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End If

            Colorer_LblVAttribInd
            Colorer_LblVAttribExt
            Colorer_LblVAttribFor
        Else
            If DgtId.YRenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End If
        End If
        Rafraichir_BttnImporDuModèle

    End Sub


    ''' <summary>
    ''' Stores MonThème at Id_Thème in QlsClr.lstClr and passes it to Enreg_EltClr. It then recolors
    ''' only the element named by ControlNameSelected, along with the open forms that show it.
    ''' Finally it clears ControlNameSelected, so a later call with no new selection matches no case
    ''' and recolors nothing.
    ''' </summary>
    Private Sub MAJ_Thème()

        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With

        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_DGT"
                Colorer_Me
                If ModAll Then
                    If FormDAS IsNot Nothing Then
                        FormDAS.Colorer_Me
                    End If
                    If FormQAS IsNot Nothing Then
                        FormQAS.Colorer_Me
                    End If
                    If FormRAS IsNot Nothing Then
                        FormRAS.Colorer_Me
                    End If
                Else
                    If FormDYS IsNot Nothing Then
                        FormDYS.Colorer_Me
                    End If
                    If FormQYS IsNot Nothing Then
                        FormQYS.Colorer_Me
                    End If
                    If FormRYS IsNot Nothing Then
                        FormRYS.Colorer_Me
                    End If
                End If
            ' The renfort colors reach the list and counter forms only when the person carries the
            ' flag for the current mode.
            Case "Renfort"
                If ModAll Then
                    If DgtId.ARenfort Then
                        CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                        If FormAll IsNot Nothing Then
                            FormAll.ColorAll_ComptRen
                        End If
                        If FormANT IsNot Nothing Then
                            FormANT.ColorAll_Bttn_Nom
                            FormANT.ColorAll_Bttn_EcarDeVis
                        End If
                        If FormATT IsNot Nothing Then
                            FormATT.ColorAll_CptVis
                        End If
                    End If
                Else
                    If DgtId.YRenfort Then
                        CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                        CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                        If FormYll IsNot Nothing Then
                            FormYll.ColorAll_ComptNoPEC
                        End If
                        If FormYNT IsNot Nothing Then
                            FormYNT.ColorAll_Bttn_Nom
                            FormYNT.ColorAll_Bttn_EcarDeVis
                        End If
                        If FormYTT IsNot Nothing Then
                            FormYTT.ColorAll_CptVis
                        End If
                    End If
                End If
            Case "PanelDep"
                Colorer_PanelDepend
            Case "LblVac"
                Colorer_GroupVac
            Case "MaxAccord"
                Colorer_GroupMaxAccord
            Case "CptOTT"
                Colorer_PanelVisOtt
                If ModAll Then
                    If FormANT IsNot Nothing Then
                        ' The gap buttons on FormANT or FormYNT are recolored only while Zérotage
                        ' is true; the counter form is recolored whenever it is open.
                        If ClsAll.Zérotage Then
                            FormANT.ColorAll_Bttn_EcarDeVis
                        End If
                    End If
                    If FormATT IsNot Nothing Then
                        FormATT.ColorAll_CptVis
                    End If
                Else
                    If FormYNT IsNot Nothing Then
                        If ClsYll.Zérotage Then
                            FormYNT.ColorAll_Bttn_EcarDeVis
                        End If
                    End If
                    If FormYTT IsNot Nothing Then
                        FormYTT.ColorAll_CptVis
                    End If
                End If
            Case "Hebdo"
                If ModAll Then
                    If FormAll IsNot Nothing Then
                        FormAll.Colorer_AllLblOTT
                        FormAll.ColorAll_BttnLLc
                    End If
                    If FormLLa IsNot Nothing Then
                        FormLLa.Colorer_PanelHebdo
                    End If
                Else
                    If FormYll IsNot Nothing Then
                        FormYll.Colorer_AllLblOTT
                        FormYll.ColorAll_BttnLLc
                    End If
                    If FormLLy IsNot Nothing Then
                        FormLLy.Colorer_PanelHebdo
                    End If
                End If
                Colorer_PanelHebdo
            ' FormCop's option is recolored in both modes; the LLa or LLy panel is recolored
            ' according to the mode.
            Case "MaxEtMinHeb"
                Colorer_LblMaxHeb
                Colorer_LblMinHeb
                If FormCop IsNot Nothing Then
                    FormCop.Colorer_OptMinHeb
                End If
                If ModAll Then
                    If FormLLa IsNot Nothing Then
                        FormLLa.Colorer_PanelHebdo
                    End If
                Else
                    If FormLLy IsNot Nothing Then
                        FormLLy.Colorer_PanelHebdo
                    End If
                End If
        End Select

        ControlNameSelected = ""
    End Sub
#End Region
#End Region
End Class
