' Builds, positions and refreshes the bottom strip of a form laid out as LiDAllMax rows. The strip
' holds the EcarTot and EcarZon labels, a stats toggle and three icon buttons, and the code also
' drives the six per-row stats labels that replace the row's Ecar buttons while stats are shown.
' Construire creates every group in a fixed order, fills values, builds this strip and then
' applies language text and theme. Dessiner later only moves the existing controls with the same
' position formulas, so the two must change together. AfficheStat is shared by the row visibility,
' the stats button look and Rafraichir_LblStat, and SaisieActive is cleared while bulk updates
' run. Row indexes go through OBase.ClsAll.IdDgt_Lin to reach OBase.ClsDgt.lstDgt entries for
' names and stored limits.
Partial Public Class Form_ANT
    Inherits Form

    ''' <summary>
    ''' Always refreshes the StatWE figures first. It then writes zone figures into each row's
    ''' labels only while AfficheStat is True, so with the flag off, or with LiDAllMax at 0, the
    ''' labels keep their previous text. Lbl_MaxDeWET and Lbl_MaxDeWECT are not written by this
    ''' loop.
    ''' </summary>
    Private Sub Rafraichir_LblStat() 'ss-prg appelé par : Rafraichir_Stats, Montrer_LblTotZon et Bttn_Stats_Clicked

        'stats de la présence sur le lieu de résidence
        Rafraichir_StatWE()

        If AfficheStat = True Then
            'par femme

            'Les paramètres min max - voir grille calcul stat quotidiennes dans document de suivi.

            'boucler sur le nbre de lignes de la zone

            Dim Heb As Integer
            For IndexL = 0 To LiDAllMax - 1
                'Min-Heb ------------------------------------
                'trouver le minimum d'Heb effectif
                Heb = OBase.ClsAll.MinHeb_SurZon(IndexL)

                ' MinHeb_SurZon returns -1 when it has no value for the row; that case shows a
                ' placeholder instead of formatting -1 as minutes.
                If Heb = -1 Then
                    Lbl_MinHeb(IndexL).Text = "-- : --"
                Else
                    Lbl_MinHeb(IndexL).Text = OBase.MnsEnString(Heb)
                End If

                'Hr-Consec ----------------------------------
                Lbl_HrConsec(IndexL).Text = OBase.MnsEnString(OBase.ClsAll.MaxMnsConsec_SurZon(IndexL))
                ' These two counts are shown as plain integers, while the two minute figures above
                ' go through MnsEnString.
                Lbl_MaxDeTouVa(IndexL).Text = OBase.ClsAll.MaxDeTouVa_SurZon(IndexL).ToString
                Lbl_VacConsec(IndexL).Text = OBase.ClsAll.MaxVacConsec_SurZon(IndexL).ToString
            Next
        End If
    End Sub
    ''' <summary>
    ''' The look follows AfficheStat: when stats are shown, the theme's panel colors with the v1
    ''' text; otherwise the form's own back and fore colors with the v2 text. IniLang repeats only
    ''' the text choice, not the colors.
    ''' </summary>
    Public Sub Colorer_Bttn_Stats()
        With Bttn_Stats
            If AfficheStat = True Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAPanel3
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel3
                .Text = LBase.FormANT_Bttn_Stats_v1_Txt

            Else

                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
                .Text = LBase.FormANT_Bttn_Stats_v2_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' AfficheStat is flipped before the guard. When stats are turned on while a task runs, the
    ''' method returns with the flag True but every row control, label and the button left as they
    ''' were.
    ''' </summary>
    Private Sub Bttn_Stats_Clicked()
        AfficheStat = Not AfficheStat
        If AfficheStat = True And OBase.ClsAll.TachEnCours = True Then Exit Sub

        ' In each row the two Ecar buttons and the six stats labels take opposite visibility, so
        ' exactly one of the two sets is shown for a given AfficheStat.
        For IndexL = 0 To LiDAllMax - 1
            Bttn_EcarDeVis(IndexL).Visible = Not AfficheStat
            Bttn_EcarDeZon(IndexL).Visible = Not AfficheStat
            Montrer_LigneVisée(IndexL)
            'left-side -----------------
            Lbl_MinHeb(IndexL).Visible = AfficheStat
            Lbl_HrConsec(IndexL).Visible = AfficheStat
            'middle side ---------------------------------------------------
            Lbl_MaxDeWET(IndexL).Visible = AfficheStat
            Lbl_MaxDeTouVa(IndexL).Visible = AfficheStat
            Lbl_MaxDeWECT(IndexL).Visible = AfficheStat
            Lbl_VacConsec(IndexL).Visible = AfficheStat
        Next

        Rafraichir_LblStat() 'doit être appelé avant Colorer_Bttn_Stats()
        Colorer_Bttn_Stats()
        BullAide_BttnStats()

        'Appel de la procédure de contrôle du plan si on re-passe sur l'écran principal
        If AfficheStat = True Then OBase.ClsAll.ContrôlZon(PremKoall, DernKoall)

    End Sub
    ''' <summary>
    ''' For every row, copies the zone figures computed by OBase.ClsAll (MaxDeTouVa, MaxVacConsec,
    ''' NbrDeWET, MaxMnsConsec) into the lstDgt entry of that row. It then refreshes the displayed
    ''' values and runs ContrôlZon_LLcPln over PremKoall to DernKoall, with SaisieActive False for
    ''' the whole pass.
    ''' </summary>
    Private Sub Bttn_Caler_Clicked()
        SaisieActive = False

        Dim ClsAll = OBase.ClsAll

        For IndexL = 0 To LiDAllMax - 1
            ' The row index does not index lstDgt directly; IdDgt_Lin(IndexL) gives the entry to
            ' modify.
            OBase.ClsDgt.Modiff_AllMax(OBase.ClsDgt.lstDgt(ClsAll.IdDgt_Lin(IndexL)), ClsAll.MaxDeTouVa_SurZon(IndexL), ClsAll.MaxVacConsec_SurZon(IndexL), ClsAll.NbrDeWET_SurZon(IndexL), ClsAll.MaxMnsConsec_SurZon(IndexL))
            'ça c'est de la bousasse!!!
        Next

        ' Only the local alias is cleared; OBase.ClsAll itself is untouched.
        ClsAll = Nothing

        'Affichage à jour des variables
        Rafraichir_AllUpDo()

        FormAll.ContrôlZon_LLcPln(PremKoall, DernKoall)

        SaisieActive = True

    End Sub
    ''' <summary>
    ''' Same pass as Bttn_Caler_Clicked, but each row's entry goes through Init_AllMax with no zone
    ''' figures. The closing ContrôlZon_LLcPln runs over ClsBlp.PreColOtt to DerColOtt instead of
    ''' PremKoall to DernKoall.
    ''' </summary>
    Private Sub Bttn_Inipar_Clicked()
        SaisieActive = False

        Dim ClsAll = OBase.ClsAll

        For IndexL = 0 To LiDAllMax - 1
            OBase.ClsDgt.Init_AllMax(OBase.ClsDgt.lstDgt(ClsAll.IdDgt_Lin(IndexL)))
        Next

        ClsAll = Nothing

        'Affichage à jour des variables
        Rafraichir_AllUpDo()

        OBase.FormAll.ContrôlZon_LLcPln(OBase.ClsBlp.PreColOtt, OBase.ClsBlp.DerColOtt)

        SaisieActive = True
    End Sub
    Private Sub Bttn_CopIni_Clicked()
        Form_AIN.OUVRIR_PARAMS(29) 'équivalent à Me.Dispose et rappeler le formulaire avec onglet sélectionné
    End Sub
    ''' <summary>
    ''' Cycles TypeCompt and redraws the counters. With CycleMensuel True, any value below 3 jumps
    ''' to 4, 3 becomes 4, 4 becomes 5 and 5 or more returns to 4, so repeated clicks alternate 4,
    ''' 5, 4. Otherwise, below 4 jumps to 5, 4 or 5 adds 1 and 6 or more returns to 5, so clicks
    ''' alternate 5, 6, 5.
    ''' </summary>
    Private Sub Lbl_TitrEcarTot_Clicked()

        If CycleMensuel = True Then
            'switch barbare entre 3 options
            If OBase.FormAll.TypeCompt < 3 Then
                OBase.FormAll.TypeCompt = 4
            Else
                If OBase.FormAll.TypeCompt < 5 Then
                    OBase.FormAll.TypeCompt += 1
                Else
                    OBase.FormAll.TypeCompt = 4
                End If
            End If
        Else
            'switch barbare entre 2 options
            If OBase.FormAll.TypeCompt < 4 Then
                OBase.FormAll.TypeCompt = 5
            Else
                If OBase.FormAll.TypeCompt < 6 Then
                    OBase.FormAll.TypeCompt += 1
                Else
                    OBase.FormAll.TypeCompt = 5
                End If
            End If
        End If

        Actu_BttnTypeCpt()
        OBase.FormAll.Rafraichir_Compteurs()

    End Sub
    ''' <summary>
    ''' Creates the bottom strip once, just under the last row. Its top is HMrg_Bord_Pln + LiDAllMax
    ''' * (BttnAllLLc_Hau + SautLblAll), for example 10 + 5 * (20 + 4) = 130 with five rows. Each
    ''' control is hidden when LiDAllMax is 0. Dessiner recomputes the same locations, so a formula
    ''' changed here must change there too.
    ''' </summary>
    Private Sub Creer_GroupBas()

        'EcarTot --------------------
        Lbl_TitrEcarTot = New Label
        With Lbl_TitrEcarTot
            .AutoSize = False
            .Location = New Point(1, HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(EcartDe_Lar + 3, LblLLC_Hau + 2)
            .FlatStyle = FlatStyle.Flat
            .Name = "TitrEcarTot"

            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDAllMax > 0
        End With
        Me.Controls.Add(Lbl_TitrEcarTot)
        ' Clicking the title, not the value label below it, is what cycles TypeCompt.
        AddHandler Lbl_TitrEcarTot.MouseClick, AddressOf Lbl_TitrEcarTot_Clicked

        Lbl_EcarTot = New Label

        With Lbl_EcarTot
            .AutoSize = False
            ' The value label sits 3 pixels under the title and keeps the title's width.
            .Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)
            .Size = New Size(Lbl_TitrEcarTot.Size.Width, LblLLC_Hau + 4)
            .Name = "EcarTot"

            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .Visible = LiDAllMax > 0
        End With
        Me.Controls.Add(Lbl_EcarTot)




        'Ecart sur Zon --------------------------
        Lbl_TitrEcarZon = New Label
        With Lbl_TitrEcarZon
            .AutoSize = False
            ' The total column ends at x = EcartDe_Lar + 4 (1 plus width EcartDe_Lar + 3). The
            ' zone column therefore starts 2 pixels further right and is EcartDe_Lar - 5 wide.
            .Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(EcartDe_Lar - 5, Lbl_TitrEcarTot.Height)
            .Name = "LblTotZon"

            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDAllMax > 0

        End With

        Me.Controls.Add(Lbl_TitrEcarZon)

        Lbl_TotEcarZon = New Label
        With Lbl_TotEcarZon
            .AutoSize = False
            .Location = New Point(Lbl_TitrEcarZon.Location.X, Lbl_EcarTot.Location.Y)
            .Size = New Size(Lbl_TitrEcarZon.Size.Width, LblLLC_Hau + 4)

            .Name = "EcarZon"

            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            ' Unlike Lbl_EcarTot, which ColorAll_Bttn_EcarDeVis recolors from Zérotage, this label
            ' takes its theme colors once here.
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel

            .Visible = LiDAllMax > 0
        End With
        Me.Controls.Add(Lbl_TotEcarZon)

        '###########   Bttn_Stats   #   Bttn_Caler   #   Bttn_CopIni   #   Bttn_IniPar   ##################

        Bttn_Stats = New Button
        With Bttn_Stats

            .AutoSize = False
            ' The stats button starts at the same x as the Bttn_Nom column and stretches to
            ' MargEmpir short of LarFormANT. It sits on the value line, while the three icon
            ' buttons share the title line above it.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblLLC_Hau + 4)
            .Name = "Bttn_Stats"

            .FlatStyle = FlatStyle.Flat
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDAllMax > 0
            .TabIndex = 1

        End With
        AddHandler Bttn_Stats.MouseClick, AddressOf Bttn_Stats_Clicked
        AddHandler Bttn_Stats.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Stats)

        Bttn_Caler = New Button
        With Bttn_Caler

            .AutoSize = False
            .Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
            ' The three icon buttons share the stats button's width: each is (width - 6) \ 3, for
            ' example (150 - 6) \ 3 = 48, which leaves room for two gaps.
            .Size = New Size((Bttn_Stats.Size.Width - 6) \ 3, LblLLC_Hau + 3)
            .Name = " Bttn_Caler"

            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 5
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDAllMax > 0
        End With

        AddHandler Bttn_Caler.MouseClick, AddressOf Bttn_Caler_Clicked
        AddHandler Bttn_Caler.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Caler)

        Bttn_CopIni = New Button
        With Bttn_CopIni

            .AutoSize = False
            ' CopIni is right-aligned with the stats button and Caler left-aligned with it; IniPar
            ' is centered between them below.
            .Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_CopIni"

            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 7
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDAllMax > 0

        End With
        AddHandler Bttn_CopIni.MouseClick, AddressOf Bttn_CopIni_Clicked
        AddHandler Bttn_CopIni.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CopIni)

        ' Interstice is half the space left between Caler and CopIni once two button widths are
        ' removed. With the 150-pixel example, CopIni sits at Caler's x + 102, so (102 - 96) \ 2 =
        ' 3, and IniPar lands at x + 51 with 3 pixels on each side.
        Dim Interstice As Integer = (((Bttn_CopIni.Location.X - Bttn_Caler.Location.X) - (2 * Bttn_Caler.Size.Width)) \ 2)

        Bttn_IniPar = New Button

        With Bttn_IniPar

            .AutoSize = False
            .Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + Interstice, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_IniPar"

            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 6
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDAllMax > 0
        End With

        AddHandler Bttn_IniPar.MouseClick, AddressOf Bttn_Inipar_Clicked
        AddHandler Bttn_IniPar.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_IniPar)

    End Sub
    ''' <summary>
    ''' Names come from the lstDgt entry selected by IdDgt_Lin for each row, not from the row index
    ''' itself.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()

        With OBase.ClsDgt

            For IndexL = 0 To LiDAllMax - 1
                Bttn_Nom(IndexL).Text = .lstDgt(OBase.ClsAll.IdDgt_Lin(IndexL)).NomDgt
                Bttn_Pre(IndexL).Text = .lstDgt(OBase.ClsAll.IdDgt_Lin(IndexL)).PrenomDgt
            Next

        End With
    End Sub
    ''' <summary>
    ''' Renfort colors take priority whenever DgtRen(Lin) is True. Only otherwise does Zérotage
    ''' choose between the ANTEcarDeVis colors and the FormATTLblCptAtt colors.
    ''' </summary>
    Public Sub Colorer_Bttn_EcarDeVis(Lin As Integer)

        With Bttn_EcarDeVis(Lin)

            If OBase.ClsAll.DgtRen(Lin) Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else

                If OBase.ClsAll.Zérotage = True Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End If

            End If

        End With

    End Sub
    ''' <summary>
    ''' Lbl_EcarTot follows the same Zérotage rule as the rows, with no Renfort case.
    ''' </summary>
    Public Sub ColorAll_Bttn_EcarDeVis()
        For IndexL = 0 To LiDAllMax - 1
            Colorer_Bttn_EcarDeVis(IndexL)
        Next

        With Lbl_EcarTot

            If OBase.ClsAll.Zérotage = True Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If

        End With
    End Sub
    ''' <summary>
    ''' Rewrites every language-dependent caption. Colorer_Bttn_Che sets Bttn_Che's text as well as
    ''' its colors, so calling it here refreshes that caption too. Because it writes to
    ''' Lbl_TitrEcarTot, Lbl_TitrEcarZon and Bttn_Stats, it can only run after Creer_GroupBas.
    ''' </summary>
    Public Sub IniLang()

        Me.Text = " " & LBase.FormANT_MainTit_Txt & " : " & OBase.NomSessEnCours
        ContextMS_ANT.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_ANT.Items(1).Text = LBase.COMForm_Palette2_Txt
        Montrer_BttnReset()
        Colorer_Bttn_Che()
        Bttn_Fin.Text = LBase.FormANT_Bttn_Fin_Txt
        Bttn_Blo.Text = LBase.FormANT_Bttn_Blo_Txt
        Bttn_BackUpPrec.Text = LBase.FormANT_Bttn_BackUp_Txt
        Bttn_BackUpSuiv.Text = LBase.FormANT_Bttn_BackUp_Txt
        Bttn_AffichExt.Text = LBase.FormANT_Bttn_AffichExt_Txt
        Bttn_AfficheCP.Text = LBase.FormANT_Bttn_AfficheCP_Txt

        Actu_BttnTypeCpt()
        Bttn_CptN.Text = LBase.COMForm_Nuit_Txt
        Bttn_CptJ.Text = LBase.COMForm_Jour_Txt

        ' A LblSol_TxtEnCours outside 0 to 3 leaves Bttn_Sol's current text, such as one written
        ' by Afficher_NbrSol or Afficher_Relance.
        Select Case LblSol_TxtEnCours
            Case 0 : Bttn_Sol.Text = ""
            Case 1 : Bttn_Sol.Text = LBase.FormANT_LblSol_v1_Txt
            Case 2 : Bttn_Sol.Text = LBase.FormANT_LblSol_v2_Txt
            Case 3 : Bttn_Sol.Text = LBase.FormANT_LblSol_v3_Txt
        End Select

        Lbl_TitrEcarTot.Text = LBase.COMForm_Total_Txt
        Lbl_TitrEcarZon.Text = LBase.COMForm_Somme_Txt

        If AfficheStat = True Then
            Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v1_Txt
        Else
            Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v2_Txt
        End If


    End Sub
    ''' <summary>
    ''' Re-lays out existing controls without creating any. The form size is locked by giving
    ''' minimum and maximum the same size, and each row is moved with visibility set from
    ''' My.Settings.FormAllReduct and AfficheStat. The bottom strip is then moved with the formulas
    ''' of Creer_GroupBas. Sizes are not recomputed, so IniPar's spacing uses the widths set at
    ''' creation.
    ''' </summary>
    Public Sub Dessiner()

        ' The form stays hidden while controls move and is shown again at the end.
        Me.Visible = False

        'La Form -------------------------
        Me.Size = New Size(LarFormANT, HauFormALL)
        Me.MaximumSize = New Size(LarFormANT, HauFormALL)
        Me.MinimumSize = New Size(LarFormANT, HauFormALL)

        Dim LocY As Integer

        'allLLc ------------------
        For Index_L = 0 To LiDAllMax - 1

            LocY = Inter_V + HMrg_Bord_Pln + BttnAllLLc_Hau + Index_L * (BttnAllLLc_Hau + SautLblAll)

            Bttn_BloqLin(Index_L).Location = New Point(1, HMrg_Bord_Pln + Index_L * (BttnAllLLc_Hau + SautLblAll))
            Bttn_Pre(Index_L).Location = New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Index_L * (BttnAllLLc_Hau + SautLblAll))
            Bttn_Nom(Index_L).Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Index_L * (BttnAllLLc_Hau + SautLblAll))

            ' In reduced mode both Ecar buttons and all six stats labels are hidden, whatever
            ' AfficheStat holds.
            Bttn_EcarDeVis(Index_L).Visible = Not (My.Settings.FormAllReduct)

            Bttn_EcarDeZon(Index_L).Visible = Not (My.Settings.FormAllReduct)

            ' Option groups are repositioned only in full mode.
            If My.Settings.FormAllReduct = False Then
                Positionner_GroupOpt(Index_L)
            End If


            Montrer_LigneVisée(Index_L)
            ' A stats label needs both AfficheStat and full mode; Bttn_Stats_Clicked sets them
            ' from AfficheStat alone, and the stats button is disabled in reduced mode.
            Lbl_MinHeb(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_MaxDeWECT(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct

            Lbl_HrConsec(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_MaxDeTouVa(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_VacConsec(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_MaxDeWET(Index_L).Visible = AfficheStat And Not My.Settings.FormAllReduct

        Next

        ''''''''''''    EcartDeVis    #   EcartDeZonOptions    ''''''''''''''''''''''''''''''


        Lbl_TitrEcarTot.Location = New Point(1, HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
        Lbl_EcarTot.Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)

        Lbl_TitrEcarZon.Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
        Lbl_TotEcarZon.Location = New Point(Lbl_TitrEcarZon.Location.X, Lbl_EcarTot.Location.Y)

        Bttn_Stats.Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
        Bttn_Caler.Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
        Bttn_CopIni.Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)

        Dim Interstice As Integer = (((Bttn_CopIni.Location.X - Bttn_Caler.Location.X) - (2 * Bttn_Caler.Size.Width)) \ 2)
        Bttn_IniPar.Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + Interstice, Lbl_TitrEcarTot.Location.Y)


        ' The four bottom buttons are disabled in reduced mode or while OBase.ClsAll.TachEnCours
        ' is True; Construire applies the same rule.
        Bttn_Stats.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)

        Me.Visible = True

    End Sub
    ''' <summary>
    ''' Builds the form in a fixed order: the top, Sol and Aff groups, then the Pre and Nom fonts.
    ''' Next, for each row, it creates the BloqLin, Pre and Nom buttons and the option group, then
    ''' loads values and builds the bottom strip. IniLang must come after Creer_GroupBas, and the
    ''' theme is applied last over everything. SaisieActive is False throughout.
    ''' </summary>
    Public Sub Construire() 'ss-prg appelée par = Initialisation

        SaisieActive = False

        'La Form -------------------------
        Me.Size = New Size(OBase.LarFormANT, OBase.HauFormALL)

        Me.MaximumSize = New Size(OBase.LarFormANT, OBase.HauFormALL)
        Me.MinimumSize = New Size(OBase.LarFormANT, OBase.HauFormALL)
        Me.Location = New Point(0, 0)

        Creer_GroupHaut()

        Creer_GroupSol()

        Creer_GroupAff()
        IniTFont_Bttn_Pre()
        IniTFont_Bttn_Nom()

        For Index_L = 0 To LiDAllMax - 1
            Creer_Bttn_BloqLin(Index_L)
            Creer_Bttn_Pre(Index_L)
            Creer_Bttn_Nom(Index_L)
            Creer_GroupOpt(Index_L)
            Bttn_EcarDeVis(Index_L).Visible = Not (My.Settings.FormAllReduct)
            Bttn_EcarDeZon(Index_L).Visible = Not (My.Settings.FormAllReduct)
            Montrer_LigneVisée(Index_L)
        Next


        'Affichage à jour des variables
        Rafraichir_AllUpDo()


        '------------ On appelle le dessin des 5 IU inclus dans la Form --------------'

        Creer_GroupBas()

        Bttn_Stats.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormAllReduct Or OBase.ClsAll.TachEnCours)

        ''# créer le text
        IniLang()

        ' The counter-type button, the backup buttons and the tooltips are only touched when there
        ' is at least one row.
        If OBase.LiDAllMax > 0 Then

            'Nuit / Jour
            Actu_BttnTypeCpt()

            If OBase.ClsAll.LstBackSol IsNot Nothing Then
                ' The backup navigation and delete buttons appear only when LstBackSol holds two
                ' or more entries; a missing list hides them.
                Bttn_BackUpPrec.Visible = OBase.ClsAll.LstBackSol.Count > 1
                Bttn_BackUpSuiv.Visible = OBase.ClsAll.LstBackSol.Count > 1
                Bttn_SupprBackUp.Visible = OBase.ClsAll.LstBackSol.Count > 1
            Else
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            End If

            'Infobulles
            If My.Settings.InfoBulles = True Then BullAide_init()
        End If

        ''# rafraichir le thème
        Rafraichir_Thème()

        SaisieActive = True

    End Sub
    ''' <summary>
    ''' Sets Bttn_Che's text and colors and an anomaly code passed to BullAide_BttnChe. With OptaVAD
    ''' on, code 1 is tested first, then code 5; with it off the code is 0. Only a 0 code with
    ''' FlexInOne goes on to the quota checks: 2 for a negative EcartQuotaMax, else 3 for a positive
    ''' EcartQuotaMin or 4 for QuotaMinTrop, each gated by its My.Settings flag.
    ''' </summary>
    Public Sub Colorer_Bttn_Che()

        Dim FlagExc As Boolean = False, CodeAno As Integer

        Dim FlexInOne As Boolean = OBase.ClsAll.FlexInOne

        Dim FlagFlexQuotaMax As Boolean = False
        Dim FlagFlexQuotaMin As Boolean = False
        Dim FlagDisp As Boolean = False

        With Bttn_Che
            If OBase.My_Settings_OptaVAD = True Then

                ' FlagExc stays False when FlexInOne is True or FullVAD is False, so those cases
                ' fall through to the code 5 test.
                If FlexInOne = False And OBase.ClsAll.FullVAD = True Then FlagExc = OBase.ClsAll.UneVacRestApourv

                If FlagExc = True Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    CodeAno = 1
                Else
                    'recherche d'un manque d'avails
                    If OBase.ClsAll.UneVacManque_HorRech Or OBase.ClsAll.HorRechADispOk() = False Then
                        ' Code 5 is raised when UneVacManque_HorRech is True or HorRechADispOk
                        ' returns False. Because Or does not short-circuit, HorRechADispOk is
                        ' called even when the first test is already True.
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        CodeAno = 5
                    Else
                        .Text = LBase.FormANT_Bttn_Che_v0_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTExced
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTExced
                        CodeAno = 0
                    End If
                End If
            Else
                .Text = LBase.FormANT_Bttn_Che_v0_Txt
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTExced
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTExced
                CodeAno = 0
            End If

            'checker la sanctuarisation des quota-min et quota-max
            If CodeAno = 0 And FlexInOne = True Then
                'D'aBAAArD controler le quotaMax
                If My.Settings.OptaQuotaMax = True Then FlagFlexQuotaMax = OBase.ClsAll.EcartQuotaMax < 0

                ' The max check comes first and excludes the min checks; FlagFlexQuotaMax stays
                ' False when OptaQuotaMax is off.
                If FlagFlexQuotaMax = True Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    CodeAno = 2
                Else
                    If My.Settings.OptaQuotaMin = True Then
                        FlagDisp = OBase.ClsAll.QuotaMinTrop
                        FlagFlexQuotaMin = OBase.ClsAll.EcartQuotaMin > 0
                    End If

                    If FlagFlexQuotaMin = True Or FlagDisp = True Then
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        ' When both min conditions hold, code 3 wins over 4.
                        If FlagFlexQuotaMin = True Then CodeAno = 3 Else CodeAno = 4
                    End If
                End If

            End If

        End With
        ' The tooltip receives the final code, which is 0 when no branch above raised an anomaly.
        BullAide_BttnChe(CodeAno)
    End Sub
    ''' <summary>
    ''' Writes search progress into Bttn_Sol: an optional countdown prefix, a heart symbol, the free
    ''' memory percent, the solution count with singular or plural wording, and the TotEcarot of
    ''' LstSol(0) formatted by MnsEnString. LstSol must therefore hold at least one entry.
    ''' </summary>
    Public Sub Afficher_NbrSol(tempo As Integer)
        Dim FreeMem As Single = FreeMem_Value()

        Dim TxtPoub As String = ""

        With OBase.ClsAll


            If OBase.My_Settings_RelanceA > 0 And OBase.My_Settings_ModeDeepA = True Then
                ' Remaining seconds use integer division. For example, StartRelance 65000 and
                ' 60500 elapsed give 4500 \ 1000 = 4; at 0 a lightning symbol replaces the number.
                Dim timerem As Integer = CInt((.StartRelance - OBase.ChronoAllQuest.ElapsedMilliseconds) \ 1000)

                If timerem = 0 Then TxtPoub = "⚡     " Else TxtPoub = timerem.ToString & LBase.Seconds_Txt & "   "

            End If

            ' With more than one solution, the heart alternates black and yellow with a period of
            ' 6 ms per free-memory percent. At 50 % the period is 300 ms: elapsed 0 to 299 shows
            ' black and 300 to 599 shows yellow.
            If .NumDeSolFound > 1 Then

                Dim Period As Long = CLng(6 * FreeMem)

                If (OBase.ChronoAllQuest.ElapsedMilliseconds \ Period) Mod 2 = 0 Then
                    Bttn_Sol.Text = TxtPoub & "🖤 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
                Else
                    Bttn_Sol.Text = TxtPoub & "💛 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
                End If
            Else
                Bttn_Sol.Text = TxtPoub & "🖤 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solution_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
            End If
        End With

        ' An immediate repaint is forced only on odd tempo values, for example 3 but not 4.
        If tempo Mod 2 > 0 Then Bttn_Sol.Refresh()

    End Sub
    ''' <summary>
    ''' Shows the countdown alone, computed the same way as in Afficher_NbrSol. At 0 the
    ''' FormCop_RelanCherche_Txt text replaces it, and the button is always repainted at once.
    ''' </summary>
    Public Sub Afficher_Relance()
        Dim timerem As Integer = CInt((OBase.ClsAll.StartRelance - OBase.ChronoAllQuest.ElapsedMilliseconds) \ 1000)

        If timerem = 0 Then Bttn_Sol.Text = LBase.FormCop_RelanCherche_Txt Else Bttn_Sol.Text = LBase.FormCop_Relance_Auto_Txt & timerem.ToString & LBase.Seconds_Txt
        Bttn_Sol.Refresh()
    End Sub

End Class
