Partial Class Form_VAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recreated by BullAide_init. The old instance is disposed first, so calling it again does not
    ''' stack tooltips. It stays Nothing while the InfoBulles setting is off.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    Private mhr1 As OBase.Stc_Mhr = Nothing
    Private mhr2 As OBase.Stc_Mhr = Nothing
    ''' <summary>
    ''' Five slots for the day columns, offsets -2 to +2 by index 0 to 4. Slot 2 is the day itself,
    ''' which the text, tooltip and ban loops skip.
    ''' </summary>
    Private LblJ(4) As Label
    ''' <summary>
    ''' Ten rule rows by five day columns. Each entry holds one name, or "...", in that row's
    ''' column. Column 2 is never refreshed, and ComboBan_change never reads it.
    ''' </summary>
    Private ComboBan(9, 4) As ComboBox
    Private LblRegEx(9) As Label

    ''' <summary>
    ''' Gives each control a fixed font. The constructor calls it after InitializeComponent, so
    ''' these fonts replace whatever the designer set.
    ''' </summary>
    Public Sub FontInit()

        '{Font size of different controls in form VAC}doc
        ComboVac.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        BttnActiver.Font = New Font("Microsoft Tai Le", 10, FontStyle.Regular)
        BttnSupprVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)
        BttnAjoutVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)
        BttnRenomVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)

        LblDebutVac1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblDebutVac2.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblDureeVac1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblDureeVac2.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblFinVac1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblFinVac2.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        CombDebutHr1.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDebutHr2.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDebutMn1.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDebutMn2.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        LblDebutHr1.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblDebutHr2.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblFinHr1.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblFinHr2.Font = New Font("Times New Roman", 10, FontStyle.Bold)

        LblDureeHr1.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblDureeHr2.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblHrFin1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblHrFin2.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblMnFin1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblMnFin2.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        CombDureeHr1.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDureeHr2.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDureeMn1.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDureeMn2.Font = New Font("Times New Roman", 9, FontStyle.Regular)

        ComboHrRepoQuot.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        ComboMnRepoQuot.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        ComboHrInact.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        ComboMnInact.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        BttnAjoutPlageH.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnSupprPlageH.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        LblType.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        BttnVacDeNuit.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblRepoQuot.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblAlter1.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblAlter2.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        LblCompta.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblReport.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblJour.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblNuit.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblTotal.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)

        LblJC.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblNC.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblTC.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblJR.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblNR.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblTR.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblExclus.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' Order matters here. InitializeComponent must create the controls before anything styles
    ''' them. IniLang_ForReg and BullAide_init both touch LblRegEx and LblJ, so those labels must
    ''' already exist when either runs.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Set_BttnSys(Me.BttnActiver, Color.WhiteSmoke)
        Set_BttnSys(Me.BttnAjoutVac, Color.Gainsboro)
        Set_BttnSys(Me.BttnRenomVac, Color.Gainsboro)
        Set_BttnSys(Me.BttnSupprVac, Color.Gainsboro)

        Set_BttnSys(BttnAjoutPlageH, Color.WhiteSmoke)
        Set_BttnSys(BttnSupprPlageH, Color.WhiteSmoke)

        AddHandler BttnActiver.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAjoutVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRenomVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAjoutPlageH.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprPlageH.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnVacDeNuit.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D

        AddHandler PanelRepoQuot.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelAlter.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelDetail.Paint, AddressOf Panel_PaintBump

        ExtensHOk = True
        ExtensVOk = True
        ' SaisieActive stays False during construction, so ComboBan_change ignores any selection
        ' changes raised while the form is being built.
        ComboBan_Chgt = False
        SaisieActive = False
        FontInit()
        IniLang()
        Construire()
        IniLang_ForReg()

        LblHrFin1.ForeColor = Color.Black
        LblMnFin1.ForeColor = Color.Black
        LblHrFin2.ForeColor = Color.Black
        LblMnFin2.ForeColor = Color.Black
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        BttnMaVac.Visible = False
        BttnMaVac.AutoSize = True
        RecalFormVac = False
        Verrouilled = False
        ' Tooltips are built only when the user setting asks for them. Otherwise BullAide stays
        ' Nothing.
        If My.Settings.InfoBulles Then BullAide_init()
    End Sub
    ''' <summary>
    ''' Picks the tooltip for the activate button and the dependency panel from the current list
    ''' entry's EstActivée flag. BullAide must already be created, which BullAide_init ensures
    ''' before calling this.
    ''' </summary>
    Private Sub BullAide_PanelDep_Aid()
        With BullAide
            If ClsVac.lstVac(ClsVac.Id_Vac).EstActivée Then
                .SetToolTip(BttnActiver, LBase.Couleur_des_tâches_Aid)
                .SetToolTip(PanelDepend, LBase.Couleur_des_tâches_Aid)
            Else
                .SetToolTip(BttnActiver, LBase.Activer_une_tâche_Aid)
                .SetToolTip(PanelDepend, LBase.Activer_une_tâche_Aid)
            End If
        End With
    End Sub
    Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' Tooltips appear after 2 s of hovering, stay for 4 s, and take 0.5 s to show
                ' again when moving between controls.
                .AutoPopDelay = 4000 : .InitialDelay = 2000 : .ReshowDelay = 500 : .IsBalloon = True

                .SetToolTip(ComboVac, LBase.MaxCaract_Aid)

                .SetToolTip(BttnVacSuiv, LBase.Que_les_vacs_actives_Aid)
                .SetToolTip(BttnVacPréc, LBase.Que_les_vacs_actives_Aid)

                .SetToolTip(LblRepoQuot, LBase.Repos_Quot_Aid)
                .SetToolTip(PanelRepoQuot, LBase.Repos_Quot_Aid)

                .SetToolTip(LblAlter1, LBase.Repos_Alter_Aid)
                .SetToolTip(PanelAlter, LBase.Repos_Alter_Aid)

                .SetToolTip(LblExclus, LBase.Règles_Interdites_Aid)
                For i As Integer = 0 To 9
                    .SetToolTip(LblRegEx(i), LBase.Règles_Interdites_Aid)
                Next
                ' The empty Case for 2 skips the middle label, so only the four offset labels get
                ' the forbidden-rules tooltip.
                For j As Integer = 0 To 4
                    Select Case j
                        Case Is = 2
                        Case Is > 2
                            .SetToolTip(LblJ(j), LBase.Règles_Interdites_Aid)
                        Case Is < 2
                            .SetToolTip(LblJ(j), LBase.Règles_Interdites_Aid)
                    End Select
                Next
            End With
            BullAide_PanelDep_Aid()
        End If
    End Sub
    ''' <summary>
    ''' Maps the clicked label's text to one of two names in ControlNameSelected. It only matches
    ''' when the text is exactly one of these four strings. Any other text leaves
    ''' ControlNameSelected unchanged. The text is read late-bound from sender.
    ''' </summary>
    Private Sub LblJ_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Select Case (sender.text).ToString
            Case Is = "J-2"
                ControlNameSelected = "LblJmoins"
            Case Is = "J-1"
                ControlNameSelected = "LblJmoins"
            Case Is = "J+1"
                ControlNameSelected = "LblJplus"
            Case Is = "J+2"
                ControlNameSelected = "LblJplus"
        End Select
    End Sub

    Private Sub Creer_LblJ(i As Integer)
        Dim Xtem As Integer = 0
        Dim Hdeb As Integer

        Dim ecJ As Integer = 4
        ' Hdeb is chosen so the last label ends flush with PanelDetail's right edge. Label 4 sits
        ' at Hdeb + 4*EcartL_LblJ + 4, and adding LblJ_Lar reaches the panel's right edge exactly.
        Hdeb = PanelDetail.Location.X + PanelDetail.Size.Width - (4 * EcartL_LblJ + ecJ + LblJ_Lar)
        LblJ(i) = New Label
        With LblJ(i)
            ' Xtem sums one step per index up to i: ecJ (4 px) at index 2, EcartL_LblJ elsewhere.
            ' With a spacing E this gives offsets E, 2E, 2E+4, 3E+4 and 4E+4 for indexes 0 to 4.
            For no As Integer = 0 To i
                Select Case no
                    Case Is = 2
                        Xtem += ecJ
                    Case Else
                        Xtem += EcartL_LblJ
                End Select
            Next
            .Location = New Point(Hdeb + Xtem, LblExclus.Location.Y - 4)
            .Size = New Size(LblJ_Lar, LblJ_Hau)
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            ' The labels share the form's context menu. The MouseDown handler records which side
            ' (minus or plus) was clicked.
            .ContextMenuStrip = ContextMS_VAC
            .Name = "Lbl_J" & i
        End With
        AddHandler LblJ(i).MouseDown, AddressOf LblJ_MouseDown

        Me.Controls.Add(LblJ(i))
    End Sub
    ''' <summary>
    ''' Row j is placed at LblExclus's bottom + 15 + j*EcartH_Ban. ComboBan rows use +12 on the same
    ''' spacing, so each label sits 3 px below its row of combos.
    ''' </summary>
    Private Sub Creer_LblRegEx(j As Integer)
        LblRegEx(j) = New Label
        With LblRegEx(j)
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Location = New System.Drawing.Point(20, LblExclus.Location.Y + LblExclus.Size.Height + 15 + (j * EcartH_Ban))
            .Name = "LblRegEx_" + j.ToString
            .Size = New System.Drawing.Size(LblReg_Lar, 20)

            .BackColor = Color.Transparent
            ' Takes the form's own ForeColor, so the row labels match the form text color.
            .ForeColor = ForeColor
        End With
        Me.Controls.Add(LblRegEx(j))
    End Sub
    ''' <summary>
    ''' Refills the second range's lists from the first range. Minutes of the first range are
    ''' ignored.
    ''' </summary>
    Private Sub InitCombosPlage2()
        CombDebutHr2.Items.Clear()
        ' m is the first range's end hour. For example, a start of 8 h with 4 h duration gives m =
        ' 12, so the list offers 12 to 23. If m exceeds 23 the list stays empty.
        Dim m As Integer = VacId.Debut(1).Hr + VacId.Duree(1).Hr

        Dim ilmn As Integer
        For ilmn = m To 23
            CombDebutHr2.Items.Add(ilmn.ToString)
        Next

        CombDureeHr2.Items.Clear()
        ' Second-range durations run from 0 up to whatever MaxHrsParJrs leaves after the first
        ' range. If MaxHrsParJrs were 12 and the first duration 4, the list would be 0 to 8. A
        ' negative bound leaves the list empty.
        Dim j_indic As Integer = MaxHrsParJrs - VacId.Duree(1).Hr
        For LmndH As Integer = 0 To j_indic
            CombDureeHr2.Items.Add(LmndH.ToString)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds one ban list as "..." (empty slot) plus every name from the list, except names
    ''' already chosen in column j by another row. The combo's own row is not checked, so its
    ''' current value stays selectable. The name in row 0 is also left out, since the loop starts at
    ''' index 1.
    ''' </summary>
    Private Sub RefreshComboBan(ByVal i As Integer, ByVal j As Integer)
        ComboBan(i, j).Items.Clear()
        ComboBan(i, j).Items.Add("...")
        Dim VacéAjouter As Boolean

        For VN As Integer = 1 To ClsVac.lstVac.Count - 1
            VacéAjouter = False
            For RX As Integer = 0 To 9
                If i <> RX Then
                    If VacId.Papos(RX).AJmoins(j).CteVac = ClsVac.lstVac(VN).NomVac Then
                        VacéAjouter = True : Exit For
                    End If
                End If
            Next
            If Not VacéAjouter Then
                ComboBan(i, j).Items.Add(ClsVac.lstVac(VN).NomVac)
            End If
        Next
    End Sub
    Public Sub RefreshAllComboBans()
        ' Clearing and refilling items can raise SelectedIndexChanged. With SaisieActive False,
        ' ComboBan_change ignores those events, so no ban is rewritten during the refresh.
        SaisieActive = False
        For i As Integer = 0 To 9
            For j As Integer = 0 To 4
                If j <> 2 Then
                    RefreshComboBan(i, j)
                End If
            Next
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Column j of this entry mirrors column 4 - j of the other entry: 0 (J-2) pairs with 4 (J+2),
    ''' and 1 pairs with 3. Returns True when any of VacBan's ten rows in the mirrored column
    ''' already names the current entry. Returns False if VacBan is not found in the list.
    ''' </summary>
    Public Function RéciproquExist(VacBan As String, RanBan As Integer) As Boolean
        Dim AAvoirRExist = ClsVac.Index_LstVac(VacBan)
        If AAvoirRExist > -1 Then
            For PosId As Integer = 0 To 9
                If ClsVac.lstVac(AAvoirRExist).Papos(PosId).AJmoins(4 - RanBan).CteVac = VacId.NomVac Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Runs only when the combo's text is a listed name and VacId is in the list. The old value is
    ''' kept so its mirrored entry can be cleared before the new one is mirrored.
    ''' </summary>
    Private Sub Change_Bans(i As Integer, j As Integer)
        Dim AAvoirRExist As Integer
        Dim VacBan As String
        Dim i2 As Integer = 0

        If ComboVac.Items.Contains(ComboVac.Text) And ClsVac.ExisteDansLstVac(VacId) Then
            VacBan = VacId.Papos(i).AJmoins(j).CteVac
            VacId.Papos(i).AJmoins(j).CteVac = ComboBan(i, j).Text.Trim(" ")

            ' Removes the first mirrored reference to this entry from the entry previously chosen
            ' in this slot.
            If VacBan <> "..." Then
                If RéciproquExist(VacBan, j) Then
                    AAvoirRExist = ClsVac.Index_LstVac(VacBan)
                    If AAvoirRExist > -1 Then
                        For PosId As Integer = 0 To 9
                            If ClsVac.lstVac(AAvoirRExist).Papos(PosId).AJmoins(4 - j).CteVac = VacId.NomVac Then
                                ClsVac.lstVac(AAvoirRExist).Papos(PosId).AJmoins(4 - j).CteVac = "..."
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' Writes this entry's name into the first "..." row of the mirrored column of the
            ' newly chosen entry. If all ten rows are taken, nothing is written there.
            If VacId.Papos(i).AJmoins(j).CteVac <> "..." Then
                If Not RéciproquExist(VacId.Papos(i).AJmoins(j).CteVac, j) Then

                    AAvoirRExist = ClsVac.Index_LstVac(VacId.Papos(i).AJmoins(j).CteVac)
                    If AAvoirRExist > -1 Then
                        For PosId As Integer = 0 To 9
                            If ClsVac.lstVac(AAvoirRExist).Papos(PosId).AJmoins(4 - j).CteVac = "..." Then
                                ClsVac.lstVac(AAvoirRExist).Papos(PosId).AJmoins(4 - j).CteVac = VacId.NomVac
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' Compacts column j so filled rows come first. Example: A, ..., B, ..., ... becomes A,
            ' B, ..., ... . Each hole takes the next non-empty row below it. The loop ends once
            ' only holes remain after i2.
            Do While i2 < 9
                If VacId.Papos(i2).AJmoins(j).CteVac = "..." Then
                    For i3 As Integer = i2 + 1 To 9
                        If VacId.Papos(i3).AJmoins(j).CteVac <> "..." Then
                            VacId.Papos(i2).AJmoins(j).CteVac = VacId.Papos(i3).AJmoins(j).CteVac
                            VacId.Papos(i3).AJmoins(j).CteVac = "..."
                            i2 += 1 : Exit For
                        ElseIf i3 = 9 Then
                            Exit Do
                        End If
                    Next
                Else
                    i2 += 1
                End If
            Loop

            ' VacId is stored into the list before Enreg_FiVac and BanEnExc run. It is then read
            ' back, so the form continues with whatever the list holds after those calls.
            With ClsVac
                VacId.AuxNormes()
                .lstVac(.Id_Vac) = VacId
                .Enreg_FiVac()
                .BanEnExc()
                VacId = .lstVac(.Id_Vac)

                ' ComboBan_Chgt is reset before the refresh, so selection changes caused by
                ' Rafraichir are not taken as user edits.
                ComboBan_Chgt = False
                Rafraichir(True)
                Dimensionner()
            End With
            ' ModAll decides which of the two forms gets its zone checked and its buttons
            ' recolored. Nothing is done if that form is Nothing.
            If ModAll Then
                If FormAll IsNot Nothing Then
                    ClsAll.ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
                    FormAll.ColorAll_BttnLLc()
                End If
            Else
                If FormYll IsNot Nothing Then
                    ClsYll.ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
                    FormYll.ColorAll_BttnLLc()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all forty combos. The sender is ignored, and the changed combo is found
    ''' by focus. Exit For leaves only the inner loop, but only one control can hold focus. If none
    ''' is focused, IAtt and JAtt stay 0, pointing at ComboBan(0, 0).
    ''' </summary>
    Private Sub ComboBan_change(ByVal sender As Object, ByVal e As EventArgs)
        Dim IAtt As Integer
        Dim JAtt As Integer
        If SaisieActive Then
            If ComboBan_Chgt Then
                For i As Integer = 0 To 9
                    For j As Integer = 0 To 4
                        If j <> 2 Then
                            If ComboBan(i, j).Focused Then
                                IAtt = i : JAtt = j : Exit For
                            End If
                        End If
                    Next
                Next
                ' Change_Bans runs only when the text is one of the list's items.
                If ComboBan(IAtt, JAtt).Items.Contains(ComboBan(IAtt, JAtt).Text) Then
                    Change_Bans(IAtt, JAtt)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The X position is taken from LblJ(j), so that label must be created before its column of
    ''' combos. DropDownList restricts choices to the items filled by RefreshComboBan.
    ''' </summary>
    Private Sub Creer_ComboBan(i As Integer, j As Integer)
        ComboBan(i, j) = New ComboBox
        With ComboBan(i, j)
            .Size = New Size(LblJ_Lar, 20)
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Location = New Point(LblJ(j).Location.X, (LblExclus.Location.Y + LblExclus.Size.Height + 12 + (i * EcartH_Ban)))
            .Name = "Bx" & i & "By" & j
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        Me.Controls.Add(ComboBan(i, j))
        AddHandler ComboBan(i, j).SelectedIndexChanged, AddressOf ComboBan_change
    End Sub
    Public Sub IniLang_ForReg()

        For i As Integer = 0 To 9
            ' In VB, & binds looser than +, so i + 1 is computed first. Rows are numbered 1 to 10.
            LblRegEx(i).Text = LBase.FormVAC_LblReg_Txt & i + 1
        Next
        ' j - 2 is computed before the concatenation. Indexes 0 and 1 give -2 and -1 (the sign
        ' comes from the number). Indexes 3 and 4 get an explicit "+" before 1 and 2.
        For j As Integer = 0 To 4
            Select Case j
                Case Is = 2
                Case Is > 2
                    With LblJ(j)
                        .Text = LBase.FormVAC_JReg_Txt & "+" & j - 2
                    End With
                Case Is < 2
                    With LblJ(j)
                        .Text = LBase.FormVAC_JReg_Txt & j - 2
                    End With
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Writes the localized texts. ContextMS_VAC must hold at least two items.
    ''' </summary>
    Public Sub IniLang()
        Me.Text = " " & LBase.FormVAC_MainTit_Txt
        ContextMS_VAC.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_VAC.Items(1).Text = LBase.COMForm_Palette2_Txt
        BttnAjoutVac.Text = LBase.COMForm_BttnAjout_Txt
        BttnSupprVac.Text = LBase.COMForm_BttnSuppr_Txt
        BttnRenomVac.Text = LBase.COMForm_BttnRenom_Txt

        LblDebutVac1.Text = LBase.FormVAC_LblDebutVac_Txt
        LblFinVac1.Text = LBase.FormVAC_LblFinVac_Txt
        LblDebutHr1.Text = LBase.Lbl_h_Txt : LblFinHr1.Text = LBase.Lbl_h_Txt
        LblDureeVac1.Text = LBase.COMForm_LblTitrDurée_Txt
        LblDebutVac2.Text = LBase.FormVAC_LblDebutVac_Txt
        LblFinVac2.Text = LBase.FormVAC_LblFinVac_Txt
        LblDebutHr2.Text = LBase.Lbl_h_Txt : LblFinHr2.Text = LBase.Lbl_h_Txt
        LblDureeVac2.Text = LBase.COMForm_LblTitrDurée_Txt

        BttnAjoutPlageH.Text = LBase.FormVAC_BttnAjoutPlageH_Txt
        BttnSupprPlageH.Text = LBase.Form_VAC_BttnSupprPlageH_Txt
        LblType.Text = LBase.FormVAC_LblType_Txt
        LblRepoQuot.Text = LBase.FormVAC_LblRepoQuot_Txt
        LblHrAv.Text = LBase.Lbl_h_Txt
        LblAlter1.Text = LBase.FormVAC_LblAlter1_Txt
        LblAlter2.Text = LBase.FormVAC_LblAlter2_Txt
        LblHrAp.Text = LBase.Lbl_h_Txt

        LblNuit.Text = LBase.COMForm_Nuit_Txt
        LblJour.Text = LBase.COMForm_Jour_Txt
        LblTotal.Text = LBase.COMForm_Total_Txt

        LblCompta.Text = LBase.FormVAC_LblCompta_Txt
        LblReport.Text = LBase.FormVAC_LblReport_Txt
        LblExclus.Text = LBase.FormVAC_LblExclus_Txt
    End Sub
    ''' <summary>
    ''' Id_Vac and VacId are set first because Init_ComboVac and the refresh methods read the
    ''' current entry.
    ''' </summary>
    Public Sub Montrer_Fiche(idV As Integer)

        ClsVac.Id_Vac = idV
        VacId = ClsVac.lstVac(idV)
        Init_ComboVac()
        Rafraichir(True)
        Rafraichir_Thème()
        Dimensionner()
    End Sub
    Public Sub Afficher_Fin()
        ' SaisieActive is False while the fields are rewritten, so handlers that test it ignore
        ' these programmatic changes.
        SaisieActive = False

        Dim TsDebut = New TimeSpan(0, VacId.Debut(1).Hr, VacId.Debut(1).Mn, 0)
        Dim TsDuree = New TimeSpan(0, VacId.Duree(1).Hr, VacId.Duree(1).Mn, 0)
        ' Adding the start and duration to today and formatting with "HH" wraps past midnight. For
        ' example, 22:30 plus 3:00 shows 01 and 30.
        Dim DateFin = Today.Add(TsDebut + TsDuree)

        LblHrFin1.Text = DateFin.ToString("HH")
        LblMnFin1.Text = DateFin.ToString("mm")

        If VacId.BiPlage Then
            ' The second range's lists are rebuilt from the first range before its stored values
            ' are written into them.
            InitCombosPlage2()
            CombDebutHr2.Text = VacId.Debut(2).Hr
            CombDebutMn2.Text = VacId.Debut(2).Mn
            CombDureeHr2.Text = VacId.Duree(2).Hr
            CombDureeMn2.Text = VacId.Duree(2).Mn
            TsDebut = New TimeSpan(0, VacId.Debut(2).Hr, VacId.Debut(2).Mn, 0)
            TsDuree = New TimeSpan(0, VacId.Duree(2).Hr, VacId.Duree(2).Mn, 0)
            DateFin = Today.Add(TsDebut + TsDuree)
            LblHrFin2.Text = DateFin.ToString("HH")
            LblMnFin2.Text = DateFin.ToString("mm")
            AjouterPlage()
        Else
            SupprimerPlage()
        End If

        LblJC.Text = MnsEnString(VacId.HJCompta)
        LblNC.Text = MnsEnString(VacId.HNCompta)
        LblJR.Text = MnsEnString(VacId.HJReport)
        LblNR.Text = MnsEnString(VacId.HNReport)
        LblTC.Text = MnsEnString(VacId.HTCompta)
        LblTR.Text = MnsEnString(VacId.HTReport)
        Rafraichir_ChartHrs()

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Lists every entry, including index 0. VacId must be set beforehand, since its trimmed name
    ''' becomes the combo text.
    ''' </summary>
    Public Sub Init_ComboVac()
        SaisieActive = False

        ComboVac.Items.Clear()
        For i As Integer = 0 To ClsVac.lstVac.Count - 1
            ComboVac.Items.Add(ClsVac.lstVac.Item(i).NomVac)
        Next
        ComboVac.Text = VacId.NomVac.Trim(" ")

        SaisieActive = True
    End Sub
End Class
