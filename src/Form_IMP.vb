''' <summary>
''' Window that lists the import files found in the production folder, lets the user step through,
''' delete or rename them, and sets the import filter flags, handing each chosen file to Form_AIN
''' for import. Construire must run before use: it fixes the import type, lays out the controls,
''' sizes the window, fills the list and imports the last entry. NomFicFull holds the full paths in
''' the same order as the short names shown in ListBoxImport, and every add, clear or remove touches
''' both at the same index. SaisieActive is cleared while code sets the list selection or check
''' boxes, so their change handlers act on user input. CycleHebdo and ModAll choose which of KlsAll,
''' KlsYll, ClsAll or ClsYll holds the filter flags, and which import method and file extension
''' apply.
''' </summary>
Public Class Form_IMP
    Inherits System.Windows.Forms.Form

    ' Doit être dans cette forme générale exactement
    Private NomFicFull As List(Of String) = New List(Of String)

    ''' <summary>
    ''' True while changes to the list selection and check boxes come from the user; the handlers do
    ''' nothing while it is False, which stops programmatic updates from writing flags back or
    ''' starting an import.
    ''' </summary>
    Private SaisieActive As Boolean

    Private ExtensVOk As Boolean ' indique l'état de l'extension verticale pour afficher les check-box 

    ''' <summary>
    ''' Right edge of the widest laid-out control, computed in Construire; buttons are right-aligned
    ''' on it and Dimensionner sets the window width to it plus 24.
    ''' </summary>
    Private MaxLar As Integer

    ''' <summary>
    ''' Importer_Fichier also reads this value, and value 2 sends files to the partial import
    ''' methods instead of the whole-file ones.
    ''' </summary>
    Private TypImport As Integer ' 0 ou 1 - Pour IniLang

    ' Pour avoir une bordure - double bords gris
    Private Sub Bttn_Paint3D(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        ' The sender is read late-bound for its size, and the raised border covers the control's
        ' whole bounds; the constructor attaches this to five buttons.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

#Region "Redraw3DBorder() compatible toutes versions W. 32 / 64 bits"
    ''' <summary>
    ''' GetWindowDC gives a device context for the whole window, frame and title bar included, which
    ''' must be handed back with ReleaseDC once drawing is done.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ' Pour avoir une bordure - double bords gris
    Public Sub Redraw3DBorder()
        ' Any exception is swallowed, so a failed border draw leaves the form painted without it
        ' rather than raising from the paint path.
        Try
            ' Unlike e.Graphics in Paint, the window DC reaches the non-client area, so the raised
            ' border lands on the outer edge of the form.
            Dim hDC = GetWindowDC(Me.Handle)
            If (hDC <> IntPtr.Zero) Then
                Using graphic = Graphics.FromHdc(hDC)
                    Dim Bord3D = New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(graphic, Bord3D, Border3DStyle.Raised)
                End Using
                ' Released only after the Using block has disposed the Graphics built on the DC.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Each paint draws a sunken inner edge around the client area and then, through
        ' Redraw3DBorder, the raised outer border over the whole window, so both reappear whenever
        ' the form repaints.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.SunkenInner)
        Redraw3DBorder()
    End Sub
#End Region

    ' Sub New reléguée à la fin pour cause de sauts de ligne incohérents !??

    Public Sub ResetFiltrImport()
        ' Puts the active flag set back to its neutral state: every Sauf flag False and every
        ' Compris flag True. KlsYll and ClsYll only have their Bloqued pair touched, matching the
        ' only boxes Dimensionner shows outside ModAll.
        If CycleHebdo Then
            If ModAll Then
                KlsAll.SaufBloqued = False
                KlsAll.SaufForced = False
                KlsAll.SaufExternes = False
                KlsAll.BloquedCompris = True
                KlsAll.ForcedCompris = True
                KlsAll.ExternesCompris = True
            Else
                KlsYll.SaufBloqued = False
                KlsYll.BloquedCompris = True
            End If
        Else
            If ModAll Then
                ClsAll.SaufBloqued = False
                ClsAll.SaufForced = False
                ClsAll.SaufExternes = False
                ClsAll.BloquedCompris = True
                ClsAll.ForcedCompris = True
                ClsAll.ExternesCompris = True
            Else
                ClsYll.SaufBloqued = False
                ClsYll.BloquedCompris = True
            End If
        End If
        ' ParamInport copies the reset flags into the check boxes with input off, so their
        ' handlers do not call ActualiserFiltreModif once per box; it is called a single time
        ' after.
        ParamInport()
        Form_AIN.ActualiserFiltreModif()
    End Sub

    Public Sub ParamInport()
        ' à appeler avant l'affichage et à chaque changement de filtre d'import
        SaisieActive = False
        ' Outside ModAll only the two Bloqued boxes are loaded; the Forced and Externe boxes keep
        ' whatever state they had, and Dimensionner hides them in that mode.
        If CycleHebdo Then
            If ModAll Then
                CheckSaufBloqued.Checked = KlsAll.SaufBloqued
                CheckSaufForced.Checked = KlsAll.SaufForced
                CheckSaufExterne.Checked = KlsAll.SaufExternes
                CheckBloquedCompris.Checked = KlsAll.BloquedCompris
                CheckForcedCompris.Checked = KlsAll.ForcedCompris
                CheckExterneCompris.Checked = KlsAll.ExternesCompris
            Else
                CheckSaufBloqued.Checked = KlsYll.SaufBloqued
                CheckBloquedCompris.Checked = KlsYll.BloquedCompris
            End If
        Else
            If ModAll Then
                CheckSaufBloqued.Checked = ClsAll.SaufBloqued
                CheckSaufForced.Checked = ClsAll.SaufForced
                CheckSaufExterne.Checked = ClsAll.SaufExternes
                CheckBloquedCompris.Checked = ClsAll.BloquedCompris
                CheckForcedCompris.Checked = ClsAll.ForcedCompris
                CheckExterneCompris.Checked = ClsAll.ExternesCompris
            Else
                CheckSaufBloqued.Checked = ClsYll.SaufBloqued
                CheckBloquedCompris.Checked = ClsYll.BloquedCompris
            End If
        End If
        ' Because this turns input back on, the constructor has to clear SaisieActive again after
        ' calling it.
        SaisieActive = True
    End Sub

    Public Sub IniLang()
        ' A TypImport of 3, which Construire accepts, matches no case and leaves the caption
        ' unchanged; for 0 the caption also depends on ModAll.
        Select Case TypImport
            Case 0
                If ModAll Then
                    Me.Text = " " & FormIMP_CopPlan_Text
                Else
                    Me.Text = " " & FormIMP_CopMod_Text
                End If
            Case 1
                Me.Text = " " & Form_AIN_ImporterUneCopie_Txt & "."
            Case 2 ' à voir ...
                Me.Text = " " & Form_AIN_ImportPartiel_Txt & "."
        End Select

        BttnCan.Text = COMForm_Quitter_Txt
        BttnSupprim.Text = COMForm_BttnSuppr_Txt
        BttnRenomm.Text = COMForm_BttnRenom_Txt
        BttnFiltre.Text = Form_AIN_FiltrImport_Txt
        CheckSaufBloqued.Text = Form_AIN_SaufBloqued_Txt
        CheckSaufExterne.Text = Form_AIN_SaufExternes_Txt
        CheckSaufForced.Text = Form_AIN_SaufForced_Txt
        CheckBloquedCompris.Text = Form_AIN_BloquedCompris_Txt
        CheckExterneCompris.Text = Form_AIN_ExternesCompris_Txt
        CheckForcedCompris.Text = Form_AIN_ForcedCompris_Txt
    End Sub

    Public Sub Colorer_Me()
        If ModAll Then
            ' With WhitBG a stretched image from BGList, indexed by the NoBGa or NoBGy setting,
            ' replaces the colour; otherwise the current theme's form colours for the active mode
            ' apply.
            If My.Settings.WhitBG Then
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
                Me.BackgroundImageLayout = ImageLayout.Stretch
            Else
                Me.BackgroundImage = Nothing
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        Else
            If My.Settings.WhitBG Then

                Me.BackgroundImage = BGList(My.Settings.NoBGy)
                Me.BackgroundImageLayout = ImageLayout.Stretch
            Else
                Me.BackgroundImage = Nothing
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End If

        ' Over an image the check boxes go transparent with black text; otherwise they copy the
        ' form's colours, which is why this block must run after the form colours are set above.
        If My.Settings.WhitBG Then
            CheckSaufBloqued.BackColor = Color.Transparent
            CheckSaufBloqued.ForeColor = Color.Black
            CheckSaufExterne.BackColor = Color.Transparent
            CheckSaufExterne.ForeColor = Color.Black
            CheckSaufForced.BackColor = Color.Transparent
            CheckSaufForced.ForeColor = Color.Black
            CheckBloquedCompris.BackColor = Color.Transparent
            CheckBloquedCompris.ForeColor = Color.Black
            CheckExterneCompris.BackColor = Color.Transparent
            CheckExterneCompris.ForeColor = Color.Black
            CheckForcedCompris.BackColor = Color.Transparent
            CheckForcedCompris.ForeColor = Color.Black
        Else
            CheckSaufBloqued.BackColor = Me.BackColor
            CheckSaufBloqued.ForeColor = Me.ForeColor
            CheckSaufExterne.BackColor = Me.BackColor
            CheckSaufExterne.ForeColor = Me.ForeColor
            CheckSaufForced.BackColor = Me.BackColor
            CheckSaufForced.ForeColor = Me.ForeColor
            CheckBloquedCompris.BackColor = Me.BackColor
            CheckBloquedCompris.ForeColor = Me.ForeColor
            CheckExterneCompris.BackColor = Me.BackColor
            CheckExterneCompris.ForeColor = Me.ForeColor
            CheckForcedCompris.BackColor = Me.BackColor
            CheckForcedCompris.ForeColor = Me.ForeColor
        End If
    End Sub

    Private Sub Importer_Fichier(ByVal Index As Integer)

        Dim MaxModeles As Integer

        With ListBoxImport
            ' The index wraps around: with 5 items, -1 becomes 4 and 5 becomes 0, which lets Prec
            ' and Suiv cycle. With an empty list it becomes -1 or 0 and the guard below skips
            ' everything.
            If Index < 0 Then
                Index = .Items.Count - 1
            Else
                If Index >= .Items.Count Then
                    Index = 0
                End If
            End If

            ' MaxModeles is LiDAllMax or LiDYllMax by mode; a value of 0 or less blocks any import
            ' even when files are listed.
            If ModAll Then
                MaxModeles = LiDAllMax
            Else
                MaxModeles = LiDYllMax
            End If

            If MaxModeles > 0 And .Items.Count > 0 Then

                ' The selection is set with input off so SelectedIndexChanged does not call this
                ' method again for the same file.
                SaisieActive = False
                .SetSelected(Index, True)
                SaisieActive = True

                ' Type 2 goes to the partial import methods; any other type imports a plan in
                ' ModAll or a model otherwise, in the MORF or FORM variant chosen by CycleHebdo.
                ' Each receives the full path from NomFicFull at the same index.
                If TypImport = 2 Then
                    ' Type import 0 plan 1 modèle 2 partiel
                    ' à voir ...
                    If CycleHebdo Then
                        Form_AIN.IMPORT_PARTIEL_MORF(NomFicFull(Index))
                    Else
                        Form_AIN.IMPORT_PARTIEL_FORM(NomFicFull(Index))
                    End If
                Else

                    If CycleHebdo Then
                        If ModAll Then
                            Form_AIN.ImporterUnPlanning_MORF(NomFicFull(Index))
                        Else
                            Form_AIN.ImporterUnModèle_MORF(NomFicFull(Index))
                        End If
                    Else
                        If ModAll Then
                            Form_AIN.ImporterUnPlanning_FORM(NomFicFull(Index))
                        Else
                            Form_AIN.ImporterUnModèle_FORM(NomFicFull(Index))
                        End If
                    End If
                End If
                ' After any import Form_AIN.PLANSUSPEND(True) runs, then focus returns to the list
                ' so the keyboard keeps working there; a focus failure is ignored.
                Form_AIN.PLANSUSPEND(True)
                Try
                    .Focus()
                Catch ex As Exception
                End Try
            End If
        End With
    End Sub

    Private Sub BttnPrec_Click(sender As Object, e As EventArgs) Handles BttnPrec.Click
        ' With nothing selected SelectedIndex is -1, so Prec passes -2, which wraps to the last
        ' item.
        Importer_Fichier(ListBoxImport.SelectedIndex - 1)
    End Sub

    Private Sub BttnSuiv_Click(sender As Object, e As EventArgs) Handles BttnSuiv.Click
        ' With nothing selected this passes 0, the first item; past the last item the index wraps
        ' to 0 as well.
        Importer_Fichier(ListBoxImport.SelectedIndex + 1)
    End Sub

    Public Function NomFic_Light(ByVal FullName As String) As String
        ' Cuts the folder path and the one separator after it by length alone, so FullName must
        ' start with RepDeProduction; then trims spaces and drops the last four characters.
        ' Example: folder "D:\P" and "D:\P\Plan1.abc" give "Plan1". A remainder shorter than four
        ' characters makes Remove raise.
        Dim onlyname As String = FullName.Substring(RepDeProduction.Length + 1).Trim(" ")
        Return onlyname.Remove(onlyname.Length - 4)
    End Function

    Public Sub Rafraichir_LstBoxImport()
        Dim FI As IO.FileInfo

        ' Both lists are emptied together so their indices stay aligned; a missing folder leaves
        ' them empty.
        ListBoxImport.Items.Clear()
        NomFicFull.Clear()

        Try
            If My.Computer.FileSystem.DirectoryExists(RepDeProduction) Then
                ' The extension filter follows the mode: Extens_FiProdM or Extens_FiMrodM under
                ' CycleHebdo, Extens_FiProdF or Extens_FiMrodF otherwise, ModAll picking the first
                ' of each pair. Files appear in the order GetFiles returns them.
                If CycleHebdo Then
                    Dim DI As New IO.DirectoryInfo(RepDeProduction)
                    Dim aryFI As IO.FileInfo()
                    If ModAll Then
                        aryFI = DI.GetFiles("*" & Extens_FiProdM)
                    Else
                        aryFI = DI.GetFiles("*" & Extens_FiMrodM)
                    End If
                    If aryFI IsNot Nothing Then
                        For Each FI In aryFI
                            NomFicFull.Add(FI.FullName)
                            ListBoxImport.Items.Add(NomFic_Light(FI.FullName))
                        Next FI
                    End If
                Else
                    Dim DI As New IO.DirectoryInfo(RepDeProduction)
                    Dim aryFI As IO.FileInfo()
                    If ModAll Then
                        aryFI = DI.GetFiles("*" & Extens_FiProdF)
                    Else
                        aryFI = DI.GetFiles("*" & Extens_FiMrodF)
                    End If

                    If aryFI IsNot Nothing Then
                        For Each FI In aryFI
                            NomFicFull.Add(FI.FullName)
                            ListBoxImport.Items.Add(NomFic_Light(FI.FullName))
                        Next FI
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any file system error is reported in a message box naming this method; the list then
            ' holds whatever was added before the failure.
            MessageBox.Show("Form[ IMP ] : Rafraichir_LstBoxImport()", FormANT_Bttn_Che_v1_Txt & ".", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Public Sub Rafraichir(ByVal FicEnCours As String)
        Dim i As Integer

        Rafraichir_LstBoxImport()
        ' FicEnCours is shortened the same way as the list items, so it must be a full path under
        ' RepDeProduction; no match gives -1 and nothing is selected.
        i = ListBoxImport.Items.IndexOf(NomFic_Light(FicEnCours))
        If i > -1 And i < ListBoxImport.Items.Count Then
            ' SaisieActive is not cleared here, so when input is active this selection raises
            ' SelectedIndexChanged and imports that file.
            ListBoxImport.SetSelected(i, True)
        End If
        ' Navigation, delete and rename need at least one entry.
        BttnPrec.Enabled = ListBoxImport.Items.Count > 0
        BttnSuiv.Enabled = ListBoxImport.Items.Count > 0
        BttnSupprim.Enabled = ListBoxImport.Items.Count > 0
        BttnRenomm.Enabled = ListBoxImport.Items.Count > 0
    End Sub

    Public Sub Construire(ByVal TypImp As Integer)

        ' Values outside 0 to 3 keep the previous TypImport, which is 0 on a new form.
        If TypImp >= 0 And TypImp < 4 Then
            TypImport = TypImp ' à voir 0 plan 1 modèle 2 partiel
        End If

        ' Captions are set before the layout below, which reads control sizes.
        IniLang()

        ' Construire, non-modifiable à la conception en raison de dimensionnement dynamique possible
        BttnCan.Location = New Size(ListBoxImport.Location.X + ListBoxImport.Size.Width + 8, ListBoxImport.Location.Y)
        ' First estimate of MaxLar: the right edge of BttnCan placed 8 pixels right of the list
        ' box.
        MaxLar = BttnCan.Location.X + BttnCan.Size.Width

        BttnFiltre.Location = New Size(ListBoxImport.Location.X, ListBoxImport.Location.Y + ListBoxImport.Size.Height + 24)
        ' Left column: the filter button 24 pixels under the list, then the three Sauf boxes 16
        ' pixels below it and 20 pixels apart.
        CheckSaufBloqued.Location = New Size(ListBoxImport.Location.X, BttnFiltre.Location.Y + BttnFiltre.Size.Height + 16)
        CheckSaufForced.Location = New Size(CheckSaufBloqued.Location.X, CheckSaufBloqued.Location.Y + 20)
        CheckSaufExterne.Location = New Size(CheckSaufBloqued.Location.X, CheckSaufForced.Location.Y + 20)

        ' The widest of the three left boxes sets MaxLarBloEx; the Compris column starts 40 pixels
        ' beyond it, on the same rows.
        Dim MaxLarBloEx As Integer = CheckSaufBloqued.Location.X + CheckSaufBloqued.Size.Width
        If CheckSaufExterne.Location.X + CheckSaufExterne.Size.Width > MaxLarBloEx Then
            MaxLarBloEx = CheckSaufExterne.Location.X + CheckSaufExterne.Size.Width
        End If
        If CheckSaufForced.Location.X + CheckSaufForced.Size.Width > MaxLarBloEx Then
            MaxLarBloEx = CheckSaufForced.Location.X + CheckSaufForced.Size.Width
        End If

        CheckBloquedCompris.Location = New Size(MaxLarBloEx + 40, CheckSaufBloqued.Location.Y)
        CheckForcedCompris.Location = New Size(CheckBloquedCompris.Location.X, CheckSaufForced.Location.Y)
        CheckExterneCompris.Location = New Size(CheckBloquedCompris.Location.X, CheckSaufExterne.Location.Y)

        ' MaxLar grows to the right edge of the Compris column if that edge passes BttnCan.
        If CheckBloquedCompris.Location.X + CheckBloquedCompris.Size.Width > MaxLar Then
            MaxLar = CheckBloquedCompris.Location.X + CheckBloquedCompris.Size.Width
        End If

        If CheckExterneCompris.Location.X + CheckExterneCompris.Size.Width > MaxLar Then
            MaxLar = CheckExterneCompris.Location.X + CheckExterneCompris.Size.Width
        End If

        If CheckForcedCompris.Location.X + CheckForcedCompris.Size.Width > MaxLar Then
            MaxLar = CheckForcedCompris.Location.X + CheckForcedCompris.Size.Width
        End If

        ' Buttons are then right-aligned on MaxLar in 32-pixel steps, Suiv beside Prec. Example:
        ' list at X 8 and 200 wide, BttnCan 90 wide gives MaxLar 306; if the Compris column ends
        ' at 350, MaxLar becomes 350 and BttnCan moves to X 260.
        BttnCan.Location = New Size(MaxLar - BttnCan.Size.Width, ListBoxImport.Location.Y)
        BttnPrec.Location = New Size(BttnCan.Location.X, BttnCan.Location.Y + 32)
        BttnSuiv.Location = New Size(MaxLar - BttnSuiv.Size.Width, BttnPrec.Location.Y)
        BttnRenomm.Location = New Size(BttnCan.Location.X, BttnPrec.Location.Y + 32)
        BttnSupprim.Location = New Size(BttnCan.Location.X, BttnRenomm.Location.Y + 32)

        ' BttnExtensV is centred under the BttnCan column, its bottom level with the list box's
        ' bottom edge.
        BttnExtensV.Location = New Size(BttnCan.Location.X + ((BttnCan.Size.Width - BttnExtensV.Size.Width) \ 2),
                                        ListBoxImport.Location.Y + ListBoxImport.Size.Height - BttnExtensV.Size.Height)

        ' Dimensionner needs the final MaxLar, so it must come after the layout.
        Dimensionner()

        ' The form opens 10 pixels right of MorfCop or FormCop, top-aligned, when that form
        ' exists; ModAll makes no difference to the placement.
        If CycleHebdo Then
            If ModAll Then
                If MorfCop IsNot Nothing Then Me.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width + 10, MorfCop.Location.Y)
            Else
                If MorfCop IsNot Nothing Then Me.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width + 10, MorfCop.Location.Y)
            End If
        Else
            If ModAll Then
                If FormCop IsNot Nothing Then Me.Location = New Point(FormCop.Location.X + FormCop.Size.Width + 10, FormCop.Location.Y)
            Else
                If FormCop IsNot Nothing Then Me.Location = New Point(FormCop.Location.X + FormCop.Size.Width + 10, FormCop.Location.Y)
            End If
        End If

        Rafraichir_LstBoxImport()

        ' Loads the last listed file; with an empty list nothing is imported, and SaisieActive
        ' is turned on here either way.
        Importer_Fichier(ListBoxImport.Items.Count - 1) ' Plan /Mod le plus récent (m-ai-liste)
        SaisieActive = True

        ' Button states are set after the list is filled, since they depend on its count.
        BttnPrec.Enabled = ListBoxImport.Items.Count > 0
        BttnSuiv.Enabled = ListBoxImport.Items.Count > 0
        BttnRenomm.Enabled = ListBoxImport.Items.Count > 0
        BttnSupprim.Enabled = ListBoxImport.Items.Count > 0
    End Sub

    Private Sub BttnCan_Click(sender As Object, e As EventArgs) Handles BttnCan.Click
        Me.Close()
    End Sub

    Private Sub Form_IMP_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared FormIMP reference once this window closes, so it no longer points at a
        ' closed form.
        FormIMP = Nothing
    End Sub

    Private Sub BttnSupprim_Click(sender As Object, e As EventArgs) Handles BttnSupprim.Click
        Dim IndexSUSP As Integer

        Try
            ' Acts only on a selected entry whose file still exists, and only after the user
            ' confirms in MonDial_OkCancel.
            If ListBoxImport.SelectedIndex > -1 And ListBoxImport.SelectedIndex < ListBoxImport.Items.Count Then
                If My.Computer.FileSystem.FileExists(NomFicFull(ListBoxImport.SelectedIndex)) Then
                    If MonDial_OkCancel(Veuillez_confirmer_Txt, SuppressImport_Txt, "", Ico_ExclamaRouge) Then
                        My.Computer.FileSystem.DeleteFile(NomFicFull(ListBoxImport.SelectedIndex))
                        ' The previous index is saved and NomFicFull is trimmed before the list
                        ' item, while SelectedIndex still names the deleted entry; once the item
                        ' is removed, SelectedIndex would no longer point at it.
                        IndexSUSP = ListBoxImport.SelectedIndex - 1
                        NomFicFull.RemoveAt(ListBoxImport.SelectedIndex)
                        ListBoxImport.Items.RemoveAt(ListBoxImport.SelectedIndex)
                        ' The previous file is then imported, or the new first file when the first
                        ' was deleted: deleting index 3 loads index 2, deleting index 0 loads the
                        ' new index 0.
                        If ListBoxImport.Items.Count > 0 Then
                            If IndexSUSP > -1 Then
                                Importer_Fichier(IndexSUSP)
                            Else
                                Importer_Fichier(0)
                            End If
                        Else
                            ' With nothing left, every button that needs an entry is disabled.
                            BttnPrec.Enabled = False
                            BttnSuiv.Enabled = False
                            BttnRenomm.Enabled = False
                            BttnSupprim.Enabled = False
                        End If
                    End If
                End If
                ListBoxImport.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show("Form[ IMP ] : BttnSupprim_Click()", FormANT_Bttn_Che_v1_Txt & ".", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub BttnRenomm_Click(sender As Object, e As EventArgs) Handles BttnRenomm.Click
        Try
            If ListBoxImport.SelectedIndex > -1 And ListBoxImport.SelectedIndex < ListBoxImport.Items.Count Then
                If My.Computer.FileSystem.FileExists(NomFicFull(ListBoxImport.SelectedIndex)) Then
                    ' The displayed short name, not the full path, goes to RenomPlan on the flag
                    ' object of the active mode.
                    If CycleHebdo Then
                        If ModAll Then
                            KlsAll.RenomPlan(ListBoxImport.Items(ListBoxImport.SelectedIndex))
                        Else
                            KlsYll.RenomPlan(ListBoxImport.Items(ListBoxImport.SelectedIndex))
                        End If
                    Else
                        If ModAll Then
                            ClsAll.RenomPlan(ListBoxImport.Items(ListBoxImport.SelectedIndex))
                        Else
                            ClsYll.RenomPlan(ListBoxImport.Items(ListBoxImport.SelectedIndex))
                        End If
                    End If
                    ' The list is rebuilt from disk so both lists carry the new name; no entry is
                    ' reselected and the button states are not recomputed.
                    Rafraichir_LstBoxImport()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Form[ IMP ] : BttnRenomm_Click()", FormANT_Bttn_Che_v1_Txt & ".", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Public Sub Dimensionner()
        Dim newHauteur As Integer

        ' Expanded: arrow image 3, Forced and Externe boxes shown only in ModAll, and height
        ' running to 50 pixels below the last visible row of boxes. Collapsed: arrow image 2 and
        ' height ending 50 pixels below the list box.
        If ExtensVOk Then
            BttnExtensV.BackgroundImage = LstFlèches.Images(3)
            CheckSaufForced.Visible = ModAll
            CheckSaufExterne.Visible = ModAll
            CheckForcedCompris.Visible = ModAll
            CheckExterneCompris.Visible = ModAll

            If ModAll Then
                newHauteur = CheckSaufExterne.Location.Y + CheckSaufExterne.Size.Height + 50
            Else
                newHauteur = CheckSaufBloqued.Location.Y + CheckSaufBloqued.Size.Height + 50
            End If
        Else
            BttnExtensV.BackgroundImage = LstFlèches.Images(2)
            newHauteur = ListBoxImport.Location.Y + ListBoxImport.Size.Height + 50
        End If
        ' Size, minimum and maximum are equal, so the user cannot resize the window; the width is
        ' MaxLar plus 24.
        Me.Size = New Size(MaxLar + 24, newHauteur)
        Me.MaximumSize = New Size(MaxLar + 24, newHauteur)
        Me.MinimumSize = New Size(MaxLar + 24, newHauteur)
    End Sub

    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ' Toggles between collapsed and expanded, and Dimensionner resizes to match.
        ExtensVOk = Not ExtensVOk
        Dimensionner()
    End Sub

    Private Sub CheckSaufBloqued_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufBloqued.CheckedChanged
        ' Writes the box state into the active flag object, then asks Form_AIN to refresh the
        ' filter; skipped while code sets the box.
        If SaisieActive Then
            If CycleHebdo Then
                If ModAll Then
                    KlsAll.SaufBloqued = CheckSaufBloqued.Checked
                Else
                    KlsYll.SaufBloqued = CheckSaufBloqued.Checked
                End If
            Else
                If ModAll Then
                    ClsAll.SaufBloqued = CheckSaufBloqued.Checked
                Else
                    ClsYll.SaufBloqued = CheckSaufBloqued.Checked
                End If
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub CheckBloquedCompris_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBloquedCompris.CheckedChanged
        If SaisieActive Then
            If CycleHebdo Then
                If ModAll Then
                    KlsAll.BloquedCompris = CheckBloquedCompris.Checked
                Else
                    KlsYll.BloquedCompris = CheckBloquedCompris.Checked
                End If
            Else
                If ModAll Then
                    ClsAll.BloquedCompris = CheckBloquedCompris.Checked
                Else
                    ClsYll.BloquedCompris = CheckBloquedCompris.Checked
                End If
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub CheckSaufExterne_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufExterne.CheckedChanged
        If SaisieActive Then
            ' Externe and Forced flags are written only to KlsAll or ClsAll, whatever ModAll is,
            ' since these boxes are shown only in ModAll.
            If CycleHebdo Then
                KlsAll.SaufExternes = CheckSaufExterne.Checked
            Else
                ClsAll.SaufExternes = CheckSaufExterne.Checked
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub CheckExterneCompris_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExterneCompris.CheckedChanged
        If SaisieActive Then
            If CycleHebdo Then
                KlsAll.ExternesCompris = CheckExterneCompris.Checked
            Else
                ClsAll.ExternesCompris = CheckExterneCompris.Checked
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub CheckForcedCompris_CheckedChanged(sender As Object, e As EventArgs) Handles CheckForcedCompris.CheckedChanged
        If SaisieActive Then
            If CycleHebdo Then
                KlsAll.ForcedCompris = CheckForcedCompris.Checked
            Else
                ClsAll.ForcedCompris = CheckForcedCompris.Checked
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub CheckSaufForced_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufForced.CheckedChanged
        If SaisieActive Then
            If CycleHebdo Then
                KlsAll.SaufForced = CheckSaufForced.Checked
            Else
                ClsAll.SaufForced = CheckSaufForced.Checked
            End If
            Form_AIN.ActualiserFiltreModif()
        End If
    End Sub

    Private Sub BttnFiltre_Click(sender As Object, e As EventArgs) Handles BttnFiltre.Click
        ResetFiltrImport()
    End Sub

    Private Sub ListBoxImport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxImport.SelectedIndexChanged
        If SaisieActive Then
            ' Skipped while SaisieActive is False, as during the selection Importer_Fichier makes
            ' itself.
            Importer_Fichier(ListBoxImport.SelectedIndex)
        End If
    End Sub

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Set_BttnSys(BttnCan, Color.Silver)
        Set_BttnSys(BttnRenomm, Color.Gainsboro)
        Set_BttnSys(BttnSupprim, Color.Gainsboro)
        Set_BttnSys(BttnFiltre, Color.Silver)

        ' Five buttons get the raised border painter; BttnPrec and BttnSuiv do not.
        AddHandler BttnCan.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRenomm.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprim.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnFiltre.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D

        ' BttnExtensV is made transparent so only its stretched arrow image shows.
        Colorer_Me()
        With BttnExtensV
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .BackgroundImageLayout = ImageLayout.Stretch
        End With
        ' The window starts collapsed.
        ExtensVOk = False
        ParamInport()
        ' ParamInport leaves SaisieActive True, so it is cleared again here; the handlers stay
        ' inert until Construire turns input on.
        SaisieActive = False
    End Sub

End Class
