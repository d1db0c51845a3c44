' Builds and refreshes a distribution grid on this form, with one row per person and one column
' per task. The rows hold person-name labels with buttons, and there are task header labels, a
' totals row, optional day-maximum and consecutive-hours columns, and legend labels under the task
' charts. ModAll chooses the KlsAll data with LiDAllMax rows, or the KlsYll data with LiDYllMax
' rows, and Synthèse_surZon chooses zone bounds or cycle bounds. The Form_AIN menu checks decide
' which blocks are built, filled or coloured. Layout depends on call order:
' Calcul_MaxLar_LblDgtAll sets the name-column width, Creer_TitRepart places headers from that
' width, and Creer_TotRepart places the totals row under those headers before
' Rafraichir_GroupRepart fills them.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Morf_PAR
    Inherits Form

#Region "Creer Ctrl"
    ''' <summary>
    ''' Creates the name label and its button for row Lin and adds both to the form. Rows are
    ''' stacked below LblPlanning, one label height plus 5 pixels apart. The label text takes the
    ''' person at index Lin of BBase.Klsdgt.lstDgt directly, so Lin must be a valid index in that
    ''' list.
    ''' </summary>
    Public Sub Creer_GroupProlong(ByVal Lin As Integer)
        'Lin = Rang dans les listes représentant le dgt

        LblDgtAll(Lin) = New Label
        With LblDgtAll(Lin)
            .AutoSize = False
            ' Worked example: with LblLLC_Hau = 20 and Lin = 2, the label sits 25 + 2 × 25 = 75
            ' pixels below the bottom of LblPlanning.
            .Location = New Point(LblPlanning.Location.X, LblPlanning.Location.Y + LblPlanning.Size.Height + 25 + Lin * (LblLLC_Hau + 5))
            ' LarMax_LblDgtAll is computed by Calcul_MaxLar_LblDgtAll, so that must run first or
            ' every row gets a stale width.
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)        'LarMax_LblDgtAll est fonction de BttnCan.Size.Width
            .Name = "LblDgtAll" & Lin
            .TextAlign = ContentAlignment.MiddleLeft
            ' The text is the first name and the last name joined by two spaces, the same format
            ' Calcul_MaxLar_LblDgtAll measures.
            .Text = BBase.Klsdgt.lstDgt(Lin).PrenomDgt & "  " & BBase.Klsdgt.lstDgt(Lin).NomDgt
            .Visible = True
        End With
        Me.Controls.Add(LblDgtAll(Lin))

        BttnAll_planif(Lin) = New Button
        With BttnAll_planif(Lin)
            .AutoSize = False
            ' The button is 25 pixels tall and shifted 2 pixels up so it lines up with the label
            ' in the same row; its X follows BttnProlongOk.
            .Location = New Point(BttnProlongOk.Location.X, LblDgtAll(Lin).Location.Y - 2)
            .Size = New Size(Lar_BttnAll, 25)
            .Name = "BttnAll" & Lin
            ' The button name is recorded in BttnAll_Name at the same index as the row, so the row
            ' number can later be recovered from the name.
            BttnAll_Name(Lin) = .Name

            .Visible = True
        End With
        Me.Controls.Add(BttnAll_planif(Lin))
        BullAide.SetToolTip(BttnAll_planif(Lin), FormPAR_Cliquer_pour_Changer_Txt)
        ' Every row's button shares the single handler BttnAllPlanif_Clicked, which must tell rows
        ' apart through the sender.
        AddHandler BttnAll_planif(Lin).Click, AddressOf BttnAllPlanif_Clicked

        Set_BttnSys(BttnAll_planif(Lin), Color.Gainsboro)

    End Sub
#End Region

