' Handles renaming and deleting entries of ClsVac.lstVac, adding and removing a second time range
' on the selected VacId, editing its rest and inactivity times, and colouring the form for the
' current theme. Rename and delete follow the same path. They first refuse to run while
' SolEnCours() or FormGnt.TestEnCours reports work in progress. If the entry is activated, they
' copy the list before changing it. They then change the list and pass the change to ClsBlp,
' ClsByc and the other holders. Finally they refresh through Rafraichir_Max, ACTU_OTHERFORMS and
' ACTU_DISTandQUOTandCOMP. ACTU_OTHERFORMS compares each recomputed button font size with its
' previous value to choose between a full AppliquerZoom rebuild and a lighter refresh of the open
' forms.
Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_VAC
    Inherits Form

    ''' <summary>
    ''' Finds the largest font that fits LarBttnFormYll, using BttnMaVac as a measuring control. The
    ''' previous size is kept first, so ACTU_OTHERFORMS can tell whether the size changed.
    ''' </summary>
    Private Sub IniTailleFont_BttnYllLLc()
        OldTailleFontYllBttnLLc = TailleFontYllBttnLLc 'Var écrasée dans cette proc
        TailleFontYllBttnLLc = 4
        With BttnMaVac
            ' Htrouv holds the index of the widest name, not a height. It stays 0 when no entry is
            ' activated, so lstVac(0).NomVac is then used for measuring.
            Dim Htrouv As Integer = 0, Ltrouv As Integer = 0


            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink

            .Font = New Font("century", 10, FontStyle.Regular)

            ' Starts at 1, so entry 0 is never measured. The strict > keeps the first of several
            ' equally wide names.
            For ivac = 1 To ClsVac.lstVac.Count - 1
                If ClsVac.lstVac(ivac).EstActivée Then
                    .Text = ClsVac.lstVac(ivac).NomVac
                    If .PreferredSize.Width > Ltrouv Then
                        Ltrouv = .PreferredSize.Width : Htrouv = ivac
                    End If
                End If
            Next
            ' Measures with the widest activated name, so every other activated name fits at the
            ' size found.
            .Text = ClsVac.lstVac(Htrouv).NomVac

            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .Size = New Size(BttnYllLLc_Lar, BttnYllLLc_Hau)
            ' Grows the font one point at a time from 4 until the preferred width passes the
            ' limit. For example, if size 9 fits and size 10 is too wide, the loop stops at 10.
            While (.PreferredSize.Width <= My.Settings.LarBttnFormYll) 'Trouver la taille de la font des boutons
                TailleFontYllBttnLLc += 1 : .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            End While 'Rech la font max
            ' Steps back to the last size that fitted, for example 10 back to 9.
            TailleFontYllBttnLLc -= 1 : .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            ' A single letter gives the text height for the chosen font, which InitHauForm then
            ' uses for the form height.
            .Text = "A" : BttnYllLLc_Hau = .PreferredSize.Height : InitHauForm()
        End With
    End Sub

    ''' <summary>
    ''' Stores MonThème at the current theme slot and saves it. It then rebuilds the whole session
    ''' form for the active mode, which is how a new button font size takes effect.
    ''' </summary>
    Private Sub AppliquerZoom()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        NewSession = True
        ' ModAll picks between the planning session and the model session rebuild.
        If ModAll Then Form_AIN.SESSION_Planning_FORM() Else Form_AIN.SESSION_Modèle_FORM()
        PosiFormPlus()
    End Sub

    ''' <summary>
    ''' Reopens only the forms that are currently open (non-Nothing), so their shown data follows
    ''' the changed list. Closed forms stay closed.
    ''' </summary>
    Private Sub ACTU_DISTandQUOTandCOMP()
        If FormDAS IsNot Nothing Then Form_AIN.Ouvrir_FormDAS()
        If FormDYS IsNot Nothing Then Form_AIN.Ouvrir_FormDYS()
        If FormQAS IsNot Nothing Then Form_AIN.Ouvrir_FormQAS()
        If FormQYS IsNot Nothing Then Form_AIN.Ouvrir_formQYS()
        If FormRAS IsNot Nothing Then Form_AIN.Ouvrir_FormRAS()
        If FormRYS IsNot Nothing Then Form_AIN.Ouvrir_formRYS()

    End Sub
    ''' <summary>
    ''' Reloads the Gnt and Dgt files first, so every refresh below reads data that already holds
    ''' the rename or deletion.
    ''' </summary>
    Private Sub ACTU_OTHERFORMS()
        ClsGnt.Lire_FiGnt() : ClsDgt.Lire_FiDgt()
        IniTailleFont_BttnAllLLc()
        If ModAll Then
            ' A changed font size needs the full rebuild. Otherwise it is enough to recompute the
            ' All data and refresh the open All-related forms.
            If TailleFontAllBttnLLc <> OldTailleFontAllBttnLLc Then
                AppliquerZoom()
            Else
                With ClsAll
                    .MisEnAll()
                    If FormAll IsNot Nothing Then FormAll.Rafraichir_Session(False)
                    If FormANT IsNot Nothing Then FormANT.Refresh()
                    If FormLLa IsNot Nothing Then
                        FormLLa.Rafraichir_ComboVac()
                        FormLLa.Rafraichir_ComboGnt()
                        FormLLa.Rafraichir()
                    End If
                End With
            End If
        End If
        ' The Yll size is recomputed in both modes, but it is compared only when ModAll is False.
        ' AppliquerZoom therefore runs at most once, because the two mode branches exclude each
        ' other.
        IniTailleFont_BttnYllLLc()
        If Not ModAll Then
            If TailleFontYllBttnLLc <> OldTailleFontYllBttnLLc Then
                AppliquerZoom()
            Else
                With ClsYll
                    .MisEnYll()
                    If FormYll IsNot Nothing Then FormYll.Rafraichir_Session(False)
                    If FormLLy IsNot Nothing Then
                        FormLLy.Rafraichir_ComboGnt()
                        FormLLy.Rafraichir()
                    End If
                End With
            End If
        End If
        NewSession = True
        ' FormPar is refreshed only while it shows page 14.
        If FormPar IsNot Nothing Then If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
        If FormDgt IsNot Nothing Then
            ' The attribute group is rebuilt and the card height adjusted only when FDgtPrime is
            ' set. The current card is shown again in every case.
            If My.Settings.FDgtPrime Then
                FormDgt.Construire_GroupAttrib_1()
                FormDgt.Ajuster_Hau_Fiche()
            End If
            FormDgt.Montrer_Fiche(ClsDgt.Id_Dgt)
        End If
        If FormGnt IsNot Nothing Then FormGnt.Montrer_Fiche(ClsGnt.Id_Gnt) : FormGnt.Rafraichir_GroupBil()
    End Sub

    ''' <summary>
    ''' Renames the selected entry to the name held in VacId and passes the new name to every holder
    ''' of the old one.
    ''' </summary>
    Private Sub BttnRenomVac_Click(sender As Object, e As EventArgs) Handles BttnRenomVac.Click
        Dim LstSvgBanEnc As New List(Of Stc_Vac), ExisteEnc As Boolean, OldNomVac As String
        Dim SolEnCoursActif As Boolean = False

        If Not SolEnCours() Then
            If FormGnt IsNot Nothing Then SolEnCoursActif = FormGnt.TestEnCours
            If Not SolEnCoursActif Then
                With ClsVac
                    ' Goes ahead only when VacId's name is not yet in the list, which means the
                    ' user has typed a new name. Otherwise the user is asked to choose another.
                    If Not .ExisteDansLstVac(VacId) Then
                        If MonDial_OkCancel(Veuillez_confirmer_Txt, COMForm_BttnRenom_Txt & "  [ " & .lstVac(.Id_Vac).NomVac & " ]", "", Ico_ExclamOrange) Then
                            AttentePopUp(Nouvelle_désignation_Txt, MISE_A_JOUR_DES_DONNEES_Txt, "", Ico_Engrenage, 3)
                            ' For an activated entry, the whole list and the old name are saved
                            ' before any change. The Filtronisation_Renom calls below need the
                            ' state from before the rename.
                            ExisteEnc = VacId.EstActivée()
                            If ExisteEnc Then
                                LstSvgBanEnc.Clear()
                                For IVac = 0 To .lstVac.Count - 1
                                    LstSvgBanEnc.Add(.lstVac(IVac))
                                Next
                                .Init_OldRangAptDeTask()
                                OldNomVac = .lstVac(.Id_Vac).NomVac
                            End If
                            ' Every rename call reads the old entry through lstVac(Id_Vac), so
                            ' they must run before RemoveAt drops it.
                            .RenommerBans(.lstVac(.Id_Vac), VacId.NomVac)
                            ClsBlp.Renommer_Vac(.lstVac(.Id_Vac), VacId.NomVac, True)
                            ClsByc.Renommer_Vac(.lstVac(.Id_Vac), VacId.NomVac, False)
                            ClsDgt.RenomAllVacApt(.lstVac(.Id_Vac).NomVac, VacId.NomVac)
                            ClsGnt.RenomAllVacPrs(.lstVac(.Id_Vac).NomVac, VacId.NomVac)
                            ' The old entry is removed and RenomVac adds VacId. Because the
                            ' position can change, the index is then looked up again by name, and
                            ' VacId and its IdVac are pointed at the stored entry.
                            .lstVac.RemoveAt(.Id_Vac) : .RenomVac(VacId)
                            .Id_Vac = .Index_LstVac(VacId.NomVac) : VacId = .lstVac(.Id_Vac)
                            ' Both dependency flags are raised so the All and Zon dependencies are
                            ' recomputed after the rename.
                            VacId.IdVac = .Id_Vac : ClsAll.AllDependMustbeCalled = True
                            ClsAll.ZonDependMustbeCalled = True

                            If ExisteEnc Then
                                ' These calls run only when the snapshot was taken, so OldNomVac
                                ' is always set by the time they use it.
                                ClsBlp.Filtronisation_Renom(LstSvgBanEnc, OldNomVac, VacId.NomVac)
                                ClsByc.Filtronisation_Renom(LstSvgBanEnc, OldNomVac, VacId.NomVac)
                            End If

                            Rafraichir_Max() : ClsQta.Actu_FiQuo() : ClsQty.Actu_FiQuo()
                            ACTU_OTHERFORMS() : ACTU_DISTandQUOTandCOMP()
                            Rafraichir_ChartHrs()
                        End If : Refresh()
                    Else
                        MonDial_Ok("", Veuillez_Choisir_Un_Nouv_Txt, "", Ico_Information)
                    End If
                End With
            Else
                MonDial_Ok("", FormGNT_Analyse_Txt, "", Ico_Finger)
            End If
        Else
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the entry at Id_Vac once the user confirms. It then saves the file, updates indexes
    ''' and dependants, and refreshes the forms.
    ''' </summary>
    Private Sub BttnSupprVac_Click(sender As Object, e As EventArgs) Handles BttnSupprVac.Click
        Dim LstSvgBanEnc As New List(Of Stc_Vac), ExisteEnc As Boolean, VacSuppr As String = ""
        Dim SolEnCoursActif As Boolean = False

        If Not SolEnCours() Then
            If FormGnt IsNot Nothing Then SolEnCoursActif = FormGnt.TestEnCours
            If Not SolEnCoursActif Then

                With ClsVac
                    ' Needs more than two entries and a combo text found in the list. Because And
                    ' does not short-circuit, both tests are always evaluated.
                    If .lstVac.Count > 2 And .Index_LstVac(ComboVac.Text) > -1 Then
                        If MonDial_OkCancel("", COMForm_SuppressDe_Txt & " [ " & ComboVac.Text & " ].", Veuillez_confirmer_Txt, Ico_ExclamaRouge) Then
                            ' The snapshot is taken before RemoveAt, so the
                            ' Filtronisation_Suppress calls see the list as it was before the
                            ' deletion.
                            ExisteEnc = VacId.EstActivée()
                            If ExisteEnc Then
                                LstSvgBanEnc.Clear()
                                For IVac = 0 To .lstVac.Count - 1
                                    LstSvgBanEnc.Add(.lstVac(IVac))
                                Next
                                .Init_OldRangAptDeTask()
                            End If
                            .lstVac.RemoveAt(.Id_Vac)
                            ' If the last entry was removed, the index is moved back to the new
                            ' last one. For example, with 5 entries and Id_Vac 4, the count
                            ' becomes 4 and Id_Vac becomes 3.
                            If .Id_Vac = .lstVac.Count Then .Id_Vac = .lstVac.Count - 1
                            ' The file is saved and the list-derived indexes are rebuilt before
                            ' dependants are filtered and forms refreshed.
                            .Enreg_FiVac() : .BanEnExc() : .Init_IdAptDansLstVac()
                            If ExisteEnc Then
                                ClsBlp.Filtronisation_Suppress(LstSvgBanEnc)
                                ClsByc.Filtronisation_Suppress(LstSvgBanEnc)
                            End If
                            ' VacId now points to the entry that took the deleted one's place.
                            VacId = .lstVac(.Id_Vac) : ClsAll.AllDependMustbeCalled = True
                            ClsAll.ZonDependMustbeCalled = True
                            Rafraichir_Max() : ClsQta.Actu_FiQuo() : ClsQty.Actu_FiQuo()
                            ACTU_OTHERFORMS() : ACTU_DISTandQUOTandCOMP() : Dimensionner()
                        End If

                    End If
                End With
            Else
                MonDial_Ok("", FormGNT_Analyse_Txt, "", Ico_Finger)
            End If
        Else
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared reference, so other code that tests FormVac for Nothing treats the form as
    ''' closed.
    ''' </summary>
    Private Sub Form_VAC_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FormVac = Nothing
    End Sub

    Private Sub ComboVac_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboVac.SelectedIndexChanged
        If SaisieActive Then
            ' Item 0 cannot be chosen by the user; picking it switches to item 1. The check runs
            ' only during user input.
            If ComboVac.Items.IndexOf(ComboVac.Text) = 0 Then ComboVac.Text = ComboVac.Items(1)
        End If
    End Sub
    ''' <summary>
    ''' Shows the controls of the second time range and hides the add button, since only two ranges
    ''' exist.
    ''' </summary>
    Private Sub AjouterPlage()
        PanelDebFin2.Visible = True
        LblDureeVac2.Visible = True
        CombDureeHr2.Visible = True
        LblDureeHr2.Visible = True
        CombDureeMn2.Visible = True
        BttnSupprPlageH.Visible = True
        BttnAjoutPlageH.Visible = False
    End Sub
    Private Sub SupprimerPlage()
        PanelDebFin2.Visible = False
        LblDureeVac2.Visible = False
        CombDureeHr2.Visible = False
        LblDureeHr2.Visible = False
        CombDureeMn2.Visible = False
        BttnSupprPlageH.Visible = False
        ' After the second range is hidden, the add button comes back only if BiplageOk() allows
        ' it.
        BttnAjoutPlageH.Visible = BiplageOk()
    End Sub

    ''' <summary>
    ''' Turns the second range off and sets its start and duration to 0:00, then lets
    ''' Valider_Compteurs recompute from the changed VacId.
    ''' </summary>
    Private Sub BttnSupprPlageH_Click(sender As Object, e As EventArgs) Handles BttnSupprPlageH.Click
        With ClsVac
            If .ExisteDansLstVac(VacId) Then
                With VacId
                    .BiPlage = False : .Debut(2).init(0, 0) : .Duree(2).init(0, 0)
                    Valider_Compteurs()
                End With
            End If
        End With
    End Sub

    Private Sub BttnAjoutPlageH_Click(sender As Object, e As EventArgs) Handles BttnAjoutPlageH.Click
        With ClsVac
            If .ExisteDansLstVac(VacId) Then
                With VacId
                    ' A second range is refused while the first range lasts zero minutes.
                    If .Duree(1).hr * 60 + .Duree(1).mn > 0 Then
                        With VacId
                            .BiPlage = True
                            ' The second range starts from the end of the first. Below hour 23 it
                            ' starts one hour later, so 08:00 plus 4:30 gives 13:30.
                            If Somme(.Debut(1), .Duree(1)).hr < 23 Then
                                .Debut(2).init(Somme(.Debut(1), .Duree(1)).hr + 1, Somme(.Debut(1), .Duree(1)).mn)
                            Else
                                ' From hour 23, it starts five minutes later when that stays in
                                ' the hour (23:20 gives 23:25). Otherwise it starts right at the
                                ' end (23:58 stays 23:58).
                                If Somme(.Debut(1), .Duree(1)).mn < 55 Then
                                    .Debut(2).init(Somme(.Debut(1), .Duree(1)).hr, Somme(.Debut(1), .Duree(1)).mn + 5)
                                Else
                                    .Debut(2).init(Somme(.Debut(1), .Duree(1)).hr, Somme(.Debut(1), .Duree(1)).mn)
                                End If
                            End If

                            ' The new range lasts one hour by default. DureeTooHight_Correct then
                            ' runs before the counters are validated.
                            .Duree(2).init(1, 0)
                            DureeTooHight_Correct() : Valider_Compteurs()
                        End With
                    Else
                        MonDial_Ok(Action_Cancelled_Txt, FormVAC_DuréeNulle_Txt, "", Ico_Interdiction)
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the rest hour only during user input, only for an entry in the list, and only when
    ''' the text is one of the combo's items. Typed text outside the list is therefore never passed
    ''' to CInt.
    ''' </summary>
    Private Sub ComboHrAv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboHrRepoQuot.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If ComboHrRepoQuot.Items.Contains(ComboHrRepoQuot.Text) Then
                    VacId.RepoQuot.hr = CInt(ComboHrRepoQuot.Text)
                    ValidVacId()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guards as the hour combo. Only the minute part of RepoQuot changes.
    ''' </summary>
    Private Sub ComboMnAv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboMnRepoQuot.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If ComboMnRepoQuot.Items.Contains(ComboMnRepoQuot.Text) Then
                    VacId.RepoQuot.mn = CInt(ComboMnRepoQuot.Text)
                    ValidVacId()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inactivity is stored as total minutes from both combos, so 2 h and 15 min give 135. Only
    ''' this combo's text is checked against its items.
    ''' </summary>
    Private Sub ComboHrInact_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboHrInact.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If ComboHrInact.Items.Contains(ComboHrInact.Text) Then
                    VacId.Inactiv = CInt(ComboHrInact.Text) * 60 + CInt(ComboMnInact.Text)
                    ValidVacId()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes the same total as the hour handler, so both combos always produce one value
    ''' whichever of them changed.
    ''' </summary>
    Private Sub ComboMnInact_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboMnInact.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If ComboMnInact.Items.Contains(ComboMnInact.Text) Then
                    VacId.Inactiv = CInt(ComboHrInact.Text) * 60 + CInt(ComboMnInact.Text)
                    ValidVacId()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Night entries show black with white text and day entries white with black text, matching
    ''' VacId.VacDeNuit.
    ''' </summary>
    Public Sub Rafraichir_BttnVacDeNuit()
        With BttnVacDeNuit
            If VacId.VacDeNuit Then
                .Text = COMForm_Nuit_Txt : .BackColor = Color.Black : .ForeColor = Color.White
            Else
                .Text = COMForm_Jour_Txt : .BackColor = Color.White : .ForeColor = Color.Black
            End If
        End With
    End Sub

    Private Sub BttnVacDeNuit_Click(sender As Object, e As EventArgs) Handles BttnVacDeNuit.Click
        ' Toggles the flag, redraws the button from the new value, then validates VacId.
        VacId.VacDeNuit = Not VacId.VacDeNuit
        Rafraichir_BttnVacDeNuit() : ValidVacId()
    End Sub

    ''' <summary>
    ''' Colours the chart only when RangDerAct is at least 0. Any exception while colouring is
    ''' swallowed, so theming goes on without it.
    ''' </summary>
    Private Sub Colorer_Chart()
        If ClsVac.RangDerAct > -1 Then
            Try
                With Chart1
                    .BackColor = Color.Transparent
                    If My.Settings.WhitBG Then
                        .ForeColor = Color.Black
                    Else
                        .ForeColor = Me.ForeColor
                    End If
                    ' Axis labels always take the form's ForeColor, which Colorer_Me must have set
                    ' beforehand.
                    .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                    .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                End With
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A white background uses the per-mode picture chosen by the NoBGa or NoBGy setting, with
    ''' black text. Otherwise the theme's back and fore colours for the current mode are used with
    ''' no picture.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.ForeColor = Color.Black
            If ModAll Then
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = BGList(My.Settings.NoBGy)
            End If
            Me.BackgroundImageLayout = ImageLayout.Stretch

            LblDureeVac1.ForeColor = Color.Black : LblDureeVac2.ForeColor = Color.Black
            LblType.ForeColor = Color.Black : LblExclus.ForeColor = Color.Black
            LblDureeHr1.ForeColor = Color.Black : LblDureeHr2.ForeColor = Color.Black

            ' Up to ten regex labels are recoloured. Empty slots are skipped.
            For iTab = 0 To 9
                If LblRegEx(iTab) IsNot Nothing Then LblRegEx(iTab).ForeColor = Color.Black
            Next
        Else
            Me.BackgroundImage = Nothing

            If ModAll Then
                BackColor = QlsClr.ThèmEnCours.BCoulFormVacModA
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModA
            Else
                BackColor = QlsClr.ThèmEnCours.BCoulFormVacModY
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModY
            End If
            LblDureeVac1.ForeColor = Me.ForeColor : LblDureeVac2.ForeColor = Me.ForeColor
            LblType.ForeColor = Me.ForeColor : LblExclus.ForeColor = Me.ForeColor
            LblDureeHr1.ForeColor = Me.ForeColor : LblDureeHr2.ForeColor = Me.ForeColor
        End If

        ' The labels get a transparent back so the background picture or back colour shows
        ' through.
        LblDureeVac1.BackColor = Color.Transparent : LblDureeVac2.BackColor = Color.Transparent
        LblType.BackColor = Color.Transparent : LblExclus.BackColor = Color.Transparent
        LblDureeHr1.BackColor = Color.Transparent : LblDureeHr2.BackColor = Color.Transparent

        ' Runs in both modes. In white mode Me.ForeColor is already black, so the result matches
        ' the loop above.
        For iTab = 0 To 9
            If LblRegEx(iTab) IsNot Nothing Then LblRegEx(iTab).ForeColor = Me.ForeColor
        Next

    End Sub

    ''' <summary>
    ''' Colorer_Me runs first because Colorer_Chart reads the form ForeColor it sets. The panel
    ''' colours depend on the mode.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me() : Rafraichir_PanelDepend()
        If ModAll Then Rafraichir_ThèmeModA() Else Rafraichir_ThèmeModY()
        Colorer_Chart()

    End Sub

    ''' <summary>
    ''' Applies the All-mode theme colours to each panel and to the labels inside it, with the
    ''' panel's back colour behind each label.
    ''' </summary>
    Private Sub Rafraichir_ThèmeModA()

        With PanelDebFin1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With
        With LblDebutVac1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With LblFinVac1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With LblDebutHr1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With PanelDebFin2
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With LblDebutVac2
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With LblFinVac2
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With
        With LblDebutHr2
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With
        With LblFinHr1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With

        With LblFinHr2
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
        End With
        ' Only the back colour of the end hour and end minute labels is set here; their text
        ' colour is left as it is.
        LblHrFin1.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
        LblMnFin1.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
        LblHrFin2.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
        LblMnFin2.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin

        With PanelRepoQuot
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
        End With
        With LblRepoQuot
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
        End With
        With LblHrAv
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
        End With

        With PanelAlter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
        End With
        With LblAlter1
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
        End With
        With LblHrAp
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
        End With

        With PanelDetail
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        With LblCompta
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        With LblReport
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        With LblJour
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        With LblNuit
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        With LblTotal
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
        End With

        ' These value labels share the detail panel's back colour but take the separate
        ' LblHrDetail text colour.
        With LblJC
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With
        With LblNC
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With
        With LblTC
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With
        With LblJR
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With
        With LblNR
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With
        With LblTR
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
        End With

        ' Indexes 3 and 4 take the JPlus colours and 0 and 1 the Jmoins colours. Index 2 is not
        ' touched and keeps the colours it already has.
        For iTab = 0 To 4
            If iTab > 2 Then
                LblJ(iTab).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblJ(iTab).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
            ElseIf iTab < 2 Then
                LblJ(iTab).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblJ(iTab).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            End If
        Next

    End Sub


End Class
