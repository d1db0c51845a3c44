' Drives the options form's option controls: each check box or track bar handler writes its value
' to both My.Settings and the OBase mirror field, then asks the other open forms held in BBase to
' refresh. Every choice branches on OBase.ModAll, picking the Opta/KlsAll/"All" forms side or the
' Opty/KlsYll/"Yll" forms side, so the two modes keep separate settings and state. SaisieActive is
' the shared guard: code that sets a check box itself turns it off first, so the CheckedChanged
' handlers do not write the value back. Theme colouring runs Rafraichir_Thème → Colorer_Me →
' Colorer_Panel1..4, and each panel's children copy that panel's colours. Moving the form also
' moves the presentation bars kept above it.
Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

#Region "Déclarations"

#End Region

#Region "CheckEcarNeg"

    ''' <summary>
    ''' Puts CheckQuotas in step with the stored settings without firing the save logic. The box
    ''' shows checked when either the Max or the Min quota setting is on, because
    ''' CheckQuotas_CheckedChanged always writes both together.
    ''' </summary>
    Public Sub Rafraichir_CheckQuotas()
        ' Off while Checked is set here, so CheckQuotas_CheckedChanged ignores the change instead
        ' of overwriting both settings.
        SaisieActive = False
        If OBase.ModAll = True Then CheckQuotas.Checked = My.Settings.OptaQuotaMax Or My.Settings.OptaQuotaMin Else CheckQuotas.Checked = My.Settings.OptyQuotaMax Or My.Settings.OptyQuotaMin
        ' The quotas button shows only while the check box is both visible and checked.
        BttnQuotas.Visible = (CheckQuotas.Visible And CheckQuotas.Checked)
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' When the option read from OBase is off, the return range (PreColRet..DerColRet) is reset to
    ''' the full range (PreColOtt..DerColOtt) and partial-cycle mode is cleared. It then recolours
    ''' the check box and rebuilds the form.
    ''' </summary>
    Public Sub Rafraichir_OptionVAD()
        If OBase.ModAll = True Then
            If OBase.My_Settings_OptaVAD = False Then
                With BBase.KlsAll
                    .PreColRet = .PreColOtt
                    .DerColRet = .DerColOtt
                    .CyclePartiel = False
                End With
            End If
        Else
            If OBase.My_Settings_OptyVAD = False Then
                With BBase.KlsYll
                    .PreColRet = .PreColOtt
                    .DerColRet = .DerColOtt
                    .CyclePartiel = False
                End With
            End If
        End If

        Colorer_CheckVacADispo()
        ' construire() is called with the form's caption saved and put back afterwards, so the
        ' caption in place before the rebuild is kept.
        Dim TitreForm As String = Me.Text
        construire()
        Me.Text = TitreForm
    End Sub

    ''' <summary>
    ''' Both quota controls are usable only when the current mode's object reports LastFlexInOne as
    ''' True.
    ''' </summary>
    Public Sub CheckQuotas_Enabled()
        If OBase.ModAll Then
            With BBase.KlsAll
                CheckQuotas.Enabled = .LastFlexInOne
                BttnQuotas.Enabled = .LastFlexInOne
            End With
        Else
            With BBase.KlsYll
                CheckQuotas.Enabled = .LastFlexInOne
                BttnQuotas.Enabled = .LastFlexInOne
            End With
        End If
    End Sub

    ''' <summary>
    ''' One check box stands for two settings: a user change writes the same value to QuotaMax and
    ''' QuotaMin. It then refreshes the quota form and the button colours of the current mode's
    ''' forms, skipping any that are not open (Nothing).
    ''' </summary>
    Private Sub CheckQuotas_CheckedChanged(sender As Object, e As EventArgs) Handles CheckQuotas.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll = True Then
                My.Settings.OptaQuotaMax = CheckQuotas.Checked
                My.Settings.OptaQuotaMin = CheckQuotas.Checked
                If BBase.MorfQAS IsNot Nothing Then BBase.MorfQAS.Rafraichir()
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()
            Else
                My.Settings.OptyQuotaMax = CheckQuotas.Checked
                My.Settings.OptyQuotaMin = CheckQuotas.Checked
                If BBase.MorfQYS IsNot Nothing Then BBase.MorfQYS.Rafraichir()
                If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Colorer_Bttn_Che()
            End If
            ' Unlike Rafraichir_CheckQuotas, this does not test CheckQuotas.Visible, because a
            ' user change can only come from the visible box.
            BttnQuotas.Visible = CheckQuotas.Checked
        End If
    End Sub

    ''' <summary>
    ''' Saves the option for the current mode, rebuilds this form through Rafraichir_OptionVAD, then
    ''' updates the dependent forms in order: MorfDgt first, then the mode's button colours and
    ''' selection zone.
    ''' </summary>
    Private Sub OptVacADispo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVacADispo.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll = True Then
                My.Settings.OptaVAD = Me.CheckVacADispo.Checked
                OBase.My_Settings_OptaVAD = My.Settings.OptaVAD
            Else
                My.Settings.OptyVAD = Me.CheckVacADispo.Checked
                OBase.My_Settings_OptyVAD = My.Settings.OptyVAD
            End If

            ' Runs after the OBase field is updated, since Rafraichir_OptionVAD reads
            ' OBase.My_Settings_OptaVAD/OptyVAD to decide whether to reset the return range.
            Rafraichir_OptionVAD()

            If BBase.MorfDgt IsNot Nothing Then
                BBase.MorfDgt.Rafraichir_BttnAttribuées()
                BBase.MorfDgt.Montrer_VAptitudes()
                BBase.MorfDgt.Dimensionner()
            End If

            If OBase.ModAll Then
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()

                If BBase.MorfAll IsNot Nothing Then
                    BBase.MorfAll.Colorer_ZoneSelect()
                    ' The selection check gets the current selection bounds of the "All" side,
                    ' OBase.PremKoall..DernKoall.
                    BBase.MorfAll.ContrôlZon_LLcPln(OBase.PremKoall, OBase.DernKoall)
                End If
                ' Turning the option on opens the distribution window through Form_AIN. Turning it
                ' off closes that mode's window if it is open.
                If OBase.My_Settings_OptaVAD Then
                    Form_AIN.Ouvrir_MEMDistrib()
                Else
                    If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Close()
                End If
            Else
                If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Colorer_Bttn_Che()
                If BBase.MorfYll IsNot Nothing Then
                    BBase.MorfYll.Colorer_ZoneSelect()
                    BBase.MorfYll.ContrôlZon_LLcPln(OBase.PremKoyll, OBase.DernKoyll)
                End If
                If OBase.My_Settings_OptyVAD Then
                    Form_AIN.Ouvrir_MEMDistrib()
                Else
                    If BBase.MorfDYS IsNot Nothing Then BBase.MorfDYS.Close()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Stores the option for the current mode, then recolours this form's section and the matching
    ''' labels and day panels in MorfDgt and in MorfLLa or MorfLLy, whichever is open.
    ''' </summary>
    Private Sub Check_MinHeb_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMinHeb.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll = True Then
                My.Settings.OptaMinARéal = CheckMinHeb.Checked
                OBase.My_Settings_OptaMinARéal = My.Settings.OptaMinARéal
            Else
                My.Settings.OptyMinARéal = CheckMinHeb.Checked
                OBase.My_Settings_OptyMinARéal = My.Settings.OptyMinARéal
            End If
            Colorer_MinJournalier()
            If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_LblMinHeb()
            If OBase.ModAll Then
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_PanelJour()
            Else
                If BBase.MorfLLy IsNot Nothing Then BBase.MorfLLy.Colorer_Paneljour()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After saving the option, the check-box texts are reloaded with IniLang_CheckEcars before
    ''' Panel2 is refreshed, so the refresh uses the new wording.
    ''' </summary>
    Private Sub CheckLimitEcarNeg_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEcarNeg.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll = True Then
                My.Settings.OptaEcarNeg = Me.CheckEcarNeg.Checked
                OBase.My_Settings_OptaEcarNeg = My.Settings.OptaEcarNeg
            Else
                My.Settings.OptyEcarNeg = Me.CheckEcarNeg.Checked
                OBase.My_Settings_OptyEcarNeg = My.Settings.OptyEcarNeg
            End If
            IniLang_CheckEcars()
            Rafraichir_Panel2()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Calls CptVisOtt_Return on the current mode's object only. The other mode's object is not
    ''' touched.
    ''' </summary>
    Private Sub Reset_Modes()
        If OBase.ModAll = True Then
            BBase.KlsAll.CptVisOtt_Return()
        Else
            BBase.KlsYll.CptVisOtt_Return()
        End If
    End Sub

