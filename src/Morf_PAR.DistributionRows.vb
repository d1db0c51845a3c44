' Builds, sizes and fills rows of labels that are created at run time on this form, one row per
' line index, with the columns chosen by which menu items of Form_AIN are checked.
' Creer_GroupRepart creates the rows, writes each row's name, then calls Creer_TotRepart;
' Dim_GroupRepart then works out Hau and Lar from the positions of those controls, so it must run
' after they exist. Creer_GroupMaxMin places its title labels first and stacks one max/min row per
' line below them, and Rafraichir_GroupMaxMin fills those rows for one block. Throughout, ModAll
' picks KlsAll/KlsBlq with LiDAllMax, or KlsYll/KlsByk with LiDYllMax. Apercevoir_Modèle refills
' the model combo, imports the chosen model and sets Hau from the chart.
Imports System.ComponentModel.Design
Imports System.Drawing.Printing
Imports itextsharp.text
Imports itextsharp.text.pdf
Imports Font = System.Drawing.Font
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

#Region "Creation dynamique"
    ''' <summary>
    ''' Creates every control of row Lin; the arrays must already hold index Lin. The row top is
    ''' BttnCan's bottom + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt). For example, with
    ''' BttnCan at Y=10 and 20 high, EcarTitRepart=5, LblLLC_Hau=18 and Inter_LblDgt=2, row 3 starts
    ''' at 10+20+5+3*20 = 95.
    ''' </summary>
    Public Sub Creer_LinRepart(Lin As Integer)
        If My.Forms.Form_AIN.TSMI_Division.Checked Then
            ' The radio button sits MargeRad pixels left of BttnCan and is MargeRad wide, so it
            ' ends where the name label begins at BttnCan.X.
            RadDgtAll(Lin) = New RadioButton With {.Location = New Point(BttnCan.Location.X - MargeRad, BttnCan.Location.Y + BttnCan.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt)), .Size = New Size(MargeRad, LblLLC_Hau), .Name = "RadDgtAll" & Lin}
            With RadDgtAll(Lin)
                RadAll_Name(Lin) = .Name
                .Visible = True
                ' Only row 0 starts checked, so the group opens with one selection.
                If Lin = 0 Then .Checked = True
                .BackColor = Me.BackColor : .ForeColor = Me.ForeColor
            End With
            ' Every row's button shares the one RadDgtAll_Checked handler; the handler is attached
            ' before the control is added to the form.
            AddHandler RadDgtAll(Lin).CheckedChanged, AddressOf RadDgtAll_Checked
            Me.Controls.Add(RadDgtAll(Lin))
        End If
        If My.Forms.Form_AIN.TSMI_Répartion.Checked Or My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Or My.Forms.Form_AIN.TSMI_Consec.Checked Or My.Forms.Form_AIN.TSMI_Division.Checked Then
            ' The name label is built whenever any of the four options is checked. The column
            ' labels below take their Y from LblDgtAll(Lin), and each of their options is in this
            ' test, so the label always exists before they read it.
            LblDgtAll(Lin) = New Label With {.AutoSize = False, .Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt)), .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau), .Name = "LblDgtAll" & Lin}
            With LblDgtAll(Lin)
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
                .Visible = True
                ' In a single-line If, both statements after Then run only when the test holds.
                ' Even rows therefore swap foreground and background, and odd rows keep the
                ' defaults, giving striped rows.
                If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
            End With
            Me.Controls.Add(LblDgtAll(Lin))
        End If

        If My.Forms.Form_AIN.TSMI_Répartion.Checked Then
            ' One cell per column from 0 to Klsvac.RangDerAct, each aligned on X with
            ' TitRepDeTask(i). When RangDerAct is -1 the loop does nothing, and only the two total
            ' cells are made.
            For i As Integer = 0 To Klsvac.RangDerAct
                LblRepDeTask(i, Lin) = New Label With {.AutoSize = False, .Location = New Point(TitRepDeTask(i).Location.X, LblDgtAll(Lin).Location.Y), .Size = New Size(Lar_TitVac, LblLLC_Hau), .Name = "LblVac_" & i & "_" & Lin}
                With LblRepDeTask(i, Lin)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("Courier New", 12, FontStyle.Bold)
                    .Visible = True
                    If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
                End With
                Me.Controls.Add(LblRepDeTask(i, Lin))
            Next
            ' The row total cell is placed one pixel right of Lbl_Const01_12pt and is as wide as a
            ' column cell.
            LblTotRep(Lin) = New Label With {.AutoSize = False, .Location = New Point(Lbl_Const01_12pt.Location.X + 1, LblDgtAll(Lin).Location.Y), .Size = New Size(Lar_TitVac, LblLLC_Hau), .Name = "CptTot_" & Lin}
            With LblTotRep(Lin)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
            End With
            Me.Controls.Add(LblTotRep(Lin))
            ' The +1 offset and the width Lar_CptTot - 2 leave a one-pixel gap on each side inside
            ' the TitrCptTot column.
            LblCptTot(Lin) = New Label With {.AutoSize = False, .Location = New Point(TitrCptTot.Location.X + 1, LblDgtAll(Lin).Location.Y), .Size = New Size(Lar_CptTot - 2, LblLLC_Hau), .Name = "CptTot_" & Lin}
            With LblCptTot(Lin)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
            End With
            Me.Controls.Add(LblCptTot(Lin))
        End If
        If My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Then
            ' The +1/-2 inset matches the TitrMaxHeb column, as for the total cell.
            LblMaxJour(Lin) = New Label With {.AutoSize = False, .Location = New Point(TitrMaxHeb.Location.X + 1, LblDgtAll(Lin).Location.Y), .Size = New Size(Lar_MaxHeb - 2, LblLLC_Hau), .Name = "MaxHeb" & Lin}
            With LblMaxJour(Lin)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
            End With
            Me.Controls.Add(LblMaxJour(Lin))
        End If
        If My.Forms.Form_AIN.TSMI_Consec.Checked Then
            ' This column uses Lar_MaxHeb as its width, like the max column, so the width code in
            ' Dim_GroupRepart adds the same amount for either.
            LblConsec(Lin) = New Label With {.AutoSize = False, .Location = New Point(TitrConsec.Location.X + 1, LblDgtAll(Lin).Location.Y), .Size = New Size(Lar_MaxHeb - 2, LblLLC_Hau), .Name = "Consec" & Lin}
            With LblConsec(Lin)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", 10, FontStyle.Bold)
                .Visible = True
                If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
            End With
            Me.Controls.Add(LblConsec(Lin))
        End If
    End Sub
    ''' <summary>
    ''' Sets Hau, the bottom of the lowest control plus Marge_Fond, and Lar, the total width of the
    ''' columns shown. Both are read from the controls' current positions, so the rows, LblTotal and
    ''' the titles must already be placed.
    ''' </summary>
    Public Sub Dim_GroupRepart()
        If ModAll Then
            ' With no lines there are no rows, so the height stops below BttnCan.
            If LiDAllMax > 0 Then
                If My.Forms.Form_AIN.TSMI_Répartion.Checked Then
                    ' With Répartion, or with Division (see 91), LblTotal is taken as the lowest
                    ' control. With only MaxAtteint or Consec checked, the last row label (index
                    ' count - 1) is the lowest.
                    Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                ElseIf My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Or My.Forms.Form_AIN.TSMI_Consec.Checked Or My.Forms.Form_AIN.TSMI_Division.Checked Then
                    If My.Forms.Form_AIN.TSMI_Division.Checked Then
                        Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                    Else
                        Hau = LblDgtAll(LiDAllMax - 1).Location.Y + LblDgtAll(LiDAllMax - 1).Size.Height + Marge_Fond
                    End If
                Else
                    ' When none of the four options is checked, no rows were built, so BttnCan is
                    ' the lowest control.
                    Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
                End If
            Else
                Hau = BttnCan.Location.Y + BttnCan.Height + Marge_Fond
            End If
        Else
            If LiDYllMax > 0 Then
                If My.Forms.Form_AIN.TSMI_Répartion.Checked Then
                    Hau = LblTotal.Location.Y + LblTotal.Size.Height + Marge_Fond
                ElseIf My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Or My.Forms.Form_AIN.TSMI_Consec.Checked Or My.Forms.Form_AIN.TSMI_Division.Checked Then
                    If My.Forms.Form_AIN.TSMI_Division.Checked Then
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
        ' Width with active columns: the right edge of the last column title + 2*Ecart_CptTot +
        ' Lar_TitVac + Lar_CptTot + 15. MaxAtteint and Consec each add Ecart_TitrMaxHeb +
        ' Lar_MaxHeb, and both branches give Consec the same amount.
        If Klsvac.RangDerAct > -1 Then
            If My.Forms.Form_AIN.TSMI_Répartion.Checked Then
                Lar = TitRepDeTask(Klsvac.RangDerAct).Location.X + TitRepDeTask(Klsvac.RangDerAct).Size.Width + 2 * Ecart_CptTot + Lar_TitVac + Lar_CptTot + 15
                If My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                End If
            Else
                ' Without Répartion, the width starts from the name column. The first extra column
                ' also adds 20. For example, with BttnCan.X=10, LarMax_LblDgtAll=200,
                ' Ecart_TitrMaxHeb=10 and Lar_MaxHeb=50: 225 alone, 305 with either column, 365
                ' with both.
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 15
                If My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar += Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                End If
            End If
        Else
            ' With no active column, the same sum as above is used but starts from the end of the
            ' name column instead of the last title.
            If My.Forms.Form_AIN.TSMI_Répartion.Checked Then
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 2 * Ecart_CptTot + Lar_TitVac + Lar_CptTot + 15
                If My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                End If
            Else
                Lar = BttnCan.Location.X + LarMax_LblDgtAll + 15
                If My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Then
                    Lar += Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb
                Else
                    If My.Forms.Form_AIN.TSMI_Consec.Checked Then Lar += Ecart_TitrMaxHeb + Lar_MaxHeb + 20
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rows are created before their text is set, and Creer_TotRepart runs only after all rows
    ''' exist.
    ''' </summary>
    Public Sub Creer_GroupRepart()
        If ModAll Then
            For j As Integer = 0 To LiDAllMax - 1
                Creer_LinRepart(j)
            Next
            If My.Forms.Form_AIN.TSMI_Répartion.Checked Or My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Or My.Forms.Form_AIN.TSMI_Consec.Checked Or My.Forms.Form_AIN.TSMI_Division.Checked Then
                For L As Integer = 0 To LiDAllMax - 1
                    ' IdDgt_Lin maps each row to an index in Klsdgt.lstDgt. The text is PrenomDgt,
                    ' two spaces, then NomDgt.
                    LblDgtAll(L).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(L)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsAll.IdDgt_Lin(L)).NomDgt
                Next
            End If
        Else
            For j As Integer = 0 To LiDYllMax - 1
                Creer_LinRepart(j)
            Next
            If My.Forms.Form_AIN.TSMI_Répartion.Checked Or My.Forms.Form_AIN.TSMI_MaxAtteint.Checked Or My.Forms.Form_AIN.TSMI_Consec.Checked Or My.Forms.Form_AIN.TSMI_Division.Checked Then
                For L As Integer = 0 To LiDYllMax - 1
                    LblDgtAll(L).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(L)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsYll.IdDgt_Lin(L)).NomDgt
                Next
            End If
        End If
        ' Called in both modes, even when no row was built.
        Creer_TotRepart()
    End Sub
    ''' <summary>
    ''' Like Creer_LinRepart, but rows are stacked below TitrMaxTol instead of BttnCan, so
    ''' TitrMaxTol must be placed first, which Creer_GroupMaxMin does. Both value cells are inset 2
    ''' pixels on each side of their title column.
    ''' </summary>
    Public Sub Creer_LinMaxMin(Lin As Integer)
        LblDgtAll(Lin) = New Label With {.AutoSize = False, .Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + Lin * (LblLLC_Hau + Inter_LblDgt)), .Size = New Size(LarMax_LblDgtAll, LblLLC_Hau), .Name = "LblDgtAll" & Lin}
        With LblDgtAll(Lin)
            .TextAlign = ContentAlignment.MiddleLeft
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
            .Visible = True
            If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
        End With
        Me.Controls.Add(LblDgtAll(Lin))
        LblMaxTol(Lin) = New Label With {.AutoSize = False, .Location = New Point(TitrMaxTol.Location.X + 2, LblDgtAll(Lin).Location.Y), .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau), .Name = "CptTot_" & Lin}
        With LblMaxTol(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", 10, FontStyle.Bold)
            .Visible = True
            If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
        End With
        Me.Controls.Add(LblMaxTol(Lin))
        LblMinReq(Lin) = New Label With {.AutoSize = False, .Location = New Point(TitrMinReq.Location.X + 2, LblDgtAll(Lin).Location.Y), .Size = New Size(TitrMinReq.Size.Width - 4, LblLLC_Hau), .Name = "MaxHeb" & Lin}
        With LblMinReq(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", 10, FontStyle.Bold)
            .Visible = True
            If Lin Mod 2 = 0 Then .BackColor = Me.ForeColor : .ForeColor = Me.BackColor
        End With
        Me.Controls.Add(LblMinReq(Lin))
    End Sub
    Public Sub Creer_GroupMaxMin()
        '--- Label de sommes
        LblComboWeekOtt.Location = New Point(BttnCan.Location.X + LarMax_LblDgtAll + 25, BttnCan.Location.Y)
        ' The block date label starts 25 pixels right of the name column, the column titles sit 10
        ' pixels below it, and TitrMinReq is 30 pixels right of TitrMaxTol.
        TitrMaxTol.Location = New Point(LblComboWeekOtt.Location.X, LblComboWeekOtt.Location.Y + LblComboWeekOtt.Size.Height + 10)
        TitrMinReq.Location = New Point(TitrMaxTol.Location.X + TitrMaxTol.Size.Width + 30, TitrMaxTol.Location.Y)
        ' Each row is created and named in the same pass, which is unlike Creer_GroupRepart.
        If ModAll Then
            For j As Integer = 0 To LiDAllMax - 1
                Creer_LinMaxMin(j)
                LblDgtAll(j).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(j)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsAll.IdDgt_Lin(j)).NomDgt
            Next
            ' The totals line sits one row pitch past the last row plus 5. For example, with 4
            ' lines and a pitch of 20, it is 85 pixels below the start of the rows.
            TitrTotaux.Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + LiDAllMax * (LblLLC_Hau + Inter_LblDgt) + 5)
        Else
            For j As Integer = 0 To LiDYllMax - 1
                Creer_LinMaxMin(j)
                LblDgtAll(j).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(j)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsYll.IdDgt_Lin(j)).NomDgt
            Next
            TitrTotaux.Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + LiDYllMax * (LblLLC_Hau + Inter_LblDgt) + 5)
        End If
        With TitrTotaux
            .Font = New Font("Book Antiqua", 10, FontStyle.Bold)
        End With
        With LblMaxTot
            .Location = New Point(TitrMaxTol.Location.X + 2, TitrTotaux.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
        With LblMinTot
            .Location = New Point(TitrMinReq.Location.X + 2, TitrTotaux.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
        With TitrHeurEffect
            ' Each following summary line sits 5 pixels below the one above it, so this order of
            ' placement matters.
            .Location = New Point(BttnCan.Location.X, LblMaxTot.Location.Y + LblMaxTot.Size.Height + 5)
            .Font = New Font("Book Antiqua", 10, FontStyle.Bold)
        End With
        With Lbl_MinPourDay
            .Location = New Point(LblMaxTot.Location.X, TitrHeurEffect.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
        With Lbl_MaxPourDay
            .Location = New Point(LblMinTot.Location.X, TitrHeurEffect.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
        With TitrSurpluDefit
            ' TitrSurpluDefit needs TitrHeurEffect to be placed already, and LblSurPlus and
            ' LblDeficit take their Y from it.
            .Location = New Point(BttnCan.Location.X, TitrHeurEffect.Location.Y + TitrHeurEffect.Size.Height + 5)
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
        End With
        With LblSurPlus
            .Location = New Point(LblMaxTot.Location.X, TitrSurpluDefit.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
        With LblDeficit
            .Location = New Point(LblMinTot.Location.X, TitrSurpluDefit.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With
    End Sub
    ''' <summary>
    ''' Fills the max/min rows and summary labels for block IdBloc of KlsBlq or KlsByk, depending on
    ''' ModAll.
    ''' </summary>
    Public Sub Rafraichir_GroupMaxMin(IdBloc As Integer)
        Dim IdDgt As Integer
        Dim cMax As Integer
        Dim cMin As Integer
        Dim SommeMax As Integer = 0
        Dim SommeMin As Integer = 0
        ' The requested index is stored before it is clamped, so LastIdComboBlq can hold a value
        ' the code then replaces.
        LastIdComboBlq = IdBloc
        Dim surplus As Integer
        Dim deficit As Integer
        If ModAll Then
            ' An index below 1 or past the end of TabBlc falls back to 1, so index 0 is never
            ' shown.
            If IdBloc < 1 Or IdBloc >= KlsBlq.TabBlc.Length Then IdBloc = 1
            Refresh_LblComboWeekOtt(IdBloc)
            For L As Integer = 0 To LiDAllMax - 1
                ' Contient gives this row's position inside the block, or a negative value when
                ' the row is not part of it, as the checks below show.
                IdDgt = KlsBlq.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(KlsAll.IdDgt_Lin(L)))
                ' Only rows with DgtLib true that belong to the block add to SommeMax and
                ' SommeMin. Other rows are hidden and keep their old text.
                If KlsAll.DgtLib(L) And IdDgt > -1 Then
                    cMax = KlsBlq.TabBlc(IdBloc).MaxMnsJournalier(IdDgt)
                    cMin = KlsBlq.TabBlc(IdBloc).MinMnsJournalier(IdDgt)
                    SommeMax += cMax
                    SommeMin += cMin
                    LblMaxTol(L).Text = MnsEnString(cMax)
                    LblMinReq(L).Text = MnsEnString(cMin)
                End If
                LblMaxTol(L).Visible = KlsAll.DgtLib(L) And IdDgt > -1
                LblMinReq(L).Visible = KlsAll.DgtLib(L) And IdDgt > -1
            Next
            ' The per-day figures come from the counter methods for the block, not from the row
            ' sums built above.
            Lbl_MinPourDay.Text = MnsEnString(KlsAll.Cpt_MinReqPourDay(IdBloc))
            Lbl_MaxPourDay.Text = MnsEnString(KlsAll.Cpt_MaxReqPourDay(IdBloc))
            surplus = KlsAll.Cpt_SurplusPourDay(IdBloc)
            deficit = KlsAll.Cpt_DeficitPourDay(IdBloc)
        Else
            If IdBloc < 1 Or IdBloc >= KlsByk.TabBlc.Length Then IdBloc = 1
            Refresh_LblComboWeekOtt(IdBloc)
            For L As Integer = 0 To LiDYllMax - 1
                IdDgt = KlsByk.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(L)))
                If KlsYll.DgtLib(L) And IdDgt > -1 Then
                    cMax = KlsByk.TabBlc(IdBloc).MaxMnsJournalier(IdDgt)
                    cMin = KlsByk.TabBlc(IdBloc).MinMnsJournalier(IdDgt)
                    SommeMax += cMax
                    SommeMin += cMin
                    LblMaxTol(L).Text = MnsEnString(cMax)
                    LblMinReq(L).Text = MnsEnString(cMin)
                End If
                LblMaxTol(L).Visible = KlsYll.DgtLib(L) And IdDgt > -1
                LblMinReq(L).Visible = KlsYll.DgtLib(L) And IdDgt > -1
            Next
            Lbl_MinPourDay.Text = MnsEnString(KlsYll.Cpt_MinReqPourDay(IdBloc))
            Lbl_MaxPourDay.Text = MnsEnString(KlsYll.Cpt_MaxReqPourDay(IdBloc))
            ' Surplus and deficit are taken as signed values, and the sign drives the colours
            ' below.
            surplus = KlsYll.Cpt_SurplusPourDay(IdBloc)
            deficit = KlsYll.Cpt_DeficitPourDay(IdBloc)
        End If
        LblMaxTot.Text = MnsEnString(SommeMax)
        LblMinTot.Text = MnsEnString(SommeMin)
        LblSurPlus.Text = MnsEnString(surplus)
        LblDeficit.Text = MnsEnString(deficit)
        ' A negative value gets the theme's BCoulLblJrsNk back colour, and zero or more gets
        ' BCoulLblJrsOk. Both cases use the same fore colour.
        If surplus < 0 Then
            LblSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
        Else
            LblSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        LblSurPlus.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        If deficit < 0 Then
            LblDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
        Else
            LblDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        LblDeficit.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub
    ''' <summary>
    ''' Shows the block's DayBloc as weekday name, two-digit day, month name and four-digit year,
    ''' using the current culture's names. IdBlc must be a valid TabBlc index, because this method
    ''' does not clamp it.
    ''' </summary>
    Public Sub Refresh_LblComboWeekOtt(IdBlc As Integer)
        If ModAll Then
            With KlsBlq.TabBlc(IdBlc)
                LblComboWeekOtt.Text = .DayBloc.ToString("dddd dd MMMM yyyy")
            End With
        Else
            With KlsByk.TabBlc(IdBlc)
                LblComboWeekOtt.Text = .DayBloc.ToString("dddd dd MMMM yyyy")
            End With
        End If
    End Sub
    ''' <summary>
    ''' The IniCombo argument decides only whether the combo is rebuilt; the model import below runs
    ''' on every call.
    ''' </summary>
    Public Sub Apercevoir_Modèle(IniCombo As Boolean)
        Dim UsingLoad As Boolean = False
        If IniCombo Then
            ' SaisieActive is false while the items are replaced and the first one is selected,
            ' and it is set back to true afterwards.
            SaisieActive = False
            ComboModel.Items.Clear()
            ' Three entries are made, with the suffixes " - 01", " - 02" and " - 03".
            For i = 0 To 2
                ComboModel.Items.Add(FormPAR_Exemple_Txt & " - 0" & (i + 1).ToString)
            Next
            ComboModel.Text = ComboModel.Items(0)
            SaisieActive = True
        End If
        ' No_Gnt is reset to PremKren before the import, and the same value is then passed to
        ' Rafraichir_ChartHrs.
        No_Gnt = PremKren
        Klsgnt.Import_Modèle(ChoixModel)
        Klsvac.Import_Modèle(ChoixModel)
        ' Read after Klsvac.Import_Modèle, so it counts the columns of the model just imported.
        NbrdeVacInModèle = Klsvac.ActivInModeLst
        Rafraichir_ChartHrs(No_Gnt)
        ' Here the form height follows the chart, 40 pixels below its bottom, instead of the row
        ' groups.
        Hau = Chart1.Location.Y + Chart1.Size.Height + 40
    End Sub
#End Region

End Class
