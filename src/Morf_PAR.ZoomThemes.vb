' Drives a fixed-size parameters dialog that handles zoom settings for cell buttons, cycle
' selection, closing actions for each page, and the creation, deletion, selection and partial
' import of colour themes. The flag SaisieActive is shared by the event handlers: code clears it
' before changing a control so that its handler ignores the change. Lar and Hau hold the wanted
' client size and must be set before Dimensionner runs. OBase.MonThème is a working copy of the
' theme at OBase.QlsClr.Id_Thème; it is written back into lstClr and saved before the main form
' rebuilds or recolours its session.
Option Explicit On
Option Strict On
Option Infer On

Imports System.Deployment
Imports WindowsApplication.CBase
Imports WindowsApplication.OBase
Imports WindowsApplication.BBase
Imports WindowsApplication.LBase
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

#Region "DECLARATIONS"

#Region "Dimensions"

    ''' <summary>
    ''' Sets Size, MaximumSize and MinimumSize to the same value, so the user cannot resize the
    ''' form. It adds a 12 pixel border to Lar and Hau, for example Lar 300 and Hau 200 give 312 x
    ''' 212. Callers must update Lar and Hau first.
    ''' </summary>
    Public Sub Dimensionner()
        Dim EcartLar As Integer = 12
        Dim EcartHau As Integer = 12
        Me.Size = New Size(Lar + EcartLar, Hau + EcartHau)
        Me.MaximumSize = New Size(Lar + EcartLar, Hau + EcartHau)
        Me.MinimumSize = New Size(Lar + EcartLar, Hau + EcartHau)
    End Sub

    ''' <summary>
    ''' When OkLic is True the crown panel is shown; otherwise the copy button and the registration
    ''' panel are shown. Lar and Hau are taken from the right and bottom edges of the last visible
    ''' control plus a small margin. For example, BttnCan at X 100 with width 80 gives Lar 193. The
    ''' form is not resized here, so Dimensionner must follow.
    ''' </summary>
    Public Sub Dimensionner_UtilEnreg(ByVal OkLic As Boolean)
        PanelCouronne.Visible = OkLic
        Bttn_Copier.Visible = Not OkLic
        PanelEnreg.Visible = Not OkLic
        If OkLic Then
            With BttnCan
                Lar = .Location.X + .Size.Width + 13
                Hau = .Location.Y + .Size.Height + 38
            End With
        Else
            With PanelEnreg
                Lar = .Location.X + .Size.Width + 14
                Hau = .Location.Y + .Size.Height + 39
            End With
        End If
    End Sub

#End Region

#End Region

#Region "Trackbars"

    ''' <summary>
    ''' The trackbar at MaxModZoom acts as a summary of the trackbars 0 to MaxModZoom-1. It shows
    ''' their shared value when they all agree and 100 otherwise. For example, values 120, 120 and
    ''' 90 make it 100. SaisieActive is cleared so these assignments do not trigger the zoom
    ''' handlers. Both NewVal and 100 must lie inside that trackbar's Minimum..Maximum, or setting
    ''' Value throws.
    ''' </summary>
    Public Sub TestAllTrackBar()
        Dim NewVal As Integer = TrackBarZoomMod(0).Value
        SaisieActive = False
        TrackBarZoomMod(MaxModZoom).Value = NewVal
        For I As Integer = 0 To MaxModZoom - 1
            If TrackBarZoomMod(I).Value <> NewVal Then
                TrackBarZoomMod(MaxModZoom).Value = 100
                Exit For
            End If
        Next I
        LblValZoomMod(MaxModZoom).Text = TrackBarZoomMod(MaxModZoom).Value.ToString & "  %"
        SaisieActive = True
    End Sub

#End Region