#Region "Affichage des groupes d'options"
    ''' <summary>
    ''' Shows the return-zone label and its button only when the option of the current mode is on.
    ''' The label reads "from &lt;date&gt; [name] to &lt;date&gt; [name]" for the columns PreColRet
    ''' and DerColRet.
    ''' </summary>
    Public Sub Afficher_DefZonRet()
        Dim Opt_VAD As Boolean
        ' The option value is read from the OBase mirror fields, not from My.Settings, so it
        ' matches what the change handlers have just written.
        If OBase.ModAll Then Opt_VAD = OBase.My_Settings_OptaVAD Else Opt_VAD = OBase.My_Settings_OptyVAD
        Lbl_ZoneRet.Visible = Opt_VAD
        BttnDefZone.Visible = Opt_VAD

        If Opt_VAD Then
            Dim RetJourTxt As String
            Dim RetMoisTxt As String
            Dim CorGauc As Integer

            If OBase.ModAll Then
                With BBase.KlsAll
                    ' The date is shown as "dd MMM", and the bracketed name is lstGnt taken at the
                    ' index of that DateTime's hour (0–23). For example, a column at 06:00 shows
                    ' lstGnt(6).NomGnt.
                    RetJourTxt = "  " & .Hrs_Pln(.PreColRet).ToString("dd MMM") & "  [ " & BBase.Klsgnt.lstGnt(.Hrs_Pln(.PreColRet).Hour).NomGnt & " ]  "
                    RetMoisTxt = "  " & .Hrs_Pln(.DerColRet).ToString("dd MMM") & "  [ " & BBase.Klsgnt.lstGnt(.Hrs_Pln(.DerColRet).Hour).NomGnt & " ]"
                    Lbl_ZoneRet.Text = LBase.Lbl_Du_Txt & RetJourTxt & LBase.Lbl_au_Txt & RetMoisTxt
                    If .CyclePartiel Then
                        BttnDefZone.Text = LBase.MorfCOP_BttnDefZone_v1_Txt
                        ' In partial-cycle mode the button is inset by an extra 50 pixels on each
                        ' side on the "All" side (60 on the "Yll" side). The width below subtracts
                        ' the inset twice, so the button stays centred.
                        CorGauc = 50
                    Else
                        BttnDefZone.Text = LBase.FormCOP_BttnDefZone_v2_Txt
                        CorGauc = 0
                    End If
                End With
            Else
                With BBase.KlsYll
                    RetJourTxt = "  " & .Hrs_Pln(.PreColRet).ToString("dd MMM") & "  [ " & BBase.Klsgnt.lstGnt(.Hrs_Pln(.PreColRet).Hour).NomGnt & " ]  "
                    RetMoisTxt = "  " & .Hrs_Pln(.DerColRet).ToString("dd MMM") & "  [ " & BBase.Klsgnt.lstGnt(.Hrs_Pln(.DerColRet).Hour).NomGnt & " ]"
                    Lbl_ZoneRet.Text = LBase.Lbl_Du_Txt & RetJourTxt & LBase.Lbl_au_Txt & RetMoisTxt
                    If .CyclePartiel Then
                        BttnDefZone.Text = LBase.MorfCOP_BttnDefZone_v1_Txt
                        CorGauc = 60
                    Else
                        BttnDefZone.Text = LBase.FormCOP_BttnDefZone_v2_Txt
                        CorGauc = 0
                    End If
                End With
            End If

            ' The button sits 2*sepInter below the label's bottom edge. Its height is
            ' (Bttn_MenuEcart_Hau*(CoeffParamAff+1))\2 with integer division. For example, 30 and
            ' 1 give 30 and 30 and 2 give 45.
            BttnDefZone.Location = New Point(sepInter + 2 + CorGauc, Lbl_ZoneRet.Location.Y + Lbl_ZoneRet.Size.Height + 2 * sepInter)
            BttnDefZone.Size = New Size(Panel4.Width - 2 * (sepInter + 2 + CorGauc), (Bttn_MenuEcart_Hau * (OBase.CoeffParamAff + 1)) \ 2)
        End If

    End Sub

    ''' <summary>
    ''' Switches the current mode's setting and MenuDeep together, reinitialises the column
    ''' combinations with INIT_CombiDesKol, updates the menu button text, then rebuilds and
    ''' refreshes this form.
    ''' </summary>
    Private Sub CheckExpress_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExpress.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll Then
                My.Settings.ModeDeepA = CheckExpress.Checked
                OBase.My_Settings_ModeDeepA = My.Settings.ModeDeepA
                MenuDeep = OBase.My_Settings_ModeDeepA
                BBase.KlsAll.INIT_CombiDesKol()
            Else
                My.Settings.ModeDeepY = CheckExpress.Checked
                OBase.My_Settings_ModeDeepY = My.Settings.ModeDeepY
                MenuDeep = OBase.My_Settings_ModeDeepY
                BBase.KlsYll.INIT_CombiDesKol()
            End If

            If BBase.MorfPar IsNot Nothing Then
                ' The parameter form is refreshed only when its ParEnCours equals 10. Any other
                ' open page is left as it is.
                If BBase.MorfPar.ParEnCours = 10 Then BBase.MorfPar.Rafraichir(10)
            End If

            If MenuDeep Then BttnMenu.Text = LBase.FormCOP_BttnMenu_v1_Txt Else BttnMenu.Text = LBase.FormCOP_BttnMenu_v2_Txt

            construire()
            Rafraichir()

        End If
    End Sub
    ''' <summary>
    ''' Recolouring is skipped while the current mode's object has TachEnCours set. The box then
    ''' keeps whatever colours it has until the next call.
    ''' </summary>
    Private Sub Colorer_CheckQuotas()
        If (OBase.ModAll = False And BBase.KlsYll.TachEnCours = False) Or (OBase.ModAll = True And BBase.KlsAll.TachEnCours = False) Then
            With CheckQuotas
                .BackColor = Panel2.BackColor
                .ForeColor = Panel2.ForeColor
            End With
        End If
    End Sub

    Private Sub Colorer_CheckVacADispo()
        ' And binds tighter than Or here, so this is the same test as Colorer_CheckQuotas: go on
        ' only when the active mode's task is not running.
        If OBase.ModAll = False And BBase.KlsYll.TachEnCours = False Or OBase.ModAll = True And BBase.KlsAll.TachEnCours = False Then
            If OBase.ModAll Then
                With CheckVacADispo
                    If OBase.My_Settings_OptaVAD Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    Else
                        .BackColor = Panel4.BackColor
                        .ForeColor = Panel4.ForeColor
                    End If
                End With
            Else
                With CheckVacADispo
                    If OBase.My_Settings_OptyVAD Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    Else
                        .BackColor = Panel4.BackColor
                        .ForeColor = Panel4.ForeColor
                    End If
                End With
            End If

        End If
    End Sub