#Region "Gerer_Legende_repartition"
    ''' <summary>
    ''' Repaints the task header labels with their chart colour ColorPoints(Jc) and black text. It
    ''' assumes Creer_TitRepart has already created TitRepDeTask for indices 0 to RangDerAct, and it
    ''' does nothing when the distribution menu item is unchecked.
    ''' </summary>
    Public Sub Colorer_TitRepart()
        If Form_AIN.TSMI_Répartion.Checked = True Then
            Dim MaxJc As Integer = BBase.Klsvac.RangDerAct
            For Jc As Integer = 0 To MaxJc Step 1
                With TitRepDeTask(Jc)
                    .BackColor = ColorPoints(Jc)
                    .ForeColor = Color.Black
                End With
            Next Jc
        End If
    End Sub
    ''' <summary>
    ''' Repaints the legend labels under the charts, under the same conditions as Colorer_TitRepart.
    ''' It requires Creer_LegPartage to have created LegPartTask for indices 0 to RangDerAct.
    ''' </summary>
    Public Sub Colorer_LegPartage()
        If Form_AIN.TSMI_Partage.Checked = True Then
            Dim MaxJc As Integer = BBase.Klsvac.RangDerAct
            For Jc As Integer = 0 To MaxJc Step 1
                With LegPartTask(Jc)
                    .BackColor = ColorPoints(Jc)
                    .ForeColor = Color.Black
                End With
            Next Jc
        End If
    End Sub

    ''' <summary>
    ''' Creates one legend label under each task chart ChartTask(Jc), 10 pixels below its bottom
    ''' edge. When RangDerAct is -1 the loop runs zero times and no legend is created.
    ''' </summary>
    Public Sub Creer_LegPartage()
        If Form_AIN.TSMI_Partage.Checked = True Then
            Dim MaxJc As Integer = BBase.Klsvac.RangDerAct
            For Jc As Integer = 0 To MaxJc Step 1
                LegPartTask(Jc) = New Label
                With LegPartTask(Jc)
                    .AutoSize = False
                    .AutoEllipsis = True
                    ' The horizontal offset is a quarter of the spare chart width, using integer
                    ' division. For example, a chart 200 wide and Lar_TitVac = 80 gives (200 - 80)
                    ' \ 4 = 30 pixels from the chart's left edge.
                    .Location = New System.Drawing.Point(ChartTask(Jc).Location.X + (ChartTask(Jc).Size.Width - Lar_TitVac) \ 4, ChartTask(Jc).Location.Y + ChartTask(Jc).Size.Height + 10)
                    .Size = New System.Drawing.Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "LegPartTask_" & Jc.ToString
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    ' Column Jc is not a direct index into LstVak: IdAptDansLstVak(Jc) maps the
                    ' displayed column to its entry in the task list.
                    .Text = BBase.Klsvac.LstVak(BBase.Klsvac.IdAptDansLstVak(Jc)).NomVac
                    .Font = New System.Drawing.Font("Century", 10, FontStyle.Regular)
                    .BackColor = ColorPoints(Jc)
                    .ForeColor = Color.Black
                End With
                Me.Controls.Add(LegPartTask(Jc))
            Next Jc
        End If
    End Sub

    ''' <summary>
    ''' Lays out the header row at the height of BttnCan. Task titles come first, then the
    ''' Lbl_Const01_12pt column, then TitrCptTot, TitrMaxHeb and TitrConsec. Each optional column is
    ''' chained after the last visible one, so hidden columns leave no gap.
    ''' </summary>
    Public Sub Creer_TitRepart()

        Dim MaxJc As Integer

        If Form_AIN.TSMI_Répartion.Checked = True Then
            MaxJc = BBase.Klsvac.RangDerAct
            For Jc As Integer = 0 To MaxJc Step 1
                TitRepDeTask(Jc) = New Label
                With TitRepDeTask(Jc)
                    .AutoSize = False
                    .AutoEllipsis = True
                    ' Titles start after the name column plus Ecart_CptTot and are spaced
                    ' Lar_TitVac + 2 apart. For example, with BttnCan.X = 10, LarMax_LblDgtAll =
                    ' 150, Ecart_CptTot = 5 and Lar_TitVac = 80, column 1 starts at 10 + 150 + 5 +
                    ' 82 = 247.
                    .Location = New System.Drawing.Point(BttnCan.Location.X + LarMax_LblDgtAll + Ecart_CptTot + (Lar_TitVac + 2) * Jc, BttnCan.Location.Y)
                    .Size = New System.Drawing.Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "TitRepart_" & Jc.ToString
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Text = BBase.Klsvac.LstVak(BBase.Klsvac.IdAptDansLstVak(Jc)).NomVac
                    .Font = New System.Drawing.Font("Century", 10, FontStyle.Regular)
                    .BackColor = ColorPoints(Jc)
                    .ForeColor = Color.Black
                End With
                Me.Controls.Add(TitRepDeTask(Jc))
            Next Jc
        End If

        With Lbl_Const01_12pt
            .AutoSize = False
            ' The RangDerAct > -1 test guarantees that TitRepDeTask(RangDerAct) exists before its
            ' position is read; with no task, the label falls back to 20 pixels after the name
            ' column.
            If Form_AIN.TSMI_Répartion.Checked And BBase.Klsvac.RangDerAct > -1 Then
                .Location = New System.Drawing.Point(TitRepDeTask(BBase.Klsvac.RangDerAct).Location.X + Lar_TitVac + Ecart_CptTot, BttnCan.Location.Y)
            Else
                .Location = New System.Drawing.Point(BttnCan.Location.X + LarMax_LblDgtAll + 20, BttnCan.Location.Y)
            End If
            .Size = New System.Drawing.Size(Lar_TitVac, LblLLC_Hau)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Répartion.Checked
        End With

        With TitrCptTot
            .AutoSize = False
            ' When the distribution menu item is unchecked, TitrCptTot keeps whatever location it
            ' already had; only its size, font and visibility are reset.
            If Form_AIN.TSMI_Répartion.Checked Then .Location = New System.Drawing.Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + Ecart_CptTot, BttnCan.Location.Y)
            .Size = New System.Drawing.Size(Lar_CptTot, LblLLC_Hau)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Répartion.Checked
        End With

        With TitrMaxHeb
            .AutoSize = False
            If Form_AIN.TSMI_Répartion.Checked Then
                ' TitrMaxHeb follows TitrCptTot, but when the distribution block is hidden it
                ' takes the X of Lbl_Const01_12pt, which is then the fallback position.
                .Location = New System.Drawing.Point(TitrCptTot.Location.X + TitrCptTot.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y)
            Else
                .Location = New System.Drawing.Point(Lbl_Const01_12pt.Location.X, BttnCan.Location.Y)
            End If

            .Size = New System.Drawing.Size(Lar_MaxHeb, LblLLC_Hau)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_MaxAtteint.Checked
        End With

        ' TitrConsec is placed after TitrMaxHeb when the day-maximum column is shown. Otherwise it
        ' goes after TitrCptTot, or at the Lbl_Const01_12pt position when neither block is shown.
        With TitrConsec
            .AutoSize = False
            If Form_AIN.TSMI_Répartion.Checked Then
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    .Location = New System.Drawing.Point(TitrMaxHeb.Location.X + TitrMaxHeb.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y)
                Else
                    .Location = New System.Drawing.Point(TitrCptTot.Location.X + TitrCptTot.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y)
                End If
            Else
                If Form_AIN.TSMI_MaxAtteint.Checked Then
                    .Location = New System.Drawing.Point(TitrMaxHeb.Location.X + TitrMaxHeb.Size.Width + Ecart_TitrMaxHeb, BttnCan.Location.Y)
                Else
                    .Location = New System.Drawing.Point(Lbl_Const01_12pt.Location.X, BttnCan.Location.Y)
                End If
            End If
            .Size = New System.Drawing.Size(Lar_MaxHeb, LblLLC_Hau)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Constantia", 12, FontStyle.Regular)
            .Visible = Form_AIN.TSMI_Consec.Checked
        End With

    End Sub