#Region "CyclesOttFormPar"

    ''' <summary>
    ''' CombOtText is read from index 1 to CyclADispPourMorf, but combo items start at 0. That is
    ''' why the current entry is chosen with IdCombOttEnCours - 1. IdCombOttEnCours must be between
    ''' 1 and the item count, or the Items lookup throws.
    ''' </summary>
    Public Sub Init_ComboCyclOtt()
        ComboCyclOtt.Items.Clear()
        Dim CycMaxi As Integer = BBase.CyclADispPourMorf
        For C = 1 To CycMaxi
            ComboCyclOtt.Items.Add(BBase.KlsBlq.CombOtText(C).Trim(" "c))
        Next C
        ComboCyclOtt.Text = CStr(ComboCyclOtt.Items(BBase.KlsBlq.IdCombOttEnCours - 1))
    End Sub

#End Region

#Region "Form"

    ''' <summary>
    ''' Clears the shared reference in BBase, so other code no longer reaches this dialog after it
    ''' closes.
    ''' </summary>
    Public Sub FermForm()
        BBase.MorfPar = Nothing
    End Sub

    Private Sub Form_PAR_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FermForm()
    End Sub

#End Region

#Region "Deux Trackbar Zoom"

#Region "TrackbarZoomCell"

    ''' <summary>
    ''' Stores the working theme in its list slot and saves that entry before the session is
    ''' rebuilt. The rebuild uses the planning or the model path, depending on ModAll. The form is
    ''' repositioned afterwards.
    ''' </summary>
    Private Sub AppliquerZoomCell()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With


        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        OBase.NewSession = True
        If OBase.ModAll Then
            Form_AIN.SESSION_Planning_MORF()
        Else
            Form_AIN.SESSION_Modèle_MORF()
        End If

        BBase.PosiMorfPlus()
    End Sub

#End Region

