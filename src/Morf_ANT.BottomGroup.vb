' Builds and maintains the per-row button columns (lock toggle, first name, name) and the bottom
' group of total labels and action buttons, and keeps their fonts, colours, texts and statistics
' labels in step with the shared KlsAll and Klsdgt data. Every row control uses the same vertical
' formula, HMrg_Bord_Pln + row * (BttnAllLLc_Hau + SautLblAll), and the columns run left to right:
' lock button, Pre button, then the Nom button stretching to the form's right margin.
' IniTFont_Bttn_Pre and IniTFont_Bttn_Nom must run before Creer_Bttn_Pre and Creer_Bttn_Nom,
' because the creators read TailleFontAllBttn_Pre and TailleFontAllBttn_Nom. Row click handlers
' find their row by testing which array button has focus, change the shared state, then push
' refreshes to the dependent forms that are open. Creer_GroupBas places its controls just under
' the last row, and it sizes Caler, IniPar and CopIni from Bttn_Stats, so its creation order
' matters.
Partial Public Class Morf_ANT
    Inherits System.Windows.Forms.Form
#Region "PROCEDURES REGION"
    Private Sub Bttn_BloqLin_Clicked()
        '------EMPLACEMENT DU BLOCAGE LIGNE SELECTIONNE------
        Dim IdLin As Integer
        ' The row is the one whose lock button holds focus; if none does, IdLin keeps its default
        ' of 0.
        For i = 0 To LiDAllMax - 1
            If Bttn_BloqLin(i).Focused Then IdLin = i
        Next
        '------INVERSER LE BLOCAGE------
        '  DE LA ZONE AVEC l'ETAT DES LIGNES     
        With KlsAll
            ' Flips the row's lock flag, redraws its icon, and then applies the new lock state to
            ' every cell column from DebColAll to FinColAll.
            .BloqLin_Lib(IdLin) = Not (.BloqLin_Lib(IdLin))
            Dessin_BttnBloqLin(IdLin)
            For iC As Integer = DebColAll To FinColAll
                .DebloqBloq_Cellule(iC, IdLin, .BloqLin_Lib(IdLin))
            Next
            ' The previous DgtLib value is kept so the refreshes below run only when the row's
            ' free state really changed. DgtLib comes from LinBloqued, not straight from the flag,
            ' so a toggle can leave it unchanged.
            Dim DgtEtaiGavAvant As Boolean = .DgtLib(IdLin)
            .DgtLib(IdLin) = Not (.LinBloqued(IdLin))
            If .DgtLib(IdLin) <> DgtEtaiGavAvant Then
                Montrer_LigneVisée(IdLin)
                ' In shared mode the visible-counter is recomputed first, so the attendance form
                ' and the gap labels refresh from the new count.
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If MorfAtt IsNot Nothing Then MorfAtt.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                ' Each dependent form is told about the change only if it is currently open, which
                ' means its reference is not Nothing.
                If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()
                If MorfDAS IsNot Nothing Then MorfDAS.BloqLin_FromEx(IdLin)
                If MorfRAS IsNot Nothing Then MorfRAS.BloqLin_FromEx(IdLin)
                Colorer_Bttn_Che()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lock button for one row in the leftmost column at x = 1. For example, with HMrg_Bord_Pln 10,
    ''' BttnAllLLc_Hau 20 and SautLblAll 4, row 2 sits at y = 10 + 2 * 24 = 58.
    ''' </summary>
    Private Sub Creer_Bttn_BloqLin(Lin As Integer)
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            .Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(BttnSubRes_Lar, BttnAllLLc_Hau)
            .Name = "Blo_" & Lin
            .FlatStyle = FlatStyle.Flat
            .BackgroundImageLayout = ImageLayout.Center
            .BackgroundImage = LstIcones.Images(1)
            ' All colours are white, including hover and press, so the flat button shows only its
            ' centred icon, image 1 of LstIcones.
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_BloqLin(Lin))
    End Sub
    ''' <summary>
    ''' Finds the largest Courier New size at which the sample text still fits the Pre button box,
    ''' using the hidden reference button only to measure it. The size grows from 2 until
    ''' PreferredSize exceeds BttnPre_Lar or BttnAllLLc_Hau, then drops back by one. For example, if
    ''' 9 fits and 10 overflows, the loop stops at 10 and the result is 9. If even size 2 overflows,
    ''' the result is 1.
    ''' </summary>
    Public Sub IniTFont_Bttn_Pre()
        TailleFontAllBttn_Pre = 2
        With Bttn_PreDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            .Text = "Abcdefghijklm"
            While .PreferredSize.Width <= BttnPre_Lar And .PreferredSize.Height <= BttnAllLLc_Hau
                TailleFontAllBttn_Pre += 1
                .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            End While
            TailleFontAllBttn_Pre -= 1
        End With
    End Sub
    Private Sub Colorer_Bttn_EcarDeZon(iLin As Integer)
        With Bttn_EcarDeZon(iLin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
        End With
    End Sub
    ''' <summary>
    ''' Applies the zone-selected theme colours to every row's zone button and to the zone total
    ''' label Lbl_TotEcarZon.
    ''' </summary>
    Public Sub ColorAll_Bttn_EcarDeZon()
        For Lin As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_EcarDeZon(Lin)
        Next
        With Lbl_TotEcarZon
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
        End With
    End Sub
    Public Sub Colorer_Bttn_Pre(lin As Integer)
        With Bttn_Pre(lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
        End With
    End Sub
    Public Sub ColorAll_Bttn_Pre()
        For iLin As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_Pre(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Pre and Nom buttons share ContextMS_ANT, and this string records which column was pressed
    ''' last.
    ''' </summary>
    Private Sub Bttn_Pre_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "Bttn_Pre"
    End Sub
    ''' <summary>
    ''' Placed one pixel right of the lock column. Its text is the first name of the entry that
    ''' KlsAll.IdDgt_Lin maps to this row, in the font size fixed earlier by IniTFont_Bttn_Pre.
    ''' </summary>
    Private Sub Creer_Bttn_Pre(Lin As Integer)
        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(BttnPre_Lar, BttnAllLLc_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).PrenomDgt
            .ContextMenuStrip = ContextMS_ANT
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).MouseDown, AddressOf Bttn_Pre_MouseDown
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Controls.Add(Bttn_Pre(Lin))
    End Sub
    ''' <summary>
    ''' Same fitting search as IniTFont_Bttn_Pre, but it uses bold type, an upper-case sample and
    ''' the width BttnNom_Lar.
    ''' </summary>
    Public Sub IniTFont_Bttn_Nom()
        TailleFontAllBttn_Nom = 2
        With Bttn_NomDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            .Text = "ABCDEFGHIJKLMNO"
            While .PreferredSize.Width <= BttnNom_Lar And .PreferredSize.Height <= BttnAllLLc_Hau
                TailleFontAllBttn_Nom += 1
                .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            End While
            TailleFontAllBttn_Nom -= 1
        End With
    End Sub
    ''' <summary>
    ''' Stops at the first focused name button, so row 0 is used if none has focus. Ouvrir_MorfDgt
    ''' is expected to leave MorfDgt set before Focus is called.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim IdLin As Integer
        For i = 0 To LiDAllMax - 1
            If Bttn_Nom(i).Focused Then
                IdLin = i
                Exit For
            End If
        Next
        Form_AIN.Ouvrir_MorfDgt(KlsAll.IdDgt_Lin(IdLin))
        MorfDgt.Focus()
    End Sub
    ''' <summary>
    ''' Highlights a row's name and first-name buttons with the axis colours from My.Settings. Any
    ''' row outside 0 to LiDAllMax - 1, such as -1, is ignored.
    ''' </summary>
    Public Sub Pointer_Ligne(Lin As Integer)
        If Lin > -1 And Lin < LiDAllMax Then
            With Bttn_Nom(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With Bttn_Pre(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If
    End Sub
    ''' <summary>
    ''' Restores the theme colours through the Colorer routines, so a row flagged ARenfort gets its
    ''' reinforcement colour back.
    ''' </summary>
    Public Sub Dépointer_Ligne(Lin As Integer)
        If Lin > -1 And Lin < LiDAllMax Then
            Colorer_Bttn_Nom(Lin)
            Colorer_Bttn_Pre(Lin)
        End If
    End Sub
    Private Sub Bttn_Nom_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "Bttn_Nom"
    End Sub
    Private Sub Creer_Bttn_Nom(Lin As Integer)
        Bttn_Nom(Lin) = New Button
        Dim Bttn As Button = Bttn_Nom(Lin)
        With Bttn
            ' Starts right after the lock and Pre columns and fills the remaining width. For
            ' example, with LarFormANT 300, BttnSubRes_Lar 20, BttnPre_Lar 80 and MargEmpir 10, x
            ' = 103 and the width is 300 - 103 - 10 = 187.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, BttnAllLLc_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).NomDgt
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_Nom(Lin).MouseDown, AddressOf Bttn_Nom_MouseDown
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Controls.Add(Bttn_Nom(Lin))
    End Sub
    Public Sub ColorAll_Bttn_Nom()
        For Lin As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_Nom(Lin)
        Next
    End Sub
    Public Sub Colorer_Bttn_Nom(iLin As Integer)
        With Bttn_Nom(iLin)
            ' The reinforcement colour takes priority over the normal name-button colour.
            If Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With
    End Sub
    ''' <summary>
    ''' Does nothing while statistics are hidden. The per-row maximum comes from the strict or the
    ''' non-strict count, following My_Settings_OptaStricDeTouVa.
    ''' </summary>
    Public Sub Rafraichir_StatTouVa()
        If AfficheStat Then
            If My_Settings_OptaStricDeTouVa Then
                For iLin As Integer = 0 To LiDAllMax - 1
                    Lbl_MaxDeTouVa(iLin).Text = KlsAll.MaxDeTouVaStrict_SurZon(iLin).ToString
                Next
            Else
                For iLin As Integer = 0 To LiDAllMax - 1
                    Lbl_MaxDeTouVa(iLin).Text = KlsAll.MaxDeTouVa_SurZon(iLin).ToString
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the minimum-day, amplitude and consecutive labels, then the maximum labels. Each
    ''' step checks AfficheStat itself, so a call while stats are hidden changes no text.
    ''' </summary>
    Private Sub Rafraichir_LblStat()
        If AfficheStat Then
            For iLin As Integer = 0 To LiDAllMax - 1
                Lbl_MinJour(iLin).Text = MnsEnString(KlsAll.MinJour_SurZon(iLin))
                Lbl_MaxAmplit(iLin).Text = KlsAll.MaxAmplit_SurZon(iLin).ToString
                Lbl_VacConsec(iLin).Text = KlsAll.MaxDeCrenConsec_SurZon(iLin).ToString
            Next
        End If
        Rafraichir_StatTouVa()
    End Sub
    ''' <summary>
    ''' The flag flips first. When stats are switched on while KlsAll.TachEnCours is set, the flag
    ''' still becomes True, but the labels, the colours and the cycle check are left as they were.
    ''' </summary>
    Private Sub Bttn_Stats_Clicked()
        '------FLIPPER L'AFFICHAGE DES ECARTS JOURNALIERS--
        AfficheStat = Not (AfficheStat)
        If Not (AfficheStat = True And KlsAll.TachEnCours) Then
            For iLin As Integer = 0 To LiDAllMax - 1
                Montrer_LigneVisée(iLin)
                '------AFFICHAGE DES LABELS DE STATISTIQUE---- 
                Lbl_MinJour(iLin).Visible = AfficheStat
                Lbl_MaxAmplit(iLin).Visible = AfficheStat
                Lbl_MaxDeTouVa(iLin).Visible = AfficheStat
                Lbl_VacConsec(iLin).Visible = AfficheStat
            Next
            Rafraichir_LblStat()
            Colorer_Bttn_Stats()
            ' The cycle check over PremKoall to DernKoall runs only when stats become visible.
            If AfficheStat Then KlsAll.ContrôlCyc(PremKoall, DernKoall)
        End If
    End Sub
    Public Sub Colorer_Bttn_Stats()
        With Bttn_Stats
            If AfficheStat Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAPanel3
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel3
                .Text = LBase.FormANT_Bttn_Stats_v1_Txt
            Else
                ' Hidden-stats state copies the form's own colours, so the button blends with the
                ' background.
                .BackColor = BackColor
                .ForeColor = Me.ForeColor
                .Text = LBase.FormANT_Bttn_Stats_v2_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies each row's measured zone maxima into its entry's limits through Modiff_AllMax,
    ''' choosing the strict or non-strict count the same way Rafraichir_StatTouVa does. SaisieActive
    ''' is cleared for the whole bulk update and set again at the end.
    ''' </summary>
    Private Sub Bttn_Caler_Clicked()
        SaisieActive = False
        With KlsAll
            If My_Settings_OptaStricDeTouVa Then
                For i = 0 To LiDAllMax - 1
                    Klsdgt.Modiff_AllMax(Klsdgt.lstDgt(.IdDgt_Lin(i)), .MaxDeTouVaStrict_SurZon(i), .MaxDeCrenConsec_SurZon(i), .MaxAmplit_SurZon(i))
                Next
            Else
                For i = 0 To LiDAllMax - 1
                    Klsdgt.Modiff_AllMax(Klsdgt.lstDgt(.IdDgt_Lin(i)), .MaxDeTouVa_SurZon(i), .MaxDeCrenConsec_SurZon(i), .MaxAmplit_SurZon(i))
                Next
            End If
        End With
        ' Up/down controls are refreshed before the planning form rechecks its zone over PremKoall
        ' to DernKoall.
        Rafraichir_AllUpDo()
        If MorfAll IsNot Nothing Then MorfAll.ContrôlZon_LLcPln(PremKoall, DernKoall)
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Resets every row entry's limits with Init_AllMax. Unlike Caler, it rechecks the planning
    ''' zone over PreColOtt to DerColOtt.
    ''' </summary>
    Private Sub Bttn_Inipar_Clicked()
        SaisieActive = False
        With KlsAll
            For i = 0 To LiDAllMax - 1
                Klsdgt.Init_AllMax(Klsdgt.lstDgt(.IdDgt_Lin(i)))
            Next
        End With
        Rafraichir_AllUpDo()
        If MorfAll IsNot Nothing Then MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
        SaisieActive = True
    End Sub
    Private Sub Bttn_CopIni_Clicked()
        Form_AIN.OUVRIR_PARAMS(29)
    End Sub
    ''' <summary>
    ''' Cycles the counter type 1, 2, 3, 4, 1; any value below 4 is increased by one. The button
    ''' label is updated before the counters are redrawn.
    ''' </summary>
    Private Sub Lbl_TitrEcarTot_Clicked()
        If MorfAll.TypeCompt < 4 Then
            MorfAll.TypeCompt += 1
        Else
            MorfAll.TypeCompt = 1
        End If
        Actu_BttnTypeCpt()
        MorfAll.Rafraichir_Compteurs()
    End Sub

    Private Sub Creer_GroupBas()
        '<<<<<EWOQUE LE TITRE ET LA SOMME TOTALE DES UPS & DOWNS.
        Dim EcartLibAll As Integer
        '------TITRE DE LA LIGNE------
        Lbl_TitrEcarTot = New Label
        With Lbl_TitrEcarTot
            .AutoSize = False
            ' The title goes directly under the last row, using the row formula with LiDAllMax as
            ' the row index. Every control in this group is hidden when there are no rows.
            .Location = New Point(1, HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(EcartDe_Lar + 3, LblLLC_Hau + 2)
            .FlatStyle = FlatStyle.Flat
            .Name = "TitrEcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDAllMax > 0)
        End With
        Controls.Add(Lbl_TitrEcarTot)
        AddHandler Lbl_TitrEcarTot.MouseClick, AddressOf Lbl_TitrEcarTot_Clicked

        '------AFFICHAGE DES ECARTS TOTAUX DE CHAQUE DGT-----
        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            .AutoSize = False
            ' The total value label sits 3 pixels below its title, with the same x and width.
            .Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)
            .Size = New Size(Lbl_TitrEcarTot.Size.Width, LblLLC_Hau + 4)
            .Name = "EcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .Visible = (LiDAllMax > 0)
        End With
        Controls.Add(Lbl_EcarTot)
        '<<<<<EWOQUE L'ECART TOTAL D'UNE ZONE
        '------TITRE DE L'ECART DE ZONE----
        Lbl_TitrEcarZon = New Label
        With Lbl_TitrEcarZon
            .AutoSize = False
            ' The zone title starts just right of the total title, which is EcartDe_Lar + 3 wide
            ' starting at x = 1.
            .Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(EcartDe_Lar - 5, Lbl_TitrEcarTot.Height)
            .Name = "LblTotZon"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDAllMax > 0)
        End With
        Controls.Add(Lbl_TitrEcarZon)
        '-------ECART DE ZONE-----
        Lbl_TotEcarZon = New Label
        With Lbl_TotEcarZon
            .AutoSize = False
            .Location = New Point(Lbl_TitrEcarZon.Location.X, Lbl_EcarTot.Location.Y)
            .Size = New Size(Lbl_TitrEcarZon.Size.Width, LblLLC_Hau + 4)
            .Name = "EcarZon"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
            .Visible = (LiDAllMax > 0)
        End With
        Controls.Add(Lbl_TotEcarZon)

        '------AFFICHER LE BOUTON DES STATS-----
        Bttn_Stats = New Button
        With Bttn_Stats
            .AutoSize = False
            ' The stats button lines up with the name column and has the same width, on the line
            ' of the value labels.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblLLC_Hau + 4)
            .Name = "Bttn_Stats"
            .FlatStyle = FlatStyle.Flat
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDAllMax > 0)
            .TabIndex = 1
        End With
        AddHandler Bttn_Stats.MouseClick, AddressOf Bttn_Stats_Clicked
        AddHandler Bttn_Stats.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Stats)

        '------AFFICHER LE BOUTON CALER-----
        Bttn_Caler = New Button
        With Bttn_Caler
            .AutoSize = False
            .Location = New Point(Bttn_Stats.Location.X,
                                        Lbl_TitrEcarTot.Location.Y)
            ' Three icon buttons share the title line, each (Stats width - 4) \ 3 wide. Caler is
            ' left-aligned to Stats, CopIni is right-aligned, and IniPar is centred between them.
            .Size = New Size((Bttn_Stats.Size.Width - 4) \ 3, LblLLC_Hau + 3)
            .Name = " Bttn_Caler"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 5
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_Caler.MouseClick, AddressOf Bttn_Caler_Clicked
        AddHandler Bttn_Caler.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Caler)

        '------AFFICHER LE BOUTON CLONER-----
        Bttn_CopIni = New Button
        With Bttn_CopIni
            .AutoSize = False
            .Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width,
                                        Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_CopIni"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 7
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_CopIni.MouseClick, AddressOf Bttn_CopIni_Clicked
        AddHandler Bttn_CopIni.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_CopIni)

        '------AFFICHER LE BOUTON INITIALISER-----
        EcartLibAll = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2
        Bttn_IniPar = New Button
        With Bttn_IniPar
            .AutoSize = False
            .Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + EcartLibAll,
                                        Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_IniPar"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 6
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_IniPar.MouseClick, AddressOf Bttn_Inipar_Clicked
        AddHandler Bttn_IniPar.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_IniPar)
    End Sub
    ''' <summary>
    ''' Reloads both name columns through the current row-to-entry mapping, so renamed or reordered
    ''' entries show up without rebuilding the buttons.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()
        For i As Integer = 0 To LiDAllMax - 1
            Bttn_Nom(i).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(i)).NomDgt
            Bttn_Pre(i).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(i)).PrenomDgt
        Next
    End Sub
    ''' <summary>
    ''' A reinforcement row uses the reinforcement colours; otherwise KlsAll.Zérotage chooses
    ''' between two theme colour pairs.
    ''' </summary>
    Public Sub Colorer_Bttn_EcarDeVis(Lin As Integer)
        With Bttn_EcarDeVis(Lin)
            If KlsAll.DgtRen(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                If KlsAll.Zérotage Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End If
            End If
        End With
    End Sub
    Public Sub ColorAll_Bttn_EcarDeVis()
        For Lin As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_EcarDeVis(Lin)
        Next
        ' The total label follows only the Zérotage choice, never the reinforcement colours.
        With Lbl_EcarTot
            If KlsAll.Zérotage Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reapplies every language-dependent text, including the window title with the session name
    ''' and the two context menu items.
    ''' </summary>
    Public Sub IniLang()
        Text = " " & LBase.FormANT_MainTit_Txt & " : " & NomSessEnCours
        '-------TEXTE DU SOUS-MENU-------
        ContextMS_ANT.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_ANT.Items(1).Text = LBase.COMForm_Palette2_Txt
        '-------TEXTE DU BOUTON RESET-------
        Montrer_BttnReset()
        '-------TEXTE DU BOUTON CHECK-------
        Colorer_Bttn_Che()
        '-------TEXTE DU BOUTON APPELS A SIGNER-------
        Bttn_Fin.Text = LBase.FormANT_Bttn_Fin_Txt
        '-------TEXTE DU BOUTON BLOCAGE-------
        Bttn_Blo.Text = LBase.FormANT_Bttn_Blo_Txt
        '-------TEXTE DU BOUTON BACK-UP IMPR PRECEDANTE------
        Bttn_BackUpPrec.Text = LBase.FormANT_Bttn_BackUp_Txt
        '-------TEXTE DU BOUTON BACK-UP IMPR SUIVANTE------
        Bttn_BackUpSuiv.Text = LBase.FormANT_Bttn_BackUp_Txt
        '-------TEXTE DU BOUTON AFFICH EXTENDU-------
        Bttn_AffichExt.Text = LBase.FormANT_Bttn_AffichExt_Txt
        '-------TEXTE DU BOUTON AFFICH CLASSEMENT PLANNING------
        Bttn_AfficheCP.Text = LBase.FormANT_Bttn_AfficheCP_Txt
        '-------TEXTE LABEL COMPTEUR------
        Actu_BttnTypeCpt()
        ' LblSol_TxtEnCours selects one of three texts, or empty for 0; any other value leaves the
        ' current text in place.
        Select Case LblSol_TxtEnCours
            Case 0
                Bttn_Sol.Text = ""
            Case 1
                Bttn_Sol.Text = LBase.FormANT_LblSol_v1_Txt
            Case 2
                Bttn_Sol.Text = LBase.FormANT_LblSol_v2_Txt
            Case 3
                Bttn_Sol.Text = LBase.FormANT_LblSol_v3_Txt
        End Select
        '-------TEXTE LABEL TOTAL------
        Lbl_TitrEcarTot.Text = LBase.COMForm_Total_Txt
        '-------TEXTE LABEL SOMME-------
        Lbl_TitrEcarZon.Text = LBase.COMForm_Somme_Txt
        '-------TEXTE LABEL STATISTIQUES------
        If AfficheStat Then
            Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v1_Txt
        Else
            Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v2_Txt
        End If
    End Sub
#End Region
End Class
