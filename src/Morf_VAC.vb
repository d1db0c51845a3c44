' Lets the user edit one entry of Klsvac.LstVak at a time. The entry's name is chosen in ComboVac,
' its NCren and Duree in the slot and duration combos, its activation through BttnActiver, and its
' exclusions in a grid of up to 10×5 ComboBan cells bound to VacId.Papos(row).AJmoins(col).CteVac.
' The constructor builds the layout once (FontInit, IniLang, Construire, IniLang_ForReg).
' Montrer_Fiche and Rafraichir then copy VacId into the controls with SaisieActive off, so the
' change handlers ignore programmatic updates. Each handler writes the user's choice back into
' VacId, stores it in Klsvac, saves, and refreshes whichever other forms are open. Dimensionner
' sizes the form from ExtensVOk, ExtensHOk, the rows in use and Chart1, and ControlNameSelected,
' set on MouseDown, tells the palette menu items which theme colour to change.
Imports BBase
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Public Class Morf_VAC
    ''' <summary>
    ''' Balloon tooltip set. BullAide_init disposes and recreates it, and it stays Nothing while the
    ''' InfoBulles setting is off, so other code must not assume it exists.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    '-Déclaration des variables
    Private LblH_Lar, LblH_Hau, EcartL_LblH, EcartH_Ban As Integer
    Private LblReg_Lar As Integer
    Private mhr1, mhr2 As Stc_Mhr
    ''' <summary>
    ''' Column headers 0..4. Index 2 is created only when My_Settings_CrenEnCom is set; otherwise it
    ''' stays Nothing, which is why every loop over columns either tests that setting or skips 2.
    ''' </summary>
    Private LblH(4) As Label
    ''' <summary>
    ''' The entry currently shown and edited. Handlers change its fields, then assign it back into
    ''' Klsvac.LstVak(Klsvac.Id_Vac) before saving. While the user types a name that does not exist
    ''' yet, only NomVac is replaced, and Klsvac.Id_Vac keeps pointing at the previously shown
    ''' entry.
    ''' </summary>
    Private VacId As Stk_Vak
    ''' <summary>
    ''' SaisieActive gates every change handler and is switched off around programmatic updates to
    ''' the controls. ExtensHOk (chart shown) and ExtensVOk (grid shown) are toggled by the two
    ''' extension buttons; Construire sets both to True.
    ''' </summary>
    Private SaisieActive, ExtensHOk, ExtensVOk As Boolean
    ''' <summary>
    ''' Exclusion grid indexed (row, column): rows 0..9, columns 0..4. Column 2 exists only with
    ''' My_Settings_CrenEnCom, so its cells may be Nothing.
    ''' </summary>
    Private ComboBan(9, 4) As ComboBox
    Private LblRegEx(9) As Label
    ''' <summary>
    ''' ComboBan_Chgt must be True for ComboBan_change to act. Rafraichir sets it only after the
    ''' grid is filled, and Change_Bans and Rafraichir_Max clear it. Verrouilled remembers the last
    ''' state Verrouillage applied, so repeated calls with the same value do nothing.
    ''' </summary>
    Private ComboBan_Chgt, Verrouilled As Boolean
    ''' <summary>
    ''' Font sizes saved by IniTailleFont_BttnAllLLc and IniTailleFont_BttnYllLLc before they
    ''' recompute. ACTU_OTHERMORFS compares old and new values to choose between a full
    ''' AppliquerZoom rebuild and a lighter refresh.
    ''' </summary>
    Private OldTailleFontAllBttnLLc, OldTailleFontYllBttnLLc As Integer
    ''' <summary>
    ''' Holds "Form_VAC", "PanelDep", "PanelDurEtCren", "LblHmoins", "LblHplus" or "". It is set by
    ''' the MouseDown handlers and read by the palette menu items and MAJ_Thème to decide which
    ''' colour to change.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' Inner margins used to place the slot and duration controls inside PanelCrenDur.
    ''' </summary>
    Private MargeHPanel, MargeVPanel As Integer
    ''' <summary>
    ''' Called at the end of Construire with CoeffTaskAff, after every dynamic label and combo has
    ''' been added to Me.Controls, so they are scaled too. A coefficient of exactly 1 skips both
    ''' passes.
    ''' </summary>
    Private Sub Redim_Controls(ByVal Coeff As Double)
        If Coeff <> 1 Then
            InitControlSizesRecursive(Me.Controls)
            ResizeControlsRecursive(Me.Controls, Coeff)
        End If
    End Sub
    ''' <summary>
    ''' Paint handler attached in the constructor to six buttons. It draws a raised 3D edge over the
    ''' whole client rectangle after normal painting; sender is late-bound to read Width and Height.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Paint handler for PanelCrenDur; draws an etched frame around its full area.
    ''' </summary>
    Private Sub Panel_PaintEtched(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Etched)
    End Sub
    ''' <summary>
    ''' Paints a raised border around the whole window outline on each form Paint. GetWindowDC gives
    ''' a device context that covers the non-client area as well. Any exception is swallowed, so a
    ''' failed draw only leaves the border missing.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' The DC is released only after the Using block has disposed the Graphics built on
                ' it, so the handle is no longer in use when it is given back.
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub
    '=======================================================================================================================
    Public Sub Construire()
        ' Lays out the static designer controls and creates the dynamic ones. Order matters:
        ' PanelDepend is sized first because every later position is derived from it. The right
        ' edge of BttnExtensH then fixes the right edge of PanelCrenDur, of the headers and of the
        ' chart. Example: Lar_Cbo 100 and BttnActiver width 109 give PanelDepend a width of 100 +
        ' 109 + 5 + 4 + 5 = 223.
        Dim lc_0_10, Hau_Bttn, Lig, Lar_BttnVac, Lar_CbCren, MargeV, Col As Integer
        Dim Hau_Cbo, Lar_Cbo As Integer
        ' The form stays hidden while controls are being moved.
        Me.Visible = False
        Lar_Cbo = 100
        Hau_Cbo = 23
        ' lc_0_10 first serves as BttnActiver's width (109); it is reused later as a loop counter
        ' for the slot and minute lists.
        lc_0_10 = 109
        Hau_Bttn = BttnVacSuiv.Height + 1
        ' Narrower headers and cells (80 instead of 90) when the fifth, middle column is present,
        ' so five columns fit roughly where four wider ones did.
        If My_Settings_CrenEnCom Then
            LblH_Lar = 80
        Else
            LblH_Lar = 90
        End If
        LblH_Hau = 25
        EcartL_LblH = LblH_Lar + 6
        EcartH_Ban = LblH_Hau + 2
        LblReg_Lar = 120
        'Boutons
        ComboVac.Size = New System.Drawing.Size(Lar_Cbo, Hau_Cbo)
        BttnActiver.Size = New System.Drawing.Size(lc_0_10, Hau_Bttn)
        Lar_CbCren = 50
        'Cadre Dépendances
        PanelDepend.Location = New System.Drawing.Point(6, 7)
        PanelDepend.Size = New System.Drawing.Size(ComboVac.Size.Width + BttnActiver.Size.Width + 5 + 4 + 5, BttnActiver.Size.Height + 14)
        'Objets dans cadre dépendances
        MargeV = (PanelDepend.Size.Height - ComboVac.Size.Height) / 2
        ComboVac.Location = New System.Drawing.Point(5, MargeV)
        MargeV = ((PanelDepend.Size.Height - BttnActiver.Size.Height) / 2)
        BttnActiver.Location = New System.Drawing.Point(ComboVac.Location.X + ComboVac.Size.Width + 4, MargeV + 1)
        'Boutons de défilement PréSuiv
        BttnVacPréc.Location = New System.Drawing.Point(PanelDepend.Location.X + PanelDepend.Size.Width + 4, PanelDepend.Location.Y + BttnActiver.Location.Y)
        BttnVacSuiv.Location = New System.Drawing.Point(BttnVacPréc.Location.X + BttnVacPréc.Size.Width + 2, BttnVacPréc.Location.Y)
        'Panneau durée + cren 
        MargeHPanel = 6
        MargeVPanel = 7
        'Autres boutons de contrôle de vacs
        Lar_BttnVac = (PanelDepend.Size.Width + 4 + 2 * BttnVacPréc.Size.Width - BttnExtensV.Size.Width - BttnExtensH.Size.Width - 30) / 2
        BttnSupprVac.Size = New System.Drawing.Size(Lar_BttnVac - 2, Hau_Bttn)
        BttnAjoutVac.Size = New System.Drawing.Size(Lar_BttnVac - 2, Hau_Bttn)
        BttnRenomVac.Size = New System.Drawing.Size(Lar_BttnVac + 4, Hau_Bttn)
        ' The delete and add buttons occupy the same spot; Montrer_VacExist shows the add button
        ' only for an unknown name and the delete button only for an existing one, so at most one
        ' of them is visible.
        BttnSupprVac.Location = New System.Drawing.Point(PanelDepend.Location.X + PanelDepend.Size.Width + 10 + 2 * BttnVacPréc.Size.Width, BttnVacSuiv.Location.Y)
        BttnAjoutVac.Location = New System.Drawing.Point(BttnSupprVac.Location.X, BttnSupprVac.Location.Y)
        BttnRenomVac.Location = New System.Drawing.Point(BttnSupprVac.Location.X + BttnSupprVac.Size.Width + 2, BttnSupprVac.Location.Y)
        BttnExtensV.Location = New System.Drawing.Point(BttnRenomVac.Location.X + BttnRenomVac.Size.Width + 4, BttnSupprVac.Location.Y)
        BttnExtensH.Location = New System.Drawing.Point(BttnExtensV.Location.X + BttnExtensV.Size.Width + 4, BttnSupprVac.Location.Y)
        'Objets durée + Crén
        ComboCren.Size = New System.Drawing.Size(Lar_CbCren, ComboCren.Size.Height)
        CombDureeMn.Size = New System.Drawing.Size(Lar_CbCren, CombDureeMn.Size.Height)
        CombDureeHr.Size = New System.Drawing.Size(Lar_CbCren, CombDureeHr.Size.Height)
        ' The panel stretches from PanelDepend's left edge to the right edge of BttnExtensH, and
        ' its height is one combo plus a top and bottom margin.
        PanelCrenDur.Size = New System.Drawing.Size(BttnExtensH.Location.X + BttnExtensH.Size.Width - PanelDepend.Location.X, ComboCren.Size.Height + 2 * MargeVPanel)
        PanelCrenDur.Location = New System.Drawing.Point(PanelDepend.Location.X, PanelDepend.Location.Y + PanelDepend.Size.Height + 2 * MargeVPanel)
        LblCren.Location = New System.Drawing.Point(MargeHPanel, MargeVPanel - 2)
        ComboCren.Location = New System.Drawing.Point(LblCren.Location.X + LblCren.Size.Width + 20, MargeVPanel)
        ' The duration controls are placed right to left from the panel's right margin: minutes,
        ' the hour label, hours, then LblDuree. Each position depends on the previous one's X.
        CombDureeMn.Location = New System.Drawing.Point((PanelCrenDur.Size.Width - CombDureeMn.Size.Width - MargeHPanel), ComboCren.Location.Y)
        LblDureeHr.Location = New System.Drawing.Point(CombDureeMn.Location.X - LblDureeHr.Size.Width - 3, ComboCren.Location.Y + 2)
        CombDureeHr.Location = New System.Drawing.Point(LblDureeHr.Location.X - CombDureeHr.Size.Width - 3, ComboCren.Location.Y)
        LblDuree.Location = New System.Drawing.Point(CombDureeHr.Location.X - LblDuree.Size.Width - 2, LblCren.Location.Y)
        ' LblExclus sits below PanelCrenDur; its Y is the reference for the headers, row labels
        ' and every ComboBan row.
        If My_Settings_CrenEnCom Then
            LblExclus.Location = New System.Drawing.Point(PanelDepend.Location.X + 2, PanelCrenDur.Location.Y + PanelCrenDur.Size.Height + 2 * MargeVPanel + 10)
        Else
            LblExclus.Location = New System.Drawing.Point(PanelDepend.Location.X + 6, PanelCrenDur.Location.Y + PanelCrenDur.Size.Height + 2 * MargeVPanel + 10)
        End If
        'Init des booléens
        ExtensHOk = True
        ExtensVOk = True
        BttnSupprVac.Location = New System.Drawing.Point(BttnAjoutVac.Location.X, BttnAjoutVac.Location.Y)
        '
        ComboBan_Chgt = False
        SaisieActive = False
        'Ajout des Crens
        For lc_0_10 = 1 To EcarKren
            ComboCren.Items.Add(lc_0_10.ToString)
        Next
        'Ajout des mn
        lc_0_10 = 0
        Do
            CombDureeMn.Items.Add(lc_0_10.ToString)
            lc_0_10 += 5
        Loop While lc_0_10 <= 59
        '
        For Col = 0 To 1
            Creer_LblH(Col)
        Next
        If My_Settings_CrenEnCom Then
            Creer_LblH(2)
        End If
        For Col = 3 To 4
            Creer_LblH(Col)
        Next
        'MakeComboBanCtls : 1 ComboBan et 1 LblReg par ligne, UNE Ligne par Niveau 
        For Lig = 0 To 9
            Creer_LblRegEx(Lig)
            For Col = 0 To 1
                Creer_ComboBan(Lig, Col)
            Next
            If My_Settings_CrenEnCom Then
                Creer_ComboBan(Lig, 2)
            End If
            For Col = 3 To 4
                Creer_ComboBan(Lig, Col)
            Next
        Next
        Redim_Controls(CoeffTaskAff)
    End Sub
    ''' <summary>
    ''' Runs in the constructor before Construire, so that any size the new fonts give these
    ''' controls is already in place when Construire reads LblCren, LblDuree and LblExclus sizes.
    ''' </summary>
    Public Sub FontInit()
        ComboVac.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        BttnActiver.Font = New Font("Microsoft Tai Le", 10, FontStyle.Regular)
        BttnSupprVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)
        BttnAjoutVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)
        BttnRenomVac.Font = New Font("Microsoft Tai Le", 9, FontStyle.Regular)
        LblCren.Font = New Font("Palatino Linotype", 13, FontStyle.Regular)
        LblDuree.Font = New Font("Palatino Linotype", 13, FontStyle.Regular)
        ComboCren.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDureeHr.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        CombDureeMn.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        LblDureeHr.Font = New Font("Times New Roman", 10, FontStyle.Bold)
        LblExclus.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' Order matters: IniLang fills the static texts before Construire measures and places the
    ''' controls. IniLang_ForReg must come after Construire, because it writes to the labels
    ''' Construire creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Set_BttnSys(BttnActiver, Color.WhiteSmoke)
        Set_BttnSys(BttnAjoutVac, Color.Gainsboro)
        Set_BttnSys(BttnRenomVac, Color.Gainsboro)
        Set_BttnSys(BttnSupprVac, Color.Gainsboro)

        AddHandler BttnActiver.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAjoutVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRenomVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler PanelCrenDur.Paint, AddressOf Panel_PaintEtched

        FontInit()
        IniLang()
        Construire()
        IniLang_ForReg()
        AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        BttnMaVac.Visible = False
        BttnMaVac.AutoSize = True
        RecalFormVac = False
        Verrouilled = False
        ' BullAide_init checks the same setting again, so calling it directly when the setting is
        ' off just leaves BullAide as Nothing.
        If My.Settings.InfoBulles Then BullAide_init()
    End Sub
    ''' <summary>
    ''' Picks the PanelDepend and BttnActiver tooltip by whether the entry at Klsvac.Id_Vac is
    ''' activated. BullAide must already exist, so it is called only from inside BullAide_init.
    ''' </summary>
    Private Sub BullAide_PanelDep_Aid()
        With BullAide
            If Klsvac.LstVak(Klsvac.Id_Vac).EstActivée Then
                .SetToolTip(BttnActiver, Couleur_des_tâches_Aid)
                .SetToolTip(PanelDepend, Couleur_des_tâches_Aid)
            Else
                .SetToolTip(BttnActiver, Activer_une_tâche_Aid)
                .SetToolTip(PanelDepend, Activer_une_tâche_Aid)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Disposes any previous tooltip before deciding whether to build a new one, so repeated calls
    ''' after a settings change do not pile up tooltip instances.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If

        BullAide = Nothing

        If My.Settings.InfoBulles Then
            Dim LbcIdx As Integer
            BullAide = New ToolTip()
            With BullAide
                ' Delays are in milliseconds: shown after 2 s, hidden after 4 s, 0.5 s between
                ' neighbouring controls.
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                .SetToolTip(ComboVac, MaxCaract_Aid)
                .SetToolTip(BttnVacSuiv, Que_les_vacs_actives_Aid)
                .SetToolTip(BttnVacPréc, Que_les_vacs_actives_Aid)
                .SetToolTip(LblExclus, Règles_Interdites_Aid)
                For LbcIdx = 0 To 9
                    .SetToolTip(LblRegEx(LbcIdx), Règles_Interdites_Aid)
                Next
                ' The middle header gets its own text and exists only with the setting, so the
                ' header loop is split around index 2.
                For LbcIdx = 0 To 1
                    .SetToolTip(LblH(LbcIdx), Règles_Interdites_Aid)
                Next
                If My_Settings_CrenEnCom Then
                    .SetToolTip(LblH(2), CrenEnComm_Aid)
                End If
                For LbcIdx = 3 To 4
                    .SetToolTip(LblH(LbcIdx), Règles_Interdites_Aid)
                Next
                BullAide_PanelDep_Aid()
            End With
        End If

    End Sub
    ''' <summary>
    ''' Maps a clicked header to a colour group by its visible text: the two left headers go to
    ''' "LblHmoins" and the two right ones to "LblHplus". Any other text, the middle header
    ''' included, leaves ControlNameSelected unchanged, so this only matches when the text built in
    ''' IniLang_ForReg is exactly one of these four strings.
    ''' </summary>
    Private Sub LblH_MouseDown(sender As Object, e As MouseEventArgs)
        Select Case sender.text.ToString
            Case "J-2"
                ControlNameSelected = "LblHmoins"
            Case "J-1"
                ControlNameSelected = "LblHmoins"
            Case "J+1"
                ControlNameSelected = "LblHplus"
            Case "J+2"
                ControlNameSelected = "LblHplus"
        End Select
    End Sub
    ''' <summary>
    ''' Places header i so that the last header's right edge meets BttnExtensH's right edge. X_Deb
    ''' subtracts all steps plus one width, and DecalX adds back the steps up to column i. Example
    ''' with the middle column off, L = 90 and E = 96: i = 4 gives DecalX = 96 + 96 + 8 + 96 + 96 =
    ''' 392. X_Deb is right - (384 + 8 + 90), so X = right - 90.
    ''' </summary>
    Private Sub Creer_LblH(ByVal i As Integer)
        Dim DecalX, X_Deb, EcartL_Col2, Col As Integer
        DecalX = 0
        If My_Settings_CrenEnCom Then
            X_Deb = BttnExtensH.Location.X + BttnExtensH.Size.Width - (5 * EcartL_LblH + LblH_Lar)
        Else
            EcartL_Col2 = 8
            X_Deb = BttnExtensH.Location.X + BttnExtensH.Size.Width - (4 * EcartL_LblH + EcartL_Col2 + LblH_Lar)
        End If
        LblH(i) = New Label
        With LblH(i)
            For Col = 0 To i
                ' Without the middle column, the step past index 2 is only EcartL_Col2 (8 px),
                ' which closes the gap the missing header would leave.
                If (Col <> 2) Or My_Settings_CrenEnCom Then
                    DecalX += EcartL_LblH
                Else
                    DecalX += EcartL_Col2
                End If
            Next
            ' Headers sit 4 px above LblExclus's top.
            .Location = New System.Drawing.Point(X_Deb + DecalX, LblExclus.Location.Y - 4)
            .Size = New System.Drawing.Size(LblH_Lar, LblH_Hau)
            .Font = New Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            ' Right-clicking a header opens the palette menu; LblH_MouseDown has already recorded
            ' which group was clicked.
            .ContextMenuStrip = ContextMS_VAC
            .Name = "Lbl_J" & i
        End With
        AddHandler LblH(i).MouseDown, AddressOf LblH_MouseDown
        Me.Controls.Add(LblH(i))
    End Sub
    ''' <summary>
    ''' Row labels stack at EcartH_Ban intervals starting 15 px below LblExclus. The cells of the
    ''' same row start 12 px below it, so each label sits 3 px lower than its combos.
    ''' </summary>
    Private Sub Creer_LblRegEx(ByVal j As Integer)
        LblRegEx(j) = New Label
        With LblRegEx(j)
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            If My_Settings_CrenEnCom Then
                .Location = New System.Drawing.Point(12, LblExclus.Location.Y + LblExclus.Size.Height + 15 + j * EcartH_Ban)
            Else
                .Location = New System.Drawing.Point(16, LblExclus.Location.Y + LblExclus.Size.Height + 15 + j * EcartH_Ban)
            End If
            .Name = "LblRegEx_" & j
            .Size = New Size(LblReg_Lar, 20)
            .BackColor = Color.Transparent
            .ForeColor = Me.ForeColor
        End With
        Me.Controls.Add(LblRegEx(j))
    End Sub
    ''' <summary>
    ''' Rebuilds the choices for cell (i, j). The list starts with "...", which the code treats as
    ''' an empty cell, followed by every entry name from index 1 on (entry 0 is never offered). A
    ''' name is left out when another row of the same column already holds it. Example: if column 3
    ''' holds B in row 1, B is missing from the list of every other row's column-3 cell but stays in
    ''' row 1's list.
    ''' </summary>
    Private Sub RefreshComboBan(ByVal i As Integer, ByVal j As Integer)
        Dim IdVak, Lig As Integer
        Dim DéjàUtilisée As Boolean
        ComboBan(i, j).Items.Clear()
        ComboBan(i, j).Items.Add("...")
        'Ajout des noms de vacs
        For IdVak = 1 To Klsvac.LstVak.Count - 1
            DéjàUtilisée = False
            For Lig = 0 To 9
                If i <> Lig Then
                    If VacId.Papos(Lig).AJmoins(j).CteVac = Klsvac.LstVak(IdVak).NomVac Then
                        DéjàUtilisée = True
                        Exit For
                    End If
                End If
            Next
            If Not DéjàUtilisée Then
                ComboBan(i, j).Items.Add(Klsvac.LstVak(IdVak).NomVac)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes all present cells with SaisieActive off so their SelectedIndexChanged events are
    ''' ignored. The i &lt;&gt; 2 tests in both loops are always true; column 2 is handled
    ''' separately under the setting. SaisieActive is left True on exit, so Rafraichir turns it off
    ''' again right after calling this.
    ''' </summary>
    Public Sub RefreshAllComboBans()
        SaisieActive = False
        For Lig = 0 To 9
            For i = 0 To 1
                If (i <> 2) Or My_Settings_CrenEnCom Then
                    RefreshComboBan(Lig, i)
                End If
            Next
            If My_Settings_CrenEnCom Then
                RefreshComboBan(Lig, 2)
            End If
            For i = 3 To 4
                If (i <> 2) Or My_Settings_CrenEnCom Then
                    RefreshComboBan(Lig, i)
                End If
            Next
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Checks whether entry VacBan lists the current entry in the mirrored column 4 - RanBan.
    ''' Columns pair 0↔4, 1↔3 and 2↔2: an exclusion at J-2 on one entry is held at J+2 on the other.
    ''' It returns False when VacBan is not found (index -1) or no row matches.
    ''' </summary>
    Public Function RéciproquExist(ByVal VacBan As String,
                                   ByVal RanBan As Integer) As Boolean
        Dim IdVacBan, Lig As Integer
        IdVacBan = Klsvac.Index_LstVak(VacBan)
        If IdVacBan > -1 Then
            For Lig = 0 To 9
                If Klsvac.LstVak(IdVacBan).Papos(Lig).AJmoins(4 - RanBan).CteVac = VacId.NomVac Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    '=======================================================================================================================
    Private Sub Change_Bans(ByVal i As Integer, ByVal j As Integer)
        Dim IdAutreVac, LigCour, Lig As Integer
        Dim AncVac As String
        LigCour = 0
        If ComboVac.Items.Contains(ComboVac.Text) And Klsvac.ExisteDansLstVak(VacId) Then
            AncVac = VacId.Papos(i).AJmoins(j).CteVac
            VacId.Papos(i).AJmoins(j).CteVac = ComboBan(i, j).Text.Trim(" ")
            ' If a real name is being replaced, the first row of that entry's mirrored column that
            ' names the current entry is emptied, but only when RéciproquExist finds such a row.
            If AncVac <> "..." Then
                If RéciproquExist(AncVac, j) Then
                    IdAutreVac = Klsvac.Index_LstVak(AncVac)
                    If IdAutreVac > -1 Then
                        For Lig = 0 To 9
                            If Klsvac.LstVak(IdAutreVac).Papos(Lig).AJmoins(4 - j).CteVac = VacId.NomVac Then
                                Klsvac.LstVak(IdAutreVac).Papos(Lig).AJmoins(4 - j).CteVac = "..."
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            If VacId.Papos(i).AJmoins(j).CteVac <> "..." Then
                ' The new partner gets the current name in the first empty row of its mirrored
                ' column. If all ten rows are filled, the loop finds no "..." and nothing is
                ' written.
                If Not RéciproquExist(VacId.Papos(i).AJmoins(j).CteVac, j) Then
                    IdAutreVac = Klsvac.Index_LstVak(VacId.Papos(i).AJmoins(j).CteVac)
                    If IdAutreVac > -1 Then
                        For Lig = 0 To 9
                            If Klsvac.LstVak(IdAutreVac).Papos(Lig).AJmoins(4 - j).CteVac = "..." Then
                                Klsvac.LstVak(IdAutreVac).Papos(Lig).AJmoins(4 - j).CteVac = VacId.NomVac
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            ' Moves non-empty values of column j up so the empty rows are at the bottom. Example:
            ' [A, ..., B, ..., ...] — row 0 holds A so LigCour goes to 1; row 1 is empty, B is
            ' found at row 2, moved up and row 2 cleared, LigCour becomes 2. Row 2 is then empty,
            ' the search reaches row 9 without a value, and Exit Do ends the pass, giving [A, B,
            ' ..., ...].
            Do While LigCour < 9
                If VacId.Papos(LigCour).AJmoins(j).CteVac = "..." Then
                    For Lig = (LigCour + 1) To 9
                        If VacId.Papos(Lig).AJmoins(j).CteVac <> "..." Then
                            VacId.Papos(LigCour).AJmoins(j).CteVac = VacId.Papos(Lig).AJmoins(j).CteVac
                            VacId.Papos(Lig).AJmoins(j).CteVac = "..."
                            LigCour += 1
                            Exit For
                        Else
                            If Lig = 9 Then
                                Exit Do
                            End If
                        End If
                    Next
                Else
                    LigCour += 1
                End If
            Loop
            With Klsvac
                ' VacId is written back before Enreg_FiVac so the saved file holds the change, and
                ' it is read back after BanEnExc so the form shows whatever BanEnExc changed in
                ' the list.
                VacId.AuxNormes()
                .LstVak(.Id_Vac) = VacId
                .Enreg_FiVac()
                .BanEnExc()
                VacId = .LstVak(.Id_Vac)
                ' Cleared before Rafraichir so the cell updates it makes cannot re-enter
                ' Change_Bans; Rafraichir sets it back to True once the grid is filled.
                ComboBan_Chgt = False
                Rafraichir(True)
                Dimensionner()
            End With
            If ModAll Then
                If MorfAll IsNot Nothing Then
                    MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
                End If
            Else
                If MorfYll IsNot Nothing Then
                    MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' One handler shared by every cell. The changed cell is found by focus instead of sender. Exit
    ''' For leaves only the column loop and the row loop keeps scanning, which gives the same result
    ''' because at most one control holds focus. The Contains check stops text that is not one of
    ''' the cell's items from being applied.
    ''' </summary>
    Private Sub ComboBan_change(sender As Object, e As System.EventArgs)
        If SaisieActive Then
            If ComboBan_Chgt Then
                Dim i, j, BanI, BanJ As Integer
                For i = 0 To 9
                    For j = 0 To 4
                        If (j <> 2) Or My_Settings_CrenEnCom Then
                            If ComboBan(i, j).Focused Then
                                BanI = i
                                BanJ = j
                                Exit For
                            End If
                        End If
                    Next
                Next
                If ComboBan(BanI, BanJ).Items.Contains(ComboBan(BanI, BanJ).Text) Then
                    Change_Bans(BanI, BanJ)
                End If
            End If
        End If
    End Sub
    '=======================================================================================================================
    Private Sub Creer_ComboBan(ByVal i As Integer,
                               ByVal j As Integer)
        ' DropDownList style limits a cell to its item list. The cell's X comes from header j, so
        ' LblH(j) must already exist. The change handler is attached after the cell is added to
        ' the form.
        ComboBan(i, j) = New System.Windows.Forms.ComboBox
        With ComboBan(i, j)
            .Size = New System.Drawing.Size(LblH_Lar, 20)
            .Font = New Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
            .Location = New System.Drawing.Point(LblH(j).Location.X, LblExclus.Location.Y + LblExclus.Size.Height + 12 + i * EcartH_Ban)
            ' Names follow the "Bx<row>By<col>" pattern, for example "Bx3By4".
            .Name = "Bx" & i & "By" & j
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With
        Me.Controls.Add(ComboBan(i, j))
        AddHandler ComboBan(i, j).SelectedIndexChanged, AddressOf ComboBan_change
    End Sub
    ''' <summary>
    ''' Row labels are numbered from 1 (row 0 shows 1). Header suffixes come from i - 2: ToString
    ''' gives "-2" and "-1", index 2 gets "0", and indexes 3 and 4 get "+1" and "+2".
    ''' </summary>
    Public Sub IniLang_ForReg()
        For i = 0 To 9
            LblRegEx(i).Text = FormVAC_LblReg_Txt & i + 1
        Next i

        For i = 0 To 1
            LblH(i).Text = FormVac_HReg_Txt & (i - 2).ToString
        Next
        If My_Settings_CrenEnCom Then
            LblH(2).Text = FormVac_HReg_Txt & "0"
        End If
        For i = 3 To 4
            LblH(i).Text = FormVac_HReg_Txt & "+" & (i - 2).ToString
        Next
    End Sub
    ''' <summary>
    ''' Fills the static texts from the language strings; only the first two context menu items are
    ''' renamed.
    ''' </summary>
    Public Sub IniLang()
        Me.Text = " " & FormVAC_MainTit_Txt
        ' Context Menu 
        With ContextMS_VAC
            .Items.Item(0).Text = COMForm_Palette1_Txt
            .Items.Item(1).Text = COMForm_Palette2_Txt
        End With
        'Boutons Ajouter, Supprimer, Renommer"
        BttnAjoutVac.Text = COMForm_BttnAjout_Txt
        BttnSupprVac.Text = COMForm_BttnSuppr_Txt
        BttnRenomVac.Text = COMForm_BttnRenom_Txt
        'Durée Cren
        LblDuree.Text = COMForm_LblTitrDurée_Txt
        LblCren.Text = COMForm_LblTitrNCren_Txt
        'Exclusions
        LblExclus.Text = FormVAC_LblExclus_Txt
    End Sub
    ''' <summary>
    ''' Hour choices run 0..NCren. The current duration is shown, and minutes can be picked only
    ''' while the hours are below NCren and no task runs in either mode. Example: NCren 3 gives
    ''' items 0..3; a duration of 3 h leaves minutes disabled.
    ''' </summary>
    Private Sub Init_ComboDureeHr()
        SaisieActive = False
        Dim NbHr As Integer
        With VacId
            CombDureeHr.Items.Clear()
            For NbHr = 0 To .NCren
                CombDureeHr.Items.Add(NbHr.ToString)
            Next
            CombDureeHr.Text = .Duree.hr
            CombDureeMn.Text = .Duree.mn
            CombDureeMn.Enabled = .Duree.hr < .NCren And Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        End With
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Entry point to show the entry at idV. Id_Vac and VacId are set before anything is filled,
    ''' because every later step reads them. Rafraichir_Thème then colours the panels using the
    ''' activation state Rafraichir has just shown, and Dimensionner sizes the form last.
    ''' </summary>
    Public Sub Montrer_Fiche(idV As Integer)
        Klsvac.Id_Vac = idV
        VacId = Klsvac.LstVak(idV)
        Init_ComboVac()
        Rafraichir(True)
        Rafraichir_Thème()
        Dimensionner()
    End Sub
    ''' <summary>
    ''' Lists every entry, index 0 included, and shows VacId's trimmed name; SaisieActive stays off
    ''' so ComboVac_TextChanged ignores the refill.
    ''' </summary>
    Public Sub Init_ComboVac()
        Dim IdVak As Integer

        SaisieActive = False
        With Klsvac
            ComboVac.Items.Clear()
            For IdVak = 0 To .LstVak.Count - 1
                ComboVac.Items.Add(.LstVak(IdVak).NomVac)
            Next
            ComboVac.Text = VacId.NomVac.Trim(" ")
        End With
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Builds one bar per activated entry in Chart1 from three series, each Y being the default
    ''' DateTime plus a TimeSpan. Series 0 is a transparent one-hour bar, series 1 shows Duree in
    ''' the entry's colour, and series 2 shows NCren hours minus Duree in white. Points are added
    ''' from the highest rank down, so point i belongs to rank RangDerAct - i. Any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs()
        Dim DateZéro As DateTime
        Dim LongBarre As TimeSpan
        Dim Rang As Integer
        Dim Reste As Stc_Mhr
        DateZéro = Nothing
        If Klsvac.RangDerAct > -1 Then
            Try
                Chart1.PaletteCustomColors = CoulTâches
                'Série 0
                Chart1.Series(0).Points.Clear()
                For i = 0 To Klsvac.RangDerAct
                    Rang = Klsvac.RangDerAct - i
                    With Klsvac.LstVak(Klsvac.IdAptDansLstVak(Rang))
                        ' Fixed one-hour length for series 0; the transparent colour below keeps
                        ' it invisible while it still takes up the bar's first hour.
                        LongBarre = New TimeSpan(0, 1, 0, 0)
                        Chart1.Series(0).Points.AddXY(.NomVac, DateZéro.Add(LongBarre))
                        With Chart1.Series(0)
                            .Points(i).Color = Color.Transparent
                        End With
                    End With
                Next
                'Série 1
                Chart1.Series(1).Points.Clear()
                For i = 0 To Klsvac.RangDerAct
                    Rang = Klsvac.RangDerAct - i
                    With Klsvac.LstVak(Klsvac.IdAptDansLstVak(Rang))
                        LongBarre = New TimeSpan(0, .Duree.hr, .Duree.mn, 0)
                        Chart1.Series(1).Points.AddXY(.NomVac, DateZéro.Add(LongBarre))
                        With Chart1.Series(1)
                            .Points(i).Color = ColorPoints(Rang)
                        End With
                        Chart1.Series(1).Points(i).ToolTip = MhrEnString(.Duree)
                    End With
                Next
                'Série 2 
                Chart1.Series(2).Points.Clear()
                For i = 0 To Klsvac.RangDerAct
                    Rang = Klsvac.RangDerAct - i
                    With Klsvac.LstVak(Klsvac.IdAptDansLstVak(Rang))
                        ' NCren is turned into minutes (for example 8 slots give 480) before
                        ' Soustract removes Duree; the remainder is the white tail of the bar.
                        Reste = Soustract(MnsEnMhr(.NCren * 60), .Duree)
                        LongBarre = New TimeSpan(0, Reste.hr, Reste.mn, 0)
                        Chart1.Series(2).Points.AddXY(.NomVac, DateZéro.Add(LongBarre))
                        With Chart1.Series(2)
                            .Points(i).Color = Color.White
                        End With
                        Chart1.Series(2).Points(i).ToolTip = .NCren.ToString
                    End With
                Next
                Chart1.ChartAreas(0).RecalculateAxesScale()
                ' The chart starts at the right edge of BttnExtensH. Its height reaches the first
                ' grid row's bottom plus 14 px for each rank past the first, so with RangDerAct =
                ' 4 it adds 56 px.
                Chart1.Location = New System.Drawing.Point(BttnExtensH.Location.X + BttnExtensH.Size.Width, 0)
                Chart1.Size = New System.Drawing.Size(500, ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + 14 * Klsvac.RangDerAct)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets the form size. With ExtensVOk the width ends at the chart (when shown) or at
    ''' BttnExtensH. The height covers the grid rows in use plus MargeBas, and grows to the chart's
    ''' bottom when that is lower. When ExtensVOk is off, only the top panels are kept. It also
    ''' flips the two arrow images and the background layout.
    ''' </summary>
    Public Sub Dimensionner()
        '-- Init des variables
        Dim IntLarg, IntHaut, MargeBas As Integer
        ' 54 px at a scale of 1, scaled with CoeffTaskAff and rounded by CInt.
        MargeBas = CInt(54 * CoeffTaskAff)
        If ExtensVOk Then
            '-- Extension V
            '-Déterminer l'extension horizontale : Largeur:IntLarg, Cloé:XCloé
            If Klsvac.RangDerAct > -1 And ExtensHOk Then
                Rafraichir_ChartHrs()
                IntLarg = Chart1.Location.X + Chart1.Size.Width - 36
            Else
                IntLarg = BttnExtensH.Location.X + BttnExtensH.Size.Width
            End If
            '-Déterminer l'extension verticale : Hauteur:IntHaut, Cloé:YCloé
            If PremRegExist() And VacId.NivBanOp < 9 Then
                IntHaut = ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + (VacId.NivBanOp + 1) * EcartH_Ban + MargeBas
            Else
                IntHaut = ComboBan(0, 0).Location.Y + ComboBan(0, 0).Size.Height + VacId.NivBanOp * EcartH_Ban + MargeBas
            End If
            '-Redémender Hauteur:IntHaut en fonction du chart : IF > IF=chart.height
            If Klsvac.RangDerAct > -1 And ExtensHOk Then
                ' The chart wins when its bottom, less 16 scaled pixels, lies below the grid
                ' height.
                If ((Chart1.Location.Y + Chart1.Size.Height + MargeBas) - 16 * CoeffTaskAff) > IntHaut Then
                    IntHaut = CInt(Chart1.Location.Y + Chart1.Size.Height + MargeBas - 16 * CoeffTaskAff)
                End If
            End If
            '-Redimensionner d'après Largeur:IntLarg, Hauteur:IntHaut
            Me.Size = New System.Drawing.Size(IntLarg + 26, IntHaut)
        Else
            '-- Extension H
            '-Déterminer l'extension horizontale : Largeur:IntLarg, Cloé:XCloé
            IntLarg = PanelCrenDur.Location.X + PanelCrenDur.Size.Width
            '-Redimensionner d'après Largeur:IntLarg, Hauteur:IntHaut
            Me.Size = New System.Drawing.Size(IntLarg + 26, PanelDepend.Location.Y + MargeBas + 26 + 8 * CoeffTaskAff)
        End If
        '-Redéfinir le sens des flèches d'extension d'après IExtensOk 
        If ExtensHOk Then
            BttnExtensH.ImageIndex = 4
        Else
            BttnExtensH.ImageIndex = 5
        End If
        If ExtensVOk Then
            BttnExtensV.ImageIndex = 3
        Else
            BttnExtensV.ImageIndex = 2
        End If
        '---------------------------------------
        'Fond d'écran
        If My.Settings.WhitBG And Not ExtensVOk Then
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImageLayout = ImageLayout.Stretch
        End If

    End Sub
    ''' <summary>
    ''' True as soon as any present column of row 0 holds a value other than "..."; once found,
    ''' later columns are not read.
    ''' </summary>
    Public Function PremRegExist() As Boolean
        Dim Col As Integer
        Dim Existe As Boolean
        Existe = False
        For Col = 0 To 4
            If (Col <> 2) Or My_Settings_CrenEnCom Then
                If Not Existe Then
                    Existe = VacId.Papos(0).AJmoins(Col).CteVac <> "..."
                End If
            End If

        Next
        Return Existe
    End Function
    ''' <summary>
    ''' Enables or disables the editing controls only when the requested lock differs from
    ''' Verrouilled. ComboVac and the navigation buttons are not touched, so browsing stays possible
    ''' while locked. The Nothing test covers the missing column-2 cells.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        If (Not Verrouilled And Verrou) Or (Verrouilled And Not Verrou) Then
            BttnActiver.Enabled = Not Verrou
            BttnAjoutVac.Enabled = Not Verrou
            BttnSupprVac.Enabled = Not Verrou
            BttnRenomVac.Enabled = Not Verrou
            CombDureeHr.Enabled = Not Verrou
            CombDureeMn.Enabled = Not Verrou
            ComboCren.Enabled = Not Verrou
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
    ''' <summary>
    ''' Copies VacId into the controls with SaisieActive off. RefreshTitle is False when called
    ''' while the user types in ComboVac, so their text is not overwritten. The detail controls are
    ''' filled only when the shown name is a known item. The lock state is recomputed each time from
    ''' the running tasks and the activation state.
    ''' </summary>
    Public Sub Rafraichir(ByVal RefreshTitle As Boolean)
        '
        Dim PremisBanNonVide As Boolean = True
        Dim mc_1_0 As Integer
        SaisieActive = False
        Me.Text = " " & FormVAC_MainTit_Txt
        If RefreshTitle Then
            ComboVac.Text = VacId.NomVac
        End If
        Montrer_VacExist()
        If ComboVac.Items.Contains(ComboVac.Text.Trim(" ")) Then
            Rafraichir_PanelDepend()
            ComboCren.Text = VacId.NCren
            Init_ComboDureeHr()
            RefreshAllComboBans()
            ' RefreshAllComboBans turned SaisieActive back on, so it is switched off again before
            ' the cell texts are set.
            SaisieActive = False
            ComboBan_Chgt = False
            With VacId
                LblRegEx(0).Visible = True
                For mc_1_0 = 0 To 4
                    If (mc_1_0 <> 2) Or My_Settings_CrenEnCom Then
                        ComboBan(0, mc_1_0).Text = .Papos(0).AJmoins(mc_1_0).CteVac
                        ComboBan(0, mc_1_0).Visible = True
                    End If

                Next
                ' With no rule level used, row 0's content decides whether an empty next row is
                ' offered. If row 0 is empty too, every row below it is hidden.
                If .NivBanOp = 0 Then
                    PremisBanNonVide = PremRegExist()
                End If
                ' Rows up to NivBanOp show their label, and cells show one row further for new
                ' input. Example: NivBanOp = 2 shows labels for rows 0–2 and cells for rows 0–3,
                ' with row 3's label hidden.
                For mc_1_0 = 1 To 9
                    LblRegEx(mc_1_0).Visible = (mc_1_0 <= .NivBanOp)
                    For Col = 0 To 4
                        If (Col <> 2) Or My_Settings_CrenEnCom Then
                            ComboBan(mc_1_0, Col).Text = .Papos(mc_1_0).AJmoins(Col).CteVac
                            If PremisBanNonVide Then
                                ComboBan(mc_1_0, Col).Visible = (mc_1_0 <= .NivBanOp + 1)
                            Else
                                ComboBan(mc_1_0, Col).Visible = False
                            End If
                        End If
                    Next
                Next
            End With
            ComboBan_Chgt = True
            BttnVacPréc.Visible = Klsvac.RangDerAct > -1
            BttnVacSuiv.Visible = Klsvac.RangDerAct > -1
        End If
        ' A task running in either mode locks editing. Otherwise an activated entry is unlocked,
        ' and a non-activated one is locked when ActivéeDansRepExt reports its name.
        If KlsAll.TachEnCours Or KlsYll.TachEnCours Then
            If Not Verrouilled Then
                Verrouillage(True)
            End If
        Else
            If VacId.EstActivée() Then
                If Verrouilled Then
                    Verrouillage(False)
                End If
            Else
                Verrouillage(Klsvac.ActivéeDansRepExt(ComboVac.Text))
            End If
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Steps to the next entry, wrapping from the end to 0, and keeps stepping while the entry
    ''' there is not activated. Both navigation buttons are shown only when at least one entry is
    ''' activated (RangDerAct &gt; -1), so the search has an entry to stop on.
    ''' </summary>
    Private Sub BttnAvanceVac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnVacSuiv.Click
        With Klsvac
            If .LstVak.Count > 1 Then
                .Id_Vac = .Id_Vac + 1
                If .Id_Vac = .LstVak.Count Then
                    .Id_Vac = 0
                End If
                Do While Not Klsvac.LstVak(.Id_Vac).EstActivée And .Id_Vac < .LstVak.Count
                    .Id_Vac = .Id_Vac + 1
                    If .Id_Vac = .LstVak.Count Then
                        .Id_Vac = 0
                    End If
                Loop
                VacId = .LstVak(.Id_Vac)
                Rafraichir(True)
                Dimensionner()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of the forward step: it moves backwards, wraps from -1 to the last index, and skips
    ''' entries that are not activated.
    ''' </summary>
    Private Sub BttnReculeVac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnVacPréc.Click
        With Klsvac
            If .LstVak.Count > 1 Then
                .Id_Vac = .Id_Vac - 1
                If .Id_Vac = -1 Then
                    .Id_Vac = .LstVak.Count - 1
                End If
                Do While Not Klsvac.LstVak(.Id_Vac).EstActivée And .Id_Vac < .LstVak.Count
                    .Id_Vac = .Id_Vac - 1
                    If .Id_Vac = -1 Then
                        .Id_Vac = .LstVak.Count - 1
                    End If
                Loop
                VacId = .LstVak(.Id_Vac)
                Rafraichir(True)
                Dimensionner()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Shows the controls that fit the typed name. An unknown, non-blank name offers the add
    ''' button, and a known one shows delete (only with more than two entries), activation, duration
    ''' and slots. The grid is hidden only for unknown names; Rafraichir sets the visible rows for
    ''' known ones.
    ''' </summary>
    Private Sub Montrer_VacExist()
        Dim Lig As Integer
        Dim VacExiste As Boolean
        VacExiste = ComboVac.Items.Contains(ComboVac.Text.Trim(" "))
        BttnSupprVac.Visible = VacExiste And (Klsvac.LstVak.Count > 2)
        BttnAjoutVac.Visible = Not VacExiste And Not String.IsNullOrWhiteSpace(ComboVac.Text.Trim(" "))
        BttnRenomVac.Visible = Not String.IsNullOrWhiteSpace(ComboVac.Text.Trim(" "))
        BttnActiver.Visible = VacExiste
        LblDuree.Visible = VacExiste
        CombDureeHr.Visible = VacExiste
        LblDureeHr.Visible = VacExiste
        CombDureeMn.Visible = VacExiste
        LblCren.Visible = VacExiste
        ComboCren.Visible = VacExiste
        If Not VacExiste Then
            For Lig = 0 To 9
                LblRegEx(Lig).Visible = VacExiste
                For Col = 0 To 4
                    If (Col <> 2) Or My_Settings_CrenEnCom Then
                        ComboBan(Lig, Col).Visible = VacExiste
                    End If

                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' For a known name, Id_Vac is moved to it, with index 0 and a failed lookup both redirected to
    ''' 1, and the form is refreshed without retyping the text. For an unknown name, only
    ''' VacId.NomVac changes and Id_Vac keeps the last shown entry, which BttnReNomVac_Click relies
    ''' on. Names are cut to 10 characters: "ABCDEFGHIJKL" becomes "ABCDEFGHIJ".
    ''' </summary>
    Private Sub ComboVac_TextChanged(sender As Object, e As System.EventArgs) Handles ComboVac.TextChanged
        If SaisieActive Then
            VacId.NomVac = ComboVac.Text.Trim(" ")
            If ComboVac.Items.Contains(VacId.NomVac) Then
                '-Vac Existante
                Klsvac.Id_Vac = Klsvac.Index_LstVak(VacId.NomVac)
                If Klsvac.Id_Vac = -1 Then
                    Init_ComboVac()
                    Klsvac.Id_Vac = 1
                Else
                    If Klsvac.Id_Vac = 0 Then
                        Klsvac.Id_Vac = 1
                    End If
                End If
                VacId = Klsvac.LstVak(Klsvac.Id_Vac)
                Rafraichir(False)
            Else
                Montrer_VacExist()
                With PanelDepend
                    .BackColor = Color.Transparent
                    .ForeColor = Me.ForeColor
                End With
                VacId.NomVac = ComboVac.Text.Trim(" ")
                If VacId.NomVac.Length > 10 Then
                    VacId.NomVac = VacId.NomVac.Substring(0, 10).Trim(" ")
                    ComboVac.Text = VacId.NomVac
                    ' Puts the selection at position 10, the end of a full-length name, so further
                    ' typing continues there.
                    ComboVac.Select(10, 1)
                End If
            End If
            Dimensionner()
        End If
    End Sub
    ''' <summary>
    ''' Runs Klsvac.Validation on VacId, stores it at the index found by name, and saves. It then
    ''' refreshes the open dependent forms and reruns ContrôlCyc for both modes over their column
    ''' range. A blank name or a name not in the list stops after the validation.
    ''' </summary>
    Private Sub ValidVacId()
        Klsvac.Validation(VacId)
        If Not String.IsNullOrWhiteSpace(VacId.NomVac.Trim(" ")) Then
            Klsvac.Id_Vac = Klsvac.Index_LstVak(VacId.NomVac)
            If Klsvac.Id_Vac >= 0 Then
                Klsvac.LstVak(Klsvac.Id_Vac) = VacId
                Klsvac.Enreg_FiVac()
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ChartHrs()
                End If
                If MorfGnt IsNot Nothing Then
                    MorfGnt.Montrer_Fiche(Klsgnt.Id_Gnt)
                    MorfGnt.Rafraichir_ValGroupBil()
                End If
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Rafraichir_ComboVac()
                End If
                KlsAll.ContrôlCyc(KlsAll.PreColOtt, KlsAll.DerColOtt)
                If MorfAll IsNot Nothing Then
                    MorfAll.Rafraichir_AllBttnLLc(0, ColMaxAll, False)
                End If
                KlsYll.ContrôlCyc(KlsYll.PreColOtt, KlsYll.DerColOtt)
                If MorfYll IsNot Nothing Then
                    MorfYll.Rafraichir_AllBttnLLc(0, ColMaxYll, False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores VacId through ValidVacId, then refreshes the counters and open views of the current
    ''' mode only when that mode has rows (LiDAllMax or LiDYllMax above 0). In shared mode,
    ''' CptVisOtt_EstCptShared runs first. MorfDgt's aptitudes are refreshed in every case.
    ''' </summary>
    Private Sub Valider_Compteurs()
        ValidVacId()
        If ModAll Then
            If LiDAllMax > 0 Then
                If KlsAll.ModShared Then
                    KlsAll.CptVisOtt_EstCptShared()
                End If
                If MorfAll IsNot Nothing Then
                    MorfAll.Rafraichir_Compteurs()
                End If
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Rafraichir_HourPanels()
                End If
                If MorfAnt IsNot Nothing Then
                    MorfAnt.AllRefresh()
                End If
                If MorfAtt IsNot Nothing Then
                    MorfAtt.AllRefresh()
                End If
                If MorfDAS IsNot Nothing Then
                    MorfDAS.Vaptitudes()
                End If
            End If
        Else
            If LiDYllMax > 0 Then
                If KlsYll.ModShared Then
                    KlsYll.CptVisOtt_EstCptShared()
                End If
                If MorfYll IsNot Nothing Then
                    MorfYll.Rafraichir_Compteurs()
                End If
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Rafraichir_PanelJourn()
                End If
                If MorfYnt IsNot Nothing Then
                    MorfYnt.AllRefresh()
                End If
                If MorfYtt IsNot Nothing Then
                    MorfYtt.AllRefresh()
                End If
                If MorfDYS IsNot Nothing Then
                    MorfDYS.Vaptitudes()
                End If
            End If
        End If
        If MorfDgt IsNot Nothing Then
            MorfDgt.VAptitudes()
        End If
    End Sub
    ''' <summary>
    ''' When the hours reach NCren, any minutes are reset to 0 after a message, so the duration
    ''' never exceeds NCren hours. Example: NCren 4, duration 3 h 30, choose 4 → message, then 4 h
    ''' 00 and minutes disabled. SaisieActive is off while the minute combo is set so its own
    ''' handler does not run.
    ''' </summary>
    Private Sub CombDureeHr_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CombDureeHr.SelectedIndexChanged
        If SaisieActive Then
            If Klsvac.ExisteDansLstVak(VacId) Then
                If CombDureeHr.Items.Contains(CombDureeHr.Text) Then
                    VacId.Duree.hr = CombDureeHr.Text
                    If VacId.Duree.hr = VacId.NCren Then
                        If VacId.Duree.mn > 0 Then
                            MonDial_Ok("", LBase.COMForm_Nbr_Crén_Insuff_Txt, "", OBase.Ico_Finger)
                            VacId.Duree.mn = 0
                            SaisieActive = False
                            CombDureeMn.Text = VacId.Duree.mn
                            SaisieActive = True
                        End If
                    End If
                    CombDureeMn.Enabled = (VacId.Duree.hr < VacId.NCren)
                    Valider_Compteurs()
                    Rafraichir_ChartHrs()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the minutes and revalidates; minutes are disabled whenever hours equal NCren, so the
    ''' duration cannot exceed NCren hours here.
    ''' </summary>
    Private Sub CombDureeMn_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CombDureeMn.SelectedIndexChanged
        If SaisieActive Then
            If Klsvac.ExisteDansLstVak(VacId) Then
                If CombDureeMn.Items.Contains(CombDureeMn.Text) Then
                    VacId.Duree.mn = CombDureeMn.Text
                    Valider_Compteurs()
                    Rafraichir_ChartHrs()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the typed name as a new entry. Guards are checked in order: no solution in progress, no
    ''' MorfGnt analysis running, fewer than MaxDeVac entries, and the name not already present.
    ''' AjoutVac sets Klsvac.Id_Vac, which is read right after to reload VacId and record its index.
    ''' </summary>
    Private Sub BttnAjoutVac_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnAjoutVac.Click
        Dim AnalyseEnCours As Boolean = False
        If Not SolEnCours() Then
            If MorfGnt IsNot Nothing Then
                AnalyseEnCours = MorfGnt.TestEnCours
            End If
            If Not AnalyseEnCours Then
                If Klsvac.LstVak.Count < MaxDeVac Then
                    If Not Klsvac.ExisteDansLstVak(VacId) Then
                        Klsvac.AjoutVac(VacId)
                        VacId = Klsvac.LstVak(Klsvac.Id_Vac)
                        VacId.IdVac = Klsvac.Id_Vac
                        ' Flags that tell KlsAll its dependency data must be recomputed after the
                        ' list changed.
                        KlsAll.AllDependMustbeCalled = True
                        KlsAll.ZonDependMustbeCalled = True
                        Rafraichir_Max()
                        KlsQta.Actu_FiQuo()
                        KlsQty.Actu_FiQuo()
                        ACTU_OTHERMORFS()
                    Else
                        MonDial_Ok("", LBase.Cette_Tâche_Existe_Txt, "", OBase.Ico_Finger)
                    End If
                Else
                    MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.Le_Maximum_de_vac_est_atteint_Txt, "", OBase.Ico_Finger)
                End If
            Else
                MonDial_Ok("", LBase.FormGNT_Analyse_Txt, "", OBase.Ico_Finger)
            End If
        Else
            MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub
    ''' <summary>
    ''' Clears ComboBan_Chgt, then refills the name list and the whole form, so the grid updates
    ''' cannot trigger Change_Bans.
    ''' </summary>
    Public Sub Rafraichir_Max()
        ComboBan_Chgt = False
        Init_ComboVac()
        Rafraichir(True)
    End Sub
    ''' <summary>
    ''' Uses the hidden BttnMaVac as a measuring button. It first finds the entry name that is
    ''' widest at size 10, then raises the size from 2 while that name's preferred width still fits
    ''' My.Settings.LarBttnFormAll and steps back one. Example: if 11 fits and 12 overflows, the
    ''' loop stops at 12 and 11 is kept. If only entry 0 exists, its name is measured.
    ''' </summary>
    Private Sub IniTailleFont_BttnAllLLc()
        Dim IdPlusLarge, LarMax As Integer
        OldTailleFontAllBttnLLc = TailleFontAllBttnLLc
        TailleFontAllBttnLLc = 2
        With BttnMaVac
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            IdPlusLarge = 0
            LarMax = 0
            .Font = New Font("century", 10, FontStyle.Regular)
            For IdVak = 1 To Klsvac.LstVak.Count - 1
                .Text = Klsvac.LstVak(IdVak).NomVac
                If .PreferredSize.Width > LarMax Then
                    LarMax = .PreferredSize.Width
                    IdPlusLarge = IdVak
                End If
            Next
            .Text = Klsvac.LstVak(IdPlusLarge).NomVac
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .Size = New Size(BttnAllLLc_Lar, BttnAllLLc_Hau)
            While .PreferredSize.Width <= My.Settings.LarBttnFormAll
                TailleFontAllBttnLLc = TailleFontAllBttnLLc + 1
                .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            End While
            TailleFontAllBttnLLc = TailleFontAllBttnLLc - 1
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .Text = "A"
            ' The button height is taken from one character at the final size, and InitHauForm is
            ' then called.
            BttnAllLLc_Hau = .PreferredSize.Height
            InitHauForm()
        End With
    End Sub
    ''' <summary>
    ''' Same measurement for the other mode, except it starts at size 4, measures only activated
    ''' entries, and uses the Yll width setting and height field.
    ''' </summary>
    Private Sub IniTailleFont_BttnYllLLc()
        Dim IdPlusLarge, LarMax As Integer
        OldTailleFontYllBttnLLc = TailleFontYllBttnLLc
        TailleFontYllBttnLLc = 4
        With BttnMaVac
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            IdPlusLarge = 0
            LarMax = 0
            .Font = New Font("century", 10, FontStyle.Regular)
            For IdVak = 1 To Klsvac.LstVak.Count - 1
                If Klsvac.LstVak(IdVak).EstActivée Then
                    .Text = Klsvac.LstVak(IdVak).NomVac
                    If .PreferredSize.Width > LarMax Then
                        LarMax = .PreferredSize.Width
                        IdPlusLarge = IdVak
                    End If
                End If
            Next
            .Text = Klsvac.LstVak(IdPlusLarge).NomVac
            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .Size = New Size(BttnYllLLc_Lar, BttnYllLLc_Hau)
            While .PreferredSize.Width <= My.Settings.LarBttnFormYll
                TailleFontYllBttnLLc = TailleFontYllBttnLLc + 1
                .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            End While
            TailleFontYllBttnLLc = TailleFontYllBttnLLc - 1
            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .Text = "A"
            BttnYllLLc_Hau = .PreferredSize.Height
            InitHauForm()
        End With
    End Sub
    ''' <summary>
    ''' Stores MonThème in the theme list and saves it, marks a new session, and rebuilds the
    ''' session of the current mode through Form_AIN before repositioning the other forms.
    ''' </summary>
    Private Sub AppliquerZoom()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        NewSession = True
        If ModAll Then
            Form_AIN.SESSION_Planning_MORF()
        Else
            Form_AIN.SESSION_Modèle_MORF()
        End If
        '
        PosiMorfPlus()
    End Sub
    ''' <summary>
    ''' Reopens, through Form_AIN, each distribution, quota and comparison form that is currently
    ''' open, so their contents reflect the changed list; closed ones stay closed.
    ''' </summary>
    Private Sub ACTU_DISTandQUOTandCOMP()
        If BBase.MorfDAS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfDAS()
        End If
        If BBase.MorfDYS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfDYS()
        End If
        If BBase.MorfQAS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfQAS()
        End If
        If BBase.MorfQYS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfQYS()
        End If
        If BBase.MorfRAS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfRAS()
        End If
        If BBase.MorfRYS IsNot Nothing Then
            Form_AIN.Ouvrir_MorfRYS()
        End If
    End Sub
    ''' <summary>
    ''' Runs after the list changes. It reloads the other data files, then recomputes the button
    ''' font size for both modes so each Old value stays current. Only the active mode reacts: a
    ''' changed size triggers AppliquerZoom, otherwise a lighter session refresh runs. The
    ''' parameter, Dgt and Gnt views are refreshed afterwards.
    ''' </summary>
    Private Sub ACTU_OTHERMORFS()
        'Ajustement de la taille des fonts
        Klsgnt.Lire_FiGnt()
        Klsdgt.Lire_FiDgt()
        IniTailleFont_BttnAllLLc()
        If ModAll Then
            If TailleFontAllBttnLLc <> OldTailleFontAllBttnLLc Then
                AppliquerZoom()
            Else
                KlsAll.MisEnAll()
                If MorfAll IsNot Nothing Then
                    MorfAll.Rafraichir_Session(False)
                End If
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Rafraichir_ComboVac()
                    MorfLLa.Rafraichir_ComboGnt()
                    MorfLLa.Rafraichir()
                End If
            End If
        End If
        'Ajustement de la taille des fonts en Yll
        IniTailleFont_BttnYllLLc()
        If Not ModAll Then
            If TailleFontYllBttnLLc <> OldTailleFontYllBttnLLc Then
                AppliquerZoom()
            Else
                KlsYll.MisEnYll()
                If MorfYll IsNot Nothing Then
                    MorfYll.Rafraichir_Session(False)
                End If
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Rafraichir_ComboGnt()
                    MorfLLy.Rafraichir()
                End If
            End If
        End If
        NewSession = True
        If MorfPar IsNot Nothing Then
            If MorfPar.ParEnCours = 14 Then
                MorfPar.Rafraichir(14)
            End If
        End If
        '
        If MorfDgt IsNot Nothing Then
            If My.Settings.FDgtPrime Then
                MorfDgt.Construire_GroupAttrib_1()
                MorfDgt.Ajuster_Hau_Fiche()
            End If
            MorfDgt.Montrer_Fiche(Klsdgt.Id_Dgt)
        End If
        If MorfGnt IsNot Nothing Then
            MorfGnt.Montrer_Fiche(Klsgnt.Id_Gnt)
            MorfGnt.Rafraichir_GroupBil()
        End If
    End Sub
    ''' <summary>
    ''' Renames the entry at Klsvac.Id_Vac to the name typed in ComboVac, which ComboVac_TextChanged
    ''' put into VacId.NomVac without moving Id_Vac. The new name must not exist yet, and the dialog
    ''' shows the old name. Every reference is renamed while .LstVak(.Id_Vac) still holds the old
    ''' entry. Only then is that entry removed, the new one added through RenomVac, and its index
    ''' found by name.
    ''' </summary>
    Private Sub BttnReNomVac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnRenomVac.Click
        'Vérifs préliminaires 
        Dim IdVak As Integer
        Dim AncNom As String
        Dim LstOldVacs As New List(Of Stk_Vak)
        Dim ÉtaitActivée, AnalyseEnCours As Boolean
        AnalyseEnCours = False
        If Not SolEnCours() Then
            If MorfGnt IsNot Nothing Then
                AnalyseEnCours = MorfGnt.TestEnCours
            End If
            If Not AnalyseEnCours Then
                With Klsvac
                    If Not .ExisteDansLstVak(VacId) Then
                        If MonDial_OkCancel(LBase.Veuillez_confirmer_Txt, LBase.COMForm_BttnRenom_Txt & "  [ " & .LstVak(.Id_Vac).NomVac & " ]", "", Ico_ExclamOrange) Then
                            AttentePopUp(Nouvelle_désignation_Txt, MISE_A_JOUR_DES_DONNEES_Txt, "", OBase.Ico_Engrenage, 3)
                            'Sauvegarde OldVacs Ostat
                            ÉtaitActivée = VacId.EstActivée
                            If ÉtaitActivée Then
                                LstOldVacs.Clear()
                                For IdVak = 0 To .LstVak.Count - 1
                                    LstOldVacs.Add(.LstVak(IdVak))
                                Next
                                .Init_OldRangAptDeTask()
                                AncNom = .LstVak(.Id_Vac).NomVac
                            End If
                            '-Renommer le VacId dans les cycs
                            .RenommerBans(.LstVak(.Id_Vac), VacId.NomVac)
                            KlsBlq.Renommer_Vak(.LstVak(.Id_Vac), VacId.NomVac, True)
                            KlsByk.Renommer_Vak(.LstVak(.Id_Vac), VacId.NomVac, False)
                            '--Renommer le VacId dans les Dgts
                            Klsdgt.RenomAllVakApt(.LstVak(.Id_Vac).NomVac, VacId.NomVac)
                            '--Renommer le VacId dans les Gnts
                            Klsgnt.RenomAllVakPrs(.LstVak(.Id_Vac).NomVac, VacId.NomVac)
                            '-Supprimer l'ancienne déclaration du VacId
                            .LstVak.RemoveAt(.Id_Vac)
                            '-Réaffecter la nouvelle déclaration du VacId dans LstVacs
                            .RenomVac(VacId)
                            .Id_Vac = .Index_LstVak(VacId.NomVac)
                            VacId = .LstVak(.Id_Vac)
                            VacId.IdVac = .Id_Vac
                            'Indiquer que les Colonnes STAT doivent être actualisés (SubWithNoLig)
                            KlsAll.AllDependMustbeCalled = True
                            KlsAll.ZonDependMustbeCalled = True
                            If ÉtaitActivée Then
                                'Init « LstFlqVac », puis « IdAptDeTask »  si non actives 
                                KlsBlq.Filtronisation_Renom(LstOldVacs, AncNom, VacId.NomVac)
                                KlsByk.Filtronisation_Renom(LstOldVacs, AncNom, VacId.NomVac)
                            End If
                            '--------------------------------------------------------------
                            Rafraichir_Max()
                            KlsQta.Actu_FiQuo()
                            KlsQty.Actu_FiQuo()
                            '
                            ACTU_OTHERMORFS()
                            ACTU_DISTandQUOTandCOMP()
                            Rafraichir_ChartHrs()
                        End If
                        Me.Refresh()
                    Else
                        MonDial_Ok("", LBase.Veuillez_Choisir_Un_Nouv_Txt, "", OBase.Ico_Information)
                    End If
                End With
            Else
                MonDial_Ok("", LBase.FormGNT_Analyse_Txt, "", OBase.Ico_Finger)
            End If
        Else
            MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the entry named in ComboVac after confirmation, only when more than two entries
    ''' exist. For an activated entry, the old list and ranks are saved first so the two filters can
    ''' rebuild their data after the removal.
    ''' </summary>
    Private Sub BttnSupprVac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnSupprVac.Click
        'Vérifs préliminaires 
        Dim IdVak As Integer
        Dim AncNom As String = ""
        Dim LstOldVacs As New List(Of Stk_Vak)
        Dim ÉtaitActivée, AnalyseEnCours As Boolean
        AnalyseEnCours = False
        If Not SolEnCours() Then
            If MorfGnt IsNot Nothing Then
                AnalyseEnCours = MorfGnt.TestEnCours
            End If
            If Not AnalyseEnCours Then
                With Klsvac
                    If (.LstVak.Count > 2) And (.Index_LstVak(ComboVac.Text) > -1) Then
                        If MonDial_OkCancel("", LBase.COMForm_SuppressDe_Txt & " [ " & ComboVac.Text & " ].", LBase.Veuillez_confirmer_Txt, OBase.Ico_ExclamaRouge) Then
                            '-Sauvegarder OldVac.IdVac  les autres objets synchrones
                            ÉtaitActivée = VacId.EstActivée
                            If ÉtaitActivée Then
                                LstOldVacs.Clear()
                                For IdVak = 0 To .LstVak.Count - 1
                                    LstOldVacs.Add(.LstVak(IdVak))
                                Next
                                .Init_OldRangAptDeTask()
                            End If
                            '-Suppression du VacId dans LstVacs      
                            .LstVak.RemoveAt(.Id_Vac)
                            ' When the last entry was removed, Id_Vac is moved back by one.
                            ' Example: 5 entries with Id_Vac 4 leave Count 4, so Id_Vac becomes 3.
                            If .Id_Vac = .LstVak.Count Then
                                .Id_Vac = .LstVak.Count - 1
                            End If
                            ' Saved and reprocessed, and the rank index rebuilt, before the
                            ' filters run, so they see the list without the deleted entry.
                            .Enreg_FiVac()
                            .BanEnExc()
                            .Init_IdAptDansLstVak()
                            If ÉtaitActivée Then
                                KlsBlq.Filtronisation_Suppress(LstOldVacs)
                                KlsByk.Filtronisation_Suppress(LstOldVacs)
                            End If
                            VacId = .LstVak(.Id_Vac)
                            KlsAll.AllDependMustbeCalled = True
                            KlsAll.ZonDependMustbeCalled = True
                            Rafraichir_Max()
                            KlsQta.Actu_FiQuo()
                            KlsQty.Actu_FiQuo()
                            '--------------------------------------------------------------
                            ACTU_OTHERMORFS()
                            ACTU_DISTandQUOTandCOMP()
                            Dimensionner()

                        End If
                    End If
                End With
            Else
                MonDial_Ok("", LBase.FormGNT_Analyse_Txt, "", OBase.Ico_Finger)
            End If
        Else
            MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub
    ''' <summary>
    ''' Clears the global reference so other code sees the form as closed.
    ''' </summary>
    Private Sub Form_VAC_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MorfVac = Nothing
    End Sub
    ''' <summary>
    ''' Entry 0 cannot stay selected: picking it replaces the text with item 1, which
    ''' ComboVac_TextChanged then loads.
    ''' </summary>
    Private Sub ComboVac_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboVac.SelectedIndexChanged
        If SaisieActive Then
            If ComboVac.Items.IndexOf(ComboVac.Text) = 0 Then
                ComboVac.Text = ComboVac.Items.Item(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Colours the chart's texts to match the form; with no activated entry there is no chart to
    ''' colour, and errors are ignored.
    ''' </summary>
    Private Sub Colorer_Chart()
        If Klsvac.RangDerAct > -1 Then
            Try
                With Chart1
                    .BackColor = Color.Transparent
                    If My.Settings.WhitBG Then
                        .ForeColor = Color.Black
                    Else
                        .ForeColor = Me.ForeColor
                    End If
                    .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                    .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                End With
            Catch ex As Exception
            End Try
        End If
    End Sub
    '===============================================================================
    Public Sub Colorer_Me()
        ' With the white-background setting, the mode's background image is shown and the
        ' exclusion texts are black. Otherwise the image is removed and the theme's colours for
        ' the current mode apply. Row labels are checked for Nothing so this can run before
        ' Construire has created them.
        Dim Lig As Integer
        If My.Settings.WhitBG Then
            If ModAll Then
                Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            End If
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblExclus.ForeColor = Color.Black
            For Lig = 0 To 9
                If LblRegEx(Lig) IsNot Nothing Then
                    LblRegEx(Lig).ForeColor = Color.Black
                End If
            Next
        Else
            Me.BackgroundImage = Nothing
            If ModAll Then
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModA
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModA
            Else
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModY
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModY
            End If
            LblExclus.ForeColor = Me.ForeColor
            For Lig = 0 To 9
                If LblRegEx(Lig) IsNot Nothing Then
                    LblRegEx(Lig).ForeColor = Me.ForeColor
                End If
            Next
        End If
        LblExclus.BackColor = Color.Transparent
    End Sub
    '================================================================
    Public Sub Rafraichir_Thème()
        ' Colorer_Me runs first because PanelDepend and the middle header copy Me.ForeColor, which
        ' it sets.
        Colorer_Me()
        Rafraichir_PanelDepend()
        If ModAll Then
            Rafraichir_ThèmeModA()
        Else
            Rafraichir_ThèmeModY()
        End If
        Colorer_Chart()
    End Sub
    ''' <summary>
    ''' Colours the slot/duration panel and its labels from the theme, with the left headers in the
    ''' minus colour and the right ones in the plus colour. The middle header exists only with the
    ''' setting and is then transparent in the form's text colour.
    ''' </summary>
    Private Sub Rafraichir_ThèmeModA()
        Dim Col As Integer
        With PanelCrenDur
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDurEtCren
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDurEtCren
        End With
        With LblDuree
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With
        With LblCren
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With
        With LblDureeHr
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With
        For Col = 0 To 4
            If Col > 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
            ElseIf Col < 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            Else
                If My_Settings_CrenEnCom Then
                    LblH(Col).BackColor = Color.Transparent
                    LblH(Col).ForeColor = Me.ForeColor
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same colouring as Rafraichir_ThèmeModA, using the theme's fields for the other mode.
    ''' </summary>
    Private Sub Rafraichir_ThèmeModY()
        Dim Col As Integer
        With PanelCrenDur
            .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDurEtCren
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDurEtCren
        End With
        With LblDuree
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With
        With LblCren
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With
        With LblDureeHr
            .BackColor = PanelCrenDur.BackColor
            .ForeColor = PanelCrenDur.ForeColor
        End With

        For Col = 0 To 4
            If Col > 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
            ElseIf Col < 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
            Else
                If My_Settings_CrenEnCom Then
                    LblH(Col).BackColor = Color.Transparent
                    LblH(Col).ForeColor = Me.ForeColor
                End If
            End If
        Next
    End Sub
    '================================================================
    ''' <summary>
    ''' Saves the theme before recolouring. The chosen area is recoloured, then all day labels are
    ''' recoloured whatever was chosen. "PanelDep" needs nothing here because task colours go
    ''' through Colorer_Tache.
    ''' </summary>
    Private Sub MAJ_Thème_ModA()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_VAC"
                Colorer_Me()
                Colorer_Chart()
            Case "PanelDep"
            Case "PanelDurEtCren"
                With PanelCrenDur
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDurEtCren
                End With
                With LblDuree
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDurEtCren
                End With
                With LblCren
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDurEtCren
                End With
                With LblDureeHr
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAPanelDurEtCren
                End With
            Case "LblHmoins"
                LblH(0).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblH(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
                LblH(1).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblH(1).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            Case "LblHplus"
                LblH(3).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblH(3).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
                LblH(4).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblH(4).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
        End Select
        For Col = 0 To 4
            If Col > 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
            ElseIf Col < 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            Else
                If My_Settings_CrenEnCom Then
                    LblH(Col).BackColor = Color.Transparent
                    LblH(Col).ForeColor = Me.ForeColor
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same steps as MAJ_Thème_ModA, using the theme's fields for the other mode.
    ''' </summary>
    Private Sub MAJ_Thème_ModY()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_VAC"
                Colorer_Me()
                Colorer_Chart()
            Case "PanelDep"
            Case "PanelDurEtCren"
                With PanelCrenDur
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDurEtCren
                End With
                With LblDuree
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDurEtCren
                End With
                With LblCren
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDurEtCren
                End With
                With LblDureeHr
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDurEtCren
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDurEtCren
                End With
            Case "LblHmoins"
                LblH(0).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblH(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
                LblH(1).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblH(1).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
            Case "LblHplus"
                LblH(3).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblH(3).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
                LblH(4).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblH(4).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
        End Select
        For Col = 0 To 4
            If Col > 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
            ElseIf Col < 2 Then
                LblH(Col).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblH(Col).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
            Else
                If My_Settings_CrenEnCom Then
                    LblH(Col).BackColor = Color.Transparent
                    LblH(Col).ForeColor = Me.ForeColor
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Dispatches to the theme update of the current mode.
    ''' </summary>
    Private Sub MAJ_Thème()
        If ModAll Then
            MAJ_Thème_ModA()
        Else
            MAJ_Thème_ModY()
        End If
    End Sub
    ''' <summary>
    ''' Changes the colour of the shown entry's activation rank. The rank must lie within
    ''' CoulTâches. Ranks 0..19 are also written to the matching My.Settings colour, and a higher
    ''' rank updates only CoulTâches. Every open view that paints entries by colour is then
    ''' refreshed.
    ''' </summary>
    Private Sub Colorer_Tache(ByVal ChoixCoul As Color)
        '--Spécifique à FormVac
        If Klsvac.RangAptDeTask(VacId.IdVac) > -1 And Klsvac.RangAptDeTask(VacId.IdVac) < CoulTâches.Count Then
            CoulTâches(Klsvac.RangAptDeTask(VacId.IdVac)) = ChoixCoul
            Select Case Klsvac.RangAptDeTask(VacId.IdVac)
                Case 0
                    My.Settings.Color0 = ChoixCoul
                Case 1
                    My.Settings.Color1 = ChoixCoul
                Case 2
                    My.Settings.Color2 = ChoixCoul
                Case 3
                    My.Settings.Color3 = ChoixCoul
                Case 4
                    My.Settings.Color4 = ChoixCoul
                Case 5
                    My.Settings.Color5 = ChoixCoul
                Case 6
                    My.Settings.Color6 = ChoixCoul
                Case 7
                    My.Settings.Color7 = ChoixCoul
                Case 8
                    My.Settings.Color8 = ChoixCoul
                Case 9
                    My.Settings.Color9 = ChoixCoul
                Case 10
                    My.Settings.Color10 = ChoixCoul
                Case 11
                    My.Settings.Color11 = ChoixCoul
                Case 12
                    My.Settings.Color12 = ChoixCoul
                Case 13
                    My.Settings.Color13 = ChoixCoul
                Case 14
                    My.Settings.Color14 = ChoixCoul
                Case 15
                    My.Settings.Color15 = ChoixCoul
                Case 16
                    My.Settings.Color16 = ChoixCoul
                Case 17
                    My.Settings.Color17 = ChoixCoul
                Case 18
                    My.Settings.Color18 = ChoixCoul
                Case 19
                    My.Settings.Color19 = ChoixCoul
            End Select
            Rafraichir_PanelDepend()
            Rafraichir_ChartHrs()
            If MorfAll IsNot Nothing Then
                MorfAll.ColorAll_BttnLLc()
            End If
            If MorfYll IsNot Nothing Then
                MorfYll.ColorAll_BttnLLc()
            End If
            If MorfDgt IsNot Nothing Then
                MorfDgt.Rafraichir_ChartHrs()
                MorfDgt.Colorer_LblVAttrib_NF()
                If MorfSta IsNot Nothing Then
                    MorfSta.Rafraichir_CoulVAttribs()
                End If
            End If
            If MorfGnt IsNot Nothing Then
                MorfGnt.Rafraichir_ChartHrs()
            End If
            If MorfLLa IsNot Nothing Then
                MorfLLa.Colorer_BttnVac()
            End If
            If MorfLLy IsNot Nothing Then
                MorfLLy.Colorer_BttnVac()
            End If

            If MorfDAS IsNot Nothing Then
                MorfDAS.ColorAll_TitVacRep()
            End If
            If MorfQAS IsNot Nothing Then
                MorfQAS.ColorAll_LblNomDeTask()
            End If
            If MorfDYS IsNot Nothing Then
                MorfDYS.ColorAll_TitVacRep()
            End If
            If MorfQYS IsNot Nothing Then
                MorfQYS.ColorAll_LblNomDeTask()
            End If
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then
                    MorfPar.Colorer_TitRepart()
                    MorfPar.Colorer_LegPartage()
                    If Form_AIN.TSMI_Division.Checked Then
                        MorfPar.Rafraichir_BilanCharts()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the first palette dialog and stops if it was cancelled. CoulForB picks the background
    ''' or text field, and the mode picks the A or Y field of the theme for the recorded area.
    ''' "PanelDep" matches no theme case and changes the entry's colour instead, while an empty
    ''' selection changes nothing.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If ModAll Then
            If CoulForB Then
                With OBase.MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .BCoulFormVacModA.Init(ChoiCoul)

                        Case "PanelDurEtCren"
                            .BCoulFormVacModAPanelDurEtCren.Init(ChoiCoul)

                        Case "LblHmoins"
                            .BCoulFormVacModAJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .BCoulFormVacModAJplus.Init(ChoiCoul)
                    End Select
                End With
            Else
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .FCoulFormVacModA.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .FCoulFormVacModAPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .FCoulFormVacModAJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .FCoulFormVacModAJplus.Init(ChoiCoul)
                    End Select
                End With
            End If
        Else
            If CoulForB Then
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .BCoulFormVacModY.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .BCoulFormVacModYPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .BCoulFormVacModYJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .BCoulFormVacModYJplus.Init(ChoiCoul)
                    End Select
                End With
            Else
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .FCoulFormVacModY.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .FCoulFormVacModYPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .FCoulFormVacModYJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .FCoulFormVacModYJplus.Init(ChoiCoul)
                    End Select
                End With
            End If
        End If
        If ControlNameSelected = "PanelDep" Then
            Colorer_Tache(ChoiCoul)
        Else
            If ControlNameSelected <> "" Then
                MAJ_Thème()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, but the colour comes from the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If ModAll Then
            If CoulForB Then
                With OBase.MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .BCoulFormVacModA.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .BCoulFormVacModAPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .BCoulFormVacModAJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .BCoulFormVacModAJplus.Init(ChoiCoul)
                    End Select
                End With
            Else
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .FCoulFormVacModA.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .FCoulFormVacModAPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .FCoulFormVacModAJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .FCoulFormVacModAJplus.Init(ChoiCoul)
                    End Select
                End With
            End If
        Else
            If CoulForB Then
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .BCoulFormVacModY.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .BCoulFormVacModYPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .BCoulFormVacModYJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .BCoulFormVacModYJplus.Init(ChoiCoul)
                    End Select
                End With
            Else
                With MonThème
                    Select Case ControlNameSelected
                        Case "Form_VAC"
                            .FCoulFormVacModY.Init(ChoiCoul)
                        Case "PanelDurEtCren"
                            .FCoulFormVacModYPanelDurEtCren.Init(ChoiCoul)
                        Case "LblHmoins"
                            .FCoulFormVacModYJmoins.Init(ChoiCoul)
                        Case "LblHplus"
                            .FCoulFormVacModYJplus.Init(ChoiCoul)
                    End Select
                End With
            End If
        End If
        If ControlNameSelected = "PanelDep" Then
            Colorer_Tache(ChoiCoul)
        Else
            If ControlNameSelected <> "" Then
                MAJ_Thème()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A click on the form's own surface selects its background and text colours for the palette.
    ''' </summary>
    Private Sub Form_VAC_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_VAC"
    End Sub
    ''' <summary>
    ''' Only an activated entry has a rank colour, so a click on the panel of a non-activated entry
    ''' clears the selection and the palette then changes nothing.
    ''' </summary>
    Private Sub PanelDepend_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelDepend.MouseDown
        If Klsvac.LstVak(VacId.IdVac).EstActivée Then
            ControlNameSelected = "PanelDep"
        Else
            ControlNameSelected = ""
        End If
    End Sub
    ''' <summary>
    ''' Sets only the activation button's text to match VacId's state.
    ''' </summary>
    Public Sub Rafraichir_BttnActiver()
        With PanelDepend
            If VacId.EstActivée Then
                BttnActiver.Text = LBase.ComFORM_DesActiver_Txt
            Else
                BttnActiver.Text = LBase.ComFORM_Activer_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' An activated entry paints the panel in its rank colour with black text; a non-activated one
    ''' shows a transparent panel in the form's text colour.
    ''' </summary>
    Private Sub Rafraichir_PanelDepend()
        '-- Rafraichir le panneau Dépendances
        With PanelDepend
            If VacId.EstActivée Then
                BttnActiver.Text = LBase.ComFORM_DesActiver_Txt
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(VacId.IdVac))
                .ForeColor = Color.Black
            Else
                BttnActiver.Text = LBase.ComFORM_Activer_Txt
                .BackColor = Color.Transparent
                .ForeColor = Me.ForeColor
            End If
        End With
    End Sub
    Private Sub PanelDurCren_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCrenDur.MouseDown
        ControlNameSelected = "PanelDurEtCren"
    End Sub
    Private Sub LblDuree_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblDuree.MouseDown
        ControlNameSelected = "PanelDurEtCren"
    End Sub
    Private Sub LblCren_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCren.MouseDown
        ControlNameSelected = "PanelDurEtCren"
    End Sub
    ''' <summary>
    ''' Same selection rule as a click on PanelDepend.
    ''' </summary>
    Private Sub BttnActiver_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BttnActiver.MouseDown
        If Klsvac.LstVak(VacId.IdVac).EstActivée Then
            ControlNameSelected = "PanelDep"
        Else
            ControlNameSelected = ""
        End If
    End Sub
    ''' <summary>
    ''' Asks the current mode whether every assignment still fits the new slot count. If refused,
    ''' the combo is reset to the stored value with SaisieActive off, so this handler does not run
    ''' again. If accepted, the hour list is rebuilt to the new count after validation.
    ''' </summary>
    Private Sub ComboCren_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboCren.SelectedIndexChanged
        Dim NouvCren As Integer
        If SaisieActive Then
            If Klsvac.ExisteDansLstVak(VacId) Then
                NouvCren = ComboCren.Text
                If ModAll Then
                    If KlsAll.CrenOk_AllPrs(VacId.NomVac, NouvCren) Then
                        VacId.NCren = NouvCren
                        Valider_Compteurs()
                        Rafraichir_ChartHrs()
                        Init_ComboDureeHr()
                    Else
                        SaisieActive = False
                        ComboCren.Text = VacId.NCren.ToString
                        SaisieActive = True
                    End If
                Else 'ModYll
                    If KlsYll.CrenOk_AllPrs(VacId.NomVac, NouvCren) Then
                        VacId.NCren = NouvCren
                        Valider_Compteurs()
                        Rafraichir_ChartHrs()
                        Init_ComboDureeHr()
                    Else
                        SaisieActive = False
                        ComboCren.Text = VacId.NCren.ToString
                        SaisieActive = True
                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A non-empty back list in the current mode means a solution is in progress, and add, rename,
    ''' delete and activation are refused.
    ''' </summary>
    Private Function SolEnCours() As Boolean
        If ModAll Then
            Return KlsAll.PremKoallBack.Count > 0
        Else
            Return KlsYll.PremKoyllBack.Count > 0
        End If
    End Function
    ''' <summary>
    ''' Toggles activation under the same guards as the other edits, plus NbrAffect at most 99.
    ''' Deactivation needs Klsgnt.EstVacRequise to be False, and deactivating the last active entry
    ''' hides the chart. Activation needs fewer than 20 active entries, and the first one shows the
    ''' chart. The old list and ranks are saved first for the two filter rebuilds.
    ''' </summary>
    Private Sub BttnActiver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnActiver.Click
        Dim IdVak As Integer
        Dim LstOldVacs As New List(Of Stk_Vak)
        Dim ChartBasculé, ChgtPermis, AnalyseEnCours As Boolean

        ChgtPermis = True
        AnalyseEnCours = False
        If Not SolEnCours() Then
            If MorfGnt IsNot Nothing Then
                AnalyseEnCours = MorfGnt.TestEnCours
            End If
            If Not AnalyseEnCours Then
                If VacId.NbrAffect <= 99 Then
                    LstOldVacs.Clear()

                    For IdVak = 0 To Klsvac.LstVak.Count - 1
                        LstOldVacs.Add(Klsvac.LstVak(IdVak))
                    Next
                    Klsvac.Init_OldRangAptDeTask()
                    With VacId
                        If .EstActivée Then
                            ChgtPermis = Not Klsgnt.EstVacRequise(VacId.NomVac)
                            If ChgtPermis Then
                                .SupprimAff(RepDeSession)
                            End If
                            If ChgtPermis And Klsvac.RangDerAct = 0 Then
                                ChartBasculé = True
                                ExtensHOk = False
                            End If
                        Else
                            ' RangDerAct counts from 0, so 19 means 20 entries are already active
                            ' and activation is refused.
                            ChgtPermis = Klsvac.RangDerAct < 19
                            If ChgtPermis Then
                                .AjouterAff(NomSessEnCours, RepDeSession)
                                If Klsvac.RangDerAct = -1 Then
                                    ChartBasculé = True
                                    ExtensHOk = True
                                End If
                            Else
                                MonDial_Ok(LBase.ActiVac_Impossible_Txt, LBase.FormVAC_Max_Active_Txt & " : [ " & (20).ToString & " ].", "", OBase.Ico_ExclamOrange)
                            End If
                        End If
                    End With
                    If ChgtPermis Then
                        With Klsvac
                            .LstVak(.Id_Vac) = VacId
                            .Init_IdAptDansLstVak()
                            BttnVacPréc.Visible = .RangDerAct > -1
                            BttnVacSuiv.Visible = .RangDerAct > -1
                            .Enreg_EltVac(.Id_Vac)
                        End With
                        Dimensionner()
                        Rafraichir_PanelDepend()
                        RecalFormDgt = False
                        RecalFormGnt = False
                        If MorfGnt IsNot Nothing Then
                            MorfGnt.FullScreen()
                        End If
                        KlsBlq.Filtronisation_Suppress(LstOldVacs)
                        KlsByk.Filtronisation_Suppress(LstOldVacs)
                        KlsQta.Actu_FiQuo()
                        KlsQty.Actu_FiQuo()
                        '
                        ACTU_OTHERMORFS()
                        ACTU_DISTandQUOTandCOMP()
                        ' When exactly one entry is now active, the chart has just appeared and
                        ' gets its colours.
                        If Klsvac.RangDerAct = 0 Then
                            Colorer_Chart()
                        End If
                    End If
                Else
                    MonDial_Ok(LBase.ActiVac_Impossible_Txt, LBase.FormVAC_Trop_Active_Txt & " : [ " & (100).ToString & " ].", "", OBase.Ico_ExclamOrange)
                End If
            Else
                MonDial_Ok("", LBase.FormGNT_Analyse_Txt, "", OBase.Ico_Finger)
            End If
        Else
            MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.SolEnCours_Txt, "", Ico_Affichage)
        End If
    End Sub
    ''' <summary>
    ''' Any move of the form resets RecalFormVac.
    ''' </summary>
    Private Sub Form_VAC_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        RecalFormVac = False
    End Sub
    ''' <summary>
    ''' The chart toggle does nothing while no entry is activated, since there is nothing to draw.
    ''' </summary>
    Private Sub BttnExtensH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtensH.Click
        If Klsvac.RangDerAct > -1 Then
            ExtensHOk = Not ExtensHOk
            Dimensionner()
        End If
    End Sub
    ''' <summary>
    ''' Hides or shows the grid area; Dimensionner resizes the form and flips the arrow image.
    ''' </summary>
    Private Sub BttnExtensV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not ExtensVOk
        Dimensionner()
    End Sub
    Private Sub Form_VAC_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


End Class
