' Displays and edits one worker held in DgtId through a form with two layouts, chosen by
' My.Settings.FDgtPrime: one checkbox per entry, or a compact list of combo rows. It also locks or
' unlocks the editing controls while background tasks run, and deletes a worker. ModAll selects
' which of two parallel data sets (ClsAll/ClsBlp or ClsYll/ClsByc) is shown and edited. Rafraichir
' is the single entry point: it picks a layout routine, then sets the import button and the
' colours. The shared flag SaisieActive is cleared around every programmatic write to a control,
' so the change handlers ignore those writes. Verrouilled keeps the current lock state between
' calls.
Imports System.Math


Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form


    Private Sub Montrer_PanelDepend()
        ' The dependency panel and its controls share one visibility flag, which is True only when
        ' dependency management is enabled and ModAll is set.
        Dim X As Boolean = My.Settings.GestionDepend And ModAll
        PanelDepend.Visible = X
        LblDepend.Visible = X
        ComboDep.Visible = X
        BttnAjoutDepend.Visible = X
        BttnSupprDepend.Visible = X
    End Sub


        Public Sub Verrouillage(ByVal Verrou As Boolean)


        ' And binds tighter than Or, so this test is True exactly when Verrou differs from
        ' Verrouilled. The controls are toggled only when the lock state really changes.
        If Verrouilled = False And Verrou = True Or Verrouilled = True And Verrou = False Then

            BttnSupprDgt.Enabled = Not Verrou
            BttnRenomDgt.Enabled = Not Verrou
            BttnAjoutDgt.Enabled = Not Verrou
            ' Even when unlocked, the planning button also needs ModEdiTeam to be enabled.
            BttnPlanifPart.Enabled = Not Verrou And My.Settings.ModEdiTeam
            BttnRajoutTot.Enabled = Not Verrou
            BttnRetraitTot.Enabled = Not Verrou
            ComboHebMax.Enabled = Not Verrou
            BttnEtendMax.Enabled = Not Verrou
            ' The minimum controls depend on a different setting in each mode, so unlocking leaves
            ' them disabled if that setting is off.
            If ModAll = True Then
                ComboHebMin.Enabled = Not Verrou And My_Settings_OptaMinARéal
                BttnEtendMin.Enabled = Not Verrou And My_Settings_OptaMinARéal
            Else
                ComboHebMin.Enabled = Not Verrou And My_Settings_OptyMinARéal
                BttnEtendMin.Enabled = Not Verrou And My_Settings_OptyMinARéal
            End If
            CheckRenfort.Enabled = Not Verrou
            ' Refresh repaints the checkbox at once, without waiting for the next paint cycle.
            CheckRenfort.Refresh()
            UpDoOttHr.Enabled = Not Verrou
            UpDoOttMn.Enabled = Not Verrou
            BttnAjoutDepend.Enabled = Not Verrou
            BttnSupprDepend.Enabled = Not Verrou
            BttnCalerVAD.Enabled = Not Verrou
            BttnVADActiver.Enabled = Not Verrou
            ' Only the 20 controls of the active layout are toggled: CheckV boxes in the first
            ' layout, ComboAcq rows in the second.
            If My.Settings.FDgtPrime = True Then
                For L As Integer = 0 To 19
                    CheckV(L).Enabled = Not Verrou
                Next
            Else
                For N As Integer = 0 To 19
                    ComboAcq(N).Enabled = Not Verrou
                Next
            End If
            For C As Integer = 0 To 19
                UpDo_MAD(C).Enabled = Not Verrou
            Next
            Bttn_ImporDuModèle.Enabled = Not Verrou
        End If

        ' This runs outside the change test, so the stored state always matches the last request.
        Verrouilled = Verrou
    End Sub

        ''' <summary>
        ''' Affichage avec Verrouillage sensible à l’existence de tâches de calcul du VAD
        ''' </summary>
        Public Sub Accés_Fectif()
        ' The global button exists only in the checkbox layout, and it also needs ModAll, a
        ' planned worker and at least one active entry (RangDerAct of -1 means none).
        If My.Settings.FDgtPrime = True Then
            Bttn_Glob.Visible = ModAll And EstPlanif And ClsVac.RangDerAct > -1
        Else
            Bttn_Glob.Visible = False
        End If
        ' Each button here is enabled from whether a task is running in either data set. This is
        ' independent of Verrouilled, so a caller that needs the lock must call Verrouillage
        ' afterwards, as both refresh routines do.
        BttnRenomDgt.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        BttnSupprDgt.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        BttnPlanifPart.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours) And My.Settings.ModEdiTeam
        BttnRajoutTot.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        BttnRetraitTot.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        ComboHebMax.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        BttnEtendMax.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        ComboHebMin.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        BttnEtendMin.Enabled = Not (ClsAll.TachEnCours Or ClsYll.TachEnCours)
        ' The title is prefixed with two spaces.
        Me.Text = Space(2) & FormDGT_MainTit_Txt
    End Sub


    ''' <summary>
    ''' Fills the compact rows from the current worker's flags (AcqPourPln when ModAll, otherwise
    ''' AcqPourCyc). IndexCombAcq maps an entry to its row or -1, and IndexVacApt maps a row to its
    ''' entry or -1. Example: four entries with 1 and 3 held give rows 0→1 and 1→3, and IndexCombAcq
    ''' [-1,0,-1,1]. Row 0 lists "...", name0, name1, name2. Row 2 is the spare row with "...",
    ''' name0, name2. Rows 3 to 19 get -1.
    ''' </summary>
    Public Sub Rafraichir_AllComboAcq()

        Dim iCompt As Integer = 0
        ' Stops the combo handlers from reacting while items and texts are rewritten; the flag is
        ' set back at the end.
        SaisieActive = False
        For V As Integer = 0 To ClsVac.RangDerAct
            If ModAll = True Then
                If DgtId.VacApt(V).AcqPourPln = True Then
                    IndexCombAcq(V) = iCompt
                    IndexVacApt(iCompt) = V
                    ComboAcq(iCompt).Items.Clear()
                    ComboAcq(iCompt).Items.Add("...")
                    For V2 As Integer = 0 To ClsVac.RangDerAct
                        ' A row offers every entry not held, plus its own entry, so the same entry
                        ' cannot be chosen on two rows. Names are trimmed of spaces only.
                        If DgtId.VacApt(V2).AcqPourPln = False Or V = V2 Then ComboAcq(iCompt).Items.Add(DgtId.VacApt(V2).NomApt.Trim(New Char() {Chr(32)}))
                    Next
                    ComboAcq(iCompt).Text = DgtId.VacApt(V).NomApt
                    UpDo_MAD(iCompt).Value = DgtId.VacApt(V).MaxAptParPln
                    iCompt += 1
                Else
                    IndexCombAcq(V) = -1
                End If
            Else
                If DgtId.VacApt(V).AcqPourCyc = True Then
                    IndexCombAcq(V) = iCompt
                    IndexVacApt(iCompt) = V
                    ComboAcq(iCompt).Items.Clear()
                    ComboAcq(iCompt).Items.Add("...")
                    For V2 As Integer = 0 To ClsVac.RangDerAct
                        If DgtId.VacApt(V2).AcqPourCyc = False Or V = V2 Then ComboAcq(iCompt).Items.Add(DgtId.VacApt(V2).NomApt.Trim(New Char() {Chr(32)}))
                    Next
                    ComboAcq(iCompt).Text = DgtId.VacApt(V).NomApt
                    UpDo_MAD(iCompt).Value = DgtId.VacApt(V).MaxAptParCyc
                    iCompt += 1
                Else
                    IndexCombAcq(V) = -1
                End If
            End If
        Next V
        ' Entries past the last active one have no row.
        For V As Integer = ClsVac.RangDerAct + 1 To 19
            IndexCombAcq(V) = -1
        Next
        ' A spare row for adding a skill is filled only while iCompt is 19 or less; with 20
        ' skills held, no spare row is set up.
        If iCompt < 20 Then
            IndexVacApt(iCompt) = -1
            ComboAcq(iCompt).Items.Clear()
            ComboAcq(iCompt).Items.Add("...")
            For V2 As Integer = 0 To ClsVac.RangDerAct
                If ModAll = True Then
                    If DgtId.VacApt(V2).AcqPourPln = False Then ComboAcq(iCompt).Items.Add(DgtId.VacApt(V2).NomApt.Trim(New Char() {Chr(32)}))
                Else
                    If DgtId.VacApt(V2).AcqPourCyc = False Then ComboAcq(iCompt).Items.Add(DgtId.VacApt(V2).NomApt.Trim(New Char() {Chr(32)}))
                End If
            Next V2
            ComboAcq(iCompt).Text = "..."
        End If
        ' The increment skips the spare row, so the loop below marks only the rows after it. With
        ' 20 rows filled, iCompt becomes 21 and the loop does nothing.
        iCompt += 1
        For iReste As Integer = iCompt To 19
            IndexVacApt(iReste) = -1
        Next

        ' Records the trimmed text of all 20 rows as they stand after filling.
        For V As Integer = 0 To 19
            ComboTextBack(V) = ComboAcq(V).Text.Trim(New Char() {Chr(32)})
        Next V
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Shows the import button only when ExtensHOk and the mode's VAD setting are set. VADOK stays
    ''' True when the worker has no line in the mode's table (IdLin -1), so only an existing line
    ''' can hide the button.
    ''' </summary>
    Private Sub Afficher_Bttn_ImporDuModèle()
        Dim IdLin As Integer, VADOK As Boolean = True

        If ModAll = True Then
            IdLin = ClsAll.Lin_DgtAll(DgtId)
            If IdLin > -1 Then VADOK = ClsAll.VADonc(IdLin)
            Bttn_ImporDuModèle.Visible = ExtensHOk And My_Settings_OptaVAD And VADOK
        Else
            IdLin = ClsYll.Lin_DgtYll(DgtId)
            If IdLin > -1 Then VADOK = ClsYll.VADonc(IdLin)
            Bttn_ImporDuModèle.Visible = ExtensHOk And My_Settings_OptyVAD And VADOK
        End If
    End Sub

    ''' <summary>
    ''' Both layout routines run before the import button and the colouring, which therefore see the
    ''' state they have just set.
    ''' </summary>
    Public Sub Rafraichir(ByVal RefreshTitle As Boolean)
        If My.Settings.FDgtPrime = True Then
            Rafraichir_1(RefreshTitle)
        Else
            Rafraichir_2(RefreshTitle)
        End If
        Afficher_Bttn_ImporDuModèle()
        Colorer_Me()
    End Sub

    ''' <summary>
    ''' Fills the name fields and the header label. The label is then cut one character at a time
    ''' until it is narrower than PanelHebdo's left edge.
    ''' </summary>
    Public Sub Rafraichir_NomDgt()
        ComboNomDgt.Text = DgtId.NomDgt
        TxtPrenomDgt.Text = DgtId.PrenomDgt
        LblDgt.Text = DgtId.PrenomDgt & " " & DgtId.NomDgt
        Dim LongTxt As Integer = LblDgt.Text.Length
        Dim TxtCourt As String
        Dim LimX As Integer = PanelHebdo.Location.X
        ' Each pass keeps the first LongTxt characters of the current text and appends " ...".
        ' Example: "Ann Lee" gives "Ann Le ...", then "Ann L ...", and so on. At LongTxt 0 the
        ' loop stops with " ...".
        While LblDgt.Size.Width >= LimX And LongTxt > 0
            LongTxt -= 1
            TxtCourt = LblDgt.Text.Substring(0, LongTxt) & " ..."
            LblDgt.Text = TxtCourt
        End While
    End Sub

    Public Sub Rafraichir_1(ByVal RefreshTitle As Boolean)
        ' Deletion is offered only when more than one worker exists and team editing is on.
        Dim BttnSupprDgtVisible As Boolean = ClsDgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
        SaisieActive = False
        If ModAll = True Then
            EstPlanif = ClsAll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDAllMax > 0
            BttnDgtSuiv.Visible = LiDAllMax > 0
        Else
            EstPlanif = ClsYll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDYllMax > 0
            BttnDgtSuiv.Visible = LiDYllMax > 0
        End If
        BttnExtensV.Visible = EstPlanif
        If EstPlanif = True Then
            ' The panel height runs from the top of the first-name box to the bottom of
            ' PanelVisOtt when the worker is planned, or to the bottom of BttnExtensH otherwise.
            PanelHebdo.Size = New Size(PanelHebdo.Size.Width, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height - TxtPrenomDgt.Location.Y + 1)
        Else
            PanelHebdo.Size = New Size(PanelHebdo.Size.Width, BttnExtensH.Location.Y + BttnExtensH.Size.Height - TxtPrenomDgt.Location.Y)
        End If
        ' The value is written only when it changes, which avoids a needless relayout.
        If BttnSupprDgt.Visible <> BttnSupprDgtVisible Then BttnSupprDgt.Visible = BttnSupprDgtVisible
        Accés_Fectif()
        ' This follows Accés_Fectif, which may have re-enabled buttons; a running task then
        ' applies the full lock if it is not already applied.
        If (ClsAll.TachEnCours Or ClsYll.TachEnCours) And Not Verrouilled Then Verrouillage(True)
        If RefreshTitle = True Then Rafraichir_NomDgt()
        Montrer_PanelDepend()
        ' Dependencies are validated and listed only in ModAll, for a planned worker, with
        ' dependency management on.
        If ModAll And EstPlanif And My.Settings.GestionDepend Then
            DgtId.ValiDep()
            Rafraichir_ComboDep()
        End If
        ' Cleared again so that setting the checkbox states below does not run their change
        ' handlers as user input.
        SaisieActive = False
        ' Each active entry gets one checkbox, labelled with its name and checked from the flag of
        ' the current mode.
        For V As Integer = 0 To ClsVac.RangDerAct
            CheckV(V).Text = DgtId.VacApt(V).NomApt
            If ModAll = True Then
                CheckV(V).Checked = DgtId.VacApt(V).AcqPourPln
            Else
                CheckV(V).Checked = DgtId.VacApt(V).AcqPourCyc
            End If
        Next
        CheckRenfort.Visible = EstPlanif
        If ModAll = True Then
            CheckRenfort.Checked = DgtId.ARenfort
        Else
            CheckRenfort.Checked = DgtId.YRenfort
        End If
        If ClsVac.RangDerAct > -1 Then
            If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then
                ' MaxDesCorr is a one-shot flag; it is cleared before the import button refresh so
                ' that refresh runs once.
                If MaxDesCorr = True Then
                    MaxDesCorr = False
                    Rafraichir_BttnImporDuModèle()
                End If
                Rafraichir_AllUpDoV()
                Rafraichir_AllCpt_MAD()
                ' The grouping is (ModAll And ClsAll busy) Or (Not ModAll And ClsYll busy). Only a
                ' task in the mode shown suppresses the remaining-to-fill display.
                If Not (ModAll And ClsAll.TachEnCours Or Not ModAll And ClsYll.TachEnCours) Then Montrer_AllRestAPourv()
            End If
        End If
        Rafraichir_ComptTotaux()
        If EstPlanif = True Then
            Colorer_Renfort()
            Rafraichir_CptOtt()
        End If
        Rafraichir_GroupPlanif()
        ' Counts the blocks, indexed from 1 to BlcParSes, whose Contient finds the worker (result
        ' above -1). Example: with 4 weeks listed and the worker in all 4 blocks, the remove
        ' button shows and the add button hides.
        Dim NbrBlc As Integer = 0
        If ModAll = True Then
            For B As Integer = 1 To ClsBlp.BlcParSes
                If ClsBlp.TabBlc(B).Contient(DgtId) > -1 Then NbrBlc += 1
            Next
        Else
            For B As Integer = 1 To ClsByc.BlcParSes
                If ClsByc.TabBlc(B).Contient(DgtId) > -1 Then NbrBlc += 1
            Next
        End If
        BttnRetraitTot.Visible = NbrBlc > 0 And My.Settings.ModEdiTeam
        BttnRajoutTot.Visible = NbrBlc < ComboWeekOtt.Items.Count And My.Settings.ModEdiTeam
        Colorer_GroupADispo()
        Dimensionner()
        Me.Visible = True
        PanelVisOtt.Visible = EstPlanif
        BttnRedim.Visible = EstPlanif
        Lbl_Compétences.Visible = EstPlanif And ClsVac.RangDerAct > -1
        BttnAttribuées.Visible = EstPlanif And ClsVac.RangDerAct > -1
        LblCptAttribués.Visible = EstPlanif And ClsVac.RangDerAct > -1
        LblCptAnnexes.Visible = EstPlanif And ModAll
        If ClsVac.RangDerAct < 0 Then
            Lbl_ParfEcart.Visible = False
            BttnVADActiver.Visible = False
            BttnCalerVAD.Visible = False
        Else
            Rafraichir_VacADispo_Depend()
        End If
        ' Only active entries can show a checkbox, and only for a planned worker; the rest of the
        ' 20 are hidden.
        For V As Integer = 0 To ClsVac.RangDerAct
            CheckV(V).Visible = EstPlanif
        Next
        For V As Integer = ClsVac.RangDerAct + 1 To 19
            CheckV(V).Visible = False
        Next
        Montrer_AllUpDoV()
        Rafraichir_AllVAttribs()
        ' An open statistics form is refreshed in ModAll and closed in the other mode.
        If FormSta IsNot Nothing Then
            If ModAll = True Then
                FormSta.Rafraichir()
            Else
                FormSta.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the 20 compact rows, one step of VEcart + HauCheckV apart, with columns chained left
    ''' to right. Example: with Lar_Cpt_MAD 30, the zone column is 32 to the right of X_MAD and the
    ''' to-fill column 64 to the right. The to-fill label, 62 wide, spans both column widths.
    ''' </summary>
    Public Sub Construire_GroupAttrib_2()
        Dim X_MAD As Integer = BttnCalerVAD.Location.X + LarUpDoV + 2
        Dim X_VADZon As Integer = X_MAD + Lar_Cpt_MAD + 2
        Dim X_APourv As Integer = X_MAD + 2 * (Lar_Cpt_MAD + 2)
        Dim X_ParfEcart As Integer = X_APourv + Lbl_ParfEcar_X.Size.Width + 2
        Dim Y_Entete As Integer
        For V As Integer = 0 To 19
            ComboAcq(V).Location = New Point(LocX_CheckV, Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + V * (VEcart + HauCheckV))
            LblVAttrib_NF(V).Location = New Point(LocX_LblCptAttribués, ComboAcq(V).Location.Y)
            ' The three extra label columns exist only in ModAll.
            If ModAll = True Then
                LblVAttribInd(V).Location = New Point(LblVAttrib_NF(V).Location.X + LarVAttrib + 2, ComboAcq(V).Location.Y)
                LblVAttribExt(V).Location = New Point(LblVAttribInd(V).Location.X + LarVAttrib + 2, ComboAcq(V).Location.Y)
                LblVAttribFor(V).Location = New Point(LblVAttribExt(V).Location.X + LarVAttrib + 2, ComboAcq(V).Location.Y)
            End If
            UpDo_MAD(V).Location = New Point(BttnCalerVAD.Location.X, ComboAcq(V).Location.Y)
            Cpt_MAD(V).Location = New Point(X_MAD, ComboAcq(V).Location.Y)
            Cpt_MAD(V).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            Cpt_VADZon(V).Location = New Point(X_VADZon, ComboAcq(V).Location.Y)
            Cpt_VADZon(V).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            LblVAPourv(V).Location = New Point(X_APourv, ComboAcq(V).Location.Y)
            LblVAPourv(V).Size = New Size(2 * Lar_Cpt_MAD + 2, HauCheckV)
        Next
        ' The headers start at the height of row 0; Ajuster_GroupBas_2 moves them below the rows
        ' in use.
        Y_Entete = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart
        LblCptAttribués.Location = New Point(LocX_LblCptAttribués, Y_Entete)
        LblCptAnnexes.Location = New Point(LocX_LblCptAttribués + LblCptAttribués.Size.Width + 2, Y_Entete)
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X, Y_Entete)
        Lbl_MADCycle.Location = New Point(X_MAD, Y_Entete)
        Lbl_VADDisZon.Location = New Point(X_VADZon, Y_Entete)
        Lbl_ParfEcar_X.Location = New Point(X_APourv, Y_Entete)
        Lbl_ParfEcart.Location = New Point(X_ParfEcart, Y_Entete)
    End Sub

    ''' <summary>
    ''' Moves the header line under the rows in use, then works out the sheet sizes. Hau_Fiche is
    ''' read from the moved header, so the moves must come first.
    ''' </summary>
    Public Sub Ajuster_GroupBas_2()
        Dim Y_Bas As Integer, NbrAcq As Integer
        If ModAll = True Then
            NbrAcq = DgtId.Nbr_AcqPln
        Else
            NbrAcq = DgtId.Nbr_AcqCyc
        End If
        ' The headers move to the top of row NbrAcq plus 1, one row step below row 19 when all
        ' 20 rows are in use.
        Y_Bas = ComboAcq(0).Location.Y + NbrAcq * (VEcart + HauCheckV) + 1
        LblCptAttribués.Location = New Point(LblCptAttribués.Location.X, Y_Bas)
        LblCptAnnexes.Location = New Point(LblCptAnnexes.Location.X, Y_Bas)
        Bttn_ImporDuModèle.Location = New Point(Bttn_ImporDuModèle.Location.X, Y_Bas)
        Lbl_MADCycle.Location = New Point(Lbl_MADCycle.Location.X, Y_Bas)
        Lbl_VADDisZon.Location = New Point(Lbl_VADDisZon.Location.X, Y_Bas)
        Lbl_ParfEcar_X.Location = New Point(Lbl_ParfEcar_X.Location.X, Y_Bas)
        Lbl_ParfEcart.Location = New Point(Lbl_ParfEcart.Location.X, Y_Bas)
        ' Hau_NoVac is measured to the bottom of the dependency panel when that panel is shown,
        ' otherwise to the bottom of PanelHebdo.
        If My.Settings.GestionDepend And ModAll Then
            Hau_NoVac = PanelDepend.Location.Y + PanelDepend.Size.Height + BordBas
        Else
            Hau_NoVac = PanelHebdo.Location.Y + PanelHebdo.Size.Height + BordBas
        End If
        Lar_Fiche = PanelHebdo.Location.X + PanelHebdo.Size.Width + BordDroit
        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas
    End Sub

    ''' <summary>
    ''' Same sequence as Rafraichir_1 for the compact-row layout. The rows are rebuilt first,
    ''' because the header position and colouring that follow use the row count.
    ''' </summary>
    Public Sub Rafraichir_2(ByVal RefreshTitle As Boolean)
        Dim BttnSupprDgtVisible As Boolean = ClsDgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
        SaisieActive = False
        If ModAll = True Then
            EstPlanif = ClsAll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDAllMax > 0
            BttnDgtSuiv.Visible = LiDAllMax > 0
        Else
            EstPlanif = ClsYll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDYllMax > 0
            BttnDgtSuiv.Visible = LiDYllMax > 0
        End If
        BttnExtensV.Visible = EstPlanif
        If EstPlanif = True Then
            PanelHebdo.Size = New Size(PanelHebdo.Size.Width, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height - TxtPrenomDgt.Location.Y + 1)
        Else
            PanelHebdo.Size = New Size(PanelHebdo.Size.Width, BttnExtensH.Location.Y + BttnExtensH.Size.Height - TxtPrenomDgt.Location.Y)
        End If
        If BttnSupprDgt.Visible <> BttnSupprDgtVisible Then BttnSupprDgt.Visible = BttnSupprDgtVisible
        Accés_Fectif()
        If (ClsAll.TachEnCours Or ClsYll.TachEnCours) And Not Verrouilled Then Verrouillage(True)
        If RefreshTitle = True Then Rafraichir_NomDgt()
        Montrer_PanelDepend()
        If ModAll And EstPlanif And My.Settings.GestionDepend Then
            DgtId.ValiDep()
            Rafraichir_ComboDep()
        End If
        Rafraichir_AllComboAcq()
        ' Rafraichir_AllComboAcq ends by setting SaisieActive back on, so it is cleared again
        ' before more controls are written.
        SaisieActive = False
        Ajuster_GroupBas_2()
        Colorer_LblVAttrib_NF_2()
        SaisieActive = False
        CheckRenfort.Visible = EstPlanif
        If ModAll = True Then
            CheckRenfort.Checked = DgtId.ARenfort
        Else
            CheckRenfort.Checked = DgtId.YRenfort
        End If
        If ClsVac.RangDerAct > -1 Then
            If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then
                If MaxDesCorr = True Then
                    MaxDesCorr = False
                    Rafraichir_BttnImporDuModèle()
                End If
                Rafraichir_AllUpDoV()
                Rafraichir_AllCpt_MAD()
                If Not (ModAll And ClsAll.TachEnCours Or Not ModAll And ClsYll.TachEnCours) Then Montrer_AllRestAPourv()
            End If
        End If
        Rafraichir_ComptTotaux()
        If EstPlanif = True Then
            Colorer_Renfort()
            Rafraichir_CptOtt()
        End If
        Rafraichir_GroupPlanif()
        Dim NbrBlc As Integer = 0
        If ModAll = True Then
            For B As Integer = 1 To ClsBlp.BlcParSes
                If ClsBlp.TabBlc(B).Contient(DgtId) > -1 Then NbrBlc += 1
            Next
        Else
            For B As Integer = 1 To ClsByc.BlcParSes
                If ClsByc.TabBlc(B).Contient(DgtId) > -1 Then NbrBlc += 1
            Next
        End If
        BttnRetraitTot.Visible = NbrBlc > 0 And My.Settings.ModEdiTeam
        BttnRajoutTot.Visible = NbrBlc < ComboWeekOtt.Items.Count And My.Settings.ModEdiTeam
        ' Unlike the checkbox layout, this layout colours the group only when the mode's VAD
        ' setting is on.
        If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then Colorer_GroupADispo()
        Me.Visible = True
        PanelVisOtt.Visible = EstPlanif
        BttnRedim.Visible = EstPlanif
        Lbl_Compétences.Visible = EstPlanif And ClsVac.RangDerAct > -1
        BttnAttribuées.Visible = EstPlanif And ClsVac.RangDerAct > -1
        LblCptAttribués.Visible = EstPlanif And ClsVac.RangDerAct > -1
        LblCptAnnexes.Visible = EstPlanif And ModAll
        If ClsVac.RangDerAct < 0 Then
            Lbl_ParfEcart.Visible = False
            BttnVADActiver.Visible = False
            BttnCalerVAD.Visible = False
        Else
            Rafraichir_VacADispo_Depend()
        End If
        Montrer_AllUpDoV()
        Rafraichir_AllVAttribs()
        ' Sizing happens after all visibility changes, so hidden controls are not counted.
        Dimensionner()
        If FormSta IsNot Nothing Then
            If ModAll = True Then
                FormSta.Rafraichir()
            Else
                FormSta.Close()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Selecting a name copies the first name found at the same index in lstDgt, which relies on
    ''' the combo items being in list order. The worker is then looked up by both names.
    ''' </summary>
    Private Sub ComboNomDgt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboNomDgt.SelectedIndexChanged

        If SaisieActive = True Then
            If ComboNomDgt.SelectedIndex > -1 Then
                SaisieActive = False
                TxtPrenomDgt.Text = ClsDgt.lstDgt(ComboNomDgt.SelectedIndex).PrenomDgt
                SaisieActive = True
            End If
            Dim iDgt As Integer = ClsDgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)
            If iDgt > -1 Then
                ClsDgt.Id_Dgt = iDgt
                ' The selected worker becomes current, and the form is refreshed without rewriting
                ' the name fields the user is editing.
                DgtId = ClsDgt.lstDgt(iDgt)
                DgtId.IdLst = iDgt
                Rafraichir(False)
            End If
        End If
    End Sub

    Private Sub ComboNomText_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboNomDgt.TextChanged

        If SaisieActive = True Then
            Dim NomDgtCombo As String = ComboNomDgt.Text.Trim(New Char() {Chr(32)})

            ' Names are held to 20 characters. The rewrite runs with SaisieActive off so that it
            ' does not re-enter this handler, and the caret is then placed after the 20th
            ' character.
            If NomDgtCombo.Length > 20 Then
                NomDgtCombo = NomDgtCombo.Substring(0, 20)
                SaisieActive = False
                ComboNomDgt.Text = NomDgtCombo
                SaisieActive = True
                ComboNomDgt.Select(20, 1)
            End If
            ' The lookup uses the surname alone. The bound check guards the list access before the
            ' first name is copied.
            Dim iDgt As Integer = ClsDgt.Index_OnlyNom(ComboNomDgt.Text)
            If iDgt > -1 And iDgt < ClsDgt.lstDgt.Count Then
                SaisieActive = False
                TxtPrenomDgt.Text = ClsDgt.lstDgt(iDgt).PrenomDgt
                SaisieActive = True
            End If
            ' Deletion is offered only while the typed name matches an existing worker, more than
            ' one worker exists and team editing is on.
            Dim BttnSupprDgtVisible As Boolean = iDgt > -1 And ClsDgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
            If BttnSupprDgt.Visible <> BttnSupprDgtVisible Then BttnSupprDgt.Visible = BttnSupprDgtVisible
        End If
    End Sub

    Private Sub TxtPrenomDgt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPrenomDgt.TextChanged

        If SaisieActive = True Then
            Dim PrenomDgt As String = TxtPrenomDgt.Text.Trim(New Char() {Chr(32)})
            If PrenomDgt.Length > 20 Then
                PrenomDgt = PrenomDgt.Substring(0, 20)
                SaisieActive = False
                TxtPrenomDgt.Text = PrenomDgt
                SaisieActive = True
                TxtPrenomDgt.Select(20, 1)
            End If
            ' The lookup uses both names, so the delete button follows the surname and first name
            ' pair.
            Dim iDgt As Integer = ClsDgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)
            Dim BttnSupprDgtVisible As Boolean = iDgt > -1 And ClsDgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
            If BttnSupprDgt.Visible <> BttnSupprDgtVisible Then BttnSupprDgt.Visible = BttnSupprDgtVisible
        End If
    End Sub

    ''' <summary>
    ''' Only the data set not shown is flagged here; the data set shown is handled after removal in
    ''' BttnSupprDgt_Click.
    ''' </summary>
    Private Sub Collatéraliser()
        'Avant toute suppression de travailleur, on collatéralise par Remise d’autres travailleurs sur les blocs.
        If ModAll = True Then
            If ClsYll.Dgt_EstPlanifié(DgtId) = True Then ClsYll.ReMiser = True
        Else
            If ClsAll.Dgt_EstPlanifié(DgtId) = True Then ClsAll.ReMiser = True
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, the removal runs in this order: correspondences, then flags, then the
    ''' worker's planned state, then both block sets, then the list and file. The planned state must
    ''' be read before RemoveAt, because after it the index points to another worker.
    ''' </summary>
    Private Sub BttnSupprDgt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnSupprDgt.Click

        If ClsDgt.lstDgt.Count > 1 Then
            With ClsDgt
                Dim DgtAllPlanif As Boolean, DgtYllPlanif As Boolean

                If .Id_Dgt > -1 And .Id_Dgt < .lstDgt.Count Then
                    If MonDial_OkCancel("", COMForm_SuppressDe_Txt & Chr(32) & .lstDgt(.Id_Dgt).PrenomDgt & Chr(32) & .lstDgt(.Id_Dgt).NomDgt & Chr(46), Veuillez_confirmer_Txt, Ico_ExclamaRouge) = True Then
                        ClsAll.Retirer_Corr(.lstDgt(.Id_Dgt).NomDgt, .lstDgt(.Id_Dgt).PrenomDgt)
                        Collatéraliser()
                        DgtAllPlanif = ClsAll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        DgtYllPlanif = ClsYll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        AttentePopUp(MISE_A_JOUR_DES_DONNEES_Txt, Veuillez_patienter_Txt, "", Ico_Engrenage, 3)
                        ClsBlp.Remercier(.lstDgt(.Id_Dgt))
                        ClsByc.Remercier(.lstDgt(.Id_Dgt))
                        .lstDgt.RemoveAt(.Id_Dgt)
                        .Enreg_FiDgt()
                        ' When the last item was removed, the index steps back one. Example: 3
                        ' workers, index 2 removed, so the count becomes 2 and the index 1. At
                        ' least one worker remains, since deletion requires more than one.
                        If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = .lstDgt.Count - 1
                        DgtId = .lstDgt(.Id_Dgt)
                        DgtId.IdLst = ClsDgt.Id_Dgt
                        ' The block tables for the current week index are rebuilt without the
                        ' removed worker.
                        ClsBlp.InitTabBlc(ClsBlp.IdOttEnCours)
                        ClsByc.InitTabBlc(ClsByc.IdOttEnCours)
                        .Supprim_CorrInexistant()
                        ' A worker planned in the ModAll set forces a new session. The session is
                        ' rebuilt at once only when ModAll is the mode shown.
                        If DgtAllPlanif = True Then
                            NewSession = True
                            ClsAll.ReMiser = True
                            If ModAll = True Then
                                ClsAll.AllDependMustbeCalled = True
                                ClsAll.ZonDependMustbeCalled = True
                                Form_AIN.SESSION_Planning_FORM()
                                PosiFormPlus()
                            End If
                        End If
                        ' Line indexes are reinitialised whenever the session was not rebuilt
                        ' above.
                        If DgtAllPlanif = False Or ModAll = False Then ClsAll.Init_IdDgt_Lin()
                        If DgtYllPlanif = True Then
                            NewSession = True
                            ClsYll.ReMiser = True
                            If ModAll = False Then
                                Form_AIN.SESSION_Modèle_FORM()
                                PosiFormPlus()
                            End If
                        End If
                        If DgtYllPlanif = False Or ModAll = True Then ClsYll.Init_IdDgt_Lin()
                        ' Only these pages of an open parameters form are refreshed.
                        If FormPar IsNot Nothing Then
                            If FormPar.ParEnCours = 11 Then FormPar.Rafraichir(11)
                            If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
                            If FormPar.ParEnCours = 15 Then FormPar.Rafraichir(15)
                            If FormPar.ParEnCours = 25 Then FormPar.Rafraichir(25)
                        End If
                        If FormSta IsNot Nothing Then FormSta.Close()
                        Rafraichir_ComboNomDgt()
                        ' The name list is refilled before the full refresh, which also rewrites
                        ' the name fields for the newly current worker.
                        Rafraichir(True)
                    End If
                End If
            End With
        Else
            ' Deleting the only remaining worker is refused.
            MonDial_Ok(Action_Cancelled_Txt, Mess_LeDernierRestant_Txt, "", Ico_Interdiction)
        End If
    End Sub

    ''' <summary>
    ''' Clearing the reference makes every later FormSta IsNot Nothing test see no statistics form.
    ''' </summary>
    Public Sub FermForm()
        If FormSta IsNot Nothing Then
            FormSta.Close()
            FormSta = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closing the form also closes its statistics form and clears the shared FormDgt reference.
    ''' </summary>
    Private Sub Form_Dgt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FermForm()
        FormDgt = Nothing
    End Sub

End Class