#End Region

#Region "Colorer le Form"
    ''' <summary>
    ''' Recolours the whole form from the current theme. Each Colorer_PanelN sets its panel first
    ''' and then copies those colours to that panel's child controls.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_Panel1()
        Colorer_Panel2()
        Colorer_Panel3()
        Colorer_Panel4()
    End Sub

    Public Sub Colorer_Me()
        ' With the white-background setting on and ExceptParam off, the form shows a stretched
        ' image chosen from OBase.BGList by the mode's index (NoBGa or NoBGy). The panels then go
        ' transparent in their own Colorer methods.
        If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
            If OBase.ModAll Then Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa) Else Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            If OBase.ModAll Then
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModA
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModA
            Else
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModY
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModY
            End If
        End If
    End Sub

#Region "Section Bifur et Relance"
    ''' <summary>
    ''' A zero value makes the up/down's text invisible by giving it the same colour as its
    ''' background, and hides Bttn_Bifur. Any other value shows the digits in cyan and shows the
    ''' button. A hidden up/down always hides the button.
    ''' </summary>
    Private Sub Colorer_UpDoBifur()

        With UpDoBifur
            If .Visible Then
                If OBase.ModAll Then
                    If OBase.My_Settings_BifurA = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Bifur.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Bifur.Visible = True
                    End If
                Else
                    If OBase.My_Settings_BifurY = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Bifur.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Bifur.Visible = True
                    End If
                End If
            Else
                Bttn_Bifur.Visible = False
            End If
        End With
        ' Focus is moved to a label, away from the up/down, after recolouring.
        LblMaxSolChe.Focus()

    End Sub

    ''' <summary>
    ''' Same rule as Colorer_UpDoBifur, applied to the relaunch value and Bttn_Relance.
    ''' </summary>
    Private Sub Colorer_UpDoRelance()
        With UpDoRelance
            If .Visible Then
                If OBase.ModAll Then
                    If OBase.My_Settings_RelanceA = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Relance.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Relance.Visible = True
                    End If
                Else
                    If OBase.My_Settings_RelanceY = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Relance.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Relance.Visible = True
                    End If
                End If

            Else
                Bttn_Relance.Visible = False
            End If
        End With
        LblMaxSolChe.Focus()
    End Sub
#End Region

#Region "Couleur des Panels"
    Private Sub Colorer_Panel1()
        With Panel1
            ' In background-image mode the panel is transparent with black text so the image shows
            ' through. Otherwise it takes the theme colours of the current mode.
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If OBase.ModAll Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAPanel1
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel1
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYPanel1
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYPanel1
                End If
            End If
        End With

        ' These child controls copy Panel1's colours, so they must be set after Panel1 itself.
        With LblMaxSolChe
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With

        With LblMaxSolRet
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With

        With CheckVariSol
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With

        Colorer_BttnDefZone()
        Colorer_CheckExpress()
        Colorer_UpDoBifur()
    End Sub
    ''' <summary>
    ''' Calls OBase.IniCoul_TBarDurée before reading the BCoulTBarExpress theme colour. The text
    ''' colour is the Panel2 colour of the current mode.
    ''' </summary>
    Public Sub Colorer_TBarDurée()
        With TBarDurée
            OBase.IniCoul_TBarDurée()
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulTBarExpress
            If OBase.ModAll Then .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel2 Else .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYPanel2
        End With
    End Sub
    Private Sub Colorer_Panel2()
        With Panel2
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                ' In image mode the track bar gets its theme colours here instead of copying
                ' Panel2's transparent background.
                Colorer_TBarDurée()
            Else
                If OBase.ModAll Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAPanel2
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel2
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYPanel2
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYPanel2
                End If

                With TBarDurée
                    .BackColor = Panel2.BackColor
                    .ForeColor = Panel2.ForeColor
                End With
            End If
        End With

        ' The controls below copy Panel2's colours, so they must come after the Panel2 branch
        ' above.
        With Me.CheckEcarNeg
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

        With Me.LblHEcarNeg
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

        With Me.CheckAgrég
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With Me.CheckMix
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With Me.CheckAutoDeep
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

        ' Runs only when no task is running (see Colorer_CheckQuotas). Otherwise CheckQuotas keeps
        ' its earlier colours.
        Colorer_CheckQuotas()

        With LblTitDurée
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

    End Sub

    Private Sub Colorer_Panel3()
        With Panel3
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If OBase.ModAll Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAPanel3
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel3
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYPanel3
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYPanel3
                End If
            End If
        End With

        ' After Panel3 is coloured, its four option groups are recoloured by their own methods.
        Colorer_MinJournalier()
        Colorer_OptionMaxAmplit()
        Colorer_OptionMaxDeTouVa()
        Colorer_OptionVacConsec()
    End Sub

    Private Sub Colorer_Panel4()
        With Panel4
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If OBase.ModAll Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAPanel4
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAPanel4
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYPanel4
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYPanel4
                End If
            End If
        End With

        Lbl_ZoneRet.BackColor = Panel4.BackColor
        Lbl_ZoneRet.ForeColor = Panel4.ForeColor

        ' Comes last because CheckVacADispo falls back to Panel4's colours when its option is off.
        Colorer_CheckVacADispo()
    End Sub
#End Region

    ''' <summary>
    ''' Flips MenuDeep and its button text, then moves Extens out of its two lower values (0 becomes
    ''' 3, 1 becomes 2; 2 and 3 stay as they are) and stores it for the current mode before the
    ''' rebuild.
    ''' </summary>
    Private Sub BttnMenu_Click(sender As Object, e As EventArgs) Handles BttnMenu.Click
        MenuDeep = Not MenuDeep
        If MenuDeep Then BttnMenu.Text = LBase.FormCOP_BttnMenu_v1_Txt Else BttnMenu.Text = LBase.FormCOP_BttnMenu_v2_Txt

        ' The tests run in this order, so 0 turns into 3 and the second test no longer matches it.
        If Extens = 0 Then Extens = 3
        If Extens = 1 Then Extens = 2
        If OBase.ModAll = True Then My.Settings.ExtensA = Extens Else My.Settings.ExtensY = Extens

        construire()
        Rafraichir()
    End Sub
    ''' <summary>
    ''' Agrégat and Mélange are single settings shared by both modes, so ModAll is not tested here.
    ''' </summary>
    Private Sub CheckAgregat_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAgrég.CheckedChanged
        If SaisieActive = True Then
            OBase.My_Settings_Opt_Agrégat = CheckAgrég.Checked
            My.Settings.Opt_Agrégat = OBase.My_Settings_Opt_Agrégat
        End If
    End Sub

    Private Sub CheckMélanger_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMix.CheckedChanged
        If SaisieActive = True Then
            OBase.My_Settings_Opt_Mélange = CheckMix.Checked
            My.Settings.Opt_Mélange = OBase.My_Settings_Opt_Mélange
        End If
    End Sub

#End Region

#Region "Fermeture"

    Private Sub Form_COP_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared reference when this form closes, since other code tests these BBase
        ' form fields for Nothing before using them.
        BBase.MorfCop = Nothing
    End Sub

#End Region

#Region "Définir une Zone de Retour"

    ''' <summary>
    ''' Toggles the return zone. If it covers the full range (PreColOtt..DerColOtt), it becomes the
    ''' current selection, partial-cycle mode is turned on, and the selection shrinks to its first
    ''' column. Otherwise the zone is copied back into the selection and the full range is restored.
    ''' </summary>
    Private Sub BttnDefZone_Click(sender As Object, e As EventArgs) Handles BttnDefZone.Click
        If OBase.ModAll Then
            If BBase.KlsAll.PreColRet = BBase.KlsAll.PreColOtt And BBase.KlsAll.DerColRet = BBase.KlsAll.DerColOtt Then
                BBase.KlsAll.PreColRet = OBase.PremKoall
                BBase.KlsAll.DerColRet = OBase.DernKoall
                BBase.KlsAll.CyclePartiel = True
                ' For example, a selection of columns 4..9 becomes the return zone 4..9, and the
                ' selection is left at 4..4.
                OBase.DernKoall = OBase.PremKoall
            Else
                ' The stored zone goes back into the selection before the reset, so pressing twice
                ' brings back the original selection bounds.
                OBase.PremKoall = BBase.KlsAll.PreColRet
                OBase.DernKoall = BBase.KlsAll.DerColRet
                BBase.KlsAll.PreColRet = BBase.KlsAll.PreColOtt
                BBase.KlsAll.DerColRet = BBase.KlsAll.DerColOtt
                BBase.KlsAll.CyclePartiel = False
            End If

        Else
            If BBase.KlsYll.PreColRet = BBase.KlsYll.PreColOtt And BBase.KlsYll.DerColRet = BBase.KlsYll.DerColOtt Then
                BBase.KlsYll.PreColRet = OBase.PremKoyll
                BBase.KlsYll.DerColRet = OBase.DernKoyll
                BBase.KlsYll.CyclePartiel = True
                OBase.DernKoyll = OBase.PremKoyll
            Else
                OBase.PremKoyll = BBase.KlsYll.PreColRet
                OBase.DernKoyll = BBase.KlsYll.DerColRet
                BBase.KlsYll.PreColRet = BBase.KlsYll.PreColOtt
                BBase.KlsYll.DerColRet = BBase.KlsYll.DerColOtt
                BBase.KlsYll.CyclePartiel = False
            End If
        End If
        ' Aconfirm takes FlexInOneHasChanged of the current mode and decides whether the up/downs
        ' are shown again and the distribution window is reopened.
        Dim Aconfirm As Boolean
        ' Redraws the label and button first, so their text shows the new zone and partial-cycle
        ' state before the other forms refresh.
        Afficher_DefZonRet()
        If OBase.ModAll Then
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()
            Aconfirm = BBase.KlsAll.FlexInOneHasChanged
        Else
            If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Colorer_Bttn_Che()
            Aconfirm = BBase.KlsYll.FlexInOneHasChanged
        End If
        If BBase.MorfDgt IsNot Nothing Then
            BBase.MorfDgt.Rafraichir_BttnAttribuées()
            BBase.MorfDgt.Montrer_BttnCalerVAD()
            BBase.MorfDgt.VAptitudes()
            If Aconfirm Then BBase.MorfDgt.Montrer_AllUpDoV()
            BBase.MorfDgt.BullAide_Attrib()
        End If
        If OBase.ModAll Then
            If BBase.MorfAll IsNot Nothing Then BBase.MorfAll.Colorer_ZoneSelect()
            If BBase.MorfDAS IsNot Nothing Then
                ' The distribution window is reopened only when it is already open and Aconfirm is
                ' True. Its colours and aptitudes are refreshed in either case.
                If Aconfirm Then Form_AIN.Ouvrir_MEMDistrib()
                BBase.MorfDAS.Colorer_CyclePartielDepend()
                BBase.MorfDAS.Vaptitudes()
                BBase.MorfDAS.BullAide_Attrib()
            End If
            If BBase.MorfRAS IsNot Nothing Then BBase.MorfRAS.Rafraichir_BttnCalerVAD()
        Else
            If BBase.MorfYll IsNot Nothing Then BBase.MorfYll.Colorer_ZoneSelect()
            If BBase.MorfDYS IsNot Nothing Then
                If Aconfirm Then Form_AIN.Ouvrir_MEMDistrib()
                BBase.MorfDYS.Colorer_CyclePartielDepend()
                BBase.MorfDYS.Vaptitudes()
                BBase.MorfDYS.BullAide_Attrib()
            End If
            If BBase.MorfRYS IsNot Nothing Then BBase.MorfRYS.Rafraichir_BttnCalerVAD()
        End If
    End Sub

