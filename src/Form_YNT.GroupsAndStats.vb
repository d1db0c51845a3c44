' Builds the form's controls at runtime and reacts to their clicks: a first-name button and a name
' button for each row, a strip of navigation, copy and lock buttons, a strip of counter toggles,
' and the statistics labels. Each row Lin sits at Y = HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau +
' SautLblYll), and its text comes from ClsDgt.lstDgt through ClsYll.IDDGT_Lin(Lin), so ClsYll must
' map every row before any Creer_ routine runs. Many of these buttons share ContextMS_YNT, and
' their MouseDown handlers store the kind of control pressed in ControlNameSelected, so the menu
' knows where it was opened. Toggles flip shared flags (FormYll.VoirTotJ/VoirTotN,
' AffichEcarDeZon, AfficheStat), then recolor and refresh. IniTFont_Bttn_Nom must run before
' Creer_Bttn_Nom because it sets TailleFontYllBttn_Nom.
Partial Class Form_YNT
    Inherits System.Windows.Forms.Form

#Region "VARIABLES (Apparition)"

#End Region


#Region "YNT - Pre"
    ''' <summary>
    ''' Creates the first-name button of row Lin; Bttn_Pre must already be sized to hold index Lin.
    ''' X leaves room for a column BttnSubRes_Lar wide, with a 1-pixel gap on each side. Rows stack
    ''' with a SautLblYll gap, e.g. with HMrg_Bord_Pln 30, BttnYllLLc_Hau 20 and SautLblYll 2, row 3
    ''' lands at Y = 30 + 3 * 22 = 96.
    ''' </summary>
    Private Sub Creer_Bttn_Pre(ByVal Lin As Integer)

        'PARAMs
        Dim X, Y As Integer
        X = 1 + BttnSubRes_Lar + 1
        Y = HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll)

        'CREA
        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(X, Y)
            .Size = New Size(BttnPre_Lar, BttnYllLLc_Hau)
            ' The name carries the row index, so each row's button gets a distinct name.
            .Name = "Pre" & Lin.ToString
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ClsDgt.lstDgt(ClsYll.IDDGT_Lin(Lin)).PrenomDgt
            .ContextMenuStrip = ContextMS_YNT
            .FlatStyle = FlatStyle.Flat
        End With

        'EVNT
        AddHandler Bttn_Pre(Lin).MouseDown, AddressOf Bttn_Pre_MouseDown
        ' MouseDown is raised before MouseClick, so Bttn_Pre_MouseDown runs before
        ' Bttn_Pre_Clicked for the same press.
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau

        'AFFITT
        Me.Controls.Add(Bttn_Pre(Lin))
    End Sub


#End Region