#End Region

#Region "Creer_TotRép_LicVac"
    ''' <summary>
    ''' Sets LarMax_LblDgtAll to the widest person name in the active row set, never narrower than
    ''' BttnCan. It measures each name with a hidden AutoSize label in Book Antiqua 10, whose Size
    ''' grows to fit the text that is assigned.
    ''' </summary>
    Public Sub Calcul_MaxLar_LblDgtAll()

        LarMax_LblDgtAll = BttnCan.Size.Width

        Dim Lbliz As Label = New Label
        With Lbliz
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleLeft
            .Font = New System.Drawing.Font("Book Antiqua", 10, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbliz)

        ' In ModAll rows come from KlsAll and in the other mode from KlsYll. In both, IdDgt_Lin
        ' turns a row number into an index in lstDgt.
        If ModAll = True Then
            For JcDg As Integer = 0 To LiDAllMax - 1 Step 1
                Lbliz.Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(JcDg)).PrenomDgt & "  " & BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(JcDg)).NomDgt
                If Lbliz.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = Lbliz.Size.Width
            Next JcDg
        Else
            For JcDg As Integer = 0 To LiDYllMax - 1 Step 1
                Lbliz.Text = BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(JcDg)).PrenomDgt & "  " & BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(JcDg)).NomDgt
                If Lbliz.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = Lbliz.Size.Width
            Next JcDg
        End If

    End Sub
#End Region

#Region "Gerer_Accord"

    ''' <summary>
    ''' Fills each row's LblMaxJour with the value of CptJour_Max over a column range, formatted by
    ''' OBase.MnsEnString. Nothing happens unless the day-maximum menu item is checked.
    ''' </summary>
    Public Sub Rafraichir_GroupMaxJour()                                              'Rafraichit le bloc "correspondant"

        If Form_AIN.TSMI_MaxAtteint.Checked = True Then
            ' In zone mode the range is PremKoall..DernKoall (or PremKoyll..DernKoyll); otherwise
            ' it is the data object's own PreColOtt..DerColOtt.
            If Synthèse_surZon = True Then
                If ModAll = True Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblMaxJour(Lin).Text = OBase.MnsEnString(BBase.KlsAll.CptJour_Max(PremKoall, DernKoall, Lin))
                    Next Lin
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblMaxJour(Lin).Text = OBase.MnsEnString(BBase.KlsYll.CptJour_Max(PremKoyll, DernKoyll, Lin))
                    Next Lin
                End If
            Else
                If ModAll = True Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblMaxJour(Lin).Text = OBase.MnsEnString(BBase.KlsAll.CptJour_Max(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt, Lin))
                    Next Lin
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblMaxJour(Lin).Text = OBase.MnsEnString(BBase.KlsYll.CptJour_Max(BBase.KlsYll.PreColOtt, BBase.KlsYll.DerColOtt, Lin))
                    Next Lin
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills each row's LblConsec from MaxHrConsec_SurZon over the same range choice as
    ''' Rafraichir_GroupMaxJour. It is gated by the consecutive-hours menu item.
    ''' </summary>
    Public Sub Rafraichir_GroupConsec()
        'Rafraichit le bloc "correspondant"

        If Form_AIN.TSMI_Consec.Checked = True Then
            If Synthèse_surZon = True Then
                If ModAll = True Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblConsec(Lin).Text = OBase.MnsEnString(BBase.KlsAll.MaxHrConsec_SurZon(PremKoall, DernKoall, Lin))
                    Next Lin
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblConsec(Lin).Text = OBase.MnsEnString(BBase.KlsYll.MaxHrConsec_SurZon(PremKoyll, DernKoyll, Lin))
                    Next Lin
                End If
            Else
                If ModAll = True Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        LblConsec(Lin).Text = OBase.MnsEnString(BBase.KlsAll.MaxHrConsec_SurZon(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt, Lin))
                    Next Lin
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        LblConsec(Lin).Text = OBase.MnsEnString(BBase.KlsYll.MaxHrConsec_SurZon(BBase.KlsYll.PreColOtt, BBase.KlsYll.DerColOtt, Lin))
                    Next Lin
                End If
            End If
        End If

    End Sub

#End Region

#Region "Effacer_Accord"
    ''' <summary>
    ''' Fills the distribution grid. Each cell gets a per-row, per-task value; each task column gets
    ''' its sum in LblVacTot(Lc); each row gets its sum in LblTotRep and a counter value in
    ''' LblCptTot. The slots after the last task in LblVacTot take the grand total and the counter
    ''' total.
    ''' </summary>
    Private Sub Rafraichir_GroupRepart()
        Dim VRepart As Integer
        Dim TotLbl As Integer
        Dim Jl As Integer
        ' TotDgt has indices 0 to 20, so this routine relies on the active row count being at most
        ' 21.
        Dim TotDgt(20) As Integer              'surrepresentation
        Dim TotTot As Integer

        If Form_AIN.TSMI_Répartion.Checked = True Then
            TotTot = 0
            If ModAll = True Then
                For Jl = 0 To LiDAllMax - 1
                    TotDgt(Jl) = 0
                Next Jl

                For Lc As Integer = 0 To BBase.Klsvac.RangDerAct
                    TotLbl = 0
                    For Jl = 0 To LiDAllMax - 1
                        With LblRepDeTask(Lc, Jl)
                            If Synthèse_surZon = True Then
                                ' In ModAll the cell value comes from Bilan_SurZon or
                                ' Bilan_SurCyc, and the task column is translated through
                                ' IdAptDansLstVak.
                                VRepart = BBase.KlsAll.Bilan_SurZon(Jl, BBase.Klsvac.IdAptDansLstVak(Lc))
                            Else
                                VRepart = BBase.KlsAll.Bilan_SurCyc(Jl, BBase.Klsvac.IdAptDansLstVak(Lc))
                            End If
                            ' A zero cell is shown blank, but it still adds 0 to the column and
                            ' row sums. For example, columns (3, 1) and (0, 2) over two rows give
                            ' column totals 4 and 2, row totals 3 and 3, and a grand total of 6,
                            ' with the cell in row 0 of column 1 left empty.
                            If VRepart = 0 Then LblRepDeTask(Lc, Jl).Text = "" Else LblRepDeTask(Lc, Jl).Text = VRepart.ToString
                        End With
                        TotLbl += VRepart
                        TotDgt(Jl) += VRepart
                    Next Jl
                    ' A task column whose sum is zero also shows a blank total.
                    If TotLbl = 0 Then LblVacTot(Lc).Text = "" Else LblVacTot(Lc).Text = TotLbl.ToString
                Next Lc

                ' The per-row counter shows EcarDeCpt_SurZon in zone mode and Cpt_AttOtt in cycle
                ' mode, formatted by OBase.MnsEnString.
                For Jl = 0 To LiDAllMax - 1
                    If Synthèse_surZon = True Then
                        LblCptTot(Jl).Text = OBase.MnsEnString(BBase.KlsAll.EcarDeCpt_SurZon(Jl))
                    Else
                        LblCptTot(Jl).Text = OBase.MnsEnString(BBase.KlsAll.Cpt_AttOtt(Jl))
                    End If
                Next Jl

                For Jl = 0 To LiDAllMax - 1
                    ' Row totals are written even when they are zero, unlike cells and column
                    ' totals, so a row with no values shows "0".
                    LblTotRep(Jl).Text = TotDgt(Jl).ToString
                    TotTot += TotDgt(Jl)
                Next Jl

                If Synthèse_surZon = True Then
                    ' Slot RangDerAct + 2 of LblVacTot, created by Creer_TotRepart under
                    ' TitrCptTot, takes the counter total for all rows.
                    LblVacTot(BBase.Klsvac.RangDerAct + 2).Text = OBase.MnsEnString(BBase.KlsAll.EcarTotDeCpt_SurZon())
                Else
                    LblVacTot(BBase.Klsvac.RangDerAct + 2).Text = OBase.MnsEnString(BBase.KlsAll.CptTot_AttOtt())
                End If

            Else
                ' The KlsYll branch mirrors the KlsAll branch step by step, but reads
                ' VAttrib_SurZon or VAttrib_SurCyc for the cells.
                For Jl = 0 To LiDYllMax - 1
                    TotDgt(Jl) = 0
                Next Jl

                For Lc As Integer = 0 To BBase.Klsvac.RangDerAct
                    TotLbl = 0
                    For Jl = 0 To LiDYllMax - 1
                        With LblRepDeTask(Lc, Jl)
                            If Synthèse_surZon = True Then
                                VRepart = BBase.KlsYll.VAttrib_SurZon(Jl, BBase.Klsvac.IdAptDansLstVak(Lc))
                            Else
                                VRepart = BBase.KlsYll.VAttrib_SurCyc(Jl, BBase.Klsvac.IdAptDansLstVak(Lc))
                            End If
                            If VRepart = 0 Then LblRepDeTask(Lc, Jl).Text = "" Else LblRepDeTask(Lc, Jl).Text = VRepart.ToString
                        End With
                        TotLbl += VRepart
                        TotDgt(Jl) += VRepart
                    Next Jl
                    If TotLbl = 0 Then LblVacTot(Lc).Text = "" Else LblVacTot(Lc).Text = TotLbl.ToString
                Next Lc

                For Jl = 0 To LiDYllMax - 1
                    If Synthèse_surZon = True Then
                        LblCptTot(Jl).Text = OBase.MnsEnString(BBase.KlsYll.EcarDeCpt_SurZon(Jl))
                    Else
                        LblCptTot(Jl).Text = OBase.MnsEnString(BBase.KlsYll.Cpt_AttOtt(Jl))
                    End If
                Next Jl

                For Jl = 0 To LiDYllMax - 1
                    LblTotRep(Jl).Text = TotDgt(Jl).ToString
                    TotTot += TotDgt(Jl)
                Next Jl

                If Synthèse_surZon = True Then
                    LblVacTot(BBase.Klsvac.RangDerAct + 2).Text = OBase.MnsEnString(BBase.KlsYll.EcarTotDeCpt_SurZon())
                Else
                    LblVacTot(BBase.Klsvac.RangDerAct + 2).Text = OBase.MnsEnString(BBase.KlsYll.CptTot_AttOtt())
                End If

            End If

            ' The grand total is written only when positive; at zero the cell is emptied.
            If TotTot > 0 Then LblVacTot(BBase.Klsvac.RangDerAct + 1).Text = TotTot.ToString Else LblVacTot(BBase.Klsvac.RangDerAct + 1).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Stripes the grid by giving each even-numbered row (0, 2, 4, …) inverted colours in every
    ''' block that is enabled. Odd rows are not touched and keep whatever colours they already have.
    ''' </summary>
    Private Sub Colorer_AllLinRepart()

        If ModAll = True Then
            If Form_AIN.TSMI_Répartion.Checked = True Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblDgtAll(Lin)
                            ' The unqualified ForeColor and BackColor here are the form's own
                            ' colours, so an even row swaps them: form text colour as background,
                            ' form background as text.
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                        For Jc As Integer = 0 To BBase.Klsvac.RangDerAct
                            With LblRepDeTask(Jc, Lin)
                                .BackColor = ForeColor
                                .ForeColor = BackColor
                            End With
                        Next Jc
                        With LblTotRep(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With

                        With LblCptTot(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

            ' The day-maximum column is striped separately under its own menu check, so it gets
            ' stripes even when the distribution block is hidden.
            If Form_AIN.TSMI_MaxAtteint.Checked = True Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblMaxJour(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

            If Form_AIN.TSMI_Consec.Checked = True Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblConsec(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

        Else                'Ou ModAll = False
            ' This branch is the same striping over LiDYllMax rows instead of LiDAllMax.
            If Form_AIN.TSMI_Répartion.Checked = True Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblDgtAll(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                        For Jc As Integer = 0 To BBase.Klsvac.RangDerAct
                            With LblRepDeTask(Jc, Lin)
                                .BackColor = ForeColor
                                .ForeColor = BackColor
                            End With
                        Next Jc
                        With LblTotRep(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With

                        With LblCptTot(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

            If Form_AIN.TSMI_MaxAtteint.Checked = True Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblMaxJour(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

            If Form_AIN.TSMI_Consec.Checked = True Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    If Lin Mod 2 = 0 Then
                        With LblConsec(Lin)
                            .BackColor = ForeColor
                            .ForeColor = BackColor
                        End With
                    End If
                Next Lin
            End If

        End If

    End Sub

#End Region

#Region "Proco_AffichCaract"
    ''' <summary>
    ''' Creates the totals row under the last grid row. It builds the "Total" caption, one total
    ''' cell under each task header, and two more cells under Lbl_Const01_12pt and TitrCptTot.
    ''' Creer_TitRepart must run first, because every position here is read from those headers.
    ''' </summary>
    Public Sub Creer_TotRepart()
        Dim MaxLin As Integer

        If ModAll = True Then
            MaxLin = LiDAllMax
        Else
            MaxLin = LiDYllMax
        End If

        LblTotal = New Label

        With LblTotal
            .AutoSize = False
            ' For example, BttnCan at Y = 10 with height 25, EcarTitRepart = 5, 3 rows, LblLLC_Hau
            ' = 20 and Inter_LblDgt = 4 gives Y = 10 + 25 + 10 + 3 × 24 = 117.
            .Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 2 * EcarTitRepart + MaxLin * (LblLLC_Hau + Inter_LblDgt))
            .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau)
            .Name = "LblTot"
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Book Antiqua", 10, FontStyle.Regular)
            ' LblTotal is always created, even when the distribution menu item is unchecked, in
            ' which case it is added hidden; the total cells are created only when it is checked.
            .Visible = Form_AIN.TSMI_Répartion.Checked
            .Text = COMForm_Total_Txt
            .BackColor = Color.Gray
            .ForeColor = Color.Yellow
        End With
        Me.Controls.Add(LblTotal)

        If Form_AIN.TSMI_Répartion.Checked = True Then
            For Jl As Integer = 0 To BBase.Klsvac.RangDerAct
                LblVacTot(Jl) = New Label
                With LblVacTot(Jl)
                    .AutoSize = False
                    ' Each task's total cell takes its X from the matching TitRepDeTask label, so
                    ' it sits exactly under its header.
                    .Location = New Point(TitRepDeTask(Jl).Location.X, LblTotal.Location.Y)
                    .Size = New Size(Lar_TitVac, LblLLC_Hau)
                    .Name = "LblTot" & Jl
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("Courier New", 12, FontStyle.Bold)
                    .Visible = True
                    .BackColor = Color.Gray
                    .ForeColor = Color.Yellow
                End With
                Me.Controls.Add(LblVacTot(Jl))
            Next Jl

            ' Slot RangDerAct + 1 holds the grand total written by Rafraichir_GroupRepart; the
            ' index layout must match that routine.
            LblVacTot(BBase.Klsvac.RangDerAct + 1) = New Label

            With LblVacTot(BBase.Klsvac.RangDerAct + 1)                   'amélioration 1.1.244
                .AutoSize = False
                .Location = New Point(Lbl_Const01_12pt.Location.X + 1, LblTotal.Location.Y)
                .Size = New Size(Lar_TitVac, LblLLC_Hau)
                ' In Visual Basic + binds tighter than &, so the name is "LblTot" followed by
                ' RangDerAct + 1; for example, RangDerAct = 2 gives "LblTot3".
                .Name = "LblTot" & BBase.Klsvac.RangDerAct + 1
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                .BackColor = Color.Gray
                .ForeColor = Color.Yellow
            End With
            Me.Controls.Add(LblVacTot(BBase.Klsvac.RangDerAct + 1))

            ' Slot RangDerAct + 2 holds the counter total and is aligned under TitrCptTot.
            LblVacTot(BBase.Klsvac.RangDerAct + 2) = New Label

            With LblVacTot(BBase.Klsvac.RangDerAct + 2)
                .AutoSize = False
                .Location = New Point(TitrCptTot.Location.X + 1, LblTotal.Location.Y)
                ' The cell is shifted 1 pixel right and made 2 pixels narrower than TitrCptTot,
                ' leaving a one-pixel margin on each side.
                .Size = New Size(Lar_CptTot - 2, LblLLC_Hau)
                .Name = "LblTot" & BBase.Klsvac.RangDerAct + 2
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                .BackColor = Color.Gray
                .ForeColor = Color.Yellow
            End With
            Me.Controls.Add(LblVacTot(BBase.Klsvac.RangDerAct + 2))
        End If
    End Sub

