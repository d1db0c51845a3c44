Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Min, max and current size are set equal, so the user cannot resize the form. Lar and Hau
    ''' must be set before the call.
    ''' </summary>
    Public Sub Dimensionner()
        'met les dimensions de la form en fonction du contenu
        Dim margeLar As Integer = 12
        Dim margeHau As Integer = 12
        Size = New Size(Lar + margeLar, Hau + margeHau)
        MaximumSize = New Size(Lar + margeLar, Hau + margeHau)
        MinimumSize = New Size(Lar + margeLar, Hau + margeHau)
    End Sub
    ''' <summary>
    ''' Only sets Lar and Hau from the bottom-right of BttnCan or PanelEnreg plus margins.
    ''' Dimensionner must still be called to apply them.
    ''' </summary>
    Public Sub Dimensionner_UtilEnreg(ByVal OkLic As Boolean)
        'redimensionne du panel enreg/couronne de la form_par lancé par menu_enreg() de la form_ain, par Ouvrir_Par10(False) / Chemi2_Par10(True) la couronne fait partie du panel enreg
        'ou encore par form_par avec OUVRIR_Par19(False) avec PanelEnreg avec objet Datagridview objet créé avec licence objet retiré avec pas de licence
        PanelCouronne.Visible = OkLic
        Bttn_Copier.Visible = Not OkLic
        PanelEnreg.Visible = Not OkLic
        If OkLic Then
            With BttnCan
                Lar = .Location.X + .Size.Width + 13 'marge droite
                Hau = .Location.Y + .Size.Height + 38
            End With
        Else
            With PanelEnreg
                Lar = .Location.X + .Size.Width + 14 'marge droite
                Hau = .Location.Y + .Size.Height + 39
            End With
        End If
    End Sub

    ''' <summary>
    ''' The trackbar at index MaxModZoom is the shared one. It copies trackbar 0 only when every
    ''' trackbar below it holds the same value, otherwise it shows 100. Example: 80, 80, 80 gives
    ''' 80; 80, 90 gives 100.
    ''' </summary>
    Public Sub TestAllTrackBar()
        'calcul et positionne toutes les trackbar sur le barycentre selon leurs valeurs
        'calcul les coeff par rapport au hauteur des trackbar et une position du track égale
        Dim AutoValZoom As Integer = TrackBarZoomMod(0).Value
        ' Input is switched off so the ValueChanged handlers do not react to these programmatic
        ' changes.
        SaisieActive = False
        TrackBarZoomMod(MaxModZoom).Value = AutoValZoom
        For i As Integer = 0 To MaxModZoom - 1
            If Not TrackBarZoomMod(i).Value = AutoValZoom Then
                TrackBarZoomMod(MaxModZoom).Value = 100
                Exit For
            End If
        Next
        LblValZoomMod(MaxModZoom).Text = TrackBarZoomMod(MaxModZoom).Value.ToString & "  %"
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Items are cycles 1 to MaxCycl, and IdCombOttEnCours is 1-based. An id of 0 or above MaxCycl,
    ''' or an empty list, makes Items() throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Init_ComboCyclOtt()
        'place les cycles opé dispo avant ou après "intégrer"
        Dim MaxCycl As Integer = CyclADispPourForm
        ComboCyclOtt.Items.Clear()
        For i As Integer = 1 To MaxCycl
            ComboCyclOtt.Items.Add(ClsBlp.CombOtText(i).Trim(ChrW(32)))
        Next
        ComboCyclOtt.Text = ComboCyclOtt.Items(ClsBlp.IdCombOttEnCours - 1)
    End Sub

    Public Sub FermForm()
        'inits a faire avant de fermer cette form 
        FormPar = Nothing
    End Sub
    Private Sub Form_PAR_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FermForm()
    End Sub

    'ZoomCell /Par20
    Private Sub AppliquerZoomCell()
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
        ' NewSession is set before the session is rebuilt; ModAll picks planning or model.
        NewSession = True
        If ModAll Then
            Form_AIN.SESSION_Planning_FORM()
        Else
            Form_AIN.SESSION_Modèle_FORM()
        End If
        PosiFormPlus()
    End Sub
    Private Sub AppliquerZoomMod()
        'applique les coeff d'affichage dans les format de facon coherente 
        Dim CA0 As Boolean = Not (CoeffParamAff = My.Settings.CoeffAff0) 'CoeffParamAff
        Dim CA1 As Boolean = Not (CoeffTeamAff = My.Settings.CoeffAff1) 'CoeffTeamAff
        Dim CA2 As Boolean = Not (CoeffMissAff = My.Settings.CoeffAff2) 'CoeffMissAff
        Dim CA3 As Boolean = Not (CoeffPersAff = My.Settings.CoeffAff3) 'CoeffPersAff
        Dim CA4 As Boolean = Not (CoeffCellAff = My.Settings.CoeffAff4) 'CoeffCellAff
        Dim CA5 As Boolean = Not (CoeffTaskAff = My.Settings.CoeffAff5) 'CoeffTaskAff
        Dim CA6 As Boolean = Not (CoeffDistAff = My.Settings.CoeffAff6) 'CoeffDistAff
        Form_AIN.RedimFORM(CA0, CA1, CA2, CA3, CA4, CA5, CA6)
    End Sub
    Private Function HauMax_BttnZoomCell() As Integer
        'le bouton pour échelle de réf, la commande calcul sa hauteur en fonction de sa largeur max et de sa taille de font
        Dim HauMaxRet As Integer
        Dim col As Integer = 2
        With BttnLLcDeRef
            .Font = New Font("century", col, FontStyle.Regular)
            Do Until .PreferredSize.Width > (130)
                col += 1
                .Font = New Font("century", col, FontStyle.Regular)
            Loop
            HauMaxRet = .PreferredSize.Height
        End With
        Return HauMaxRet
    End Function
    ''' <summary>
    ''' Grows the font from 2 pt until the button is wider than NewLar and returns one size below
    ''' that. Example: if 11 pt is the first size past NewLar, 10 is returned. The loop ends only if
    ''' changing Font changes the button width.
    ''' </summary>
    Public Function NewTailleFont_BttnDeRef(ByVal NewLar As Integer) As Integer
        'le bouton pour échelle de réf, la commande reparcourt ses taille de fonts et stoppe par rapport a l'argument newlar et sa taille de font 
        Dim Col As Integer = 2
        With BttnLLcDeRef
            .Font = New Font("century", Col, FontStyle.Regular)
            Do Until .PreferredSize.Width > (NewLar)
                Col += 1
                .Font = New Font("century", Col, FontStyle.Regular)
            Loop
            Col -= 1 'elle dépasse d'un cran sinon
            Largeur_BttnDeRef = .PreferredSize.Width
            ' The stored width is capped at 130, matching the top of the zoom range.
            If Largeur_BttnDeRef > LarMaxBttnDeRef Then Largeur_BttnDeRef = LarMaxBttnDeRef
            Hauteur_BttnDeRef = .PreferredSize.Height
        End With
        Return Col
    End Function
    Private Sub TrackBarZoomCell_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarZoomCell.ValueChanged
        'redimensionne les bouton des vue modèles principale et rafraichit la form_ain
        If SaisieActive Then
            ' Maps the trackbar range onto a width of 30 to 130. Example: Value 50 of Maximum 100
            ' gives 30 + 50 = 80.
            Largeur_BttnDeRef = LarMinBttnDeRef + (TrackBarZoomCell.Value * 100) / TrackBarZoomCell.Maximum
            TailleFont_BttnDeRef = NewTailleFont_BttnDeRef(Largeur_BttnDeRef)
            BttnLLcDeRefVis.Font = New Font("century", TailleFont_BttnDeRef, FontStyle.Regular)
            ' Final width is base + stretch percent of base + 2. Example: base 80, stretch 25
            ' gives 80 + 20 + 2 = 102.
            BttnLLcDeRefVis.Size = New Size(Largeur_BttnDeRef + Math.Round((TrackBarEtirCell.Value * Largeur_BttnDeRef) / 100) + 2, Hauteur_BttnDeRef)
            Colorer_BttnLLcDeRefVis()
        End If
    End Sub
    Private Sub Colorer_BttnLLcDeRefVis()
        With BttnLLcDeRefVis
            If ModAll Then
                ' White marks a pending change against the saved stretch or width; silver means
                ' nothing differs from the saved values.
                If (Not TrackBarEtirCell.Value = My.Settings.EtirCellA) Or (Not Largeur_BttnDeRef = Largeur_BttnIni) Then
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                Else
                    .BackColor = Color.Silver
                    .ForeColor = Color.Black
                End If
            Else
                If (Not TrackBarEtirCell.Value = My.Settings.EtirCellY) Or (Not Largeur_BttnDeRef = Largeur_BttnIni) Then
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
    ''' Settings are written and the session is rebuilt only when stretch or width differ from the
    ''' saved values. Otherwise the dialog just closes.
    ''' </summary>
    Private Sub BttnZoomCellOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnZoomCellOk.Click
        If ModAll Then
            If (Not TrackBarEtirCell.Value = My.Settings.EtirCellA) Or (Not Largeur_BttnDeRef = Largeur_BttnIni) Then
                TailleFontAllBttnLLc = TailleFont_BttnDeRef
                My.Settings.LarBttnFormAll = Largeur_BttnDeRef
                My.Settings.EtirCellA = TrackBarEtirCell.Value
                ' Reads the settings just written, so they must be assigned first. Example: width
                ' 80, stretch 25 gives 80 + 20 = 100.
                BttnAllLLc_Lar = My.Settings.LarBttnFormAll + Math.Round(My.Settings.EtirCellA * My.Settings.LarBttnFormAll / 100)
                AppliquerZoomCell()
            End If
        Else
            If (Not TrackBarEtirCell.Value = My.Settings.EtirCellY) Or (Not Largeur_BttnDeRef = Largeur_BttnIni) Then
                TailleFontYllBttnLLc = TailleFont_BttnDeRef
                My.Settings.LarBttnFormYll = Largeur_BttnDeRef
                My.Settings.EtirCellY = TrackBarEtirCell.Value
                ' Same computation as the All mode, using the Yll settings.
                BttnYllLLc_Lar = My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100)
                AppliquerZoomCell()
            End If
        End If
        Close()
    End Sub

    ' CoLoR /Par31 
    Private Sub BttnAjouThème_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmeAjout.Click
        'une saisie a été lancée, on cherche les possibilités d'ajout
        Dim QlsClr As Cls_Clr = OBase.QlsClr
        Dim OldNomThème As String
        ' A theme is added only when its trimmed name is not blank and not already listed.
        If Not QlsClr.ExistDansClrList(ComboThème.Text) Then
            If Not String.IsNullOrWhiteSpace(ComboThème.Text.Trim(ChrW(32))) Then
                MonThème.NomClr = ComboThème.Text.Trim(ChrW(32))
                ' The name is kept so the new theme can be found by name after AjoutClr.
                OldNomThème = MonThème.NomClr
                QlsClr.AjoutClr(MonThème)
                'ajout en Fin, donc en dernier indice 
                QlsClr.Id_Thème = QlsClr.IdClrParNom(OldNomThème)
                MonThème = QlsClr.lstClr(QlsClr.Id_Thème)
                Rafraichir_ComboThème()
                Rafraichir_ComboFrom()
                Form_AIN.Rafraichir_ThèmeSession()
                ' Re-read the index from the refreshed combo. This and the ComboFrom lookup assume
                ' ComboThème lists the names in the same order as lstClr, so combo indices double
                ' as list indices.
                QlsClr.Id_Thème = ComboThème.Items.IndexOf(MonThème.NomClr)
                My.Settings.ChoixThème = QlsClr.Id_Thème
                ImportPourMonThème(True)
                BttnThèmeAjout.Visible = False
                BttnThèmeSupprim.Visible = True
                PanelImport.Visible = True
                PanelFrom.Visible = True
                BttnThèmOk.Visible = True
                ' The height reaches the bottom of CheckSaufDistrib so the import panel is fully
                ' shown.
                Hau = CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + MargeHauThèmes
                Dimensionner()
            Else
                MonDial_Ok("", Merci_de_renseigner_le_Nom_Txt, "", Ico_Information)
            End If
        Else
            MonDial_Ok("", Pour_Un_Ajout_Txt, "", Ico_Information)
        End If
    End Sub
    Private Sub BttnSupprimThème_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmeSupprim.Click
        'on cherche les possibilités de suppresion
        Dim SuppTmp As Stc_Clr
        Dim QlsClr As Cls_Clr = OBase.QlsClr
        ' At least one theme must remain; deleting the last one is refused.
        If QlsClr.lstClr.Count > 1 Then
            If MonDial_OkCancel("", COMForm_SuppressDe_Txt & " [ " & QlsClr.lstClr(QlsClr.Id_Thème).NomClr & " ].", Veuillez_confirmer_Txt, Ico_ExclamaRouge) Then
                SuppTmp = QlsClr.lstClr(QlsClr.Id_Thème)
                QlsClr.lstClr.RemoveAt(QlsClr.Id_Thème)
                ' Removing the last item moves the index to the new last one. Otherwise the next
                ' theme slides into the same index.
                If QlsClr.Id_Thème = QlsClr.lstClr.Count Then
                    QlsClr.Id_Thème = QlsClr.lstClr.Count - 1
                End If
                ' The theme file is saved before MonThème and the combos are refreshed from the
                ' list.
                QlsClr.Enreg_FiClr()
                MonThème = QlsClr.lstClr(QlsClr.Id_Thème)
                Rafraichir_ComboThème()
                Rafraichir_ComboFrom()
                Form_AIN.Rafraichir_ThèmeSession()
                My.Settings.ChoixThème = QlsClr.Id_Thème
                ImportPourMonThème(True)
            End If
        Else
            MonDial_Ok(Action_Cancelled_Txt, Mess_LeDernierRestant_Txt, "", Ico_Interdiction)
        End If
    End Sub
    Private Sub BttnCycOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnPériodOk.Click
        'on a coché et comboper est null donc test si plus d'un cycle affiché
        'Par10
        'Par19
        If ComboCyclOtt.Items.IndexOf(ComboCyclOtt.Text) < 0 Then
            'il va passer first donc c'est ok
        Else
            If ModAll Then
                If Not FormDAS Is Nothing Then
                    FormDAS.Close()
                End If
                ' ChoiDuPlanning takes a 1-based cycle number, hence the + 1.
                Form_AIN.ChoiDuPlanning(1 + ComboCyclOtt.Items.IndexOf(ComboCyclOtt.Text)) 'vire les events dans fonction donc rétabli index décallé , ajout 
                If Not FormDgt Is Nothing Then
                    FormDgt.Rafraichir_ComboWeekOtt()
                    FormDgt.Rafraichir(True)
                End If
            End If
        End If
        Close()
        ' Runs after Close, and only when there are planning lines and ClsAll.Noone_OnCol()
        ' returns True.
        If (LiDAllMax > 0) And ClsAll.Noone_OnCol() Then
            MonDial_Ok(Extend_Planning_Txt, Effectif_Planning_Txt, "", Ico_Information)
            Form_AIN.OUVRIR_ProlongerPlanif()
        End If
    End Sub

    Private Sub BttnRefOttOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRefOttOk.Click
        'Par21 par ChoiRéfOTTPourForm()
        'récuper la date
        My.Settings.DatRefOtt = DTPickRefOtt.Value
        ' A new reference date takes effect only after a restart, so one is requested only when it
        ' differs from DatInitOtt.
        If Not DatInitOtt = My.Settings.DatRefOtt Then Form_AIN.Redémarrage_Requis()
        Close()
    End Sub

    Private Sub BttnCan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnCan.Click
        'Teste d'acces ou chemin Par17
        'Par20
        'maxPlage
        'tailleP
        'reactiver
        'copier / Par 27
        'code Licence
        'Parametre Départ ou Quit
        'Couronne / chemin 
        'Rotation Cyclique / chemin
        If ChoixModel = 3 Then
            QlsClr.MemoDéfaut()
        End If
        Select Case ParEnCours
            Case 19 'Par19
                ' A fixed code typed in TextReplan resets the first-start settings.
                If TextReplan.Text.Trim(ChrW(32)) = "²²²²" Then
                    'reinitialisation de ma config
                    My.Settings.FirstStart = True
                    My.Settings.SinceLastSess = False
                    My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt
                    MessageBox.Show("Paramétrage par défaut.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
                If TextReplan.Text.Trim(ChrW(32)) = TxtFuckiHum Then
                    ClsVac.ShowTatoo()
                    'tatouage Datagridview / chemin
                End If

            Case 22 'Par22 par BttnDéfaut_Click
                'maxPlage/tailleP
                If ModAll Then
                    'je dois enregistrer pour activer redemarrage ou remettre a flag_departcycq false et redim
                    If Not My.Settings.TaillePageFormA = Taille_Page Then Form_AIN.Redémarrage_Requis()
                Else
                    'je dois enregistrer pour activer redemarrage ou remettre a flag_departcycq false et redim
                    If Not My.Settings.TaillePageFormY = Taille_Page Then Form_AIN.Redémarrage_Requis()
                End If

            Case 24 'Par24 par BttnPériodOK_cliock()
                'maxPlage/tailleP
                If CycleMensuel Then
                    ' Monthly cycles scale by 12/52, otherwise by whole cycles. Example:
                    ' MacroArchives 104 gives 24 monthly, or 26 with SemParCyc 4.
                    If Not CyclADispPourForm = Math.Round((12 * My.Settings.MacroArchives) / 52) Then Form_AIN.Redémarrage_Requis()
                Else
                    If Not CyclADispPourForm = My.Settings.MacroArchives \ SemParCyc Then Form_AIN.Redémarrage_Requis()
                End If

            Case 27 'Par27 par BttnYArchivesOk_Click()
                ' enregistrer + emplacer en datagridv révision
                Form_AIN.MENU_ENREG()
                'verif message
                If Form_AIN.TSMI_EtatEnreg.Text = Form_AIN_EnregOk_Txt Then
                    MonDial_Ok("", Merci_dêtre_Enreg_Txt, "", Ico_Coeur)
                Else
                    MonDial_Ok("", Echec_Enreg_Txt, "", Ico_Déçu)
                End If
                'mettre a jour le menu dans tous les cas
                'renouveler l'état du menu (découpé pour prolongerPlanningYll)
                Form_AIN.DEVERROUILLAGE_MENU()
            Case 31
                MonDial_Ok("", CODE_INEXACT_Txt, "", Ico_ExclamaRouge)
        End Select
        ' Every mode closes the dialog on cancel.
        Close()
    End Sub

    Private Sub BttnThèmOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnThèmOk.Click
        'par31
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
    End Sub


    ''' <summary>
    ''' Typed text switches between add mode (unknown name) and edit mode (listed name), each with
    ''' its own height.
    ''' </summary>
    Private Sub ComboThème_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboThème.TextChanged
        'si type Par31 determine en fonction du texte si on valide ou supprime
        If SaisieActive Then
            If ComboThème.Items.Contains(ComboThème.Text) Then
                BttnThèmeAjout.Visible = False
                BttnThèmeSupprim.Visible = True
                PanelImport.Visible = True
                PanelFrom.Visible = True
                BttnThèmOk.Visible = True
                Hau = CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + MargeHauThèmes
            Else
                BttnThèmeAjout.Visible = True
                BttnThèmeSupprim.Visible = False
                PanelImport.Visible = False
                PanelFrom.Visible = False
                BttnThèmOk.Visible = False
                Hau = BttnThèmeSupprim.Location.Y + BttnThèmeSupprim.Height + MargeHauThèmes
            End If
            Dimensionner()
        End If
    End Sub
    '*****************
    Private Sub ImportPourMonThème(ByVal MajOk As Boolean)
        'message importé depuis Form_PAR19 passsprogramm 
        'depuis cette event Form_PAR31 Combofrom selected index changed
        Dim OkCoPla As Boolean = False
        Dim OkCoPCy As Boolean = False
        Dim OkCoMis As Boolean = False
        Dim OkCoTea As Boolean = False
        Dim OkPlanVi As Boolean = False
        Dim OkPlPVis As Boolean = False
        Dim OkCoVis As Boolean = False
        Dim OkPlLVis As Boolean = False
        Dim OkTeamVi As Boolean = False
        Dim OkCoPer As Boolean = False
        Dim OkCoDep As Boolean = False
        Dim OkMissVi As Boolean = False
        Dim OkDepaVi As Boolean = False
        Dim OkSaufTe As Boolean = False
        Dim OkSaufMi As Boolean = False
        Dim OkDistVi As Boolean = False
        Dim OkSaufCo As Boolean = False
        Dim OkSaufVi As Boolean = False
        Dim OkSaufCy As Boolean = False
        Dim OkSaufPe As Boolean = False
        Dim OkSaufDe As Boolean = False
        Dim OkSaufDv As Boolean = False
        Dim OkSaufCz As Boolean = False
        Dim OkSaufDt As Boolean = False
        Dim OkSaufDi As Boolean = False
        Dim OkSaufTV As Boolean = False
        Dim OkSaufMV As Boolean = False
        Dim OkSaufPV As Boolean = False
        ' MonThème is reloaded from lstClr at Id_Thème before any import is applied.
        MonThème = QlsClr.lstClr(QlsClr.Id_Thème)
        If ComboFrom.Items.Contains(ComboFrom.Text.Trim(ChrW(32))) Then
            '**********
            If RadioPln.Checked Then
                If ModAll Then
                    OkCoPla = CheckEqui.Checked
                    OkPlanVi = CheckPlan.Checked
                    OkTeamVi = CheckObj.Checked
                    OkDepaVi = CheckDgt.Checked
                    OkSaufCo = CheckVac.Checked
                    OkSaufDe = CheckGnt.Checked
                    OkSaufDi = CheckCop.Checked
                Else
                    OkCoTea = CheckEqui.Checked
                    OkPlLVis = CheckPlan.Checked
                    OkMissVi = CheckObj.Checked
                    OkDistVi = CheckDgt.Checked
                    OkSaufPe = CheckVac.Checked
                    OkSaufDt = CheckGnt.Checked
                    OkSaufPV = CheckCop.Checked
                End If
            Else
                If ModAll Then
                    OkCoPCy = CheckEqui.Checked
                    OkPlPVis = CheckPlan.Checked
                    OkCoPer = CheckObj.Checked
                    OkSaufTe = CheckDgt.Checked
                    OkSaufVi = CheckVac.Checked
                    OkSaufDv = CheckGnt.Checked
                    OkSaufTV = CheckCop.Checked
                Else
                    OkCoMis = CheckEqui.Checked
                    OkCoVis = CheckPlan.Checked
                    OkCoDep = CheckObj.Checked
                    OkSaufMi = CheckDgt.Checked
                    OkSaufCy = CheckVac.Checked
                    OkSaufCz = CheckGnt.Checked
                    OkSaufMV = CheckCop.Checked
                End If
            End If
            ' The source theme is found by looking up the ComboFrom name in ComboThème and using
            ' that position in lstClr. The flags are passed in Init_From's parameter order, not
            ' their declaration order, so keep this order in step with Init_From.
            MonThème.Init_From(QlsClr.lstClr(ComboThème.Items.IndexOf(ComboFrom.Text.Trim(ChrW(32)))), OkSaufDi, OkSaufTV, OkSaufMV, OkSaufPV, OkDepaVi, OkSaufTe, OkSaufMi, OkDistVi,
                               OkSaufCo, OkSaufVi, OkSaufCy, OkSaufPe, OkSaufDe, OkSaufDv, OkSaufCz, OkSaufDt, OkPlanVi, OkPlPVis, OkCoVis, OkPlLVis,
                               OkCoPla, OkCoPCy, OkCoMis, OkCoTea, OkTeamVi, OkCoPer, OkCoDep, OkMissVi)
            ' A valid source forces the refresh below even when the caller passed False. With no
            ' valid source and MajOk False, nothing is applied or refreshed.
            MajOk = True
        End If
        '**************
        If MajOk Then
            QlsClr.ThèmEnCours.InitParClr(MonThème)
            'le statut de As_ChangéEtatSave necessaire a la sauvegarde sera passé en true par le filtre fctVerifSiChangEt
            If My.Settings.WhitBG Then IniCoul_TBarDurée()
            Form_AIN.Rafraichir_ThèmeSession()

        End If
    End Sub
    Private Sub ComboThème_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboThème.SelectedIndexChanged
        'Par31 ressort la donnée de la list au clic dans combo
        If SaisieActive Then
            MonThème.NomClr = ComboThème.Text.Trim(ChrW(32))
            If ComboThème.Items.Contains(MonThème.NomClr) Then
                BttnThèmeAjout.Visible = False
                BttnThèmeSupprim.Visible = True
                PanelImport.Visible = True
                BttnThèmOk.Visible = True
                ' Choosing a theme also makes it the saved default choice.
                QlsClr.Id_Thème = ComboThème.Items.IndexOf(MonThème.NomClr)
                My.Settings.ChoixThème = QlsClr.Id_Thème
                ImportPourMonThème(True)
            Else
                BttnThèmeAjout.Visible = True
                BttnThèmeSupprim.Visible = False
                PanelImport.Visible = False
                BttnThèmOk.Visible = False
                ' Names longer than 20 characters are cut. Input is switched off while Text is
                ' rewritten so this handler is not re-entered, then the caret is put after the
                ' 20th character.
                If MonThème.NomClr.Length > 20 Then
                    MonThème.NomClr = MonThème.NomClr.Substring(0, 20)
                    SaisieActive = False
                    ComboThème.Text = MonThème.NomClr
                    SaisieActive = True
                    ComboThème.Select(20, 1)
                End If

            End If

        End If


    End Sub
    Private Sub RadioPln_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioPln.CheckedChanged
        'sans interet true ou false , on importe si pas affiché importé aux limites les checked sont pas bien ajustés
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub RadioCyc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioCyc.CheckedChanged
        'sans interet true ou false
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub

    Private Sub CheckEqui_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckEqui.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckPlan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPlan.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckObj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckObj.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckCop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCop.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckDgt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDgt.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub
    Private Sub CheckVac_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckVac.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub

    Private Sub CheckGnt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckGnt.CheckedChanged
        'idem
        If SaisieActive Then
            ImportPourMonThème(False)
        End If
    End Sub


    Private Sub ComboFrom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFrom.SelectedIndexChanged
        'qd l'index change (click dansle combo pas tastée) et on a saisieActive, si c'est un nom de theme
        If SaisieActive Then
            If ComboFrom.Items.Contains(ComboFrom.Text.Trim(ChrW(32))) Then
                'return sur la liste d'un choix dmonctheme choisi pour ce combo 
                ImportPourMonThème(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only shows or hides the import controls; the import itself runs in SelectedIndexChanged.
    ''' </summary>
    Private Sub ComboFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboFrom.TextChanged
        'donc le check avant d'expedier est dans selectedindexchange
        If ComboFrom.Items.Contains(ComboFrom.Text) Then
            PanelImport.Visible = True
            BttnThèmOk.Visible = True
            RadioPln.Visible = True
            RadioCyc.Visible = True
        Else
            PanelImport.Visible = False
            BttnThèmOk.Visible = False
            RadioPln.Visible = False
            RadioCyc.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' The ParEnCours groups here must match those in Form_PAR_MouseDown, which names the same four
    ''' colour slots.
    ''' </summary>
    Private Sub Colorer_Me()
        'colore le Background
        Select Case ParEnCours
            Case 1, 7, 8, 9, 24, 27, 31
                BackColor = QlsClr.ThèmEnCours.BCoulFormPar1
                ForeColor = QlsClr.ThèmEnCours.FCoulFormPar1
            Case 0, 6, 13, 16, 17, 22, 23, 25, 26 'mais est teinté par le 23 avec dimension qui veirou changera pas le BG
                BackColor = QlsClr.ThèmEnCours.BCoulFormPar2
                ForeColor = QlsClr.ThèmEnCours.FCoulFormPar2
            Case 4, 5, 10, 11, 12, 14, 15, 18, 19, 29, 30, 32
                'couleur du form normal
                BackColor = QlsClr.ThèmEnCours.BCoulFormPar3
                ForeColor = QlsClr.ThèmEnCours.FCoulFormPar3
            Case 2, 3, 28, 33, 34
                'a part tjours cette couleur
                BackColor = QlsClr.ThèmEnCours.BCoulFormPar4
                ForeColor = QlsClr.ThèmEnCours.FCoulFormPar4
            ' Modes 20 and 21 change only the background; the fore colour stays as it was.
            Case 20, 21 'modif des pourcentage pour form_par
                If ModAll Then
                    BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                Else
                    BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                End If
        End Select

        ' These labels follow the form's colours in every mode.
        With Lbl_Const01_12pt
            .BackColor = BackColor
            .ForeColor = ForeColor
        End With
        With Lbl_Const02_12pt
            .BackColor = BackColor
            .ForeColor = ForeColor
        End With
        With Lbl_Times01_12pt
            .BackColor = BackColor
            .ForeColor = ForeColor
        End With
    End Sub
    ''' <summary>
    ''' The name stored here tells MAJ_Thème which colour slot to repaint.
    ''' </summary>
    Private Sub Form_PAR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        'donne la form d'appel déplacable si coche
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
    '*************CoLoR
    Public Sub Colorer_Panels()
        'Par31
        With PanelFrom
            .BackColor = QlsClr.ThèmEnCours.BCoulFormPar3Panels
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormPar3Panels
        End With
        With PanelImport
            .BackColor = QlsClr.ThèmEnCours.BCoulFormPar3Panels
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormPar3Panels
        End With
    End Sub
    ''' <summary>
    ''' The range is 0 to LiDAllMax - 1 or LiDYllMax - 1 depending on ModAll; empty slots are
    ''' skipped.
    ''' </summary>
    Public Sub Colorer_RadDgtAll()
        'idem sous colorer_allLinrepart() 
        Dim Max As Integer
        If ModAll Then
            Max = LiDAllMax - 1
        Else
            Max = LiDYllMax - 1
        End If
        For i As Integer = 0 To Max
            If RadDgtAll(i) Is Nothing Then
            Else
                RadDgtAll(i).BackColor = Me.BackColor
            End If
        Next
    End Sub
    ''' <summary>
    ''' Saves the current theme, then repaints only the target named by ControlNameSelected.
    ''' </summary>
    Private Sub MAJ_Thème()
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_PAR1", "Form_PAR2", "Form_PAR3", "Form_PAR4"
                Colorer_Me()
                ' ParEnCours is set beforehand to the calling control whose colour changed.
                Select Case ParEnCours '(en fait parEncours est changé par davance pour modif au cas par cas le ctrl appelant en fonction de la couleur maj modif)
                    Case 3 'Par2 'ne touche au panel ou alors setcolor Me.BackColor au lancement
                        Colorer_Panels()
                    Case 12
                        Colorer_PanelWarning()
                        With Chart1
                            .BackColor = BackColor
                            .ForeColor = BackColor
                            .ChartAreas.Item(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                            .ChartAreas.Item(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                        End With
                    Case 14
                        'idem que rafraichir , donc idem que sous changeParametragesPourParamFORM 
                        Colorer_AllLinRepart()
                        Colorer_RadDgtAll()
                        If Form_AIN.TSMI_Division.Checked Then
                            With Chart2
                                .BackColor = Color.Transparent
                                .ForeColor = BackColor
                                .ChartAreas.Item(0).BackColor = Color.Transparent
                                .ChartAreas.Item(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                                .ChartAreas.Item(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                            End With
                        End If
                        If Form_AIN.TSMI_Partage.Checked Then
                            Colorer_AllChartTask()
                        End If
                    Case 20
                        Rafraichir_CoulContrôl()
                End Select
            Case "Form_Panels"
                'puis la form Panels 
                Colorer_Panels()
        End Select
        ' The target is cleared, so a later call without a new selection only saves.
        ControlNameSelected = ""
        Me.Refresh()
    End Sub
End Class