#Region "YNT - Nom"
    ''' <summary>
    ''' Finds the largest bold Courier New size at which a 15-character sample fits a name button.
    ''' It starts at 2 and grows one point at a time until the hidden reference button's preferred
    ''' size is wider than BttnNom_Lar or taller than BttnYllLLc_Hau, then steps back one point.
    ''' Example: if 9 fits and 10 is too wide, the loop stops at 10 and the result is 9. If 2
    ''' already overflows, the loop body never runs and the result is 1.
    ''' </summary>
    Public Sub IniTFont_Bttn_Nom()
        '(non design)

        TailleFontYllBttn_Nom = 2

        With Bttn_NomDeRef
            ' Bttn_NomDeRef is only measured, never shown.
            .Visible = False
            .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyle.Bold)
            .Text = "ABCDEFGHIJKLMNO"

            ' The test runs before each pass, so the first font set above is checked too.
            Do Until (.PreferredSize.Width > BttnNom_Lar Or .PreferredSize.Height > BttnYllLLc_Hau)
                TailleFontYllBttn_Nom += 1
                .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyle.Bold)
            Loop
            TailleFontYllBttn_Nom -= 1
        End With
    End Sub
    ''' <summary>
    ''' Takes no sender, so it finds the clicked row by scanning for the name button that has focus;
    ''' clicking a button gives it focus. If no name button has focus, LinSel keeps its default 0
    ''' and the first row's record is opened.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        'Ouvrir "Form_AIN" d'un employé depuis même LIGNE
        '(non Design)

        Dim Lin, LinSel As Integer
        For Lin = 0 To LiDYllMax - 1
            If Bttn_Nom(Lin).Focused Then
                LinSel = Lin
                Exit For
            End If
        Next

        ' Opens Form_AIN on the record mapped to that row, then brings FormDgt forward.
        Form_AIN.Ouvrir_FormDgt(ClsYll.IDDGT_Lin(LinSel))
        FormDgt.Focus()
    End Sub
    ''' <summary>
    ''' Highlights both buttons of a row with the axis colors from My.Settings. An index outside
    ''' 0..LiDYllMax-1, such as -1, is ignored, so callers can pass -1 when no row applies.
    ''' </summary>
    Sub Pointer_Ligne(ByVal Lin As Integer)
        '(non Design)

        If Lin > -1 And Lin < LiDYllMax Then
            With Bttn_Nom(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With Bttn_Pre(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If
    End Sub
    ''' <summary>
    ''' Undoes Pointer_Ligne through the normal coloring routines, so the row returns to its theme
    ''' colors (or the reinforcement colors for the name button), not to whatever it showed before.
    ''' It uses the same range guard.
    ''' </summary>
    Sub Dépointer_Ligne(ByVal Lin As Integer)
        '(non Design)

        If Lin > -1 And Lin < LiDYllMax Then
            Colorer_Bttn_Nom(Lin)
            Colorer_Bttn_Pre(Lin)
        End If
    End Sub


    ''' <summary>
    ''' Lets the shared context menu know a name button was pressed.
    ''' </summary>
    Private Sub Bttn_Nom_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "Bttn_Nom"
    End Sub
    ''' <summary>
    ''' Creates the name button of row Lin, just right of the first-name column: X = 1 +
    ''' BttnSubRes_Lar + BttnPre_Lar + 2, with two 1-pixel gaps. Its height and Y match the
    ''' first-name button of the same row.
    ''' </summary>
    Private Sub Creer_Bttn_Nom(ByVal Lin As Integer)

        'PARAMs
        Dim X, Y As Integer
        X = 1 + BttnSubRes_Lar + BttnPre_Lar + 2
        Y = HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll)

        'CREA
        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            .Location = New Point(X, Y)
            ' Must follow the Location assignment, because the width is measured from it: the
            ' button stretches to the right margin, e.g. LarFormANT 400, X 150, MargEmpir 10 gives
            ' width 240.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, BttnYllLLc_Hau)
            .Name = "Nom" & Lin.ToString
            .AutoEllipsis = True
            ' Uses the size computed by IniTFont_Bttn_Nom.
            .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ClsDgt.lstDgt(ClsYll.IDDGT_Lin(Lin)).NomDgt
            .ContextMenuStrip = ContextMS_YNT
            .FlatStyle = FlatStyle.Flat
        End With

        'EVNT
        AddHandler Bttn_Nom(Lin).MouseDown, AddressOf Bttn_Nom_MouseDown
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau

        'AFFITT
        Me.Controls.Add(Bttn_Nom(Lin))
    End Sub
    ''' <summary>
    ''' Recolors every row's name button, for example after a theme change.
    ''' </summary>
    Sub ColorAll_Bttn_Nom()
        '(non design)

        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1
            Colorer_Bttn_Nom(Lin)
        Next
    End Sub
    ''' <summary>
    ''' The name button takes the reinforcement colors when the row's record has YRenfort set, and
    ''' the ordinary name-button colors otherwise.
    ''' </summary>
    Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        '(non design)

        With Bttn_Nom(iLin)
            If ClsDgt.lstDgt(ClsYll.IDDGT_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End With
    End Sub

#End Region


#Region "YNT - Sol"
    ''' <summary>
    ''' Resizes and moves Bttn_Sol to one of three layouts. With more than one item it keeps full
    ''' width Bttn_Sol_Lar, right after Bttn_SolPrec. With exactly one it shrinks by 1 +
    ''' BttnDirSol_Lar and starts right after Bttn_FullCell, e.g. width 100 and BttnDirSol_Lar 20
    ''' give 79. With zero or less it becomes EcarUtil wide at x = 1. The height is unchanged, the
    ''' row stays level with Bttn_SolPrec, and it needs Creer_GroupSol to have run.
    ''' </summary>
    Private Sub Bttn_Sol_AuMax(ByVal NbrSol As Integer)

        With Bttn_Sol
            If NbrSol > 1 Then
                .Size = New Size(Bttn_Sol_Lar, Bttn_Sol.Size.Height)
                .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            Else
                If NbrSol > 0 Then
                    .Size = New Size(Bttn_Sol_Lar - 1 - BttnDirSol_Lar, Bttn_Sol.Size.Height)
                    .Location = New Point(Bttn_FullCell.Location.X + Bttn_FullCell.Size.Width + 1, Bttn_SolPrec.Location.Y)
                Else
                    .Size = New Size(EcarUtil, Bttn_Sol.Size.Height)
                    .Location = New Point(1, Bttn_SolPrec.Location.Y)
                End If
            End If
        End With
    End Sub
    Private Sub Bttn_Sol_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "Bttn_Sol"
    End Sub
    ''' <summary>
    ''' Creates the seven buttons of one horizontal strip at Y = Hmrg_Bord_BttnPrs + 1, each placed
    ''' from an earlier one, so the creation order matters. The previous, main and next buttons
    ''' start hidden. The copy, lock, free-cell and full-cell buttons are shown only when there is
    ''' at least one row.
    ''' </summary>
    Private Sub Creer_GroupSol()

        '------------------------------------Bttn_PREC---------------------------------------
        Bttn_SolPrec = New Button
        With Bttn_SolPrec
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Prec"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .Text = "-"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol
            .Visible = False
        End With

        'EVNT
        AddHandler Bttn_SolPrec.MouseClick, AddressOf Bttn_SolPrec_Clicked
        AddHandler Bttn_SolPrec.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_SolPrec)

        '--------------------------------------Bttn_Sol-------------------------------------
        Bttn_Sol = New Button
        With Bttn_Sol
            .AutoSize = False
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            ' Placed just right of the previous button, with a 1-pixel gap.
            .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(Bttn_Sol_Lar, LblJrs_Hau)
            .Name = "Bttn_Sol"
            .Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .ContextMenuStrip = ContextMS_YNT
        End With

        'EVNT
        AddHandler Bttn_Sol.MouseDown, AddressOf Bttn_Sol_MouseDown
        AddHandler Bttn_Sol.MouseClick, AddressOf Bttn_Sol_Clicked
        AddHandler Bttn_Sol.Paint, AddressOf Bttn_PaintFlat

        'AFFITT
        Me.Controls.Add(Bttn_Sol)


        '--------------------------------------Bttn_SolSuiv-------------------------------------
        Bttn_SolSuiv = New Button
        With Bttn_SolSuiv
            ' Positioned from Bttn_Sol's size at creation; Bttn_Sol_AuMax later moves only
            ' Bttn_Sol.
            .Location = New Point(Bttn_Sol.Location.X + Bttn_Sol.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "BttnSuiv"
            .Font = New Font("Times New Roman", TailleFont9, FontStyle.Bold)
            .Text = "+"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol
            .Visible = False
        End With

        'EVNT
        AddHandler Bttn_SolSuiv.MouseClick, AddressOf Bttn_SolSuiv_Clicked
        AddHandler Bttn_SolSuiv.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_SolSuiv)

        '--------------------------------------Bttn_CopiSol-------------------------------------
        Bttn_CopiSol = New Button
        With Bttn_CopiSol
            .Location = New Point(Bttn_SolSuiv.Location.X + Bttn_SolSuiv.Size.Width + 1, Bttn_SolPrec.Location.Y)
            ' The copy button fills the rest of the strip up to the right margin.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "CopiSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 8
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDYllMax > 0
        End With

        'EVNT
        AddHandler Bttn_CopiSol.MouseClick, AddressOf Bttn_copisol_Clicked
        AddHandler Bttn_CopiSol.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_CopiSol)

        '----------------------------------------Bllocage------------------------------------
        Bttn_BloqAll = New Button
        With Bttn_BloqAll
            ' Starts at x = 1, the same point as Bttn_SolPrec.
            .Location = New Point(1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "BloqAll"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            ' The lock state is reset to False each time the strip is rebuilt.
            Bttn_BloqAll_Lock = False
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDYllMax > 0
        End With

        'EVNT
        AddHandler Bttn_BloqAll.MouseClick, AddressOf Bttn_BloqAll_Clicked
        AddHandler Bttn_BloqAll.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_BloqAll)


        '----------------------------------------FreeCell------------------------------------
        Bttn_FreeCell = New Button
        With Bttn_FreeCell
            ' Second slot of BttnDirSol_Lar-wide cells with 1-pixel gaps: x = 1 + W + 1.
            .Location = New Point(1 + BttnDirSol_Lar + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFree"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(2)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDYllMax > 0
        End With

        'EVNT
        AddHandler Bttn_FreeCell.MouseClick, AddressOf Bttn_FreeCell_Clicked
        AddHandler Bttn_FreeCell.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_FreeCell)


        '----------------------------------------FullCell------------------------------------
        Bttn_FullCell = New Button
        With Bttn_FullCell
            ' Third slot: x = 1 + 2 * (W + 1), e.g. 43 when W is 20. Bttn_Sol_AuMax starts a
            ' single-item Bttn_Sol right after it.
            .Location = New Point(1 + 2 * (BttnDirSol_Lar + 1), Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFull"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(4)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDYllMax > 0
        End With

        'EVNT
        AddHandler Bttn_FullCell.MouseClick, AddressOf Bttn_FullCell_Clicked
        AddHandler Bttn_FullCell.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_FullCell)

    End Sub