#Region "TrackbarZoomMod"

    ''' <summary>
    ''' Compares each of the seven current display coefficients with its saved setting. Only the
    ''' zones whose value differs are flagged for RedimMORF. For example, CoeffTeamAff 1.2 against a
    ''' saved 1.0 sets RedimBMod.
    ''' </summary>
    Private Sub AppliquerZoomMod()
        Dim RedimCell As Boolean = CoeffParamAff <> My.Settings.CoeffAff0
        Dim RedimBMod As Boolean = CoeffTeamAff <> My.Settings.CoeffAff1
        Dim RedimBCyc As Boolean = CoeffMissAff <> My.Settings.CoeffAff2
        Dim RedimEtal As Boolean = CoeffPersAff <> My.Settings.CoeffAff3
        Dim RedimLLcc As Boolean = CoeffCellAff <> My.Settings.CoeffAff4
        Dim RedimTask As Boolean = CoeffTaskAff <> My.Settings.CoeffAff5
        Dim RedimWchr As Boolean = CoeffDistAff <> My.Settings.CoeffAff6
        Form_AIN.RedimMORF(RedimCell, RedimBMod, RedimBCyc, RedimEtal, RedimLLcc, RedimTask, RedimWchr)
    End Sub

#End Region

#End Region

#Region "BttnLLcDeRefVis"

    ''' <summary>
    ''' Raises the font of BttnLLcDeRef one point at a time from 2, until its preferred width first
    ''' exceeds 130 pixels. It returns the preferred height at that first too-wide size. The button
    ''' keeps the font it ends with.
    ''' </summary>
    Private Function HauMax_BttnZoomCell() As Integer
        Dim T As Integer = 2
        With BttnLLcDeRef
            .Font = New Font("century", CSng(T), FontStyle.Regular)
            While .PreferredSize.Width <= 130
                T += 1
                .Font = New Font("century", CSng(T), FontStyle.Regular)
            End While
            Return .PreferredSize.Height
        End With
    End Function

    ''' <summary>
    ''' Uses the same growth loop as HauMax_BttnZoomCell, with NewLar as the limit. T - 1 is
    ''' returned, which is the last size whose width fitted. The stored width and height, however,
    ''' are read while the button still holds the larger font. For example, 11 pt at 118 px and 12
    ''' pt at 127 px with NewLar 120 return 11 and record 127, before the cap to LarMaxBttnDeRef. A
    ''' very large NewLar means many Font allocations.
    ''' </summary>
    Public Function NewTailleFont_BttnDeRef(NewLar As Integer) As Integer
        Dim T As Integer = 2
        With BttnLLcDeRef
            .Font = New Font("century", CSng(T), FontStyle.Regular)
            While .PreferredSize.Width <= NewLar
                T += 1
                .Font = New Font("century", CSng(T), FontStyle.Regular)
            End While
            T -= 1
            Largeur_BttnDeRef = .PreferredSize.Width
            If Largeur_BttnDeRef > LarMaxBttnDeRef Then Largeur_BttnDeRef = LarMaxBttnDeRef
            Hauteur_BttnDeRef = .PreferredSize.Height
            Return T
        End With
    End Function

#End Region

#Region "Controls"

    ''' <summary>
    ''' Maps the trackbar position linearly onto a width from LarMinBttnDeRef to LarMinBttnDeRef +
    ''' 100. For example, LarMin 60, Value 5 and Maximum 10 give 110. After NewTailleFont_BttnDeRef,
    ''' Largeur_BttnDeRef holds the measured width rather than this computed one.
    ''' </summary>
    Private Sub TrackBarZoom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarZoomCell.ValueChanged
        If SaisieActive Then
            Largeur_BttnDeRef = CInt(LarMinBttnDeRef + 100 * Me.TrackBarZoomCell.Value / Me.TrackBarZoomCell.Maximum)
            TailleFont_BttnDeRef = NewTailleFont_BttnDeRef(Largeur_BttnDeRef)
            Me.BttnLLcDeRefVis.Font = New Font("century", CSng(TailleFont_BttnDeRef), FontStyle.Regular)
            ' The preview width adds the stretch percentage plus 2 pixels. A width of 110 with a
            ' stretch of 20 gives 110 + 22 + 2 = 134.
            Me.BttnLLcDeRefVis.Size = New Size(CInt(Largeur_BttnDeRef + Math.Round(TrackBarEtirCell.Value * Largeur_BttnDeRef / 100) + 2), Hauteur_BttnDeRef)
            Colorer_BttnLLcDeRefVis()
        End If
    End Sub

    ''' <summary>
    ''' The preview turns white while the stretch or width differs from the saved values of the
    ''' current mode (A when ModAll, Y otherwise). It returns to silver once they match again.
    ''' </summary>
    Private Sub Colorer_BttnLLcDeRefVis()
        With BttnLLcDeRefVis
            If OBase.ModAll Then
                If TrackBarEtirCell.Value <> My.Settings.EtirCellA Or Largeur_BttnDeRef <> Largeur_BttnIni Then
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                Else
                    .BackColor = Color.Silver
                    .ForeColor = Color.Black
                End If
            Else
                If TrackBarEtirCell.Value <> My.Settings.EtirCellY Or Largeur_BttnDeRef <> Largeur_BttnIni Then
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                Else
                    .BackColor = Color.Silver
                    .ForeColor = Color.Black
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Settings are written only when something changed for the current mode. The final button
    ''' width is width + round(stretch x width / 100), without the 2 pixels of the preview, so 110
    ''' with 20 gives 132. The dialog closes whether or not anything was applied.
    ''' </summary>
    Private Sub BttnZoomCellOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnZoomCellOk.Click
        If OBase.ModAll Then
            If TrackBarEtirCell.Value <> My.Settings.EtirCellA Or Largeur_BttnDeRef <> Largeur_BttnIni Then
                OBase.TailleFontAllBttnLLc = TailleFont_BttnDeRef
                My.Settings.LarBttnFormAll = Largeur_BttnDeRef
                My.Settings.EtirCellA = TrackBarEtirCell.Value

                OBase.BttnAllLLc_Lar = CInt(My.Settings.LarBttnFormAll + Math.Round(My.Settings.EtirCellA * My.Settings.LarBttnFormAll / 100))
                AppliquerZoomCell()
            End If
        Else
            If TrackBarEtirCell.Value <> My.Settings.EtirCellY Or Largeur_BttnDeRef <> Largeur_BttnIni Then
                OBase.TailleFontYllBttnLLc = TailleFont_BttnDeRef
                My.Settings.LarBttnFormYll = Largeur_BttnDeRef
                My.Settings.EtirCellY = TrackBarEtirCell.Value

                OBase.BttnYllLLc_Lar = CInt(My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100))
                AppliquerZoomCell()
            End If
        End If
        Me.Close()
    End Sub

#End Region

#Region "Menu : Paramétrage du Thème"

#Region "Mécanique des combos"

    ''' <summary>
    ''' A name is added only when it is new and not blank after trimming. The current working theme
    ''' is renamed and appended, so the new theme starts with the colours of the selected one. Both
    ''' ImportPourMonThème and this handler look up lstClr by ComboThème positions, so the combo
    ''' order must stay the same as the list order.
    ''' </summary>
    Private Sub BttnAjouThème_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmeAjout.Click
        With OBase.QlsClr
            If Not .ExistDansClrList(Me.ComboThème.Text) Then
                If Not String.IsNullOrWhiteSpace(Me.ComboThème.Text.Trim(" "c)) Then
                    OBase.MonThème.NomClr = Me.ComboThème.Text.Trim(" "c)
                    Dim NewThème As String = OBase.MonThème.NomClr
                    .AjoutClr(OBase.MonThème)
                    .Id_Thème = .IdClrParNom(NewThème)
                    OBase.MonThème = .lstClr(.Id_Thème)
                    Rafraichir_ComboThème()
                    Rafraichir_ComboFrom()
                    Form_AIN.Rafraichir_ThèmeSession()
                    OBase.QlsClr.Id_Thème = ComboThème.Items.IndexOf(OBase.MonThème.NomClr)
                    My.Settings.ChoixThème = OBase.QlsClr.Id_Thème

                    ImportPourMonThème(True)
                    Me.BttnThèmeAjout.Visible = False
                    Me.BttnThèmeSupprim.Visible = True
                    Me.PanelImport.Visible = True
                    Me.PanelFrom.Visible = True
                    Me.BttnThèmOk.Visible = True
                    ' Hau is measured to the bottom of CheckSaufDistrib, because the import panels
                    ' are now visible, and the form is resized to match.
                    Hau = CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + MargeHauThèmes
                    Dimensionner()
                Else
                    MonDial_Ok("", Merci_de_renseigner_le_Nom_Txt, "", Ico_Information)
                End If
            Else
                MonDial_Ok("", LBase.Pour_Un_Ajout_Txt, "", Ico_Information)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The last remaining theme cannot be deleted. After RemoveAt, the index steps back only when
    ''' the removed theme was last. For example, with 3 themes, removing index 2 leaves Id 1, and
    ''' removing index 0 keeps Id 0, now pointing at the former second theme. The whole colour file
    ''' is saved, not just one entry.
    ''' </summary>
    Private Sub BttnSupprimThème_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmeSupprim.Click
        With OBase.QlsClr
            If .lstClr.Count > 1 Then
                If MonDial_OkCancel("", COMForm_SuppressDe_Txt & " [ " & .lstClr(.Id_Thème).NomClr & " ].", Veuillez_confirmer_Txt, Ico_ExclamaRouge) Then
                    Dim TmpClr As Stc_Clr = .lstClr(.Id_Thème)
                    .lstClr.RemoveAt(.Id_Thème)
                    If .Id_Thème = .lstClr.Count Then .Id_Thème = .lstClr.Count - 1
                    .Enreg_FiClr()
                    OBase.MonThème = .lstClr(.Id_Thème)
                    Rafraichir_ComboThème()
                    Rafraichir_ComboFrom()
                    Form_AIN.Rafraichir_ThèmeSession()
                    My.Settings.ChoixThème = OBase.QlsClr.Id_Thème
                    ImportPourMonThème(True)
                End If
            Else

                MonDial_Ok(Action_Cancelled_Txt, Mess_LeDernierRestant_Txt, "", Ico_Interdiction)
            End If
        End With
    End Sub

#End Region

#Region "Bouton Ok"

    ''' <summary>
    ''' A cycle is applied only when the combo text matches an item exactly, and only in ModAll
    ''' mode. ChoiDuPlanning takes a 1-based position, hence the + 1. The check for extending the
    ''' planning runs after Close, because the rest of the handler still executes once Close is
    ''' called.
    ''' </summary>
    Private Sub BttnCycOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnPériodOk.Click
        If Me.ComboCyclOtt.Items.IndexOf(Me.ComboCyclOtt.Text) >= 0 Then
            If OBase.ModAll Then
                If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Close()
                Form_AIN.ChoiDuPlanning(Me.ComboCyclOtt.Items.IndexOf(Me.ComboCyclOtt.Text) + 1)
                If BBase.MorfDgt IsNot Nothing Then
                    BBase.MorfDgt.Rafraichir_ComboWeekOtt()
                    BBase.MorfDgt.Rafraichir(True)
                End If
            End If
        End If
        Me.Close()
        If OBase.LiDAllMax > 0 And BBase.KlsAll.Noone_OnCol() Then
            MonDial_Ok(Extend_Planning_Txt, Effectif_Planning_Txt, "", Ico_Information)

            Form_AIN.OUVRIR_ProlongerPlanif()
        End If

    End Sub

    ''' <summary>
    ''' This button closes the dialog. What it does first depends on ParEnCours, the page being
    ''' shown. Pages 20, 21, 23 and 25 and any other value do nothing special.
    ''' </summary>
    Private Sub BttnCan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnCan.Click

        If ChoixModel = 3 Then OBase.QlsClr.MemoDéfaut()

        Select Case ParEnCours

            Case 19


                ' Specific entries typed in TextReplan reset the start-up settings, or call
                ' ShowTatoo further down. Any other text is ignored.
                If TextReplan.Text.Trim(" "c) = "²²²²" Then
                    My.Settings.FirstStart = True
                    My.Settings.SinceLastSess = False
                    My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt
                    MessageBox.Show("Paramétrage par défaut.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If

                If TextReplan.Text.Trim(" "c) = "????" Then OBase.ClsVac.ShowTatoo()


            Case 22

                If My.Settings.TaillePageMorf <> Taille_Page Then Form_AIN.Redémarrage_Requis()

            Case 24

                ' Uses integer division, so a MicroArchives of 28 is compared as 4. Any mismatch
                ' only asks for a restart.
                If BBase.CyclADispPourMorf <> My.Settings.MicroArchives \ 7 Then Form_AIN.Redémarrage_Requis()

            Case 26

                ' Any change to the first or last slot, or to the AM or PM start minutes, requires
                ' a restart. A warning is shown first when the first slot is 12 or lower and the
                ' AM start is later than the PM start.
                If BBase.PremKren <> BBase.My_Settings_PremCren _
                    Or BBase.DernKren <> BBase.My_Settings_DernCren _
                    Or Me.UpDoMnDebAM.Value <> CDec(BBase.Klsgnt.MnsDebAM) _
                    Or Me.UpDoMnDebPM.Value <> CDec(BBase.Klsgnt.MnsDebPM) Then
                    If BBase.My_Settings_PremCren <= 12 And Me.UpDoMnDebAM.Value > Me.UpDoMnDebPM.Value Then _
                        MonDial_Ok(REMARQUE_Txt, MorfPAR_CrénTropCourt1_Txt & Me.UpDoMnDebAM.Value & MorfPAR_CrénTropCourt2_Txt, "", Ico_ExclamOrange)

                    Form_AIN.Redémarrage_Requis()
                End If

            Case 27

                ' The save result is read back from the menu status text, which decides which
                ' dialog appears. The menu is unlocked in both cases.
                Form_AIN.MENU_ENREG()
                If Form_AIN.TSMI_EtatEnreg.Text = Form_AIN_EnregOk_Txt Then
                    MonDial_Ok("", Merci_dêtre_Enreg_Txt, "", Ico_Coeur)
                Else
                    MonDial_Ok("", Echec_Enreg_Txt, "", Ico_Déçu)
                End If

                Form_AIN.DEVERROUILLAGE_MENU()

            Case 31
                MonDial_Ok("", CODE_INEXACT_Txt, "", Ico_ExclamaRouge)

            Case 20
            Case 21
            Case 23
            Case 25
        End Select


        Me.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Stores and saves the working theme without closing the dialog or redrawing anything.
    ''' </summary>
    Private Sub BttnThèmOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmOk.Click
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)

    End Sub