#End Region

#Region "Gestion de la vitesse des décisions faciles en accéléré"
    ''' <summary>
    ''' Maps the track bar position to a duration in bands: 0–10 → the value itself, 11–19 → steps
    ''' of 10 up to 100, 20–28 → steps of 100 up to 1000, 29–37 → steps of 1000 up to 10000, and
    ''' above 37 → 10000 plus 1000 per step.
    ''' </summary>
    Private Sub TBarDurée_Scroll(sender As Object, e As EventArgs) Handles TBarDurée.Scroll
        If SaisieActive = True Then
            If OBase.ModAll Then
                With TBarDurée
                    ' Each band begins one step above where the last one ends. For example, 15 →
                    ' (15-10)*10+10 = 60, 20 → 200, 30 → (30-28)*1000+1000 = 3000, 40 →
                    ' (40-37)*1000+10000 = 13000.
                    If .Value <= 10 Then
                        OBase.My_Settings_SpeedADeep = .Value
                    ElseIf .Value <= 19 Then
                        OBase.My_Settings_SpeedADeep = (.Value - 10) * 10 + 10
                    ElseIf .Value <= 28 Then
                        OBase.My_Settings_SpeedADeep = (.Value - 19) * 100 + 100
                    ElseIf .Value <= 37 Then
                        OBase.My_Settings_SpeedADeep = (.Value - 28) * 1000 + 1000
                    Else
                        OBase.My_Settings_SpeedADeep = (.Value - 37) * 1000 + 10000
                    End If
                End With
                My.Settings.SpeedADeep = OBase.My_Settings_SpeedADeep
                Rafraichir_LblDurée(OBase.My_Settings_SpeedADeep)
                ' Stored in both places, the label is redrawn, and INIT_MaxElapsed is called on
                ' the current mode's object.
                BBase.KlsAll.INIT_MaxElapsed()
            Else
                With TBarDurée
                    If .Value <= 10 Then
                        OBase.My_Settings_SpeedYDeep = .Value
                    ElseIf .Value <= 19 Then
                        OBase.My_Settings_SpeedYDeep = (.Value - 10) * 10 + 10
                    ElseIf .Value <= 28 Then
                        OBase.My_Settings_SpeedYDeep = (.Value - 19) * 100 + 100
                    ElseIf .Value <= 37 Then
                        OBase.My_Settings_SpeedYDeep = (.Value - 28) * 1000 + 1000
                    Else
                        OBase.My_Settings_SpeedYDeep = (.Value - 37) * 1000 + 10000
                    End If
                End With

                My.Settings.SpeedYDeep = OBase.My_Settings_SpeedYDeep
                Rafraichir_LblDurée(OBase.My_Settings_SpeedYDeep)
                BBase.KlsYll.INIT_MaxElapsed()
            End If
        End If
    End Sub

#End Region

#Region "Position relative des formulaires de présentation"
    ''' <summary>
    ''' Stacks the presentation bars above this form's top-left corner: the Yll bar directly on top
    ''' of the form, and the All bar on top of the Yll bar when both exist. A bar that is Nothing is
    ''' skipped and the other one takes its place.
    ''' </summary>
    Public Sub PosiFormPro()
        If OBase.BarreProAll IsNot Nothing Then
            If OBase.BarreProYll IsNot Nothing Then
                OBase.BarreProYll.Location = (New Point(Me.Location.X, Me.Location.Y - OBase.BarreProYll.Size.Height))
                OBase.BarreProAll.Location = (New Point(Me.Location.X, OBase.BarreProYll.Location.Y - OBase.BarreProAll.Size.Height))
            Else
                OBase.BarreProAll.Location = (New Point(Me.Location.X, Me.Location.Y - OBase.BarreProAll.Size.Height))
            End If
        ElseIf OBase.BarreProYll IsNot Nothing Then
            OBase.BarreProYll.Location = (New Point(Me.Location.X, Me.Location.Y - OBase.BarreProYll.Size.Height))
        End If
    End Sub

    ''' <summary>
    ''' Calls PosiFormPro on every move, so the bars follow the form.
    ''' </summary>
    Private Sub Form_COP_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        PosiFormPro()
    End Sub

#End Region

End Class
