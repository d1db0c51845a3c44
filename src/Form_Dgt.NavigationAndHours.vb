' Lets the user step through the entries of ClsDgt.lstDgt, put the current entry back into
' planning or take it out, edit its hour and minute values, and set its weekly minimum and maximum
' minutes. Every handler branches on ModAll: when it is set, ClsAll and ClsBlp are read and
' written, otherwise ClsYll and ClsByc. DgtId holds the current entry and ClsDgt.Id_Dgt holds its
' index; edits go into DgtId and are then stored back into lstDgt at Id_Dgt. SaisieActive gates
' the change handlers, and it is cleared around any control update made by code so those updates
' are not taken as user input. After each change, the dependent forms that are open are refreshed,
' FormSta is closed or moved, and the surplus and deficit buttons are recoloured.
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

    Private Sub ComboSem_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim ClsMhrLoc As New Stc_Mhr
        If SaisieActive Then
        End If
    End Sub

    ''' <summary>
    ''' Steps back through lstDgt, wrapping from index 0 to the last index, and skips every entry
    ''' that Dgt_EstPlanifié rejects. Each loop stops on the first accepted entry or on reaching the
    ''' start index IdDep, so it makes at most one full lap; if no other entry is accepted, the same
    ''' card is shown again. With 0 or 1 entries nothing happens.
    ''' </summary>
    Private Sub Bttn_Prec_Click(sender As Object, e As EventArgs) Handles BttnDgtPréc.Click
        With ClsDgt
            If .lstDgt.Count > 1 Then
                Dim IdDep As Integer = .Id_Dgt
                .Id_Dgt -= 1
                ' Wraparound example: with Count = 3 and Id_Dgt = 0, the decrement gives -1, which
                ' becomes 2.
                If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1
                If ModAll Then
                    ' The start entry itself is never tested: reaching IdDep ends the loop
                    ' whatever Dgt_EstPlanifié would return for it.
                    Do Until ClsAll.Dgt_EstPlanifié(ClsDgt.lstDgt(.Id_Dgt)) = True Or .Id_Dgt = IdDep
                        .Id_Dgt -= 1
                        If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1
                    Loop
                Else
                    Do Until ClsYll.Dgt_EstPlanifié(ClsDgt.lstDgt(.Id_Dgt)) = True Or .Id_Dgt = IdDep
                        .Id_Dgt -= 1
                        If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1
                    Loop
                End If
                Montrer_Fiche(.Id_Dgt)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of Bttn_Prec, stepping forward instead; any change to the skip rule must be made in
    ''' both handlers.
    ''' </summary>
    Private Sub BttnSuiv_Click(sender As Object, e As EventArgs) Handles BttnDgtSuiv.Click
        With ClsDgt
            If .lstDgt.Count > 1 Then
                Dim IdDep As Integer = .Id_Dgt
                .Id_Dgt += 1
                ' Wraparound example: with Count = 4 and Id_Dgt = 3, the increment gives 4, which
                ' becomes 0.
                If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0
                If ModAll Then
                    Do Until ClsAll.Dgt_EstPlanifié(ClsDgt.lstDgt(.Id_Dgt)) = True Or .Id_Dgt = IdDep
                        .Id_Dgt += 1
                        If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0
                    Loop
                Else
                    Do Until ClsYll.Dgt_EstPlanifié(ClsDgt.lstDgt(.Id_Dgt)) = True Or .Id_Dgt = IdDep
                        .Id_Dgt += 1
                        If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0
                    Loop
                End If
                Montrer_Fiche(.Id_Dgt)
            End If
        End With
    End Sub

    Private Sub BttnIntegrer_Click(sender As Object, e As EventArgs) Handles BttnRajoutTot.Click
        Dim LimitAtteinte_Bool, DgtPlanif_Bool As Boolean
        If ModAll Then
            DgtPlanif_Bool = ClsBlp.Est_DgtPlanif(DgtId)
            ' True while the count is below 20, and True is what allows the entry to be put back
            ' in; with LiDAllMax = 19 it is True, with 20 it is False.
            LimitAtteinte_Bool = LiDAllMax < 20
        Else
            DgtPlanif_Bool = ClsByc.Est_DgtPlanif(DgtId)
            LimitAtteinte_Bool = LiDYllMax < 20
        End If
        ' Refusal case: the entry is not planned and the count is not below 20. The dialog shows
        ' the cap of 20, and the test further down then rejects the entry, so nothing is
        ' integrated.
        If DgtPlanif_Bool = False Then
            If LimitAtteinte_Bool = False Then
                MonDial_Ok(LBase.Planification_Refusée_Txt, FormDGT_Max_Planif_Txt & " : [ " & 20.ToString & " ]", "", Ico_Interdiction)
            End If
        End If
        If ClsDgt.Dgt_ExisteDansLst(DgtId) = True Then
            ' An entry that is already planned is always put back in, whatever the count; an
            ' unplanned one only while the count is below 20.
            If DgtPlanif_Bool = True Or LimitAtteinte_Bool = True Then  'on réintègre
                RecalFormDgt = True
                If ModAll Then
                    ' Integrer comes first, so that the dependency flags, InitPourZon for the
                    ' current session and the rebuilt session form all see the new state.
                    ClsBlp.Integrer(DgtId)
                    ClsAll.AllDependMustbeCalled = True
                    ClsAll.ZonDependMustbeCalled = True
                    ClsAll.ReMiser = True
                    ClsBlp.InitPourZon(NomSessEnCours)
                    Form_AIN.SESSION_Planning_FORM()
                    ' Each branch finishes by calling Init_IdDgt_Lin on the other side's object
                    ' (ClsYll here, ClsAll in the Else branch).
                    ClsYll.Init_IdDgt_Lin()
                Else
                    ClsByc.Integrer(DgtId)
                    ClsYll.ReMiser = True
                    Form_AIN.SESSION_Modèle_FORM()
                    ClsAll.Init_IdDgt_Lin()
                End If

                ' FormPar is refreshed only when it is showing page 11, 14 or 25; any other page
                ' is left as it is.
                If FormPar IsNot Nothing Then
                    If FormPar.ParEnCours = 11 Then FormPar.Rafraichir(11)
                    If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
                    If FormPar.ParEnCours = 25 Then FormPar.Rafraichir(25)
                End If
                If FormSta IsNot Nothing Then FormSta.Close()
                Rafraichir(True)
                PosiFormPlus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The entry is looked up by the name and first-name texts in the controls, not by the current
    ''' Id_Dgt, and on a match Id_Dgt, DgtId and DgtId.IdLst are realigned to that index before the
    ''' user is asked to confirm. If the lookup returns -1, only a not-found message is shown.
    ''' </summary>
    Private Sub BttnRetraitTot_Click(sender As Object, e As EventArgs) Handles BttnRetraitTot.Click
        Dim IdLstDgt As Integer
        Dim RmvClick As Boolean
        With ClsDgt
            IdLstDgt = .Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)
        End With
        If IdLstDgt > -1 Then
            ClsDgt.Id_Dgt = IdLstDgt
            DgtId = ClsDgt.lstDgt(IdLstDgt)
            DgtId.IdLst = IdLstDgt
            RmvClick = MonDial_OkCancel("", COMForm_RetraiTotDe_Txt & " " & TxtPrenomDgt.Text & " " & ComboNomDgt.Text & ".", Veuillez_confirmer_Txt, OBase.Ico_ExclamOrange)
            If RmvClick = True Then
                RecalFormDgt = True
                If ModAll Then
                    ClsBlp.Remercier(DgtId)
                    ClsAll.AllDependMustbeCalled = True
                    ClsAll.ZonDependMustbeCalled = True
                    ClsAll.ReMiser = True
                    ClsBlp.InitPourZon(NomSessEnCours)
                    ' The session form is rebuilt only when EstPlanif is set, unlike the integrate
                    ' handler, which always rebuilds it.
                    If EstPlanif Then
                        Form_AIN.SESSION_Planning_FORM()
                    End If
                    ClsYll.Init_IdDgt_Lin()
                Else
                    ' In this branch the entry is first removed from ClsAll by name through
                    ' Retirer_Corr, then from ClsByc, and afterwards the line indexes of both
                    ' ClsYll and ClsAll are rebuilt.
                    ClsAll.Retirer_Corr(DgtId.NomDgt, DgtId.PrenomDgt)
                    ClsByc.Remercier(DgtId)
                    ClsYll.ReMiser = True
                    If EstPlanif Then
                        Form_AIN.SESSION_Modèle_FORM()
                    End If
                    ClsYll.Init_IdDgt_Lin()
                    ClsAll.Init_IdDgt_Lin()
                End If
                PosiFormPlus()
                If FormSta IsNot Nothing Then FormSta.Close()
                Rafraichir(True)
                If FormPar IsNot Nothing Then
                    If FormPar.ParEnCours = 11 Then FormPar.Rafraichir(11)
                    If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
                    If FormPar.ParEnCours = 25 Then FormPar.Rafraichir(25)
                End If
            End If
        Else
            MonDial_Ok("", ComboNomDgt.Text & " " & TxtPrenomDgt.Text & Est_introuvable_Txt, "", Ico_ExclamaRouge)
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the change comes from the user (SaisieActive) and the entry is in the list.
    ''' The new hour is set on the side chosen by ModAll. That side's total minutes go through
    ''' BaseHorHeb, and the result goes through ObjectifOtt to reset the other side's counter
    ''' through InitParMns. Example: hr 35 and mn 30 give 35 * 60 + 30 = 2130 minutes, passed to
    ''' BaseHorHeb.
    ''' </summary>
    Private Sub UpDoOttHr_ValueChanged(sender As Object, e As EventArgs) Handles UpDoOttHr.ValueChanged
        Dim BaseHorDgt_Int, BaseHorYll_Int As Integer
        Dim LinLoc As Integer
        If SaisieActive Then
            If ClsDgt.Dgt_ExisteDansLst(DgtId) = True Then
                If ModAll Then
                    DgtId.CompOttAll.hr = CInt(UpDoOttHr.Value)
                    BaseHorYll_Int = BaseHorHeb(True, ((DgtId.CompOttAll.hr * 60) + DgtId.CompOttAll.mn))
                    DgtId.CompOttYll.InitParMns(ObjectifOtt(False, BaseHorYll_Int))
                Else
                    DgtId.CompOttYll.hr = CInt(UpDoOttHr.Value)
                    BaseHorDgt_Int = BaseHorHeb(False, ((DgtId.CompOttYll.hr * 60) + DgtId.CompOttYll.mn))
                    DgtId.CompOttAll.InitParMns(ObjectifOtt(True, BaseHorDgt_Int))
                End If
                ' Stores DgtId at Id_Dgt and saves that element, which relies on Id_Dgt still
                ' pointing at DgtId's position in the list.
                ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)

                If ModAll Then 'met à jour l'affichage dans la cellule du dgt (lignes)
                    LinLoc = ClsAll.Lin_DgtAll(DgtId)
                    ' The row display and the table forms are updated only when the entry has a
                    ' row (a line index above -1).
                    If LinLoc > -1 Then
                        ClsAll.CptVisOtt_EstCompOtt(ClsAll.Lin_DgtAll(DgtId))
                        If FormATT IsNot Nothing Then FormATT.AllShow()
                        If FormANT IsNot Nothing Then FormANT.AllRefresh()
                    End If
                Else
                    LinLoc = ClsYll.Lin_DgtYll(DgtId)
                    If LinLoc > -1 Then
                        ClsYll.CptVisOtt_EstCompOtt(ClsYll.Lin_DgtYll(DgtId))
                        If FormYTT IsNot Nothing Then FormYTT.AllShow()
                        If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
                    End If
                End If
                Rafraichir_ParfEcar_X()
                Rafraichir_ParfaitEcart()

                ' Page 16 of FormPar receives the recomputed base, built from the current counter
                ' in minutes for the active side.
                If FormPar IsNot Nothing AndAlso FormPar.ParEnCours = 16 Then
                    FormPar.MAJ_BaseHor(BaseHorHeb(ModAll, CptOttDgtId_EnMns(ModAll)))
                End If
            End If
            ' Focus moves to the label on every user change, even when the entry was not found in
            ' the list.
            Lbl_Compétences.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same as the hour handler, except that it sets mn; both handlers must be kept in step.
    ''' </summary>
    Private Sub UpDoOttMn_ValueChanged(sender As Object, e As EventArgs) Handles UpDoOttMn.ValueChanged
        Dim BaseHorDgt_Int, BaseHorYll_Int As Integer
        Dim LinLoc As Integer
        If SaisieActive Then
            If ClsDgt.Dgt_ExisteDansLst(DgtId) Then
                If ModAll Then
                    DgtId.CompOttAll.mn = CInt(UpDoOttMn.Value)
                    BaseHorYll_Int = BaseHorHeb(True, ((DgtId.CompOttAll.hr * 60) + DgtId.CompOttAll.mn))
                    DgtId.CompOttYll.InitParMns(ObjectifOtt(False, BaseHorYll_Int))
                Else
                    DgtId.CompOttYll.mn = CInt(UpDoOttMn.Value)
                    BaseHorDgt_Int = BaseHorHeb(False, ((DgtId.CompOttYll.hr * 60) + DgtId.CompOttYll.mn))
                    DgtId.CompOttAll.InitParMns(ObjectifOtt(True, BaseHorDgt_Int))
                End If
                ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)

                If ModAll Then 'met à jour l'affichage dans la cellule du dgt (lignes)
                    LinLoc = ClsAll.Lin_DgtAll(DgtId)
                    If LinLoc > -1 Then
                        ClsAll.CptVisOtt_EstCompOtt(ClsAll.Lin_DgtAll(DgtId))
                        If FormATT IsNot Nothing Then FormATT.AllShow()
                        If FormANT IsNot Nothing Then FormANT.AllRefresh()
                    End If
                Else
                    LinLoc = ClsYll.Lin_DgtYll(DgtId)
                    If LinLoc > -1 Then
                        ClsYll.CptVisOtt_EstCompOtt(ClsYll.Lin_DgtYll(DgtId))
                        If FormYTT IsNot Nothing Then FormYTT.AllShow()
                        If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
                    End If
                End If
                Rafraichir_ParfEcar_X()
                Rafraichir_ParfaitEcart()

                If FormPar IsNot Nothing AndAlso FormPar.ParEnCours = 16 Then
                    FormPar.MAJ_BaseHor(BaseHorHeb(ModAll, CptOttDgtId_EnMns(ModAll)))
                End If
            End If
            Lbl_Compétences.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected week's minimum to every block from 1 to BlcParSes that contains the
    ''' entry. Wherever the copied minimum exceeds a block's maximum, the maximum is raised to
    ''' match, so the minimum never ends above the maximum. Weeks are 1-based (SelectedIndex + 1).
    ''' If the entry is not in the selected week, the handler exits before the file is opened.
    ''' </summary>
    Private Sub BttnGenerMin_Click(sender As Object, e As EventArgs) Handles BttnEtendMin.Click
        Dim IdSem, LinLoc, MinLocMns, NoFiBlc As Integer
        If ClsDgt.Dgt_ExisteDansLst(DgtId) Then
            IdSem = ComboWeekOtt.SelectedIndex + 1
            If ModAll Then
                With ClsBlp
                    ' A missing block file hands control to Form_AIN.PROGRAMMEXIT before any read
                    ' or write.
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then Form_AIN.PROGRAMMEXIT()
                    LinLoc = .TabBlc(IdSem).Contient(DgtId)
                    If LinLoc = -1 Then Exit Sub
                    MinLocMns = .TabBlc(IdSem).MinMnsHebdom(LinLoc)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StcBlc)
                    ' The number of fixed-size records in the file, which bounds the search by
                    ' name below.
                    NoFiBlc = FileLen(.Nom_FiBlc) / .Taille_StcBlc
                    For I = 1 To .BlcParSes
                        LinLoc = .TabBlc(I).Contient(DgtId)
                        If LinLoc > -1 Then
                            .TabBlc(I).MinMnsHebdom(LinLoc) = MinLocMns
                            If MinLocMns > .TabBlc(I).MaxMnsHebdom(LinLoc) Then .TabBlc(I).MaxMnsHebdom(LinLoc) = MinLocMns
                            For J = 1 To NoFiBlc
                                ' In Binary mode the record positions are 1-based byte offsets:
                                ' with Taille_StcBlc = 500, J = 3 reads from byte 1001. Each
                                ' changed block overwrites the record whose trimmed NomBlc matches
                                ' its own name, and the search stops at the first match.
                                FileGet(.No_FiBlc, .BlocCour, 1 + (J - 1) * .Taille_StcBlc)
                                If .BlocCour.NomBlc.Trim(" ") = .TabBlc(I).NomBlc Then
                                    FilePut(.No_FiBlc, .TabBlc(I), 1 + (J - 1) * .Taille_StcBlc)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_MaxMinHeb()
            Else
                With ClsByc
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then Form_AIN.PROGRAMMEXIT()
                    LinLoc = .TabBlc(IdSem).Contient(DgtId)
                    If LinLoc = -1 Then Exit Sub
                    MinLocMns = .TabBlc(IdSem).MinMnsHebdom(LinLoc)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StcBlc)
                    For I = 1 To .BlcParSes
                        LinLoc = .TabBlc(I).Contient(DgtId)
                        If LinLoc > -1 Then
                            .TabBlc(I).MinMnsHebdom(LinLoc) = MinLocMns
                            If MinLocMns > .TabBlc(I).MaxMnsHebdom(LinLoc) Then .TabBlc(I).MaxMnsHebdom(LinLoc) = MinLocMns
                            FilePut(.No_FiBlc, .TabBlc(I), 1 + (I - 1) * .Taille_StcBlc)
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir_MaxMinHeb()

            End If
        End If
    End Sub

    Private Sub ComboWeekOt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWeekOtt.SelectedIndexChanged
        If SaisieActive Then
            ' Text typed into the combo that is not one of its items is ignored; the planning
            ' group and FormPar page 25 are refreshed only for a listed week.
            If ComboWeekOtt.Items.Contains(ComboWeekOtt.Text) Then
                Rafraichir_GroupPlanif()
                If FormPar IsNot Nothing AndAlso FormPar.ParEnCours = 25 Then FormPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mirror of BttnGenerMin for the maximum: it copies the selected week's maximum to every block
    ''' that holds the entry and lowers any minimum above it. It then re-checks the entry's row in
    ''' the main planning form.
    ''' </summary>
    Private Sub BttnGenerMax_Click(sender As Object, e As EventArgs) Handles BttnEtendMax.Click
        Dim IdSem, LinLoc, MaxLocMns, NoFiBlc As Integer
        If ClsDgt.Dgt_ExisteDansLst(DgtId) Then
            IdSem = ComboWeekOtt.SelectedIndex + 1
            If ModAll Then
                With ClsBlp
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then Form_AIN.PROGRAMMEXIT()
                    LinLoc = .TabBlc(IdSem).Contient(DgtId)
                    If LinLoc = -1 Then Exit Sub
                    MaxLocMns = .TabBlc(IdSem).MaxMnsHebdom(LinLoc)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StcBlc)
                    NoFiBlc = FileLen(.Nom_FiBlc) / .Taille_StcBlc
                    For I = 1 To .BlcParSes
                        LinLoc = .TabBlc(I).Contient(DgtId)
                        If LinLoc > -1 Then
                            .TabBlc(I).MaxMnsHebdom(LinLoc) = MaxLocMns
                            If MaxLocMns < .TabBlc(I).MinMnsHebdom(LinLoc) Then .TabBlc(I).MinMnsHebdom(LinLoc) = MaxLocMns
                            For J = 1 To NoFiBlc
                                FileGet(.No_FiBlc, .BlocCour, 1 + (J - 1) * .Taille_StcBlc)
                                If .BlocCour.NomBlc.Trim(" ") = .TabBlc(I).NomBlc Then
                                    FilePut(.No_FiBlc, .TabBlc(I), 1 + (J - 1) * .Taille_StcBlc)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With
                FormAll.ContrôlLin_LLcPln(ClsAll.Lin_DgtAll(DgtId), True)
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_MaxMinHeb()
            Else
                With ClsByc
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then Form_AIN.PROGRAMMEXIT()
                    LinLoc = .TabBlc(IdSem).Contient(DgtId)
                    If LinLoc = -1 Then Exit Sub
                    MaxLocMns = .TabBlc(IdSem).MaxMnsHebdom(LinLoc)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StcBlc)
                    For I = 1 To .BlcParSes
                        LinLoc = .TabBlc(I).Contient(DgtId)
                        If LinLoc > -1 Then
                            .TabBlc(I).MaxMnsHebdom(LinLoc) = MaxLocMns
                            If MaxLocMns < .TabBlc(I).MinMnsHebdom(LinLoc) Then .TabBlc(I).MinMnsHebdom(LinLoc) = MaxLocMns
                            FilePut(.No_FiBlc, .TabBlc(I), 1 + (I - 1) * .Taille_StcBlc)
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With
                FormYll.ContrôlLin_LLcPln(ClsYll.Lin_DgtYll(DgtId), True)
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir_MaxMinHeb()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps FormSta docked to this form. When FDgtPrime is set, FormSta sits to the left with
    ''' bottom edges aligned: at X 500 with a FormSta width of 200, it goes to X 300. Otherwise it
    ''' sits at FormDgt's right edge with top edges aligned. Every move clears RecalFormDgt, which
    ''' the integrate and remove handlers set to True.
    ''' </summary>
    Private Sub Form_Dgt_Move(sender As Object, e As EventArgs) Handles Me.Move
        If FormSta IsNot Nothing Then
            If My.Settings.FDgtPrime Then
                FormSta.Location = New Point(Location.X - FormSta.Size.Width, (Location.Y + Size.Height) - FormSta.Size.Height)
            Else
                FormSta.Location = New Point(FormDgt.Location.X + FormDgt.Size.Width, FormDgt.Location.Y)
            End If
        End If
        RecalFormDgt = False
    End Sub

    ''' <summary>
    ''' NoSem is 0 when no week is selected, and then nothing is updated. The button shows whole
    ''' hours by integer division, which truncates toward zero: -90 minutes shows -1, and 150 shows
    ''' 2. The colour depends only on the sign of the value in minutes.
    ''' </summary>
    Public Sub Rafraichir_BttnSurPlus(WithMessage As Boolean)
        Dim SMin As Integer
        Dim NoSem As Integer = ComboWeekOtt.SelectedIndex + 1
        If NoSem > 0 Then
            If ModAll Then
                SMin = ClsAll.Cpt_SurplusPourSem(NoSem)
            Else
                SMin = ClsYll.Cpt_SurplusPourSem(NoSem)
            End If
            If SMin >= 0 Then
                BttnSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                BttnSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            BttnSurPlus.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            BttnSurPlus.Text = ((SMin \ 60)).ToString
            If WithMessage Then
                If SMin < 0 Then
                    ' The warning is shown only when it is asked for and the surplus is negative.
                    MonDial_Ok(Mess_RésolutImprobab_Txt, FormDGT_LblHeb_AidTxt & " : " & ComboWeekOtt.Text.Trim(" ") & vbCrLf & vbCrLf & Mess_Excédent_Insuffiant_Txt, "", Ico_Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same logic as Rafraichir_BttnSurPlus, applied to Cpt_DeficitPourSem and BttnDeficit.
    ''' </summary>
    Public Sub Rafraichir_BttnDeficit(WithMessage As Boolean)
        Dim DMin As Integer
        Dim NoSem As Integer = ComboWeekOtt.SelectedIndex + 1
        If NoSem > 0 Then
            If ModAll Then
                DMin = ClsAll.Cpt_DeficitPourSem(NoSem)
            Else
                DMin = ClsYll.Cpt_DeficitPourSem(NoSem)
            End If
            If DMin >= 0 Then
                BttnDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                BttnDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            BttnDeficit.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            BttnDeficit.Text = ((DMin \ 60)).ToString
            If WithMessage Then
                If DMin < 0 Then
                    MonDial_Ok(Mess_RésolutImprobab_Txt, FormDGT_LblHeb_AidTxt & " : " & ComboWeekOtt.Text.Trim(" ") & vbCrLf & vbCrLf & Mess_Minimum_Excessif_Txt, "", Ico_Information)
                End If
            End If
        End If
    End Sub

    Public Sub Rafraichir_DeficEtSurplus(ByVal WithMessage As Boolean)
        Rafraichir_BttnSurPlus(WithMessage)
        Rafraichir_BttnDeficit(WithMessage)
    End Sub

    ''' <summary>
    ''' The combo index is a count of hours, stored in minutes: index 40 gives 2400. If the existing
    ''' minimum is now above the new maximum, it is clamped down to it. The minimum combo is then
    ''' updated with SaisieActive cleared, so that its own handler does not treat the change as user
    ''' input.
    ''' </summary>
    Private Sub ComboMaxHeb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboHebMax.SelectedIndexChanged
        Dim LinLoc, FenLoc As Integer
        If ClsDgt.Dgt_ExisteDansLst(DgtId) And SaisieActive Then
            FenLoc = ComboWeekOtt.SelectedIndex + 1

            If ModAll Then
                LinLoc = ClsBlp.TabBlc(FenLoc).Contient(DgtId)
                ' The FenLoc > 0 test comes after TabBlc(FenLoc) has already been read, since And
                ' evaluates both sides.
                If FenLoc > 0 And LinLoc > -1 Then
                    ClsBlp.TabBlc(FenLoc).MaxMnsHebdom(LinLoc) = ComboHebMax.SelectedIndex * 60
                    If ClsBlp.TabBlc(FenLoc).MinMnsHebdom(LinLoc) > ClsBlp.TabBlc(FenLoc).MaxMnsHebdom(LinLoc) Then
                        ClsBlp.TabBlc(FenLoc).MinMnsHebdom(LinLoc) = ClsBlp.TabBlc(FenLoc).MaxMnsHebdom(LinLoc)
                        SaisieActive = False
                        ComboHebMin.Text = ComboHebMax.Text
                        SaisieActive = True
                    End If
                    ClsBlp.Enreg_Bloc(FenLoc)
                End If
                FormAll.ContrôlLin_LLcPln(ClsAll.Lin_DgtAll(DgtId), True)
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_MaxMinHeb()
            Else
                LinLoc = ClsByc.TabBlc(FenLoc).Contient(DgtId)
                If FenLoc > 0 And LinLoc > -1 Then
                    ClsByc.TabBlc(FenLoc).MaxMnsHebdom(LinLoc) = ComboHebMax.SelectedIndex * 60
                    If ClsByc.TabBlc(FenLoc).MinMnsHebdom(LinLoc) > ClsByc.TabBlc(FenLoc).MaxMnsHebdom(LinLoc) Then
                        ClsByc.TabBlc(FenLoc).MinMnsHebdom(LinLoc) = ClsByc.TabBlc(FenLoc).MaxMnsHebdom(LinLoc)
                        SaisieActive = False
                        ComboHebMin.Text = ComboHebMax.Text
                        SaisieActive = True
                    End If
                    ClsByc.Enreg_Bloc(FenLoc)
                    ' The same maximum and minimum are also copied to the week returned by
                    ' CycliquIdSem, and that block is saved too, when it is a different week.
                    Dim CycSem_Int As Integer = CycliquIdSem(FenLoc)
                    If FenLoc <> CycSem_Int Then
                        ClsByc.TabBlc(CycSem_Int).MaxMnsHebdom(LinLoc) = ClsByc.TabBlc(FenLoc).MaxMnsHebdom(LinLoc)
                        ClsByc.TabBlc(CycSem_Int).MinMnsHebdom(LinLoc) = ClsByc.TabBlc(FenLoc).MinMnsHebdom(LinLoc)
                        ClsByc.Enreg_Bloc(CycSem_Int)
                    End If
                End If
                FormYll.ContrôlLin_LLcPln(ClsYll.Lin_DgtYll(DgtId), True)
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir_MaxMinHeb()
            End If
            ' The surplus and deficit warnings show only when the FenContrôl setting is on.
            Rafraichir_DeficEtSurplus(My.Settings.FenContrôl)
            If FormPar IsNot Nothing AndAlso FormPar.ParEnCours = 25 Then FormPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
        End If
    End Sub

End Class