#End Region

#Region "THEMES"

    ''' <summary>
    ''' An exact, untrimmed match with an existing theme shows the edit and import controls. Any
    ''' other text shows only the add button. Hau is recalculated from the lowest control that stays
    ''' visible before the form is resized.
    ''' </summary>
    Private Sub ComboThème_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboThème.TextChanged
        If SaisieActive Then
            If Me.ComboThème.Items.Contains(Me.ComboThème.Text) Then
                Me.BttnThèmeAjout.Visible = False
                Me.BttnThèmeSupprim.Visible = True
                Me.PanelImport.Visible = True
                Me.PanelFrom.Visible = True
                Me.BttnThèmOk.Visible = True
                Hau = CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + MargeHauThèmes
            Else
                Me.BttnThèmeAjout.Visible = True
                Me.BttnThèmeSupprim.Visible = False
                Me.PanelImport.Visible = False
                Me.PanelFrom.Visible = False
                Me.BttnThèmOk.Visible = False
                Hau = BttnThèmeSupprim.Location.Y + BttnThèmeSupprim.Height + MargeHauThèmes
            End If
            Dimensionner()
        End If
    End Sub

    ''' <summary>
    ''' The 28 flags cover seven colour groups, two sources (planning or cycle, chosen by the
    ''' radios) and two modes (All or Yll, chosen by ModAll). Only the seven flags for the selected
    ''' source and mode take the checkbox values; the other 21 stay False. For example, RadioPln,
    ''' ModAll and only CheckDgt ticked set PlnAllDgt alone.
    ''' </summary>
    Private Sub ImportPourMonThème(ByVal MajOk As Boolean)
        Dim PlnAllEqui As Boolean = False
        Dim PlnAllPlan As Boolean = False
        Dim PlnAllObj As Boolean = False
        Dim PlnAllDgt As Boolean = False
        Dim PlnAllVac As Boolean = False
        Dim PlnAllGnt As Boolean = False
        Dim PlnAllCop As Boolean = False
        Dim PlnYllEqui As Boolean = False
        Dim PlnYllPlan As Boolean = False
        Dim PlnYllObj As Boolean = False
        Dim PlnYllDgt As Boolean = False
        Dim PlnYllVac As Boolean = False
        Dim PlnYllGnt As Boolean = False
        Dim PlnYllCop As Boolean = False
        Dim CycAllEqui As Boolean = False
        Dim CycAllPlan As Boolean = False
        Dim CycAllObj As Boolean = False
        Dim CycAllDgt As Boolean = False
        Dim CycAllVac As Boolean = False
        Dim CycAllGnt As Boolean = False
        Dim CycAllCop As Boolean = False
        Dim CycYllEqui As Boolean = False
        Dim CycYllPlan As Boolean = False
        Dim CycYllObj As Boolean = False
        Dim CycYllDgt As Boolean = False
        Dim CycYllVac As Boolean = False
        Dim CycYllGnt As Boolean = False
        Dim CycYllCop As Boolean = False


        ' Reloads the working theme from its stored slot, so unsaved edits are dropped before any
        ' import.
        OBase.MonThème = OBase.QlsClr.lstClr(OBase.QlsClr.Id_Thème)
        If Me.ComboFrom.Items.Contains(Me.ComboFrom.Text.Trim(" "c)) Then
            If Me.RadioPln.Checked Then
                If OBase.ModAll Then
                    PlnAllEqui = Me.CheckEqui.Checked
                    PlnAllPlan = Me.CheckPlan.Checked
                    PlnAllObj = Me.CheckObj.Checked
                    PlnAllDgt = Me.CheckDgt.Checked
                    PlnAllVac = Me.CheckVac.Checked
                    PlnAllGnt = Me.CheckGnt.Checked
                    PlnAllCop = Me.CheckCop.Checked
                Else
                    PlnYllEqui = Me.CheckEqui.Checked
                    PlnYllPlan = Me.CheckPlan.Checked
                    PlnYllObj = Me.CheckObj.Checked
                    PlnYllDgt = Me.CheckDgt.Checked
                    PlnYllVac = Me.CheckVac.Checked
                    PlnYllGnt = Me.CheckGnt.Checked
                    PlnYllCop = Me.CheckCop.Checked
                End If
            Else
                If OBase.ModAll Then
                    CycAllEqui = Me.CheckEqui.Checked
                    CycAllPlan = Me.CheckPlan.Checked
                    CycAllObj = Me.CheckObj.Checked
                    CycAllDgt = Me.CheckDgt.Checked
                    CycAllVac = Me.CheckVac.Checked
                    CycAllGnt = Me.CheckGnt.Checked
                    CycAllCop = Me.CheckCop.Checked
                Else
                    CycYllEqui = Me.CheckEqui.Checked
                    CycYllPlan = Me.CheckPlan.Checked
                    CycYllObj = Me.CheckObj.Checked
                    CycYllDgt = Me.CheckDgt.Checked
                    CycYllVac = Me.CheckVac.Checked
                    CycYllGnt = Me.CheckGnt.Checked
                    CycYllCop = Me.CheckCop.Checked
                End If
            End If

            ' The source index is found in ComboThème rather than ComboFrom, because lstClr
            ' follows ComboThème's order.
            Dim Id_FromClr As Integer = Me.ComboThème.Items.IndexOf(Me.ComboFrom.Text.Trim(" "c))

            ' The arguments are grouped by colour group, always in the order PlnAll, CycAll,
            ' CycYll, PlnYll. Any edit must keep that order for each group.
            OBase.MonThème.Init_From(OBase.QlsClr.lstClr(Id_FromClr),
                                       PlnAllCop, CycAllCop, CycYllCop, PlnYllCop,
                                       PlnAllDgt, CycAllDgt, CycYllDgt, PlnYllDgt,
                                       PlnAllVac, CycAllVac, CycYllVac, PlnYllVac,
                                       PlnAllGnt, CycAllGnt, CycYllGnt, PlnYllGnt,
                                       PlnAllPlan, CycAllPlan, CycYllPlan, PlnYllPlan,
                                       PlnAllEqui, CycAllEqui, CycYllEqui, PlnYllEqui,
                                       PlnAllObj, CycAllObj, CycYllObj, PlnYllObj)
            ' A valid source always forces the update. Without one, a call with False only reloads
            ' the working theme.
            MajOk = True
        End If
        ' The update pushes the working theme into ThèmEnCours, resets the trackbar colours when
        ' the white background setting is on, and then refreshes the main session.
        If MajOk Then
            OBase.QlsClr.ThèmEnCours.InitParClr(OBase.MonThème)
            If My.Settings.WhitBG Then OBase.IniCoul_TBarDurée()

            Form_AIN.Rafraichir_ThèmeSession()
        End If

    End Sub

    ''' <summary>
    ''' The working theme takes the typed name before the check. When the name exists,
    ''' ImportPourMonThème reloads that theme from the list.
    ''' </summary>
    Private Sub ComboThème_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboThème.SelectedIndexChanged
        If SaisieActive Then
            OBase.MonThème.NomClr = Me.ComboThème.Text.Trim(" "c)
            If Me.ComboThème.Items.Contains(OBase.MonThème.NomClr) Then
                Me.BttnThèmeAjout.Visible = False
                Me.BttnThèmeSupprim.Visible = True
                Me.PanelImport.Visible = True
                Me.BttnThèmOk.Visible = True
                OBase.QlsClr.Id_Thème = ComboThème.Items.IndexOf(OBase.MonThème.NomClr)
                My.Settings.ChoixThème = OBase.QlsClr.Id_Thème
                ImportPourMonThème(True)
            Else
                Me.BttnThèmeAjout.Visible = True
                Me.BttnThèmeSupprim.Visible = False
                Me.PanelImport.Visible = False
                Me.BttnThèmOk.Visible = False
                ' New names are limited to 20 characters. SaisieActive is cleared while the
                ' trimmed text is written back, so the TextChanged handler ignores it. The caret
                ' is then placed after the 20th character.
                If OBase.MonThème.NomClr.Length > 20 Then
                    OBase.MonThème.NomClr = OBase.MonThème.NomClr.Substring(0, 20)
                    SaisieActive = False
                    Me.ComboThème.Text = OBase.MonThème.NomClr
                    SaisieActive = True
                    Me.ComboThème.Select(20, 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each import option calls ImportPourMonThème with False. The change only takes effect while
    ''' ComboFrom names an existing theme.
    ''' </summary>
    Private Sub RadioPln_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioPln.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub RadioCyc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioCyc.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckEqui_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckEqui.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub

    Private Sub CheckPlan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPlan.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckObj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckObj.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckCop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCop.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckDgt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDgt.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckVac_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckVac.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckGnt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckGnt.CheckedChanged
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub

    ''' <summary>
    ''' The membership test here is on the trimmed text, the same test ImportPourMonThème applies.
    ''' </summary>
    Private Sub ComboFrom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFrom.SelectedIndexChanged
        If SaisieActive Then
            If Me.ComboFrom.Items.Contains(Me.ComboFrom.Text.Trim(" "c)) Then
                ImportPourMonThème(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler is not gated by SaisieActive, so it also runs when code changes the text. It
    ''' uses an exact, untrimmed match.
    ''' </summary>
    Private Sub ComboFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFrom.TextChanged
        If Me.ComboFrom.Items.Contains(Me.ComboFrom.Text) Then
            PanelImport.Visible = True
            Me.BttnThèmOk.Visible = True
            Me.RadioPln.Visible = True
            Me.RadioCyc.Visible = True
        Else
            PanelImport.Visible = False
            Me.BttnThèmOk.Visible = False
            Me.RadioPln.Visible = False
            Me.RadioCyc.Visible = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Pages are grouped into four palettes. Pages 20 and 21 take the All or Yll form colour and
    ''' keep the current ForeColor. Any other page leaves the colours unchanged. These groups must
    ''' stay the same as those in Form_PAR_MouseDown.
    ''' </summary>
    Public Sub Colorer_Me()
        Select Case ParEnCours
            Case 1, 7, 8, 9, 24, 27, 31
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar1
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar1
            Case 0, 6, 13, 16, 17, 22, 23, 25, 26
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar2
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar2
            Case 4, 5, 10, 11, 12, 14, 15, 18, 19, 29, 30, 32
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar3
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar3
            Case 2, 3, 28, 33, 34
                Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar4
                Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar4
            Case 20, 21
                If OBase.ModAll Then
                    Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                Else
                    Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                End If
        End Select
        ' The three constant labels copy the form colours, so they blend in with the form.
        With Me.Lbl_Const01_12pt
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
        End With

        With Me.Lbl_Const02_12pt
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
        End With

        With Me.Lbl_Times01_12pt
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
        End With

    End Sub

    ''' <summary>
    ''' Records which palette group was clicked, so that MAJ_Thème knows what to recolour. Pages
    ''' outside these groups leave ControlNameSelected as it was.
    ''' </summary>
    Private Sub Form_PAR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Select Case ParEnCours
            Case 1, 7, 8, 9, 24, 27, 31
                ControlNameSelected = "Form_PAR1"
            Case 0, 6, 13, 16, 17, 22, 23, 25, 26
                ControlNameSelected = "Form_PAR2"
            Case 4, 5, 10, 11, 12, 14, 15, 18, 19, 29, 30, 32
                ControlNameSelected = "Form_PAR3"
            Case 2, 3, 28, 33, 34
                ControlNameSelected = "Form_PAR4"
        End Select
    End Sub

    Public Sub Colorer_Panels()
        With PanelFrom
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar3Panels
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar3Panels
        End With
        With PanelImport
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormPar3Panels
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormPar3Panels
        End With
    End Sub

    ''' <summary>
    ''' Goes up to the line maximum of the current mode minus one. A maximum of 0 runs no iteration.
    ''' Empty slots are skipped, but RadDgtAll must be at least that long.
    ''' </summary>
    Public Sub Colorer_RadDgtAll()
        Dim TailleRadDgtAll As Integer
        If OBase.ModAll Then
            TailleRadDgtAll = OBase.LiDAllMax - 1
        Else
            TailleRadDgtAll = OBase.LiDYllMax - 1
        End If
        For L As Integer = 0 To TailleRadDgtAll
            If RadDgtAll(L) IsNot Nothing Then RadDgtAll(L).BackColor = Me.BackColor
        Next L
    End Sub

    ''' <summary>
    ''' Saves the working theme first, then recolours only what ControlNameSelected points at. It
    ''' then clears the selection, so a later call does nothing until another click is recorded.
    ''' </summary>
    Private Sub MAJ_Thème()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        Select Case ControlNameSelected
            Case "Form_PAR1", "Form_PAR2", "Form_PAR3", "Form_PAR4"

                Colorer_Me()
                ' Some pages need extra recolouring beyond the form itself: panels on page 3, the
                ' warning panel and Chart1 on page 12, distribution lines and charts on page 14,
                ' and the controls on page 20.
                Select Case ParEnCours
                    Case 3

                        Colorer_Panels()

                    Case 12

                        Colorer_PanelWarning()
                        With Chart1
                            .BackColor = Me.BackColor
                            .ForeColor = Me.BackColor
                            .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                            .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                        End With

                    Case 14

                        Colorer_AllLinRepart()
                        Me.Colorer_RadDgtAll()
                        If Form_AIN.TSMI_Division.Checked Then
                            With Chart2
                                .BackColor = Color.Transparent
                                .ForeColor = Me.BackColor
                                .ChartAreas(0).BackColor = Color.Transparent
                                .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                                .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                            End With
                        End If
                        If Form_AIN.TSMI_Partage.Checked Then Colorer_AllChartTask()

                    Case 20

                        Rafraichir_CoulContrôl()
                End Select

            Case "Form_Panels"
                Colorer_Panels()

        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

End Class
