' Builds and lays out the controls that this form creates at runtime: the solution navigation
' strip with its cell buttons, the display-type button, and the bottom block holding the deviation
' totals, the statistics toggle and three parameter buttons. Creer_GroupSol, Creer_GroupAff and
' Creer_GroupBas create each control once, size it from shared layout constants and attach its
' handlers. Dessiner later recomputes positions from the same formulas, row by row and then for
' the totals block, so the two must be kept in step. The AfficheStat flag is shared by
' Bttn_Stats_Clicked, Rafraichir_LblStat, Colorer_Bttn_Stats, IniLang and Dessiner to decide
' whether the per-line statistics labels are shown and filled. Bttn_Caler_Clicked writes computed
' limits into each line's record in Klsdgt, and Bttn_Inipar_Clicked resets those records. Both
' then refresh the up/down controls and, when MorfYll exists, its zone check, with SaisieActive
' held False meanwhile.
Partial Public Class Morf_YNT
    Inherits Form

    Private Sub Creer_GroupSol()

        ' INITIALISATION DES COMPOSANTS.
        Bttn_SolPrec = New Button

        ' PARAMETRE DES COMPOSANTS.
        With Bttn_SolPrec
            ' The strip's vertical position is Hmrg_Bord_BttnPrs+1, and every later control in
            ' this method reuses Bttn_SolPrec.Location.Y, so the whole strip stays on one row.
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Prec"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .Text = "-"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol

            ' The three navigation controls start hidden, whereas the copy and cell buttons are
            ' visible whenever LiDYllMax is above zero.
            .Visible = False
        End With
        AddHandler Bttn_SolPrec.MouseClick, AddressOf Bttn_SolPrec_Clicked
        AddHandler Bttn_SolPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SolPrec)

        ' Bttn_Sol is a Label, not a Button, yet it gets click and paint handlers like the others
        ' and shares ContextMS_YNT with Bttn_TypCpt.
        Bttn_Sol = New Label
        With Bttn_Sol
            ' Controls are chained left to right with a 1-pixel gap: each X is the previous
            ' control's X plus its width plus 1, so Bttn_SolPrec must already be placed when this
            ' line reads it.
            .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Drawing.Size(Bttn_Sol_Lar, LblJrs_Hau)
            .Name = "Bttn_Sol"
            .Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter

            .Visible = False
            .ContextMenuStrip = ContextMS_YNT
        End With
        AddHandler Bttn_Sol.MouseDown, AddressOf Bttn_Sol_MouseDown
        AddHandler Bttn_Sol.MouseClick, AddressOf Bttn_Sol_Clicked
        AddHandler Bttn_Sol.Paint, AddressOf Bttn_PaintFlat
        Me.Controls.Add(Bttn_Sol)

        Bttn_SolSuiv = New Button
        With Bttn_SolSuiv
            .Location = New Point(Bttn_Sol.Location.X + Bttn_Sol.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Drawing.Size(BttnDirSol_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnSuiv"
            .Font = New Font("Times New Roman", TailleFont9, FontStyle.Bold)
            .Text = "+"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol

            .Visible = False
        End With
        AddHandler Bttn_SolSuiv.MouseClick, AddressOf Bttn_SolSuiv_Clicked
        AddHandler Bttn_SolSuiv.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SolSuiv)

        Bttn_CopiSol = New Button
        With Bttn_CopiSol
            .Location = New Point(Bttn_SolSuiv.Location.X + Bttn_SolSuiv.Size.Width + 1, Bttn_SolPrec.Location.Y)
            ' Width takes whatever remains up to the form's right edge minus MargEmpir; for
            ' example LarFormANT 300, X 120 and MargEmpir 5 give a width of 175.
            .Size = New Drawing.Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "CopiSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 8
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White

            ' Shown only when there is at least one line; with LiDYllMax 0 the button exists but
            ' stays hidden.
            .Visible = (LiDYllMax > 0)

        End With
        AddHandler Bttn_CopiSol.MouseClick, AddressOf Bttn_copisol_Clicked
        AddHandler Bttn_CopiSol.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CopiSol)

        ' INITIALISATION DES COMPOSANTS.
        Bttn_BloqAll = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_BloqAll
            ' Bttn_BloqAll takes the same point as Bttn_SolPrec (X 1, same Y) and is visible while
            ' Bttn_SolPrec starts hidden; Bttn_FreeCell likewise starts at the X that Bttn_Sol
            ' uses.
            .Location = New Point(1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "BloqAll"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            ' The lock flag is reset to False each time this group is created.
            Bttn_BloqAll_Lock = False
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler Bttn_BloqAll.MouseClick, AddressOf Bttn_BloqAll_Clicked
        AddHandler Bttn_BloqAll.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqAll)

        ' INITIALISATION DES COMPOSANTS.
        Bttn_FreeCell = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_FreeCell
            .Location = New Point(1 + BttnDirSol_Lar + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFree"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(2)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler Bttn_FreeCell.MouseClick, AddressOf Bttn_FreeCell_Clicked
        AddHandler Bttn_FreeCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FreeCell)

        ' INITIALISATION DES COMPOSANTS.
        Bttn_FullCell = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_FullCell
            ' Third slot at 1 + 2*(width+1): each cell button steps right by its width plus a
            ' 1-pixel gap, so with BttnDirSol_Lar 20 the three land at X 1, 22 and 43.
            .Location = New Point(1 + 2 * (BttnDirSol_Lar + 1), Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFull"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(4)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler Bttn_FullCell.MouseClick, AddressOf Bttn_FullCell_Clicked
        AddHandler Bttn_FullCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FullCell)

    End Sub

    ''' <summary>
    ''' Records "TypCpt" in ControlNameSelected when Bttn_TypCpt is pressed, so code that reads
    ''' ControlNameSelected can tell which control was pressed last.
    ''' </summary>
    Private Sub TypCpt_MouseDown(sender As Object, e As MouseEventArgs)

        ControlNameSelected = "TypCpt"

    End Sub
    Private Sub Creer_GroupAff()

        ' INITIALISATION DES COMPOSANTS.
        Bttn_TypCpt = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_TypCpt
            .Location = New Point(1, HMrg_Bord_LblJrs + 1)
            ' Width BttnSubRes_Lar+BttnPre_Lar+1 from X 1 ends at 1+BttnSubRes_Lar+BttnPre_Lar+2,
            ' exactly the X where Bttn_Nom and Bttn_Stats begin.
            .Size = New Size(BttnSubRes_Lar + BttnPre_Lar + 1, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Rel"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = (LiDYllMax > 0)

            .ContextMenuStrip = ContextMS_YNT
        End With
        AddHandler Bttn_TypCpt.MouseDown, AddressOf TypCpt_MouseDown
        AddHandler Bttn_TypCpt.MouseClick, AddressOf Bttn_TypCpt_Clicked
        AddHandler Bttn_TypCpt.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_TypCpt)


    End Sub
    ''' <summary>
    ''' Fills Lbl_MaxDeTouVa for each line with the strict or the non-strict maximum from KlsYll,
    ''' following My_Settings_OptyStricDeTouVa, the same choice Bttn_Caler_Clicked applies, so the
    ''' value shown is the one it would push. Does nothing while AfficheStat is False; with
    ''' LiDYllMax 0 the loops do not run.
    ''' </summary>
    Public Sub Rafraichir_StatTouVa()

        If AfficheStat Then
            If My_Settings_OptyStricDeTouVa Then
                For L = 0 To LiDYllMax - 1
                    Lbl_MaxDeTouVa(L).Text = KlsYll.MaxDeTouVaStrict_SurZon(L).ToString
                Next
            Else
                For L = 0 To LiDYllMax - 1
                    Lbl_MaxDeTouVa(L).Text = KlsYll.MaxDeTouVa_SurZon(L).ToString
                Next
            End If
        End If

    End Sub
    Private Sub Rafraichir_LblStat()

        If AfficheStat Then

            For L = 0 To LiDYllMax - 1
                ' The minimum day is formatted through MnsEnString; the other values use plain
                ' ToString.
                Lbl_MinJour(L).Text = MnsEnString(KlsYll.MinJour_SurZon(L))
                Lbl_MaxAmplit(L).Text = KlsYll.MaxAmplit_SurZon(L).ToString
                Lbl_VacConsec(L).Text = KlsYll.MaxDeCrenConsec_SurZon(L).ToString
            Next
        End If

        ' Called unconditionally because Rafraichir_StatTouVa checks AfficheStat itself; being
        ' public, it also lets the tout-va column be refreshed on its own.
        Rafraichir_StatTouVa()

    End Sub
    ''' <summary>
    ''' A parameterless handler is accepted by AddHandler through Visual Basic's relaxed delegate
    ''' conversion.
    ''' </summary>
    Private Sub Bttn_Stats_Clicked()

        ' AFFICHAGE STATISTIQUES
        AfficheStat = Not AfficheStat

        ' POUR CHACUNE DES LIGNE DE YLL.
        If Not (AfficheStat And KlsYll.TachEnCours) Then
            ' The flag is flipped before this test. Turning statistics on while KlsYll.TachEnCours
            ' is True skips everything below, so AfficheStat becomes True with the labels neither
            ' shown nor refreshed and the button not recoloured. Turning statistics off is always
            ' applied.
            For L As Integer = 0 To LiDYllMax - 1
                ' Montrer_LigneVisée runs for each line before that line's statistics visibility
                ' changes.
                Montrer_LigneVisée(L)
                Lbl_MinJour(L).Visible = AfficheStat
                Lbl_MaxAmplit(L).Visible = AfficheStat
                Lbl_MaxDeTouVa(L).Visible = AfficheStat
                Lbl_VacConsec(L).Visible = AfficheStat

            Next

            ' ACTUALISATION LABELS.
            Rafraichir_LblStat()

            ' COLORATION BOUTON
            Colorer_Bttn_Stats()

            If AfficheStat Then
                ' Only when statistics are turned on, KlsYll.ContrôlCyc runs over
                ' PremKoyll..DernKoyll after the labels have been filled.
                KlsYll.ContrôlCyc(PremKoyll, DernKoyll)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Uses the theme's panel colours and the v1 text when statistics are on, and the form's own
    ''' colours and the v2 text when off; IniLang sets the same texts without recolouring.
    ''' </summary>
    Public Sub Colorer_Bttn_Stats()
        With Bttn_Stats
            If (AfficheStat) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel3
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel3
                .Text = FormANT_Bttn_Stats_v1_Txt

            Else
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
                .Text = FormANT_Bttn_Stats_v2_Txt
            End If
        End With
    End Sub

    Private Sub Bttn_Shared_MouseDown(sender As Object, e As MouseEventArgs)

        ControlNameSelected = "Bttn_Shared"

    End Sub
    ''' <summary>
    ''' For every line, passes that line's record from Klsdgt.lstDgt, found through
    ''' KlsYll.IdDgt_Lin, to Modiff_AllMyx together with three computed limits: the tout-va maximum,
    ''' the longest consecutive run and the maximum amplitude.
    ''' </summary>
    Private Sub Bttn_Caler_Clicked()

        ' La détection de l'erreur empêche de sortir de la boucle For.
        SaisieActive = False

        With KlsYll

            ' STRICTE CONFORMITE AUX TOUTEVACANCES.

            If My_Settings_OptyStricDeTouVa Then

                For L As Integer = 0 To LiDYllMax - 1
                    ' Arguments in order are the record, the tout-va maximum (strict variant
                    ' here), the consecutive maximum and the amplitude maximum; the Else branch
                    ' differs only in the second argument.
                    Klsdgt.Modiff_AllMyx(
                        Klsdgt.lstDgt(
                        .IdDgt_Lin(L)),
                    .MaxDeTouVaStrict_SurZon(L),
                    .MaxDeCrenConsec_SurZon(L),
                    .MaxAmplit_SurZon(L)
                    )
                Next

            Else

                For L As Integer = 0 To LiDYllMax - 1
                    Klsdgt.Modiff_AllMyx(
                        Klsdgt.lstDgt(
                        .IdDgt_Lin(L)),
                    .MaxDeTouVa_SurZon(L),
                    .MaxDeCrenConsec_SurZon(L),
                    .MaxAmplit_SurZon(L)
                    )
                Next

            End If

        End With

        ' The up/down controls are refreshed only after every record has been modified, so they
        ' read the new values.
        Rafraichir_AllUpDo()

        ' ACTUALISATION COMPTEUR DE COUV <=> INITIALISATION POUR CALCUL ECARTS.

        If MorfYll IsNot Nothing Then
            ' The zone check here spans PremKoyll..DernKoyll, whereas Bttn_Inipar_Clicked uses
            ' KlsYll.PreColOtt..DerColOtt.
            MorfYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
        End If

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Resets each line's record with Init_AllMyx instead of writing computed limits, then follows
    ''' the same refresh sequence as Bttn_Caler_Clicked.
    ''' </summary>
    Private Sub Bttn_Inipar_Clicked()

        ' La détection d'erreur empêche de sortir de la procédure For.
        SaisieActive = False

        With KlsYll

            ' STRICTE CONFORMITE AUX TOUTEVACANCES.
            For L As Integer = 0 To LiDYllMax - 1
                Klsdgt.Init_AllMyx(Klsdgt.lstDgt(.IdDgt_Lin(L)))
            Next
        End With

        ' ACTUALISATION COMPTEUR DE COUV <=> INITIALISATION POUR CALCUL ECARTS.
        Rafraichir_AllUpDo()
        ' When MorfYll is Nothing the zone check is skipped, and SaisieActive is still set back to
        ' True.
        If MorfYll IsNot Nothing Then
            ' POSITION DU DE RÉFÉRENCE.
            MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
        End If

        SaisieActive = True

    End Sub
    Private Sub Bttn_CopIni_Clicked()

        ' Calls Form_AIN.OUVRIR_PARAMS with argument 29; no state of this form is changed here.
        Form_AIN.OUVRIR_PARAMS(29)

    End Sub
    Private Sub Creer_GroupBas()


        ' INITIALISATION DES COMPOSANTS POUR LES CALCULS DES ECARTS.

        ' PARAMETRE ECARTOT.
        Lbl_TitrEcarTot = New Label
        With Lbl_TitrEcarTot

            .AutoSize = False

            ' The totals block starts at row index LiDYllMax, directly under the last line: with
            ' HMrg_Bord_Pln 20, BttnYllLLc_Hau 18, SautLblYll 2 and 5 lines, Y = 20 + 5*20 = 120.
            ' Dessiner uses the same formula.
            .Location = New Point(1, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(EcartDe_Lar, LblLLC_Hau + 2)
            .FlatStyle = FlatStyle.Flat
            .Name = "TitrEcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter

            ' PARAMETRE ECARTOT.
            BackColor = QlsClr.ThèmEnCours.BCoulFormYll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormYll

            .Visible = (LiDYllMax > 0)

        End With
        Me.Controls.Add(Lbl_TitrEcarTot)

        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            .AutoSize = False
            ' The value label sits 3 pixels below its title and keeps the title's X.
            .Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)
            .Size = New Size(Lbl_TitrEcarTot.Size.Width, LblLLC_Hau + 4)
            .Name = "EcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .Visible = (LiDYllMax > 0)
        End With
        Me.Controls.Add(Lbl_EcarTot)

        Lbl_TitrEcarZon = New Label
        With Lbl_TitrEcarZon
            .AutoSize = False
            ' The second column starts EcartDe_Lar plus 5 pixels to the right of the first and is
            ' 5 pixels narrower.
            .Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(EcartDe_Lar - 5, Lbl_TitrEcarTot.Height)
            .Name = "LblTotZon"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDYllMax > 0)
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
            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            .Visible = (LiDYllMax > 0)
        End With
        Me.Controls.Add(Lbl_TotEcarZon)

        ' bouton tableau statistiques.
        Bttn_Stats = New Button
        With Bttn_Stats

            .AutoSize = False
            ' Bttn_Stats sits on the value row, starting at the same X as Bttn_Nom and extending
            ' to the form's right edge minus MargEmpir.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblLLC_Hau + 4)

            .Name = "Bttn_Stats"
            .FlatStyle = FlatStyle.Flat
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDYllMax > 0)
            .TabIndex = 1
        End With

        AddHandler Bttn_Stats.MouseClick, AddressOf Bttn_Stats_Clicked
        AddHandler Bttn_Stats.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Stats)

        ' INITIALISATION DES COMPOSANTS.
        Bttn_Caler = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_Caler

            .AutoSize = False
            ' Bttn_Caler, Bttn_IniPar and Bttn_CopIni share the title row above Bttn_Stats, each
            ' (Stats width - 4)\3 wide; Bttn_Caler is left-aligned and Bttn_CopIni right-aligned
            ' with Bttn_Stats.
            .Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size((Bttn_Stats.Size.Width - 4) \ 3, LblLLC_Hau + 3)
            .Name = " Bttn_Caler"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 5
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDYllMax > 0)

        End With
        AddHandler Bttn_Caler.MouseClick, AddressOf Bttn_Caler_Clicked
        AddHandler Bttn_Caler.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Caler)

        Bttn_CopIni = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_CopIni

            .AutoSize = False
            .Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_CopIni"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 7
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDYllMax > 0)

        End With
        AddHandler Bttn_CopIni.MouseClick, AddressOf Bttn_CopIni_Clicked
        AddHandler Bttn_CopIni.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CopIni)

        ' CENTRAGE DES BOUTONS.
        Dim SautBtt As Integer = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2

        ' INITIALISATION DES COMPOSANTS.
        Bttn_IniPar = New Button
        ' PARAMETRE DES COMPOSANTS.
        With Bttn_IniPar

            .AutoSize = False
            ' SautBtt is half the space left between Bttn_Caler and Bttn_CopIni once two button
            ' widths are removed, which centres Bttn_IniPar: a Stats width of 100 gives buttons 32
            ' wide and Bttn_CopIni at +68, so SautBtt = (68-64)\2 = 2 and Bttn_IniPar spans +34 to
            ' +66.
            .Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + SautBtt, Lbl_TitrEcarTot.Location.Y)

            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_IniPar"
            .FlatStyle = FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 6
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDYllMax > 0)

        End With
        AddHandler Bttn_IniPar.MouseClick, AddressOf Bttn_Inipar_Clicked
        AddHandler Bttn_IniPar.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_IniPar)

    End Sub
    ''' <summary>
    ''' Both texts come from the same record, located through KlsYll.IdDgt_Lin(Lin), so Lin must be
    ''' a valid index both for the control arrays and for IdDgt_Lin.
    ''' </summary>
    Private Sub Afficher_NomsPrenoms(ByVal Lin As Integer)

        Bttn_Nom(Lin).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).NomDgt

        ' COLORATION FOND EN FONCTION SEXE.
        Colorer_Bttn_Nom(Lin)

        ' LETTRE OU NOM COMPLET.
        Bttn_Pre(Lin).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).PrenomDgt

    End Sub
    Public Sub IniLang()

        ' The form title is built from a leading space, the main title, " : " and the current
        ' session name.
        Me.Text = " " & FormANT_MainTit_Txt & " : " & NomSessEnCours

        ContextMS_YNT.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_YNT.Items(1).Text = COMForm_Palette2_Txt

        Bttn_Res.Text = FormANT_Bttn_Res1_Txt
        Colorer_Bttn_Che()
        Bttn_Fin.Text = FormANT_Bttn_Fin_Txt
        Bttn_Blo.Text = FormANT_Bttn_Blo_Txt

        Bttn_BackUpPrec.Text = FormANT_Bttn_BackUp_Txt
        Bttn_BackUpSuiv.Text = FormANT_Bttn_BackUp_Txt

        Actu_BttnTypeCpt()

        ' LblSol_TxtEnCours selects the solution label's text; 0 clears it, and any value outside
        ' 0 to 3 leaves the current text unchanged.
        Select Case LblSol_TxtEnCours

            Case 0 : Bttn_Sol.Text = ""
            Case 1 : Bttn_Sol.Text = FormANT_LblSol_v1_Txt
            Case 2 : Bttn_Sol.Text = FormANT_LblSol_v2_Txt
            Case 3 : Bttn_Sol.Text = FormANT_LblSol_v3_Txt
        End Select

        Lbl_TitrEcarTot.Text = COMForm_Total_Txt
        Lbl_TitrEcarZon.Text = COMForm_Somme_Txt


        ' Sets the same texts as Colorer_Bttn_Stats but leaves the colours unchanged.
        If AfficheStat Then
            Bttn_Stats.Text = FormANT_Bttn_Stats_v1_Txt
        Else
            Bttn_Stats.Text = FormANT_Bttn_Stats_v2_Txt
        End If


    End Sub
    ''' <summary>
    ''' Re-lays out controls that already exist without creating any. It hides the form, pins its
    ''' size and positions each line's buttons, then sets the visibility of the option, deviation
    ''' and statistics controls from FormYllReduct and AfficheStat. Last, it repositions the totals
    ''' block and enables or disables its buttons.
    ''' </summary>
    Public Sub Dessiner()

        ' The form stays hidden while controls move and is shown again at the end.
        Visible = False
        Size = New Size(LarFormANT, HauFormYLL)
        ' Setting Size, MaximumSize and MinimumSize to the same value prevents the user from
        ' resizing the form.
        MaximumSize = New Size(LarFormANT, HauFormYLL)
        MinimumSize = New Size(LarFormANT, HauFormYLL)

        Dim PosV As Integer

        ' BOUCLE.
        For Lin As Integer = 0 To LiDYllMax - 1

            PosV = Inter_V + HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)

            Bttn_BloqLin(Lin).Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))

            Bttn_Pre(Lin).Location = New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            Bttn_Nom(Lin).Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))

            ' LOCALISATIONS DES OPTIONS : REDUCTION & GROUPEMENT CYCLE.
            If Not My.Settings.FormYllReduct Then
                ' In reduced mode the option group is not repositioned.
                Positionner_GroupOpt(Lin)
            End If

            ' REDETERMINATION DES CONTRAIGENTS.
            Montrer_LigneVisée(Lin)

            ' OCCULATION GROUPE ECARTS.
            Bttn_EcarDeVis(Lin).Visible = Not My.Settings.FormYllReduct
            Bttn_EcarDeZon(Lin).Visible = Not My.Settings.FormYllReduct

            ' OCCULTATION STATISTIQUES
            Lbl_MinJour(Lin).Visible = (AfficheStat And Not My.Settings.FormYllReduct)
            ' The statistics labels are shown only when statistics are on and the form is not
            ' reduced, whereas Bttn_Stats_Clicked tests AfficheStat alone.
            Lbl_MaxAmplit(Lin).Visible = (AfficheStat And Not My.Settings.FormYllReduct)
            Lbl_MaxDeTouVa(Lin).Visible = (AfficheStat And Not My.Settings.FormYllReduct)
            Lbl_VacConsec(Lin).Visible = (AfficheStat And Not My.Settings.FormYllReduct)

        Next

        ' DOUBLES LABELS DES TOTAUX DES ECARTS.

        Lbl_TitrEcarTot.Location = New Point(1, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        ' These are the same formulas as in Creer_GroupBas, so a change to one must be mirrored in
        ' the other; only positions are recomputed here, not sizes.
        Lbl_EcarTot.Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)

        Lbl_TitrEcarZon.Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
        Lbl_TotEcarZon.Location = New Point(Lbl_TitrEcarZon.Location.X, Lbl_EcarTot.Location.Y)

        Bttn_Stats.Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)

        '' PARAMETRE BOUTIONSv3.
        Bttn_Caler.Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
        Bttn_CopIni.Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)
        ' Bttn_Caler and Bttn_CopIni must already be placed when SautBtt is computed.
        Dim SautBtt As Integer = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2

        Bttn_IniPar.Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + SautBtt, Lbl_TitrEcarTot.Location.Y)

        ' OCCUTATIONS BOUTONS. 
        Bttn_Stats.Enabled = (Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours))
        ' The four buttons are disabled while the form is reduced or KlsYll.TachEnCours is True,
        ' which also keeps Bttn_Stats_Clicked from being reached through a click.
        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or KlsYll.TachEnCours)

        Visible = True


    End Sub

End Class
