' Builds, places and refreshes the per-row option controls of this form: two buttons, three
' numeric spinners and four hidden labels for each row Lin from 0 to LiDAllMax - 1. Each spinner
' mirrors a field of the Klsdgt.lstDgt entry that KlsAll.IdDgt_Lin(Lin) maps the row to. The
' refresh methods clear SaisieActive while they write values, so the change handlers ignore those
' writes, and they first clamp stored values into the spinner range. The button handlers flip
' reinforcement, reset or lock state in KlsAll and then ask each other form that exists (MorfAll,
' MorfAtt, MorfDAS, MorfRAS, MorfDgt and others) to redraw. Creer_GroupOpt must run for a row
' before any refresh or placement reads that row's controls.
Partial Public Class Morf_ANT


    Inherits Form

    ''' <summary>
    ''' Hidden together with Bttn_Sol by Effacer_GrpSol.
    ''' </summary>
    Private Bttn_SolPrec,
            Bttn_SolSuiv As Button


    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub UpDo_VacConsec_Change(sender As Object, e As EventArgs)
        ' The refresh methods set SaisieActive to False while they assign Value, so only user
        ' edits get here; without this check every refresh would write the model again and re-run
        ' the row check.
        If SaisieActive Then
            ' A negative index means the sender is not one of the UpDo_VacConsec spinners, and the
            ' event is dropped.
            Dim Lin As Integer = Index_UpDo_VacConsec(sender)
            If Lin > -1 Then
                ' The spinner's Decimal Value is turned into the integer the model stores, on the
                ' digit entry mapped from the row, not on the row itself.
                Klsdgt.Modiff_MaxVaConsec(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), Convert.ToInt32(UpDo_VacConsec(Lin).Value))
                ' The row check on the other form runs only when that form exists.
                If MorfAll IsNot Nothing Then MorfAll.ContrôlLin_IFnoSel(Lin)
            End If
        End If
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Rafraichir_UpDo_MaxDeTouVa()
        SaisieActive = False
        For Lin As Integer = 0 To LiDAllMax - 1
            ' The spinner shows only when statistics are hidden, one of the two options is on, the
            ' row is free (DgtLib) and the form is not reduced.
            UpDo_MaxDeTouVa(Lin).Visible = (Not AfficheStat And (My_Settings_OptaMaxDeTouVa Or My_Settings_OptaStricDeTouVa) And KlsAll.DgtLib(Lin) And Not My.Settings.FormAllReduct)
            Dim StkDgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))
            ' NumericUpDown throws ArgumentOutOfRangeException when Value is set outside
            ' Minimum..Maximum, so the stored value is clamped first; e.g. with Maximum 10 and a
            ' stored 14, the model is set to 10 and the spinner then shows 10.
            If UpDo_MaxDeTouVa(Lin).Minimum > StkDgt.MaxDeTouVa Then Klsdgt.Modiff_MaxDeTouVa(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxDeTouVa(Lin).Minimum)
            If UpDo_MaxDeTouVa(Lin).Maximum < StkDgt.MaxDeTouVa Then Klsdgt.Modiff_MaxDeTouVa(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxDeTouVa(Lin).Maximum)
            ' The entry is read again after the clamp, so the spinner gets the value the model now
            ' holds.
            UpDo_MaxDeTouVa(Lin).Value = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).MaxDeTouVa
            StkDgt = Nothing
        Next
        ' Handlers take user edits again only after every row has been written.
        SaisieActive = True

    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Rafraichir_UpDo_VacConsec()
        SaisieActive = False
        For Lin As Integer = 0 To LiDAllMax - 1
            ' Same visibility rule as the other spinners, gated by the consecutive option.
            UpDo_VacConsec(Lin).Visible = (Not AfficheStat And My_Settings_OptaCrenConsec And KlsAll.DgtLib(Lin) And Not My.Settings.FormAllReduct)
            Dim StkDgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))
            ' Clamp into the spinner range before the Value assignment below, for the reason given
            ' in Rafraichir_UpDo_MaxDeTouVa.
            If UpDo_VacConsec(Lin).Minimum > StkDgt.MaxVaConsec Then Klsdgt.Modiff_MaxVaConsec(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_VacConsec(Lin).Minimum)
            If UpDo_VacConsec(Lin).Maximum < StkDgt.MaxVaConsec Then Klsdgt.Modiff_MaxVaConsec(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_VacConsec(Lin).Maximum)
            UpDo_VacConsec(Lin).Value = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).MaxVaConsec
            StkDgt = Nothing
        Next
        SaisieActive = True

    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Rafraichir_UpDo_MaxAmplit()
        SaisieActive = False
        For Lin As Integer = 0 To LiDAllMax - 1
            ' Visibility follows the amplitude option together with the shared statistics,
            ' free-row and reduced-form conditions.
            UpDo_MaxAmplit(Lin).Visible = (Not AfficheStat And My_Settings_OptaMaxAmplit And KlsAll.DgtLib(Lin) And Not My.Settings.FormAllReduct)
            Dim StkDgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))
            ' Clamp against 0..EcarKren, the range set in Creer_GroupOpt, so the Value assignment
            ' cannot throw.
            If UpDo_MaxAmplit(Lin).Minimum > StkDgt.MaxAmplit Then Klsdgt.Modiff_MaxAmplit(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxAmplit(Lin).Minimum)
            If UpDo_MaxAmplit(Lin).Maximum < StkDgt.MaxAmplit Then Klsdgt.Modiff_MaxAmplit(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxAmplit(Lin).Maximum)
            UpDo_MaxAmplit(Lin).Value = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).MaxAmplit
            StkDgt = Nothing
        Next
        SaisieActive = True

    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Rafraichir_AllUpDo()
        ' Unlike the single refreshes, visibility is left alone here; only the values of all three
        ' spinners are corrected and redisplayed.
        SaisieActive = False
        ' First pass: clamp all three stored fields of every row into their spinner ranges.
        For Lin As Integer = 0 To LiDAllMax - 1
            Dim StkDgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))
            If UpDo_MaxDeTouVa(Lin).Minimum > StkDgt.MaxDeTouVa Then Klsdgt.Modiff_MaxDeTouVa(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxDeTouVa(Lin).Minimum)
            If UpDo_MaxDeTouVa(Lin).Maximum < StkDgt.MaxDeTouVa Then Klsdgt.Modiff_MaxDeTouVa(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxDeTouVa(Lin).Maximum)
            If UpDo_VacConsec(Lin).Minimum > StkDgt.MaxVaConsec Then Klsdgt.Modiff_MaxVaConsec(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_VacConsec(Lin).Minimum)
            If UpDo_VacConsec(Lin).Maximum < StkDgt.MaxVaConsec Then Klsdgt.Modiff_MaxVaConsec(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_VacConsec(Lin).Maximum)
            If UpDo_MaxAmplit(Lin).Minimum > StkDgt.MaxAmplit Then Klsdgt.Modiff_MaxAmplit(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxAmplit(Lin).Minimum)
            If UpDo_MaxAmplit(Lin).Maximum < StkDgt.MaxAmplit Then Klsdgt.Modiff_MaxAmplit(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), UpDo_MaxAmplit(Lin).Maximum)
            StkDgt = Nothing
        Next
        ' Second pass runs only after every clamp, so each Value assignment is in range.
        For Lin As Integer = 0 To LiDAllMax - 1
            ' Fetched again so the assigned values are the clamped ones.
            Dim StkDgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))
            UpDo_MaxDeTouVa(Lin).Value = StkDgt.MaxDeTouVa
            UpDo_VacConsec(Lin).Value = StkDgt.MaxVaConsec
            UpDo_MaxAmplit(Lin).Value = StkDgt.MaxAmplit
            StkDgt = Nothing
        Next
        SaisieActive = True

    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_EcarDeVis_Clicked()
        ' Wired to MouseClick with no parameters; the clicked row is found because a clicked
        ' button takes focus, so only the focused row's button is acted on.
        For Lin As Integer = 0 To LiDAllMax - 1
            If Bttn_EcarDeVis(Lin).Focused Then

                '_______ Update Dgt Renfort
                '---------------------------
                If MorfDgt IsNot Nothing Then MorfDgt.ACTU_CheckRenfort(KlsAll.IdDgt_Lin(Lin))
                ' The row's flag becomes the opposite of the entry's current ARenfort; Init_Renf
                ' then applies it to the entry and Enreg_EltDgt saves it.
                KlsAll.DgtRen(Lin) = Not Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).ARenfort

                Klsdgt.Init_Renf(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)), KlsAll.DgtRen(Lin))
                Klsdgt.Enreg_EltDgt(KlsAll.IdDgt_Lin(Lin))

                Colorer_Bttn_Nom(Lin)

                ' Counters and the row colour on MorfAll are redrawn only when that form exists.
                If MorfAll IsNot Nothing Then MorfAll.Afficher_Compteurs()
                If MorfAll IsNot Nothing Then MorfAll.ColorLin_LblLLc(Lin)
                Colorer_Bttn_Nom(Lin)
                ' Cross-row values are refreshed before this row's button is recoloured and its
                ' tooltip rebuilt.
                Rafraichir_EcarDeVisOtt()
                Colorer_Bttn_EcarDeVis(Lin)
                BullAide_BttnEcarDeVis()
                ' In a single-line If, both statements after the colon are conditional, so neither
                ' call runs when MorfAtt is Nothing.
                If MorfAtt IsNot Nothing Then MorfAtt.Colorer_CptVis(Lin) : MorfAtt.Colorer_CptAtt(Lin)
                If MorfDAS IsNot Nothing Then
                    MorfDAS.ColorAll_LBlParfEcart_X()
                    MorfDAS.Rafraichir_ParfaitEcart()
                    MorfDAS.Colorer_Bttn_Nom(Lin)
                End If
                If MorfRAS IsNot Nothing Then MorfRAS.Colorer_Bttn_Nom(Lin)
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_ParfaitEcart() ' Modif Nom en couleur si Renfort
            End If

        Next
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_EcarDeVis_MouseDown(sender As Object, e As MouseEventArgs)
        ' Set on any mouse button press, before MouseClick fires; it tags the column kind, not the
        ' row.
        ControlNameSelected = "EcarDeVis"

    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_EcarDeZon_MouseDown(sender As Object, e As MouseEventArgs)
        ' The EcarDeZon button has no click handler, so this tag is the only thing its press
        ' changes.
        ControlNameSelected = "EcarDeZon"

    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_Pre_Clicked()
        ' While PremKoallBack holds any item, a dialog is shown and the toggle is refused; the
        ' Exit Sub belongs to the same single-line If.
        If KlsAll.PremKoallBack.Count > 0 Then MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage) : Exit Sub
        Dim Lig As Integer
        For Lin As Integer = 0 To LiDAllMax - 1

            If Bttn_Pre(Lin).Focused Then
                Lig = Lin
                ' Toggles the focused row's reset flag: when it turns on, the row is rebuilt by
                ' LignATouVa over columns PremKoall..DernKoall, and when it turns off, by
                ' MisEnLignAll.
                KlsAll.SubReset(Lin) = Not KlsAll.SubReset(Lin)
                If KlsAll.SubReset(Lin) Then
                    KlsAll.LignATouVa(PremKoall, DernKoall, Lin)
                Else
                    KlsAll.MisEnLignAll(PremKoall, DernKoall, Lin)
                End If
            End If
        Next
        ' The refresh cascade runs after the loop even when no row button had focus.
        MorfAll.AllRefresh(0, ColMaxAll, False)
        AllRefresh()
        If MorfAtt IsNot Nothing Then MorfAtt.AllRefresh()
        If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes()
        If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(PremKoall, DernKoall)
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Lbl_MaxDeWECTMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Records the label kind for code that reads ControlNameSelected later.
        ControlNameSelected = "Lbl_MaxDeWECT"

    End Sub

    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Positionner_GroupOpt(Lin As Integer)


        ' Row top: margin plus one header button height plus Lin row steps, minus 2; e.g. Inter_V
        ' 0, HMrg_Bord_Pln 5, BttnAllLLc_Hau 20, SautLblAll 2, Lin 3 gives 0 + 5 + 20 + 3 * 22 - 2
        ' = 89.
        Dim Dep_V As Integer = Inter_V + HMrg_Bord_Pln + BttnAllLLc_Hau + Lin * (BttnAllLLc_Hau + SautLblAll) - 2

        Bttn_EcarDeVis(Lin).Location = New Point(1, Dep_V)
        ' Placed at the right edge of the first button, whose width is EcartDe_Lar + 5: 1 +
        ' EcartDe_Lar + 5.
        Bttn_EcarDeZon(Lin).Location = New Point(1 + EcartDe_Lar + 4 + 1, Dep_V)
        ' The spinners are right-aligned inside Bttn_Nom's span: with right edge R and width U,
        ' MaxAmplit spans R-3U-2..R-2U-2, MaxDeTouVa R-2U-1..R-U-1 and VacConsec R-U..R, with
        ' 1-pixel gaps.
        UpDo_MaxAmplit(Lin).Location = New Point(Bttn_Nom(Lin).Location.X + Bttn_Nom(Lin).Size.Width - 3 * UpDo_Lar - 2, Dep_V + 1)
        UpDo_MaxDeTouVa(Lin).Location = New Point(Bttn_Nom(Lin).Location.X + Bttn_Nom(Lin).Size.Width - 2 * UpDo_Lar - 1, Dep_V + 1)
        UpDo_VacConsec(Lin).Location = New Point(UpDo_MaxDeTouVa(Lin).Location.X + UpDo_MaxDeTouVa(Lin).Size.Width + 1, Dep_V + 1)
        ' The labels are chained from Bttn_Nom's left edge, each 1 pixel after the previous
        ' label's width, so Bttn_Nom(Lin) must already be placed.
        Lbl_MinJour(Lin).Location = New Point(Bttn_Nom(Lin).Location.X, Dep_V + 1)
        Lbl_MaxAmplit(Lin).Location = New Point(Lbl_MinJour(Lin).Location.X + Lbl_MinJour(Lin).Size.Width + 1, Dep_V + 1)
        Lbl_MaxDeTouVa(Lin).Location = New Point(Lbl_MaxAmplit(Lin).Location.X + Lbl_MaxAmplit(Lin).Size.Width + 1, Dep_V + 1)
        Lbl_VacConsec(Lin).Location = New Point(Lbl_MaxDeTouVa(Lin).Location.X + Lbl_MaxDeTouVa(Lin).Size.Width + 1, Dep_V + 1)

    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Creer_GroupOpt(Lin As Integer)

        ' Creates the controls of one row; the control arrays must already be sized to hold index
        ' Lin.
        Bttn_EcarDeVis(Lin) = New Button
        With Bttn_EcarDeVis(Lin)
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Size = New System.Drawing.Size(EcartDe_Lar + 5, LblLLC_Hau + 4)
            .Name = "LblVis" & Lin
            ' When CoeffTeamAff is above 1 the font is fixed at 9 points; otherwise it follows
            ' TailleFont9.
            If CoeffTeamAff > 1 Then
                .Font = New Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ANT
        End With
        Me.Controls.Add(Bttn_EcarDeVis(Lin))
        AddHandler Bttn_EcarDeVis(Lin).MouseDown, AddressOf Bttn_EcarDeVis_MouseDown
        ' A parameterless sub can handle MouseClick because VB relaxes delegate signatures; it
        ' finds its row through focus.
        AddHandler Bttn_EcarDeVis(Lin).MouseClick, AddressOf Bttn_EcarDeVis_Clicked

        Bttn_EcarDeZon(Lin) = New Button
        With Bttn_EcarDeZon(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(EcartDe_Lar - 5, LblLLC_Hau + 4)
            .FlatStyle = FlatStyle.Flat
            .Name = "LblZon" & Lin
            If CoeffTeamAff > 1 Then
                .Font = New Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ANT
        End With
        Me.Controls.Add(Bttn_EcarDeZon(Lin))
        AddHandler Bttn_EcarDeZon(Lin).MouseDown, AddressOf Bttn_EcarDeZon_MouseDown

        UpDo_MaxAmplit(Lin) = New NumericUpDown
        With UpDo_MaxAmplit(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = BorderStyle.FixedSingle
            .Name = "UpDo_MaxAmplit" & Lin
            ' The name is also stored in UpDo_MaxAmplit_Name, kept next to the control array.
            UpDo_MaxAmplit_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            ' This 0..EcarKren range is what the refresh methods clamp stored values against.
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_MaxAmplit(Lin))
        ' The handler is attached only after the range is set, so building the spinner raises no
        ' handled ValueChanged event.
        AddHandler UpDo_MaxAmplit(Lin).ValueChanged, AddressOf UpDo_MaxAmplit_Change

        UpDo_MaxDeTouVa(Lin) = New NumericUpDown
        With UpDo_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = BorderStyle.FixedSingle
            .Name = "UpDo_MaxDeTouVa" & Lin
            UpDo_MaxDeTouVa_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_MaxDeTouVa(Lin))
        AddHandler UpDo_MaxDeTouVa(Lin).ValueChanged, AddressOf UpDo_MaxDeTouVa_Change

        UpDo_VacConsec(Lin) = New NumericUpDown
        With UpDo_VacConsec(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = BorderStyle.FixedSingle
            ' The control name stored in UpDo_VacConsec_Name is "UpDo_MaxVaCons" plus the row, not
            ' the array's name.
            .Name = "UpDo_MaxVaCons" & Lin
            UpDo_VacConsec_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_VacConsec(Lin))
        AddHandler UpDo_VacConsec(Lin).ValueChanged, AddressOf UpDo_VacConsec_Change

        Lbl_MinJour(Lin) = New Label
        With Lbl_MinJour(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(LblMoy_Lar * 2, LblLLC_Hau + 2)
            .Name = "LblMinHeb" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            ' All four labels start hidden; nothing here shows them.
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MinJour(Lin))

        Lbl_MaxAmplit(Lin) = New Label
        With Lbl_MaxAmplit(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxAmplit" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxAmplit(Lin))

        Lbl_MaxDeTouVa(Lin) = New Label
        With Lbl_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxDeTouVa" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxDeTouVa(Lin))

        Lbl_VacConsec(Lin) = New Label
        With Lbl_VacConsec(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxVaCons" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_VacConsec(Lin))

        ' Placement reads Bttn_Nom(Lin), so that button must exist before this row is created.
        Positionner_GroupOpt(Lin)

    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Effacer_GrpSol()
        ' Hides the three solution buttons.
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_Sol.Visible = False

    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Montrer_LigneVisée(ByVal Lin As Integer)


        ' The lock icon is redrawn first; the spinner visibility then uses the same rules as the
        ' refresh methods, without touching values.
        Dessin_BttnBloqLin(Lin)
        UpDo_MaxAmplit(Lin).Visible = (Not AfficheStat And KlsAll.DgtLib(Lin) And My_Settings_OptaMaxAmplit And Not My.Settings.FormAllReduct)
        UpDo_MaxDeTouVa(Lin).Visible = (Not AfficheStat And KlsAll.DgtLib(Lin) And (My_Settings_OptaMaxDeTouVa Or My_Settings_OptaStricDeTouVa) And Not My.Settings.FormAllReduct)

        UpDo_VacConsec(Lin).Visible = (Not AfficheStat And KlsAll.DgtLib(Lin) And My_Settings_OptaCrenConsec And Not My.Settings.FormAllReduct)
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        With Bttn_BloqLin(Lin)
            ' The locked image (index 1) shows only when the row's lock flag and its free flag are
            ' both True; any other case shows index 0.
            If KlsAll.BloqLin_Lib(Lin) And KlsAll.DgtLib(Lin) = True Then
                .BackgroundImage = LstIcones.Images(1)
            Else
                .BackgroundImage = LstIcones.Images(0)
            End If
        End With
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Dessin_AllBttnBloqLin()
        ' Redraws the lock icon on every row.
        For Lignes As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(Lignes)
        Next Lignes
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Public Sub Montrer_AllLin()
        ' Applies Montrer_LigneVisée to every row.
        For Lig As Integer = 0 To LiDAllMax - 1
            Montrer_LigneVisée(Lig)
        Next
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT  
    Private Sub Colorer_Bttn_freeCell()
        With Bttn_FreeCell
            ' Image 2 marks the locked state and image 3 the unlocked one.
            If KlsAll.FreeCell_Lock Then
                .BackgroundImage = LstGrosCad.Images(2)
            Else
                .BackgroundImage = LstGrosCad.Images(3)
            End If
        End With
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_FreeCell_Clicked(sender As Object, e As EventArgs)

        ' When this click unlocks free cells, full-cell locking is forced on, so after either cell
        ' button click at least one of the two locks is True.
        KlsAll.FreeCell_Lock = Not KlsAll.FreeCell_Lock

        If KlsAll.FreeCell_Lock = False Then
            KlsAll.FullCell_Lock = True
            Colorer_Bttn_FullCell()
        End If

        Colorer_Bttn_freeCell()
        Bullaide_Blocage()
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT  
    Private Sub Colorer_Bttn_FullCell()
        ' Images 4 and 5 are the locked and unlocked full-cell images.
        With Bttn_FullCell
            If KlsAll.FullCell_Lock Then
                .BackgroundImage = LstGrosCad.Images(4)
            Else
                .BackgroundImage = LstGrosCad.Images(5)
            End If
        End With
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_FullCell_Clicked(sender As Object, e As EventArgs)

        ' The mirror rule: unlocking full cells forces free-cell locking on.
        KlsAll.FullCell_Lock = Not KlsAll.FullCell_Lock

        If KlsAll.FullCell_Lock = False Then
            KlsAll.FreeCell_Lock = True
            Colorer_Bttn_freeCell()
        End If

        Colorer_Bttn_FullCell()
        Bullaide_Blocage()
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////////////// Use in Morf_ANT
    Private Sub Bttn_BloqAll_Clicked(sender As Object, e As EventArgs)
        Dim CalculCpt As Boolean = False


        ' The image is chosen from the state before the flip below: a False lock shows image 1 and
        ' the lock then becomes True.
        If Bttn_BloqAll_Lock Then
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(0)
        Else
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(1)
        End If

        Bttn_BloqAll_Lock = Not Bttn_BloqAll_Lock

        With KlsAll

            For Lin As Integer = 0 To LiDAllMax - 1
                ' After the flip, a True lock clears BloqLin_Lib on every row and a False lock
                ' sets it on every row.
                If Bttn_BloqAll_Lock Then
                    If .BloqLin_Lib(Lin) Then .BloqLin_Lib(Lin) = False
                Else
                    If Not .BloqLin_Lib(Lin) Then .BloqLin_Lib(Lin) = True
                End If

                Dessin_BttnBloqLin(Lin)
                For col As Integer = DebColAll To FinColAll
                    ' Each cell of the row from DebColAll to FinColAll is set to the row's new
                    ' flag.
                    .DebloqBloq_Cellule(col, Lin, .BloqLin_Lib(Lin))                        ' on bloque /déboque, sauf si affecté le dgt
                Next
                ' DgtLib is worked out again from LinBloqued; only rows whose free state changed
                ' get their controls reshown, and any such change sets CalculCpt.
                Dim Old_StatLo As Boolean = .DgtLib(Lin)
                .DgtLib(Lin) = Not .LinBloqued(Lin)
                If .DgtLib(Lin) <> Old_StatLo Then ' Changement de Statut Ligne
                    Montrer_LigneVisée(Lin)
                    CalculCpt = True ' Pour ne pas calculer si pas de changement de Statut
                End If
            Next
            ' Shared counters are recomputed only when some row changed state and the model is in
            ' shared mode.
            If CalculCpt Then
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If MorfAtt IsNot Nothing Then MorfAtt.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
            End If

            ' The other forms are told about the lock change whether or not any row changed state.
            If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()

            '________________________________ BloqAll Ligne
            '------------------------------------
            If MorfDAS IsNot Nothing Then MorfDAS.BloqAll_FromEx()
            If MorfRAS IsNot Nothing Then MorfRAS.BloqAll_FromEx()
            Colorer_Bttn_Che()
        End With
    End Sub
End Class