#End Region

#Region "Proco Bttn All"

    ''' <summary>
    ''' Finds the row whose entry in RadAll_Name equals the sender's name, searching only the active
    ''' row count. The first match wins, and -1 means no row matched. The name is read late-bound
    ''' from the Object.
    ''' </summary>
    Private Function Index_RadAll(ByRef Sender As Object) As Integer
        'Retourne le numéro  index du RadAll dans Rad_Name,
        'correspond au numero du dgt sélectionné par le checked

        If ModAll Then
            For Lin As Integer = 0 To LiDAllMax - 1
                If RadAll_Name(Lin) = Sender.name Then Return Lin
            Next Lin
        Else
            For Lin As Integer = 0 To LiDYllMax - 1
                If RadAll_Name(Lin) = Sender.name Then Return Lin
            Next Lin
        End If

        Return -1

    End Function

    ''' <summary>
    ''' Handles a row radio selection. It acts only while SaisieActive is set, the division menu
    ''' item is checked and the sender is checked, so an event for a radio being unchecked does
    ''' nothing.
    ''' </summary>
    Private Sub RadDgtAll_Checked(sender As Object, e As EventArgs)
        If SaisieActive And sender.checked And Form_AIN.TSMI_Division.Checked = True Then
            LinBilanCours = Index_RadAll(sender)
            ' LinBilanCours is set before the test, so an unknown sender leaves it at -1 and the
            ' chart refresh is skipped.
            If LinBilanCours > -1 Then Rafraichir_BilanCharts()
        End If
    End Sub

#End Region

End Class