#End Region


#Region "YNT - AFF"

    ''' <summary>
    ''' Lets the shared context menu know the count-type button was pressed.
    ''' </summary>
    Private Sub TypCpt_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "TypCpt"
    End Sub
    ''' <summary>
    ''' Reflects FormYll.VoirTotJ with the theme's on or off colors; Colorer_Bttn_CptN does the same
    ''' for VoirTotN.
    ''' </summary>
    Private Sub Colorer_Bttn_CptJ()

        If FormYll.VoirTotJ Then
            Bttn_CptJ.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnOn
            Bttn_CptJ.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnOn
        Else
            Bttn_CptJ.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnOf
            Bttn_CptJ.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnOf
        End If
    End Sub
    Private Sub Colorer_Bttn_CptN()

        If FormYll.VoirTotN Then
            Bttn_CptN.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnOn
            Bttn_CptN.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnOn
        Else
            Bttn_CptN.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnOf
            Bttn_CptN.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnOf
        End If
    End Sub
    ''' <summary>
    ''' Flips the shared flag, recolors the button, then redraws the counters. While
    ''' ClsYll.TachEnCours is set, Afficher_ComptTry is used instead of Afficher_Compteurs.
    ''' </summary>
    Private Sub Bttn_CptJ_Clicked()

        FormYll.VoirTotJ = Not FormYll.VoirTotJ
        Colorer_Bttn_CptJ()
        If ClsYll.TachEnCours Then FormYll.Afficher_ComptTry() Else FormYll.Afficher_Compteurs()
    End Sub
    Private Sub Bttn_CptN_Clicked()

        FormYll.VoirTotN = Not FormYll.VoirTotN
        Colorer_Bttn_CptN()

        If ClsYll.TachEnCours Then FormYll.Afficher_ComptTry() Else FormYll.Afficher_Compteurs()
    End Sub
    Private Sub Bttn_CptN_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "Bttn_CptN"
    End Sub
    Private Sub Bttn_CptJ_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "Bttn_CptJ"
    End Sub

    ''' <summary>
    ''' Switches between the two meanings of the gap column. It retitles the header label to the sum
    ''' or total caption, updates the help bubble, then redraws through Montrer_EcarDeVisOtt.
    ''' </summary>
    Private Sub Bttn_Switch_Clicked()

        AffichEcarDeZon = Not AffichEcarDeZon

        If AffichEcarDeZon Then
            Lbl_TitrEcarTot.Text = COMForm_Somme_Txt
        Else
            Lbl_TitrEcarTot.Text = COMForm_Total_Txt
        End If

        BullAide_BttnEcarDeVis()
        Montrer_EcarDeVisOtt()
    End Sub

    ''' <summary>
    ''' Creates four buttons on a strip at Y = HMrg_Bord_LblJrs + 1, all hidden when there are no
    ''' rows. The switch and count-type buttons sit side by side from x = 1. Bttn_CptN starts at the
    ''' name-button column, and Bttn_CptJ follows it and stretches to the right margin.
    ''' </summary>
    Private Sub Creer_GroupAff()

        '------------------------------------Bttn_Switch---------------------------------------
        Bttn_Switch = New Button
        With Bttn_Switch
            .Location = New Point(1, HMrg_Bord_LblJrs + 1)
            .Size = New Size(BttnInterm1_Lar, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Switch"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDYllMax > 0
            .ContextMenuStrip = ContextMS_YNT
        End With

        'Evnt
        AddHandler Bttn_Switch.MouseClick, AddressOf Bttn_Switch_Clicked
        AddHandler Bttn_Switch.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_Switch)

        '------------------------------------Bttn_TypCpt---------------------------------------
        Bttn_TypCpt = New Button
        With Bttn_TypCpt
            .Location = New Point(Bttn_Switch.Location.X + Bttn_Switch.Size.Width + 1, Bttn_Switch.Location.Y)
            .Size = New Size(BttnInterm1_Lar, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "Rel"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = LiDYllMax > 0
            .ContextMenuStrip = ContextMS_YNT
        End With

        'EVNT
        AddHandler Bttn_TypCpt.MouseDown, AddressOf TypCpt_MouseDown
        AddHandler Bttn_TypCpt.MouseClick, AddressOf Bttn_TypCpt_Clicked
        AddHandler Bttn_TypCpt.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_TypCpt)

        '------------------------------------Bttn_CptN---------------------------------------
        Bttn_CptN = New Button
        With Bttn_CptN
            ' Same X formula as Creer_Bttn_Nom, so this button lines up with the name buttons
            ' below it.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_Switch.Location.Y)
            .Size = New Size(BttnInterm2_Lar, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_CptN"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = LiDYllMax > 0
            .ContextMenuStrip = ContextMS_YNT
        End With

        'EVNT
        AddHandler Bttn_CptN.MouseDown, AddressOf Bttn_CptN_MouseDown
        AddHandler Bttn_CptN.MouseClick, AddressOf Bttn_CptN_Clicked
        AddHandler Bttn_CptN.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_CptN)

        '------------------------------------Bttn_CptJ---------------------------------------
        Bttn_CptJ = New Button
        With Bttn_CptJ
            ' Uses BttnInterm2_Lar instead of reading Bttn_CptN's size; the two are equal because
            ' that width was set from it above.
            .Location = New Point(Bttn_CptN.Location.X + BttnInterm2_Lar + 1, Bttn_Switch.Location.Y)
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_CptJ"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = LiDYllMax > 0
            .ContextMenuStrip = ContextMS_YNT
        End With

        'EVNT
        AddHandler Bttn_CptJ.MouseDown, AddressOf Bttn_CptJ_MouseDown
        AddHandler Bttn_CptJ.MouseClick, AddressOf Bttn_CptJ_Clicked
        AddHandler Bttn_CptJ.Paint, AddressOf Bttn_Paint3D

        'AFFITT
        Me.Controls.Add(Bttn_CptJ)
    End Sub
