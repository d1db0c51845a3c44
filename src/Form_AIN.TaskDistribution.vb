' Menu handlers and helpers on the MDI main form that open, rebuild and place child windows,
' restore or back up the session, and widen a partial column selection back to its full range.
' Nearly every routine branches on CycleHebdo: when it is set, the code works on the Morf_*
' windows and Kls* objects, and otherwise on the Form_* windows and Cls* objects. ModAll then
' picks the All side or the Yll side. Child windows live in shared fields that are Nothing while
' closed. Openers close any existing instance, create a new one with Me as MdiParent, then call
' Construire, Show, a refresh and Focus. Placement routines store MemDASLoc/MemDYSLoc coordinates
' before calling the matching Ouvrir_ routine, and Caler_PageOTT_* computes the visible column
' range before Montrer_Page rebuilds the grid.
Imports System.Net.NetworkInformation
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Applies the imported zone data through ClsAll first, then updates every dependent window
    ''' that is open. The first four windows are refreshed in place. FormSta is refreshed with the
    ''' current PremKoall..DernKoall column range. FormPar is closed rather than refreshed.
    ''' </summary>
    Private Sub ZONFORM_FromTransMod()
        ClsAll.TranslatSurZon_FromYll()
        If FormAll IsNot Nothing Then FormAll.Rafraichir_Session(False)
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDAS IsNot Nothing Then FormDAS.Vaptitudes()
        If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()
        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(PremKoall, DernKoall)
        If FormPar IsNot Nothing Then FormPar.Close()
    End Sub

    ''' <summary>
    ''' Each branch imports only when three things hold: the first planned column falls on the
    ''' expected start (an hour equal to PremKren on the Kls side, a Monday on the Cls side),
    ''' LiDAllMax is positive, and the user confirms after seeing the correspondence table.
    ''' Otherwise nothing changes, or a refusal message is shown.
    ''' </summary>
    Private Sub TSMI_ZonFromTransMod_Click(sender As Object, e As EventArgs) Handles TSMI_ZonFromTransMod.Click
        If CycleHebdo Then
            ' Compares only the Hour part of the planned time for column PremKoall, so minutes are
            ' ignored.
            If KlsAll.Hrs_Pln(PremKoall).Hour = PremKren Then
                ' With LiDAllMax at zero or below, the handler returns silently with no dialog.
                If LiDAllMax > 0 Then
                    ' The correspondence table is shown before the confirmation dialog, so the
                    ' user can check it before choosing to continue.
                    Voir_Tab_Des_Corresp()
                    If MonDial_OkCancel(Form_AIN_ZonFromTransMod_Txt & ".", LBase.Continuez_SiLesCorresp_Txt, "", Ico_ImporMod) Then
                        ZONMORF_FromTransMod()
                        MonDial_Ok(LBase.Importation_effectuée_Txt & "  👍", "   •  " & LBase.Pensez_à_enregistrer_Txt & LBase.OuBien_Txt & "   •  " & LBase.FormALL_Plantempo_Txt, Form_AIN_SuppriMess_Txt & ControlChars.NewLine & ControlChars.NewLine & LBase.Menu_Txt & Form_AIN_MenuOptions_txt & "  ⌲  " & Form_AIN_MessAtt_Txt, Ico_EnregistrAll)
                        ' Runs only after a confirmed import, after the success message has been
                        ' shown.
                        PLANSUSPEND(True)
                    End If
                End If
            Else
                MonDial_Ok(LBase.TransfertModèleRefusé_Txt, LBase.La_ZonMorf_destinataire_Txt, "", Ico_ExclamOrange)
            End If
        Else
            ' Checks the weekday of the first planned column; any day other than Monday leads to
            ' the refusal message in the Else branch.
            If ClsAll.JrsPln(PremKoall).DayOfWeek = DayOfWeek.Monday Then
                If LiDAllMax > 0 Then
                    Voir_Tab_Des_Corresp()
                    If MonDial_OkCancel(Form_AIN_ZonFromTransMod_Txt & ".", LBase.Continuez_SiLesCorresp_Txt, "", Ico_ImporMod) Then
                        ZONFORM_FromTransMod()
                        MonDial_Ok(LBase.Importation_effectuée_Txt & "  👍", "   •  " & LBase.Pensez_à_enregistrer_Txt & LBase.OuBien_Txt & "   •  " & LBase.FormALL_Plantempo_Txt, Form_AIN_SuppriMess_Txt & ControlChars.NewLine & ControlChars.NewLine & LBase.Menu_Txt & Form_AIN_MenuOptions_txt & "  ⌲  " & Form_AIN_MessAtt_Txt, Ico_EnregistrAll)
                        PLANSUSPEND(True)
                    End If
                End If
            Else
                MonDial_Ok(LBase.TransfertModèleRefusé_Txt, LBase.La_ZonForm_destinataire_Txt, "", Ico_ExclamOrange)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Rebuilds the Cls-side session from its restored state and appends the elapsed time to the
    ''' FormCop title. ClsVac is closed before the modules are shut down and is replaced only after
    ''' RESTAURER_SESSION_FORM, just before the planning is reopened. The quota objects are
    ''' refreshed after the planning exists, and the window layout is applied last.
    ''' </summary>
    Sub Restaurer_FORM()
        ClsVac.Close()
        ChronoAllStart()
        FERMETURE_MODULES_FORM(True)
        RESTAURER_SESSION_FORM()
        ClsVac = New Cls_Vac()
        OUVERTURE_SESSION_Planning_FORM()
        ClsQta.Actu_FiQuo()
        ClsQty.Actu_FiQuo()
        PosiFormPlus()
        ChronoAllStop()
        ' The duration text is appended to the existing title, so each restore adds another
        ' duration to it.
        If FormCop IsNot Nothing Then FormCop.Text = FormCop.Text & "                                         " & LBase.Durée_Ouverture_Txt & ChronoAllResult()
    End Sub

    ''' <summary>
    ''' Kls-side counterpart of Restaurer_FORM, with the same order: close Klsvac, close modules,
    ''' restore, recreate Klsvac, reopen planning, refresh quotas, position windows, then report the
    ''' time on MorfCop.
    ''' </summary>
    Sub Restaurer_MORF()
        Klsvac.Close()
        KhronoAllStart()
        FERMETURE_MODULES_MORF(True)
        RESTAURER_SESSION_MORF()
        Klsvac = New Kls_Vac()
        OUVERTURE_SESSION_Planning_MORF()
        KlsQta.Actu_FiQuo()
        KlsQty.Actu_FiQuo()
        PosiMorfPlus()
        KhronoAllStop()
        If MorfCop IsNot Nothing Then MorfCop.Text = MorfCop.Text & "                                         " & LBase.Durée_Ouverture_Txt & KhronoAllResult()
    End Sub

    Private Sub TSMI_Restaurer_Click(sender As Object, e As EventArgs) Handles TSMI_Restaurer.Click
        ' ImNotReady stays True for the whole restore and is cleared after either branch. It is
        ' cleared even when CestPartiou returns False.
        ImNotReady = True
        If CestPartiou() Then
            If CycleHebdo Then
                Restaurer_MORF()
            Else
                Restaurer_FORM()
            End If
        End If
        ImNotReady = False
    End Sub


    ''' <summary>
    ''' Opens the task window with argument 1 and marks three windows for recalculation. PosiProCop
    ''' is cleared before PosiMorf/PosiForm runs, and the window is made visible only after it has
    ''' been positioned.
    ''' </summary>
    Private Sub TSMI_Tâches_Click(sender As Object, e As EventArgs) Handles TSMI_Tâches.Click
        If CycleHebdo Then
            Ouvrir_MorfVac(1)
            RecalFormVac = True : RecalFormDgt = True : RecalFormGnt = True
            PosiProCop = False : PosiMorf() : MorfVac.Visible = True : MorfVac.Focus()
        Else
            Ouvrir_FormVac(1)
            RecalFormVac = True : RecalFormDgt = True : RecalFormGnt = True
            PosiProCop = False : PosiForm() : FormVac.Visible = True : FormVac.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stores the menu item's checked state directly in user settings.
    ''' </summary>
    Private Sub TSMI_MessAttente_Click(sender As Object, e As EventArgs) Handles TSMI_MessAttente.Click
        My.Settings.MessAttente = TSMI_MessAttente.Checked
    End Sub


    Private Sub TSMI_LastSess_Click(sender As Object, e As EventArgs) Handles TSMI_LastSess.Click
        My.Settings.SinceLastSess = TSMI_LastSess.Checked
    End Sub

    ''' <summary>
    ''' Always discards any open instance and builds a fresh one. MdiParent must be set before Show
    ''' so the window opens inside this form. Construire runs before Show, and Rafraichir runs after
    ''' it.
    ''' </summary>
    Sub Ouvrir_FormDAS()
        If FormDAS IsNot Nothing Then FormDAS.Close()
        FormDAS = New Form_DAS
        FormDAS.MdiParent = Me
        FormDAS.Construire() : FormDAS.Show() : FormDAS.Rafraichir() : FormDAS.Focus()
    End Sub

    Sub Ouvrir_FormDYS()
        If FormDYS IsNot Nothing Then FormDYS.Close()
        FormDYS = New Form_DYS
        FormDYS.MdiParent = Me
        FormDYS.Construire() : FormDYS.Show() : FormDYS.Rafraichir() : FormDYS.Focus()
    End Sub

    Sub Ouvrir_MorfDAS()
        If MorfDAS IsNot Nothing Then MorfDAS.Close()
        MorfDAS = New Morf_DAS
        MorfDAS.MdiParent = Me
        MorfDAS.Construire() : MorfDAS.Show() : MorfDAS.Rafraichir() : MorfDAS.Focus()
    End Sub

    Sub Ouvrir_MorfDYS()
        If MorfDYS IsNot Nothing Then MorfDYS.Close()
        MorfDYS = New Morf_DYS
        MorfDYS.MdiParent = Me
        MorfDYS.Construire() : MorfDYS.Show() : MorfDYS.Rafraichir() : MorfDYS.Focus()
    End Sub


    ''' <summary>
    ''' Picks the Morf or Form version of the window from CycleHebdo. The position stored by
    ''' Ouvrir_INIDAS is used only if the opened window reads it.
    ''' </summary>
    Sub Ouvrir_DAS()
        If CycleHebdo Then
            Ouvrir_MorfDAS()
        Else
            Ouvrir_FormDAS()
        End If
    End Sub

    ''' <summary>
    ''' Computes where the DAS window should appear, then opens it. In All mode with both RAS and
    ''' QAS open, the QAS branch overrides the RAS result and places the window to the right of QAS,
    ''' top-aligned. For example, QAS at (100,50) with width 300 gives (400,50). With only RAS open,
    ''' the window goes just below RAS. With only QAS open, it goes just below QAS. With neither
    ''' open, it takes the All window's location.
    ''' </summary>
    Sub Ouvrir_INIDAS()
        DASExtens = True : DYSExtens = True ' Car je rouvre une matinée qui est déjà ouverte, et dois pouvoir distinguer
        If CycleHebdo Then
            If ModAll Then
                If MorfRAS Is Nothing And MorfQAS Is Nothing Then
                    MemDASLocX = MorfAll.Location.X : MemDASLocY = MorfAll.Location.Y
                Else
                    If MorfRAS IsNot Nothing Then
                        MemDASLocX = MorfRAS.Location.X : MemDASLocY = MorfRAS.Location.Y + MorfRAS.Size.Height
                        If MorfQAS IsNot Nothing Then
                            MemDASLocX = MorfQAS.Location.X + MorfQAS.Size.Width : MemDASLocY = MorfQAS.Location.Y
                        End If
                    Else
                        If MorfQAS IsNot Nothing Then
                            MemDASLocX = MorfQAS.Location.X : MemDASLocY = MorfQAS.Location.Y + MorfQAS.Size.Height
                        End If
                    End If
                End If
            Else
                ' In Yll mode, the window is stacked under the DYS window if one is open, and
                ' otherwise placed at the Yll window's location. This branch reads MorfYll without
                ' a null check.
                If MorfDYS IsNot Nothing Then
                    MemDASLocX = MorfDYS.Location.X : MemDASLocY = MorfDYS.Location.Y + MorfDYS.Size.Height
                Else
                    MemDASLocX = MorfYll.Location.X : MemDASLocY = MorfYll.Location.Y
                End If
            End If
        Else
            If ModAll Then
                If FormRAS Is Nothing And FormQAS Is Nothing Then
                    MemDASLocX = FormAll.Location.X : MemDASLocY = FormAll.Location.Y
                Else
                    If FormRAS IsNot Nothing Then
                        MemDASLocX = FormRAS.Location.X : MemDASLocY = FormRAS.Location.Y + FormRAS.Size.Height
                        If FormQAS IsNot Nothing Then
                            MemDASLocX = FormQAS.Location.X + FormQAS.Size.Width : MemDASLocY = FormQAS.Location.Y
                        End If
                    Else
                        If FormQAS IsNot Nothing Then
                            MemDASLocX = FormQAS.Location.X : MemDASLocY = FormQAS.Location.Y + FormQAS.Size.Height
                        End If
                    End If
                End If
            Else
                If FormDYS IsNot Nothing Then
                    MemDASLocX = FormDYS.Location.X : MemDASLocY = FormDYS.Location.Y + FormDYS.Size.Height
                Else
                    MemDASLocX = FormYll.Location.X : MemDASLocY = FormYll.Location.Y
                End If
            End If
        End If
        Ouvrir_DAS()
    End Sub

    ''' <summary>
    ''' If the DAS window is already open, it is only focused, so its position is not recomputed.
    ''' Otherwise placement is computed and a new window is opened.
    ''' </summary>
    Private Sub DistributAll()
        If CycleHebdo Then
            ' Both statements after Then belong to the single-line If, so MisEnAll runs only when
            ' ReMiser is already set.
            If KlsAll.ReMiser Then KlsAll.MisEnAll() : KlsAll.ReMiser = True
            If MorfDAS Is Nothing Then
                Ouvrir_INIDAS()
            Else
                MorfDAS.Focus()
            End If
        Else
            If ClsAll.ReMiser Then ClsAll.MisEnAll() : ClsAll.ReMiser = True
            If FormDAS Is Nothing Then
                Ouvrir_INIDAS()
            Else
                FormDAS.Focus()
            End If
        End If
    End Sub

    Private Sub TSMI_DistributAll_Click(sender As Object, e As EventArgs) Handles TSMI_DistributAll.Click
        DistributAll()
    End Sub

    Sub Ouvrir_DYS()
        If CycleHebdo Then
            Ouvrir_MorfDYS()
        Else
            Ouvrir_FormDYS()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Ouvrir_INIDAS for the DYS window, with the roles of the modes swapped. In All mode
    ''' the window is stacked below an open DAS window, or placed at the All window's location. In
    ''' Yll mode the RYS/QYS rules apply: to the right of QYS when both are open, below whichever
    ''' one is open, or at the Yll window's location when neither is.
    ''' </summary>
    Sub Ouvrir_INIDYS()
        DASExtens = True : DYSExtens = True ' Car je rouvre une matinée qui est déjà ouverte, et dois pouvoir distinguer
        If CycleHebdo Then
            If ModAll Then
                If MorfDAS IsNot Nothing Then
                    MemDYSLocX = MorfDAS.Location.X : MemDYSLocY = MorfDAS.Location.Y + MorfDAS.Size.Height
                Else
                    MemDYSLocX = MorfAll.Location.X : MemDYSLocY = MorfAll.Location.Y
                End If
            Else
                If MorfRYS Is Nothing And MorfQYS Is Nothing Then
                    MemDYSLocX = MorfYll.Location.X : MemDYSLocY = MorfYll.Location.Y
                Else
                    If MorfRYS IsNot Nothing Then
                        MemDYSLocX = MorfRYS.Location.X : MemDYSLocY = MorfRYS.Location.Y + MorfRYS.Size.Height
                        If MorfQYS IsNot Nothing Then
                            MemDYSLocX = MorfQYS.Location.X + MorfQYS.Size.Width : MemDYSLocY = MorfQYS.Location.Y
                        End If
                    Else
                        If MorfQYS IsNot Nothing Then
                            MemDYSLocX = MorfQYS.Location.X : MemDYSLocY = MorfQYS.Location.Y + MorfQYS.Size.Height
                        End If
                    End If
                End If
            End If
        Else
            If ModAll Then
                If FormDAS IsNot Nothing Then
                    MemDYSLocX = FormDAS.Location.X : MemDYSLocY = FormDAS.Location.Y + FormDAS.Size.Height
                Else
                    MemDYSLocX = FormAll.Location.X : MemDYSLocY = FormAll.Location.Y
                End If
            Else
                If FormRYS Is Nothing And FormQYS Is Nothing Then
                    MemDYSLocX = FormYll.Location.X : MemDYSLocY = FormYll.Location.Y
                Else
                    If FormRYS IsNot Nothing Then
                        MemDYSLocX = FormRYS.Location.X : MemDYSLocY = FormRYS.Location.Y + FormRYS.Size.Height
                        If FormQYS IsNot Nothing Then
                            MemDYSLocX = FormQYS.Location.X + FormQYS.Size.Width : MemDYSLocY = FormQYS.Location.Y
                        End If
                    Else
                        If FormQYS IsNot Nothing Then
                            MemDYSLocX = FormQYS.Location.X : MemDYSLocY = FormQYS.Location.Y + FormQYS.Size.Height
                        End If
                    End If
                End If
            End If
        End If
        Ouvrir_DYS()
    End Sub

    ''' <summary>
    ''' Same pattern as DistributAll for the Yll side: the data is re-applied only while ReMiser is
    ''' set, and an open DYS window is focused instead of being reopened.
    ''' </summary>
    Private Sub DistributYll()
        If CycleHebdo Then
            If KlsYll.ReMiser Then KlsYll.MisEnYll() : KlsYll.ReMiser = True
            If MorfDYS Is Nothing Then
                Ouvrir_INIDYS()
            Else
                MorfDYS.Focus()
            End If
        Else
            If ClsYll.ReMiser Then ClsYll.MisEnYll() : ClsYll.ReMiser = True
            If FormDYS Is Nothing Then
                Ouvrir_INIDYS()
            Else
                FormDYS.Focus()
            End If
        End If
    End Sub

    Private Sub TSMI_DistributYll_Click(sender As Object, e As EventArgs) Handles TSMI_DistributYll.Click
        DistributYll()
    End Sub


    ''' <summary>
    ''' Exiting asks for confirmation unless DirectClose is set. On Cancel, e.Cancel keeps the
    ''' program running. On OK, both background tasks are closed, and the session is backed up only
    ''' when ProgramStart is False.
    ''' </summary>
    Private Sub Form_AIN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not DirectClose Then
            If CycleHebdo Then
                If MonDial_OkCancel(Exit_Programme_Txt, Veuillez_confirmer_Txt, "", Ico_Exit) Then
                    KlsAll.TacheDeFond_Close() : KlsYll.TacheDeFond_Close() : If Not ProgramStart Then BackUpSess_MORF()
                Else
                    e.Cancel = True
                End If
            Else
                If MonDial_OkCancel(Exit_Programme_Txt, Veuillez_confirmer_Txt, "", Ico_Exit) Then
                    ClsAll.TacheDeFond_Close() : ClsYll.TacheDeFond_Close() : If Not ProgramStart Then BackUpSess_FORM()
                Else
                    e.Cancel = True
                End If
            End If
        Else
            ' In the DirectClose case only a message is shown. e.Cancel is left unchanged, so the
            ' form closes without closing the background tasks and without a backup.
            MonDial_Ok(Perte_données_Txt, ProgrammInit_Txt, RestaurSess_Txt, Ico_Interdiction)
        End If
    End Sub

    ''' <summary>
    ''' When the backup directory exists, the parameters window opens on page 5, but only after an
    ''' administrator code is accepted. When the directory is missing, a warning is shown and page
    ''' 19 opens with no code check.
    ''' </summary>
    Private Sub TSMI_Rescue_Click(sender As Object, e As EventArgs) Handles TSMI_Rescue.Click
        If My.Computer.FileSystem.DirectoryExists(Rep_RePlanBackUp) Then
            If AdministratOk(" ", Taper_CodAdmin_Txt) Then
                OUVRIR_PARAMS(5)
            End If
        Else
            MonDial_Ok(Veuillez_vérif_le_BackUp_Txt, Sauv_introuv_Txt, "", Ico_Interdiction)
            OUVRIR_PARAMS(19)
        End If
    End Sub

    ''' <summary>
    ''' Always replaces the All grid window with a new instance and refreshes it from column 0
    ''' through ColMaxAll. The other three Rafraichir_ routines below do the same for their own
    ''' window and column maximum.
    ''' </summary>
    Private Sub Rafraichir_FormAll()
        If FormAll IsNot Nothing Then FormAll.Close()
        FormAll = New Form_ALL
        FormAll.MdiParent = Me
        FormAll.Construire() : FormAll.Show() : FormAll.AllRefresh(0, ColMaxAll, False)
    End Sub

    Private Sub Rafraichir_FormYll()
        If FormYll IsNot Nothing Then FormYll.Close()
        FormYll = New Form_YLL
        FormYll.MdiParent = Me
        FormYll.Construire() : FormYll.Show() : FormYll.AllRefresh(0, ColMaxYll, False)
    End Sub

    Private Sub Rafraichir_MORFAll()
        If MorfAll IsNot Nothing Then MorfAll.Close()
        MorfAll = New Morf_ALL
        MorfAll.MdiParent = Me
        MorfAll.Construire() : MorfAll.Show() : MorfAll.AllRefresh(0, ColMaxAll, False)
    End Sub

    Private Sub Rafraichir_MORFYll()
        If MorfYll IsNot Nothing Then MorfYll.Close()
        MorfYll = New Morf_YLL
        MorfYll.MdiParent = Me
        MorfYll.Construire() : MorfYll.Show() : MorfYll.AllRefresh(0, ColMaxYll, False)
    End Sub

    ''' <summary>
    ''' Ensures FormDgt exists (opened with 0 when absent), then shows the statistics window next to
    ''' it, but only in All mode. FormSta is created only once and then reused. Its MdiParent is
    ''' FormParent, not Me.
    ''' </summary>
    Private Sub STAT_FORM()
        If FormDgt Is Nothing Then
            Ouvrir_FormDgt(0)
        End If
        If ModAll And FormDgt IsNot Nothing Then
            If FormSta Is Nothing Then
                FormSta = New Form_STA
                FormSta.MdiParent = FormParent
            End If
            ' The statistics cover the columns from ClsBlp.PreColOtt through ClsBlp.DerColOtt, not
            ' the current PremKoall..DernKoall selection.
            FormSta.Rafraichir_FromALL(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            If My.Settings.FDgtPrime Then
                ' With FDgtPrime set, the statistics window sits to the left of FormDgt with their
                ' bottom edges aligned. For example, FormDgt at (500,100) sized 400x600 and
                ' FormSta sized 300x200 give (200,500). Otherwise it sits to the right,
                ' top-aligned, at (900,100).
                FormSta.Location = New Point(FormDgt.Location.X - FormSta.Size.Width, (FormDgt.Location.Y + FormDgt.Size.Height) - FormSta.Size.Height)
            Else
                FormSta.Location = New Point(FormDgt.Location.X + FormDgt.Size.Width, FormDgt.Location.Y)
            End If
            FormSta.Activate() : FormSta.Show()
        End If
    End Sub

    ''' <summary>
    ''' Kls-side version of STAT_FORM; the column bounds come from KlsAll instead of ClsBlp.
    ''' </summary>
    Private Sub STAT_MORF()
        If MorfDgt Is Nothing Then
            Ouvrir_MorfDgt(0)
        End If
        If ModAll And MorfDgt IsNot Nothing Then
            If MorfSta Is Nothing Then
                MorfSta = New Morf_STA
                MorfSta.MdiParent = FormParent
            End If
            MorfSta.Rafraichir_FromALL(KlsAll.PreColOtt, KlsAll.DerColOtt)
            If My.Settings.FDgtPrime Then
                MorfSta.Location = New Point(MorfDgt.Location.X - MorfSta.Size.Width, (MorfDgt.Location.Y + MorfDgt.Size.Height) - MorfSta.Size.Height)
            Else
                MorfSta.Location = New Point(MorfDgt.Location.X + MorfDgt.Size.Width, MorfDgt.Location.Y)
            End If
            MorfSta.Activate() : MorfSta.Show()
        End If
    End Sub

    Private Sub TSMI_Stats_Click(sender As Object, e As EventArgs) Handles TSMI_Stats.Click
        If CycleHebdo Then
            STAT_MORF()
        Else
            STAT_FORM()
        End If
    End Sub


    ''' <summary>
    ''' Closes the Dgt window, sets its field to Nothing and reopens it on the same Id_Dgt, so a
    ''' changed FDgtPrime setting takes effect. The window is recreated even if none was open
    ''' before.
    ''' </summary>
    Sub RedimFormMorf_Dgt()
        If CycleHebdo Then
            If MorfDgt IsNot Nothing Then
                MorfDgt.Close() : MorfDgt = Nothing
            End If
            Ouvrir_MorfDgt(Klsdgt.Id_Dgt) : MorfDgt.Focus()
        Else
            If FormDgt IsNot Nothing Then
                FormDgt.Close() : FormDgt = Nothing
            End If
            Ouvrir_FormDgt(ClsDgt.Id_Dgt) : FormDgt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild for the Gnt window. Both recalculation flags are cleared after reopening, and
    ''' the window is positioned before it is made visible and focused.
    ''' </summary>
    Sub RedimFormMorf_Gnt()
        If CycleHebdo Then
            If MorfGnt IsNot Nothing Then
                MorfGnt.Close() : MorfGnt = Nothing
            End If
            Ouvrir_MorfGnt(Klsgnt.Id_Gnt) : RecalFormGnt = False : RecalFormDgt = False
            PosiMorf() : MorfGnt.Visible = True : MorfGnt.Focus()
        Else
            If FormGnt IsNot Nothing Then
                FormGnt.Close() : FormGnt = Nothing
            End If
            Ouvrir_FormGnt(ClsGnt.Id_Gnt) : RecalFormGnt = False : RecalFormDgt = False
            PosiForm() : FormGnt.Visible = True : FormGnt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Flips the compact setting and rebuilds the window at once, so the display matches the new
    ''' value.
    ''' </summary>
    Private Sub TSMI_FicheDgtCompact_Click(sender As Object, e As EventArgs)
        My.Settings.FDgtPrime = Not My.Settings.FDgtPrime
        RedimFormMorf_Dgt()
    End Sub

    Private Sub TSMI_FicheGntCompact_Click(sender As Object, e As EventArgs)
        My.Settings.FGntPrime = Not My.Settings.FGntPrime
        RedimFormMorf_Gnt()
    End Sub

    ''' <summary>
    ''' Acts only while the current side is in partial-cycle mode. It saves the current
    ''' PreColRet/DerColRet pair into the PremKo/DernKo range, widens the Ret bounds to the ClsBlp
    ''' (All) or ClsByc (Yll) Ott bounds, and clears CyclePartiel. Without partial mode, MoveAllow
    ''' stays False and nothing is refreshed.
    ''' </summary>
    Sub Change_DefZone_FORM()
        Dim MoveAllow = False
        If ModAll Then
            If ClsAll.CyclePartiel Then
                ' The old Ret bounds are read into PremKoall/DernKoall before they are overwritten
                ' on the next line; swapping these two lines would lose them.
                PremKoall = ClsAll.PreColRet : DernKoall = ClsAll.DerColRet
                ClsAll.PreColRet = ClsBlp.PreColOtt : ClsAll.DerColRet = ClsBlp.DerColOtt : ClsAll.CyclePartiel = False
                MoveAllow = True
            End If
        Else
            If ClsYll.CyclePartiel Then
                PremKoyll = ClsYll.PreColRet : DernKoyll = ClsYll.DerColRet
                ClsYll.PreColRet = ClsByc.PreColOtt : ClsYll.DerColRet = ClsByc.DerColOtt : ClsYll.CyclePartiel = False
                MoveAllow = True
            End If
        End If
        ' Only windows that are open are refreshed, and each mode refreshes only the windows for
        ' its own side.
        If MoveAllow Then
            If FormCop IsNot Nothing Then FormCop.Afficher_DefZonRet()
            If ModAll Then
                If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()
            Else
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che()
            End If
            If FormDgt IsNot Nothing Then
                FormDgt.Rafraichir_BttnAttribuées() : FormDgt.Montrer_BttnCalerVAD() : FormDgt.VAptitudes()
            End If
            If ModAll Then
                If FormAll IsNot Nothing Then FormAll.Colorer_ZoneSelect()
                If FormDAS IsNot Nothing Then FormDAS.Colorer_CyclePartielDepend() : FormDAS.Vaptitudes()
                If FormRAS IsNot Nothing Then FormRAS.Rafraichir_BttnCalerVAD()
            Else
                If FormYll IsNot Nothing Then FormYll.Colorer_ZoneSelect()
                If FormDYS IsNot Nothing Then FormDYS.Colorer_CyclePartielDepend() : FormDYS.Vaptitudes()
                If FormRYS IsNot Nothing Then FormRYS.Rafraichir_BttnCalerVAD()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Kls-side version of Change_DefZone_FORM. Here the widened bounds come from each object's own
    ''' PreColOtt/DerColOtt.
    ''' </summary>
    Sub Change_DefZone_MORF()
        Dim MoveAllow = False
        If ModAll Then
            If KlsAll.CyclePartiel Then
                PremKoall = KlsAll.PreColRet : DernKoall = KlsAll.DerColRet
                KlsAll.PreColRet = KlsAll.PreColOtt : KlsAll.DerColRet = KlsAll.DerColOtt : KlsAll.CyclePartiel = False
                MoveAllow = True
            End If
        Else
            If KlsYll.CyclePartiel Then
                PremKoyll = KlsYll.PreColRet : DernKoyll = KlsYll.DerColRet
                KlsYll.PreColRet = KlsYll.PreColOtt : KlsYll.DerColRet = KlsYll.DerColOtt : KlsYll.CyclePartiel = False
                MoveAllow = True
            End If
        End If
        If MoveAllow Then
            If MorfCop IsNot Nothing Then MorfCop.Afficher_DefZonRet()
            If ModAll Then
                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()
            Else
                If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
            End If
            If MorfDgt IsNot Nothing Then
                MorfDgt.Rafraichir_BttnAttribuées() : MorfDgt.Montrer_BttnCalerVAD() : MorfDgt.VAptitudes()
            End If
            If ModAll Then
                If MorfAll IsNot Nothing Then MorfAll.Colorer_ZoneSelect()
                If MorfDAS IsNot Nothing Then MorfDAS.Colorer_CyclePartielDepend() : MorfDAS.Vaptitudes()
                If MorfRAS IsNot Nothing Then MorfRAS.Rafraichir_BttnCalerVAD()
            Else
                If MorfYll IsNot Nothing Then MorfYll.Colorer_ZoneSelect()
                If MorfDYS IsNot Nothing Then MorfDYS.Colorer_CyclePartielDepend() : MorfDYS.Vaptitudes()
                If MorfRYS IsNot Nothing Then MorfRYS.Rafraichir_BttnCalerVAD()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clamps the visible column range to the focus range in settings. PremKoall is the larger of
    ''' ClsBlp.PreColOtt and DebAFocus. With SelecTout set, DernKoall is the smaller of
    ''' ClsBlp.DerColOtt and FinAFocus; without it, the range is a single column. For example, Ott
    ''' bounds 3..20 with focus 5..15 give 5..15, or 5..5 without SelecTout.
    ''' </summary>
    Sub Caler_PageOTT_FORM()
        If ModAll Then
            DebColAll = My.Settings.DebAFocus : FinColAll = My.Settings.FinAFocus
            If ClsBlp.PreColOtt > DebColAll Then
                PremKoall = ClsBlp.PreColOtt
            Else
                PremKoall = DebColAll
            End If
            If ClsAll.SelecTout Then
                If ClsBlp.DerColOtt < FinColAll Then
                    DernKoall = ClsBlp.DerColOtt
                Else
                    DernKoall = FinColAll
                End If
            Else
                DernKoall = PremKoall
            End If
        Else
            ' The Yll side applies the same clamping to ClsByc bounds and the DebYFocus/FinYFocus
            ' settings.
            DebColYll = My.Settings.DebYFocus : FinColYll = My.Settings.FinYFocus
            If ClsByc.PreColOtt > DebColYll Then
                PremKoyll = ClsByc.PreColOtt
            Else
                PremKoyll = DebColYll
            End If
            If ClsYll.SelecTout Then
                If ClsByc.DerColOtt < FinColYll Then
                    DernKoyll = ClsByc.DerColOtt
                Else
                    DernKoyll = FinColYll
                End If
            Else
                DernKoyll = PremKoyll
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same clamping as Caler_PageOTT_FORM, using KlsAll/KlsYll bounds. The All side reads
    ''' DebHFocus/FinHFocus, while the Yll side reads the same DebYFocus/FinYFocus settings as the
    ''' Cls version.
    ''' </summary>
    Sub Caler_PageOTT_MORF()
        If ModAll Then
            DebColAll = My.Settings.DebHFocus : FinColAll = My.Settings.FinHFocus
            If KlsAll.PreColOtt > DebColAll Then
                PremKoall = KlsAll.PreColOtt
            Else
                PremKoall = DebColAll
            End If
            If KlsAll.SelecTout Then
                If KlsAll.DerColOtt < FinColAll Then
                    DernKoall = KlsAll.DerColOtt
                Else
                    DernKoall = FinColAll
                End If
            Else
                DernKoall = PremKoall
            End If
        Else
            DebColYll = My.Settings.DebYFocus : FinColYll = My.Settings.FinYFocus
            If KlsYll.PreColOtt > DebColYll Then
                PremKoyll = KlsYll.PreColOtt
            Else
                PremKoyll = DebColYll
            End If
            If KlsYll.SelecTout Then
                If KlsYll.DerColOtt < FinColYll Then
                    DernKoyll = KlsYll.DerColOtt
                Else
                    DernKoyll = FinColYll
                End If
            Else
                DernKoyll = PremKoyll
            End If
        End If
    End Sub

    ''' <summary>
    ''' The column range must be computed before the grid is rebuilt, because the Rafraichir_ call
    ''' recreates the All or Yll window. The counterpart window then updates its buttons, but only
    ''' if it is open.
    ''' </summary>
    Private Sub Montrer_Page()
        If CycleHebdo Then
            Caler_PageOTT_MORF()
            If ModAll Then
                Rafraichir_MORFAll() : If MorfAnt IsNot Nothing Then MorfAnt.Actu_BttnTypeCpt()
            Else
                Rafraichir_MORFYll() : If MorfYnt IsNot Nothing Then MorfYnt.Actu_BttnTypeCpt()
            End If
        Else
            Caler_PageOTT_FORM()
            If ModAll Then
                Rafraichir_FormAll() : If FormANT IsNot Nothing Then FormANT.Actu_BttnTypeCpt()
            Else
                Rafraichir_FormYll() : If FormYNT IsNot Nothing Then FormYNT.Actu_BttnTypeCpt()
            End If
        End If
    End Sub

End Class
