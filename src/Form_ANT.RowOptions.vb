' Builds and maintains the per-line controls of the form. For each line index it creates a lock
' button, a first-name button, a name button and a group of option buttons, up-down boxes and
' hidden statistic labels, each kept in an array indexed by that line. Colours, icons and
' visibility are recomputed from state held in ClsAll (line lock flags, DgtLib, the FreeCell and
' FullCell locks) and from theme colours in QlsClr. Locking one line or all lines writes the flag
' into ClsAll and re-applies it to every cell column from DebColAll to FinColAll. It then
' recomputes DgtLib, and only if that value changes does it refresh the line and notify FormDgt,
' FormDAS, FormRAS and, in shared mode, FormATT. Font sizes for the name buttons are measured on
' hidden reference buttons and must be set before those buttons are created.
Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the option controls of one line, adds each to the form's Controls and wires its
    ''' handlers; each control is stored at index Lin of its own array, so Lin must lie within those
    ''' arrays.
    ''' </summary>
    Private Sub Creer_GroupOpt(ByVal Lin As Integer)

        Bttn_EcarDeVis(Lin) = New Button
        With Bttn_EcarDeVis(Lin)
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Size = New Size(EcartDe_Lar + 5, LblLLC_Hau + 4)
            .Name = "LblVis" & Lin
            ' When CoeffTeamAff is above 1 the font is a fixed 9 points instead of TailleFont9;
            ' the zone button below follows the same rule.
            If CoeffTeamAff > 1 Then
                .Font = New System.Drawing.Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New System.Drawing.Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ANT
        End With
        Me.Controls.Add(Bttn_EcarDeVis(Lin))
        ' This button gets both MouseDown and MouseClick handlers, while the zone button below
        ' only gets MouseDown.
        AddHandler Bttn_EcarDeVis(Lin).MouseDown, AddressOf Bttn_EcarDeVis_MouseDown
        AddHandler Bttn_EcarDeVis(Lin).MouseClick, AddressOf Bttn_EcarDeVis_Clicked

        Bttn_EcarDeZon(Lin) = New Button
        With Bttn_EcarDeZon(Lin)
            .AutoSize = False
            .Size = New Size(EcartDe_Lar - 5, LblLLC_Hau + 4)
            .FlatStyle = FlatStyle.Flat
            .Name = "LblZon" & Lin
            If CoeffTeamAff > 1 Then
                .Font = New System.Drawing.Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New System.Drawing.Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ANT
        End With
        Me.Controls.Add(Bttn_EcarDeZon(Lin))
        AddHandler Bttn_EcarDeZon(Lin).MouseDown, AddressOf Bttn_EcarDeZon_MouseDown

        UpDo_MaxDeWET(Lin) = New NumericUpDown
        With UpDo_MaxDeWET(Lin)
            .AutoSize = False
            .Size = New System.Drawing.Size(UpDo_Lar, LblLLC_Hau + 2)
            .Name = "UpDo_MaxDeWET" & Lin
            ' The generated name is also kept in UpDo_MaxDeWET_Name, and the same is done for the
            ' other three up-down boxes, so a line's control names can be found from its index.
            UpDo_MaxDeWET_Name(Lin) = .Name
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center

            .BorderStyle = BorderStyle.FixedSingle
            ' The upper bound follows the cycle type: 5 for a monthly cycle, otherwise SemParCyc;
            ' with SemParCyc of 4, values 0 to 4 are allowed.
            If CycleMensuel Then
                .Maximum = 5
            Else
                .Maximum = SemParCyc
            End If
            .Minimum = 0
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_MaxDeWET(Lin))
        AddHandler UpDo_MaxDeWET(Lin).ValueChanged, AddressOf UpDo_MaxDeWET_Change

        UpDo_HrConsec(Lin) = New NumericUpDown
        With UpDo_HrConsec(Lin)
            .AutoSize = False
            .Size = New Size(LargeuRest_UpDo, LblLLC_Hau + 2)
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Name = "UpDo_HrConsec" & Lin
            UpDo_HrConsec_Name(Lin) = .Name
            ' Unlike the other boxes, this one takes its colours from the current theme; the
            ' vacation box below copies the form's own colours.
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            ' Accepts whole values from 0 to 72 in steps of 1.
            .Maximum = 72
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_HrConsec(Lin))
        AddHandler UpDo_HrConsec(Lin).ValueChanged, AddressOf UpDo_HrConsec_Change

        UpDo_MaxDeTouVa(Lin) = New NumericUpDown
        With UpDo_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Name = "UpDo_MaxDeTouVa" & Lin
            UpDo_MaxDeTouVa_Name(Lin) = .Name
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            .Maximum = 10
        End With
        Me.Controls.Add(UpDo_MaxDeTouVa(Lin))
        AddHandler UpDo_MaxDeTouVa(Lin).ValueChanged, AddressOf UpDo_MaxDeTouVa_Change

        UpDo_VacConsec(Lin) = New NumericUpDown
        With UpDo_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            ' The control is named with the MaxVaCons prefix, and that is the name
            ' UpDo_VacConsec_Name stores.
            .Name = "UpDo_MaxVaCons" & Lin
            UpDo_VacConsec_Name(Lin) = .Name
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            .Maximum = 9
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
        End With
        Me.Controls.Add(UpDo_VacConsec(Lin))
        AddHandler UpDo_VacConsec(Lin).ValueChanged, AddressOf UpDo_VacConsec_Change

        ' The five labels start hidden; Montrer_LigneVisée only handles the up-down boxes, and
        ' Rafraichir_StatWE fills two of these labels when AfficheStat is set.
        Lbl_MinHeb(Lin) = New Label
        With Lbl_MinHeb(Lin)
            .AutoSize = False
            .Size = New Size(EcartDe_Lar + 1, LblLLC_Hau + 2)
            .Name = "LblMinHeb" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MinHeb(Lin))

        Lbl_MaxDeWECT(Lin) = New Label
        With Lbl_MaxDeWECT(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 2, LblLLC_Hau + 2)
            .Name = "LblMaxDeWEL" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
            .ContextMenuStrip = ContextMS_ANT
        End With
        ' Of the labels, only this one gets the shared context menu and a MouseDown handler.
        AddHandler Lbl_MaxDeWECT(Lin).MouseDown, AddressOf Lbl_MaxDeWECTMouseDown
        Me.Controls.Add(Lbl_MaxDeWECT(Lin))

        Lbl_HrConsec(Lin) = New Label
        With Lbl_HrConsec(Lin)
            .AutoSize = False
            .Size = New Size(LargeuRest_Lbl, LblLLC_Hau + 2)
            .Name = "LblHrConsec" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_HrConsec(Lin))

        Lbl_MaxDeTouVa(Lin) = New Label
        With Lbl_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 2, LblLLC_Hau + 2)
            .Name = "LblMaxDeTouVa" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxDeTouVa(Lin))

        Lbl_VacConsec(Lin) = New Label
        With Lbl_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 2, LblLLC_Hau + 2)
            .Name = "LblMaxVaCons" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_VacConsec(Lin))

        Lbl_MaxDeWET(Lin) = New Label
        With Lbl_MaxDeWET(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 2, LblLLC_Hau + 2)
            .Name = "Lbl_MaxDeWET" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxDeWET(Lin))

        ' Runs last so every control of the line exists before it is positioned.
        Positionner_GroupOpt(Lin)

    End Sub

    ''' <summary>
    ''' Hides the three solution navigation buttons together.
    ''' </summary>
    Private Sub Effacer_GrpSol()
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_Sol.Visible = False
    End Sub

    ''' <summary>
    ''' Updates the lock icon of one line, then shows its up-down boxes only when statistics are not
    ''' displayed, DgtLib is true for the line, and the form is not in reduced mode.
    ''' </summary>
    Public Sub Montrer_LigneVisée(ByVal Lin As Integer)

        Dessin_BttnBloqLin(Lin)
        UpDo_HrConsec(Lin).Visible = Not (AfficheStat) And ClsAll.DgtLib(Lin) And Not My.Settings.FormAllReduct
        ' These two boxes also need their option setting on; with My_Settings_OptaMaxDeTouVa
        ' false, this box stays hidden even on a line where DgtLib is true.
        UpDo_MaxDeTouVa(Lin).Visible = Not (AfficheStat) And ClsAll.DgtLib(Lin) And My_Settings_OptaMaxDeTouVa And Not My.Settings.FormAllReduct
        UpDo_VacConsec(Lin).Visible = Not (AfficheStat) And ClsAll.DgtLib(Lin) And Not My.Settings.FormAllReduct
        UpDo_MaxDeWET(Lin).Visible = Not (AfficheStat) And ClsAll.DgtLib(Lin) And My_Settings_OptaMaxDeWET And Not My.Settings.FormAllReduct

    End Sub

    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        With Bttn_BloqLin(Lin)
            ' Icon 1 appears only when both the line's lock flag and DgtLib are true; any other
            ' combination shows icon 0.
            If ClsAll.BloqLin_Lib(Lin) And ClsAll.DgtLib(Lin) Then
                .BackgroundImage = LstIcones.Images(1)
            Else
                .BackgroundImage = LstIcones.Images(0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Redraws the lock icon of every line from 0 to LiDAllMax - 1.
    ''' </summary>
    Public Sub Dessin_AllBttnBloqLin()
        For Lin As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Re-applies lock icon and option-box visibility to every line from 0 to LiDAllMax - 1.
    ''' </summary>
    Public Sub Montrer_AllLin()
        For Lin As Integer = 0 To LiDAllMax - 1
            Montrer_LigneVisée(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Shows image 2 of LstGrosCad when the free-cell lock is on and image 3 when it is off.
    ''' </summary>
    Private Sub Colorer_Bttn_freeCell()
        With Bttn_FreeCell
            If ClsAll.FreeCell_Lock Then
                .BackgroundImage = LstGrosCad.Images.Item(2)
            Else
                .BackgroundImage = LstGrosCad.Images.Item(3)
            End If
        End With
    End Sub
    Private Sub Bttn_FreeCell_Clicked(sender As Object, e As System.EventArgs)
        ' Flips the free-cell lock; together with Bttn_FullCell_Clicked, these handlers never
        ' leave both locks off, because turning either off forces the other on.
        ClsAll.FreeCell_Lock = Not ClsAll.FreeCell_Lock
        'Active le State du bouton freecell lock
        If Not ClsAll.FreeCell_Lock Then
            ClsAll.FullCell_Lock = True
            Colorer_Bttn_FullCell()
            'Si y'a plus de case lockage, FullLock s'inverse et passe à true
        End If
        ' Both buttons are recoloured before Bullaide_Blocage runs with the new lock states.
        Colorer_Bttn_freeCell()
        Bullaide_Blocage()
    End Sub

    ''' <summary>
    ''' Shows image 4 when the full-cell lock is on and image 5 when it is off.
    ''' </summary>
    Private Sub Colorer_Bttn_FullCell()
        With Bttn_FullCell
            If ClsAll.FullCell_Lock Then
                .BackgroundImage = LstGrosCad.Images.Item(4)
            Else
                .BackgroundImage = LstGrosCad.Images.Item(5)
            End If
        End With
    End Sub
    Private Sub Bttn_FullCell_Clicked(sender As Object, e As System.EventArgs)
        ' Mirror of Bttn_FreeCell_Clicked: switching the full-cell lock off forces the free-cell
        ' lock on and repaints its button.
        ClsAll.FullCell_Lock = Not ClsAll.FullCell_Lock
        'Active le State du bouton FullCell lock
        If Not ClsAll.FullCell_Lock Then
            ClsAll.FreeCell_Lock = True
            Colorer_Bttn_freeCell()
            'Si y'a plus de case lockage, FreeLock s'inverse et passe à true
        End If
        Colorer_Bttn_FullCell()
        Bullaide_Blocage()
    End Sub

    Private Sub Bttn_BloqAll_Clicked(sender As Object, e As EventArgs)
        ' DgtLinBool holds a line's DgtLib before it is recomputed; CheckIfRafraichDgt records
        ' whether any line changed, so the shared refresh below runs once rather than per line.
        Dim DgtLinBool As Boolean
        Dim CheckIfRafraichDgt As Boolean = False
        ' The image is picked from the state before the toggle: if the lock was on, image 0 is
        ' shown and the lock turns off.
        If Bttn_BloqAll_Lock Then
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images.Item(0)
        Else
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images.Item(1)
        End If
        Bttn_BloqAll_Lock = Not (Bttn_BloqAll_Lock)
        With ClsAll
            For Lin As Integer = 0 To LiDAllMax - 1
                ' When the toggle turns the lock on, every line's lock flag becomes False; when it
                ' turns it off, every flag becomes True. The inner tests only skip writing a value
                ' already held.
                If Bttn_BloqAll_Lock Then
                    If .BloqLin_Lib(Lin) Then .BloqLin_Lib(Lin) = False
                Else
                    If Not .BloqLin_Lib(Lin) Then .BloqLin_Lib(Lin) = True
                End If
                Dessin_BttnBloqLin(Lin)
                ' Every cell column of the line from DebColAll to FinColAll receives the line's
                ' new flag.
                For Col As Integer = DebColAll To FinColAll
                    .DebloqBloq_Cellule(Col, Lin, .BloqLin_Lib(Lin))
                Next
                DgtLinBool = .DgtLib(Lin)
                ' DgtLib is recomputed from LinBloqued, and the line's controls are redrawn only
                ' if that value changed.
                .DgtLib(Lin) = Not (.LinBloqued(Lin))
                If DgtLinBool <> .DgtLib(Lin) Then Montrer_LigneVisée(Lin) : CheckIfRafraichDgt = True
            Next

            ' Counters and other forms are refreshed once after the loop, and only when at least
            ' one line's DgtLib changed.
            If CheckIfRafraichDgt Then
                ' In shared mode the shared counters are recomputed first, then FormATT and this
                ' form's counters are redrawn from them.
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If FormATT IsNot Nothing Then FormATT.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                If FormDgt IsNot Nothing Then FormDgt.Actua_BloqLin()
                ' FormDAS gets a BloqAll_FromEx call whichever way the toggle leaves the lock.
                If FormDAS IsNot Nothing Then FormDAS.BloqAll_FromEx()
                If FormRAS IsNot Nothing Then FormRAS.BloqAll_FromEx()
                Colorer_Bttn_Che()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Toggles the lock of the line whose lock button has focus; the search has no early exit, and
    ''' if no button is focused Lin stays 0. The remaining steps match Bttn_BloqAll_Clicked for that
    ''' single line.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()

        Dim Lin As Integer
        Dim DgtLinearBool As Boolean

        With ClsAll
            For m As Integer = 0 To LiDAllMax - 1
                If Bttn_BloqLin(m).Focused Then Lin = m
            Next
            .BloqLin_Lib(Lin) = Not (.BloqLin_Lib(Lin))
            Dessin_BttnBloqLin(Lin)

            'Adaptation à la dispo
            For Col As Integer = DebColAll To FinColAll
                .DebloqBloq_Cellule(Col, Lin, .BloqLin_Lib(Lin))
            Next

            DgtLinearBool = .DgtLib(Lin)
            .DgtLib(Lin) = Not (.LinBloqued(Lin))

            ' Only a change in DgtLib triggers the redraw and notifications; FormDAS and FormRAS
            ' receive the line index here instead of the all-lines call.
            If DgtLinearBool <> .DgtLib(Lin) Then
                Montrer_LigneVisée(Lin)
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If FormATT IsNot Nothing Then FormATT.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                If FormDgt IsNot Nothing Then FormDgt.Actua_BloqLin()
                If FormDAS IsNot Nothing Then FormDAS.BloqLin_FromEx(Lin)
                If FormRAS IsNot Nothing Then FormRAS.BloqLin_FromEx(Lin)
                Colorer_Bttn_Che()
            End If
        End With
    End Sub

    Private Sub Creer_Bttn_BloqLin(ByVal Lin As Integer)
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            .Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(BttnSubRes_Lar, BttnAllLLc_Hau)
            .Name = "Blo_" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .BackgroundImageLayout = ImageLayout.Center
            ' Starts with icon 1 until Dessin_BttnBloqLin applies the line's real state.
            .BackgroundImage = LstIcones.Images(1)
        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))
    End Sub

    ''' <summary>
    ''' Finds the largest font size for the first-name buttons by growing the font on the hidden
    ''' reference button, starting from 2 points.
    ''' </summary>
    Public Sub IniTFont_Bttn_Pre()
        TailleFontAllBttn_Pre = 2
        With Bttn_PreDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            .Text = "Abcdefghijklm"
            ' The loop stops only once the hidden reference button's preferred size grows past the target box, so
            ' it relies on that button resizing with its font. The sample text stands for the
            ' widest first name to fit.
            Do While (.PreferredSize.Width <= BttnPre_Lar) And (.PreferredSize.Height <= BttnAllLLc_Hau)
                TailleFontAllBttn_Pre = TailleFontAllBttn_Pre + 1
                .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            Loop
            ' The loop exits at the first size that no longer fits, so one is subtracted; if 10
            ' fits and 11 does not, the result is 10. If 2 already fails, the result is 1.
            TailleFontAllBttn_Pre = TailleFontAllBttn_Pre - 1
        End With
    End Sub

    ''' <summary>
    ''' Colours one line's zone button with the theme's selected-zone colours.
    ''' </summary>
    Private Sub Colorer_Bttn_EcarDeZon(ByVal iLin As Integer)
        With Bttn_EcarDeZon(iLin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
        End With
    End Sub

    Public Sub ColorAll_Bttn_EcarDeZon()
        Dim Lin As Integer
        For Lin = 0 To LiDAllMax - 1
            Colorer_Bttn_EcarDeZon(Lin)
        Next
        ' The total label shares the zone buttons' colours.
        With Lbl_TotEcarZon
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
        End With
    End Sub

    Private Sub Bttn_Pre_MouseDown(sender As Object, e As MouseEventArgs)
        ' Records only the kind of control, not the line; every first-name button sets the same
        ' string.
        ControlNameSelected = ("Bttn_Pre")
    End Sub

    ''' <summary>
    ''' Creates the first-name button just right of the lock button, at x = BttnSubRes_Lar + 2; it
    ''' reads TailleFontAllBttn_Pre, so IniTFont_Bttn_Pre must run first.
    ''' </summary>
    Private Sub Creer_Bttn_Pre(ByVal Lin As Integer)
        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(BttnPre_Lar, BttnAllLLc_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontAllBttn_Pre, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' The line index maps to an identifier through ClsAll.IdDgt_Lin, which then indexes
            ' ClsDgt.lstDgt.
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).PrenomDgt
            .ContextMenuStrip = ContextMS_ANT
            .FlatStyle = FlatStyle.Flat
        End With

        AddHandler Bttn_Pre(Lin).MouseDown, AddressOf Bttn_Pre_MouseDown
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))

    End Sub

    ''' <summary>
    ''' Same measuring loop as IniTFont_Bttn_Pre, using bold text and the name width BttnNom_Lar;
    ''' the final decrement again leaves the last size that fit.
    ''' </summary>
    Public Sub IniTFont_Bttn_Nom()
        TailleFontAllBttn_Nom = 2
        With Bttn_NomDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            .Text = "ABCDEFGHIJKLMNO"
            Do While (.PreferredSize.Width <= BttnNom_Lar) And (.PreferredSize.Height <= BttnAllLLc_Hau)
                TailleFontAllBttn_Nom = TailleFontAllBttn_Nom + 1
                .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            Loop
            TailleFontAllBttn_Nom = TailleFontAllBttn_Nom - 1
        End With
    End Sub

    ''' <summary>
    ''' Finds the focused name button, stopping at the first match (Lin stays 0 if none has focus),
    ''' and opens the form for that line's identifier.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Lin As Integer
        For m As Integer = 0 To LiDAllMax - 1
            If Bttn_Nom(m).Focused Then Lin = m : Exit For
        Next
        Form_AIN.Ouvrir_FormDgt(ClsAll.IdDgt_Lin(Lin))
        FormDgt.Focus()
    End Sub

    Public Sub Pointer_Ligne(ByVal Lin As Integer)
        ' Indices outside 0 to LiDAllMax - 1 do nothing, so -1 leaves every line unchanged.
        If Lin > -1 And Lin < LiDAllMax Then

            With Bttn_Nom(Lin)
                ' Highlights both buttons of the line with the axis colours from settings;
                ' Dépointer_Ligne restores the theme colours.
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With Bttn_Pre(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If
    End Sub

    Public Sub Dépointer_Ligne(ByVal Lin As Integer)
        If Lin > -1 And Lin < LiDAllMax Then
            ' Restoring goes through the same colouring methods used for the whole list, so a
            ' reinforcement entry gets its own colours back.
            Colorer_Bttn_Nom(Lin)
            Colorer_Bttn_Pre(Lin)
        End If
    End Sub

    Private Sub Bttn_Nom_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = ("Bttn_Nom")
    End Sub
    Private Sub Creer_Bttn_Nom(ByVal Lin As Integer)
        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            ' Starts after the lock and first-name buttons, e.g. with BttnSubRes_Lar 20 and
            ' BttnPre_Lar 80 at x = 103, and its width runs to LarFormANT less MargEmpir.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, BttnAllLLc_Hau)
            .FlatStyle = FlatStyle.Flat

            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontAllBttn_Nom, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).NomDgt
            .ContextMenuStrip = ContextMS_ANT
        End With

        AddHandler Bttn_Nom(Lin).MouseDown, AddressOf Bttn_Nom_MouseDown
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))

    End Sub

    Public Sub Colorer_Bttn_Pre(ByVal iLin As Integer)
        With Bttn_Pre(iLin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
        End With
    End Sub

    Public Sub ColorAll_Bttn_Pre()
        Dim Lin As Integer
        For Lin = 0 To LiDAllMax - 1
            Colorer_Bttn_Pre(Lin)
        Next
    End Sub

    Public Sub ColorAll_Bttn_Nom()
        Dim Lin As Integer
        For Lin = 0 To LiDAllMax - 1
            Colorer_Bttn_Nom(Lin)
        Next
    End Sub

    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        With Bttn_Nom(iLin)
            ' A line whose entry has ARenfort set gets the reinforcement colours; any other gets
            ' the standard name colours.
            If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If

        End With
    End Sub

    ''' <summary>
    ''' Refreshes the two weekend statistic labels of every line only while statistics are
    ''' displayed; otherwise the labels keep their previous text.
    ''' </summary>
    Public Sub Rafraichir_StatWE()
        If AfficheStat Then
            For Lin As Integer = 0 To LiDAllMax - 1
                Lbl_MaxDeWECT(Lin).Text = ClsAll.MaxDeWECT_SurZon(Lin).ToString
                Lbl_MaxDeWET(Lin).Text = ClsAll.NbrDeWET_SurZon(Lin).ToString
            Next
        End If
    End Sub

End Class
