' Builds and refreshes the per-row controls and the distribution table shown on Form_PAR, always
' reading either ClsAll or ClsYll depending on ModAll, with row counts from LiDAllMax or
' LiDYllMax. Calcul_MaxLar_LblDgtAll sets LarMax_LblDgtAll, which Creer_GroupProlong and
' Creer_TitRepart then use to size and place the name column and the columns to its right.
' Creer_GroupProlong creates the label and button for one row, and Affiche_EtatPlanif restyles
' that pair from the row's ProlongPlanif flag and planned state. A button click toggles the flag,
' enforces a cap of 20 set flags through Nbr_Planif, and redraws. The night-hour combos write
' My.Settings and then call ACTU_HeureDeNuit, which refreshes the dependent objects and forms.
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Styles row Lin from two independent flags. Whether Dgt_EstPlanifié is true for lstDgt(Lin)
    ''' picks the label font and text color: regular and yellow, or italic and the form's ForeColor.
    ''' ProlongPlanif(Lin) picks the label background and the button look. For example, a planned
    ''' row with the flag set gets yellow regular text on DimGray, and its button gets
    ''' COMForm_Inclure_Txt in bold with Bttn_Paint3D.
    ''' </summary>
    Public Sub Affiche_EtatPlanif(Lin As Integer) 'FormDGT Sub Affiche_EtatPlanif
        ' LblDgtAll(Lin) and BttnAll_planif(Lin) must already exist (Creer_GroupProlong); setting
        ' properties on a Nothing element would throw.
        With LblDgtAll(Lin)
            If ModAll Then
                If ClsAll.Dgt_EstPlanifié(ClsDgt.lstDgt(Lin)) Then
                    'Cas où l'agt est planifié
                    .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
                    If ClsAll.ProlongPlanif(Lin) Then
                        ' The background follows only ProlongPlanif, not the planned state, so the
                        ' gray band marks every row whose flag is set.
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Color.Yellow
                Else
                    'Cas où l'agt n'est plus planifié
                    .Font = New Font("Book Antiqua", 10, FontStyle.Italic)
                    If ClsAll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    ' Rows that are not planned take the form's own ForeColor, so only planned
                    ' rows stand out in yellow.
                    .ForeColor = Me.ForeColor
                End If
            Else
                ' Same logic as the ModAll branch but reading ClsYll; a change to one branch has
                ' to be repeated in the other.
                If ClsYll.Dgt_EstPlanifié(ClsDgt.lstDgt(Lin)) Then
                    'Cas où l'agt est planifié
                    .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
                    If ClsYll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Color.Yellow
                Else
                    'Cas où l'agt n'est plus planifié
                    .Font = New Font("Book Antiqua", 10, FontStyle.Italic)
                    If ClsYll.ProlongPlanif(Lin) Then
                        .BackColor = Color.DimGray
                    Else
                        .BackColor = Me.BackColor
                    End If
                    .ForeColor = Me.ForeColor
                End If
            End If
        End With


        With BttnAll_planif(Lin)
            ' Both paint handlers are detached before exactly one is attached, so repeated calls
            ' never stack handlers; RemoveHandler on a delegate that is not attached does nothing.
            RemoveHandler .Paint, AddressOf Bttn_Paint3D
            RemoveHandler .Paint, AddressOf Bttn_PaintD3
            If ModAll Then
                If ClsAll.ProlongPlanif(Lin) Then
                    ' A set flag gives the bold 3D look with COMForm_Inclure_Txt; a cleared flag
                    ' gives the italic Bttn_PaintD3 look with COMForm_Retirer_Txt.
                    .Text = COMForm_Inclure_Txt
                    .Font = New Font("Book Antiqua", 9, FontStyle.Bold)
                    AddHandler .Paint, AddressOf Bttn_Paint3D
                Else
                    .Text = COMForm_Retirer_Txt
                    .Font = New Font("Book Antiqua", 9, FontStyle.Italic)
                    AddHandler .Paint, AddressOf Bttn_PaintD3
                End If
            Else
                If ClsYll.ProlongPlanif(Lin) Then
                    .Text = COMForm_Inclure_Txt
                    .Font = New Font("Book Antiqua", 9, FontStyle.Bold)
                    AddHandler .Paint, AddressOf Bttn_Paint3D
                Else
                    .Text = COMForm_Retirer_Txt
                    .Font = New Font("Book Antiqua", 9, FontStyle.Italic)
                    AddHandler .Paint, AddressOf Bttn_PaintD3
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Counts the indices from 0 to lstDgt.Count - 1 whose ProlongPlanif is True in the active
    ''' source; an empty list returns 0. The bound is lstDgt.Count, not LiDAllMax or LiDYllMax.
    ''' </summary>
    Private Function Nbr_Planif() As Integer
        Dim Nbr As Integer = 0
        If ModAll Then
            For m1 As Integer = 0 To ClsDgt.lstDgt.Count - 1 'LesAgent
                If ClsAll.ProlongPlanif(m1) Then Nbr += 1
            Next
        Else
            For m1 As Integer = 0 To ClsDgt.lstDgt.Count - 1 'LesAgent
                If ClsYll.ProlongPlanif(m1) Then Nbr += 1
            Next
        End If
        Return Nbr
    End Function

    ''' <summary>
    ''' Index_BttnAll maps the clicked button back to its row; -1 means no match, and the click is
    ''' then ignored.
    ''' </summary>
    Private Sub BttnAllPlanif_Clicked(sender As Object, e As System.EventArgs)
        Dim Lin As Integer = Index_BttnAll(sender)
        If Lin > -1 Then
            If ModAll Then
                ' The flag is toggled before counting, so the new state is included. With 20 flags
                ' already set, turning on a 21st makes Nbr_Planif return 21, which is more than
                ' 20; the dialog is shown and the flag is forced back to False, leaving 20.
                ' Clearing a flag can never trip the cap.
                ClsAll.ProlongPlanif(Lin) = Not ClsAll.ProlongPlanif(Lin)

                ' The limit 20 appears both in the test and in the dialog text, so the two must
                ' change together.
                If Nbr_Planif() > 20 Then
                    MonDial_Ok(Planification_Refusée_Txt, FormDGT_Max_Planif_Txt & " : " & "[ " & 20.ToString & " ]", "", Ico_Interdiction)
                    ClsAll.ProlongPlanif(Lin) = False
                End If

            Else
                ClsYll.ProlongPlanif(Lin) = Not ClsYll.ProlongPlanif(Lin)

                ' Same cap check applied to ClsYll.
                If Nbr_Planif() > 20 Then
                    MonDial_Ok(Planification_Refusée_Txt, FormDGT_Max_Planif_Txt & " : " & "[ " & 20.ToString & " ]", "", Ico_Interdiction)
                    ClsYll.ProlongPlanif(Lin) = False
                End If

            End If

            ' The row is redrawn only after any refusal has reset the flag, so a refused click
            ' leaves the display unchanged; Affiche_NbrSelect then refreshes the selection count.
            Affiche_EtatPlanif(Lin)
            Affiche_NbrSelect()

        End If
    End Sub

    ''' <summary>
    ''' Creates the name label and toggle button for row Lin, adds both to the form and wires the
    ''' click. The text, font and paint handler of the button are left for Affiche_EtatPlanif.
    ''' </summary>
    Sub Creer_GroupProlong(Lin As Integer)
        LblDgtAll(Lin) = New Label
        With LblDgtAll(Lin)
            .AutoSize = False
            ' Rows stack 25 px below LblPlanning, each LblLLC_Hau + 5 px apart. For example, with
            ' LblPlanning at Y=100, height 20 and LblLLC_Hau 20, row 0 sits at Y=145 and row 2 at
            ' 145 + 2*25 = 195.
            .Location = New Point(LblPlanning.Location.X, LblPlanning.Location.Y + LblPlanning.Size.Height + 25 + (Lin * (LblLLC_Hau + 5)))
            ' The width comes from LarMax_LblDgtAll, so Calcul_MaxLar_LblDgtAll should run before
            ' this method for names to fit.
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
            .Name = "LblDgtAll" & Lin
            .TextAlign = ContentAlignment.MiddleLeft
            ' The first and last name are joined with two spaces, the same format
            ' Calcul_MaxLar_LblDgtAll measures.
            .Text = ClsDgt.lstDgt(Lin).PrenomDgt & "  " & ClsDgt.lstDgt(Lin).NomDgt
            .Visible = True
        End With
        Me.Controls.Add(LblDgtAll(Lin))

        BttnAll_planif(Lin) = New Button
        With BttnAll_planif(Lin)
            .AutoSize = False
            ' The button is aligned on BttnProlongOk's column and raised 2 px so that its fixed 25
            ' px height sits around the label row.
            .Location = New Point(BttnProlongOk.Location.X, LblDgtAll(Lin).Location.Y - 2)
            .Size = New Size(Lar_BttnAll, 25)
            .Name = "BttnAll" & Lin
            ' The generated name is also kept in BttnAll_Name, at the same row index as the
            ' control.
            BttnAll_Name(Lin) = .Name

            .Visible = True
        End With
        Me.Controls.Add(BttnAll_planif(Lin))
        BullAide.SetToolTip(BttnAll_planif(Lin), FormPAR_Cliquer_pour_Changer_Txt)
        AddHandler BttnAll_planif(Lin).Click, AddressOf BttnAllPlanif_Clicked
        Set_BttnSys(BttnAll_planif(Lin), Color.Gainsboro)
    End Sub

    ''' <summary>
    ''' Runs after any night-hour setting changes. ClsVac.MAJ_FiVac runs first, then
    ''' FormVac.Valider_HrDeNuit if that form exists, then the counters of FormAll or FormYll,
    ''' chosen by ModAll. Counters are refreshed only when the matching max is above 0.
    ''' </summary>
    Private Sub ACTU_HeureDeNuit()
        ClsVac.MAJ_FiVac()

        If FormVac IsNot Nothing Then FormVac.Valider_HrDeNuit()
        If ModAll Then
            If LiDAllMax > 0 Then FormAll.Rafraichir_Compteurs()
        Else
            If LiDYllMax > 0 Then FormYll.Rafraichir_Compteurs()
        End If
    End Sub

    ''' <summary>
    ''' All four night-hour handlers follow one pattern: they act only while SaisieActive is set,
    ''' and only when the combo text is one of its items, so typed text not in the list is ignored
    ''' and never reaches CInt.
    ''' </summary>
    Private Sub ComboDebHrNuit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDebHrNuit.SelectedIndexChanged
        If SaisieActive Then
            If ComboDebHrNuit.Items.Contains(ComboDebHrNuit.Text) Then

                ' The hour is stored in the settings first; the dependent displays are refreshed
                ' afterwards through ACTU_HeureDeNuit.
                My.Settings.DebDeNuitHr = CInt(ComboDebHrNuit.Text)
                ACTU_HeureDeNuit()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the start minute of the night period.
    ''' </summary>
    Private Sub ComboDebMnNuit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDebMnNuit.SelectedIndexChanged
        If SaisieActive Then
            If ComboDebMnNuit.Items.Contains(ComboDebMnNuit.Text) Then

                My.Settings.DebDeNuitMn = CInt(ComboDebMnNuit.Text)
                ACTU_HeureDeNuit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the end hour.
    ''' </summary>
    Private Sub ComboFinHrNuit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboFinHrNuit.SelectedIndexChanged
        If SaisieActive Then
            If ComboFinHrNuit.Items.Contains(ComboFinHrNuit.Text) Then

                My.Settings.FinDeNuitHr = CInt(ComboFinHrNuit.Text)
                ACTU_HeureDeNuit()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the end minute.
    ''' </summary>
    Private Sub ComboFinMnNuit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboFinMnNuit.SelectedIndexChanged
        If SaisieActive Then
            If ComboFinMnNuit.Items.Contains(ComboFinMnNuit.Text) Then

                My.Settings.FinDeNuitMn = CInt(ComboFinMnNuit.Text)
                ACTU_HeureDeNuit()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Reapplies ColorPoints(L) with black text to each column title, only while TSMI_Répartion is
    ''' checked, which is the same condition under which Creer_TitRepart creates them.
    ''' </summary>
    Public Sub Colorer_TitRepart() 'FormDGT
        If Form_AIN.TSMI_Répartion.Checked Then
            ' RangDerAct is the last index, inclusive; a value of -1 makes the loop empty.
            For L As Integer = 0 To ClsVac.RangDerAct 'ps Set_Graphique
                With TitRepDeTask(L)
                    .BackColor = ColorPoints(L)
                    .ForeColor = Color.Black
                End With
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same recoloring for the legend labels under the charts, gated by TSMI_Partage as in
    ''' Creer_LegPartage.
    ''' </summary>
    Public Sub Colorer_LegPartage()
        If Form_AIN.TSMI_Partage.Checked Then
            For L As Integer = 0 To ClsVac.RangDerAct 'ps Set_Graphique
                With LegPartTask(L)
                    .BackColor = ColorPoints(L)
                    .ForeColor = Color.Black
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates one legend label under each ChartTask(L). X is the chart's X plus a quarter of the
    ''' spare width, using integer division. For example, a chart at X=0 that is 400 wide, with
    ''' Lar_TitVac 80, gives (400-80)\4 = 80. Y is 10 px below the chart's bottom edge.
    ''' </summary>
    Public Sub Creer_LegPartage()
        If Form_AIN.TSMI_Partage.Checked Then
            For L As Integer = 0 To ClsVac.RangDerAct
                LegPartTask(L) = New Label
                With LegPartTask(L)
                    .AutoSize = False
                    ' The width is fixed, so long names are cut with an ellipsis instead of
                    ' widening the label.
                    .AutoEllipsis = True
                    .Location = New Point(ChartTask(L).Location.X + (((ChartTask(L).Size.Width) - Lar_TitVac) \ 4), ChartTask(L).Location.Y + ChartTask(L).Size.Height + 10)
                    .Size = New Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "LegPartTask_" & L
                    .TextAlign = ContentAlignment.MiddleCenter
                    ' IdAptDansLstVac maps the display index L to a position in lstVac; titles and
                    ' legends use the same mapping, so they show the same names.
                    .Text = ClsVac.lstVac(ClsVac.IdAptDansLstVac(L)).NomVac
                    .Font = New Font("Century", 10, FontStyle.Regular)
                    .BackColor = ColorPoints(L)
                    .ForeColor = Color.Black

                End With
                Me.Controls.Add(LegPartTask(L))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lays out the header row on BttnCan's Y: one title per index from 0 to RangDerAct, then
    ''' Lbl_Const01_12pt, TitrCptTot, TitrMaxHeb and TitrConsec, each placed after the previous
    ''' visible one. Titles step by Lar_TitVac + 2; with Lar_TitVac 80, title 3 starts 246 px past
    ''' the first.
    ''' </summary>
    Public Sub Creer_TitRepart() 'FormDGT
        If Form_AIN.TSMI_Répartion.Checked Then
            For Lin As Integer = 0 To ClsVac.RangDerAct
                TitRepDeTask(Lin) = New Label
                With TitRepDeTask(Lin)
                    .AutoSize = False
                    .AutoEllipsis = True
                    .Location = New Point(BttnCan.Location.X + LarMax_LblDgtAll + Ecart_CptTot + ((Lar_TitVac + 2) * Lin), BttnCan.Location.Y)
                    .Size = New Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "TitRepart_" & Lin
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Text = ClsVac.lstVac(ClsVac.IdAptDansLstVac(Lin)).NomVac
                    .Font = New Font("Century", 10, FontStyle.Regular)
                    .BackColor = ColorPoints(Lin)
                    .ForeColor = Color.Black

                End With
                Me.Controls.Add(TitRepDeTask(Lin))
            Next
        End If

        With Lbl_Const01_12pt
            .AutoSize = False
            ' The last title's X is used only when titles were created; the RangDerAct > -1 check
            ' keeps TitRepDeTask from being indexed at -1.
            If Form_AIN.TSMI_Répartion.Checked And ClsVac.RangDerAct > -1 Then
                .Location = New Point(TitRepDeTask(ClsVac.RangDerAct).Location.X + Lar_TitVac + Ecart_CptTot, BttnCan.Location.Y)
            Else
                ' Without titles, this label sits 20 px to the right of the name column.
                .Location = New Point(BttnCan.Location.X + LarMax_LblDgtAll + 20, BttnCan.Location.Y)
            End If
            .Size = New Size(Lar_TitVac, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Répartion.Checked
        End With

        With TitrCptTot 'Titre_CptTotAtt
            .AutoSize = False
            ' It is moved only when répartition is shown; otherwise it keeps its old location but
            ' is hidden by the Visible line below.
            If Form_AIN.TSMI_Répartion.Checked = True Then .Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + Ecart_CptTot, BttnCan.Location.Y)  '16 : ecart entre - 16 entre - 16 Dec - 16 Aut
            .Size = New Size(Lar_CptTot, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Répartion.Checked
        End With

        With TitrMaxHeb 'Titre_CptTotAtt
            .AutoSize = False
            If Form_AIN.TSMI_Répartion.Checked Then
                ' It follows TitrCptTot when répartition is shown, and otherwise takes over
                ' Lbl_Const01_12pt's X slot.
                .Location = New Point(TitrCptTot.Location.X + TitrCptTot.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y) '16 : ecart entre - 16 entre - 16 Dec - 16 Aut
            Else
                .Location = New Point(Lbl_Const01_12pt.Location.X, BttnCan.Location.Y)
            End If
            .Size = New Size(Lar_MaxHeb, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", 12, FontStyle.Regular)
            ' Its visibility follows TSMI_MaxAtteint alone, independent of the répartition menu.
            .Visible = Form_AIN.TSMI_MaxAtteint.Checked
        End With

        ' TitrConsec takes the first free slot to the right. It goes after TitrMaxHeb whenever
        ' TSMI_MaxAtteint is checked; otherwise it goes after TitrCptTot when répartition is
        ' shown, or at Lbl_Const01_12pt's X when it is not.
        With TitrConsec 'Titre_CptTotAtt
            .AutoSize = False
            If Form_AIN.TSMI_Répartion.Checked Then
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    .Location = New Point(TitrMaxHeb.Location.X + TitrMaxHeb.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y) '16 : ecart entre - 16 entre - 16 Dec - 16 Aut
                Else
                    .Location = New Point(TitrCptTot.Location.X + TitrCptTot.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y)
                End If
            Else
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    .Location = New Point(TitrMaxHeb.Location.X + TitrMaxHeb.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y) '16 : ecart entre - 16 entre - 16 Dec - 16 Aut
                Else
                    .Location = New Point(Lbl_Const01_12pt.Location.X, BttnCan.Location.Y)
                End If
            End If
            ' It uses the same width as TitrMaxHeb, Lar_MaxHeb.
            .Size = New Size(Lar_MaxHeb, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Consec.Checked
        End With
    End Sub

    ''' <summary>
    ''' Sets LarMax_LblDgtAll to the widest displayed name, but never below BttnCan's width. Each
    ''' name, reached through IdDgt_Lin, is put in a hidden AutoSize label, and that label's
    ''' measured width is compared to the running maximum.
    ''' </summary>
    Sub Calcul_MaxLar_LblDgtAll()
        LarMax_LblDgtAll = BttnCan.Size.Width

        Dim LblMesur As New Label
        With LblMesur
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleLeft
            ' The measure uses the regular style of the row labels; the italic style that
            ' Affiche_EtatPlanif gives to unplanned rows is not measured.
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(LblMesur)
        If ModAll Then
            For m2 As Integer = 0 To LiDAllMax - 1
                ' The string is built exactly as Creer_GroupProlong displays it, two spaces
                ' included, so the measured width matches what is shown.
                LblMesur.Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(m2)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsAll.IdDgt_Lin(m2)).NomDgt
                If LblMesur.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = LblMesur.Size.Width
            Next
        Else
            For m2 As Integer = 0 To LiDYllMax - 1
                LblMesur.Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(m2)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsYll.IdDgt_Lin(m2)).NomDgt
                If LblMesur.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = LblMesur.Size.Width
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills the per-row max label with Cpt_MaxHeb converted by MnsEnString. Synthèse_surZon picks
    ''' the column range: PremKoall/DernKoall (or PremKoyll/DernKoyll) for the zone, else
    ''' PreColOtt/DerColOtt of ClsBlp or ClsByc.
    ''' </summary>
    Public Sub Rafraichir_GroupMaxHeb() 'FormDGT
        If Form_AIN.TSMI_MaxAtteint.Checked Then
            If Synthèse_surZon Then
                If ModAll Then
                    For Lin As Integer = 0 To LiDAllMax - 1

                        LblMaxHeb(Lin).Text = MnsEnString(ClsAll.Cpt_MaxHeb(Lin, PremKoall, DernKoall))

                    Next
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1

                        LblMaxHeb(Lin).Text = MnsEnString(ClsYll.Cpt_MaxHeb(Lin, PremKoyll, DernKoyll))

                    Next
                End If
            Else
                If ModAll Then
                    For Lin As Integer = 0 To LiDAllMax - 1

                        LblMaxHeb(Lin).Text = MnsEnString(ClsAll.Cpt_MaxHeb(Lin, ClsBlp.PreColOtt, ClsBlp.DerColOtt))

                    Next
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1

                        LblMaxHeb(Lin).Text = MnsEnString(ClsYll.Cpt_MaxHeb(Lin, ClsByc.PreColOtt, ClsByc.DerColOtt))

                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the per-row consecutive label through MnsEnString, using MaxMnsConsec_SurZon or
    ''' MaxMnsConsec_SurCyc depending on Synthèse_surZon.
    ''' </summary>
    Public Sub Rafraichir_GroupConsec() 'FormDGT
        If Form_AIN.TSMI_Consec.Checked Then
            If Synthèse_surZon Then
                If ModAll Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblConsec(Lin).Text = MnsEnString(ClsAll.MaxMnsConsec_SurZon(Lin))
                    Next
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblConsec(Lin).Text = MnsEnString(ClsYll.MaxMnsConsec_SurZon(Lin))
                    Next
                End If
            Else
                If ModAll Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblConsec(Lin).Text = MnsEnString(ClsAll.MaxMnsConsec_SurCyc(Lin))
                    Next
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblConsec(Lin).Text = MnsEnString(ClsYll.MaxMnsConsec_SurCyc(Lin))
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills a grid whose rows are the indices 0 to RangDerAct and whose columns are the source
    ''' rows. Zero cells are blank; row sums go to LblVacTot(Lig) and column sums to LblTotRep(Col).
    ''' For example, cells [1,0,2] and [0,0,3] give row totals 3 and 3, column totals 1, 0 and 5,
    ''' and a grand total of 6.
    ''' </summary>
    Private Sub Rafraichir_GroupRepart() 'FormDGT
        If Form_AIN.TSMI_Répartion.Checked Then
            Dim NbrRep As Integer
            Dim NbrRepLig As Integer

            ' The array holds indices 0 to 20, so it supports at most 21 columns.
            Dim NbrTotalRep(20) As Integer
            Dim NbrTotalTaskRep As Integer = 0
            If ModAll Then
                For Col As Integer = 0 To LiDAllMax - 1 '6 colonnes
                    NbrTotalRep(Col) = 0
                Next
                For Lig As Integer = 0 To ClsVac.RangDerAct '3 Lignes
                    NbrRepLig = 0
                    For Col As Integer = 0 To LiDAllMax - 1 '6 colonnes
                        With LblRepDeTask(Lig, Col)
                            If Synthèse_surZon Then
                                ' The ModAll branch counts with Bilan_SurZon or Bilan_SurCyc; the
                                ' other branch uses VAttrib_SurZon or VAttrib_SurCyc.
                                NbrRep = ClsAll.Bilan_SurZon(Col, ClsVac.IdAptDansLstVac(Lig))
                            Else
                                NbrRep = ClsAll.Bilan_SurCyc(Col, ClsVac.IdAptDansLstVac(Lig))
                            End If
                            ' Zero cells and zero row totals are left blank, but column totals
                            ' below are always written, so a column with no entries shows "0".
                            If NbrRep = 0 Then
                                LblRepDeTask(Lig, Col).Text = ""
                            Else
                                LblRepDeTask(Lig, Col).Text = NbrRep.ToString
                            End If
                        End With
                        NbrRepLig = NbrRepLig + NbrRep
                        NbrTotalRep(Col) = NbrTotalRep(Col) + NbrRep
                    Next
                    If NbrRepLig = 0 Then
                        LblVacTot(Lig).Text = ""
                    Else
                        LblVacTot(Lig).Text = NbrRepLig.ToString
                    End If
                Next

                For Col As Integer = 0 To LiDAllMax - 1
                    If Synthèse_surZon Then
                        ' The per-column time label shows minutes through MnsEnString:
                        ' EcarDeCpt_SurZon in zone mode, Cpt_AttOtt otherwise.
                        LblCptTot(Col).Text = MnsEnString(ClsAll.EcarDeCpt_SurZon(Col))
                    Else
                        LblCptTot(Col).Text = MnsEnString(ClsAll.Cpt_AttOtt(Col))
                    End If

                Next


                '********************************
                '**** dernière ligne tableau ****
                '**************************
                For Col As Integer = 0 To LiDAllMax - 1
                    ' The grand count is built from the column totals, so it equals the sum of
                    ' every cell.
                    LblTotRep(Col).Text = NbrTotalRep(Col).ToString
                    NbrTotalTaskRep = NbrTotalTaskRep + NbrTotalRep(Col)
                Next
                If Synthèse_surZon Then
                    ' Slot RangDerAct + 2 holds the overall minutes and slot RangDerAct + 1 the
                    ' grand count, so LblVacTot needs at least RangDerAct + 3 elements.
                    LblVacTot(ClsVac.RangDerAct + 2).Text = MnsEnString(ClsAll.EcarTotDeCpt_SurZon)
                Else
                    LblVacTot(ClsVac.RangDerAct + 2).Text = MnsEnString(ClsAll.CptTot_AttOtt)
                End If
            Else
                For Col As Integer = 0 To LiDYllMax - 1 '6 colonnes
                    NbrTotalRep(Col) = 0
                Next
                '**********************************
                '**** Compteur colonnes répartition ****
                '********************************
                For Lig As Integer = 0 To ClsVac.RangDerAct '3 Lignes
                    NbrRepLig = 0
                    For Col As Integer = 0 To LiDYllMax - 1 '6 colonnes
                        With LblRepDeTask(Lig, Col)
                            If Synthèse_surZon Then
                                ' Mirrors the ModAll branch, with VAttrib_* in place of Bilan_*.
                                NbrRep = ClsYll.VAttrib_SurZon(Col, ClsVac.IdAptDansLstVac(Lig))
                            Else
                                NbrRep = ClsYll.VAttrib_SurCyc(Col, ClsVac.IdAptDansLstVac(Lig))
                            End If

                            If NbrRep = 0 Then
                                LblRepDeTask(Lig, Col).Text = ""
                            Else
                                LblRepDeTask(Lig, Col).Text = NbrRep.ToString
                            End If
                        End With
                        NbrRepLig = NbrRepLig + NbrRep
                        NbrTotalRep(Col) = NbrTotalRep(Col) + NbrRep
                    Next
                    If NbrRepLig = 0 Then
                        LblVacTot(Lig).Text = ""
                    Else
                        LblVacTot(Lig).Text = NbrRepLig.ToString
                    End If
                Next

                For Col As Integer = 0 To LiDYllMax - 1
                    If Synthèse_surZon Then
                        ' Same per-column minutes as the ModAll branch, read from ClsYll.
                        LblCptTot(Col).Text = MnsEnString(ClsYll.EcarDeCpt_SurZon(Col))
                    Else
                        LblCptTot(Col).Text = MnsEnString(ClsYll.Cpt_AttOtt(Col))
                    End If
                Next


                For Col As Integer = 0 To LiDYllMax - 1
                    LblTotRep(Col).Text = NbrTotalRep(Col).ToString
                    NbrTotalTaskRep = NbrTotalTaskRep + NbrTotalRep(Col)
                Next
                If Synthèse_surZon Then
                    LblVacTot(ClsVac.RangDerAct + 2).Text = MnsEnString(ClsYll.EcarTotDeCpt_SurZon)
                Else
                    ' Overall minutes for the ClsYll side, written to the same RangDerAct + 2
                    ' slot.
                    LblVacTot(ClsVac.RangDerAct + 2).Text = MnsEnString(ClsYll.CptTot_AttOtt)
                End If
            End If

            ' The grand count is left blank when it is zero.
            If NbrTotalTaskRep > 0 Then
                LblVacTot(ClsVac.RangDerAct + 1).Text = NbrTotalTaskRep.ToString
            Else
                LblVacTot(ClsVac.RangDerAct + 1).Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stripes the table by swapping the form's colors on even rows (0, 2, 4…); odd rows are not
    ''' touched and keep their current colors. Under ModAll, the max and consecutive stripes are
    ''' applied only when TSMI_Répartion is also checked, while in the other branch each menu is
    ''' tested on its own.
    ''' </summary>
    Private Sub Colorer_AllLinRepart()
        If ModAll Then
            If Form_AIN.TSMI_Répartion.Checked Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblDgtAll(Lin)
                            ' This overwrites the colors Affiche_EtatPlanif set on LblDgtAll; on
                            ' even rows, whichever of the two runs last decides the look.
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With

                        ' Every cell of the row's column in the grid gets the same inverted
                        ' colors, for indices 0 to RangDerAct.
                        For Lig As Integer = 0 To ClsVac.RangDerAct
                            With LblRepDeTask(Lig, Lin)
                                .BackColor = Me.ForeColor
                                .ForeColor = Me.BackColor
                            End With
                        Next

                        With LblTotRep(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With

                        With LblCptTot(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With
                    End If
                Next
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If Lin Mod 2 = 0 Then
                            With LblMaxHeb(Lin)
                                .BackColor = Me.ForeColor
                                .ForeColor = Me.BackColor
                            End With
                        End If
                    Next
                End If
                If Form_AIN.TSMI_Consec.Checked Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        If Lin Mod 2 = 0 Then
                            With LblConsec(Lin)
                                .BackColor = Me.ForeColor
                                .ForeColor = Me.BackColor
                            End With
                        End If
                    Next
                End If
            End If
        Else

            If Form_AIN.TSMI_Répartion.Checked Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        ' Same inversion of the name label as in the ModAll branch.
                        With LblDgtAll(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With

                        For Lig As Integer = 0 To ClsVac.RangDerAct
                            With LblRepDeTask(Lig, Lin)
                                .BackColor = Me.ForeColor
                                .ForeColor = Me.BackColor
                            End With
                        Next

                        With LblTotRep(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With

                        With LblCptTot(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With
                    End If
                Next
            End If

            ' Here the max stripes depend only on TSMI_MaxAtteint.
            If Form_AIN.TSMI_MaxAtteint.Checked Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblMaxHeb(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With
                    End If
                Next
            End If

            ' Here the consecutive stripes depend only on TSMI_Consec.
            If Form_AIN.TSMI_Consec.Checked Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblConsec(Lin)
                            .BackColor = Me.ForeColor
                            .ForeColor = Me.BackColor
                        End With
                    End If
                Next
            End If
        End If
    End Sub

End Class
