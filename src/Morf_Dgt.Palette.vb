' Handles the colour, edit-mode and planning actions of the Morf_Dgt form. MouseDown handlers on
' the form's regions store a key in ControlNameSelected, and the palette menu handler later reads
' that key together with ModAll and CoulForB to choose which MonThème entry receives ChoiCoul.
' ModAll switches every action between the KlsBlq/KlsAll objects and the KlsByk/KlsYll objects.
' The other buttons toggle edit mode behind an administrator code, add or remove the current
' person in the selected weekly block and rebuild the dependent views, resize the form, or open
' the Morf_STA child form.
Imports Microsoft.VisualBasic.ApplicationServices
Imports BBase
Imports OBase
Imports LBase
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after a MouseDown handler below has set ControlNameSelected. It opens the palette
    ''' dialog, then takes one of four branches: ModAll picks the A entries or the Y entries, and
    ''' CoulForB picks the B-prefixed entries or the F-prefixed ones. A key that matches no case,
    ''' including the empty string, initialises nothing.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As System.Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        ' If the dialog did not return a valid colour, the theme is left unchanged.
        If Not Form_AIN.PaletteOk Then Exit Sub

        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.BCoulFormDgtModA.Init(ChoiCoul)

                    Case "Renfort"
                        ' The Renfort entry changes only when the current person has ARenfort set;
                        ' otherwise the click changes no colour, but MAJ_Thème still runs.
                        If DgtId.ARenfort Then
                            MonThème.BCoulFormANTRenfort.Init(ChoiCoul)
                        End If

                    Case "PanelDep"
                        MonThème.BCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.BCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord"
                        MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT"
                        MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        ' Combo index 0 maps to block 1, hence the +1. The guard keeps the index
                        ' inside TabBlc; for example, SelectedIndex 2 reads TabBlc(3) and needs
                        ' Count of at least 4.
                        If ComboWeekOtt.SelectedIndex + 1 < KlsBlq.TabBlc.Count Then
                            ' DayOfWeek numbers Sunday as 0 through Saturday as 6, so Sunday,
                            ' Tuesday, Thursday and Saturday take the OTT entry and the other days
                            ' take the plain one. For example, Tuesday is 2, and 2 Mod 2 = 0
                            ' selects the OTT entry.
                            If KlsBlq.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 Then
                                MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                            Else
                                MonThème.BCoulFormAllLbl.Init(ChoiCoul)

                            End If

                        End If

                    Case "MaxEtMinHeb"
                        MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                ' Same key mapping as the B branch, applied to the F-prefixed entries.
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.FCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort"
                        If DgtId.ARenfort Then
                            MonThème.FCoulFormANTRenfort.Init(ChoiCoul)
                        End If

                    Case "PanelDep"
                        MonThème.FCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.FCoulFormDgtModALblVac.Init(ChoiCoul)

                    Case "MaxAccord"
                        MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)


                    Case "CptOTT"
                        MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)


                    Case "Hebdo"
                        If ComboWeekOtt.SelectedIndex + 1 < KlsBlq.TabBlc.Count Then
                            If KlsBlq.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 Then
                                MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                            Else
                                MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                            End If
                        End If

                    Case "MaxEtMinHeb"

                        MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)


                End Select
            End If
        Else

            ' The Y side mirrors the A side but reads KlsByk blocks and DgtId.YRenfort.
            If CoulForB Then

                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.BCoulFormDgtModY.Init(ChoiCoul)


                    Case "Renfort"
                        If DgtId.YRenfort Then
                            MonThème.BCoulFormYNTRenfort.Init(ChoiCoul)
                        End If

                    Case "PanelDep"
                        MonThème.BCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.BCoulFormDgtModYLblVac.Init(ChoiCoul)

                    Case "MaxAccord"
                        MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)


                    Case "CptOTT"
                        MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        If ComboWeekOtt.SelectedIndex + 1 < KlsByk.TabBlc.Count Then
                            If KlsByk.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 Then
                                MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                            Else
                                MonThème.BCoulFormYllLbl.Init(ChoiCoul)

                            End If

                        End If

                    Case "MaxEtMinHeb"
                        MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)


                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.FCoulFormDgtModY.Init(ChoiCoul)


                    Case "Renfort"
                        If DgtId.YRenfort Then
                            MonThème.FCoulFormYNTRenfort.Init(ChoiCoul)
                        End If

                    Case "PanelDep"
                        MonThème.FCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.FCoulFormDgtModYLblVac.Init(ChoiCoul)

                    Case "MaxAccord"
                        MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)


                    Case "CptOTT"
                        MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        If ComboWeekOtt.SelectedIndex + 1 < KlsByk.TabBlc.Count Then
                            If KlsByk.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 Then
                                MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                            Else
                                MonThème.FCoulFormYllLbl.Init(ChoiCoul)

                            End If

                        End If

                    Case "MaxEtMinHeb"
                        MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)


                End Select
            End If

        End If

        ' The Init calls above have already run; this check only skips redrawing the theme when no
        ' control was picked.
        If ControlNameSelected = "" Then Exit Sub
        MAJ_Thème()


    End Sub

    ''' <summary>
    ''' Clicking the bare form selects the whole-form colour entry.
    ''' </summary>
    Private Sub Form_Dgt_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_DGT"

    End Sub

    Private Sub CheckRenfort_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckRenfort.MouseDown
        ControlNameSelected = "Renfort"

    End Sub

    Private Sub LblVac_MouseDown(sender As Object, e As MouseEventArgs) Handles Lbl_Compétences.MouseDown
        ControlNameSelected = "LblVac"

    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler.
    ''' </summary>
    Private Sub BttnMaxAccord_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "MaxAccord"

    End Sub
    Private Sub BttnBaseHor_Click(sender As Object, e As EventArgs)


    End Sub
    ''' <summary>
    ''' Same action as BttnDeficit_Click.
    ''' </summary>
    Private Sub BttnSurPlus_Click(sender As Object, e As EventArgs) Handles BttnSurPlus.Click
        Form_AIN.Montrer_MaxMix()

    End Sub
    ''' <summary>
    ''' Reads the administrator code from the first entry of KlsVac.LstVak, trimmed of spaces. A
    ''' blank code grants access with no prompt. Otherwise the prompt repeats until the user enters
    ''' the code or leaves the box empty. With code "1234", typing "12" shows an error and asks
    ''' again, "1234" returns True, and an empty answer returns False.
    ''' </summary>
    Private Function AdministratOk(Titre As String, Messa As String) As Boolean

        Dim Authorized As String = ""
        Dim AdminCod As String
        Dim EchecCod As Boolean = True
        AdminCod = KlsVac.LstVak(0).CodAdmin.Trim(" "c)
        If Not String.IsNullOrWhiteSpace(AdminCod) Then
            While EchecCod
                Authorized = MonDial_MoreSol(Titre, Messa, "", Ico_Admin, "")
                ' The prompt is treated as failed only for a non-empty wrong answer; an empty
                ' answer ends the loop.
                EchecCod = (Authorized <> "" And Authorized <> AdminCod)
                If EchecCod Then MonDial_Ok(Veuillez_recommencer_Txt, CODE_INEXACT_Txt, "", Ico_Interdiction)

            End While

        End If

        ' The result is True when the code matched or when no code is set.
        Return Authorized = AdminCod Or String.IsNullOrWhiteSpace(AdminCod)

    End Function

    ''' <summary>
    ''' Leaving edit mode needs no code: it clears ModEdiTeam, resizes the form and sets BloquEdit.
    ''' Entering edit mode needs AdministratOk; on success it clears BloquEdit before resizing.
    ''' </summary>
    Private Sub BttnTeam_Click(sender As Object, e As EventArgs) Handles BttnEdiTeam.Click
        If My.Settings.ModEdiTeam Then
            My.Settings.ModEdiTeam = Not My.Settings.ModEdiTeam

            Form_AIN.RedimFormMorf_Dgt()
            OBase.BloquEdit = True
        Else

            If AdministratOk(
                "  " & LBase.BullAid_BttnEdiTeam_txt & ".", LBase.Taper_CodAdmin_Txt) Then

                My.Settings.ModEdiTeam = Not My.Settings.ModEdiTeam
                OBase.BloquEdit = False
                Form_AIN.RedimFormMorf_Dgt()
            End If
        End If

    End Sub
    Private Sub BttnDeficit_Click(sender As Object, e As EventArgs) Handles BttnDeficit.Click
        Form_AIN.Montrer_MaxMix()

    End Sub
    ''' <summary>
    ''' LblObjectif, LblOttHr, PanelVisOtt and both OTT spinners all map to the same "CptOTT" colour
    ''' entry.
    ''' </summary>
    Private Sub LblObjectif_MouseDown(sender As Object, e As MouseEventArgs) Handles LblObjectif.MouseDown
        ControlNameSelected = "CptOTT"

    End Sub

    Private Sub LblOttHr_MouseDown(sender As Object, e As MouseEventArgs) Handles LblOttHr.MouseDown
        ControlNameSelected = "CptOTT"

    End Sub

    Private Sub PanelCptVis_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelVisOtt.MouseDown
        ControlNameSelected = "CptOTT"

    End Sub

    Private Sub UpDoOttHr_MouseDown(sender As Object, e As MouseEventArgs) Handles UpDoOttHr.MouseDown
        ControlNameSelected = "CptOTT"

    End Sub

    Private Sub UpDoOttMn_MouseDown(sender As Object, e As MouseEventArgs) Handles UpDoOttMn.MouseDown
        ControlNameSelected = "CptOTT"

    End Sub

    Private Sub PanelDepend_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelDepend.MouseDown
        ControlNameSelected = "PanelDep"

    End Sub

    Private Sub LblDepend_MouseDown(sender As Object, e As MouseEventArgs) Handles LblDepend.MouseDown
        ControlNameSelected = "PanelDep"

    End Sub

    Private Sub PanelHebdo_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown
        ControlNameSelected = "Hebdo"

    End Sub

    Private Sub LblMinHeb_MouseDown(sender As Object, e As MouseEventArgs) Handles LblMinDay.MouseDown
        ControlNameSelected = "MaxEtMinHeb"

    End Sub

    Private Sub LblMaxHeb_MouseDown(sender As Object, e As MouseEventArgs) Handles LblMaxDay.MouseDown
        ControlNameSelected = "MaxEtMinHeb"

    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler.
    ''' </summary>
    Private Sub LBlqlanif_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "Hebdo"

    End Sub

    ''' <summary>
    ''' Toggles the current person's membership in the week block chosen in ComboWeekOtt. The person
    ''' is found by name and first name; IndexDgt of -1 means not found and shows a message. A
    ''' person already in the block is removed. Otherwise the person is added only if the block
    ''' holds fewer than 20 people. After any change the block is saved and the sessions are
    ''' rebuilt.
    ''' </summary>
    Private Sub BttnPlanifPart_Click(sender As Object, e As EventArgs) Handles BttnPlanifPart.Click


        Dim BloA_Retir As Boolean
        Dim BloArajout As Boolean
        Dim IndexBloc, IndexDgt As Integer
        IndexDgt = Klsdgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)

        If IndexDgt > -1 Then
            Klsdgt.Id_Dgt = IndexDgt

            DgtId = Klsdgt.lstDgt(IndexDgt)
            DgtId.IdLst = IndexDgt
            IndexBloc = ComboWeekOtt.SelectedIndex + 1
            ' No week selected gives SelectedIndex -1, so IndexBloc is 0 and nothing happens.
            If IndexBloc < 1 Then Exit Sub

            If ModAll Then
                ' Contient returns the person's position in the block, or -1 when the person is
                ' absent.
                BloA_Retir = KlsBlq.TabBlc(IndexBloc).Contient(DgtId) > -1
                BloArajout = KlsBlq.TabBlc(IndexBloc).NbrDeDgt < 20
            Else
                BloA_Retir = KlsByk.TabBlc(IndexBloc).Contient(DgtId) > -1
                BloArajout = KlsByk.TabBlc(IndexBloc).NbrDeDgt < 20
            End If

            ' The refusal message appears only when the person is absent and the block already
            ' holds 20 or more people.
            If Not BloA_Retir Then
                If Not BloArajout Then
                    MonDial_Ok(Planification_Refusée_Txt, FormDGT_Max_Planif_Txt & " : [ " & CStr(20) & " ]",
                               "", Ico_Interdiction)
                End If
            End If

            ' When the person is present, removal wins even if there is room to add.
            If BloA_Retir Or BloArajout Then
                RecalFormDgt = True

                If ModAll Then

                    If BloA_Retir Then
                        KlsBlq.TabBlc(IndexBloc).Retirer(DgtId.NomDgt, DgtId.PrenomDgt)
                        KlsBlq.Enreg_Bloc(IndexBloc)
                    Else
                        KlsBlq.TabBlc(IndexBloc).Rajouter(DgtId, IndexBloc)
                        KlsBlq.Enreg_Bloc(IndexBloc)
                    End If


                    ' These flags and InitPourZon prepare KlsAll and KlsBlq before the planning
                    ' session is closed and reopened. KlsYll's line identifiers are then
                    ' reinitialised as well; the Y branch does the mirror steps with KlsAll.
                    KlsAll.AllDependMustbeCalled = True
                    KlsAll.ZonDependMustbeCalled = True
                    KlsAll.ReMiser = True
                    KlsBlq.InitPourZon(NomSessEnCours)

                    Form_AIN.FERMETURE_MORFALL()
                    Form_AIN.SESSION_Planning_MORF()
                    KlsYll.Init_IdDgt_Lin()
                Else


                    If BloA_Retir Then
                        KlsByk.TabBlc(IndexBloc).Retirer(DgtId.NomDgt, DgtId.PrenomDgt)
                        KlsByk.Enreg_Bloc(IndexBloc)
                    Else
                        KlsByk.TabBlc(IndexBloc).Rajouter(DgtId, IndexBloc)
                        KlsByk.Enreg_Bloc(IndexBloc)
                    End If

                    KlsYll.ReMiser = True
                    Form_AIN.FERMETURE_MORFYLL()

                    Form_AIN.SESSION_Modèle_MORF()
                    KlsAll.Init_IdDgt_Lin()
                End If
                ' Runs after either branch: it repositions the related forms, refreshes MorfPar in
                ' its current parameter mode, closes any open Morf_STA and refreshes this form.
                PosiMorfPlus()

                ' Each If tests ParEnCours on its own, so only the mode currently in use is
                ' refreshed.
                If MorfPar IsNot Nothing Then
                    If MorfPar.ParEnCours = ParamAction.Param_Trans Then
                        MorfPar.Rafraichir(ParamAction.Param_Trans)
                    End If
                    If MorfPar.ParEnCours = ParamAction.Param_Disp Then
                        MorfPar.Rafraichir(ParamAction.Param_Disp)

                    End If
                    If MorfPar.ParEnCours = ParamAction.Param_ReDim Then
                        MorfPar.Rafraichir(ParamAction.Param_ReDim)
                    End If
                End If
                If MorfSta IsNot Nothing Then
                    MorfSta.Close()
                End If
                Rafraichir(True)


            End If
        Else
            MonDial_Ok("", TxtPrenomDgt.Text & " " & ComboNomDgt.Text & Est_introuvable_Txt, "", Ico_ExclamaRouge)

        End If

    End Sub

    ''' <summary>
    ''' Creates Morf_STA on first use as an MDI child of FormParent. ACTUA_LLcZon runs before
    ''' MorfSta.Rafraichir so the refresh uses updated zone data.
    ''' </summary>
    Private Sub Bttn_Glob_Click(sender As Object, e As EventArgs) Handles Bttn_Glob.Click
        If MorfSta Is Nothing Then
            MorfSta = New Morf_STA
            MorfSta.MdiParent = FormParent
        End If
        KlsAll.ACTUA_LLcZon()
        MorfSta.Rafraichir()
        ' Places Morf_STA to the left of this form with their bottom edges aligned. For example,
        ' with this form at (500,100) and 400 high, a 300x200 Morf_STA goes to (200,300).
        MorfSta.Location = New Point(Me.Location.X - MorfSta.Size.Width, Me.Location.Y + Me.Size.Height - MorfSta.Size.Height)


        MorfSta.Activate()
        MorfSta.Show()
    End Sub


    ''' <summary>
    ''' Flips the FDgtPrime setting, and RedimFormMorf_Dgt then resizes the form.
    ''' </summary>
    Private Sub BttnRedim_Click(sender As Object, e As EventArgs) Handles BttnRedim.Click
        My.Settings.FDgtPrime = Not My.Settings.FDgtPrime
        Form_AIN.RedimFormMorf_Dgt()

    End Sub

End Class