#End Region


#Region "YNT - Stat"
    ''' <summary>
    ''' Writes each row's weekend counts from ClsYll into the labels. It does nothing while
    ''' statistics are hidden.
    ''' </summary>
    Sub Rafraichir_StatWE()
        '(non Design)

        Dim Lin As Integer
        If AfficheStat Then
            For Lin = 0 To LiDYllMax - 1
                Lbl_MyxDeWELC(Lin).Text = ClsYll.MaxDeWELC_SurZon(Lin).ToString
                Lbl_MyxDeWECT(Lin).Text = ClsYll.MaxDeWECT_SurZon(Lin).ToString
                '-------------------------------------------------------------------
                Lbl_MyxDeWET(Lin).Text = ClsYll.NbrDeWET_SurZon(Lin).ToString
            Next
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the weekend labels first, then the other per-row statistics, but only while
    ''' AfficheStat is set.
    ''' </summary>
    Private Sub Rafraichir_LblStat()

        Dim Lin, Mns As Integer
        Rafraichir_StatWE()

        If AfficheStat Then
            For Lin = 0 To LiDYllMax - 1
                Mns = ClsYll.MinHeb_SurZon(Lin)
                ' A minimum of -1 means there is no value, so a placeholder is shown instead of a
                ' formatted time.
                If Mns = -1 Then Lbl_MinHeb(Lin).Text = "-- : --" Else Lbl_MinHeb(Lin).Text = MnsEnString(Mns)
                Lbl_HrConsec(Lin).Text = MnsEnString(ClsYll.MaxMnsConsec_SurZon(Lin))
                '-----------------------------------------------------------------------
                Lbl_MyxDeTouVa(Lin).Text = ClsYll.MaxDeTouVa_SurZon(Lin).ToString
                Lbl_VacConsec(Lin).Text = ClsYll.MaxVacConsec_SurZon(Lin).ToString
            Next
        End If
    End Sub
    ''' <summary>
    ''' Toggles the statistics view. If this turns statistics on while ClsYll.TachEnCours is set,
    ''' the method leaves after flipping the flag, so nothing on screen changes. The next click then
    ''' turns the flag off and runs the hide path.
    ''' </summary>
    Private Sub Bttn_Stats_Clicked()
        '(non Design)

        Dim Lin As Integer
        AfficheStat = Not AfficheStat

        If AfficheStat And ClsYll.TachEnCours Then Exit Sub

        For Lin = 0 To LiDYllMax - 1
            ' Each row shows either its gap button or its statistics labels, never both.
            Bttn_EcarDeVis(Lin).Visible = Not (AfficheStat)
            Montrer_LigneVisée(Lin)
            '----------------------------------------------------------------
            Lbl_MinHeb(Lin).Visible = AfficheStat
            Lbl_HrConsec(Lin).Visible = AfficheStat
            '----------------------------------------------------------------
            Lbl_MyxDeWET(Lin).Visible = AfficheStat
            Lbl_MyxDeTouVa(Lin).Visible = AfficheStat
            Lbl_MyxDeWELC(Lin).Visible = AfficheStat
            Lbl_MyxDeWECT(Lin).Visible = AfficheStat
            Lbl_VacConsec(Lin).Visible = AfficheStat
        Next

        ' The labels are filled after they are made visible. Rafraichir_LblStat writes nothing
        ' when statistics were just hidden.
        Rafraichir_LblStat()
        Colorer_Bttn_Stats()
        BullAide_BttnStats()

        ' The zone check over PremKoyll..DernKoyll runs only when statistics become visible.
        If AfficheStat Then ClsYll.ContrôlZon(PremKoyll, DernKoyll)
    End Sub
    ''' <summary>
    ''' When statistics are on, the button uses the panel-3 theme colors and the first caption; when
    ''' off, it takes the form's own colors and the second caption.
    ''' </summary>
    Sub Colorer_Bttn_Stats()

        With Bttn_Stats
            If AfficheStat Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel3
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel3
                .Text = FormANT_Bttn_Stats_v1_Txt
            Else
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
                .Text = FormANT_Bttn_Stats_v2_Txt
            End If
        End With
    End Sub
#End Region


#Region "YNT - Paramétrage"
    ''' <summary>
    ''' Copies each row's zone maxima from ClsYll into that row's record. The argument order (TouVa,
    ''' VacConsec, NbrDeWET, MnsConsec, WECT, WELC) must match Modiff_AllMyx's parameters.
    ''' SaisieActive stays False until the controls are refreshed and the zone PremKoyll..DernKoyll
    ''' is checked again.
    ''' </summary>
    Private Sub Bttn_Caler_Clicked()

        Dim Lin As Integer
        SaisieActive = False

        With ClsYll
            For Lin = 0 To LiDYllMax - 1
                ClsDgt.Modiff_AllMyx(ClsDgt.lstDgt(.IDDGT_Lin(Lin)), .MaxDeTouVa_SurZon(Lin), .MaxVacConsec_SurZon(Lin), _
                                   .NbrDeWET_SurZon(Lin), .MaxMnsConsec_SurZon(Lin), .MaxDeWECT_SurZon(Lin), .MaxDeWELC_SurZon(Lin))
            Next
        End With

        Rafraichir_AllUpDo()
        FormYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Resets every row's record through Init_AllMyx, with the same SaisieActive bracket as
    ''' Bttn_Caler_Clicked. Its zone check covers ClsByc.PreColOtt..DerColOtt instead of
    ''' PremKoyll..DernKoyll.
    ''' </summary>
    Private Sub Bttn_IniPar_Clicked()

        Dim Lin As Integer
        SaisieActive = False

        With ClsYll
            For Lin = 0 To LiDYllMax - 1
                ClsDgt.Init_AllMyx(ClsDgt.lstDgt(.IDDGT_Lin(Lin)))
            Next
        End With

        Rafraichir_AllUpDo()
        FormYll.ContrôlZon_LLcPln(ClsByc.PreColOtt, ClsByc.DerColOtt)
        SaisieActive = True
    End Sub
    Private Sub Bttn_CopIni_Clicked()

        Form_AIN.OUVRIR_PARAMS(29)
    End Sub
    ''' <summary>
    ''' Lets the shared context menu know the shared button was pressed.
    ''' </summary>
    Private Sub Bttn_Shared_MouseDown(sender As Object, e As MouseEventArgs)
        '(non design)

        ControlNameSelected = "Bttn_Shared"
    End Sub
#End Region

End Class
