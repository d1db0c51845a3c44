' Builds the layout of this form in code: Construire_Bases sets the sizes, positions and list
' contents that both layouts share and creates twenty rows of per-item controls. Construire then
' picks Construire_1 or Construire_2 from the FDgtPrime setting to place the dependency panel, the
' skills header and the attribution grid. Nearly every position is computed from a control placed
' just before it, so reordering steps moves controls relative to stale coordinates. Construire_1
' reads PanelVisOtt, PanelHebdo and LarGroupeNom as Construire_Bases leaves them, and it records
' Lar_Fiche, Hau_Fiche and Hau_NoVac as the form's dimensions. BullAide_Attrib sets the tooltip
' text on the twenty UpDo_MAD controls.
Partial Public Class Form_Dgt : Inherits System.Windows.Forms.Form

    Public Sub Construire_Bases()

        ' The dependency panel shows only when the GestionDepend setting and ModAll are both true;
        ' Construire_1 and Construire_2 test the same pair before laying it out.
        PanelDepend.Visible = My.Settings.GestionDepend And ModAll
        Colorer_PanelVisOtt()

        ' Reads element 0 of ClsVac.lstVac, so the list must hold at least one entry. A non-blank
        ' CodAdmin together with BloquEdit forces EdiTeam mode off, before anything below reads
        ' that setting.
        If Not String.IsNullOrWhiteSpace(ClsVac.lstVac(0).CodAdmin().Trim(" "c)) Then
            If BloquEdit Then My.Settings.ModEdiTeam = False
        End If
        ' Image index 3 marks EdiTeam mode on and index 2 marks it off.
        If My.Settings.ModEdiTeam Then
            BttnEdiTeam.ImageIndex = 3
        Else
            BttnEdiTeam.ImageIndex = 2
        End If

        Dim i As Integer
        Dim LarRenfort As Integer

        ' Géométrie de la UserForm

        ExtensHOk = True
        ExtensVOk = True

        BttnCalerVAD.TextAlign = ContentAlignment.MiddleCenter

        ' Vacataire, liste des compétences, cases à cocher

        With Lbl_Compétences

            .Size = New Size(LblCompétences_Lar, LblCompétences_Hau)
            .TextAlign = ContentAlignment.MiddleCenter

        End With

        Bttn_ImporDuModèle.Size = New Size(LarUpDoV, HauCheckV + 2)

        Creer_LblCptAttribués()
        Creer_LblCptAnnexes()

        Creer_Lbl_MADCycle()
        Creer_Lbl_ParfEcar_X()
        Creer_Lbl_ParfEcart()

        ' Hebdo : ComboHebMax et ComboHebMin
        ComboHebMax.Items.Clear()
        ComboHebMin.Items.Clear()
        ' Integer division gives one entry per whole hour. For example, MaxMnsParSem = 2400 gives
        ' i = 0 to 40, so 41 entries from MnsEnString(0) to MnsEnString(2400). Clearing both lists
        ' first keeps a second call from duplicating them.
        For i = 0 To MaxMnsParSem \ 60
            ComboHebMax.Items.Add(MnsEnString(i * 60))
            ComboHebMin.Items.Add(MnsEnString(i * 60))
        Next i

        ' Nom et Prénom auto

        '<NePasExiger>
        UpDoOttHr.Maximum = 999
        ' The hour spinner runs 0 to 999 and the minute spinner 0 to 59, so together they enter a
        ' duration of up to 999 h 59.
        UpDoOttHr.Minimum = 0
        UpDoOttHr.Increment = 1
        '<NePasExiger>
        UpDoOttMn.Maximum = 59
        UpDoOttMn.Minimum = 0
        UpDoOttMn.Increment = 1
        '<NePasExiger>

        Bttn_ImporDuModèle.BackgroundImageLayout = ImageLayout.Stretch
        Rafraichir_BttnImporDuModèle()

        Verrouilled = False

        ' Deuxième ligne de boutons!
        LarGroupeNom = ComboNomDgt.Size.Width + TxtPrenomDgt.Size.Width + 6

        ' 2 lignes! Troisième ligne de boutons! Boutons V! Boutons H!

        ComboNomDgt.Location = New Point(LocX_Nom, LocY_Nom)
        ' The first-name box sits 6 px right of the name combo, with its bottom edge 1 px above
        ' the combo's bottom so the two read as one row.
        TxtPrenomDgt.Location = New Point(ComboNomDgt.Location.X + ComboNomDgt.Size.Width + 6, ComboNomDgt.Location.Y + ComboNomDgt.Size.Height - TxtPrenomDgt.Size.Height - 1)
        LblDgt.Location = New Point(LocX_Nom, LocY_Nom - 1)

        ' Splits the name group into thirds for the add, rename and delete buttons. For
        ' LarGroupeNom = 302, LarRenfort = 100, add is 88 wide and rename is 108.
        LarRenfort = CInt((LarGroupeNom - 2) / 3)

        BttnAjoutDgt.Size = New Size(LarRenfort - 12, BttnAjoutDgt_Hau)
        BttnRenomDgt.Size = New Size(LarRenfort + 8, BttnAjoutDgt_Hau)

        BttnAjoutDgt.Location = New Point(ComboNomDgt.Location.X - 1, ComboNomDgt.Location.Y + ComboNomDgt.Size.Height + 6)
        BttnRenomDgt.Location = New Point(BttnAjoutDgt.Location.X + BttnAjoutDgt.Size.Width + 1, BttnAjoutDgt.Location.Y)
        ' The delete button takes the remaining width (302 - 88 - 108 - 1 = 105), which absorbs
        ' rounding. Its right edge is then aligned with the first-name box.
        BttnSupprDgt.Size = New Size(LarGroupeNom - BttnAjoutDgt.Size.Width - BttnRenomDgt.Size.Width - 1, BttnAjoutDgt_Hau)
        BttnSupprDgt.Location = New Point((TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width) - BttnSupprDgt.Size.Width, BttnAjoutDgt.Location.Y)

        ' Sixths of the name group, less gaps. For 302, (302 - 16) \ 6 = 47, and CheckRenfort gets
        ' two of them plus 8 (102) before the previous/next buttons.
        LarRenfort = (LarGroupeNom - 16) \ 6
        BttnDgtPréc.Size = New Size(LarRenfort, BttnAjoutDgt_Hau)
        BttnDgtSuiv.Size = New Size(LarRenfort, BttnDgtPréc.Size.Height)
        BttnExtensH.Size = New Size(LarRenfort, BttnAjoutDgt_Hau)
        BttnExtensV.Size = New Size(LarRenfort, BttnExtensH.Size.Height)

        CheckRenfort.Size = New Size(2 * LarRenfort + 8, BttnAjoutDgt_Hau)
        ' In EdiTeam mode this row drops below the add/rename/delete buttons. Otherwise it reuses
        ' their row, 2 px lower.
        If My.Settings.ModEdiTeam Then
            CheckRenfort.Location = New Point(ComboNomDgt.Location.X + 1, BttnAjoutDgt.Location.Y + BttnAjoutDgt.Size.Height + 6)
        Else
            CheckRenfort.Location = New Point(ComboNomDgt.Location.X + 1, BttnAjoutDgt.Location.Y + 2)
        End If
        BttnDgtPréc.Location = New Point(CheckRenfort.Location.X + CheckRenfort.Size.Width + 2, CheckRenfort.Location.Y - 1)
        BttnDgtSuiv.Location = New Point(BttnDgtPréc.Location.X + BttnDgtPréc.Size.Width + 2, BttnDgtPréc.Location.Y)
        ' ExtensH is right-aligned with the first-name box, closing the navigation row on the same
        ' edge as the delete button.
        BttnExtensH.Location = New Point((TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width) - BttnExtensH.Size.Width, BttnDgtPréc.Location.Y)

        ' PanelHebdo starts to the right of the name group, at the name row's top.
        PanelHebdo.Location = New Point(TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width + InterPanel + 2, LocY_Nom)

        BttnEdiTeam.Location = New Point(4 + InterPanel, 6)
        ComboWeekOtt.Location = New Point(BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width + InterPanel, BttnEdiTeam.Location.Y)

        ' Runs after BttnEdiTeam and ComboWeekOtt are placed and before the panel widths below are
        ' computed from them.
        Appli_EdiTeamMode()

        ComboWeekOtt.Size = New Size(ComboWeekOtt_Lar, ComboWeekOtt.Size.Height)
        ' The panel width is the top row plus side margins: twice BttnEdiTeam's X, the EdiTeam
        ' button, the week combo, the planning button and two gaps.
        PanelHebdo_Lar = 2 * BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width + ComboWeekOtt_Lar + BttnPlanifPart_Lar + 2 * InterPanel
        ' If the weekly-max row (label, combo, extend and surplus buttons, 2 px gaps and both
        ' margins) is wider than the top row, the panel widens to fit it. The planning button then
        ' absorbs the extra so the top row still fills the panel.
        If (LblMaxHeb.Size.Width + 2 + ComboHebMax.Size.Width + 2 + BttnEtendMax.Size.Width + 2 + BttnSurPlus.Size.Width + 2 * BttnEdiTeam.Location.X) > PanelHebdo_Lar Then
            PanelHebdo_Lar = LblMaxHeb.Size.Width + 2 + ComboHebMax.Size.Width + 2 + BttnEtendMax.Size.Width + 2 + BttnSurPlus.Size.Width + 2 * BttnEdiTeam.Location.X
            BttnPlanifPart_Lar = PanelHebdo_Lar - (2 * BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width + ComboWeekOtt.Size.Width + 2 * InterPanel)
        End If
        BttnPlanifPart.Size = New Size(BttnPlanifPart_Lar, BttnPlanifPart_Hau)
        BttnPlanifPart.Location = New Point(ComboWeekOtt.Location.X + ComboWeekOtt.Size.Width + InterPanel, ComboWeekOtt.Location.Y)

        If My.Settings.ModEdiTeam Then
            ' The Y offset comes from BttnRajoutTot's position as it stands when this line runs,
            ' plus 10 below the planning-button height in EdiTeam mode or 4 otherwise; that button
            ' is moved further down in this method.
            BttnSurPlus.Location = New Point(PanelHebdo_Lar - BttnSurPlus.Size.Width - BttnEdiTeam.Location.X, BttnRajoutTot.Location.Y + BttnPlanifPart_Hau + 10)
        Else
            BttnSurPlus.Location = New Point(PanelHebdo_Lar - BttnSurPlus.Size.Width - BttnEdiTeam.Location.X, BttnRajoutTot.Location.Y + 4)
        End If
        ' The extend buttons take what is left of the EdiTeam-plus-week-combo width after the hour
        ' combo, the surplus button and 20 px of gaps.
        BttnEtendMax.Size = New Size(BttnEdiTeam.Size.Width + ComboWeekOtt.Size.Width - ComboHebMax.Size.Width - BttnSurPlus.Size.Width - 20, BttnEtendMax_Hau)
        BttnEtendMin.Size = New Size(BttnEtendMax.Size.Width, BttnEtendMax.Size.Height)
        ' The max row is built right to left: surplus at the right margin, then extend 2 px to its
        ' left, then the combo 4 px further. The label goes at the left margin, 4 px lower so its
        ' text lines up with the combo.
        BttnEtendMax.Location = New Point(BttnSurPlus.Location.X - BttnEtendMax.Width - 2, BttnSurPlus.Location.Y)
        ComboHebMax.Location = New Point(BttnEtendMax.Location.X - ComboHebMax.Size.Width - 4, BttnSurPlus.Location.Y)
        LblMaxHeb.Location = New Point(BttnEdiTeam.Location.X, ComboHebMax.Location.Y + 4)

        ' The min row repeats the max row's columns, 6 px below the surplus button.
        BttnDeficit.Location = New Point(BttnSurPlus.Location.X, BttnSurPlus.Location.Y + BttnSurPlus.Size.Height + 6)
        BttnEtendMin.Location = New Point(BttnEtendMax.Location.X, BttnDeficit.Location.Y)
        ComboHebMin.Location = New Point(ComboHebMax.Location.X, BttnDeficit.Location.Y)
        LblMinHeb.Location = New Point(LblMaxHeb.Location.X, ComboHebMin.Location.Y + 4)

        ' The panel height ends 8 px under the min combo, so PanelHebdo's bottom edge depends on
        ' the whole max/min stack.
        PanelHebdo.Size = New Size(PanelHebdo_Lar, ComboHebMin.Location.Y + ComboHebMin.Size.Height + 8)

        ' Two equal halves of the inner width less one gap. For a width of 300, InterPanel 6 and a
        ' margin of 10: (300 - 6 - 20) / 2 = 137.
        BttnRajoutTot.Size = New Size(CInt((PanelHebdo.Size.Width - InterPanel - 2 * BttnEdiTeam.Location.X) / 2), BttnPlanifPart_Hau)
        BttnRetraitTot.Size = New Size(BttnRajoutTot.Size.Width, BttnRajoutTot.Size.Height)

        ' The free height between the planning button's bottom and the max row's top is split
        ' equally above and below the add/withdraw-all row, which centres that row.
        Dim InterEtend_Plan As Integer = CInt((BttnEtendMax.Location.Y - BttnPlanifPart.Location.Y - BttnPlanifPart.Size.Height - BttnRetraitTot.Size.Height) / 2)
        BttnRetraitTot.Location = New Point(PanelHebdo.Size.Width - BttnRetraitTot.Size.Width - BttnEdiTeam.Location.X, BttnPlanifPart.Location.Y + BttnPlanifPart.Size.Height + InterEtend_Plan)
        BttnRajoutTot.Location = New Point(BttnEdiTeam.Location.X - 1, BttnRetraitTot.Location.Y)

        ' PanelVisOtt spans from the add button to 4 px short of ExtensH. Its bottom is aligned
        ' with PanelHebdo's bottom.
        PanelVisOtt.Size = New Size(BttnExtensH.Location.X - BttnAjoutDgt.Location.X - 4, UpDoOttHr.Size.Height + 12)
        PanelVisOtt.Location = New Point(ComboNomDgt.Location.X, PanelHebdo.Location.Y + PanelHebdo.Size.Height - PanelVisOtt.Size.Height)

        BttnExtensV.Location = New Point(PanelVisOtt.Location.X + PanelVisOtt.Size.Width - BttnExtensV.Size.Width + 1, BttnDgtPréc.Location.Y)
        ' BttnRedim takes ExtensH's column and matches PanelVisOtt's top and height.
        BttnRedim.Location = New Point(BttnExtensH.Location.X, PanelVisOtt.Location.Y)
        BttnRedim.Size = New Size(BttnExtensH.Size.Width, PanelVisOtt.Size.Height)

        ' Inside PanelVisOtt, the minute spinner sits at the right with a margin scaled by
        ' CoeffPersAff and is vertically centred. The separator label and the hour spinner follow
        ' leftward with 2 px gaps.
        UpDoOttMn.Location = New Point(CInt(PanelVisOtt.Size.Width - UpDoOttMn.Size.Width - 6 * CoeffPersAff), (PanelVisOtt.Size.Height - UpDoOttMn.Size.Height) \ 2)
        LblOttHr.Location = New Point(UpDoOttMn.Location.X - LblOttHr.Size.Width - 2, UpDoOttMn.Location.Y + 1)
        UpDoOttHr.Location = New Point(LblOttHr.Location.X - UpDoOttHr.Size.Width - 2, UpDoOttMn.Location.Y)
        BttnObjectif.Size = New Size(BttnObjectif_Lar, PanelVisOtt.Size.Height - 8)
        BttnObjectif.Location = New Point(6, (PanelVisOtt.Size.Height - BttnObjectif.Size.Height) \ 2)

        BttnAttribuées.Size = New Size(PanelVisOtt.Location.X + LarGroupeNom - LocX_BttnAttribuées, BttnAttribuées_Hau)

        LblCptAttribués.Size = New Size((BttnAttribuées.Size.Width - 4) \ 2, HauCheckV + 2)
        LblCptAnnexes.Size = New Size(LblCptAttribués.Size.Width, LblCptAttribués.Size.Height)

        ' A quarter of the attribution width, less gaps, for the four per-row counters (NF, Ind,
        ' Ext, For) that Construire_GroupAttrib_1 places side by side.
        LarVAttrib = CInt((BttnAttribuées.Size.Width - 8) / 4)
        BttnVADActiver.Size = New Size(Lar_BttnVADActiver, BttnAttribuées.Size.Height)

        ' Suite de Construire_Groupattrib_1 ... qui est appelé plus bas

        For i = 0 To 19
            ' Twenty rows are always created whatever the number of items; FDgtPrime chooses a
            ' check box or an acquisition combo for each row. Construire_GroupAttrib_1 positions
            ' only rows 0 to RangDerAct.
            If My.Settings.FDgtPrime Then
                Creer_CheckV(i)
            Else
                Creer_ComboAcq(i)
            End If
            Creer_UpDo_MAD(i)
            Creer_Cpt_MAD(i)
            Creer_LblVAPourv(i)

            Creer_GroupeVAttribs(i)

        Next i


        Colorer_GroupVac()

        If My.Settings.FDgtPrime Then
            Bttn_Glob.Size = New Size(LblCompétences_Lar, LblCompétences_Hau)
        End If

        MaxDesCorr = False

    End Sub


    ''' <summary>
    ''' FDgtPrime selects the layout. Construire_1 uses the CheckV rows made by Construire_Bases
    ''' under the same setting.
    ''' </summary>
    Public Sub Construire()
        If My.Settings.FDgtPrime Then
            Construire_1()
        Else
            Construire_2()
        End If
    End Sub


    ''' <summary>
    ''' Stacks one row per active item below the skills header, in fixed columns, then places the
    ''' footer row after the last one. It needs Lar_Cpt_MAD and LarVAttrib already computed.
    ''' </summary>
    Public Sub Construire_GroupAttrib_1()

        Dim AjoutHau_Titre As Integer
        Dim Loc_x_Cpt_MAD As Integer
        Dim Loc_x_LblVAPourv As Integer

        Loc_x_Cpt_MAD = BttnCalerVAD.Location.X + LarUpDoV + 2
        ' The pourvu column comes after two counter columns (Cpt_MAD and Cpt_VADZon), each
        ' Lar_Cpt_MAD wide plus a 2 px gap.
        Loc_x_LblVAPourv = Loc_x_Cpt_MAD + 2 * (Lar_Cpt_MAD + 2)

        ' Actualisé par Constr..

        For i As Integer = 0 To ClsVac.RangDerAct

            ' Row i sits i row-pitches below the header. With the header bottom at 100, VEcart 4
            ' and HauCheckV 20, row 0 is at y 104 and row 1 at y 128.
            CheckV(i).Location = New Point(LocX_CheckV, Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + i * (VEcart + HauCheckV))
            CheckV(i).Padding = New Padding(4, 0, 0, 0)
            LblVAttrib_NF(i).Location = New Point(LocX_LblCptAttribués, CheckV(i).Location.Y)
            ' The Ind, Ext and For counters are positioned only when ModAll is true; otherwise
            ' only the NF counter moves.
            If ModAll Then
                LblVAttribInd(i).Location = New Point(LblVAttrib_NF(i).Location.X + LarVAttrib + 2, CheckV(i).Location.Y)
                LblVAttribExt(i).Location = New Point(LblVAttribInd(i).Location.X + LarVAttrib + 2, CheckV(i).Location.Y)
                LblVAttribFor(i).Location = New Point(LblVAttribExt(i).Location.X + LarVAttrib + 2, CheckV(i).Location.Y)
            End If

            UpDo_MAD(i).Location = New Point(BttnCalerVAD.Location.X, CheckV(i).Location.Y)

            Cpt_MAD(i).Location = New Point(Loc_x_Cpt_MAD, CheckV(i).Location.Y)
            Cpt_MAD(i).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            Cpt_VADZon(i).Location = New Point(Loc_x_Cpt_MAD + Lar_Cpt_MAD + 2, CheckV(i).Location.Y)
            Cpt_VADZon(i).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            LblVAPourv(i).Location = New Point(Loc_x_LblVAPourv, CheckV(i).Location.Y)
            LblVAPourv(i).Size = New Size(2 * Lar_Cpt_MAD + 2, HauCheckV)

        Next i

        ' The footer goes where row RangDerAct + 1 would be. With no active row (-1), it takes row
        ' 1's slot instead of row 0's, leaving one empty row under the header.
        If ClsVac.RangDerAct > -1 Then
            ' +1 car Inchallah il y a un ...
            AjoutHau_Titre = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + (ClsVac.RangDerAct + 1) * (VEcart + HauCheckV)
        Else
            AjoutHau_Titre = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + VEcart + HauCheckV
        End If
        ' The footer lines up with the columns above: the global button under the names, the two
        ' totals under the counters, the import button under the spinners and the four column
        ' captions under their counter columns.
        Bttn_Glob.Location = New Point(LocX_Nom, AjoutHau_Titre)
        LblCptAttribués.Location = New Point(LocX_LblCptAttribués, AjoutHau_Titre)
        LblCptAnnexes.Location = New Point(LblCptAttribués.Location.X + LblCptAttribués.Size.Width + 2, AjoutHau_Titre)
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X, AjoutHau_Titre)

        Lbl_MADCycle.Location = New Point(Loc_x_Cpt_MAD, AjoutHau_Titre)
        Lbl_VADDisZon.Location = New Point(Loc_x_Cpt_MAD + Lar_Cpt_MAD + 2, AjoutHau_Titre)
        Lbl_ParfEcar_X.Location = New Point(Loc_x_LblVAPourv, AjoutHau_Titre)
        Lbl_ParfEcart.Location = New Point(Lbl_ParfEcar_X.Location.X + Lbl_ParfEcar_X.Size.Width + 2, AjoutHau_Titre)


    End Sub

    ''' <summary>
    ''' Places the dependency panel and the skills header, sizes the four counter columns, fills the
    ''' combos, lays out the rows and then records the form's width and heights.
    ''' </summary>
    Public Sub Construire_1()

        Dim AjoutHau_Titre As Integer

        ' The dependency panel goes under PanelVisOtt and spans the name group plus PanelHebdo.
        ' Its controls are placed right to left: delete 4 px from the edge and vertically centred,
        ' then add, then the combo.
        If My.Settings.GestionDepend And ModAll Then
            PanelDepend.Location = New Point(PanelVisOtt.Location.X, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + 6)
            ComboDep.Size = New Size(PanelHebdo.Size.Width - (2 * Lar_BttnDepend + 8), ComboWeekOtt_Hau)
            PanelDepend.Size = New Size(LarGroupeNom + PanelHebdo.Size.Width + 4, ComboWeekOtt_Hau + 11)
            LblDepend.Location = New Point(4, 8)
            BttnSupprDepend.Location = New Point(PanelDepend.Size.Width - BttnSupprDepend.Size.Width - 4, CInt(Math.Truncate((PanelDepend.Size.Height - ComboDep.Size.Height) / 2) + 1))
            BttnAjoutDepend.Location = New Point(BttnSupprDepend.Location.X - BttnAjoutDepend.Size.Width - 2, BttnSupprDepend.Location.Y)
            ComboDep.Location = New Point(BttnAjoutDepend.Location.X - ComboDep.Size.Width - 2, BttnSupprDepend.Location.Y - 1)
            ' The button height is the combo height less 2 × CoeffPersAff, rounded.
            BttnAjoutDepend.Size = New Size(Lar_BttnDepend, CInt(ComboDep.Size.Height - Math.Round(2 * CoeffPersAff)))
            BttnSupprDepend.Size = New Size(Lar_BttnDepend, BttnAjoutDepend.Size.Height)
            ' The delete-dependency button starts hidden.
            BttnSupprDepend.Visible = False
            AjoutHau_Titre = PanelDepend.Location.Y + PanelDepend.Size.Height + VEcart + 2
        Else
            AjoutHau_Titre = PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + VEcart + 2
        End If

        ' The skills header goes below whichever is lowest, the dependency panel or PanelVisOtt.
        Lbl_Compétences.Location = New Point(LocX_Nom, AjoutHau_Titre)
        BttnAttribuées.Location = New Point(LocX_BttnAttribuées, Lbl_Compétences.Location.Y - 1)

        ' Car "BttnSurPlus.Location.X - BttnSurPlus.Size.Width" pas mal en Max - trop bien.
        With BttnCalerVAD
            ' BttnCalerVAD starts at PanelHebdo's left edge and leaves room for BttnVADActiver
            ' plus 2 px, so the pair spans PanelHebdo's width.
            .Location = New Point(PanelHebdo.Location.X, BttnAttribuées.Location.Y)
            .Size = New Size(PanelHebdo.Size.Width - (BttnVADActiver.Size.Width + 2), BttnAttribuées.Size.Height)

        End With
        BttnVADActiver.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 2, BttnAttribuées.Location.Y)

        ' Four equal caption columns from the pair's width, less the spinner column and gaps. With
        ' a combined width of 300 and LarUpDoV 40: (300 - 40 - 8) / 4 = 63.
        Lar_Cpt_MAD = CInt(((BttnCalerVAD.Size.Width + BttnVADActiver.Size.Width) - LarUpDoV - 8) / 4)
        Lbl_MADCycle.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_VADDisZon.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcar_X.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcart.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)

        ComboWeekOtt.Visible = True

        AutoSizeMode = AutoSizeMode.GrowAndShrink

        If My.Settings.InfoBulles Then BullAide_init()

        Rafraichir_ComboNomDgt()
        Rafraichir_ComboWeekOtt()

        ' Must follow the Lar_Cpt_MAD computation, because the row and footer columns are spaced
        ' by it.
        Construire_GroupAttrib_1()

        ' Pour que les contrôles soient redimensionnés selon fiche factorisée.
        If RedimDgtControls Then
            Redim_Controls(CoeffPersAff)
            RedimDgtControls = False
        End If

        ' Hau_NoVac is the form height without the attribution area: the lowest panel's bottom
        ' plus BordBas.
        If My.Settings.GestionDepend And ModAll Then
            Hau_NoVac = PanelDepend.Location.Y + PanelDepend.Size.Height + BordBas
        Else
            Hau_NoVac = PanelHebdo.Location.Y + PanelHebdo.Size.Height + BordBas
        End If

        Lar_Fiche = PanelHebdo.Location.X + PanelHebdo.Size.Width + BordDroit
        ' The full height runs to the footer counters placed by Construire_GroupAttrib_1.
        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas

        Colorer_LblVAttrib_NF_1()

    End Sub

    ''' <summary>
    ''' Recomputes the full height from the footer's current position, using the same formula
    ''' Construire_1 ends with.
    ''' </summary>
    Public Sub Ajuster_Hau_Fiche()

        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas
    End Sub


    ''' <summary>
    ''' Follows Construire_1 step for step but lays out rows with Construire_GroupAttrib_2, and does
    ''' not set Hau_NoVac, Lar_Fiche or Hau_Fiche or recolour the counters.
    ''' </summary>
    Public Sub Construire_2()

        Dim AjoutHau_Titre As Integer

        If My.Settings.GestionDepend And ModAll Then
            PanelDepend.Location = New Point(PanelVisOtt.Location.X, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + 6)
            ComboDep.Size = New Size(PanelHebdo.Size.Width - (2 * Lar_BttnDepend + 8), ComboWeekOtt_Hau)
            PanelDepend.Size = New Size(LarGroupeNom + PanelHebdo.Size.Width + 4, ComboWeekOtt_Hau + 11)
            LblDepend.Location = New Point(4, 8)
            BttnSupprDepend.Location = New Point(PanelDepend.Size.Width - BttnSupprDepend.Size.Width - 4, CInt(Math.Truncate((PanelDepend.Size.Height - ComboDep.Size.Height) / 2) + 1))
            BttnAjoutDepend.Location = New Point(BttnSupprDepend.Location.X - BttnAjoutDepend.Size.Width - 2, BttnSupprDepend.Location.Y)
            ComboDep.Location = New Point(BttnAjoutDepend.Location.X - ComboDep.Size.Width - 2, BttnSupprDepend.Location.Y - 1)
            BttnAjoutDepend.Size = New Size(Lar_BttnDepend, CInt(ComboDep.Size.Height - Math.Round(2 * CoeffPersAff)))
            BttnSupprDepend.Size = New Size(Lar_BttnDepend, BttnAjoutDepend.Size.Height)
            BttnSupprDepend.Visible = False
            AjoutHau_Titre = PanelDepend.Location.Y + PanelDepend.Size.Height + VEcart + 2
        Else
            AjoutHau_Titre = PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + VEcart + 2
        End If

        Lbl_Compétences.Location = New Point(LocX_Nom, AjoutHau_Titre)
        BttnAttribuées.Location = New Point(LocX_BttnAttribuées, Lbl_Compétences.Location.Y - 1)

        ' Car "BttnSurPlus.Location.X - BttnSurPlus.Size.Width" pas mal en Max - trop bien.
        With BttnCalerVAD
            .Location = New Point(PanelHebdo.Location.X, BttnAttribuées.Location.Y)
            .Size = New Size(PanelHebdo.Size.Width - (BttnVADActiver.Size.Width + 2), BttnAttribuées.Size.Height)

        End With
        BttnVADActiver.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 2, BttnAttribuées.Location.Y)

        Lar_Cpt_MAD = CInt(((BttnCalerVAD.Size.Width + BttnVADActiver.Size.Width) - LarUpDoV - 8) / 4)
        Lbl_MADCycle.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_VADDisZon.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcar_X.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcart.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)

        ComboWeekOtt.Visible = True

        AutoSizeMode = AutoSizeMode.GrowAndShrink

        If My.Settings.InfoBulles Then BullAide_init()

        Rafraichir_ComboNomDgt()
        Rafraichir_ComboWeekOtt()

        Construire_GroupAttrib_2()

        ' Pour que les contrôles soient redimensionnés selon fiche factorisée.
        If RedimDgtControls Then
            Redim_Controls(CoeffPersAff)
            RedimDgtControls = False
        End If

    End Sub

    ''' <summary>
    ''' Does nothing when BullAide is Nothing. ModAll decides whether ClsAll or ClsYll supplies
    ''' CyclePartiel; a partial cycle gets the partial-attribution text on all twenty spinners,
    ''' otherwise the maximum-attribution text.
    ''' </summary>
    Public Sub BullAide_Attrib()

        If BullAide IsNot Nothing Then
            With BullAide

                If ModAll Then

                    If ClsAll.CyclePartiel Then
                        For i As Integer = 0 To 19
                            .SetToolTip(UpDo_MAD(i), COMForm_PartAttrib_Txt)
                        Next i
                    Else

                        For i As Integer = 0 To 19
                            .SetToolTip(UpDo_MAD(i), COMForm_MaxAttrib_Txt)
                        Next i
                    End If
                Else
                    ' Same choice as the ModAll branch, read from ClsYll.
                    If ClsYll.CyclePartiel Then
                        For i As Integer = 0 To 19
                            .SetToolTip(UpDo_MAD(i), COMForm_PartAttrib_Txt)
                        Next i
                    Else
                        For i As Integer = 0 To 19
                            .SetToolTip(UpDo_MAD(i), COMForm_MaxAttrib_Txt)
                        Next i
                    End If

                End If


            End With
        End If

    End Sub


End Class
