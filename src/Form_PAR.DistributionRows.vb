' Builds, row by row, the labels and radio buttons of a summary grid on Form_PAR, then sizes the
' area they take up. Creer_GroupRepart calls Creer_LinRepart once per row and then Creer_TotRepart
' for the totals row. Each cell takes its X from a title label that already exists and its Y from
' the row's name label. Dim_GroupRepart then reads the finished controls to set Hau and Lar. Which
' columns exist depends on the TSMI_Répartion, TSMI_MaxAtteint, TSMI_Consec and TSMI_Division menu
' checks on Form_AIN. ModAll picks whether the row count is LiDAllMax or LiDYllMax.
' Creer_LinMaxMin lays out a separate two-column grid under TitrMaxTol.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form


    '                               Répartition Global -> RadioBtn

    '                               Répartition Global -> Lbl Nom et Prénom

    '                               Répartition Global -> Totaux

    '                               Répartition Global -> Vacations

    Dim LblVacTot() As Label

    '                               Répartition Global -> Total_de_Task

    Dim LblMaxHeb() As Label

    '                               Répartition Global -> Consec

    Dim LblConsec() As Label

    '                               Répartition Global -> Titres repartition

    Dim TitRepDeTask() As Label
    ''' <summary>
    ''' Indexed (task column, row). Creer_LinRepart fills one cell per task column, for indices 0 to
    ''' ClsVac.RangDerAct.
    ''' </summary>
    Dim LblRepDeTask(,) As Label
    ''' <summary>
    ''' Per-row cell under Lbl_Const01_12pt. In the totals row, LblVacTot(ClsVac.RangDerAct + 1)
    ''' sits in the same column.
    ''' </summary>
    Dim LblTotRep() As Label
    ''' <summary>
    ''' Per-row cell under TitrCptTot. In the totals row, LblVacTot(ClsVac.RangDerAct + 2) sits in
    ''' the same column.
    ''' </summary>
    Dim LblCptTot() As Label

    '                               Répartition Global -> Titres Level_0

    Dim LblMaxTol() As Label
    ''' <summary>
    ''' Filled only by Creer_LinMaxMin, together with LblMaxTol, one label per row.
    ''' </summary>
    Dim LblMinReq() As Label

    '                               Répartition Global -> Constantes

    Dim Ecart_CptTot As Integer
    ''' <summary>
    ''' Dim_GroupRepart counts Ecart_CptTot twice when it adds the row-total and count columns to
    ''' the width. Cells in the count column are drawn Lar_CptTot - 2 wide.
    ''' </summary>
    Dim Lar_CptTot As Integer

    Dim Ecart_TitrMaxHeb As Integer
    ''' <summary>
    ''' Shared width for both the TitrMaxHeb and TitrConsec columns. Cells are drawn 2 px narrower
    ''' and shifted 1 px right, so they stay inside their title.
    ''' </summary>
    Dim Lar_MaxHeb As Integer

    ''' <summary>
    ''' Gap between the bottom of BttnCan and the first row. Creer_TotRepart adds it a second time
    ''' above the totals row.
    ''' </summary>
    Dim EcarTitRepart As Integer

    ''' <summary>
    ''' Vertical gap between rows, so each row starts LblLLC_Hau + Inter_LblDgt below the one above
    ''' it.
    ''' </summary>
    Dim Inter_LblDgt As Integer
    ''' <summary>
    ''' Bottom padding that Dim_GroupRepart adds under the last visible element when it computes
    ''' Hau.
    ''' </summary>
    Dim Marge_Fond As Integer

    '                               FIN

    Sub Creer_TotRepart()
        ' Row count for the current mode. It must match the count Creer_GroupRepart used, or the
        ' totals row will not sit right under the last row.
        Dim NbLin As Integer
        If ModAll Then
            NbLin = LiDAllMax
        Else
            NbLin = LiDYllMax
        End If

        '  LblTotal

        LblTotal = New Label

        With LblTotal
            .AutoSize = False
            ' Placed one row pitch past the last row, plus one more EcarTitRepart. Example:
            ' BttnCan bottom 100, EcarTitRepart 10, LblLLC_Hau 20, Inter_LblDgt 2, NbLin 3. The
            ' rows sit at Y 110, 132 and 154. The total sits at 100 + 20 + 3 × 22 = 186, which
            ' leaves 12 px below the last row, which ends at 174.
            .Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 2 * EcarTitRepart + NbLin * (LblLLC_Hau + Inter_LblDgt))
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
            .Name = "LblTot"
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
            ' LblTotal is created even when TSMI_Répartion is unchecked, and only hidden.
            ' Dim_GroupRepart reads its position when only TSMI_Division is checked, so it must
            ' exist in that case too.
            .Visible = Form_AIN.TSMI_Répartion.Checked
            .Text = COMForm_Total_Txt
            .BackColor = Color.Gray
            .ForeColor = Color.Yellow
        End With

        Controls.Add(LblTotal)

        '  LblVacTot

        If Form_AIN.TSMI_Répartion.Checked Then

            ' One total per task column, aligned on TitRepDeTask. LblVacTot must already hold at
            ' least ClsVac.RangDerAct + 3 slots, because two more cells follow this loop.
            For iVac As Integer = 0 To ClsVac.RangDerAct
                LblVacTot(iVac) = New Label

                With LblVacTot(iVac)
                    .AutoSize = False
                    .Location = New Point(TitRepDeTask(iVac).Location.X, LblTotal.Location.Y)
                    .Size = New Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "LblTot" & iVac
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("Courier New", 12, FontStyle.Bold)
                    .Visible = True
                    .BackColor = Color.Gray
                    .ForeColor = Color.Yellow
                End With

                Controls.Add(LblVacTot(iVac))
            Next

            ' Slot RangDerAct + 1 is the total for the Lbl_Const01_12pt column. It uses the same X
            ' offset and width as the LblTotRep row cells.
            LblVacTot(ClsVac.RangDerAct + 1) = New Label

            With LblVacTot(ClsVac.RangDerAct + 1)
                .AutoSize = False
                .Location = New Point(Lbl_Const01_12pt.Location.X + 1, LblTotal.Location.Y)
                .Size = New Size(Lar_TitVac, LblLLC_Hau)
                .Name = "LblTot" & ClsVac.RangDerAct + 1
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                .BackColor = Color.Gray
                .ForeColor = Color.Yellow
            End With

            Controls.Add(LblVacTot(ClsVac.RangDerAct + 1))

            ' Slot RangDerAct + 2 is the total for the TitrCptTot column. It matches LblCptTot: 1
            ' px right of the title, Lar_CptTot - 2 wide.
            LblVacTot(ClsVac.RangDerAct + 2) = New Label

            With LblVacTot(ClsVac.RangDerAct + 2)
                .AutoSize = False
                .Location = New Point(TitrCptTot.Location.X + 1, LblTotal.Location.Y)
                .Size = New Size(Lar_CptTot - 2, LblLLC_Hau)
                .Name = "LblTot" & ClsVac.RangDerAct + 2
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                .BackColor = Color.Gray
                .ForeColor = Color.Yellow
            End With

            Controls.Add(LblVacTot(ClsVac.RangDerAct + 2))

        End If

    End Sub


    '                                PROCEDURE


    Private Function Index_RadAll(ByRef Sender As Object) As Integer

        ' Maps a radio button back to its row by a linear search of RadAll_Name. Creer_LinRepart
        ' filled that list, and the search bound follows the same ModAll choice as the row count.
        If ModAll Then
            For i As Integer = 0 To LiDAllMax - 1
                ' Sender.name is resolved at run time, because Sender is typed Object.
                If RadAll_Name(i) = Sender.name Then
                    Return i
                End If
            Next
        Else
            For i As Integer = 0 To LiDYllMax - 1
                If RadAll_Name(i) = Sender.name Then
                    Return i
                End If
            Next
        End If

        ' -1 means no row name matched. The caller then leaves the charts as they are.
        Return -1

    End Function


    Private Sub RadDgtAll_Checked(sender As Object, e As EventArgs)

        ' CheckedChanged fires for the button that loses the check as well as the one that gains
        ' it. Testing sender.checked keeps only the newly selected row, so the refresh runs once
        ' per change.
        If SaisieActive And sender.checked And Form_AIN.TSMI_Division.Checked Then
            LinBilanCours = Index_RadAll(sender)
            ' LinBilanCours takes the row index, or -1, but Rafraichir_BilanCharts runs only for a
            ' real row.
            If LinBilanCours > -1 Then Rafraichir_BilanCharts()
        End If

    End Sub


    '                    PROCEDURE


    Sub Creer_LinRepart(Lin As Integer)


        If Form_AIN.TSMI_Division.Checked Then

            '   Creer_LinRepart > RadDgtAll


            RadDgtAll(Lin) = New RadioButton

            With RadDgtAll(Lin)
                ' Same Y formula as the row's name label, but the button is shifted MargeRad to
                ' the left, so it sits just before the name.
                .Location = New Point(BttnCan.Location.X - MargeRad, BttnCan.Location.Y + BttnCan.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt))
                .Size = New Size(MargeRad, LblLLC_Hau)

                .Name = "RadDgtAll" & Lin
                ' The name is recorded here so that Index_RadAll can later turn a sender back into
                ' its row number.
                RadAll_Name(Lin) = .Name
                .Visible = True
                ' Row 0 is checked before the handler is attached below, so building the rows does
                ' not trigger a chart refresh.
                If Lin = 0 Then .Checked = True
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor

            End With

            AddHandler RadDgtAll(Lin).CheckedChanged, AddressOf RadDgtAll_Checked

            ' Every row button is added straight to the form's Controls. WinForms treats radio
            ' buttons in one container as a single group, so only one row can be checked at a
            ' time.
            Controls.Add(RadDgtAll(Lin))

        End If


        ' The name label is needed by every column type, because each later cell copies its Y from
        ' LblDgtAll(Lin).Location.Y. This condition is true whenever any of the later blocks can
        ' run.
        If Form_AIN.TSMI_Répartion.Checked Or
            Form_AIN.TSMI_MaxAtteint.Checked Or
            Form_AIN.TSMI_Consec.Checked Or
            Form_AIN.TSMI_Division.Checked Then

            LblDgtAll(Lin) = New Label

            With LblDgtAll(Lin)
                .AutoSize = False
                .Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt))
                .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
                .Name = "LblDgtAll" & Lin
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
                .Visible = True
                ' Even rows swap the form's fore and back colours, giving striped rows. Odd rows
                ' keep the label defaults.
                If Lin Mod 2 = 0 Then
                    .BackColor = Me.ForeColor
                    .ForeColor = Me.BackColor
                Else
                End If
            End With

            Controls.Add(LblDgtAll(Lin))

        End If

        '  LblRepDeTask
        '                                        '  TitRepDeTask
        If Form_AIN.TSMI_Répartion.Checked Then
            For IdVac As Integer = 0 To ClsVac.RangDerAct

                LblRepDeTask(IdVac, Lin) = New Label

                With LblRepDeTask(IdVac, Lin)
                    .AutoSize = False
                    ' The Y comes from the row's name label, which was created above because
                    ' TSMI_Répartion is part of that earlier condition.
                    .Location = New Point(TitRepDeTask(IdVac).Location.X, LblDgtAll(Lin).Location.Y)
                    .Size = New Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "LblVac_" & IdVac & "_" & Lin
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("Courier New", 12, FontStyle.Bold)
                    .Visible = True
                    If Lin Mod 2 = 0 Then
                        .BackColor = Me.ForeColor
                        .ForeColor = Me.BackColor
                    Else
                    End If
                End With

                Controls.Add(LblRepDeTask(IdVac, Lin))

            Next


            LblTotRep(Lin) = New Label

            With LblTotRep(Lin)
                .AutoSize = False
                ' The row-total cell sits 1 px right of Lbl_Const01_12pt and uses the task-column
                ' width, Lar_TitVac.
                .Location = New Point(Lbl_Const01_12pt.Location.X + 1, LblDgtAll(Lin).Location.Y)
                .Size = New Size(Lar_TitVac, LblLLC_Hau)
                .Name = "CptTot_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then
                    .BackColor = Me.ForeColor
                    .ForeColor = Me.BackColor
                Else
                End If
            End With

            Controls.Add(LblTotRep(Lin))


            LblCptTot(Lin) = New Label

            With LblCptTot(Lin)
                .AutoSize = False
                ' Placed 1 px inside TitrCptTot and 2 px narrower, so the cell does not cover the
                ' title's edges.
                .Location = New Point(TitrCptTot.Location.X + 1, LblDgtAll(Lin).Location.Y)
                .Size = New Size(Lar_CptTot - 2, LblLLC_Hau)
                .Name = "CptTot_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then
                    .BackColor = Me.ForeColor
                    .ForeColor = Me.BackColor
                Else
                End If
            End With

            Controls.Add(LblCptTot(Lin))

        End If


        ' The TitrMaxHeb column appears only when TSMI_MaxAtteint is checked. Dim_GroupRepart
        ' widens the area by the same condition.
        If Form_AIN.TSMI_MaxAtteint.Checked Then
            '  LblMaxHeb

            LblMaxHeb(Lin) = New Label

            With LblMaxHeb(Lin)
                .AutoSize = False
                .Location = New Point(TitrMaxHeb.Location.X + 1, LblDgtAll(Lin).Location.Y)
                .Size = New Size(Lar_MaxHeb - 2, LblLLC_Hau)
                .Name = "MaxHeb" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then
                    .BackColor = Me.ForeColor
                    .ForeColor = Me.BackColor
                Else
                End If
            End With

            Controls.Add(LblMaxHeb(Lin))

        End If

        If Form_AIN.TSMI_Consec.Checked Then

            LblConsec(Lin) = New Label

            With LblConsec(Lin)
                .AutoSize = False
                .Location = New Point(TitrConsec.Location.X + 1, LblDgtAll(Lin).Location.Y)
                ' The consecutive column reuses Lar_MaxHeb for its width, so both extra columns
                ' always have the same size.
                .Size = New Size(Lar_MaxHeb - 2, LblLLC_Hau)
                .Name = "Consec" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then
                    .BackColor = Me.ForeColor
                    .ForeColor = Me.BackColor
                Else
                End If
            End With

            Controls.Add(LblConsec(Lin))

        End If

    End Sub


    ''' <summary>
    ''' Computes Hau as the bottom of the lowest shown element plus Marge_Fond, and Lar as the right
    ''' edge of the widest column layout. It reads LblTotal and LblDgtAll, so it must run after
    ''' Creer_GroupRepart.
    ''' </summary>
    Sub Dim_GroupRepart()
        If ModAll Then
            If LiDAllMax > 0 Then
                If Form_AIN.TSMI_Répartion.Checked Then
                    ' With the task columns shown, the totals row is the lowest element.
                    Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                ElseIf Form_AIN.TSMI_MaxAtteint.Checked Or
                    Form_AIN.TSMI_Consec.Checked Or
                    Form_AIN.TSMI_Division.Checked Then
                    If Form_AIN.TSMI_Division.Checked Then
                        ' TSMI_Division also draws its height from LblTotal, which Creer_TotRepart
                        ' created but left hidden.
                        Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                    Else
                        ' With only the max or consecutive columns, the last name row is the
                        ' bottom, because no totals row is shown.
                        Hau = LblDgtAll(LiDAllMax - 1).Location.Y + LblDgtAll(LiDAllMax - 1).Size.Height + Marge_Fond
                    End If
                Else
                    ' No grid columns are enabled, so the area ends under BttnCan.
                    Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
                End If
            Else
                ' Zero rows leave nothing to measure, so BttnCan is the reference. This also
                ' avoids indexing LblDgtAll(-1).
                Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
            End If
        Else
            If LiDYllMax > 0 Then
                If Form_AIN.TSMI_Répartion.Checked Then
                    Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                ElseIf Form_AIN.TSMI_MaxAtteint.Checked Or
                    Form_AIN.TSMI_Consec.Checked Or
                    Form_AIN.TSMI_Division.Checked Then
                    If Form_AIN.TSMI_Division.Checked Then
                        Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                    Else
                        Hau = LblDgtAll(LiDYllMax - 1).Location.Y + LblDgtAll(LiDYllMax - 1).Size.Height + Marge_Fond
                    End If
                Else
                    Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
                End If
            Else
                Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
            End If
        End If

        If ClsVac.RangDerAct > -1 Then
            If Form_AIN.TSMI_Répartion.Checked Then
                ' Width runs from the last task title's right edge past the row-total and count
                ' columns. Example: title ends at 400, Ecart_CptTot 5, Lar_TitVac 30, Lar_CptTot
                ' 40. Then Lar = 400 + 10 + 30 + 40 + 15 = 495. Each enabled max or consecutive
                ' column adds Ecart_TitrMaxHeb + Lar_MaxHeb.
                Lar = TitRepDeTask(ClsVac.RangDerAct).Location.X + TitRepDeTask(ClsVac.RangDerAct).Size.Width + 2 * Ecart_CptTot + Lar_TitVac + Lar_CptTot + 15
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                End If
            Else
                ' Without TSMI_Répartion, only the name column counts. Example: BttnCan at X 10
                ' and LarMax_LblDgtAll 200 give 225. With TSMI_MaxAtteint, Ecart_TitrMaxHeb 5 and
                ' Lar_MaxHeb 40, it becomes 225 + 65 = 290.
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 15
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    ' The first extra column in this layout gets 20 px of padding. A second one
                    ' adds only its gap and width.
                    Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                End If
            End If
        Else
            If Form_AIN.TSMI_Répartion.Checked Then
                ' When there is no task column (RangDerAct is -1), the name column's right edge
                ' takes the place of the last task title.
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 2 * Ecart_CptTot + Lar_TitVac + Lar_CptTot + 15
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                End If
            Else
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 15
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If Form_AIN.TSMI_Consec.Checked Then Lar = Lar + Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds every row for the current mode, fills in the name labels, and then calls
    ''' Creer_TotRepart. The totals row must come last, because its Y depends on the row count.
    ''' </summary>
    Sub Creer_GroupRepart()
        '                                                                Creer_GroupRepart > Creer_LinRepart


        If ModAll Then
            For i As Integer = 0 To LiDAllMax - 1
                Creer_LinRepart(i)
            Next
            If Form_AIN.TSMI_Répartion.Checked Or
                Form_AIN.TSMI_MaxAtteint.Checked Or
                Form_AIN.TSMI_Consec.Checked Or
                Form_AIN.TSMI_Division.Checked Then
                For i As Integer = 0 To LiDAllMax - 1
                    ' Each row maps through IdDgt_Lin to an entry of ClsDgt.lstDgt. The label
                    ' shows the first name and the surname, separated by two spaces.
                    LblDgtAll(i).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i)).NomDgt
                Next
            End If
        Else
            For i As Integer = 0 To LiDYllMax - 1
                Creer_LinRepart(i)
            Next
            If Form_AIN.TSMI_Répartion.Checked Or
                Form_AIN.TSMI_MaxAtteint.Checked Or
                Form_AIN.TSMI_Consec.Checked Or
                Form_AIN.TSMI_Division.Checked Then
                For i As Integer = 0 To LiDYllMax - 1
                    LblDgtAll(i).Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).PrenomDgt & "  " & ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).NomDgt
                Next
            End If
        End If

        '                                            Creer_GroupRepart > Creer_TotRepart

        Creer_TotRepart()

    End Sub


    '                                                               Creer_GroupToleranceMaxMin 
    Sub Creer_LinMaxMin(ByVal Lin As Integer)

        ' Rows start below TitrMaxTol, not below BttnCan. This writes into the same LblDgtAll
        ' slots that Creer_LinRepart uses, so whichever method runs last holds that row's
        ' reference.
        LblDgtAll(Lin) = New Label

        With LblDgtAll(Lin)
            .AutoSize = False
            .Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt))
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
            .Name = "LblDgtAll" & Lin
            .TextAlign = ContentAlignment.MiddleLeft
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
            .Visible = True
            If Lin Mod 2 = 0 Then
                .BackColor = Me.ForeColor
                .ForeColor = Me.BackColor
            Else
            End If
        End With

        Controls.Add(LblDgtAll(Lin))

        '  LblMaxTol

        LblMaxTol(Lin) = New Label

        With LblMaxTol(Lin)
            .AutoSize = False
            .Location = New Point(TitrMaxTol.Location.X + 2, LblDgtAll(Lin).Location.Y)
            ' The cell is inset 2 px on each side of its title, hence the X + 2 and the width - 4.
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Name = "CptTot_" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", 10, FontStyle.Bold)
            .Visible = True
            If Lin Mod 2 = 0 Then
                .BackColor = Me.ForeColor
                .ForeColor = Me.BackColor
            Else
            End If
        End With

        Controls.Add(LblMaxTol(Lin))

        '  LblMinReq

        LblMinReq(Lin) = New Label

        With LblMinReq(Lin)
            .AutoSize = False
            ' The minimum column mirrors the maximum one, using TitrMinReq for its X and width.
            .Location = New Point(TitrMinReq.Location.X + 2, LblDgtAll(Lin).Location.Y)
            .Size = New Size(TitrMinReq.Size.Width - 4, LblLLC_Hau)
            .Name = "MaxHeb" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", 10, FontStyle.Bold)
            .Visible = True
            If Lin Mod 2 = 0 Then
                .BackColor = Me.ForeColor
                .ForeColor = Me.BackColor
            Else
            End If
        End With

        Controls.Add(LblMinReq(Lin))

    End Sub


End Class
