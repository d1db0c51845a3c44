' Builds and refreshes a form showing one record (DgtId) and its list of up to 20 items, indexed 0
' to Klsvac.RangDerAct. Rafraichir sends the work to Rafraichir_1 or Rafraichir_2, depending on
' the FDgtPrime setting. Rafraichir_1 works out EstPlanif, sets visibility and lock state, and
' ends by calling Dimensionner, which sizes the form and, for a planned record with items, redraws
' the chart. Dimensionner reads Lar_Fiche, Hau_Fiche and Hau_NoVac, which Ajuster_GroupBas_2
' computes, so that method must run first for the sizes to be current. Throughout, ModAll picks
' one of two parallel sets of flags and settings (Pln/Opta/KlsAll or Cyc/Opty/KlsYll), and
' SaisieActive is held False while controls are filled by code.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

    'Personnalisation dynamique des Paramètres d'Affichage...

    Public Sub Rafraichir_ChartHrs_2()
        ' New Date() is midnight of the Date default day, so each point's Y value is this base
        ' plus a TimeSpan, and the chart plots durations as times of day.
        Dim HrRéf As Date = New Date()
        Dim DurTaf As TimeSpan
        Dim CurrentTodo As TimeSpan
        Dim LID As Integer
        Dim IDP As Integer
        Dim AcqOrdi As Boolean
        Dim MhrTodo As Stc_Mhr : MhrTodo = New Stc_Mhr
        ' FD is True only when the current mode's VAD setting is off and Klsvac.ExistAcquis(DgtId)
        ' is True; otherwise the chart is hidden at the end.
        Dim FD As Boolean = False
        If ModAll Then
            If My_Settings_OptaVAD = False Then
                If Klsvac.ExistAcquis(DgtId) Then FD = True
            End If
        Else
            If My_Settings_OptyVAD = False Then
                If Klsvac.ExistAcquis(DgtId) Then FD = True
            End If
        End If
        If FD Then
            DurTaf = New TimeSpan(0, 0, 0, 0)
            ' A palette failure only shows a message; the series are still filled.
            Try : Chart1.PaletteCustomColors = CoulTâches
            Catch ex As Exception : MessageBox.Show("Anomalie avec ChartHrs_2:PaletteCustomColors.")
            End Try
            Chart1.Visible = True
            ' Series 0 gets one transparent point per acquired item, each at a fixed one hour. The
            ' loop runs N from RangDerAct down to 0, so points appear in reverse item order. IDP
            ' counts only added points, so Points(IDP) is the point just added: with RangDerAct 2
            ' and item 1 not acquired, items 2 and 0 become points 0 and 1.
            Chart1.Series(0).Points.Clear()
            IDP = 0
            For LID = 0 To Klsvac.RangDerAct
                Dim N As Integer
                N = Klsvac.RangDerAct - LID
                Dim VidéoId = Klsvac.RefVac(DgtId.VakApt(N).NomApt)
                CurrentTodo = New TimeSpan(0, 1, 0, 0)
                ' All three loops apply the same mode test, so the three series hold the same
                ' items in the same order.
                If ModAll Then AcqOrdi = DgtId.VakApt(N).AcqPourPln Else AcqOrdi = DgtId.VakApt(N).AcqPourCyc
                If AcqOrdi Then
                    Chart1.Series(0).Points.AddXY(DgtId.VakApt(N).NomApt, HrRéf.Add(CurrentTodo))
                    Chart1.Series(0).Points(IDP).Color = Color.Transparent
                    IDP = IDP + 1
                End If
                VidéoId = Nothing
            Next
            ' Series 1 plots each item's Duree. Its colour is taken from ColorPoints by item index
            ' N, not by point index, so a colour stays with its item when other items are skipped.
            Chart1.Series(1).Points.Clear()
            IDP = 0
            For LID = 0 To Klsvac.RangDerAct
                Dim N As Integer
                N = Klsvac.RangDerAct - LID
                Dim VidéoId = Klsvac.RefVac(DgtId.VakApt(N).NomApt)
                ' Only hours and minutes are used; Duree 2 h 30 becomes 02:30 after HrRéf.
                CurrentTodo = New TimeSpan(0, VidéoId.Duree.hr, VidéoId.Duree.mn, 0)
                If ModAll Then AcqOrdi = DgtId.VakApt(N).AcqPourPln Else AcqOrdi = DgtId.VakApt(N).AcqPourCyc
                If AcqOrdi Then
                    Chart1.Series(1).Points.AddXY(DgtId.VakApt(N).NomApt, HrRéf.Add(CurrentTodo))
                    Chart1.Series(1).Points(IDP).Color = ColorPoints(N)
                    Chart1.Series(1).Points(IDP).ToolTip = MhrEnString(VidéoId.Duree)
                    IDP = IDP + 1
                End If
                VidéoId = Nothing
            Next
            ' Series 2 plots the Stc_Mhr that Soustract returns from NCren converted to minutes
            ' and Duree; NCren 4 gives 240 minutes passed to MnsEnMhr. The tooltip shows the raw
            ' NCren.
            Chart1.Series(2).Points.Clear()
            IDP = 0
            For LID = 0 To Klsvac.RangDerAct
                Dim N As Integer
                N = Klsvac.RangDerAct - LID
                Dim VidéoId = Klsvac.RefVac(DgtId.VakApt(N).NomApt)
                MhrTodo = Soustract(MnsEnMhr(VidéoId.NCren * 60), VidéoId.Duree)
                CurrentTodo = New TimeSpan(0, MhrTodo.hr, MhrTodo.mn, 0)

                If ModAll Then AcqOrdi = DgtId.VakApt(N).AcqPourPln Else AcqOrdi = DgtId.VakApt(N).AcqPourCyc
                If AcqOrdi Then
                    Chart1.Series(2).Points.AddXY(DgtId.VakApt(N).NomApt, HrRéf.Add(CurrentTodo))
                    Chart1.Series(2).Points(IDP).Color = Color.White
                    Chart1.Series(2).Points(IDP).ToolTip = VidéoId.NCren.ToString
                    IDP = IDP + 1
                End If
                VidéoId = Nothing
            Next
            ' The axes are recalculated after all points are replaced, so the scale fits the new
            ' values.
            Chart1.ChartAreas(0).RecalculateAxesScale()
            'Essai pour mise à jour du Chart après modif Minuterie...
            If Klsvac.RangDerAct > -1 Then
                ' The chart sits 4 px left of BttnCalerVAD and 8*CoeffPersAff px above it. It
                ' reaches 10 px past PanelJour's right edge and 18*CoeffPersAff px below
                ' LblCptAttribués. This is done only when at least one item exists.
                Chart1.Location = New Point(BttnCalerVAD.Location.X - 4, BttnCalerVAD.Location.Y - CInt(8 * CoeffPersAff))
                Chart1.Size = New Size(PanelJour.Location.X + PanelJour.Size.Width - BttnCalerVAD.Location.X + 10,
                                       (LblCptAttribués.Location.Y + LblCptAttribués.Size.Height) -
                                       BttnCalerVAD.Location.Y + CInt(18 * CoeffPersAff))
            End If
        Else
            Chart1.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Only stores the flag; call Dimensionner afterwards for the form to follow it.
    ''' </summary>
    Public Sub INIT_ExtensHOk(ByVal extensH As Boolean)
        ExtensHOk = extensH
    End Sub
    Public Sub Dimensionner()
        ' The arrow images (indexes 2/3 and 5/4 of LstFlèches) mirror the current expand state of
        ' each direction.
        If ExtensHOk = True Then
            BttnExtensH.BackgroundImage = LstFlèches.Images(2)
        Else
            BttnExtensH.BackgroundImage = LstFlèches.Images(3)
        End If
        If ExtensVOk = True Then
            BttnExtensV.BackgroundImage = LstFlèches.Images(5)
        Else
            BttnExtensV.BackgroundImage = LstFlèches.Images(4)
        End If
        ' The background is tiled when WhitBG is on and either direction is collapsed, and
        ' stretched otherwise.
        If My.Settings.WhitBG = True And (ExtensHOk = False Or ExtensVOk = False) Then
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImageLayout = ImageLayout.Stretch
        End If

        ' Height has three cases: planned with items (Hau_Fiche, or Lbl_Compétences plus 36 when
        ' collapsed vertically), planned without items (Hau_NoVac), and not planned (below
        ' BttnExtensH plus 46). Width is Lar_Fiche when expanded horizontally. Otherwise it is cut
        ' at PanelJour.X + BordDroit - 7*CoeffPersAff, and PanelJour is hidden.
        If EstPlanif = True Then
            If Klsvac.RangDerAct > -1 Then
                If ExtensHOk Then
                    PanelJour.Visible = True
                    If ExtensVOk Then
                        'Définir d'abord la Taille Max (Verticale) avant de repositionner...
                        Me.Size = New Size(Lar_Fiche, Hau_Fiche)
                    Else
                        Me.Size = New Size(Lar_Fiche, Lbl_Compétences.Location.Y + 36) 'Ajusté à la Main...
                    End If
                Else
                    PanelJour.Visible = False
                    If ExtensVOk Then
                        Me.Size = New Size(PanelJour.Location.X + BordDroit - 7 * CoeffPersAff, Hau_Fiche)
                    Else
                        Me.Size = New Size(PanelJour.Location.X + BordDroit - 7 * CoeffPersAff, Lbl_Compétences.Location.Y + 36)
                    End If
                End If
            Else
                If ExtensHOk Then
                    PanelJour.Visible = True
                    Me.Size = New Size(Lar_Fiche, Hau_NoVac)
                Else
                    PanelJour.Visible = False
                    Me.Size = New Size(PanelJour.Location.X + BordDroit - 7 * CoeffPersAff, Hau_NoVac)
                End If
            End If
        Else
            If ExtensHOk Then
                PanelJour.Visible = True
                Me.Size = New Size(Lar_Fiche, BttnExtensH.Location.Y + BttnExtensH.Size.Height + 46) 'Ajusté à la Main...
            Else
                PanelJour.Visible = False
                Me.Size = New Size(PanelJour.Location.X + BordDroit - 7 * CoeffPersAff, BttnExtensH.Location.Y + BttnExtensH.Size.Height + 46) 'Ajusté à la Main...
            End If
        End If

        ' When expanded, PanelDepend runs from PanelVisOtt's X to Lar_Fiche - BordDroit; when
        ' collapsed, it stops at BttnSupprDgt's right edge.
        If My.Settings.GestionDepend And ModAll Then
            If ExtensHOk Then
                PanelDepend.Size = New Size((Lar_Fiche - BordDroit) - PanelVisOtt.Location.X, PanelDepend.Size.Height)
            Else
                PanelDepend.Size = New Size((BttnSupprDgt.Location.X + BttnSupprDgt.Size.Width) - PanelDepend.Location.X, PanelDepend.Size.Height)
            End If
        End If

        'ChartHrs A la fin de Dimensionner() une fois disposé le repérage des MhLast()...
        If EstPlanif = True And Klsvac.RangDerAct > -1 Then Rafraichir_ChartHrs()
        LblMaxDay.Focus()
    End Sub
    ''' <summary>
    ''' All dependency controls share one flag: shown only when GestionDepend is on and ModAll is
    ''' True.
    ''' </summary>
    Private Sub Montrer_PanelDepend()
        Dim SommeOk As Boolean = My.Settings.GestionDepend And ModAll
        PanelDepend.Visible = SommeOk
        LblDepend.Visible = SommeOk
        ComboDep.Visible = SommeOk
        BttnAjoutDepend.Visible = SommeOk
        BttnSupprDepend.Visible = SommeOk
    End Sub
    ''' <summary>
    ''' Enabled states change only when Verrou differs from Verrouilled, so repeated calls with the
    ''' same value do nothing. Some controls also need a setting: unlocking enables BttnPlanifPart
    ''' only with ModEdiTeam, and ComboDayMin/BttnEtendMin only with the mode's MinARéal setting.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        If (Verrouilled = False And Verrou = True) Or (Verrouilled = True And Verrou = False) Then
            BttnSupprDgt.Enabled = Not Verrou
            BttnRenomDgt.Enabled = Not Verrou
            BttnAjoutDgt.Enabled = Not Verrou
            BttnPlanifPart.Enabled = Not Verrou And My.Settings.ModEdiTeam
            BttnRajoutTot.Enabled = Not Verrou
            BttnRetraitTot.Enabled = Not Verrou
            ComboDayMax.Enabled = Not Verrou
            BttnEtendMax.Enabled = Not Verrou
            If ModAll Then
                ComboDayMin.Enabled = Not Verrou And My_Settings_OptaMinARéal
                BttnEtendMin.Enabled = Not Verrou And My_Settings_OptaMinARéal
            Else
                ComboDayMin.Enabled = Not Verrou And My_Settings_OptyMinARéal
                BttnEtendMin.Enabled = Not Verrou And My_Settings_OptyMinARéal
            End If
            CheckRenfort.Enabled = Not Verrou
            ' Refresh repaints the checkbox at once instead of waiting for the next paint.
            CheckRenfort.Refresh()
            UpDoOttHr.Enabled = Not Verrou
            UpDoOttMn.Enabled = Not Verrou
            BttnAjoutDepend.Enabled = Not Verrou
            BttnSupprDepend.Enabled = Not Verrou
            BttnCalerVAD.Enabled = Not Verrou
            BttnVADActiver.Enabled = Not Verrou
            ' Under FDgtPrime the CheckV row controls are toggled; otherwise the ComboAcq ones
            ' are. All 20 rows are toggled, whatever RangDerAct is.
            If My.Settings.FDgtPrime Then
                For k As Integer = 0 To 19
                    CheckV(k).Enabled = Not Verrou
                Next
            Else
                For k As Integer = 0 To 19
                    ComboAcq(k).Enabled = Not Verrou
                Next
            End If
            For k As Integer = 0 To 19
                UpDo_MAD(k).Enabled = Not Verrou
            Next
            Bttn_ImporDuModèle.Enabled = Not Verrou
        End If
        Verrouilled = Verrou
    End Sub
    ''' <summary>
    ''' Enables editing controls only when neither KlsAll nor KlsYll has TachEnCours; Verrouilled is
    ''' left unchanged. Bttn_Glob appears only under FDgtPrime, in ModAll mode, for a planned record
    ''' with at least one item.
    ''' </summary>
    Public Sub Accés_Fectif()
        If My.Settings.FDgtPrime Then Bttn_Glob.Visible = ModAll And EstPlanif And Klsvac.RangDerAct > -1 Else Bttn_Glob.Visible = False
        BttnRenomDgt.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        BttnSupprDgt.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        BttnPlanifPart.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours) And My.Settings.ModEdiTeam
        BttnRajoutTot.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        BttnRetraitTot.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        ComboDayMax.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        BttnEtendMax.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        ComboDayMin.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        BttnEtendMin.Enabled = Not (KlsAll.TachEnCours Or KlsYll.TachEnCours)
        Me.Text = "  " & FormDGT_MainTit_Txt
    End Sub

    ''' <summary>
    ''' Rebuilds the 20 ComboAcq rows with SaisieActive held False, and restores it to True at the
    ''' end.
    ''' </summary>
    Public Sub Rafraichir_AllComboAcq()
        Dim AcqApt As Integer = 0
        SaisieActive = False
        ' Each acquired item N takes the next free row AcqApt. IndexCombAcq maps item to row and
        ' IndexVakApt maps row to item, and items not acquired map to -1. A row lists "...", every
        ' item not acquired, and N itself, so it cannot pick another row's item. Example: items 0
        ' and 2 acquired, 1 not: IndexCombAcq = 0, -1, 1; row 0 lists item0 and item1, row 1 lists
        ' item1 and item2.
        For N = 0 To Klsvac.RangDerAct
            If ModAll Then
                If DgtId.VakApt(N).AcqPourPln = True Then
                    IndexCombAcq(N) = AcqApt : IndexVakApt(AcqApt) = N
                    ComboAcq(AcqApt).Items.Clear()
                    ComboAcq(AcqApt).Items.Add("...")
                    For Kt = 0 To Klsvac.RangDerAct
                        If DgtId.VakApt(Kt).AcqPourPln = False Or N = Kt Then ComboAcq(AcqApt).Items.Add(DgtId.VakApt(Kt).NomApt.Trim(" "))
                    Next
                    ComboAcq(AcqApt).Text = DgtId.VakApt(N).NomApt
                    ' The spin box takes the item's per-mode maximum (MaxAptParPln or
                    ' MaxAptParCyc).
                    UpDo_MAD(AcqApt).Value = DgtId.VakApt(N).MaxAptParPln
                    AcqApt += 1
                Else
                    IndexCombAcq(N) = -1
                End If
            Else
                If DgtId.VakApt(N).AcqPourCyc = True Then
                    IndexCombAcq(N) = AcqApt : IndexVakApt(AcqApt) = N
                    ComboAcq(AcqApt).Items.Clear()
                    ComboAcq(AcqApt).Items.Add("...")
                    For Kt = 0 To Klsvac.RangDerAct
                        If DgtId.VakApt(Kt).AcqPourCyc = False Or N = Kt Then ComboAcq(AcqApt).Items.Add(DgtId.VakApt(Kt).NomApt.Trim(" "))
                    Next
                    ComboAcq(AcqApt).Text = DgtId.VakApt(N).NomApt
                    UpDo_MAD(AcqApt).Value = DgtId.VakApt(N).MaxAptParCyc
                    AcqApt += 1
                Else
                    IndexCombAcq(N) = -1
                End If
            End If
        Next

        ' Slots past the last item are set to -1, so all 20 entries of IndexCombAcq are defined.
        For Kt As Integer = Klsvac.RangDerAct + 1 To 19
            IndexCombAcq(Kt) = -1
        Next

        ' The spare "..." row is built only when AcqApt < 20, that is with at most 19 rows in
        ' use; it lists only the items not yet acquired, so a new choice cannot duplicate an
        ' existing row.
        If AcqApt < 20 Then
            IndexVakApt(AcqApt) = -1
            ComboAcq(AcqApt).Items.Clear()
            ComboAcq(AcqApt).Items.Add("...")
            For N = 0 To Klsvac.RangDerAct
                If ModAll Then
                    If DgtId.VakApt(N).AcqPourPln = False Then ComboAcq(AcqApt).Items.Add(DgtId.VakApt(N).NomApt.Trim(" "))
                Else
                    If DgtId.VakApt(N).AcqPourCyc = False Then ComboAcq(AcqApt).Items.Add(DgtId.VakApt(N).NomApt.Trim(" "))
                End If
            Next
            ComboAcq(AcqApt).Text = "..."
        End If
        ' AcqApt moves past the spare row even when none was built. With 2 rows in use, row 2 is
        ' the spare and rows 3 to 19 get -1. With 20 in use it becomes 21 and the loop does not
        ' run.
        AcqApt += 1
        For Kt As Integer = AcqApt To 19
            IndexVakApt(Kt) = -1
        Next
        ' ComboTextBack holds each row's trimmed text as it stood after the rebuild.
        For Kt = 0 To 19
            ComboTextBack(Kt) = ComboAcq(Kt).Text.Trim(" ")
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' PrévVADClnDuMod stays True unless the record's line (Lin_DgtAll or Lin_DgtYll) is found, in
    ''' which case VADonc at that line decides. The button also needs ExtensHOk and the mode's VAD
    ''' setting.
    ''' </summary>
    Private Sub Afficher_Bttn_ImporDuModèle()
        Dim PrévVADClnDuMod As Boolean = True
        Dim CPtr As Integer
        If ModAll Then
            CPtr = KlsAll.Lin_DgtAll(DgtId)
            If CPtr > -1 Then PrévVADClnDuMod = KlsAll.VADonc(CPtr)
            Bttn_ImporDuModèle.Visible = ExtensHOk And My_Settings_OptaVAD _
                                         And PrévVADClnDuMod
        Else
            CPtr = KlsYll.Lin_DgtYll(DgtId)
            If CPtr > -1 Then PrévVADClnDuMod = KlsYll.VADonc(CPtr)
            Bttn_ImporDuModèle.Visible = ExtensHOk And My_Settings_OptyVAD _
                                         And PrévVADClnDuMod
        End If
    End Sub

    ''' <summary>
    ''' The import button and colours are updated after either layout's refresh, so both layouts
    ''' share them.
    ''' </summary>
    Public Sub Rafraichir(ByVal RefreshTitle As Boolean)
        If My.Settings.FDgtPrime Then Rafraichir_1(RefreshTitle) Else Rafraichir_2(RefreshTitle)
        Afficher_Bttn_ImporDuModèle()
        Colorer_Me()
    End Sub

    ''' <summary>
    ''' Shortens the label one character at a time, adding " ...", until its width falls below
    ''' PanelJour's X or no characters remain. Each Substring cuts the current text, so "Marie
    ''' Dupont" becomes "Marie Dupon ..." and then "Marie Dupo ...". The loop depends on LblDgt's
    ''' width changing as its text shortens.
    ''' </summary>
    Public Sub Rafraichir_NomDgt()
        Dim Tamp As String
        ComboNomDgt.Text = DgtId.NomDgt : TxtPrenomDgt.Text = DgtId.PrenomDgt
        LblDgt.Text = DgtId.PrenomDgt & " " & DgtId.NomDgt
        Dim LarNomDgt As Integer = LblDgt.Text.Length
        Dim RefPosX As Integer = PanelJour.Location.X
        While LblDgt.Size.Width >= RefPosX And LarNomDgt > 0
            LarNomDgt = LarNomDgt - 1 : Tamp = LblDgt.Text.Substring(0, LarNomDgt) & " ..." : LblDgt.Text = Tamp
        End While
    End Sub

    Public Sub Rafraichir_1(ByVal RefreshTitle As Boolean)
        ' Deleting is offered only when more than one entry exists in lstDgt and ModEdiTeam is on.
        Dim OkSupp As Boolean = (BBase.Klsdgt.lstDgt.Count > 1) And My.Settings.ModEdiTeam
        SaisieActive = False
        If ModAll Then
            EstPlanif = KlsAll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDAllMax > 0
            BttnDgtSuiv.Visible = LiDAllMax > 0
        Else
            EstPlanif = KlsYll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDYllMax > 0
            BttnDgtSuiv.Visible = LiDYllMax > 0
        End If
        BttnExtensV.Visible = EstPlanif
        ' A planned record's PanelJour reaches one pixel past PanelVisOtt's bottom; otherwise it
        ' ends at BttnExtensH's bottom.
        If EstPlanif Then
            PanelJour.Size = New Size(PanelJour.Size.Width,
                                      (PanelVisOtt.Location.Y + PanelVisOtt.Size.Height) -
                                       TxtPrenomDgt.Location.Y + 1)
        Else
            PanelJour.Size = New Size(PanelJour.Size.Width,
                                      (BttnExtensH.Location.Y + BttnExtensH.Size.Height) -
                                      TxtPrenomDgt.Location.Y)
        End If

        If BttnSupprDgt.Visible <> OkSupp Then BttnSupprDgt.Visible = OkSupp
        Accés_Fectif()
        ' A running task locks the form here, but nothing in this method unlocks it.
        If (KlsAll.TachEnCours Or KlsYll.TachEnCours) And Verrouilled = False Then Verrouillage(True)
        If RefreshTitle Then Rafraichir_NomDgt()
        Montrer_PanelDepend()
        ' In this single-line If, both ValiDep and Rafraichir_ComboDep run only under the
        ' condition.
        If ModAll And EstPlanif And My.Settings.GestionDepend Then DgtId.ValiDep() : Rafraichir_ComboDep()

        SaisieActive = False
        ' Rows 0 to RangDerAct take the item name and its acquired flag for the current mode.
        For k As Integer = 0 To Klsvac.RangDerAct
            CheckV(k).Text = DgtId.VakApt(k).NomApt
            If ModAll Then CheckV(k).Checked = DgtId.VakApt(k).AcqPourPln Else CheckV(k).Checked = DgtId.VakApt(k).AcqPourCyc
        Next
        CheckRenfort.Visible = EstPlanif
        If ModAll Then CheckRenfort.Checked = DgtId.ARenfort Else CheckRenfort.Checked = DgtId.YRenfort '*** ICI pour Check Renfort ***
        If Klsvac.RangDerAct > -1 Then
            If (ModAll And My_Settings_OptaVAD) Or ((Not ModAll) And My_Settings_OptyVAD) Then
                ' Both the reset of MaxDesCorr and the button refresh happen only when MaxDesCorr
                ' was True.
                If MaxDesCorr Then MaxDesCorr = False : Rafraichir_BttnImporDuModèle()
                Rafraichir_AllUpDoV()
                Rafraichir_AllCpt_MAD()
                ' The remaining-count display is skipped while the current mode's task is running.
                If Not ((ModAll And KlsAll.TachEnCours) Or ((Not ModAll) And KlsYll.TachEnCours)) Then Montrer_AllRestAPourv()
            End If
        End If
        Rafraichir_ComptTotaux()

        'Marqueur de Renfort...
        If EstPlanif Then Colorer_Renfort()
        If EstPlanif Then Rafraichir_CptOtt()
        Rafraichir_GroupPlanif()
        ' Counts the blocks 1 to BlcParSes whose Contient returns an index. Removal is shown when
        ' the record is in at least one block; adding is shown while that count is below
        ' ComboWeekOtt's item count.
        Dim ContientCrnt As Integer = 0
        If ModAll Then
            For kt As Integer = 1 To KlsBlq.BlcParSes
                If KlsBlq.TabBlc(kt).Contient(DgtId) > -1 Then ContientCrnt += 1
            Next
        Else
            For kt As Integer = 1 To KlsByk.BlcParSes
                If KlsByk.TabBlc(kt).Contient(DgtId) > -1 Then ContientCrnt += 1
            Next
        End If
        BttnRetraitTot.Visible = ContientCrnt > 0 And My.Settings.ModEdiTeam
        BttnRajoutTot.Visible = ContientCrnt < ComboWeekOtt.Items.Count And My.Settings.ModEdiTeam

        Colorer_GroupADispo()
        ' Dimensionner runs after panel sizes and visibility are set, since it reads them and may
        ' redraw the chart.
        Dimensionner()

        Me.Visible = True
        PanelVisOtt.Visible = EstPlanif
        BttnRedim.Visible = EstPlanif
        'Il semble que les Attributs visuel d'un Groupe ne soit pas pris en compte
        'Si le Form courant est INVISIBLE...
        Lbl_Compétences.Visible = EstPlanif And Klsvac.RangDerAct > -1
        BttnAttribuées.Visible = EstPlanif And Klsvac.RangDerAct > -1
        LblCptAttribués.Visible = EstPlanif And Klsvac.RangDerAct > -1
        ' With no items, the VAD controls are hidden instead of refreshed.
        If Klsvac.RangDerAct < 0 Then
            Lbl_ParfEcart.Visible = False
            BttnVADActiver.Visible = False
            BttnCalerVAD.Visible = False
        Else
            Rafraichir_VacADispo_Depend()
        End If
        ' CheckV rows for existing items follow EstPlanif; the unused rows up to 19 are always
        ' hidden.
        For k As Integer = 0 To Klsvac.RangDerAct
            CheckV(k).Visible = EstPlanif
        Next
        For k As Integer = Klsvac.RangDerAct + 1 To 19
            CheckV(k).Visible = False
        Next
        Montrer_AllUpDoV()
        Rafraichir_AllVAttribs()
        ' MorfSta is refreshed in ModAll mode and closed otherwise, and only if it exists.
        If MorfSta IsNot Nothing Then
            If ModAll Then
                MorfSta.Rafraichir()
            Else
                MorfSta.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Columns are chained from BttnCalerVAD.X with 2 px gaps: UpDo_MAD, then Cpt_MAD after
    ''' LarUpDoV, then Cpt_VADZon, then LblVAPourv. With X 300, LarUpDoV 40 and Lar_Cpt_MAD 30,
    ''' these give 342, 374 and 406. LocX_ParEc_Y is also an X position, for Lbl_ParfEcart.
    ''' </summary>
    Public Sub Construire_GroupAttrib_2()
        Dim N As Integer

        Dim LocX_MADCy_X As Integer = BttnCalerVAD.Location.X + LarUpDoV + 2
        Dim LocX_VADDZ_X As Integer = LocX_MADCy_X + Lar_Cpt_MAD + 2
        Dim LocX_ParEc_X As Integer = LocX_MADCy_X + 2 * (Lar_Cpt_MAD + 2)
        Dim LocX_ParEc_Y As Integer = LocX_ParEc_X + Lbl_ParfEcar_X.Size.Width + 2

        For N = 0 To 19
            ' Row N starts VEcart below Lbl_Compétences and steps by VEcart + HauCheckV; with 2
            ' and 20, the rows are 22 px apart.
            ComboAcq(N).Location = New Point(LocX_CheckV,
                            Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart + N * (VEcart + HauCheckV))
            LblVAttrib_NF(N).Location = New Point(LocX_LblCptAttribués, ComboAcq(N).Location.Y)
            ' The three extra attribute labels are placed only in ModAll mode, each LarVAttrib + 2
            ' right of the one before.
            If ModAll Then
                LblVAttribInd(N).Location = New Point(LblVAttrib_NF(N).Location.X + LarVAttrib + 2, ComboAcq(N).Location.Y)
                LblVAttribExt(N).Location = New Point(LblVAttribInd(N).Location.X + LarVAttrib + 2, ComboAcq(N).Location.Y)
                LblVAttribFor(N).Location = New Point(LblVAttribExt(N).Location.X + LarVAttrib + 2, ComboAcq(N).Location.Y)
            End If

            'Location des NumericUpDown elle même à 2,
            'ok avec Me.Controls.Add() expliciter en dur ou avec Loop...
            UpDo_MAD(N).Location = New Point(BttnCalerVAD.Location.X, ComboAcq(N).Location.Y)

            'Cpt_MAD + Valeurs de MinACal par jour...
            Cpt_MAD(N).Location = New Point(LocX_MADCy_X, ComboAcq(N).Location.Y) : Cpt_MAD(N).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            'Max Cylce + Espaces Vides / Cycle...
            Cpt_VADZon(N).Location = New Point(LocX_VADDZ_X, ComboAcq(N).Location.Y) : Cpt_VADZon(N).Size = New Size(Lar_Cpt_MAD, HauCheckV)
            'Lettres avec Espace / Lettres avec Renfort...
            LblVAPourv(N).Location = New Point(LocX_ParEc_X, ComboAcq(N).Location.Y)
            ' LblVAPourv spans two counter columns plus their 2 px gap.
            LblVAPourv(N).Size = New Size(2 * Lar_Cpt_MAD + 2, HauCheckV)
        Next

        ' The total row starts level with row 0; Ajuster_GroupBas_2 later moves it below the rows
        ' in use.
        Dim LocY_MADCy_X As Integer = Lbl_Compétences.Location.Y + Lbl_Compétences.Size.Height + VEcart
        LblCptAttribués.Location = New Point(LocX_LblCptAttribués, LocY_MADCy_X)
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X, LocY_MADCy_X)
        Lbl_MADCycle.Location = New Point(LocX_MADCy_X, LocY_MADCy_X)
        Lbl_VADDisZon.Location = New Point(LocX_VADDZ_X, LocY_MADCy_X)
        Lbl_ParfEcar_X.Location = New Point(LocX_ParEc_X, LocY_MADCy_X) '"Il y a"-"Rots"
        Lbl_ParfEcart.Location = New Point(LocX_ParEc_Y, LocY_MADCy_X) 'Valeur Manquante
    End Sub

    Public Sub Ajuster_GroupBas_2()
        Dim Y, N As Integer
        If ModAll Then N = DgtId.Nbr_AcqPln Else N = DgtId.Nbr_AcqCyc
        ' N is the number of acquired items, so the total row moves to the first unused combo row,
        ' one pixel lower, or one row step below row 19 when all 20 rows are in use.
        Y = ComboAcq(0).Location.Y + N * (VEcart + HauCheckV) + 1
        LblCptAttribués.Location = New Point(LblCptAttribués.Location.X, Y)
        Bttn_ImporDuModèle.Location = New Point(Bttn_ImporDuModèle.Location.X, Y)
        Lbl_MADCycle.Location = New Point(Lbl_MADCycle.Location.X, Y)
        Lbl_VADDisZon.Location = New Point(Lbl_VADDisZon.Location.X, Y)
        Lbl_ParfEcar_X.Location = New Point(Lbl_ParfEcar_X.Location.X, Y)
        Lbl_ParfEcart.Location = New Point(Lbl_ParfEcart.Location.X, Y)
        ' Hau_NoVac ends BordBas below PanelDepend when dependencies are shown, otherwise below
        ' PanelJour. Hau_Fiche uses LblCptAttribués' new Y just set above, so these lines must
        ' come after the moves. Dimensionner reads all three values.
        If My.Settings.GestionDepend And ModAll Then
            Hau_NoVac = PanelDepend.Location.Y + PanelDepend.Size.Height + BordBas
        Else
            Hau_NoVac = PanelJour.Location.Y + PanelJour.Size.Height + BordBas
        End If
        Lar_Fiche = PanelJour.Location.X + PanelJour.Size.Width + BordDroit
        Hau_Fiche = LblCptAttribués.Location.Y + LblCptAttribués.Size.Height + BordBas
    End Sub

End Class
