' Rafraichir turns this form into one of many small settings or information pages, chosen by a
' page number. It first hides every direct child control and records the page in ParEnCours. It
' then reapplies colours, language texts and optional tooltips. The page's Case places its
' controls one after another, each from the position and size of the one before. It loads values
' from My.Settings, OBase and the shared lists, sets Lar and Hau to the right and bottom extent of
' the layout, and shows only its own controls. SaisieActive is False around every programmatic
' value change and True again at the end, and Dimensionner and Focus close every call.
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' choix is the page number, from 0 to 34, or -1 to rebuild the page that is open now. Nothing
    ''' is added or removed between pages except in page 28, so a page consists of the controls it
    ''' places and makes visible in its Case.
    ''' </summary>
    Public Sub Rafraichir(ByVal choix As Integer)

        SaisieActive = False

        ' The test runs before -1 is replaced by ParEnCours, so it covers page 15 whether it is
        ' asked for directly or refreshed. For example, choix = -1 with ParEnCours = 15 gives
        ' True, and choix = 3 gives False. Page 15 can hold up to 99 rows, which is why only that
        ' page scrolls.
        AutoScroll = choix = 15 OrElse (choix = -1 AndAlso ParEnCours = 15)

        ' Every direct child of the form is hidden through a late-bound call on Object. Controls
        ' placed inside a panel keep their own Visible value and show or hide with that panel.
        For Each objet As Object In Controls
            objet.visible = False
        Next

        ' -1 is resolved here, after the AutoScroll test has already used it.
        If choix = -1 Then choix = ParEnCours
        ' ParEnCours holds the new page before any page code runs, so a later Rafraichir(-1)
        ' rebuilds this same page.
        ParEnCours = choix
        ' Colours and language texts are applied before any placement. The Size values read below
        ' then match the texts that are shown.
        Colorer_Me()
        IniLang()

        ' Tooltips are set up again only when the InfoBulles setting is on. If it is off, nothing
        ' here touches them.
        If My.Settings.InfoBulles Then BullAide_init()

        ' Pages 1, 13 and 16 have empty cases. They end up with every control hidden, and Lar and
        ' Hau keep whatever values they held before.
        Select Case choix

            Case 0 ' CONTROLE DES BANQUES PRIMITIVES TRANSFEREES
                ' Page 0 is two checkboxes stacked 15 px apart, with the button on the second row
                ' 30 px to the right of the second checkbox.
                CheckSamWorked.Location = New Point(marge, EcarBord)
                CheckDimWorked.Location = New Point(CheckSamWorked.Location.X, CheckSamWorked.Location.Y + CheckSamWorked.Size.Height + 15)
                BttnWEWorked.Location = New Point(CheckDimWorked.Location.X + CheckDimWorked.Size.Width + 30, CheckDimWorked.Location.Y)
                ' Lar adds a 20 px right margin to the button's right edge, and Hau adds 45 px
                ' below its bottom.
                Lar = BttnWEWorked.Location.X + BttnWEWorked.Size.Width + 20
                Hau = BttnWEWorked.Location.Y + BttnWEWorked.Size.Height + 45
                ' The two checkboxes take TravailSam and TravailDim while the flag is False. They
                ' are loaded after layout, and the flag goes back on before they are shown.
                SaisieActive = False
                CheckSamWorked.Checked = TravailSam
                CheckDimWorked.Checked = TravailDim
                SaisieActive = True
                ' The button is drawn by Bttn_Paint3D, the same painter every page attaches to its
                ' action buttons.
                AddHandler BttnWEWorked.Paint, AddressOf Bttn_Paint3D
                CheckSamWorked.Visible = True
                CheckDimWorked.Visible = True
                BttnWEWorked.Visible = True

            Case 1 ' INSTALLATION INITIALE DU LOGICIEL DIMENSIONS

            Case 2 ' CONTROLE DU ZOOMCELL_ABSOLU
                ' The title starts past the space the OK and Cancel buttons take on the row below,
                ' plus 170 px. For example, with marge 20 and two 80 px buttons, its X is 20 + 80
                ' + 80 + 170 = 350.
                TitrZoomCell.Location = New Point(marge + BttnZoomCellOk.Size.Width + BttnCan.Size.Width + 170, EcarBord + 5)
                ' The row of buttons starts below the title, at the title's bottom plus EcarBord
                ' plus 10.
                BttnZoomCellOk.Location = New Point(marge, TitrZoomCell.Location.Y + TitrZoomCell.Size.Height + EcarBord + 10)
                BttnZoomCellOk.BackColor = Color.Gainsboro
                BttnZoomCellOk.ForeColor = Color.Black
                BttnCan.Location = New Point(BttnZoomCellOk.Location.X + BttnZoomCellOk.Size.Width + 16, BttnZoomCellOk.Location.Y)
                ' The zoom trackbar sits 80 px right of Cancel and 6 px higher, so its thumb lines
                ' up with the buttons.
                TrackBarZoomCell.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 80, BttnCan.Location.Y - 6)
                TrackBarZoomCell.Maximum = 100
                TrackBarEtirCell.Location = New Point(TrackBarZoomCell.Location.X, TrackBarZoomCell.Location.Y + TrackBarZoomCell.Size.Height + 5)
                TrackBarEtirCell.Maximum = 100
                ' The label lines up under the OK button's left edge, 4 px below the top of the
                ' stretch trackbar, so it labels that row.
                Lbl_Const01_12pt.Location = New Point(BttnZoomCellOk.Location.X, TrackBarEtirCell.Location.Y + 4)

                IniText_BttnZoomCell()

                BttnLLcDeRefVis.Location = New Point(TrackBarZoomCell.Location.X + TrackBarZoomCell.Size.Width + 20, TrackBarZoomCell.Location.Y - 10)
                ' Hau is first the bottom of the sample button column, from the preview button's
                ' top plus the height HauMax_BttnZoomCell gives.
                Hau = BttnLLcDeRefVis.Location.Y + HauMax_BttnZoomCell()

                ' Hau becomes the lower of the sample column and the stretch trackbar's bottom,
                ' then gets a 35 px margin. Lar reserves 50 + 260 px past the zoom trackbar for
                ' the preview button.
                If TrackBarEtirCell.Location.Y + TrackBarEtirCell.Size.Height > Hau Then Hau = TrackBarEtirCell.Location.Y + TrackBarEtirCell.Size.Height
                Hau += 35
                Lar = TrackBarZoomCell.Location.X + TrackBarZoomCell.Size.Width + 50 + 260

                SaisieActive = False

                ' The planning mode (OBase.ModAll) picks the settings family: LarBttnFormAll and
                ' EtirCellA, or LarBttnFormYll and EtirCellY.
                If OBase.ModAll Then
                    ' The stored width is clamped into LarMinBttnDeRef..LarMaxBttnDeRef and
                    ' written back, so the setting itself is corrected, not just the display.
                    If My.Settings.LarBttnFormAll > LarMaxBttnDeRef Then My.Settings.LarBttnFormAll = LarMaxBttnDeRef
                    If My.Settings.LarBttnFormAll < LarMinBttnDeRef Then My.Settings.LarBttnFormAll = LarMinBttnDeRef
                    Largeur_BttnDeRef = My.Settings.LarBttnFormAll
                    ' The trackbar position is (width - LarMinBttnDeRef) / 100 * Maximum, cut to
                    ' an integer by Fix. With Maximum 100 this is just the offset from the
                    ' minimum. For example, minimum 60 and width 110 give (110 - 60) / 100 * 100 =
                    ' 50.
                    TrackBarZoomCell.Value = CInt(Fix((My.Settings.LarBttnFormAll - LarMinBttnDeRef) / 100 * TrackBarZoomCell.Maximum))

                    ' The stretch setting is clamped to the trackbar's own Minimum..Maximum and
                    ' saved before it is assigned, because a Value outside that range would throw.
                    If My.Settings.EtirCellA > TrackBarEtirCell.Maximum Then My.Settings.EtirCellA = TrackBarEtirCell.Maximum
                    If My.Settings.EtirCellA < TrackBarEtirCell.Minimum Then My.Settings.EtirCellA = TrackBarEtirCell.Minimum
                    TrackBarEtirCell.Value = My.Settings.EtirCellA
                Else
                    ' This branch mirrors the one above for the other mode, using the Yll
                    ' settings.
                    If My.Settings.LarBttnFormYll > LarMaxBttnDeRef Then My.Settings.LarBttnFormYll = LarMaxBttnDeRef
                    If My.Settings.LarBttnFormYll < LarMinBttnDeRef Then My.Settings.LarBttnFormYll = LarMinBttnDeRef
                    Largeur_BttnDeRef = My.Settings.LarBttnFormYll
                    TrackBarZoomCell.Value = CInt(Fix((My.Settings.LarBttnFormYll - LarMinBttnDeRef) / 100 * TrackBarZoomCell.Maximum))

                    If My.Settings.EtirCellY > TrackBarEtirCell.Maximum Then My.Settings.EtirCellY = TrackBarEtirCell.Maximum
                    If My.Settings.EtirCellY < TrackBarEtirCell.Minimum Then My.Settings.EtirCellY = TrackBarEtirCell.Minimum
                    TrackBarEtirCell.Value = My.Settings.EtirCellY

                End If

                ' The font size of the preview button comes from OBase and follows the same mode
                ' split as the widths.
                If OBase.ModAll Then
                    TailleFont_BttnDeRef = OBase.TailleFontAllBttnLLc
                Else
                    TailleFont_BttnDeRef = OBase.TailleFontYllBttnLLc
                End If

                ' Largeur_BttnIni keeps the width this page opened with, next to
                ' Largeur_BttnDeRef, which holds the current width.
                Largeur_BttnIni = Largeur_BttnDeRef
                BttnLLcDeRefVis.Font = New Font("century", TailleFont_BttnDeRef, FontStyle.Regular)
                Colorer_BttnLLcDeRefVis()

                ' The preview button copies the mode's cell button size from OBase, 2 px wider.
                If OBase.ModAll Then
                    BttnLLcDeRefVis.Size = New Size(OBase.BttnAllLLc_Lar + 2, OBase.BttnAllLLc_Hau)
                Else
                    BttnLLcDeRefVis.Size = New Size(OBase.BttnYllLLc_Lar + 2, OBase.BttnYllLLc_Hau)
                End If
                SaisieActive = True

                ' Set_BttnSys gives the OK button its Gainsboro system look. The paint handlers
                ' are then attached to OK and to both reference buttons, although BttnLLcDeRef is
                ' not made visible on this page.
                Set_BttnSys(BttnZoomCellOk, Color.Gainsboro)
                AddHandler BttnZoomCellOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnLLcDeRef.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnLLcDeRefVis.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnZoomCellOk.Visible = True
                TitrZoomCell.Visible = True
                TrackBarZoomCell.Visible = True
                TrackBarEtirCell.Visible = True
                Lbl_Const01_12pt.Visible = True
                BttnLLcDeRefVis.Visible = True


            Case 3 ' LIMPORTATION DE THEME
                ' Page 3 colours the panels before sizing them.
                Colorer_Panels()
                LblThème.Location = New Point(marge, EcarBord - 2)
                ' The theme combo starts 4 px after the label's text and 2 px higher than it.
                ComboThème.Location = New Point(LblThème.Location.X + LblThème.Size.Width + 4, EcarBord - 4)
                ComboThème.Size = New Size(140, 26)
                ComboBG.Size = New Size(130, 26)
                PanelImport.Location = New Point(LblThème.Location.X, ComboThème.Location.Y + ComboThème.Size.Height + 14)
                ' PanelImport is as wide as its label and the three checkboxes of the first row,
                ' plus 84 px of gaps. It is as tall as two checkbox rows plus 18 px.
                PanelImport.Size = New Size(LblImport.Size.Width + CheckEqui.Size.Width + CheckPlan.Size.Width + CheckObj.Size.Width +
                    84, 18 + 2 * CheckEqui.Size.Height)
                ' These positions are inside PanelImport, so (4, 4) is the panel's top-left corner
                ' and not the form's.
                LblImport.Location = New Point(4, 4)
                CheckEqui.Location = New Point(LblImport.Location.X + LblImport.Size.Width + 2, LblImport.Location.Y)
                CheckPlan.Location = New Point(CheckEqui.Location.X + CheckEqui.Size.Width + 28, CheckEqui.Location.Y)
                CheckObj.Location = New Point(CheckPlan.Location.X + CheckPlan.Size.Width + 14, CheckEqui.Location.Y)
                ' The second row repeats the columns of the first: Dgt under Equi, Vac under Plan,
                ' Gnt under Obj, and Cop under the label.
                CheckDgt.Location = New Point(CheckEqui.Location.X, CheckEqui.Location.Y + CheckEqui.Size.Height + 4)
                CheckVac.Location = New Point(CheckPlan.Location.X, CheckDgt.Location.Y)
                CheckGnt.Location = New Point(CheckObj.Location.X, CheckDgt.Location.Y)
                CheckCop.Location = New Point(LblImport.Location.X, CheckDgt.Location.Y)
                ' Not binds before Or, so CheckCop is enabled when WhitBG is off, or when
                ' ExceptParam is on.
                CheckCop.Enabled = Not My.Settings.WhitBG Or My.Settings.ExceptParam
                ComboFrom.Size = New Size(ComboThème.Size.Width, ComboThème.Size.Height)

                BttnThèmeSupprim.Size = New Size(85, BttnCan.Size.Height)
                ' The delete button's right edge lines up with PanelImport's right edge, on the
                ' theme combo's row.
                BttnThèmeSupprim.Location = New Point(PanelImport.Location.X + PanelImport.Size.Width - BttnThèmeSupprim.Size.Width, ComboThème.Location.Y)
                BttnThèmeAjout.Location = New Point(BttnThèmeSupprim.Location.X, BttnThèmeSupprim.Location.Y)
                ' Cancel sits 6 px left of the delete button.
                BttnCan.Location = New Point(BttnThèmeSupprim.Location.X - BttnCan.Size.Width - 6, BttnThèmeSupprim.Location.Y)

                PanelFrom.Location = New Point(LblThème.Location.X, PanelImport.Location.Y + PanelImport.Size.Height + 10)
                ' PanelFrom fits its label, combo and two radio buttons, plus 34 px of gaps. Its
                ' height is the combo's height plus 20.
                PanelFrom.Size = New Size(LblFrom.Size.Width + ComboFrom.Size.Width + RadioPln.Size.Width + RadioCyc.Size.Width + 34, ComboFrom.Size.Height + 20)
                LblFrom.Location = New Point(4, 12)
                ComboFrom.Location = New Point(LblFrom.Location.X + LblFrom.Size.Width + 2, LblFrom.Location.Y - 4)
                RadioPln.Location = New Point(ComboFrom.Location.X + ComboFrom.Size.Width + 14, LblFrom.Location.Y)
                RadioCyc.Location = New Point(RadioPln.Location.X + RadioPln.Size.Width + 2, LblFrom.Location.Y)
                ' The OK button is right-aligned with PanelImport as well, on the PanelFrom row.
                ' This gives the page a single right edge.
                BttnThèmOk.Location = New Point(PanelImport.Location.X + PanelImport.Size.Width - BttnThèmOk.Size.Width, PanelFrom.Location.Y)

                CheckBG.Location = New Point(LblThème.Location.X, PanelFrom.Location.Y + PanelFrom.Size.Height + 30)
                ComboBG.Location = New Point(CheckBG.Location.X + CheckBG.Size.Width + 6, CheckBG.Location.Y - 2)
                ' The three exception checkboxes are indented 20 px under CheckBG and spaced 10 px
                ' apart.
                CheckSaufParam.Location = New Point(LblThème.Location.X + 20, CheckBG.Location.Y + CheckBG.Size.Height + 14)
                CheckSaufControl.Location = New Point(CheckSaufParam.Location.X, CheckSaufParam.Location.Y + CheckSaufParam.Size.Height + 10)
                CheckSaufDistrib.Location = New Point(CheckSaufParam.Location.X, CheckSaufControl.Location.Y + CheckSaufControl.Size.Height + 10)
                ' The random background row comes 15 px lower. Its spinner and unit label follow
                ' on the same line.
                CheckBGAlea.Location = New Point(CheckSaufParam.Location.X, CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + 15)
                UpDoBGAlea.Location = New Point(CheckBGAlea.Location.X + CheckBGAlea.Size.Width + 6, CheckBGAlea.Location.Y - 2)
                Lbl_Times01_12pt.Location = New Point(UpDoBGAlea.Location.X + UpDoBGAlea.Size.Width + 4, CheckBGAlea.Location.Y)

                ' Lar is the delete button's right edge plus 16. Hau adds MargeHauThèmes below the
                ' last checkbox row.
                Lar = BttnThèmeSupprim.Location.X + BttnThèmeSupprim.Size.Width + 16
                Hau = CheckBGAlea.Location.Y + CheckBGAlea.Size.Height + MargeHauThèmes

                ' Lar - width - 16 puts the select button's right edge exactly on the delete
                ' button's right edge, on the random background row.
                BttnSelecThèmes.Location = New Point(Lar - BttnSelecThèmes.Size.Width - 16, CheckBGAlea.Location.Y - 3)
                BttnSelecThèmes.BackColor = Color.Gainsboro
                BttnSelecThèmes.ForeColor = Color.Black

                ' The three combos are filled before any value is set in them.
                Rafraichir_ComboThème()
                Rafraichir_ComboBG()
                Rafraichir_ComboFrom()
                ' ComboBG and the group of options that depend on it follow WhitBG.
                ' GroupeBG_Enable runs while the flag is still True.
                ComboBG.Enabled = My.Settings.WhitBG
                GroupeBG_Enable()
                SaisieActive = False
                ' The source combo shows the first entry's name with its spaces trimmed. This
                ' needs QlsClr.lstClr to have at least one entry.
                ComboFrom.Text = QlsClr.lstClr(0).NomClr.Trim(" "c)
                ' The two radios mirror the current mode, so exactly one of them is checked.
                RadioPln.Checked = OBase.ModAll
                RadioCyc.Checked = Not OBase.ModAll
                CheckBG.Checked = My.Settings.WhitBG
                CheckSaufParam.Checked = My.Settings.ExceptParam
                CheckSaufControl.Checked = My.Settings.ExceptControl
                CheckSaufDistrib.Checked = My.Settings.ExceptDistrib
                CheckBGAlea.Checked = My.Settings.BGAlea
                ' An out-of-range BGLaps is reset to the spinner's Minimum and not to the nearer
                ' bound. For example, with a range of 1..60, both 0 and 99 become 1.
                If My.Settings.BGLaps < UpDoBGAlea.Minimum Or My.Settings.BGLaps > UpDoBGAlea.Maximum Then My.Settings.BGLaps = UpDoBGAlea.Minimum
                UpDoBGAlea.Value = My.Settings.BGLaps
                SaisieActive = True

                Set_BttnSys(BttnThèmeSupprim, Color.Gainsboro)
                Set_BttnSys(BttnThèmeAjout, Color.Gainsboro)
                Set_BttnSys(BttnThèmOk, Color.Gainsboro)
                Set_BttnSys(BttnSelecThèmes, Color.Gainsboro)
                AddHandler BttnThèmeSupprim.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnThèmeAjout.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnThèmOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnSelecThèmes.Paint, AddressOf Bttn_Paint3D
                LblThème.Visible = True
                ComboThème.Visible = True
                CheckBG.Visible = True
                ComboBG.Visible = True
                CheckSaufParam.Visible = True
                CheckSaufControl.Visible = True
                CheckSaufDistrib.Visible = True
                CheckBGAlea.Visible = True
                UpDoBGAlea.Visible = True
                Lbl_Times01_12pt.Visible = True
                BttnSelecThèmes.Visible = True
                ' The add button stays hidden when the page opens, and delete is shown in its
                ' place.
                BttnThèmeAjout.Visible = False
                BttnThèmeSupprim.Visible = True
                PanelImport.Visible = True
                PanelFrom.Visible = True
                RadioPln.Visible = True
                RadioCyc.Visible = True
                BttnThèmOk.Visible = True
                BttnCan.Visible = True

            Case 4 ' RAFRAICHIR_INFO CHOIX PERIODE OTTE
                ' Page 4 is one row: label, combo, OK and Cancel, each after the previous one's
                ' right edge.
                LblChoixPériode.Location = New Point(marge, EcarBord)
                ComboCyclOtt.Location = New Point(LblChoixPériode.Location.X + LblChoixPériode.Size.Width + 8, EcarBord - 2)
                ' The period combo is fixed at 220 px wide and keeps its own height.
                ComboCyclOtt.Size = New Size(220, ComboCyclOtt.Height)
                BttnPériodOk.Location = New Point(ComboCyclOtt.Location.X + ComboCyclOtt.Size.Width + 15, EcarBord - 2)
                BttnCan.Location = New Point(BttnPériodOk.Location.X + BttnPériodOk.Size.Width + 4, EcarBord - 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = ComboCyclOtt.Location.Y + ComboCyclOtt.Size.Height + 45

                ' The combo is filled after placement. Its width is fixed, so its content does not
                ' change the layout.
                Init_ComboCyclOtt()
                AddHandler BttnPériodOk.Paint, AddressOf Bttn_Paint3D

                LblChoixPériode.Visible = True
                ComboCyclOtt.Visible = True
                BttnPériodOk.Visible = True
                BttnCan.Visible = True

            Case 5 ' BACK_UP
                ' Page 5 has two rows: the backup combo with its OK button, and below it the
                ' maximum count spinner.
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                ComboBackUp.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 10, Lbl_Const01_12pt.Location.Y - 2)
                BttnBackUpOk.Location = New Point(ComboBackUp.Location.X + ComboBackUp.Size.Width + 35, ComboBackUp.Location.Y)
                Lbl_Const02_12pt.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                UpDoMaxBackUp.Location = New Point(Lbl_Const02_12pt.Location.X + Lbl_Const02_12pt.Size.Width + 10, Lbl_Const02_12pt.Location.Y - 2)
                BttnCan.Location = New Point(BttnBackUpOk.Location.X + BttnBackUpOk.Size.Width + 8, BttnBackUpOk.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = UpDoMaxBackUp.Location.Y + UpDoMaxBackUp.Size.Height + 45

                RécupBackup_Failed = False
                RecupAllSubBackUp()
                ' The spinner's Minimum is raised to the number of listed backups, and left
                ' unchanged when there are none. MaxBackUp is then raised to at least that
                ' Minimum. For example, 7 backups and MaxBackUp 5 give a Minimum of 7 and a saved
                ' value of 7.
                If ComboBackUp.Items.Count > 0 Then UpDoMaxBackUp.Minimum = ComboBackUp.Items.Count
                If My.Settings.MaxBackUp < UpDoMaxBackUp.Minimum Then My.Settings.MaxBackUp = UpDoMaxBackUp.Minimum

                SaisieActive = False
                ' Assigning Value to a NumericUpDown outside its range throws, which is why the
                ' setting was raised first.
                UpDoMaxBackUp.Value = My.Settings.MaxBackUp
                SaisieActive = True

                BttnBackUpOk.BackColor = Color.Gainsboro
                BttnBackUpOk.ForeColor = Color.Black

                AddHandler BttnBackUpOk.Paint, AddressOf Bttn_Paint3D
                Lbl_Const01_12pt.Visible = True
                ComboBackUp.Visible = True
                BttnBackUpOk.Visible = Not RécupBackup_Failed
                Lbl_Const02_12pt.Visible = True
                UpDoMaxBackUp.Visible = True
                BttnCan.Visible = True

            Case 6 ' INTERCHANGER DEUX DGTS
                ' Page 6 starts at twice the margin. The two person combos are 70 px apart.
                ComboDgt1.Location = New Point(2 * marge, EcarBord)
                ComboDgt2.Location = New Point(ComboDgt1.Location.X + ComboDgt1.Size.Width + 70, ComboDgt1.Location.Y)
                RadioPermutSurCyc.Location = New Point(ComboDgt1.Location.X, ComboDgt1.Location.Y + ComboDgt1.Size.Height + 24)
                RadioPermutSurZon.Location = New Point(ComboDgt1.Location.X, RadioPermutSurCyc.Location.Y + RadioPermutSurCyc.Size.Height + 15)
                ' CheckSaufInd's right edge lines up with ComboDgt2's right edge.
                CheckSaufInd.Location = New Point(ComboDgt2.Location.X + ComboDgt2.Size.Width - CheckSaufInd.Size.Width, RadioPermutSurCyc.Location.Y + 2)
                CheckSaufExt.Location = New Point(CheckSaufInd.Location.X, CheckSaufInd.Location.Y + CheckSaufInd.Size.Height + 10)
                Lar = ComboDgt2.Location.X + ComboDgt2.Size.Width + 25
                Hau = CheckSaufExt.Location.Y + CheckSaufExt.Size.Height + 52

                ' delta is reused three times for centering. Each result uses integer division.
                Dim delta As Integer
                If OBase.ModAll Then
                    CheckSaufExt.Visible = True
                    CheckSaufInd.Visible = True
                    SaisieActive = False
                    CheckSaufExt.Checked = KlsAll.PermutSaufExt
                    CheckSaufInd.Checked = KlsAll.PermutSaufInd
                    SaisieActive = True
                    ' The swap button is centred in the gap between the radio's right edge and
                    ' CheckSaufInd's left edge. For example, a radio ending at 150, the checkbox
                    ' at 300 and a 100 px button give (300 - 150 - 100) \ 2 = 25, so the button
                    ' starts at 175.
                    delta = (CheckSaufInd.Location.X - RadioPermutSurCyc.Location.X - RadioPermutSurCyc.Size.Width - BttnPermut.Size.Width) \ 2
                    BttnPermut.Location = New Point(RadioPermutSurCyc.Location.X + RadioPermutSurCyc.Size.Width + delta, RadioPermutSurCyc.Location.Y - 2)
                Else
                    ' Without the checkboxes, the swap button is centred under ComboDgt2.
                    delta = (ComboDgt2.Size.Width - BttnPermut.Size.Width) \ 2
                    BttnPermut.Location = New Point(ComboDgt2.Location.X + delta, RadioPermutSurCyc.Location.Y - 2)
                End If

                ' Cancel is centred under the swap button on the second radio row. For example,
                ' 100 px and 80 px widths give delta 10.
                delta = (BttnPermut.Size.Width - BttnCan.Size.Width) \ 2
                BttnCan.Location = New Point(BttnPermut.Location.X + delta, RadioPermutSurZon.Location.Y - 4)

                RadioPermutSurZon.Visible = True
                ' The page always opens with the cycle option selected, whatever was chosen last
                ' time.
                RadioPermutSurCyc.Checked = True
                Rafraichir_ComboDgt()
                BttnPermut.BackColor = Color.Gainsboro
                BttnPermut.ForeColor = Color.Black
                AddHandler BttnPermut.Paint, AddressOf Bttn_Paint3D
                ComboDgt1.Visible = True
                ComboDgt2.Visible = True
                BttnPermut.Visible = True
                BttnCan.Visible = True
                RadioPermutSurCyc.Visible = True
                RadioPermutSurZon.Visible = True

            Case 7 ' CHOIX DU LONG_DU_CYCLE
                ' Page 7 stacks four radio buttons. The first is set 20 px apart from the others,
                ' and the OK button sits on the last row to their right.
                BttnRad1.Location = New Point(marge, EcarBord)
                BttnRad2.Location = New Point(BttnRad1.Location.X, BttnRad1.Location.Y + BttnRad1.Size.Height + 20)
                BttnRad3.Location = New Point(BttnRad2.Location.X, BttnRad2.Location.Y + BttnRad2.Size.Height + 5)
                BttnRad4.Location = New Point(BttnRad3.Location.X, BttnRad3.Location.Y + BttnRad3.Size.Height + 5)

                BttnLongDuCycle.Location = New Point(BttnRad1.Location.X + BttnRad1.Size.Width + 30, BttnRad4.Location.Y)
                Lar = BttnLongDuCycle.Location.X + BttnLongDuCycle.Size.Width + 20
                Hau = BttnRad4.Location.Y + BttnRad4.Size.Height + 45
                SaisieActive = False

                ' Exactly one radio is checked when MainBase is off (Rad1), or when MainBase is on
                ' and the cycle is monthly, or has 4 or 13 weeks. Any other SemParCyc with
                ' MainBase on leaves all four unchecked.
                BttnRad1.Checked = Not My.Settings.MainBase
                BttnRad2.Checked = OBase.CycleMensuel And My.Settings.MainBase
                BttnRad3.Checked = Not OBase.CycleMensuel And OBase.SemParCyc = 4 And My.Settings.MainBase
                BttnRad4.Checked = Not OBase.CycleMensuel And OBase.SemParCyc = 13 And My.Settings.MainBase

                SaisieActive = True
                BttnLongDuCycle.BackColor = Color.Gainsboro
                BttnLongDuCycle.ForeColor = Color.Black
                AddHandler BttnLongDuCycle.Paint, AddressOf Bttn_Paint3D
                BttnLongDuCycle.Visible = True
                BttnRad1.Visible = True
                BttnRad2.Visible = True
                BttnRad3.Visible = True
                BttnRad4.Visible = True

            Case 8 ' CHANGEMENT_MODERESSE_SPECIALE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                ' largmr is the shared left edge of the text column. It is the wider of the two
                ' row labels plus 5 px, so both text boxes line up. For example, marge 20 with
                ' label widths 120 and 150 gives 175.
                Dim largmr As Integer = Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 5
                If Lbl_Const01_12pt.Location.X + Lbl_QuestSecret.Size.Width + 5 > largmr Then largmr = Lbl_Const01_12pt.Location.X + Lbl_QuestSecret.Size.Width + 5
                TextMdp1.Location = New Point(largmr, EcarBord)
                ' The second field follows 40 px after the first, with its own label.
                Lbl_Const02_12pt.Location = New Point(TextMdp1.Location.X + TextMdp1.Size.Width + 40, EcarBord)
                TextMdp2.Location = New Point(Lbl_Const02_12pt.Location.X + Lbl_Const02_12pt.Size.Width + 5, EcarBord)
                BttnMdpOk.Location = New Point(TextMdp2.Location.X + TextMdp2.Size.Width + 40, EcarBord - 2)
                BttnCan.Location = New Point(BttnMdpOk.Location.X + BttnMdpOk.Size.Width + 8, EcarBord - 2)
                Lbl_QuestSecret.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                TextQuestSecret.Location = New Point(largmr, Lbl_QuestSecret.Location.Y)
                ' The reset label sits 20 px past the question box, 3 px lower to match its
                ' baseline.
                Lbl_Reinit.Location = New Point(TextQuestSecret.Location.X + TextQuestSecret.Size.Width + 20, Lbl_QuestSecret.Location.Y + 3)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = TextQuestSecret.Location.Y + TextQuestSecret.Size.Height + 48

                ' Both entry fields are cleared each time the page opens. They are never filled
                ' from stored data.
                TextMdp1.Text = ""
                TextMdp2.Text = ""
                ' The question box shows the text from the first LstVak entry, trimmed of spaces.
                ' This needs that list to have an entry.
                TextQuestSecret.Text = Klsvac.LstVak(0).QuestSecret().Trim(" "c)
                Set_BttnSys(BttnMdpOk, Color.Gainsboro)
                AddHandler BttnMdpOk.Paint, AddressOf Bttn_Paint3D

                BttnCan.Visible = True
                BttnMdpOk.Visible = True
                Lbl_Const01_12pt.Visible = True
                Lbl_Const02_12pt.Visible = True
                TextMdp1.Visible = True
                TextMdp2.Visible = True
                Lbl_QuestSecret.Visible = True
                TextQuestSecret.Visible = True
                Lbl_Reinit.Visible = True

            Case 9 ' CHANGEMENT_LANGUE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord - 2)
                ' The language combo starts a fixed 100 px from the label, not from the label's
                ' measured width.
                ComboLangue.Location = New Point(Lbl_Const01_12pt.Location.X + 100, Lbl_Const01_12pt.Location.Y - 4)
                BttnCan.Location = New Point(ComboLangue.Location.X + ComboLangue.Width + 40, ComboLangue.Location.Y + 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 25
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 43
                Rafraichir_ComboLang()

                BttnCan.Visible = True
                Lbl_Const01_12pt.Visible = True
                ComboLangue.Visible = True

            Case 10 ' LE BOUTON QUI INVITE AU CONTACT
                ' Page 10 gives the contact button a WhiteSmoke system look. Two buttons get the
                ' 3D painter, although Bttn_Copier is not shown on this page.
                Set_BttnSys(Bttn_Contact, Color.WhiteSmoke)
                AddHandler Bttn_Contact.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                Lbl_TitrNoUt.Location = New Point(marge, EcarBord)
                Lbl_Mail.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_TitrNoUt.Location.Y + Lbl_TitrNoUt.Size.Height + 25)
                PanelEnreg.Location = New Point(marge, Lbl_Mail.Location.Y + Lbl_Mail.Size.Height + 20)
                ' The panel is as wide as the title label and 200 px tall. The Enr labels below
                ' are placed in panel coordinates.
                PanelEnreg.Size = New Size(Lbl_TitrNoUt.Size.Width, 200)
                PanelEnreg.BackColor = Color.Gainsboro
                PanelEnreg.ForeColor = Color.Black
                Lbl_Enr1.Location = New Point(10, 15)
                Lbl_Enr2.Location = New Point(Lbl_Enr1.Location.X, Lbl_Enr1.Location.Y + Lbl_Enr1.Size.Height + 25)
                ' The third text line gets a 55 px gap above it, against 25 px between the first
                ' two.
                Lbl_Enr3.Location = New Point(Lbl_Enr1.Location.X, Lbl_Enr2.Location.Y + Lbl_Enr2.Size.Height + 55)
                Bttn_Contact.Location = New Point(Lbl_Enr1.Location.X + Lbl_Enr1.Size.Width + 20, Lbl_Enr1.Location.Y - 2)
                Lbl_TitrNoLic.Location = New Point(Lbl_TitrNoUt.Location.X, PanelEnreg.Location.Y + PanelEnreg.Size.Height + 25)
                Lar = PanelEnreg.Location.X + PanelEnreg.Size.Width + 25
                Hau = Lbl_TitrNoLic.Location.Y + Lbl_TitrNoLic.Size.Height + 70
                ' Cancel's right edge lines up with the panel's right edge, and its bottom sits 45
                ' px above Hau.
                BttnCan.Location = New Point(PanelEnreg.Location.X + PanelEnreg.Size.Width - BttnCan.Size.Width, Hau - BttnCan.Size.Height - 45)

                Lbl_TitrNoUt.Visible = True
                Lbl_Mail.Visible = True
                BttnCan.Visible = True
                PanelEnreg.Visible = True
                Lbl_Enr1.Visible = True
                Lbl_Enr2.Visible = True
                Lbl_Enr3.Visible = True
                Lbl_Enr4.Visible = False
                Lbl_TitrNoLic.Visible = True
                Bttn_Contact.Visible = True

            Case 11 ' AMORCER_MORFPAR 12
                ' Both headers get their texts first, because their widths seed the measurements
                ' below.
                LblPlanning.Text = Form_AIN_MenuPlanning_txt
                LblCycle.Text = Form_AIN_MenuModèle_txt
                LblPlanning.Location = New Point(marge, EcarBord)
                ' LarMax_LblDgtAll starts at the header's width, so the name column is never
                ' narrower than its header.
                LarMax_LblDgtAll = LblPlanning.Size.Width
                ' The combo column starts at least as wide as its header plus the OK button plus
                ' 10 px.
                Lar_ComboDYll = LblCycle.Size.Width + BttnCorrespondOk.Size.Width + 10

                ' A hidden AutoSize label is used as a ruler. Its Size follows its text in the
                ' given font, so it measures each name. It is disposed once the names are measured.
                Dim LblDgtTst As New Label()
                ' The ruler label is added to Controls, so its Size follows its text in the chosen
                ' font.
                With LblDgtTst
                    .AutoSize = True
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Visible = False
                End With
                Controls.Add(LblDgtTst)

                ' Names in the first column are measured in 12 pt, and names in the combo column
                ' in 10 pt.
                LblDgtTst.Font = New Font("Book Antiqua", 12, FontStyle.Regular)

                For I As Integer = 0 To LiDAllMax - 1
                    ' Each row's name is the first and last name joined by two spaces. The row
                    ' index goes through KlsAll.IdDgt_Lin to get the position in Klsdgt.lstDgt.
                    LblDgtTst.Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(I)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsAll.IdDgt_Lin(I)).NomDgt
                    If LblDgtTst.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = LblDgtTst.Size.Width
                Next

                LblDgtTst.Font = New Font("Book Antiqua", 10, FontStyle.Regular)

                For I As Integer = 0 To LiDYllMax - 1
                    LblDgtTst.Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I)).PrenomDgt & "  " & Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I)).NomDgt
                    ' Each combo name is allowed 4 px of padding, and the column gets 4 px more
                    ' after the loop. For example, a widest name of 180 px gives 184, then 188.
                    If LblDgtTst.Size.Width + 4 > Lar_ComboDYll Then Lar_ComboDYll = LblDgtTst.Size.Width + 4
                Next
                Lar_ComboDYll += 4
                ' Disposing the ruler also takes it off the form's Controls.
                LblDgtTst.Dispose()

                ' The combo column header starts 20 px past the widest name.
                LblCycle.Location = New Point(marge + LarMax_LblDgtAll + 20, EcarBord)
                ' The OK button's right edge lines up with the right end of the combo column.
                BttnCorrespondOk.Location = New Point(LblCycle.Location.X + Lar_ComboDYll - BttnCorrespondOk.Size.Width, EcarBord - 3)

                BttnCorrespondOk.BackColor = Color.Gainsboro
                BttnCorrespondOk.ForeColor = Color.Black
                AddHandler BttnCorrespondOk.Paint, AddressOf Bttn_Paint3D
                LblPlanning.Visible = True
                LblCycle.Visible = True
                BttnCorrespondOk.Visible = True


                ' One correspondence row is built per entry of the first list.
                For I As Integer = 0 To LiDAllMax - 1
                    Creer_GroupCorr(I)
                Next

                Lar = BttnCorrespondOk.Location.X + 65
                ' With no rows, Hau falls back to the header's bottom. Otherwise it comes from the
                ' bottom of the last combo, so the page ends under the last row.
                If LiDAllMax > 0 Then
                    Hau = ComboDYll(LiDAllMax - 1).Location.Y + ComboDYll(LiDAllMax - 1).Size.Height + 45
                Else
                    Hau = LblPlanning.Location.Y + LblPlanning.Size.Height + 45
                End If

            Case 12 ' MODIFIER_MODELE
                ' Page 12 colours the warning panel first.
                Colorer_PanelWarning()
                With Chart1
                    ' The chart background takes the form's colour. Its ForeColor is set to the
                    ' same colour. The axis labels take the form's ForeColor so they stay
                    ' readable.
                    .BackColor = Me.BackColor
                    .ForeColor = Me.BackColor
                    .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                    .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                End With
                PanelWarning.Location = New Point(10, 10)
                ' The three info labels are placed inside PanelWarning: the second follows the
                ' first on one line, and the third goes under it.
                LblInfoMod1.Location = New Point(4, 6)
                LblInfoMod2.Location = New Point(LblInfoMod1.Location.X + LblInfoMod1.Size.Width, LblInfoMod1.Location.Y)
                LblInfoMod3.Location = New Point(LblInfoMod1.Location.X, LblInfoMod1.Location.Y + LblInfoMod1.Size.Height)

                LblModel.Location = New Point(marge, PanelWarning.Location.Y + PanelWarning.Size.Height + 25)
                ' LblAucunMod takes the panel's own corner. It is not made visible here.
                LblAucunMod.Location = New Point(PanelWarning.Location.X, PanelWarning.Location.Y)
                ComboModel.Location = New Point(LblModel.Location.X + LblModel.Size.Width + 20, LblModel.Location.Y - 4)
                BttnModelOk.Location = New Point(ComboModel.Location.X + ComboModel.Size.Width + 20, LblModel.Location.Y - 2)
                BttnCan.Location = New Point(BttnModelOk.Location.X + BttnModelOk.Size.Width + 10, BttnModelOk.Location.Y)

                ' The preview row has a label, then the previous and next buttons in the combo's
                ' column, then the name label.
                LblAperçuMod.Location = New Point(marge, LblModel.Location.Y + LblModel.Size.Height + 20)
                BttnGntPréc.Location = New Point(ComboModel.Location.X, LblAperçuMod.Location.Y - 2)
                BttnGntSuiv.Location = New Point(BttnGntPréc.Location.X + BttnGntPréc.Size.Width + 5, LblAperçuMod.Location.Y - 2)

                LblNomGnt.Location = New Point(BttnGntSuiv.Location.X + BttnGntSuiv.Size.Width + 15, LblAperçuMod.Location.Y)

                Chart1.Location = New Point(marge, BttnGntPréc.Location.Y + BttnGntPréc.Size.Height + 10)
                ' The chart spans from the margin to Cancel's right edge and is 200 px tall.
                Chart1.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - marge, 200)

                ' The panel starts at X 10, so a width of Cancel's right edge minus 10 ends
                ' exactly at Cancel's right edge.
                PanelWarning.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - 10, 60)
                ' The third info label is adjusted only once the panel has its final width.
                Ajust_LblInfoMod3()

                BttnCan.Visible = True
                ' Lar is Cancel's right edge plus 15. Hau is not assigned on this page.
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 15
                PanelWarning.Visible = True
                LblInfoMod1.Visible = True
                LblInfoMod2.Visible = True
                LblInfoMod3.Visible = True
                LblModel.Visible = True
                ComboModel.Visible = True
                BttnModelOk.Visible = True
                LblAperçuMod.Visible = True
                BttnGntPréc.Visible = True
                BttnGntSuiv.Visible = True
                LblNomGnt.Visible = True
                Chart1.Visible = True
                Set_BttnSys(BttnModelOk, Color.Gainsboro)
                AddHandler BttnModelOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnCan.Paint, AddressOf Bttn_Paint3D

                ' The model preview is drawn last, once the chart and the navigation buttons are
                ' placed and visible.
                Apercevoir_Modèle(True)

            Case 13 ' BILAN DE FIN DE CYCLE

            Case 14 ' L'ONGLET BILAN
                ' Page 14 takes the form title from one of two menu item texts of Form_AIN.
                ' OBase.Synthèse_surZon picks which one.
                If OBase.Synthèse_surZon Then
                    Text = "  " & Form_AIN.TSMI_SynthèZon.Text & "."
                Else
                    Text = "  " & Form_AIN.TSMI_SynthèCyc.Text & "."
                End If
                BttnCan.Location = New Point(marge + MargeRad, EcarBord)

                ' The name widths, titles and summary groups are built in this order, then filled
                ' and coloured. Each step works on the results of the steps before it.
                Calcul_MaxLar_LblDgtAll()
                BttnCan.Visible = True
                TitrCptTot.Visible = True
                Creer_TitRepart()
                Creer_GroupRepart()
                Dim_GroupRepart()
                Rafraichir_GroupRepart()
                Rafraichir_GroupMaxJour()
                Rafraichir_GroupConsec()
                Colorer_AllLinRepart()
                Colorer_RadDgtAll()

                ' The pie chart is built only when the Division menu item is checked and
                ' Klsvac.RangDerAct is not -1.
                If Form_AIN.TSMI_Division.Checked Then

                    If Klsvac.RangDerAct > -1 Then
                        With Chart2
                            .BackColor = Color.Transparent
                            ' The chart's ForeColor matches the form background. The axis labels
                            ' take the form's ForeColor.
                            .ForeColor = Me.BackColor
                            .ChartAreas(0).BackColor = Color.Transparent
                            .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                            .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                            .Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
                            .ChartAreas(0).Area3DStyle.Enable3D = True
                            .ChartAreas(0).Area3DStyle.Inclination = 50
                            ' Hau is raised to at least 250, so the square pie is at least 220 px
                            ' a side. For example, Hau 180 becomes 250 and gives a 220 x 220 chart
                            ' placed at the current Lar.
                            If Hau < 250 Then Hau = 250
                            .Location = New Point(Lar, BttnCan.Location.Y - 15)
                            .Size = New Size(Hau - 30, Hau - 30)
                        End With

                        ' LinBilanCours is reset to 0 before the charts are drawn, so the pie
                        ' opens on its first line.
                        LinBilanCours = 0 : Rafraichir_BilanCharts()

                        ' Lar moves to 10 px past the chart. Hau grows only if the chart plus 20
                        ' px is taller than it.
                        Lar = Chart2.Location.X + Chart2.Size.Width + 10
                        If Chart2.Size.Height + 20 > Hau Then Hau = Chart2.Size.Height + 20

                        With TitrBilCharts
                            .AutoSize = True
                            ' AutoSize comes first, so .Size already fits the text when the title
                            ' is centred over the chart: the chart's centre minus half the title
                            ' width. For example, a chart at 400 that is 220 px wide and a 100 px
                            ' title give 460.
                            .Location = New Point(Chart2.Location.X + Chart2.Size.Width \ 2 - .Size.Width \ 2, BttnCan.Location.Y)
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Font = New Font("Constantia", 12, FontStyle.Regular)
                            .Visible = True
                        End With

                        With Lbl_DivDgt
                            .AutoSize = False
                            .AutoEllipsis = True
                            ' The label is 20 px narrower than the chart, centred under it, and 60
                            ' px above Hau. AutoEllipsis cuts long texts with an ellipsis.
                            .Size = New Size(Chart2.Size.Width - 20, LblLLC_Hau)
                            .Location = New Point(Chart2.Location.X + Chart2.Size.Width \ 2 - .Size.Width \ 2, Hau - 60)
                            .TextAlign = ContentAlignment.MiddleCenter
                            .Font = New Font("Constantia", 10, FontStyle.Italic)

                        End With
                    End If

                End If

                If Form_AIN.TSMI_Partage.Checked Then
                    TitrParTask.Visible = True

                    ' When any other summary section is on, the share charts go below them at Hau
                    ' - 20 and are 230 px tall. Alone, they go beside Cancel and are 200 px tall.
                    If Form_AIN.TSMI_Répartion.Checked Or Form_AIN.TSMI_MaxAtteint.Checked Or Form_AIN.TSMI_Consec.Checked Or Form_AIN.TSMI_Division.Checked Then
                        TitrParTask.Location = New Point(marge + 20, Hau - 20)
                        Hau_ChartTask = 230
                    Else
                        TitrParTask.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 50, BttnCan.Location.Y)
                        Hau_ChartTask = 200
                    End If

                    ' The task charts are created, coloured and given their legend in this order.
                    Créer_AllChartTask()
                    Colorer_AllChartTask()
                    Creer_LegPartage()

                End If

            Case 15 ' CHOIX_JOUR_PROLONGEMENT
                ' ProlongPlanif is filled for the first 99 entries only (indexes 0 to 98). Each
                ' flag comes from the current mode's Dgt_EstPlanifié for that entry.
                For I As Integer = 0 To KlsDgt.lstDgt.Count - 1
                    If I < 99 Then
                        If OBase.ModAll Then
                            KlsAll.ProlongPlanif(I) = KlsAll.Dgt_EstPlanifié(KlsDgt.lstDgt(I))
                        Else
                            KlsYll.ProlongPlanif(I) = KlsYll.Dgt_EstPlanifié(KlsDgt.lstDgt(I))
                        End If
                    End If
                Next

                LblPlanning.Location = New Point(marge, EcarBord)
                ' The header gets its font before Affiche_NbrSelect and before its width is
                ' measured.
                LblPlanning.Font = New Font("Malgun Gothic", 12, FontStyle.Regular)
                Affiche_NbrSelect()

                ' The name column starts as wide as the header, then grows to fit the widest name.
                LarMax_LblDgtAll = LblPlanning.Size.Width

                Dim LblDgtTst As New Label()

                With LblDgtTst
                    .AutoSize = True
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Font = New Font("Constantia", 12, FontStyle.Regular)
                    .Visible = False
                End With

                Controls.Add(LblDgtTst)

                ' All entries are measured, including any past index 98, although only the first
                ' 99 get rows below.
                For I As Integer = 0 To KlsDgt.lstDgt.Count - 1
                    LblDgtTst.Text = KlsDgt.lstDgt(I).PrenomDgt & "  " & KlsDgt.lstDgt(I).NomDgt
                    If LblDgtTst.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = LblDgtTst.Size.Width
                Next
                LblDgtTst.Dispose()

                ' The OK button sits 20 px past the widest name.
                BttnProlongOk.Location = New Point(marge + LarMax_LblDgtAll + 20, EcarBord)
                ' Cancel's right edge is at OK.X + Lar_BttnAll.
                BttnCan.Location = New Point(BttnProlongOk.Location.X + Lar_BttnAll - BttnCan.Size.Width, EcarBord)
                Set_BttnSys(BttnProlongOk, Color.Gainsboro)
                AddHandler BttnProlongOk.Paint, AddressOf Bttn_Paint3D
                BttnProlongOk.Visible = True
                BttnCan.Visible = True
                LblPlanning.Visible = True

                ' Rows are created and their state displayed for at most 99 entries, the same cap
                ' used for ProlongPlanif.
                For I As Integer = 0 To KlsDgt.lstDgt.Count - 1
                    If I < 99 Then
                        Creer_GroupProlong(I)
                        Affiche_EtatPlanif(I)
                    End If
                Next

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20

                If KlsDgt.lstDgt.Count > 0 Then
                    ' Hau comes from the last row actually created. For example, 120 entries give
                    ' index Min(120, 99) - 1 = 98. With no entries, Hau falls back to the header's
                    ' bottom.
                    Hau = BttnAll_planif(Math.Min(KlsDgt.lstDgt.Count, 99) - 1).Location.Y + BttnAll_planif(Math.Min(KlsDgt.lstDgt.Count, 99) - 1).Size.Height + 42
                Else
                    Hau = LblPlanning.Location.Y + LblPlanning.Size.Height + 50
                End If

            Case 16 ' AFFICHAGE VIDE

            Case 17 ' CHANGEMENT_BASE_HORAIRE
                ' Page 17 is one row: label, hour spinner, separator label, minute spinner and
                ' Cancel.
                LblBaseHor.Location = New Point(marge, EcarBord + 2)
                UpDoHrBasObj.Location = New Point(LblBaseHor.Location.X + LblBaseHor.Size.Width + 10, EcarBord)
                LblHrObj.Location = New Point(UpDoHrBasObj.Location.X + UpDoHrBasObj.Size.Width + 5, EcarBord)
                UpDoMnBasObj.Location = New Point(LblHrObj.Location.X + LblHrObj.Size.Width + 5, EcarBord)
                BttnCan.Location = New Point(UpDoMnBasObj.Location.X + UpDoMnBasObj.Size.Width + 40, EcarBord)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 44
                ' MAJ_BaseHor receives the MnsDurLeg setting once the controls are placed.
                MAJ_BaseHor(My.Settings.MnsDurLeg)

                LblBaseHor.Visible = True
                UpDoHrBasObj.Visible = True
                LblHrObj.Visible = True
                UpDoMnBasObj.Visible = True
                BttnCan.Visible = True

            Case 18 ' AJOUTER_UTILISATEUR
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord + 2)
                ' Page 18 places the user combo, the add button and Cancel on one row, with the
                ' checkbox below.
                ComboUser.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 4, EcarBord)
                BttnAjoutUser.Location = New Point(ComboUser.Location.X + ComboUser.Size.Width + 20, ComboUser.Location.Y)
                BttnCan.Location = New Point(BttnAjoutUser.Location.X + BttnAjoutUser.Size.Width + 10, BttnAjoutUser.Location.Y)
                CheckUtil.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = CheckUtil.Location.Y + CheckUtil.Size.Height + 40

                ' The combo is filled before the checkbox is set. The checkbox is checked only
                ' when the first LstVak entry has NivBanOp equal to 1.
                Rafraichir_ComboUser()
                SaisieActive = False
                CheckUtil.Checked = Klsvac.LstVak(0).NivBanOp = 1
                SaisieActive = True

                Set_BttnSys(BttnAjoutUser, Color.Gainsboro)
                AddHandler BttnAjoutUser.Paint, AddressOf Bttn_Paint3D

                Lbl_Const01_12pt.Visible = True
                ComboUser.Visible = True
                BttnAjoutUser.Visible = True
                BttnCan.Visible = True
                CheckUtil.Visible = True

            Case 19 ' CHANGEMENT_REPERTOIRE_REPLAN
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                ' Page 19 places the folder text box after the label, then the change button and
                ' Cancel.
                TextReplan.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 4, EcarBord)
                BttnRepChange.Location = New Point(TextReplan.Location.X + TextReplan.Size.Width + 35, EcarBord - 2)
                BttnCan.Location = New Point(BttnRepChange.Location.X + BttnRepChange.Size.Width + 8, EcarBord - 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = TextReplan.Location.Y + TextReplan.Size.Height + 48

                ' The stored folder is shown only if it exists on disk. Otherwise the box is
                ' empty.
                If My.Computer.FileSystem.DirectoryExists(OBase.Rep_RePlanBackUp) Then
                    TextReplan.Text = OBase.Rep_RePlanBackUp
                Else
                    TextReplan.Text = ""
                End If

                BttnRepChange.BackColor = Color.Gainsboro
                BttnRepChange.ForeColor = Color.Black

                AddHandler BttnRepChange.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnRepChange.Visible = True
                Lbl_Const01_12pt.Visible = True
                TextReplan.Visible = True

            Case 20 ' TYPE_CONTROLES
                ' The control colours are refreshed before the three rows of buttons are laid out.
                Rafraichir_CoulContrôl()
                BttnControl_Regle.Location = New Point(marge, EcarBord)
                BttnControl_Attrib.Location = New Point(marge, BttnControl_Regle.Location.Y + BttnControl_Regle.Size.Height + 10)
                BttnControl_Compt.Location = New Point(marge, BttnControl_Attrib.Location.Y + BttnControl_Attrib.Size.Height + 10)
                ' The second column of buttons lines up 10 px right of the first, one per row.
                Bttn_Regle.Location = New Point(BttnControl_Regle.Location.X + BttnControl_Regle.Size.Width + 10, BttnControl_Regle.Location.Y)
                Bttn_Attrib.Location = New Point(Bttn_Regle.Location.X, BttnControl_Attrib.Location.Y)
                Bttn_Compt.Location = New Point(Bttn_Regle.Location.X, BttnControl_Compt.Location.Y)
                ' Cancel's bottom lines up with Bttn_Compt's bottom, 20 px to its right.
                BttnCan.Location = New Point(Bttn_Compt.Location.X + Bttn_Compt.Size.Width + 20, Bttn_Compt.Location.Y + Bttn_Compt.Size.Height - BttnCan.Size.Height)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 40
                AddHandler BttnControl_Compt.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnControl_Regle.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnControl_Attrib.Paint, AddressOf Bttn_Paint3D
                BttnControl_Compt.Visible = True
                BttnControl_Regle.Visible = True
                BttnControl_Attrib.Visible = True
                Bttn_Compt.Visible = True
                Bttn_Regle.Visible = True
                Bttn_Attrib.Visible = True
                BttnCan.Visible = True

            Case 21 ' SOLEIL_TERRE_LUNE
                ' Page 21 is a 100 px combo 10 px from the top, with its OK button directly under
                ' it.
                ComboGnt.Location = New Point(marge, 10)
                ComboGnt.Size = New Size(100, ComboGnt.Height)
                BttnPrestOk.Location = New Point(ComboGnt.Location.X, ComboGnt.Location.Y + ComboGnt.Size.Height + 10)
                Lar = ComboGnt.Location.X + ComboGnt.Size.Width + 20
                Hau = BttnPrestOk.Location.Y + BttnPrestOk.Size.Height + 35

                ' The combo is filled after placement. Its width is fixed, so the layout does not
                ' depend on its items.
                Rafraichir_ComboGnt()

                AddHandler BttnPrestOk.Paint, AddressOf Bttn_Paint3D
                ComboGnt.Visible = True
                BttnPrestOk.Visible = True

            Case 22 ' CHANGER_TAILLE_PAGES
                ' Page 22 starts at X 20, not at marge.
                Lbl_Const01_12pt.Location = New Point(20, EcarBord)
                UpDoTaillePage.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 10, Lbl_Const01_12pt.Location.Y - 3)
                BttnCan.Location = New Point(UpDoTaillePage.Location.X + UpDoTaillePage.Size.Width + 60, UpDoTaillePage.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 48

                SaisieActive = False
                ' The range 3..8 is set while the flag is off and before Value is assigned, since
                ' Value must fall inside it.
                UpDoTaillePage.Minimum = 3
                If OBase.ModAll Then
                    UpDoTaillePage.Maximum = 8
                Else
                    UpDoTaillePage.Maximum = 8
                End If
                UpDoTaillePage.Value = My.Settings.TaillePageMorf
                ' Taille_Page keeps the same number as the setting, alongside the spinner.
                Taille_Page = My.Settings.TaillePageMorf
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True
                UpDoTaillePage.Visible = True
                BttnCan.Visible = True

            Case 23 ' CHANGER_TRANS_PAGES
                UpDoTransPage.Location = New Point(20, EcarBord)
                Lbl_Const01_12pt.Location = New Point(UpDoTransPage.Location.X + UpDoTransPage.Size.Width + 10, UpDoTransPage.Location.Y + 2)
                BttnCan.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 60, UpDoTransPage.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 50

                SaisieActive = False
                ' Page 23 sets the range 1..4 first. The stored value is capped at 4 and saved, so
                ' 6 becomes 4.
                UpDoTransPage.Minimum = 1
                UpDoTransPage.Maximum = 4
                If My.Settings.TransPageMorf > UpDoTransPage.Maximum Then My.Settings.TransPageMorf = UpDoTransPage.Maximum
                UpDoTransPage.Value = My.Settings.TransPageMorf
                ' Trans_Page copies the value the spinner received.
                Trans_Page = My.Settings.TransPageMorf
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True
                UpDoTransPage.Visible = True
                BttnCan.Visible = True

            Case 24 ' CHANGEMENT GRANULOMETRIE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                ' Page 24 stacks five radios 10 px apart, right of the label, with Cancel 80 px
                ' past the last one.
                BttnRad_1.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 30, Lbl_Const01_12pt.Location.Y)
                BttnRad_2.Location = New Point(BttnRad_1.Location.X, BttnRad_1.Location.Y + BttnRad_1.Size.Height + 10)
                BttnRad_3.Location = New Point(BttnRad_2.Location.X, BttnRad_2.Location.Y + BttnRad_2.Size.Height + 10)
                BttnRad_4.Location = New Point(BttnRad_3.Location.X, BttnRad_3.Location.Y + BttnRad_3.Size.Height + 10)
                BttnRad_5.Location = New Point(BttnRad_4.Location.X, BttnRad_4.Location.Y + BttnRad_4.Size.Height + 10)

                BttnCan.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 80, BttnRad_5.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 25
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 45

                SaisieActive = False

                ' Only these five stored values select a radio, in order from first to fifth. Any
                ' other value changes no radio here.
                Select Case My.Settings.MicroArchives
                    Case 35
                        BttnRad_1.Checked = True
                    Case 42
                        BttnRad_2.Checked = True
                    Case 63
                        BttnRad_3.Checked = True
                    Case 119
                        BttnRad_4.Checked = True
                    Case 385
                        BttnRad_5.Checked = True
                End Select

                SaisieActive = True

                Lbl_Const01_12pt.Visible = True
                BttnRad_1.Visible = True
                BttnRad_2.Visible = True
                BttnRad_3.Visible = True
                BttnRad_4.Visible = True
                BttnRad_5.Visible = True
                BttnCan.Visible = True

            Case 25 ' AFFICHAGE_MAX_MIN_SURP
                ' Page 25 puts Cancel at the top-left. The name column width is then widened to
                ' fit the two row titles.
                BttnCan.Location = New Point(marge, EcarBord)
                Calcul_MaxLar_LblDgtAll()

                If TitrSurpluDefit.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = TitrSurpluDefit.Size.Width
                If TitrHeurEffect.Size.Width > LarMax_LblDgtAll Then LarMax_LblDgtAll = TitrHeurEffect.Size.Width

                BttnCan.Visible = True
                LblComboWeekOtt.Visible = True
                TitrMaxTol.Visible = True
                TitrMinReq.Visible = True
                TitrTotaux.Visible = True
                LblMaxTot.Visible = True
                LblMinTot.Visible = True
                TitrHeurEffect.Visible = True
                Lbl_MinPourDay.Visible = True
                Lbl_MaxPourDay.Visible = True
                TitrSurpluDefit.Visible = True
                LblSurPlus.Visible = True
                LblDeficit.Visible = True

                ' The group is built before Lar and Hau are read, because they come from
                ' LblDeficit and TitrMinReq.
                Creer_GroupMaxMin()
                Hau = LblDeficit.Location.Y + LblDeficit.Size.Height + Marge_Fond
                Lar = TitrMinReq.Location.X + TitrMinReq.Size.Width + 20

                ' The group is filled for the current selection of the matching MorfDgt combo,
                ' plus 1.
                If OBase.ModAll Then
                    Rafraichir_GroupMaxMin(MorfDgt.IdComboBlq + 1)
                Else
                    Rafraichir_GroupMaxMin(MorfDgt.IdComboByk + 1)
                End If

            Case 26 ' DIMENSIONS_HORAIRES
                ' Page 26 sizes its controls through Dimension_AmplitudHoraire. Lar and Hau are
                ' not set in this case.
                Dimension_AmplitudHoraire()

                SaisieActive = False

                ' The hour spinners take the first and last time slot values. The minute spinners
                ' take Klsgnt's start minutes.
                UpDoHrDebAM.Value = My_Settings_PremCren
                UpDoMnDebAM.Value = Klsgnt.MnsDebAM
                ' Each end-minute label shows the start-minute value of its half-day, behind a
                ' colon.
                LblMnFinAM.Text = ": " & Klsgnt.MnsDebAM.ToString
                UpDoMnDebPM.Value = Klsgnt.MnsDebPM
                UpDoHrFinPM.Value = My_Settings_DernCren
                LblMnFinPM.Text = ": " & Klsgnt.MnsDebPM.ToString

                SaisieActive = True

            Case 27 ' CHANGEMENT MODE SPECIAL
                ' Page 27 lays out three label rows (number, mail, licence), each 25 px under the
                ' previous one.
                AddHandler Bttn_Contact.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                Lbl_TitrNoUt.Location = New Point(marge, EcarBord)
                Lbl_NoUt.Location = New Point(Lbl_TitrNoUt.Location.X + Lbl_TitrNoUt.Size.Width + 15, Lbl_TitrNoUt.Location.Y)

                TextBox_NoUt.Location = New Point(Lbl_NoUt.Location.X, Lbl_NoUt.Location.Y - 2)

                Lbl_Mail.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_TitrNoUt.Location.Y + Lbl_TitrNoUt.Size.Height + 25)
                TextBox_Mail.Location = New Point(Lbl_Mail.Location.X + Lbl_Mail.Size.Width + 5, Lbl_Mail.Location.Y - 4)

                Lbl_TitrNoLic.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_Mail.Location.Y + Lbl_Mail.Size.Height + 25)
                TextBox_NoLic.Location = New Point(Lbl_TitrNoLic.Location.X + Lbl_TitrNoLic.Size.Width + 5, Lbl_TitrNoLic.Location.Y - 4)

                ' The copy button is right-aligned with the mail box on the first row. The crown
                ' panel is right-aligned at Y 10.
                Bttn_Copier.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - Bttn_Copier.Size.Width, Lbl_NoUt.Location.Y - 6)
                PanelCouronne.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - PanelCouronne.Size.Width, 10)

                ' Cancel is right-aligned with the mail box on the licence row.
                BttnCan.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - BttnCan.Size.Width, Lbl_TitrNoLic.Location.Y - 2)

                ' The panel spans from the margin to Cancel's right edge, 20 px under it, and is
                ' 140 px tall.
                PanelEnreg.Location = New Point(marge, BttnCan.Location.Y + BttnCan.Size.Height + 20)
                PanelEnreg.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - marge, 140)

                PanelEnreg.BackColor = Color.Gainsboro
                PanelEnreg.ForeColor = Color.Black

                ' The contact button goes after Lbl_Enr3 at that label's current position, which
                ' this page does not set.
                Bttn_Contact.Location = New Point(Lbl_Enr3.Location.X + Lbl_Enr3.Size.Width + 8, Lbl_Enr3.Location.Y - 4)
                SaisieActive = False

                ' The number, mail and licence code are copied from settings while the flag is
                ' off.
                Lbl_NoUt.Text = My.Settings.IDEnreg.ToString
                TextBox_Mail.Text = My.Settings.E_Mail
                TextBox_NoLic.Text = My.Settings.CODELic.ToString

                SaisieActive = True

                ' The first = is the assignment. ModeZozo is True when the session name equals
                ' BarbaSess and the trimmed CodAdmin of the first LstVak entry equals BarbaCode.
                ModeZozo = NomSessEnCours = BarbaSess And Klsvac.LstVak(0).CodAdmin.Trim(" "c) = BarbaCode

                ' In that mode the licence code goes to Voir_CODELic. Otherwise the stored code
                ' goes to Test_CODELic as text.
                If ModeZozo Then
                    Voir_CODELic()
                Else
                    Test_CODELic(My.Settings.CODELic.ToString)
                End If

                Lbl_TitrNoUt.Visible = True
                TextBox_NoUt.Visible = ModeZozo
                Lbl_NoUt.Visible = Not ModeZozo

                Lbl_TitrNoLic.Visible = True
                TextBox_Mail.Visible = True
                Lbl_Mail.Visible = True
                TextBox_NoLic.Visible = True
                BttnCan.Visible = True

            Case 28 ' ZOOM_MODAGENDA
                ' largelmr collects the widest label, and the trackbar column is placed after it.
                Dim largelmr As Integer = 0

                ' The labels and trackbars are disposed and created again on every call. Row MaxModZoom is
                ' bold. The texts below cover indexes 0..7.
                For I As Integer = 0 To MaxModZoom
                    ' The labels, trackbars and value labels are disposed and made again on each
                    ' call, so opening the page again does not pile up controls.
                    If LblZoomMod(I) IsNot Nothing Then LblZoomMod(I).Dispose()
                    LblZoomMod(I) = New Label()
                    With LblZoomMod(I)
                        .AutoSize = True
                        If I = MaxModZoom Then
                            .Font = New Font("Palatino Linotype", 11, FontStyle.Bold)
                        Else
                            .Font = New Font("Palatino Linotype", 10, FontStyle.Regular)
                        End If
                        .Location = New Point(marge, EcarBord + I * 40)
                        .Visible = True
                        If .Size.Width > largelmr Then largelmr = .Size.Width
                    End With
                    Controls.Add(LblZoomMod(I))
                Next

                LblZoomMod(0).Text = "  " & FormCOP_MainTit_Txt & "  : "
                LblZoomMod(1).Text = "  " & FormANT_MainTit_Txt & "  : "
                LblZoomMod(2).Text = "  " & FormGNT_MainTit_Txt & "  : "
                LblZoomMod(3).Text = "  " & FormDGT_MainTit_Txt & "  : "
                LblZoomMod(4).Text = FormLLa_MainTit_Txt & "  : "
                LblZoomMod(5).Text = "  " & FormVAC_MainTit_Txt & "  : "
                LblZoomMod(6).Text = "  " & FormAIN_DistribEtc_Txt & "  :   "
                LblZoomMod(7).Text = "  " & COMForm_ToutSelect_Txt & "  : "

                ' The widths are measured again now that the texts are set, so the column fits the
                ' longest title.
                For I As Integer = 0 To MaxModZoom
                    If LblZoomMod(I).Size.Width > largelmr Then largelmr = LblZoomMod(I).Size.Width
                Next

                For I As Integer = 0 To MaxModZoom
                    If TrackBarZoomMod(I) IsNot Nothing Then TrackBarZoomMod(I).Dispose()
                    TrackBarZoomMod(I) = New TrackBar()
                    With TrackBarZoomMod(I)
                        ' Each trackbar starts at 2 * marge plus the widest label, spans 70 to 120
                        ' percent, and has a tick every 5.
                        .Location = New Point(2 * marge + largelmr, EcarBord + I * 40)
                        .Size = New Size(224, 45)
                        .Minimum = 70
                        .Maximum = 120
                        .TickFrequency = 5
                        ' The name "Combo_" plus the row index is also kept in
                        ' TrackBarZoomMod_Name, so the row can be found by name.
                        .Name = "Combo_" & I
                        TrackBarZoomMod_Name(I) = .Name
                        .Visible = True
                    End With
                    Controls.Add(TrackBarZoomMod(I))
                    ' Every trackbar gets the shared ValueChanged handler once it has been added
                    ' to the form.
                    AddHandler TrackBarZoomMod(I).ValueChanged, AddressOf TrackBarZoomMod_change
                Next

                SaisieActive = False

                ' The coefficients become percentages. For example, 0.85 gives 85. The implicit
                ' conversion to Integer rounds, halves going to the even number, so 85.5 gives 86.
                ' Rows 0 to 6 get values, and later rows up to MaxModZoom keep the default.
                TrackBarZoomMod(0).Value = OBase.CoeffParamAff * 100
                TrackBarZoomMod(1).Value = OBase.CoeffTeamAff * 100
                TrackBarZoomMod(2).Value = OBase.CoeffMissAff * 100
                TrackBarZoomMod(3).Value = OBase.CoeffPersAff * 100
                TrackBarZoomMod(4).Value = OBase.CoeffCellAff * 100
                TrackBarZoomMod(5).Value = OBase.CoeffTaskAff * 100
                TrackBarZoomMod(6).Value = OBase.CoeffDistAff * 100

                For I As Integer = 0 To MaxModZoom
                    If LblValZoomMod(I) IsNot Nothing Then LblValZoomMod(I).Dispose()
                    LblValZoomMod(I) = New Label()
                    With LblValZoomMod(I)
                        .Location = New Point(TrackBarZoomMod(I).Location.X + TrackBarZoomMod(I).Size.Width + 20, EcarBord + I * 40)
                        .Size = New Size(90, 40)
                        .Font = New Font("Palatino Linotype", 10, FontStyle.Regular)
                        .BackColor = Color.Transparent
                        .Visible = True
                    End With
                    Controls.Add(LblValZoomMod(I))
                    ' Every value label except the last row's shows its trackbar's value with a
                    ' percent sign.
                    If I < MaxModZoom Then LblValZoomMod(I).Text = TrackBarZoomMod(I).Value.ToString & "  %"
                Next

                ' TestAllTrackBar runs once all values and labels exist.
                TestAllTrackBar()

                ' The OK button goes under the last value label, aligned with the trackbar column.
                ' Cancel follows 20 px to its right.
                BttnZoomModOk.Location = New Point(TrackBarZoomMod(0).Location.X, LblValZoomMod(MaxModZoom).Location.Y + LblValZoomMod(MaxModZoom).Size.Height + 35)
                BttnZoomModOk.BackColor = Color.Gainsboro
                BttnZoomModOk.ForeColor = Color.Black
                BttnCan.Location = New Point(BttnZoomModOk.Location.X + BttnZoomModOk.Size.Width + 20, BttnZoomModOk.Location.Y)
                ' Lar is the right edge of the last value label minus 20. Hau is Cancel's top plus
                ' 80.
                Lar = LblValZoomMod(MaxModZoom).Location.X + LblValZoomMod(MaxModZoom).Size.Width - 20
                Hau = BttnCan.Location.Y + 80
                Set_BttnSys(BttnZoomModOk, Color.Gainsboro)
                AddHandler BttnZoomModOk.Paint, AddressOf Bttn_Paint3D

                BttnCan.Visible = True
                BttnZoomModOk.Visible = True

            Case 29 ' AMPLITUD ET TOUVA
                ' Page 29 has three rows, each a label, a colon label, a spinner, then the unit
                ' label on the first row.
                LblMaxAmplit.Location = New Point(marge, EcarBord)
                Lbl2pAmplit.Location = New Point(LblMaxAmplit.Location.X + LblMaxAmplit.Size.Width + 1, LblMaxAmplit.Location.Y)
                UpDoMaxAmplit.Location = New Point(Lbl2pAmplit.Location.X + Lbl2pAmplit.Size.Width + 2, LblMaxAmplit.Location.Y)
                ' All three spinners span 0 to EcarKren. The ranges are set before any Value is
                ' assigned.
                UpDoMaxAmplit.Minimum = 0
                UpDoMaxAmplit.Maximum = EcarKren
                LblMns.Location = New Point(UpDoMaxAmplit.Location.X + UpDoMaxAmplit.Size.Width + 2, LblMaxAmplit.Location.Y + 2)
                LblMaxDeTouVa.Location = New Point(marge, LblMaxAmplit.Location.Y + LblMaxAmplit.Size.Height + 20)
                Lbl2pDeTouVa.Location = New Point(LblMaxDeTouVa.Location.X + LblMaxDeTouVa.Size.Width + 1, LblMaxDeTouVa.Location.Y)
                UpDoMaxDeTouVa.Location = New Point(Lbl2pDeTouVa.Location.X + Lbl2pDeTouVa.Size.Width + 2, LblMaxDeTouVa.Location.Y)
                UpDoMaxDeTouVa.Minimum = 0
                UpDoMaxDeTouVa.Maximum = EcarKren
                LblMaxCreCons.Location = New Point(marge, LblMaxDeTouVa.Location.Y + LblMaxDeTouVa.Size.Height + 20)
                Lbl2pCreCons.Location = New Point(LblMaxCreCons.Location.X + LblMaxCreCons.Size.Width + 1, LblMaxCreCons.Location.Y)
                UpDoMaxCreCons.Location = New Point(Lbl2pCreCons.Location.X + Lbl2pCreCons.Size.Width + 2, LblMaxCreCons.Location.Y)
                UpDoMaxCreCons.Minimum = 0
                UpDoMaxCreCons.Maximum = EcarKren
                BttnCan.Location = New Point(UpDoMaxCreCons.Location.X + UpDoMaxCreCons.Size.Width + 40, UpDoMaxCreCons.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 45

                SaisieActive = False

                ' Each setting is capped at EcarKren and saved before it is assigned. Any
                ' exception, such as a value below 0 being rejected by the spinner, shows the
                ' warning and skips the assignments that come after it in the block.
                Try
                    If My.Settings.MhxDeTouVa > UpDoMaxDeTouVa.Maximum Then My.Settings.MhxDeTouVa = UpDoMaxDeTouVa.Maximum
                    UpDoMaxDeTouVa.Value = My.Settings.MhxDeTouVa

                    If My.Settings.MhxVaConsec > UpDoMaxCreCons.Maximum Then My.Settings.MhxVaConsec = UpDoMaxCreCons.Maximum
                    UpDoMaxCreCons.Value = My.Settings.MhxVaConsec

                    If My.Settings.MhxAmplit > UpDoMaxAmplit.Maximum Then My.Settings.MhxAmplit = UpDoMaxAmplit.Maximum
                    UpDoMaxAmplit.Value = My.Settings.MhxAmplit

                Catch ex As Exception
                    MessageBox.Show("Dépassement de limite.", "Anomalie du paramétrage.",
                                                      MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End Try

                SaisieActive = True

                ' The default colouring is applied after the values are loaded.
                Colorer_ParamParDéf()

                BttnCan.Visible = True
                LblMaxDeTouVa.Visible = True
                UpDoMaxDeTouVa.Visible = True
                LblMaxCreCons.Visible = True
                UpDoMaxCreCons.Visible = True
                LblMaxAmplit.Visible = True
                UpDoMaxAmplit.Visible = True
                Lbl2pDeTouVa.Visible = True
                Lbl2pCreCons.Visible = True
                Lbl2pAmplit.Visible = True
                LblMns.Visible = True

            Case 30 ' TROLLEY
                ' Page 30 lets its two helpers place the controls. Lar and Hau are then read from
                ' Bttn_Defaut and LblBridage.
                Rafraichir_TrackBarRessources()
                Dimmension_GroupMemoMin()
                Lar = Bttn_Defaut.Location.X + Bttn_Defaut.Size.Width + 40
                Hau = LblBridage.Location.Y + LblBridage.Size.Height + 45
                Bttn_Defaut.BackColor = Color.Gainsboro
                Bttn_Defaut.ForeColor = Color.Black
                AddHandler Bttn_Defaut.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                Lbl_Const01_12pt.Visible = True
                TrackBarRessources.Visible = True
                Lbl_Times01_12pt.Visible = True
                Lbl_Const02_12pt.Visible = True
                LblBridage.Visible = True
                Bttn_Defaut.Visible = True

            Case 31 ' INSCRITPTION RESSOURCE
                ' Page 31 uses the same three-row layout as page 27. Its fields start from
                ' IDReset, and the mail and licence boxes are empty.
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Contact.Paint, AddressOf Bttn_Paint3D
                Lbl_TitrNoUt.Location = New Point(marge, EcarBord)
                Lbl_NoUt.Location = New Point(Lbl_TitrNoUt.Location.X + Lbl_TitrNoUt.Size.Width + 15, Lbl_TitrNoUt.Location.Y)

                TextBox_NoUt.Location = New Point(Lbl_NoUt.Location.X, Lbl_NoUt.Location.Y - 2)

                Lbl_Mail.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_TitrNoUt.Location.Y + Lbl_TitrNoUt.Size.Height + 25)
                TextBox_Mail.Location = New Point(Lbl_Mail.Location.X + Lbl_Mail.Size.Width + 5, Lbl_Mail.Location.Y - 4)

                Lbl_TitrNoLic.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_Mail.Location.Y + Lbl_Mail.Size.Height + 25)
                TextBox_NoLic.Location = New Point(Lbl_TitrNoLic.Location.X + Lbl_TitrNoLic.Size.Width + 5, Lbl_TitrNoLic.Location.Y - 4)

                Bttn_Copier.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - Bttn_Copier.Size.Width, Lbl_NoUt.Location.Y - 6)

                BttnCan.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - BttnCan.Size.Width, Lbl_TitrNoLic.Location.Y - 2)

                PanelEnreg.Location = New Point(marge, BttnCan.Location.Y + BttnCan.Size.Height + 20)
                PanelEnreg.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - marge, 140)

                PanelEnreg.BackColor = Color.Gainsboro
                PanelEnreg.ForeColor = Color.Black

                Bttn_Contact.Location = New Point(Lbl_Enr3.Location.X + Lbl_Enr3.Size.Width + 8, Lbl_Enr3.Location.Y - 4)
                ' Lbl_NoUt is filled before the flag goes off. The text box gets the same number
                ' while the flag is off.
                Lbl_NoUt.Text = My.Settings.IDReset.ToString
                SaisieActive = False

                TextBox_NoUt.Text = My.Settings.IDReset.ToString
                TextBox_Mail.Text = ""
                TextBox_NoLic.Text = ""

                SaisieActive = True

                ' ModeZozo uses the same test as page 27. Here, when it holds, only Voir_CODERes
                ' is called.
                ModeZozo = NomSessEnCours = BarbaSess And Klsvac.LstVak(0).CodAdmin.Trim(" "c) = BarbaCode

                If ModeZozo Then
                    Voir_CODERes()
                End If

                Lbl_TitrNoUt.Visible = True
                TextBox_NoUt.Visible = ModeZozo
                Lbl_NoUt.Visible = Not ModeZozo

                PanelEnreg.Visible = True

                Bttn_Copier.Visible = True

                Lbl_TitrNoLic.Visible = True
                TextBox_Mail.Visible = True
                Lbl_Mail.Visible = True
                TextBox_NoLic.Visible = True
                BttnCan.Visible = True

                With PanelEnreg
                    ' Lar and Hau come from the panel's right and bottom edges, plus 14 and 39.
                    Lar = .Location.X + .Size.Width + 14
                    Hau = .Location.Y + .Size.Height + 39
                End With

            Case 32 ' REPARTITION_COMBINEE
                ' marge is a field. This method never restores it, so 15 stays in force for later
                ' pages that read it without setting it. Page 33 sets 25.
                marge = 15
                AddHandler BttnDéfComb.Paint, AddressOf Bttn_Paint3D
                ' The trackbar is refreshed and the group sized before Lar and Hau are read from
                ' LblComb and LblRemComb.
                Actu_TrackBarComb()
                Dimmension_GroupComb()
                Lar = LblComb.Location.X + LblComb.Size.Width + 20
                Hau = LblRemComb.Location.Y + LblRemComb.Size.Height + 45
                BttnDéfComb.BackColor = Color.Gainsboro
                BttnDéfComb.ForeColor = Color.Black
                AddHandler BttnDéfComb.Paint, AddressOf Bttn_Paint3D
                LblMaxComb.Visible = True
                BttnDéfComb.Visible = True
                LblRemComb.Visible = True
                BttnCan.Visible = True
                TBarComb.Visible = True
                LblValComb.Visible = True
                LblComb.Visible = True

            Case 33 ' AFFICHAGE_EXCEL
                marge = 25
                ' largeur is the widest of the three row labels plus marge plus 20. It becomes the
                ' X of the trackbar column. For example, widths 140, 160 and 120 with marge 25
                ' give 205.
                Dim largeur As Integer = Lbl_Const01_12pt.Size.Width
                If Lbl_Const02_12pt.Size.Width > largeur Then largeur = Lbl_Const02_12pt.Size.Width
                If TitrTailleFont.Size.Width > largeur Then largeur = TitrTailleFont.Size.Width
                largeur += marge + 20
                ' The first row starts under the Cancel button, which sits at (marge, marge), plus
                ' 30 px.
                Lbl_Const01_12pt.Location = New Point(marge, marge + BttnCan.Size.Height + 30)
                TBarLarCellExcell.Location = New Point(largeur, Lbl_Const01_12pt.Location.Y)
                LblLarCellExcell.Location = New Point(largeur + TBarLarCellExcell.Size.Width + 15, Lbl_Const01_12pt.Location.Y)
                Lbl_Const02_12pt.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 25)
                TBarHauCellExcell.Location = New Point(largeur, Lbl_Const02_12pt.Location.Y)
                LblHauCellExcell.Location = New Point(LblLarCellExcell.Location.X, Lbl_Const02_12pt.Location.Y)

                TitrTailleFont.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const02_12pt.Location.Y + Lbl_Const02_12pt.Size.Height + 25)
                TBarTailleFont.Location = New Point(largeur, TitrTailleFont.Location.Y)
                LblTailleFont.Location = New Point(LblLarCellExcell.Location.X, TitrTailleFont.Location.Y)
                CheckLightExcel.Location = New Point(Lbl_Const01_12pt.Location.X, TitrTailleFont.Location.Y + TitrTailleFont.Size.Height + 25)

                BttnCan.Location = New Point(marge, marge)
                ' The default button's right edge lines up with the width value label's right
                ' edge, on Cancel's row.
                BttnDéfExcel.Location = New Point(LblLarCellExcell.Location.X + LblLarCellExcell.Size.Width - BttnDéfExcel.Size.Width, marge)

                Lar = LblLarCellExcell.Location.X + LblLarCellExcell.Size.Width + 40
                Hau = CheckLightExcel.Location.Y + CheckLightExcel.Size.Height + 60

                ' A stored cell height or width outside its trackbar's range is reset to that
                ' trackbar's Minimum before it is assigned.
                If My.Settings.HauCellExcel < TBarHauCellExcell.Minimum Or My.Settings.HauCellExcel > TBarHauCellExcell.Maximum Then My.Settings.HauCellExcel = TBarHauCellExcell.Minimum
                If My.Settings.LarCellExcel < TBarLarCellExcell.Minimum Or My.Settings.LarCellExcel > TBarLarCellExcell.Maximum Then My.Settings.LarCellExcel = TBarLarCellExcell.Minimum

                SaisieActive = False

                TBarHauCellExcell.Value = My.Settings.HauCellExcel
                TBarLarCellExcell.Value = My.Settings.LarCellExcel
                TBarTailleFont.Value = My.Settings.TFontExcel
                ' The light checkbox is the inverse of the FullExcel setting.
                CheckLightExcel.Checked = Not My.Settings.FullExcel

                SaisieActive = True

                ' The height and width labels show the offset from the trackbar's Minimum, not the
                ' raw value. For example, Minimum 10 and Value 25 show 15. The font label shows
                ' the raw value.
                LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString
                LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString()
                LblTailleFont.Text = TBarTailleFont.Value.ToString()

                Colorer_LblTailleFont()

                BttnDéfExcel.BackColor = Color.Gainsboro
                BttnDéfExcel.ForeColor = Color.Black

                AddHandler BttnDéfExcel.Paint, AddressOf Bttn_Paint3D

                BttnCan.Visible = True
                BttnDéfExcel.Visible = True
                Lbl_Const01_12pt.Visible = True
                Lbl_Const02_12pt.Visible = True
                TBarHauCellExcell.Visible = True
                TBarLarCellExcell.Visible = True
                LblHauCellExcell.Visible = True
                LblLarCellExcell.Visible = True
                TitrTailleFont.Visible = True
                TBarTailleFont.Visible = True
                LblTailleFont.Visible = True
                CheckLightExcel.Visible = True

            Case 34 ' Style3D du quadrillage

                ' Page 34 starts at Y 30 and stacks the five radios 30 px apart. Cancel sits on
                ' the first row, and the border checkbox is next to the fifth radio.
                Lbl_Const01_12pt.Location = New Point(marge, 30)
                BttnRad_1.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 30, Lbl_Const01_12pt.Location.Y)
                BttnRad_2.Location = New Point(BttnRad_1.Location.X, BttnRad_1.Location.Y + BttnRad_1.Size.Height + 30)
                BttnRad_3.Location = New Point(BttnRad_2.Location.X, BttnRad_2.Location.Y + BttnRad_2.Size.Height + 30)
                BttnRad_4.Location = New Point(BttnRad_3.Location.X, BttnRad_3.Location.Y + BttnRad_3.Size.Height + 30)
                BttnRad_5.Location = New Point(BttnRad_4.Location.X, BttnRad_4.Location.Y + BttnRad_4.Size.Height + 30)
                BttnCan.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 190, Lbl_Const01_12pt.Location.Y)
                CheckCoulBord.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 150, BttnRad_5.Location.Y + 4)
                ' One sample button is created for each element of ModBttnLLC.
                For I As Integer = 0 To ModBttnLLC.Count - 1
                    Creer_ModBttnLLC(I)
                Next

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 30
                Hau = BttnRad_5.Location.Y + BttnRad_5.Size.Height + 60

                SaisieActive = False

                ' The mode picks the stored style, A or Y. Styles 0 to 4 check radios 1 to 5, and
                ' any other value checks none.
                If OBase.ModAll Then
                    Select Case My_Settings_Style3DA
                        Case 0
                            BttnRad_1.Checked = True
                        Case 1
                            BttnRad_2.Checked = True
                        Case 2
                            BttnRad_3.Checked = True
                        Case 3
                            BttnRad_4.Checked = True
                        Case 4
                            BttnRad_5.Checked = True
                    End Select
                    ' The border checkbox is checked when the stored value is not zero. It is
                    ' shown only for style 4, the fifth radio.
                    CheckCoulBord.Checked = My_Settings_ClairBordA <> 0
                    CheckCoulBord.Visible = My_Settings_Style3DA = 4
                Else
                    Select Case My_Settings_Style3DY
                        Case 0
                            BttnRad_1.Checked = True
                        Case 1
                            BttnRad_2.Checked = True
                        Case 2
                            BttnRad_3.Checked = True
                        Case 3
                            BttnRad_4.Checked = True
                        Case 4
                            BttnRad_5.Checked = True
                    End Select
                    CheckCoulBord.Checked = My_Settings_ClairBordY <> 0
                    CheckCoulBord.Visible = My_Settings_Style3DY = 4

                End If

                SaisieActive = True

                Lbl_Const01_12pt.Visible = True
                BttnRad_2.Visible = True
                BttnRad_3.Visible = True
                BttnRad_4.Visible = True
                BttnRad_5.Visible = True
                BttnRad_1.Visible = True
                BttnCan.Visible = True

        End Select

        ' Dimensionner runs for every page, the empty ones included, once Lar and Hau hold the
        ' page's extent.
        Dimensionner()

        Focus()

        ' The flag ends True whatever page was built, including pages that never set it
        ' themselves.
        SaisieActive = True
    End Sub
End Class
