' Edits one entry of ClsVac.lstVac. The selected entry is loaded into VacId, which fills the
' start, duration, rest, inactivity and ComboBan combos, and each edit goes back through
' ValidVacId, which stores the entry, saves the file and refreshes the other open forms.
' SaisieActive is the shared guard: code clears it before setting a control's text and sets it
' again afterwards, so the change handlers only act on user input. Navigation, name typing and
' adding change ClsVac.Id_Vac and VacId, then call Rafraichir. Rafraichir fills the controls and
' sets the lock state, and Dimensionner then sizes the form, redrawing Chart1 when the horizontal
' extension is open.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_VAC
    Inherits Form

    '#### 20/06/2017
    Sub Rafraichir_ChartHrs()
        ' Left as Nothing, HeureRef is the default DateTime, midnight of DateTime.MinValue, so
        ' HeureRef.Add(Durée) turns a duration into a time of day; e.g. 7 h 30 becomes 07:30 on
        ' the chart.
        Dim HeureRef As DateTime = Nothing
        Dim Durée As TimeSpan
        Dim IdVac As Integer
        Dim Hr As stc_mhr = Nothing

        ' With RangDerAct at -1 the chart is left untouched; otherwise RangDerAct + 1 entries are
        ' drawn, each reached through IdAptDansLstVac.
        If ClsVac.RangDerAct > -1 Then
            Try

                Chart1.PaletteCustomColors = CoulTâches
                ' Each of the four loops clears its series and appends one point per entry in
                ' reverse rank order (IdVac = RangDerAct - RangVac), so with RangDerAct = 2 the
                ' points are ranks 2, 1, 0; because points are appended right after Clear,
                ' Points(RangVac) is the point just added.
                Chart1.Series(0).Points.Clear()
                Dim VacMin As Integer = 0
                For RangVac As Integer = VacMin To ClsVac.RangDerAct
                    With ClsVac
                        IdVac = .RangDerAct - RangVac
                        With .lstVac(.IdAptDansLstVac(IdVac))
                            ' Series 0 holds the start of the first slot and is transparent; the
                            ' coloured slot durations follow in series 1 and 3.
                            Durée = New TimeSpan(0, .Debut(1).hr, .Debut(1).mn, 0)
                            Chart1.Series(0).Points.AddXY(.NomVac, HeureRef.Add(Durée))
                            Chart1.Series(0).Points(RangVac).Color = Color.Transparent
                        End With
                    End With
                Next
                Chart1.Series(1).Points.Clear()
                For RangVac As Integer = VacMin To ClsVac.RangDerAct
                    With ClsVac
                        IdVac = .RangDerAct - RangVac
                        With .lstVac(.IdAptDansLstVac(IdVac))
                            ' Series 1 holds the first slot's duration, coloured by
                            ' ColorPoints(IdVac), with a tooltip showing that slot's start and
                            ' end.
                            Durée = New TimeSpan(0, .Duree(1).hr, .Duree(1).mn, 0)
                            Chart1.Series(1).Points.AddXY(.NomVac, HeureRef.Add(Durée))
                            Chart1.Series(1).Points(RangVac).Color = ColorPoints(IdVac)
                            Chart1.Series(1).Points(RangVac).ToolTip = MhrEnString(.Debut(1)) & vbCrLf &
                                                                       .FinEnString24(1)
                        End With
                    End With
                Next
                Chart1.Series(2).Points.Clear()
                For RangVac As Integer = VacMin To ClsVac.RangDerAct
                    With ClsVac
                        IdVac = .RangDerAct - RangVac
                        With .lstVac(.IdAptDansLstVac(IdVac))
                            ' Series 2 holds the transparent gap between the end of slot 1 (Somme
                            ' of Debut(1) and Duree(1)) and the start of slot 2, taken with
                            ' Soustract; single-slot entries get a zero gap.
                            If .BiPlage Then
                                Hr = Somme(.Debut(1), .Duree(1))
                                Hr = Soustract(.Debut(2), Hr)
                            Else
                                Hr.init(0, 0)
                            End If
                            Durée = New TimeSpan(0, Hr.hr, Hr.mn, 0)
                            Chart1.Series(2).Points.AddXY(.NomVac, HeureRef.Add(Durée))
                            Chart1.Series(2).Points(RangVac).Color = Color.Transparent
                        End With
                    End With
                Next
                Chart1.Series(3).Points.Clear()
                For RangVac As Integer = VacMin To ClsVac.RangDerAct
                    With ClsVac
                        IdVac = .RangDerAct - RangVac
                        With .lstVac(.IdAptDansLstVac(IdVac))
                            ' Series 3 holds the second slot's duration, or zero when the entry
                            ' has one slot.
                            If .BiPlage Then
                                Hr.init(.Duree(2).hr, .Duree(2).mn)
                            Else
                                Hr.init(0, 0)
                            End If
                            Durée = New TimeSpan(0, Hr.hr, Hr.mn, 0)
                            Chart1.Series(3).Points.AddXY(.NomVac, HeureRef.Add(Durée))
                            Chart1.Series(3).Points(RangVac).Color = ColorPoints(IdVac)
                            Chart1.Series(3).Points(RangVac).ToolTip = MhrEnString(.Debut(2)) & vbCrLf &
                                                                       .FinEnString24(2)
                        End With
                    End With
                Next
                ' The axes are recalculated only after all four series hold their new points.
                Chart1.ChartAreas(0).RecalculateAxesScale()
                Chart1.Location = New Point(BttnExtensH.Location.X + BttnExtensH.Size.Width, 0)
                ' Width is fixed at 600; height grows 12 pixels per rank, e.g. ComboBan(0, 0)
                ' bottom at 100 with RangDerAct = 5 gives 160.
                Chart1.Size = New Size(600, ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + 12 * ClsVac.RangDerAct)

            Catch ex As Exception

            End Try

        End If
    End Sub

    Sub Dimensionner()
        Dim Largeur As Integer
        Dim Hauteur As Integer
        Dim Largeur0 As Integer = 22 'largeur fixe
        ' Example: CoeffTaskAff = 1.5 gives CInt(30 + 36) = 66.
        Dim Hauteur00 As Integer = CInt(30 + 24 * CoeffTaskAff) 'hauteur des inputs PanelInput et PanelDetail (= min(Inact ou fin2), contingente des variations de l'interface affichage des tâches)
        If ExtensVOk Then
            ' VB's And evaluates both sides, so BiplageOk runs even when the entry already has two
            ' slots.
            BttnAjoutPlageH.Visible = Not VacId.BiPlage And BiplageOk()
            BttnSupprPlageH.Visible = VacId.BiPlage

            ' Rafraichir_ChartHrs must run before Chart1's location and size are read here and
            ' again in the height check below, which repeats the same condition.
            If ClsVac.RangDerAct > -1 And ExtensHOk Then
                Rafraichir_ChartHrs()
                Largeur = Chart1.Location.X + Chart1.Size.Width - 36
            Else
                Largeur = BttnExtensH.Location.X + BttnExtensH.Size.Width
            End If
            'calcul Hauteur
            If PremRegExist() And VacId.NivBanOp < 9 Then
                Hauteur = ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + (VacId.NivBanOp + 1) * EcartH_Ban + Hauteur00
            Else
                Hauteur = ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + VacId.NivBanOp * EcartH_Ban + Hauteur00
            End If
            ' The chart can be taller than the combo grid; e.g. chart bottom 160 with CoeffTaskAff
            ' = 1 gives 160 + 54 - 24 = 190.
            If ClsVac.RangDerAct > -1 And ExtensHOk Then If (Chart1.Location.Y + Chart1.Size.Height) + Hauteur00 - 24 * CoeffTaskAff > Hauteur Then Hauteur = CInt(Chart1.Location.Y + Chart1.Size.Height + Hauteur00 - 24 * CoeffTaskAff)
            Me.Size = New Size(Largeur + Largeur0, Hauteur)
        Else
            Largeur = PanelDetail.Location.X + PanelDetail.Size.Width
            BttnAjoutPlageH.Visible = False
            BttnSupprPlageH.Visible = False
            ' In the collapsed layout the width stops at PanelDetail and the height follows
            ' PanelDepend.
            Me.Size = New Size(Largeur + Largeur0, CInt(PanelDepend.Location.Y + Hauteur00 + 10 + 24 * CoeffTaskAff))
        End If
        If ExtensHOk Then BttnExtensH.ImageIndex = 0 Else BttnExtensH.ImageIndex = 1
        If ExtensVOk Then BttnExtensV.ImageIndex = 3 Else BttnExtensV.ImageIndex = 2
        ' The background is tiled only when the WhitBG setting is on and the form is collapsed;
        ' otherwise it is stretched.
        If My.Settings.WhitBG And Not ExtensVOk Then Me.BackgroundImageLayout = ImageLayout.Tile Else Me.BackgroundImageLayout = ImageLayout.Stretch

    End Sub

    ''' <summary>
    ''' Returns True when any of columns 0, 1, 3 and 4 of the first ComboBan row holds a CteVac
    ''' other than the "..." placeholder.
    ''' </summary>
    Function PremRegExist() As Boolean
        'true si au moins une cible est différente de label par défault
        Dim NexRi As Boolean = False
        Dim i As Integer
        For i = 0 To 4 'ciblles exceptée la moyenne
            ' Once NexRi is True the inner test skips the assignment, so a later placeholder
            ' cannot reset it.
            If i <> 2 Then If Not NexRi Then NexRi = VacId.Papos(0).AJmoins(i).CteVac <> "..."
        Next
        Return NexRi
    End Function

    Sub Verrouillage(Verrou As Boolean)
        ' The controls are touched only when the requested state differs from Verrouilled, yet
        ' Verrouilled is always updated.
        If (Not Verrouilled And Verrou) Or (Verrouilled And Not Verrou) Then
            BttnActiver.Enabled = Not Verrou
            BttnAjoutVac.Enabled = Not Verrou
            BttnSupprVac.Enabled = Not Verrou
            BttnRenomVac.Enabled = Not Verrou
            BttnAjoutPlageH.Enabled = Not Verrou
            BttnSupprPlageH.Enabled = Not Verrou
            BttnVacDeNuit.Enabled = Not Verrou

            ComboHrRepoQuot.Enabled = Not Verrou
            ComboMnRepoQuot.Enabled = Not Verrou
            ComboHrInact.Enabled = Not Verrou
            ComboMnInact.Enabled = Not Verrou

            CombDebutHr1.Enabled = Not Verrou
            CombDebutMn1.Enabled = Not Verrou
            CombDebutHr2.Enabled = Not Verrou
            CombDebutMn2.Enabled = Not Verrou

            CombDureeHr1.Enabled = Not Verrou
            CombDureeMn1.Enabled = Not Verrou
            CombDureeHr2.Enabled = Not Verrou
            CombDureeMn2.Enabled = Not Verrou

            ' Unlike the visibility loops, this one also visits column 2, so each cell is checked
            ' for Nothing first.
            For i = 0 To 9
                For j = 0 To 4
                    If ComboBan(i, j) IsNot Nothing Then
                        ComboBan(i, j).Enabled = Not Verrou
                    End If
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub

    Overloads Sub Rafraichir(RefreshTitle As Boolean)
        Dim PremExist As Boolean = True
        ' SaisieActive stays False while the controls are filled, so setting their Text does not
        ' run the change handlers.
        SaisieActive = False
        Me.Text = " " & FormVAC_MainTit_Txt
        ' RefreshTitle is False when called from ComboVac_TextChanged, so text the user is typing
        ' is not overwritten.
        If RefreshTitle Then ComboVac.Text = VacId.NomVac
        Montrer_VacExist()
        BullAide_PanelDep_Aid()
        ' The detail controls are filled only when the trimmed name is one of the ComboVac items.
        If ComboVac.Items.Contains(ComboVac.Text.Trim(" "c)) Then
            Rafraichir_PanelDepend()
            CombDebutHr1.Text = VacId.Debut(1).hr
            CombDebutMn1.Text = VacId.Debut(1).mn

            CombDureeHr1.Text = VacId.Duree(1).hr
            CombDureeMn1.Text = VacId.Duree(1).mn

            ComboHrRepoQuot.Text = VacId.RepoQuot.hr
            ComboMnRepoQuot.Text = VacId.RepoQuot.mn
            ' Inactiv is in minutes, e.g. 135 shows as 2 and 15.
            ComboHrInact.Text = VacId.Inactiv \ 60
            ComboMnInact.Text = VacId.Inactiv Mod 60

            Rafraichir_BttnVacDeNuit()
            Afficher_Fin()

            RefreshAllComboBans()

            SaisieActive = False
            ComboBan_Chgt = False
            With VacId
                LblRegEx(0).Visible = True
                For i = 0 To 4 'ciblles exceptée la moyenne
                    If i <> 2 Then
                        ComboBan(0, i).Text = .Papos(0).AJmoins(i).CteVac
                        ComboBan(0, i).Visible = True
                    End If
                Next
                ' PremExist is computed only at level 0; at higher levels it stays True.
                If .NivBanOp = 0 Then PremExist = PremRegExist()
                '### 06/05/20020
                For j = 1 To 9 'cions
                    LblRegEx(j).Visible = j <= .NivBanOp
                    For i = 0 To 4 'ciblles exceptée la moyenne
                        If i <> 2 Then
                            ComboBan(j, i).Text = .Papos(j).AJmoins(i).CteVac
                            ' Row j of ComboBan is shown up to NivBanOp + 1, one spare row beyond
                            ' the used levels, except at level 0 with an empty first row, when
                            ' rows 1 to 9 are all hidden.
                            If PremExist Then ComboBan(j, i).Visible = j <= .NivBanOp + 1 Else ComboBan(j, i).Visible = False
                        End If
                    Next
                Next
            End With

            ' ComboBan_Chgt is cleared while the combos are filled and set again only on this
            ' path.
            ComboBan_Chgt = True
            BttnVacPréc.Visible = ClsVac.RangDerAct > -1
            BttnVacSuiv.Visible = ClsVac.RangDerAct > -1
        End If

        ' A task running in ClsAll or ClsYll locks the form; otherwise an activated entry unlocks
        ' it, and any other entry is locked according to ActivéeDansRepExt for the typed name.
        If ClsAll.TachEnCours Or ClsYll.TachEnCours Then
            If Not Verrouilled Then Verrouillage(True)
        Else
            If VacId.EstActivée() Then
                If Verrouilled Then Verrouillage(False)
            Else
                Verrouillage(ClsVac.ActivéeDansRepExt(ComboVac.Text))
            End If
        End If

        ' SaisieActive is set again on every path, including when the name was not found.
        SaisieActive = True
    End Sub

    Private Sub BttnAvanceVac_Click(sender As Object, e As EventArgs) Handles BttnVacSuiv.Click
        'elle croit la numérotation de la vacation 
        With ClsVac
            ' Navigation needs at least two entries; the index wraps from the last entry back to
            ' 0.
            If .lstVac.Count > 1 Then
                .Id_Vac = .Id_Vac + 1
                If .Id_Vac = .lstVac.Count Then .Id_Vac = 0
                ' After a wrap Id_Vac is always below Count, so the loop stops only on an entry
                ' whose EstActivée is True.
                While Not ClsVac.lstVac(.Id_Vac).EstActivée() And .Id_Vac < .lstVac.Count
                    .Id_Vac = .Id_Vac + 1
                    If .Id_Vac = .lstVac.Count Then .Id_Vac = 0
                End While
                VacId = .lstVac(.Id_Vac)
                Rafraichir(True)
                Dimensionner()
            End If
        End With
    End Sub
    Private Sub BttnReculeVac_Click(sender As Object, e As EventArgs) Handles BttnVacPréc.Click
        'Elle décroit la numérotation de la vacation
        With ClsVac
            If .lstVac.Count > 1 Then
                .Id_Vac = .Id_Vac - 1
                ' Moving backwards wraps from -1 to the last index, mirroring the forward button.
                If .Id_Vac = -1 Then .Id_Vac = .lstVac.Count - 1
                While Not ClsVac.lstVac(.Id_Vac).EstActivée() And .Id_Vac < .lstVac.Count
                    .Id_Vac = .Id_Vac - 1
                    If .Id_Vac = -1 Then .Id_Vac = .lstVac.Count - 1
                End While
                VacId = .lstVac(.Id_Vac)
                Rafraichir(True)
                Dimensionner()
            End If
        End With
    End Sub

    Private Sub Montrer_VacExist()
        Dim ComboVacExist As Boolean = ComboVac.Items.Contains(ComboVac.Text.Trim(" "c))
        ' Deletion is offered only when the name exists and the list holds more than 2 entries.
        BttnSupprVac.Visible = ComboVacExist And ClsVac.lstVac.Count > 2
        ' Adding is offered for a non-blank name not yet in the list; Trim(" "c) strips spaces
        ' only, and IsNullOrWhiteSpace also rejects other blank characters.
        BttnAjoutVac.Visible = Not ComboVacExist And Not String.IsNullOrWhiteSpace(ComboVac.Text.Trim(" "c))
        BttnRenomVac.Visible = Not String.IsNullOrWhiteSpace(ComboVac.Text.Trim(" "c))
        BttnActiver.Visible = ComboVacExist
        PanelDebFin1.Visible = ComboVacExist
        PanelDetail.Visible = ComboVacExist
        PanelRepoQuot.Visible = ComboVacExist
        LblDureeVac1.Visible = ComboVacExist
        CombDureeHr1.Visible = ComboVacExist
        CombDureeMn1.Visible = ComboVacExist
        LblDureeHr1.Visible = ComboVacExist
        ComboHrInact.Visible = ComboVacExist
        ComboMnInact.Visible = ComboVacExist
        LblHrAp.Visible = ComboVacExist
        BttnVacDeNuit.Visible = ComboVacExist
        ' The ComboBan grid is hidden only here; when the name exists, Rafraichir sets each cell's
        ' visibility.
        If Not ComboVacExist Then
            '### 06/05/20020
            For i = 0 To 9 'cions
                LblRegEx(i).Visible = ComboVacExist
                For j = 0 To 4 'ciblles exceptée la moyenne
                    If j <> 2 Then
                        ComboBan(i, j).Visible = ComboVacExist
                    End If
                Next
            Next
        End If
    End Sub

    'codé
    'NB. en cas de nom de vac blanc, on ne recharge pas VacId et conserve la dernière vac affichée. 

    Private Sub ComboVac_TextChanged(sender As Object, e As EventArgs) Handles ComboVac.TextChanged
        ' SaisieActive is False while code sets ComboVac.Text, so only user edits reach this
        ' handler.
        If SaisieActive Then
            '1) mise à jour du nom de la vac
            VacId.NomVac = ComboVac.Text.Trim(" "c)
            '2) si nom existe dans la lst non nulle (apparemment ce sont des nouveaux noms dans ClsVac avec Init_ComboVac qui sont nuls initialement
            If ComboVac.Items.Contains(VacId.NomVac) Then
                '2.0) mise à jour du numéro
                ClsVac.Id_Vac = ClsVac.Index_LstVac(VacId.NomVac)
                '2.1) si on n'a pas trouvé le nom dans la liste cad Index_LstVac est nul car en bidouillage on a remplacé par un existant il faut update la combo et prendre vac 1
                If ClsVac.Id_Vac = -1 Then
                    ' When the name is in the combo but Index_LstVac returns -1, the combo is
                    ' rebuilt and entry 1 is loaded.
                    Init_ComboVac()
                    ClsVac.Id_Vac = 1
                Else
                    ' Entry 0 is never loaded from here; it is replaced by entry 1.
                    If ClsVac.Id_Vac = 0 Then ClsVac.Id_Vac = 1
                End If
                '2.2) on charge ds l'affichage :
                VacId = ClsVac.lstVac(ClsVac.Id_Vac)
                ' False keeps the typed text in ComboVac instead of rewriting it from VacId.
                Rafraichir(False)
            Else
                Montrer_VacExist()
                With PanelDepend
                    .BackColor = Color.Transparent
                    .ForeColor = Me.ForeColor
                End With
                VacId.NomVac = ComboVac.Text.Trim(" "c)
                ' Names are cut to 10 characters; e.g. 12 typed characters become the first 10,
                ' trimmed of spaces. Select(10, 1) places the caret at the end, and SaisieActive
                ' is cleared so setting Text does not re-enter this handler.
                If VacId.NomVac.Length > 10 Then
                    SaisieActive = False
                    VacId.NomVac = VacId.NomVac.Substring(0, 10).Trim(" "c)
                    ComboVac.Text = VacId.NomVac
                    ComboVac.Select(10, 1)
                    SaisieActive = True
                End If
            End If
            ' The form is resized on both paths, since Montrer_VacExist and Rafraichir change
            ' which panels are visible.
            Dimensionner()
        End If
    End Sub

    ''' <summary>
    ''' A second slot may be added only when the first slot's duration is not zero, its hour part is
    ''' not MaxHrsParJrs, and it ends by 23:50; e.g. 08:00 plus 4:00 ends at 12:00 and passes, but
    ''' 18:00 plus 6:00 ends at 24:00 and fails.
    ''' </summary>
    Private Function BiplageOk() As Boolean
        Dim DebutVac As TimeSpan
        Dim DurVac1 As TimeSpan
        Dim FinTimeSpan As New TimeSpan(0, 23, 50, 0) 'Minuit - 10 Minutes

        DebutVac = New TimeSpan(0, VacId.Debut(1).hr, VacId.Debut(1).mn, 0)
        DurVac1 = New TimeSpan(0, VacId.Duree(1).hr, VacId.Duree(1).mn, 0)

        If VacId.Duree(1).hr + VacId.Duree(1).mn = 0 Or DebutVac + DurVac1 > FinTimeSpan Or VacId.Duree(1).hr = MaxHrsParJrs Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Validation runs first; a blank name or a name Index_LstVac cannot find leaves the list, the
    ''' file and the other forms untouched.
    ''' </summary>
    Private Sub ValidVacId()
        ClsVac.Validation(VacId)

        If Not String.IsNullOrWhiteSpace(VacId.NomVac.Trim(" "c)) Then
            ClsVac.Id_Vac = ClsVac.Index_LstVac(VacId.NomVac)

            ' The edited VacId is stored before Enreg_FiVac saves the file, and the open forms are
            ' refreshed only after that; each form is refreshed only when it is not Nothing.
            If ClsVac.Id_Vac >= 0 Then
                ClsVac.lstVac(ClsVac.Id_Vac) = VacId
                ClsVac.Enreg_FiVac()
                If FormDgt IsNot Nothing Then FormDgt.Rafraichir_ChartHrs()
                If FormGnt IsNot Nothing Then
                    FormGnt.Montrer_Fiche(ClsGnt.Id_Gnt)
                    FormGnt.Rafraichir_ValGroupBil()
                End If
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_ComboVac()
                ' Both ContrôlZon calls run whether or not their forms are open, each over its own
                ' first-to-last column range.
                ClsAll.ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
                If FormAll IsNot Nothing Then FormAll.Rafraichir_AllBttnLLc(0, ColMaxAll, False) 'defix 24/01/2020
                ClsYll.ContrôlZon(ClsByc.PreColOtt, ClsByc.DerColOtt)
                If FormYll IsNot Nothing Then FormYll.Rafraichir_AllBttnLLc(0, ColMaxYll, False) 'defix 24/01/2020
            End If
        End If
    End Sub
    '#### 04/06/2017 ds part2 de tasK
    Sub Valider_HrDeNuit()
        ValidVacId()
        Afficher_Fin()
    End Sub
    ''' <summary>
    ''' Used by edits that change counters: after validation, only the ClsAll or ClsYll side chosen
    ''' by ModAll is refreshed, and only when its LiD maximum is above 0.
    ''' </summary>
    Private Sub Valider_Compteurs()
        ValidVacId()
        Afficher_Fin()
        'Set Shared
        If ModAll Then
            If LiDAllMax > 0 Then
                ' Shared counters are recomputed before the forms that display them are refreshed.
                If ClsAll.ModShared Then ClsAll.CptVisOtt_EstCptShared()
                If FormAll IsNot Nothing Then FormAll.Rafraichir_Compteurs()
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_HourPanels()
                If FormANT IsNot Nothing Then FormANT.AllRefresh()
                If FormATT IsNot Nothing Then FormATT.AllRefresh()
                If FormDAS IsNot Nothing Then FormDAS.Vaptitudes()
            End If
        Else
            If LiDYllMax > 0 Then
                If ClsYll.ModShared Then ClsYll.CptVisOtt_EstCptShared()
                If FormYll IsNot Nothing Then FormYll.Rafraichir_Compteurs()
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir_HourPanels()
                If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
                If FormYTT IsNot Nothing Then FormYTT.AllRefresh()
                If FormDYS IsNot Nothing Then FormDYS.Vaptitudes()
            End If
        End If
        ' FormDgt is refreshed on both branches.
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
    End Sub
    ''' <summary>
    ''' Each slot handler acts only for an entry already in the list and only for a value present in
    ''' the combo's items, which rejects free text.
    ''' </summary>
    Private Sub CombDebutHr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDebutHr1.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDebutHr1.Items.Contains(CombDebutHr1.Text) Then
                    'Heures premier créneau
                    VacId.Debut(1).hr = CombDebutHr1.Text
                    ValidVacId()
                    Afficher_Fin()
                End If
            End If
        End If
    End Sub
    Private Sub CombDebutHr2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDebutHr2.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDebutHr2.Items.Contains(CombDebutHr2.Text) Then
                    VacId.Debut(2).hr = CombDebutHr2.Text
                    ' When slot 2 starts in the hour given by Debut(1).hr + Duree(1).hr, its
                    ' minutes are set 5 past the summed minutes; e.g. 8:20 plus 3:30 gives hour 11
                    ' and 50 minutes, so slot 2 becomes 11:55. With 55 or more summed minutes
                    ' nothing changes.
                    If VacId.Debut(2).hr = VacId.Debut(1).hr + VacId.Duree(1).hr Then
                        If VacId.Debut(1).mn + VacId.Duree(1).mn < 55 Then
                            VacId.Debut(2).mn = VacId.Debut(1).mn + VacId.Duree(1).mn + 5
                            SaisieActive = False
                            CombDebutMn2.Text = VacId.Debut(2).mn
                            SaisieActive = True
                        End If 'seulement si la somme reste sous 55 minutes
                    End If
                    ' Slot 2 edits go through Valider_Compteurs, while slot 1 start edits only
                    ' validate and show the end.
                    Valider_Compteurs()
                End If
            End If
        End If
    End Sub
    Private Sub CombDebutMn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDebutMn1.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDebutMn1.Items.Contains(CombDebutMn1.Text) Then
                    VacId.Debut(1).mn = CombDebutMn1.Text
                    ValidVacId()
                    Afficher_Fin()
                End If
            End If
        End If
    End Sub
    Private Sub CombDebutMn2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDebutMn2.SelectedIndexChanged
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDebutMn2.Items.Contains(CombDebutMn2.Text) Then
                    VacId.Debut(2).mn = CombDebutMn2.Text
                    ' In that same hour, slot 2 minutes below those of Somme(Debut(1), Duree(1))
                    ' are raised to them.
                    If VacId.Debut(2).hr = VacId.Debut(1).hr + VacId.Duree(1).hr And
                        VacId.Debut(2).mn < Somme(VacId.Debut(1), VacId.Duree(1)).mn Then VacId.Debut(2).mn = Somme(VacId.Debut(1), VacId.Duree(1)).mn
                    Valider_Compteurs()
                End If
            End If
        End If
    End Sub

    Private Sub CombDureeHr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDureeHr1.SelectedIndexChanged
        ' The old hour is saved before any check so either rejection can restore it.
        Dim SvgMaxHrs As Integer = VacId.Duree(1).hr
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDureeHr1.Items.Contains(CombDureeHr1.Text) Then
                    With VacId
                        .Duree(1).hr = CombDureeHr1.Text
                        ' A duration over the limit is reverted and reported, and the combo is
                        ' reset with the handlers suppressed.
                        If DureeTooHight() Then
                            .Duree(1).hr = SvgMaxHrs
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_La_durée_dune_vac_Txt & MaxHrsParJrs & " : 00", "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeHr1.Text = SvgMaxHrs
                            SaisieActive = True
                        End If
                        ' A total of zero minutes is refused for an activated entry; e.g. 0 h with
                        ' 0 mn is reverted to the saved hour.
                        If .Duree(1).hr * 60 + .Duree(1).mn = 0 And .EstActivée() Then '### 06/05/20020
                            .Duree(1).hr = SvgMaxHrs
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_DuréeNulle_Txt, "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeHr1.Text = SvgMaxHrs
                            SaisieActive = True
                        End If
                    End With
                    ' Valider_Compteurs runs even after a revert, so the stored entry matches the
                    ' restored value.
                    Valider_Compteurs()
                End If
            End If
        End If
    End Sub
    Private Sub CombDureeMn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDureeMn1.SelectedIndexChanged
        ' Same checks as the hour handler, for the minutes of the first slot's duration.
        Dim SvgMaxMns As Integer = VacId.Duree(1).mn
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDureeMn1.Items.Contains(CombDureeMn1.Text) Then
                    With VacId
                        .Duree(1).mn = CombDureeMn1.Text
                        If DureeTooHight() Then
                            .Duree(1).mn = SvgMaxMns
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_La_durée_dune_vac_Txt & MaxHrsParJrs & " : 00", "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeMn1.Text = SvgMaxMns
                            SaisieActive = True
                        End If
                        If .Duree(1).hr * 60 + .Duree(1).mn = 0 And .EstActivée() Then '### 06/05/20020
                            .Duree(1).mn = SvgMaxMns
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_DuréeNulle_Txt, "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeMn1.Text = SvgMaxMns
                            SaisieActive = True
                        End If
                    End With
                    Valider_Compteurs()
                End If
            End If
        End If
    End Sub
    Private Sub BttnAjoutVac_Click(sender As Object, e As EventArgs) Handles BttnAjoutVac.Click
        Dim CapaOk As Boolean = False
        Dim Exist As Boolean
        ' Adding requires, in order, no solve in progress, no FormGnt test in progress, fewer than
        ' 101 entries and a name not already in the list; each refusal shows its own message.
        If Not SolEnCours() Then
            If FormGnt IsNot Nothing Then CapaOk = FormGnt.TestEnCours
            If Not CapaOk Then
                If ClsVac.lstVac.Count < 101 Then
                    Exist = ClsVac.ExisteDansLstVac(VacId)
                    If Not Exist Then
                        ClsVac.AjoutVac(VacId)
                        ' VacId is reloaded from the entry at ClsVac.Id_Vac as left by AjoutVac,
                        ' and IdVac is set to that index.
                        VacId = ClsVac.lstVac(ClsVac.Id_Vac)
                        VacId.IdVac = ClsVac.Id_Vac
                        ' Both dependency flags are set so ClsAll recomputes for the new entry.
                        ClsAll.AllDependMustbeCalled = True : ClsAll.ZonDependMustbeCalled = True
                        Rafraichir_Max()
                        ClsQta.Actu_FiQuo() : ClsQty.Actu_FiQuo() 'Mise à jour des doubles vac (aller/retour) sur la console de simulation après renommage [09/05/2018]
                        ACTU_OTHERFORMS()
                    Else
                        MonDial_Ok("", Cette_Tâche_Existe_Txt, "", Ico_Finger)
                    End If
                Else
                    MonDial_Ok(Action_Cancelled_Txt, Le_Maximum_de_vac_est_atteint_Txt, "", Ico_Finger)
                End If
            Else
                MonDial_Ok("", FormGNT_Analyse_Txt, "", Ico_Finger)
            End If
        Else
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub

    ''' <summary>
    ''' ComboBan_Chgt is cleared before the combo list is rebuilt; Rafraichir sets it again only
    ''' when the name is found.
    ''' </summary>
    Sub Rafraichir_Max()
        ComboBan_Chgt = False
        Init_ComboVac()
        Rafraichir(True)
    End Sub

    ''' <summary>
    ''' BttnMaVac serves as a measuring button: the widest entry name at 10 pt is found first, then
    ''' the font size that fits that name within LarBttnFormAll.
    ''' </summary>
    Private Sub IniTailleFont_BttnAllLLc()
        'quand on ajoute, renomme, attribue des hrs de début et de fin une plage ou une voie à une vac, la librairie ou les occurences tout ou rien ou les sous réservoirs peuvent modifier le texte du bttn ce qui impose à invoque refresh ainsi qu'ici, on cherche l'étiquette la plus longue qu'on attribue au bttnAllLLC et on modifie la taille de fonte
        OldTailleFontAllBttnLLc = TailleFontAllBttnLLc
        TailleFontAllBttnLLc = 4
        With BttnMaVac
            .AutoSize = True : .TextAlign = ContentAlignment.MiddleCenter : .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            Dim Sct As Integer = 0 : Dim Sct_Lar As Integer = 0
            .Font = New Font("century", 10, FontStyle.Regular)
            ' Index 0 is skipped; if no later name measures wider than 0, Sct stays 0 and entry 0
            ' is measured.
            For i = 1 To ClsVac.lstVac.Count - 1
                .Text = ClsVac.lstVac(i).NomVac
                If .PreferredSize.Width > Sct_Lar Then
                    Sct_Lar = .PreferredSize.Width : Sct = i
                End If
            Next
            'à ce stade on a cherché la plus grande chaine de texte du bouton on ajuste la taille de fonte par rapport à la taille maximum alloué, cad la largeur du form d'afficharge de AllLLc
            .Text = ClsVac.lstVac(Sct).NomVac
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .Size = New Size(BttnAllLLc_Lar, BttnAllLLc_Hau)
            ' Growing from 4 pt stops at the first size wider than the limit, and the step back
            ' keeps the largest size that fits; e.g. fitting at 9 but not at 10 leaves 9.
            While .PreferredSize.Width <= My.Settings.LarBttnFormAll
                TailleFontAllBttnLLc = TailleFontAllBttnLLc + 1
                .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            End While
            TailleFontAllBttnLLc = TailleFontAllBttnLLc - 1
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            ' A single letter gives the button height for one line at the chosen size, which
            ' InitHauForm then uses.
            .Text = "A"
            BttnAllLLc_Hau = .PreferredSize.Height
            InitHauForm()
        End With
    End Sub


End Class
