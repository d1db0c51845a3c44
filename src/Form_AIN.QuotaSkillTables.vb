' Handles the main window's menu commands for period navigation, layout, parameter pages and web
' links, and opens the QAS/QYS and RAS/RYS side windows. Nearly every command branches twice: on
' CycleHebdo, which picks the Morf… windows and Kls… objects or the Form… windows and Cls…
' objects, and on ModAll, which picks the All or Yll variant. The side windows follow one chain. A
' public entry point focuses the window if it already exists. If it does not, an INI method works
' out a start point from the neighbouring windows already open, stores it in shared Mem…Loc fields
' and calls an Ouvrir method, which closes any earlier instance, builds the window as an MDI child
' and shows it. Links try a fixed series of browser executables in order and fall back to the
' system's default handler.
Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

#Region "Menu Clics"

#Region "Liens"

    ''' <summary>
    ''' Moves back one period. Because And binds tighter than Or, the busy test reads as (ModAll And
    ''' KlsAll.TachEnCours) Or (Not ModAll And KlsYll.TachEnCours), so only the task flag of the
    ''' active variant matters. When that flag is set, only the dialog is shown and no state
    ''' changes.
    ''' </summary>
    Private Sub TSMI_PeriodPréc_Click(sender As Object, e As EventArgs) Handles TSMI_PeriodPréc.Click
        If CycleHebdo Then
            If ModAll And KlsAll.TachEnCours Or Not ModAll And KlsYll.TachEnCours Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                ' In the weekly cycle the solution and defined zone are always reset before the
                ' period moves.
                Reset_Sol_MORF()
                Change_DefZone_MORF()
                Aller_Period_Précédente()
                PageChange = True
            End If
        Else
            If ModAll And ClsAll.TachEnCours Or Not ModAll And ClsYll.TachEnCours Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                ' This groups as (Not CycleMensuel) Or (Not ModAll And ModèleCyclique). For
                ' example, with CycleMensuel True and ModAll True the condition is False, so the
                ' reset is skipped.
                If Not CycleMensuel Or Not ModAll And ModèleCyclique Then
                    Reset_Sol_FORM()
                    Change_DefZone_FORM()
                End If
                ' The period still moves when the reset above was skipped, and PageChange is set
                ' in every non-busy case.
                Aller_Period_Précédente()
                PageChange = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the previous-period handler, with the same busy test and reset rules, but moves
    ''' forward through Aller_Period_Suivante.
    ''' </summary>
    Private Sub TSMI_PeriodSuiv_Click(sender As Object, e As EventArgs) Handles TSMI_PeriodSuiv.Click
        If CycleHebdo Then
            If ModAll And KlsAll.TachEnCours Or Not ModAll And KlsYll.TachEnCours Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                Reset_Sol_MORF()
                Change_DefZone_MORF()
                Aller_Period_Suivante()
                PageChange = True
            End If
        Else
            If ModAll And ClsAll.TachEnCours Or Not ModAll And ClsYll.TachEnCours Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                ' Same grouping as the backward handler: the reset runs unless the cycle is
                ' monthly and the case is not (Yll variant with ModèleCyclique).
                If Not CycleMensuel Or Not ModAll And ModèleCyclique Then
                    Reset_Sol_FORM()
                    Change_DefZone_FORM()
                End If
                Aller_Period_Suivante()
                PageChange = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens parameter page 15 with BAgencer cleared. When My.Settings.ModEdiTeam is False,
    ''' AdministratOk must first return True; a refusal leaves both BAgencer and the page untouched.
    ''' </summary>
    Private Sub TSMI_Planif_ModGénéral_Click(sender As Object, e As EventArgs) Handles TSMI_Planif_ModGénéral.Click
        If My.Settings.ModEdiTeam Then
            BAgencer = False
            OUVRIR_PARAMS(15)
        Else
            If AdministratOk("  " + BullAid_BttnEdiTeam_txt + ".", Taper_CodAdmin_Txt) Then
                BAgencer = False
                OUVRIR_PARAMS(15)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the Cop window of the active cycle. The IsNot Nothing test keeps Focus from being
    ''' called when the field is still empty after Placer_….
    ''' </summary>
    Private Sub TSMI_ParamRec_Click(sender As Object, e As EventArgs) Handles TSMI_ParamRec.Click
        If CycleHebdo Then
            Placer_MorfCop()
            If MorfCop IsNot Nothing Then MorfCop.Focus()
        Else
            Placer_FormCop()
            If FormCop IsNot Nothing Then FormCop.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Both layout commands place the Cop window before arranging. This one clears BAgencer and
    ''' PosiProCop.
    ''' </summary>
    Private Sub TSMI_Agencer_Click(sender As Object, e As EventArgs) Handles TSMI_Agencer.Click
        BAgencer = False
        PosiProCop = False
        If CycleHebdo Then
            Placer_MorfCop()
            Agencer_MORF()
        Else
            Placer_FormCop()
            Agencer_FORM()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same sequence as TSMI_Agencer_Click, but sets BAgencer to True and leaves
    ''' PosiProCop as it was.
    ''' </summary>
    Private Sub TSMI_BAgencer_Click(sender As Object, e As EventArgs) Handles TSMI_BAgencer.Click
        BAgencer = True
        If CycleHebdo Then
            Placer_MorfCop()
            Agencer_MORF()
        Else
            Placer_FormCop()
            Agencer_FORM()
        End If
    End Sub

    Private Sub TSMI_Recentrer_Click(sender As Object, e As EventArgs) Handles TSMI_Recentrer.Click
        Recentrage()
    End Sub

    ''' <summary>
    ''' The Licence and module-size entries each open one fixed page of the parameter window by
    ''' number.
    ''' </summary>
    Private Sub TSMI_Licence_Click(sender As Object, e As EventArgs) Handles TSMI_Licence.Click
        OUVRIR_PARAMS(27)
    End Sub

    Private Sub TSMI_TailleModule_Click(sender As Object, e As EventArgs) Handles TSMI_TailleModule.Click
        OUVRIR_PARAMS(28)
    End Sub

    Private Sub TSMI_ModExpress_Click(sender As Object, e As EventArgs)
        OUVRIR_PARAMS(29)
    End Sub

    ''' <summary>
    ''' Maps a link type and the language index in My.Settings.ChoixLangue to an address. Type 1
    ''' serves the MAJ menu entry and type 2 the Erreur entry. Index 6 shares the addresses of index
    ''' 1, and any index outside 0 to 6 gets the site root. A TypeLien other than 1 or 2 falls
    ''' through to Nothing.
    ''' </summary>
    Private Function AdressInt(TypeLien As Integer) As String
        Select Case TypeLien
            Case 1 '                                                     maj
                Select Case My.Settings.ChoixLangue
                    Case 0 : Return "https://norronex.example/telechargements/"
                    Case 1 : Return "https://norronex.example/en/downloads-en/"
                    Case 2 : Return "https://norronex.example/es/descargas/"
                    Case 3 : Return "https://norronex.example/de/downloads-de/"
                    Case 4 : Return "https://norronex.example/it/downloads-it/"
                    Case 5 : Return "https://norronex.example/ru/скачивания/"
                    Case 6 : Return "https://norronex.example/en/downloads-en/"
                    Case Else : Return "https://norronex.example/"
                End Select
            Case 2 '                                                     Erreur
                Select Case My.Settings.ChoixLangue
                    Case 0 : Return "https://norronex.example/contact/"
                    Case 1 : Return "https://norronex.example/en/contact-en/"
                    Case 2 : Return "https://norronex.example/es/contactar/"
                    Case 3 : Return "https://norronex.example/de/kontak/"
                    Case 4 : Return "https://norronex.example/it/contatto/"
                    Case 5 : Return "https://norronex.example/ru/контакт/"
                    Case 6 : Return "https://norronex.example/en/contact-en/"
                    Case Else : Return "https://norronex.example/"
                End Select
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Last fallback: hands the address straight to Process.Start so the system chooses the
    ''' handler. Any exception, whatever its cause, ends in the error dialog instead of propagating
    ''' to the menu handler.
    ''' </summary>
    Private Sub OuvrIntParDéf(TypeLien As Integer)
        Dim MonProcess As New Process
        Try
            Process.Start(AdressInt(TypeLien))
        Catch ex As Exception
            MonDial_Ok("", FormPAR_PbMAJ_Txt, "", Ico_ExclamOrange)
        End Try
    End Sub

    ''' <summary>
    ''' Starts one browser executable by name, passing the address as its command-line argument, and
    ''' returns True once Process.Start returns. If Process.Start throws, for instance when the
    ''' executable cannot be found, the function returns False so the caller can try the next one.
    ''' </summary>
    Public Function OuvertParBrave(TypeLien As Integer) As Boolean
        Try
            Dim MonProcess As New Process
            Dim StartInfo As New ProcessStartInfo("Brave.exe") With {
                .Arguments = AdressInt(TypeLien)
            }
            Process.Start(StartInfo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as OuvertParBrave; only the executable name differs, as in the three functions
    ''' that follow.
    ''' </summary>
    Public Function OuvertParOpera(TypeLien As Integer) As Boolean
        Try
            Dim MonProcess As New Process
            Dim StartInfo As New ProcessStartInfo("Opera.exe") With {
                .Arguments = AdressInt(TypeLien)
            }
            Process.Start(StartInfo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function OuvertParFireFox(TypeLien As Integer) As Boolean
        Try
            Dim MonProcess As New Process
            Dim StartInfo As New ProcessStartInfo("Firefox.exe") With {
                .Arguments = AdressInt(TypeLien)
            }
            Process.Start(StartInfo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function OuvertParChrome(TypeLien As Integer) As Boolean
        Try
            Dim MonProcess As New Process
            Dim StartInfo As New ProcessStartInfo("Chrome.exe") With {
                .Arguments = AdressInt(TypeLien)
            }
            Process.Start(StartInfo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function OuvertParEdge(TypeLien As Integer) As Boolean
        Try
            Dim MonProcess As New Process
            Dim StartInfo As New ProcessStartInfo("msedge.exe") With {
                .Arguments = AdressInt(TypeLien)
            }
            Process.Start(StartInfo)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tries the browsers in a fixed order, each only when every earlier one returned False, and
    ''' falls back to OuvrIntParDéf. The first success ends the chain. Link type 1 selects the MAJ
    ''' addresses.
    ''' </summary>
    Private Sub TSMI_MAJ_Click(sender As Object, e As EventArgs) Handles TSMI_MAJ.Click
        If Not OuvertParChrome(1) Then
            If Not OuvertParFireFox(1) Then
                If Not OuvertParOpera(1) Then
                    If Not OuvertParBrave(1) Then
                        If Not OuvertParEdge(1) Then
                            OuvrIntParDéf(1)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same fallback chain with link type 2, which selects the Erreur addresses.
    ''' </summary>
    Private Sub TSMI_Erreur_Click(sender As Object, e As EventArgs) Handles TSMI_Erreur.Click
        If Not OuvertParChrome(2) Then
            If Not OuvertParFireFox(2) Then
                If Not OuvertParOpera(2) Then
                    If Not OuvertParBrave(2) Then
                        If Not OuvertParEdge(2) Then
                            OuvrIntParDéf(2)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When no FormMES exists, a new Form_MES is assigned first. ContrôlZon_LLcPln then runs on the
    ''' active grid, using the first and last column from the matching object: KlsAll or KlsYll in
    ''' the weekly cycle, ClsBlp or ClsByc otherwise. When FormMES already exists, only
    ''' Positionner_FormMES(True) is called and no check runs.
    ''' </summary>
    Private Sub TSMI_ControlCell_Click(sender As Object, e As EventArgs) Handles TSMI_ControlCell.Click
        If FormMES Is Nothing Then
            FormMES = New Form_MES
            If CycleHebdo Then
                If ModAll Then
                    MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
                Else
                    MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
                End If
            Else
                If ModAll Then
                    FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
                Else
                    FormYll.ContrôlZon_LLcPln(ClsByc.PreColOtt, ClsByc.DerColOtt)
                End If
            End If
        Else
            Positionner_FormMES(True)
        End If
    End Sub

    ''' <summary>
    ''' Runs only the distribution of the active variant.
    ''' </summary>
    Private Sub TSMI_Distribution_Click(sender As Object, e As EventArgs) Handles TSMI_Distribution.Click
        If ModAll Then
            DistributAll()
        Else
            DistributYll()
        End If
    End Sub

#End Region

#Region "Quotas"

    ''' <summary>
    ''' Each Ouvrir_Morf…/Ouvrir_Form… method keeps one instance per field. It closes the old
    ''' window, creates a new one as an MDI child of this form, calls Construire before Show and
    ''' Rafraichir after Show, then gives the window focus.
    ''' </summary>
    Public Sub Ouvrir_MorfQAS()
        If MorfQAS IsNot Nothing Then MorfQAS.Close()
        MorfQAS = New Morf_QAS With {
            .MdiParent = Me
        }
        MorfQAS.Construire()
        MorfQAS.Show()
        MorfQAS.Rafraichir()
        MorfQAS.Focus()
    End Sub

    Public Sub Ouvrir_FormQAS()
        If FormQAS IsNot Nothing Then FormQAS.Close()
        FormQAS = New Form_QAS With {
            .MdiParent = Me
        }
        FormQAS.Construire()
        FormQAS.Show()
        FormQAS.Rafraichir()
        FormQAS.Focus()
    End Sub

    Public Sub Ouvrir_MorfQYS()
        If MorfQYS IsNot Nothing Then MorfQYS.Close()
        MorfQYS = New Morf_QYS With {
            .MdiParent = Me
        }
        MorfQYS.Construire()
        MorfQYS.Show()
        MorfQYS.Rafraichir()
        MorfQYS.Focus()
    End Sub

    Public Sub Ouvrir_formQYS()
        If FormQYS IsNot Nothing Then FormQYS.Close()
        FormQYS = New Form_QYS With {
            .MdiParent = Me
        }
        FormQYS.Construire()
        FormQYS.Show()
        FormQYS.Rafraichir()
        FormQYS.Focus()
    End Sub

    ''' <summary>
    ''' Dispatches on CycleHebdo only. ModAll plays no part here, because the All and Yll windows
    ''' have separate entry points.
    ''' </summary>
    Public Sub Ouvrir_QAS()
        If CycleHebdo Then
            Ouvrir_MorfQAS()
        Else
            Ouvrir_FormQAS()
        End If
    End Sub

    ''' <summary>
    ''' Computes the start point for the QAS window into MemQASLocX/Y and only then opens it.
    ''' QASExtens and QYSExtens are both set True whichever variant is opened.
    ''' </summary>
    Public Sub Ouvrir_INIQAS()
        QASExtens = True
        QYSExtens = True
        If CycleHebdo Then
            If ModAll Then
                ' Order of choice: with neither DAS nor RAS open, the All grid's top-left corner.
                ' With DAS open, the point just below DAS, replaced by the point right of RAS at
                ' RAS's top when RAS is open too. With RAS alone, the point just below RAS.
                ' Example: DAS at (10, 20) with height 300 gives (10, 320); adding RAS at (400,
                ' 20) with width 250 turns that into (650, 20).
                If MorfRAS Is Nothing And MorfDAS Is Nothing Then
                    MemQASLocX = MorfAll.Location.X
                    MemQASLocY = MorfAll.Location.Y
                ElseIf MorfDAS IsNot Nothing Then
                    MemQASLocX = MorfDAS.Location.X
                    MemQASLocY = MorfDAS.Location.Y + MorfDAS.Size.Height
                    If MorfRAS IsNot Nothing Then
                        MemQASLocX = MorfRAS.Location.X + MorfRAS.Size.Width
                        MemQASLocY = MorfRAS.Location.Y
                    End If
                ElseIf MorfRAS IsNot Nothing Then
                    MemQASLocX = MorfRAS.Location.X
                    MemQASLocY = MorfRAS.Location.Y + MorfRAS.Size.Height
                End If
            Else
                ' In the Yll variant only DYS is considered, giving the point below it or else the
                ' Yll grid's corner; RYS has no effect on this position.
                If MorfDYS IsNot Nothing Then
                    MemQASLocX = MorfDYS.Location.X
                    MemQASLocY = MorfDYS.Location.Y + MorfDYS.Size.Height
                Else
                    MemQASLocX = MorfYll.Location.X
                    MemQASLocY = MorfYll.Location.Y
                End If
            End If
        Else
            ' The non-weekly cycle applies the same rules to the Form… windows.
            If ModAll Then
                If FormRAS Is Nothing And FormDAS Is Nothing Then
                    MemQASLocX = FormAll.Location.X
                    MemQASLocY = FormAll.Location.Y
                ElseIf FormDAS IsNot Nothing Then
                    MemQASLocX = FormDAS.Location.X
                    MemQASLocY = FormDAS.Location.Y + FormDAS.Size.Height
                    If FormRAS IsNot Nothing Then
                        MemQASLocX = FormRAS.Location.X + FormRAS.Size.Width
                        MemQASLocY = FormRAS.Location.Y
                    End If
                ElseIf FormRAS IsNot Nothing Then
                    MemQASLocX = FormRAS.Location.X
                    MemQASLocY = FormRAS.Location.Y + FormRAS.Size.Height
                End If
            Else
                If FormDYS IsNot Nothing Then
                    MemQASLocX = FormDYS.Location.X
                    MemQASLocY = FormDYS.Location.Y + FormDYS.Size.Height
                Else
                    MemQASLocX = FormYll.Location.X
                    MemQASLocY = FormYll.Location.Y
                End If
            End If
        End If
        Ouvrir_QAS()
    End Sub

    Public Sub Ouvrir_QYS()
        If CycleHebdo Then
            Ouvrir_MorfQYS()
        Else
            Ouvrir_formQYS()
        End If
    End Sub

    ''' <summary>
    ''' Positions QYS. In the All variant it stacks under an open QAS window, or else goes to the
    ''' All grid's corner. In the Yll variant DYS and RYS play the roles that DAS and RAS play for
    ''' QAS.
    ''' </summary>
    Public Sub Ouvrir_INIQYS()
        QASExtens = True
        QYSExtens = True
        If CycleHebdo Then
            If ModAll Then
                If MorfQAS IsNot Nothing Then
                    MemQYSLocX = MorfQAS.Location.X
                    MemQYSLocY = MorfQAS.Location.Y + MorfQAS.Size.Height
                Else
                    MemQYSLocX = MorfAll.Location.X
                    MemQYSLocY = MorfAll.Location.Y
                End If
            Else '                                                                                            yll
                ' Example: RYS at (300, 0) with width 200 and DYS also open gives (500, 0),
                ' whatever DYS's own position.
                If MorfRYS Is Nothing And MorfDYS Is Nothing Then
                    MemQYSLocX = MorfYll.Location.X
                    MemQYSLocY = MorfYll.Location.Y
                ElseIf MorfDYS IsNot Nothing Then
                    MemQYSLocX = MorfDYS.Location.X
                    MemQYSLocY = MorfDYS.Location.Y + MorfDYS.Size.Height
                    If MorfRYS IsNot Nothing Then
                        MemQYSLocX = MorfRYS.Location.X + MorfRYS.Size.Width
                        MemQYSLocY = MorfRYS.Location.Y
                    End If
                ElseIf MorfRYS IsNot Nothing Then
                    MemQYSLocX = MorfRYS.Location.X
                    MemQYSLocY = MorfRYS.Location.Y + MorfRYS.Size.Height
                End If
            End If
        Else '                                                                                                 frm
            If ModAll Then
                If FormQAS IsNot Nothing Then
                    MemQYSLocX = FormQAS.Location.X
                    MemQYSLocY = FormQAS.Location.Y + FormQAS.Size.Height
                Else
                    MemQYSLocX = FormAll.Location.X
                    MemQYSLocY = FormAll.Location.Y
                End If
            Else '                                                                                             yll
                If FormRYS Is Nothing And FormDYS Is Nothing Then
                    MemQYSLocX = FormYll.Location.X
                    MemQYSLocY = FormYll.Location.Y
                ElseIf FormDYS IsNot Nothing Then
                    MemQYSLocX = FormDYS.Location.X
                    MemQYSLocY = FormDYS.Location.Y + FormDYS.Size.Height
                    If FormRYS IsNot Nothing Then
                        MemQYSLocX = FormRYS.Location.X + FormRYS.Size.Width
                        MemQYSLocY = FormRYS.Location.Y
                    End If
                ElseIf FormRYS IsNot Nothing Then
                    MemQYSLocX = FormRYS.Location.X
                    MemQYSLocY = FormRYS.Location.Y + FormRYS.Size.Height
                End If
            End If
        End If
        Ouvrir_QYS()
    End Sub

    ''' <summary>
    ''' Computes a fresh position and opens QAS only when no window exists for the active cycle.
    ''' Otherwise the existing window keeps its place and only receives focus, so repeated clicks
    ''' never create a second one.
    ''' </summary>
    Public Sub QuotAll()
        If CycleHebdo Then
            If MorfQAS Is Nothing Then Ouvrir_INIQAS() Else MorfQAS.Focus()
        Else
            If FormQAS Is Nothing Then Ouvrir_INIQAS() Else FormQAS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same focus-or-create rule for QYS, checked against the window of the active cycle.
    ''' </summary>
    Public Sub QuotYll()
        If CycleHebdo Then
            If MorfQYS Is Nothing Then Ouvrir_INIQYS() Else MorfQYS.Focus()
        Else
            If FormQYS Is Nothing Then Ouvrir_INIQYS() Else FormQYS.Focus()
        End If
    End Sub

#End Region

#Region "Compet"

    ''' <summary>
    ''' Same close, create, build and show sequence as the QAS/QYS openers, applied here to the RAS
    ''' and RYS windows.
    ''' </summary>
    Public Sub Ouvrir_MorfRAS()
        If MorfRAS IsNot Nothing Then MorfRAS.Close()
        MorfRAS = New Morf_RAS With {
            .MdiParent = Me
        }
        MorfRAS.Construire()
        MorfRAS.Show()
        MorfRAS.Rafraichir()
        MorfRAS.Focus()
    End Sub

    Public Sub Ouvrir_FormRAS()
        If FormRAS IsNot Nothing Then FormRAS.Close()
        FormRAS = New Form_RAS With {
            .MdiParent = Me
        }
        FormRAS.Construire()
        FormRAS.Show()
        FormRAS.Rafraichir()
        FormRAS.Focus()
    End Sub

    Public Sub Ouvrir_MorfRYS()
        If MorfRYS IsNot Nothing Then MorfRYS.Close()
        MorfRYS = New Morf_RYS With {
            .MdiParent = Me
        }
        MorfRYS.Construire()
        MorfRYS.Show()
        MorfRYS.Rafraichir()
        MorfRYS.Focus()
    End Sub

    Public Sub Ouvrir_formRYS()
        If FormRYS IsNot Nothing Then FormRYS.Close()
        FormRYS = New Form_RYS With {
            .MdiParent = Me
        }
        FormRYS.Construire()
        FormRYS.Show()
        FormRYS.Rafraichir()
        FormRYS.Focus()
    End Sub

    Public Sub Ouvrir_RAS()
        If CycleHebdo Then
            Ouvrir_MorfRAS()
        Else
            Ouvrir_FormRAS()
        End If
    End Sub

    ''' <summary>
    ''' Positions RAS the way QAS is positioned, but with DAS and QAS as neighbours: below DAS,
    ''' right of QAS when both are open, below QAS alone, or else at the grid corner. In the Yll
    ''' variant it goes below an open RYS. RASExtens and RYSExtens are both set True.
    ''' </summary>
    Public Sub Ouvrir_INIRAS()
        RASExtens = True
        RYSExtens = True
        If CycleHebdo Then
            If ModAll Then
                ' Example: QAS at (0, 400) with height 250 and no DAS open gives (0, 650).
                If MorfDAS Is Nothing And MorfQAS Is Nothing Then
                    MemRASLocX = MorfAll.Location.X
                    MemRASLocY = MorfAll.Location.Y
                ElseIf MorfDAS IsNot Nothing Then
                    MemRASLocX = MorfDAS.Location.X
                    MemRASLocY = MorfDAS.Location.Y + MorfDAS.Size.Height
                    If MorfQAS IsNot Nothing Then
                        MemRASLocX = MorfQAS.Location.X + MorfQAS.Size.Width
                        MemRASLocY = MorfQAS.Location.Y
                    End If
                ElseIf MorfQAS IsNot Nothing Then
                    MemRASLocX = MorfQAS.Location.X
                    MemRASLocY = MorfQAS.Location.Y + MorfQAS.Size.Height
                End If
            Else
                If MorfRYS IsNot Nothing Then
                    MemRASLocX = MorfRYS.Location.X
                    MemRASLocY = MorfRYS.Location.Y + MorfRYS.Size.Height
                Else
                    MemRASLocX = MorfYll.Location.X
                    MemRASLocY = MorfYll.Location.Y
                End If
            End If
        Else
            ' The non-weekly cycle applies the same rules to FormDAS, FormQAS and FormRYS.
            If ModAll Then
                If FormDAS Is Nothing And FormQAS Is Nothing Then
                    MemRASLocX = FormAll.Location.X
                    MemRASLocY = FormAll.Location.Y
                ElseIf FormDAS IsNot Nothing Then
                    MemRASLocX = FormDAS.Location.X
                    MemRASLocY = FormDAS.Location.Y + FormDAS.Size.Height
                    If FormQAS IsNot Nothing Then
                        MemRASLocX = FormQAS.Location.X + FormQAS.Size.Width
                        MemRASLocY = FormQAS.Location.Y
                    End If
                ElseIf FormQAS IsNot Nothing Then
                    MemRASLocX = FormQAS.Location.X
                    MemRASLocY = FormQAS.Location.Y + FormQAS.Size.Height
                End If
            Else
                If FormRYS IsNot Nothing Then
                    MemRASLocX = FormRYS.Location.X
                    MemRASLocY = FormRYS.Location.Y + FormRYS.Size.Height
                Else
                    MemRASLocX = FormYll.Location.X
                    MemRASLocY = FormYll.Location.Y
                End If
            End If
        End If
        Ouvrir_RAS()
    End Sub

    Public Sub Ouvrir_RYS()
        If CycleHebdo Then
            Ouvrir_MorfRYS()
        Else
            Ouvrir_formRYS()
        End If
    End Sub

    ''' <summary>
    ''' RYS mirrors QYS. With ModAll it goes under RAS when RAS is open. In the Yll variant DYS and
    ''' QYS take the roles that DAS and QAS have for RAS, and the point right of QYS wins when both
    ''' are open.
    ''' </summary>
    Public Sub Ouvrir_INIRYS()
        RASExtens = True
        RYSExtens = True
        If CycleHebdo Then
            If ModAll Then
                If MorfRAS IsNot Nothing Then
                    MemRYSLocX = MorfRAS.Location.X
                    MemRYSLocY = MorfRAS.Location.Y + MorfRAS.Size.Height
                Else
                    MemRYSLocX = MorfAll.Location.X
                    MemRYSLocY = MorfAll.Location.Y
                End If
            Else
                If MorfDYS Is Nothing And MorfQYS Is Nothing Then
                    MemRYSLocX = MorfYll.Location.X
                    MemRYSLocY = MorfYll.Location.Y
                ElseIf MorfDYS IsNot Nothing Then
                    MemRYSLocX = MorfDYS.Location.X
                    MemRYSLocY = MorfDYS.Location.Y + MorfDYS.Size.Height
                    If MorfQYS IsNot Nothing Then
                        MemRYSLocX = MorfQYS.Location.X + MorfQYS.Size.Width
                        MemRYSLocY = MorfQYS.Location.Y
                    End If
                ElseIf MorfQYS IsNot Nothing Then
                    MemRYSLocX = MorfQYS.Location.X
                    MemRYSLocY = MorfQYS.Location.Y + MorfQYS.Size.Height
                End If
            End If
        Else
            If ModAll Then
                If FormRAS IsNot Nothing Then
                    MemRYSLocX = FormRAS.Location.X
                    MemRYSLocY = FormRAS.Location.Y + FormRAS.Size.Height
                Else
                    MemRYSLocX = FormAll.Location.X
                    MemRYSLocY = FormAll.Location.Y
                End If
            Else
                If FormDYS Is Nothing And FormQYS Is Nothing Then
                    MemRYSLocX = FormYll.Location.X
                    MemRYSLocY = FormYll.Location.Y
                ElseIf FormDYS IsNot Nothing Then
                    MemRYSLocX = FormDYS.Location.X
                    MemRYSLocY = FormDYS.Location.Y + FormDYS.Size.Height
                    If FormQYS IsNot Nothing Then
                        MemRYSLocX = FormQYS.Location.X + FormQYS.Size.Width
                        MemRYSLocY = FormQYS.Location.Y
                    End If
                ElseIf FormQYS IsNot Nothing Then
                    MemRYSLocX = FormQYS.Location.X
                    MemRYSLocY = FormQYS.Location.Y + FormQYS.Size.Height
                End If
            End If
        End If
        Ouvrir_RYS()
    End Sub

    ''' <summary>
    ''' Focus-or-create entry for RAS; the position is computed only when no window exists.
    ''' </summary>
    Public Sub CompetAll()
        If CycleHebdo Then
            If MorfRAS Is Nothing Then Ouvrir_INIRAS() Else MorfRAS.Focus()
        Else
            If FormRAS Is Nothing Then Ouvrir_INIRAS() Else FormRAS.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Focus-or-create entry for RYS in the active cycle.
    ''' </summary>
    Public Sub CompetYll()
        If CycleHebdo Then
            If MorfRYS Is Nothing Then Ouvrir_INIRYS() Else MorfRYS.Focus()
        Else
            If FormRYS Is Nothing Then Ouvrir_INIRYS() Else FormRYS.Focus()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The side-window menu entries only delegate to the Public entry points, so menu clicks and
    ''' direct calls take the same path.
    ''' </summary>
    Private Sub TSMI_Quotas_Click(sender As Object, e As EventArgs) Handles TSMI_Quotas.Click
        QuotAll()
    End Sub

    Private Sub TSMI_Quotys_Click(sender As Object, e As EventArgs) Handles TSMI_Quotys.Click
        QuotYll()
    End Sub

    Private Sub TSMI_Competas_Click(sender As Object, e As EventArgs) Handles TSMI_CompetAll.Click
        CompetAll()
    End Sub

    Private Sub TSMI_CompetYll_Click(sender As Object, e As EventArgs) Handles TSMI_CompetYll.Click
        CompetYll()
    End Sub

    ''' <summary>
    ''' Opens parameter page 26.
    ''' </summary>
    Private Sub TSMI_HrHebdo_Click(sender As Object, e As EventArgs) Handles TSMI_HrHebdo.Click
        OUVRIR_PARAMS(26)
    End Sub

    ''' <summary>
    ''' Copies the item's checked state into My.Settings.AfficherReport and into the mirror field
    ''' My_Settings_AfficherReport. It then asks each open window of the active variant to refresh.
    ''' Every call is guarded by an IsNot Nothing test, so closed windows are skipped.
    ''' </summary>
    Private Sub TSMI_Report_Click(sender As Object, e As EventArgs) Handles TSMI_Report.Click
        My.Settings.AfficherReport = TSMI_Report.Checked
        My_Settings_AfficherReport = My.Settings.AfficherReport
        If ModAll Then
            If FormAll IsNot Nothing Then FormAll.Afficher_Compteurs()
            If FormATT IsNot Nothing Then FormATT.Rafraichir_CptAtt()
            If FormANT IsNot Nothing Then FormANT.Rafraichir_EcarDeVisOtt()
            If FormDAS IsNot Nothing Then FormDAS.BullAide_Report()
            ' FormDgt is refreshed in both branches, whichever variant is active.
            If FormDgt IsNot Nothing Then FormDgt.BullAide_Report()
        Else
            If FormYll IsNot Nothing Then FormYll.Afficher_Compteurs()
            If FormYTT IsNot Nothing Then FormYTT.Rafraichir_CptAtt()
            If FormYNT IsNot Nothing Then FormYNT.Rafraichir_EcarDeVisOtt()
            If FormDYS IsNot Nothing Then FormDYS.BullAide_Report()
            If FormDgt IsNot Nothing Then FormDgt.BullAide_Report()
        End If
    End Sub

#End Region

End Class
