' Lays out and wires a form whose lower area shows up to twenty rows, each made of a check box or
' combo box, a numeric spinner and several counter labels, all kept in parallel arrays that share
' one row index. The constructor styles and hooks up the fixed buttons and panels, and Construire
' then picks one of two layouts from a setting. Both layouts place the dependency panel, the
' header row and its buttons, and work out a shared column width. They then position the rows and
' rescale once if asked. Tooltips are rebuilt on each construction. When a spinner changes, its
' value is written into the current record and saved, then the form's counters and any open
' companion form are refreshed. OBase.ModAll chooses which of the two data sets, colours and
' record fields are used throughout.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each array declared with upper bound 19 holds twenty slots, one per displayed row, and the
    ''' same index addresses that row in every one of these arrays.
    ''' </summary>
    Public ComboAcq(19) As System.Windows.Forms.ComboBox
    Public CheckV(19) As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Table of 21 by 20 integers; its second dimension has the same twenty slots as the row
    ''' arrays.
    ''' </summary>
    Public MemDesMax(20, 19) As Integer
    Public UpDo_MAD(19) As NumericUpDown
    Public UpDo_MAD_Name(19) As String
    ''' <summary>
    ''' Index_ComboAcq matches a sender's Name against these strings, so a combo box can only be
    ''' found if its name was stored here at the same index.
    ''' </summary>
    Public ComboAcq_Name(19) As String
    Public ComboTextBack(19) As String
    Public Cpt_MAD(19) As Label
    Public Cpt_VADZon(19) As Label
    Public LblVAPourv(19) As Label
    Public IndexCombAcq(19) As Integer
    ''' <summary>
    ''' Maps a displayed row to the index of the record entry it edits; Change_UpDoMAD reads it only
    ''' in the second layout, where rows and entries need not line up.
    ''' </summary>
    Public IndexVakApt(19) As Integer

    ''' <summary>
    ''' Four labels per row; only the first is always positioned, while the other three are placed
    ''' only when OBase.ModAll is true.
    ''' </summary>
    Public LblVAttrib_NF(19) As Label
    Public LblVAttribInd(19) As Label
    Public LblVAttribExt(19) As Label
    Public LblVAttribFor(19) As Label

    ''' <summary>
    ''' Row height; with VEcart the vertical pitch between rows is 8 + 20 = 28 pixels.
    ''' </summary>
    Dim HauCheckV As Integer = 20
    ''' <summary>
    ''' Width reserved for the spinner column, so the first counter column starts at BttnCalerVAD.X
    ''' + 45 + 2.
    ''' </summary>
    Dim LarUpDoV As Integer = 45
    Dim Lar_BttnVADActiver As Integer = 100

    ''' <summary>
    ''' These positions are evaluated once when the form instance is created, so later changes to
    ''' LocX_Nom, LblCompétences_Lar or LarCheckV do not move them; the check box is centred under
    ''' the header, e.g. a header 120 wide and a check box 100 wide give an offset of 10.
    ''' </summary>
    Dim LocX_CheckV As Integer = LocX_Nom + (LblCompétences_Lar - LarCheckV) \ 2
    Dim LocX_BttnAttribuées As Integer = LocX_Nom + LblCompétences_Lar
    Dim LocX_LblCptAttribués As Integer = LocX_BttnAttribuées + 2
    Dim VEcart As Integer = 8
    Dim ChoixZone As Integer = 0 ' Zone Constraint 0=None: 1=MAD . 2=Y

    '==============================================================
    '==              I N I T I A L I S A T I O N                 ==
    '==============================================================
    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Gives the buttons their face colours in three groups (Gainsboro, SeaShell, Silver)
        ' before the paint handlers are attached.
        Call OBase.Set_BttnSys(BttnAjoutDgt, Color.Gainsboro)
        Call OBase.Set_BttnSys(BttnRenomDgt, Color.Gainsboro)
        Call OBase.Set_BttnSys(BttnSupprDgt, Color.Gainsboro)
        Call OBase.Set_BttnSys(BttnRajoutTot, Color.SeaShell)
        Call OBase.Set_BttnSys(BttnRetraitTot, Color.SeaShell)
        Call OBase.Set_BttnSys(BttnPlanifPart, Color.SeaShell)
        Call OBase.Set_BttnSys(BttnEtendMax, Color.SeaShell)
        Call OBase.Set_BttnSys(BttnEtendMin, Color.SeaShell)
        Call OBase.Set_BttnSys(BttnAttribuées, Color.Silver)
        Call OBase.Set_BttnSys(BttnCalerVAD, Color.Silver)
        Call OBase.Set_BttnSys(BttnVADActiver, Color.Silver)
        Call OBase.Set_BttnSys(BttnAjoutDepend, Color.Gainsboro)
        Call OBase.Set_BttnSys(BttnSupprDepend, Color.Gainsboro)
        ' Every button listed here is drawn by Bttn_Paint3D; a new button needs its own line to
        ' get the same look.
        AddHandler BttnAjoutDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRenomDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRajoutTot.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRetraitTot.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnPlanifPart.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEtendMax.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEtendMin.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAttribuées.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnVADActiver.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSurPlus.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnDeficit.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_Glob.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRedim.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEdiTeam.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAjoutDepend.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprDepend.Paint, AddressOf Bttn_Paint3D

        ' The three panels get their bevelled border from Panel_Biseau.
        AddHandler PanelJour.Paint, AddressOf Panel_Biseau
        AddHandler PanelDepend.Paint, AddressOf Panel_Biseau
        AddHandler PanelVisOtt.Paint, AddressOf Panel_Biseau


        '=== Correctif pour un FORM épuré quand il s'initialise ========
        Visible = False
        ' Transparent back and fore colours leave only the stretched background image visible on
        ' these image buttons.
        BttnExtensV.BackColor = Color.Transparent
        BttnExtensV.ForeColor = Color.Transparent
        BttnExtensV.BackgroundImageLayout = ImageLayout.Stretch
        BttnExtensH.BackColor = Color.Transparent
        BttnExtensH.ForeColor = Color.Transparent
        BttnExtensH.BackgroundImageLayout = ImageLayout.Stretch
        BttnDgtPréc.BackColor = Color.Transparent
        BttnDgtPréc.ForeColor = Color.Transparent
        ' The previous and next buttons take images 0 and 1 of LstFlèches, so that list must hold
        ' at least two images or these lines throw.
        BttnDgtPréc.BackgroundImage = LstFlèches.Images(0)
        BttnDgtPréc.BackgroundImageLayout = ImageLayout.Stretch

        BttnDgtSuiv.BackColor = Color.Transparent
        BttnDgtSuiv.ForeColor = Color.Transparent
        BttnDgtSuiv.BackgroundImage = LstFlèches.Images(1)
        BttnDgtSuiv.BackgroundImageLayout = ImageLayout.Stretch

        BttnRedim.BackColor = Color.Transparent
        BttnRedim.ForeColor = Color.Transparent
        BttnRedim.BackgroundImageLayout = ImageLayout.Stretch

        Bttn_Glob.BackgroundImageLayout = ImageLayout.Stretch
        Bttn_Glob.BackgroundImage = My.Resources.Resources.Ico_StatDgt

        Call IniLang()
        Call FontInit()
        Call DimInit()
        Call Construire_Bases()
    End Sub


    ''' <summary>
    ''' The FDgtPrime setting picks the layout: the first uses one check box per row, the second
    ''' calls Construire_GroupAttrib_2, and Colorer_GroupVac follows the same split.
    ''' </summary>
    Sub Construire()
        If My.Settings.FDgtPrime = True Then
            Construire_1()
        Else
            Construire_2()
        End If
    End Sub

    ''' <summary>
    ''' Places rows 0 to RangDerAct one pitch apart below the header; e.g. with the header bottom at
    ''' 220 the rows sit at 228, 256 and 284. Rows past RangDerAct keep their old positions, and
    ''' with RangDerAct at -1 the loop does not run.
    ''' </summary>
    Sub Construire_GroupAttrib_1()
        Dim Hau_VacantA As Integer
        ' Needs Lar_Cpt_MAD computed first, which Construire_1 does; e.g. BttnCalerVAD.X = 300 and
        ' Lar_Cpt_MAD = 40 give 347 here and 347 + 2 × 42 = 431 for the remaining-capacity column.
        Dim Locx_UpDoMAD As Integer = BttnCalerVAD.Location.X + LarUpDoV + 2
        Dim LocX_LblCapMAD As Integer = Locx_UpDoMAD + 2 * (Lar_Cpt_MAD + 2)
        For V_i = 0 To BBase.Klsvac.RangDerAct
            CheckV(V_i).Location = New Point(LocX_CheckV, Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + V_i * (VEcart + HauCheckV))
            CheckV(V_i).Padding = New Padding(4, 0, 0, 0)
            LblVAttrib_NF(V_i).Location = New Point(LocX_LblCptAttribués, CheckV(V_i).Location.Y)
            If OBase.ModAll = True Then
                ' The three extra labels chain to the right, each LarVAttrib + 2 past the previous
                ' one.
                LblVAttribInd(V_i).Location = New Point(LblVAttrib_NF(V_i).Location.X + LarVAttrib + 2, CheckV(V_i).Location.Y)
                LblVAttribExt(V_i).Location = New Point(LblVAttribInd(V_i).Location.X + LarVAttrib + 2, CheckV(V_i).Location.Y)
                LblVAttribFor(V_i).Location = New Point(LblVAttribExt(V_i).Location.X + LarVAttrib + 2, CheckV(V_i).Location.Y)
            End If

            UpDo_MAD(V_i).Location = New Point(BttnCalerVAD.Location.X, CheckV(V_i).Location.Y)
            Cpt_MAD(V_i).Location = New Point(Locx_UpDoMAD, CheckV(V_i).Location.Y)
            Cpt_MAD(V_i).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            Cpt_VADZon(V_i).Location = New Point(Locx_UpDoMAD + Lar_Cpt_MAD + 2, CheckV(V_i).Location.Y)
            Cpt_VADZon(V_i).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            LblVAPourv(V_i).Location = New Point(LocX_LblCapMAD, CheckV(V_i).Location.Y)
            ' This label spans two counter columns plus the 2-pixel gap between them.
            LblVAPourv(V_i).Size = New Size(2 * Lar_Cpt_MAD + 2, HauCheckV)
        Next
        ' The totals row goes one pitch below the last active row; with RangDerAct = 2 and header
        ' bottom 220 that is 220 + 8 + 3 × 28 = 312. With no active row, 220 + 36 = 256, the same
        ' spot a single row would give.
        If BBase.Klsvac.RangDerAct > -1 Then
            ' Position BttnGlobal Affectés NoVaccant en dernière ligne ou ligne suivante du flex des VA
            Hau_VacantA = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + (BBase.Klsvac.RangDerAct + 1) * (VEcart + HauCheckV)
        Else
            Hau_VacantA = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + VEcart + HauCheckV
        End If

        ' Position BttnGlobal Affectés NoVaccant	
        Bttn_Glob.Location = New Point(LocX_Nom, Hau_VacantA)
        LblCptAttribués.Location = New Point(LocX_LblCptAttribués, Hau_VacantA)
        ' BttnGlobal Affectés aux MAD	
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X, Hau_VacantA)
        Lbl_MADCycle.Location = New Point(Locx_UpDoMAD, Hau_VacantA)
        Lbl_VADDisZon.Location = New Point(Locx_UpDoMAD + Lar_Cpt_MAD + 2, Hau_VacantA)
        Lbl_ParfEcar_X.Location = New Point(LocX_LblCapMAD, Hau_VacantA)
        ' Follows Lbl_ParfEcar_X directly, using the width Construire_1 gave that label.
        Lbl_ParfEcart.Location = New Point(Lbl_ParfEcar_X.Location.X + Lbl_ParfEcar_X.Size.Width + 2, Hau_VacantA)
    End Sub

    ''' <summary>
    ''' Both conditions must hold for the dependency panel to be placed under PanelVisOtt; otherwise
    ''' the header is placed under PanelVisOtt itself.
    ''' </summary>
    Sub Construire_1()
        Dim Hau_CapMAD As Integer
        If My.Settings.GestionDepend = True And OBase.ModAll Then
            PanelDepend.Location = New Point(PanelVisOtt.Location.X, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + 6)
            ComboDep.Size = New Size(PanelJour.Size.Width - (2 * Lar_BttnDepend + 8), ComboWeekOtt_Hau)
            PanelDepend.Size = New Size(LarGroupeNom + PanelJour.Size.Width + 4, ComboWeekOtt_Hau + 11)
            LblDepend.Location = New Point(4, 8)
            ' Centres the buttons vertically in the panel; if the combo keeps the height set
            ' above, the gap is 11 and the offset is Truncate(5.5) + 1 = 6.
            BttnSupprDepend.Location = New Point(PanelDepend.Size.Width - BttnSupprDepend.Size.Width - 4, Math.Truncate((PanelDepend.Size.Height - ComboDep.Size.Height) / 2) + 1)
            ' The controls are placed right to left from the panel's right edge (delete, add, then
            ' combo), using the button widths as they stand before the resizing just below.
            BttnAjoutDepend.Location = New Point(BttnSupprDepend.Location.X - BttnAjoutDepend.Size.Width - 2, BttnSupprDepend.Location.Y)
            ComboDep.Location = New Point(BttnAjoutDepend.Location.X - ComboDep.Size.Width - 2, BttnSupprDepend.Location.Y - 1)
            BttnAjoutDepend.Size = New Size(Lar_BttnDepend, ComboDep.Size.Height - Math.Round(2 * CoeffPersAff))
            BttnSupprDepend.Size = New Size(Lar_BttnDepend, BttnAjoutDepend.Size.Height)
            BttnSupprDepend.Visible = False
            ' The header starts VEcart + 2 = 10 pixels below whichever panel is lowest.
            Hau_CapMAD = PanelDepend.Location.Y + PanelDepend.Size.Height + VEcart + 2
        Else
            Hau_CapMAD = PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + VEcart + 2
        End If
        Lbl_Compétences.Location = New Point(LocX_Nom, Hau_CapMAD)
        BttnAttribuées.Location = New Point(LocX_BttnAttribuées, Lbl_Compétences.Location.Y - 1)
        With BttnCalerVAD
            .Location = New Point(PanelJour.Location.X, BttnAttribuées.Location.Y)
            .Size = New Size(PanelJour.Size.Width - (BttnVADActiver.Size.Width + 2), BttnAttribuées.Size.Height)
        End With
        BttnVADActiver.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 2, BttnAttribuées.Location.Y)

        ' Splits the width of the two header buttons, minus the spinner column and 8 pixels of
        ' gaps, into four equal columns; e.g. 200 + 100 − 45 − 8 = 247, and the / division gives
        ' 61.75 before it is stored.
        Lar_Cpt_MAD = (BttnCalerVAD.Size.Width + BttnVADActiver.Size.Width - LarUpDoV - 8) / 4
        Lbl_MADCycle.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_VADDisZon.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcar_X.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcart.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        ComboWeekOtt.Visible = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' Tooltips are rebuilt on every construction, but only while the setting is on.
        If My.Settings.InfoBulles = True Then Call BullAide_init()

        Call Rafraichir_ComboNomDgt()
        Call Rafraichir_ComboWeekOtt()
        ' Rows are laid out before rescaling, and the flag is cleared so later constructions do
        ' not scale the controls a second time.
        Call Construire_GroupAttrib_1()
        If RedimDgtControls = True Then
            Call Redim_Controls(CoeffPersAff)
            RedimDgtControls = False
        End If
        ' Hau_NoVac is the bottom of the lowest upper panel plus the bottom margin.
        If My.Settings.GestionDepend = True And OBase.ModAll Then
            Hau_NoVac = PanelDepend.Location.Y + PanelDepend.Size.Height + BordBas
        Else
            Hau_NoVac = PanelJour.Location.Y + PanelJour.Size.Height + BordBas
        End If
        ' The form size comes from the right edge of PanelJour and from the bottom of the totals
        ' row placed by Construire_GroupAttrib_1, so these must come after it.
        Lar_Fiche = PanelJour.Location.X + PanelJour.Size.Width + BordDroit
        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas
        Call Colorer_LblVAttrib_NF_1()
    End Sub

    ''' <summary>
    ''' Recomputes the form height with the same formula as the end of Construire_1, for use after
    ''' the totals row has moved.
    ''' </summary>
    Sub Ajuster_Hau_Fiche()
        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas
    End Sub

    ''' <summary>
    ''' Same steps as Construire_1 up to the row layout, but it does not set Hau_NoVac, Lar_Fiche or
    ''' Hau_Fiche and does not colour the attribution labels.
    ''' </summary>
    Sub Construire_2()
        Dim Hau_CapMAD As Integer
        If My.Settings.GestionDepend = True And OBase.ModAll Then
            PanelDepend.Location = New Point(PanelVisOtt.Location.X, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + 6)
            ComboDep.Size = New Size(PanelJour.Size.Width - (2 * Lar_BttnDepend + 8), ComboWeekOtt_Hau)
            PanelDepend.Size = New Size(LarGroupeNom + PanelJour.Size.Width + 4, ComboWeekOtt_Hau + 11)
            LblDepend.Location = New Point(4, 8)
            BttnSupprDepend.Location = New Point(PanelDepend.Size.Width - BttnSupprDepend.Size.Width - 4, Math.Truncate((PanelDepend.Size.Height - ComboDep.Size.Height) / 2) + 1)
            BttnAjoutDepend.Location = New Point(BttnSupprDepend.Location.X - BttnAjoutDepend.Size.Width - 2, BttnSupprDepend.Location.Y)
            ComboDep.Location = New Point(BttnAjoutDepend.Location.X - ComboDep.Size.Width - 2, BttnSupprDepend.Location.Y - 1)
            BttnAjoutDepend.Size = New Size(Lar_BttnDepend, ComboDep.Size.Height - Math.Round(2 * CoeffPersAff))
            BttnSupprDepend.Size = New Size(Lar_BttnDepend, BttnAjoutDepend.Size.Height)
            BttnSupprDepend.Visible = False
            Hau_CapMAD = PanelDepend.Location.Y + PanelDepend.Size.Height + VEcart + 2
        Else
            Hau_CapMAD = PanelVisOtt.Location.Y + PanelVisOtt.Size.Height + VEcart + 2
        End If

        Lbl_Compétences.Location = New Point(LocX_Nom, Hau_CapMAD)
        BttnAttribuées.Location = New Point(LocX_BttnAttribuées, Lbl_Compétences.Location.Y - 1)
        With BttnCalerVAD
            .Location = New Point(PanelJour.Location.X, BttnAttribuées.Location.Y)
            .Size = New Size(PanelJour.Size.Width - (BttnVADActiver.Size.Width + 2), BttnAttribuées.Size.Height)
        End With
        BttnVADActiver.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 2, BttnAttribuées.Location.Y)

        Lar_Cpt_MAD = (BttnCalerVAD.Size.Width + BttnVADActiver.Size.Width - LarUpDoV - 8) / 4
        Lbl_MADCycle.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_VADDisZon.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcar_X.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        Lbl_ParfEcart.Size = New Size(Lar_Cpt_MAD, LblCptAttribués.Size.Height)
        ComboWeekOtt.Visible = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        If My.Settings.InfoBulles = True Then Call BullAide_init()

        Call Rafraichir_ComboNomDgt()
        Call Rafraichir_ComboWeekOtt()
        Call Construire_GroupAttrib_2()
        If RedimDgtControls = True Then
            Call Redim_Controls(CoeffPersAff)
            RedimDgtControls = False
        End If
    End Sub

    ''' <summary>
    ''' Picks one of two texts for all twenty spinners from the CyclePartiel flag of the data set
    ''' matching OBase.ModAll; it returns at once when no tooltip object exists.
    ''' </summary>
    Sub BullAide_Attrib()
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            If OBase.ModAll = True Then
                If BBase.KlsAll.CyclePartiel = True Then
                    For i = 0 To 19
                        .SetToolTip(UpDo_MAD(i), COMForm_PartAttrib_Sem_Txt)
                    Next
                Else
                    For i = 0 To 19

                        .SetToolTip(UpDo_MAD(i), COMForm_MaxAttrib_Sem_Txt)
                    Next
                End If
            Else
                If BBase.KlsYll.CyclePartiel = True Then
                    For i = 0 To 19
                        .SetToolTip(UpDo_MAD(i), COMForm_PartAttrib_Sem_Txt)
                    Next
                Else
                    For i = 0 To 19
                        .SetToolTip(UpDo_MAD(i), COMForm_MaxAttrib_Sem_Txt)
                    Next
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' When LastFlexInOne is set, both gap labels share one text; otherwise each gets its own.
    ''' </summary>
    Sub BullAide_ParfaitEcart()
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            If ModAll = True Then
                If KlsAll.LastFlexInOne = True Then
                    .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarFlex_Txt)
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarFlex_Txt)
                Else
                    .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarX_Txt)
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                End If
            Else
                If KlsYll.LastFlexInOne = True Then
                    .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarFlex_Txt)
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarFlex_Txt)
                Else
                    .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarX_Txt)
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Disposes any earlier ToolTip so repeated constructions do not pile up instances. Leaving
    ''' BullAide at Nothing when the setting is off makes the two helpers above return early. Delays
    ''' are in milliseconds: 2 s before showing, 4 s shown, 0.5 s between controls.
    ''' </summary>
    Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip()
            With BullAide
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500

                .IsBalloon = True

                .SetToolTip(Lbl_MADCycle, MorfDGT_Lbl_MADSem_Txt)
                .SetToolTip(Lbl_VADDisZon, FormDGT_Lbl_VADDisZon_Txt)
                .SetToolTip(BttnDgtPréc, FormDGT_Selection_Unique_Txt)
                .SetToolTip(BttnDgtSuiv, FormDGT_Selection_Unique_Txt)
                .SetToolTip(LblObjectif, MorfDGT_Objectif_Txt)
                .SetToolTip(PanelVisOtt, MorfDGT_Objectif_Txt)
                .SetToolTip(BttnEtendMin, MorfDGT_Extension_a_la_sem_Txt)
                .SetToolTip(BttnEtendMax, MorfDGT_Extension_a_la_sem_Txt)
                .SetToolTip(BttnSurPlus, FormDGT_Surplus_txt)
                .SetToolTip(BttnDeficit, FormDGT_Deficit_txt)
                .SetToolTip(PanelDepend, BullAid_PanelDepend_txt)
                .SetToolTip(LblDepend, BullAid_PanelDepend_txt)
                .SetToolTip(BttnAjoutDepend, BullAid_PanelDepend_txt)
                .SetToolTip(CheckRenfort, BullAid_Statut_Renfort_txt)
                .SetToolTip(BttnEdiTeam, BullAid_BttnEdiTeam_txt)
                .SetToolTip(BttnVADActiver, Annule_AttribSurSem_Txt)
                .SetToolTip(BttnCalerVAD, CaleLimit_Txt)
                .SetToolTip(Bttn_ImporDuModèle, ImporDuModèle_Txt)
                .SetToolTip(BttnRajoutTot, FormDGT_Planif_Totale_Txt)
                .SetToolTip(BttnRetraitTot, FormDGT_Déplanif_Totale_Txt)
                .SetToolTip(BttnAjoutDgt, FormDGT_BttnAjoutDgt_AidTxt)
                .SetToolTip(BttnSupprDgt, FormDGT_BttnSupprDgt_AidTxt)
                .SetToolTip(BttnPlanifPart, MorfDGT_BttnPlanifPart_AidTxt)
                .SetToolTip(LblMinDay, MorfDGT_LblDay_AidTxt)
                .SetToolTip(LblMaxDay, MorfDGT_LblDay_AidTxt)
                .SetToolTip(BttnAttribuées, FormDGT_BttnAttribuées_AidTxt)
            End With
            ' Called only after BullAide exists, since both helpers return early without it.
            Call BullAide_Attrib()
            Call BullAide_ParfaitEcart()
        End If
    End Sub

    ''' <summary>
    ''' No is the displayed row. In the first layout it is also the entry index; in the second it
    ''' goes through IndexVakApt, e.g. IndexVakApt(3) = 7 makes row 3 edit VakApt(7).
    ''' </summary>
    Private Sub Change_UpDoMAD(ByVal No As Integer)
        ' When number changed
        Dim i As Integer ' index competence affichée

        If My.Settings.FDgtPrime = True Then
            i = No
        Else
            i = IndexVakApt(No)
        End If
        ' The mode chooses which limit field receives the value, and that data set's
        ' INIT_AllReqPourCyc then runs on the new limit.
        If ModAll = True Then
            DgtId.VakApt(i).MaxAptParPln = UpDo_MAD(No).Value
            KlsAll.INIT_AllReqPourCyc()
        Else
            DgtId.VakApt(i).MaxAptParCyc = UpDo_MAD(No).Value
            KlsYll.INIT_AllReqPourCyc()
        End If
        ' Puts the edited DgtId back into its list slot before saving that slot, so the save sees
        ' the new value.
        klsdgt.lstDgt(klsdgt.Id_Dgt) = DgtId
        klsdgt.Enreg_EltDgt(klsdgt.Id_Dgt)
        If My.Settings.FDgtPrime = True Then
            Rafraichir_Cpt_VADZon_1(i)
            Rafraichir_Cpt_MAD_1(i)
        Else
            ' The second layout passes both the entry index and the row index, since they can
            ' differ.
            Call Rafraichir_Cpt_VADZon_2(i, No)
            Call Rafraichir_Cpt_MAD_2(i, No)
        End If
        Call Montrer_RestAPourv(i)
        Call Rafraichir_ComptTotaux()
        Call Rafraichir_Bttn_Che()
        ' The companion form is refreshed only if it is open.
        If OBase.ModAll = True Then
            If MorfDAS IsNot Nothing Then
                MorfDAS.Rafraichir_LinMAD(KlsAll.Lin_DgtAll(DgtId))
                MorfDAS.Rafraichir_VAttrib(i, KlsAll.Lin_DgtAll(DgtId))
                MorfDAS.Rafraichir_AllLblAPourv()
                MorfDAS.Rafraichir_ParfaitEcart()
            End If
        Else
            If MorfDYS IsNot Nothing Then
                MorfDYS.Rafraichir_LinMAD(KlsYll.Lin_DgtYll(DgtId))
                MorfDYS.Rafraichir_VAttrib(i, KlsYll.Lin_DgtYll(DgtId))
                MorfDYS.Rafraichir_AllLblAPourv()
                MorfDYS.Rafraichir_ParfaitEcart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Colours the header and all twenty row controls, check boxes or combos depending on the
    ''' layout, with the theme pair for the current mode.
    ''' </summary>
    Private Sub Colorer_GroupVac()
        If OBase.ModAll = True Then
            With Lbl_Compétences
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End With
            If My.Settings.FDgtPrime = True Then
                For i = 0 To 19
                    With CheckV(i)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    End With
                Next
            Else
                For i = 0 To 19
                    With ComboAcq(i)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    End With
                Next
            End If
        Else
            With Lbl_Compétences
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
            End With
            If My.Settings.FDgtPrime = True Then
                For i = 0 To 19
                    With CheckV(i)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    End With
                Next
            Else
                For i = 0 To 19
                    With ComboAcq(i)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    End With
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search over the stored names, returning the first matching index or -1 when none
    ''' matches. Sender.name is resolved at run time, so the sender must expose a Name property.
    ''' </summary>
    Private Function Index_ComboAcq(ByRef Sender As Object) As Integer
        Dim i As Integer

        For i = 0 To 19
            If ComboAcq_Name(i) = Sender.name Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
