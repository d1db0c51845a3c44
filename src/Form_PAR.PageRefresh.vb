' Rafraichir rebuilds this parameter dialog for one page at a time. It first hides every top-level
' control and works out which page to show, where TOUS_PARAM means the page already open. It then
' recolours the form and reloads the language texts. A single Select Case branch positions, fills
' and shows only the controls of that page, chaining each control's position from controls already
' placed, and leaves the wanted size in the Lar and Hau fields. Me.Dimensionner runs last. The
' shared SaisieActive flag is held False while values are pushed into controls and is True again
' when the method ends.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes a page code from EnumForm_PAR. The branch for that code must leave the client width
    ''' and height in Lar and Hau before Dimensionner runs. WARNING_MOD_ERONE writes only Lar, and
    ''' SYNTHESES changes them only under some menu options, so on those pages the other value comes
    ''' from the helpers called or is left over from an earlier page.
    ''' </summary>
    Public Sub Rafraichir(choix As Integer)
        ' Cleared at once so that nothing done while the page is rebuilt runs with the flag
        ' raised. Each branch clears it again around its own value loading, and the last line of
        ' the method sets it back.
        SaisieActive = False
        ' Ctrl is an untyped loop variable, so .visible is resolved late-bound. Only controls held
        ' directly in Me.Controls are reached: a control inside a panel keeps its own Visible
        ' value and only disappears with its container. Each branch must therefore re-show exactly
        ' the controls its page needs, and any control it forgets stays hidden.
        For Each Ctrl In Me.Controls
            Ctrl.visible = False
        Next

        ' TOUS_PARAM is not a page of its own. It redraws the page recorded in ParEnCours, for
        ' example after a language or colour change, so ParEnCours must already hold a real page
        ' code when this is passed.
        If choix = EnumForm_PAR.TOUS_PARAM Then
            choix = ParEnCours
        End If

        ' Only page code 15 gets scrollbars. Because the test uses the literal 15 rather than an
        ' enum member, renumbering EnumForm_PAR would move scrolling to whichever page then
        ' carries that number.
        Me.AutoScroll = (choix = 15)

        ' Recorded before the colouring, language and tooltip calls, so anything those calls read
        ' from ParEnCours already names the new page.
        ParEnCours = choix
        Colorer_Me()

        IniLang()

        ' Tooltips are initialised only when the user setting is on. With the setting off,
        ' whatever tooltip state the form already had is left unchanged.
        If My.Settings.InfoBulles Then
            BullAide_init()
        End If

        Select Case choix           'MODIF LANGUE

            Case EnumForm_PAR.NOMB_HR_SEMNE
                ' One horizontal row: each control starts 10 to 20 pixels after the right edge of
                ' the one before it. A longer translated label therefore pushes every control to
                ' its right, and the window width follows.
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)

                RadioSam.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 16, EcarBord)
                RadioDim.Location = New Point(RadioSam.Location.X + RadioSam.Size.Width + 10, EcarBord)
                BttnCan.Location = New Point(RadioDim.Location.X + RadioDim.Size.Width + 20, EcarBord - 2)
                ' The window is sized from the last control in the row plus a 20 pixel right
                ' margin and a 40 pixel bottom margin.
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 40

                ' Only one radio is set. Because both radios share a container, checking one
                ' clears the other, so the pair always mirrors My_Settings_FullWE.
                If My_Settings_FullWE Then
                    RadioSam.Checked = True
                Else
                    RadioDim.Checked = True
                End If

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                RadioSam.Visible = True
                RadioDim.Visible = True
                BttnCan.Visible = True

            'REFERENCE_CYCLE. ne pas confondre avec ef_RefCycl (éphémère)
            Case EnumForm_PAR.REFERENCE_CYCLE

                ' Larg1 is the wider of the two captions. Both the date picker and the up-down
                ' below it start at this width, which keeps the two input columns aligned even
                ' when the translated captions differ in length.
                Dim Larg1 As Integer = Lbl_Const01_12pt.Size.Width 'MODIF LANGUE
                If Lbl_Const02_12pt.Size.Width > Larg1 Then Larg1 = Lbl_Const02_12pt.Size.Width 'MODIF LANGUE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                DTPickRefOtt.Location = New Point(Lbl_Const01_12pt.Location.X + Larg1 + 6, EcarBord)

                BlcEnCours.InitParJour(ClsAll.JrsPln(ClsBlp.ColAuj))  'Initialisation nécessaire si un Cycle vient d'être créé depuis le Form_PAR.
                Lbl_Const02_12pt.Location = New Point(Lbl_Const01_12pt.Location.X, EcarBord + 40)
                ' The day buttons and day labels placed just below belong to the group built here,
                ' so this call must come before the loop that reads BttnPrs and LblJrs.
                Creer_GroupOTT()

                UpDoCalend.Location = New Point(DTPickRefOtt.Location.X, Lbl_Const02_12pt.Location.Y - 2)
                LblOTT.Location = New Point(UpDoCalend.Location.X + UpDoCalend.Size.Width + 8, UpDoCalend.Location.Y)

                ' Seven columns, indices 0 to 6, each a button width plus 3 pixels apart. For
                ' example, with BttnAllLLc_Lar at 30 the buttons start at LblOTT.X-1, then +33,
                ' +66 and so on up to +198, and each day label sits directly under its button.
                For CptJr = 0 To 6
                    BttnPrs(CptJr).Location = New Point(LblOTT.Location.X + CptJr * (BttnAllLLc_Lar + 3) - 1, LblOTT.Location.Y + LblOTT.Size.Height + 2)
                    LblJrs(CptJr).Location = New Point(BttnPrs(CptJr).Location.X, LblOTT.Location.Y + LblOTT.Size.Height + 2 + BttnPrs_Hau + 2)
                Next
                ' Bttn_Defaut sits on the same line as the day labels, at the left margin.
                Bttn_Defaut.Location = New Point(marge + 4, LblOTT.Location.Y + LblOTT.Size.Height + 2 + BttnPrs_Hau + 2)

                ' The cancel button is right-aligned with the right edge of LblOTT on the top
                ' line, and the OK button goes 10 pixels to its left. Both therefore depend on
                ' LblOTT's width at this moment.
                BttnCan.Location = New Point(LblOTT.Location.X + LblOTT.Size.Width - BttnCan.Size.Width, EcarBord - 2)
                BttnRefOttOk.Location = New Point(BttnCan.Location.X - BttnRefOttOk.Size.Width - 10, BttnCan.Location.Y)

                ' The up-down value is loaded with the flag down, then the flag is raised again
                ' before Refresh_LblOTT and the rest of the setup run.
                SaisieActive = False
                UpDoCalend.Value = My.Settings.CalendAjust
                SaisieActive = True

                'Initialisation et coloration des As
                Refresh_LblOTT()
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                ' Height stacks LblOTT, the row of day buttons, the row of day labels and a 45
                ' pixel bottom margin.
                Hau = LblOTT.Location.Y + LblOTT.Size.Height + 2 + BttnPrs_Hau + 2 + LblJrs_Hau + 45

                DTPickRefOtt.Value = DatInitOtt

                BttnRefOttOk.BackColor = Color.Gainsboro
                BttnRefOttOk.ForeColor = Color.Black
                ' The handler is removed before it is added. AddHandler does not check for
                ' duplicates, so this pair keeps exactly one Paint subscription however many times
                ' this page is shown.
                RemoveHandler BttnRefOttOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnRefOttOk.Paint, AddressOf Bttn_Paint3D
                Bttn_Defaut.BackColor = Color.Gainsboro
                Bttn_Defaut.ForeColor = Color.Black
                RemoveHandler Bttn_Defaut.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Defaut.Paint, AddressOf Bttn_Paint3D

                BttnCan.Visible = True
                BttnRefOttOk.Visible = True
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                DTPickRefOtt.Visible = True
                ' The reference date is fixed when CycleMensuel is set, so the picker shows
                ' DatInitOtt but cannot be edited.
                DTPickRefOtt.Enabled = Not CycleMensuel
                Bttn_Defaut.Visible = True
                Lbl_Const02_12pt.Visible = True  'MODIF LANGUE
                UpDoCalend.Visible = True

            Case EnumForm_PAR.ZOOM_CELL
                ' The title is pushed right by the widths of the OK and cancel buttons plus 170
                ' pixels, so that it starts roughly above the trackbars placed further down.
                TitrZoomCell.Location = New Point(marge + BttnZoomCellOk.Size.Width + BttnCan.Size.Width + 170, EcarBord + 5)
                BttnZoomCellOk.Location = New Point(marge, TitrZoomCell.Location.Y + TitrZoomCell.Size.Height + EcarBord + 10)
                BttnZoomCellOk.BackColor = Color.Gainsboro
                BttnZoomCellOk.ForeColor = Color.Black
                BttnCan.Location = New Point(BttnZoomCellOk.Location.X + BttnZoomCellOk.Size.Width + 16, BttnZoomCellOk.Location.Y)
                TrackBarZoomCell.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 80, BttnCan.Location.Y - 6)
                ' Both trackbars run up to 100. The zoom trackbar value is computed from this
                ' Maximum a few lines below, so Maximum must be set first.
                TrackBarZoomCell.Maximum = 100
                TrackBarEtirCell.Location = New Point(TrackBarZoomCell.Location.X, TrackBarZoomCell.Location.Y + TrackBarZoomCell.Size.Height + 5)
                TrackBarEtirCell.Maximum = 100
                Lbl_Const01_12pt.Location = New Point(BttnZoomCellOk.Location.X, TrackBarEtirCell.Location.Y + 4) 'MODIF LANGUE
                IniText_BttnZoomCell()
                BttnLLcDeRefVis.Location = New Point(TrackBarZoomCell.Location.X + TrackBarZoomCell.Size.Width + 20, TrackBarZoomCell.Location.Y - 10)
                ' Height is the greater of the bottom of the sample button area, using
                ' HauMax_BttnZoomCell, and the bottom of the stretch trackbar, plus 35 pixels.
                Hau = BttnLLcDeRefVis.Location.Y + HauMax_BttnZoomCell()
                If TrackBarEtirCell.Location.Y + TrackBarEtirCell.Size.Height > Hau Then
                    Hau = TrackBarEtirCell.Location.Y + TrackBarEtirCell.Size.Height
                End If

                Hau = Hau + 35
                ' The extra 260 pixels leave room to the right of the zoom trackbar for the sample
                ' button BttnLLcDeRefVis.
                Lar = TrackBarZoomCell.Location.X + TrackBarZoomCell.Size.Width + 50 + 260
                SaisieActive = False
                ' The All and Yll modes each keep their own width and stretch settings. The stored
                ' width is first clamped into LarMinBttnDeRef to LarMaxBttnDeRef, and the clamped
                ' value is written back to the setting.
                If ModAll Then
                    If My.Settings.LarBttnFormAll > LarMaxBttnDeRef Then My.Settings.LarBttnFormAll = LarMaxBttnDeRef
                    If My.Settings.LarBttnFormAll < LarMinBttnDeRef Then My.Settings.LarBttnFormAll = LarMinBttnDeRef
                    Largeur_BttnDeRef = My.Settings.LarBttnFormAll
                    ' Maps the width onto the trackbar as (width - min) / 100 * Maximum, truncated
                    ' by Fix. Because Maximum is 100, this is simply width - min; for example a
                    ' minimum of 40 and a width of 75 give position 35.
                    TrackBarZoomCell.Value = CInt(Fix((My.Settings.LarBttnFormAll - LarMinBttnDeRef) / 100 * TrackBarZoomCell.Maximum))

                    ' The stretch setting is clamped to the trackbar range before Value is
                    ' assigned, so the assignment cannot fall outside the range.
                    If My.Settings.EtirCellA > TrackBarEtirCell.Maximum Then My.Settings.EtirCellA = TrackBarEtirCell.Maximum
                    If My.Settings.EtirCellA < TrackBarEtirCell.Minimum Then My.Settings.EtirCellA = TrackBarEtirCell.Minimum
                    TrackBarEtirCell.Value = My.Settings.EtirCellA
                Else
                    If My.Settings.LarBttnFormYll > LarMaxBttnDeRef Then My.Settings.LarBttnFormYll = LarMaxBttnDeRef
                    If My.Settings.LarBttnFormYll < LarMinBttnDeRef Then My.Settings.LarBttnFormYll = LarMinBttnDeRef
                    Largeur_BttnDeRef = My.Settings.LarBttnFormYll
                    TrackBarZoomCell.Value = CInt(Fix((My.Settings.LarBttnFormYll - LarMinBttnDeRef) / 100 * TrackBarZoomCell.Maximum))
                    If My.Settings.EtirCellY > TrackBarEtirCell.Maximum Then My.Settings.EtirCellY = TrackBarEtirCell.Maximum
                    If My.Settings.EtirCellY < TrackBarEtirCell.Minimum Then My.Settings.EtirCellY = TrackBarEtirCell.Minimum
                    TrackBarEtirCell.Value = My.Settings.EtirCellY
                End If

                ' The sample button's font size follows the same mode as the width, using separate
                ' constants for All and Yll.
                If ModAll Then
                    TailleFont_BttnDeRef = TailleFontAllBttnLLc
                Else
                    TailleFont_BttnDeRef = TailleFontYllBttnLLc
                End If
                ' Largeur_BttnIni keeps the width the page opened with, as a copy separate from
                ' Largeur_BttnDeRef.
                Largeur_BttnIni = Largeur_BttnDeRef

                BttnLLcDeRefVis.Font = New Font("century", TailleFont_BttnDeRef, FontStyle.Regular)
                Colorer_BttnLLcDeRefVis()

                ' The sample button takes the cell size of the current mode, 2 pixels wider than
                ' the stored cell width.
                If ModAll Then
                    BttnLLcDeRefVis.Size = New Size((BttnAllLLc_Lar + 2), BttnAllLLc_Hau)
                Else
                    BttnLLcDeRefVis.Size = New Size((BttnYllLLc_Lar + 2), BttnYllLLc_Hau)
                End If

                ' The flag is raised again only after every trackbar value and the sample button
                ' have been set up.
                SaisieActive = True
                Set_BttnSys(BttnZoomCellOk, Color.Gainsboro)
                AddHandler BttnZoomCellOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnLLcDeRef.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnLLcDeRefVis.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnZoomCellOk.Visible = True
                TitrZoomCell.Visible = True  'MODIF LANGUE
                TrackBarZoomCell.Visible = True
                TrackBarEtirCell.Visible = True
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                BttnLLcDeRefVis.Visible = True

            Case EnumForm_PAR.COULEUR_TEAM
                ' Every line below is measured from the theme label and combo, so a longer
                ' translated label shifts the whole page to the right.
                LblThème.Location = New Point(marge, EcarBord - 2)
                ComboThème.Location = New Point(LblThème.Location.X + LblThème.Size.Width + 4, EcarBord - 4) 'MODIF LANGUE
                ComboThème.Size = New Size(140, 26)
                ComboBG.Size = New Size(130, 26)
                PanelImport.Location = New Point(LblThème.Location.X, ComboThème.Location.Y + ComboThème.Size.Height + 14)
                ' The import panel is sized to hold four checkboxes side by side plus 84 pixels of
                ' gaps. Its height holds two rows: 2 * CheckEqui height plus 18.
                PanelImport.Size = New Size(LblImport.Size.Width + CheckEqui.Size.Width + CheckPlan.Size.Width + CheckObj.Size.Width + 84, 18 + 2 * CheckEqui.Size.Height)
                ' Coordinates from here to CheckCop are relative to PanelImport. The second row
                ' reuses the X positions of the first row, and CheckCop is placed under LblImport.
                LblImport.Location = New Point(4, 4)
                CheckEqui.Location = New Point(LblImport.Location.X + LblImport.Size.Width + 2, LblImport.Location.Y)
                CheckPlan.Location = New Point(CheckEqui.Location.X + CheckEqui.Size.Width + 28, CheckEqui.Location.Y)
                CheckObj.Location = New Point(CheckPlan.Location.X + CheckPlan.Size.Width + 14, CheckEqui.Location.Y)
                CheckDgt.Location = New Point(CheckEqui.Location.X, CheckEqui.Location.Y + CheckEqui.Size.Height + 4)
                CheckVac.Location = New Point(CheckPlan.Location.X, CheckDgt.Location.Y)
                CheckGnt.Location = New Point(CheckObj.Location.X, CheckDgt.Location.Y)
                CheckCop.Location = New Point(LblImport.Location.X, CheckDgt.Location.Y)
                ' Not binds tighter than Or, so the checkbox is enabled when the white background
                ' setting is off, or when ExceptParam is set.
                CheckCop.Enabled = Not My.Settings.WhitBG Or My.Settings.ExceptParam

                ComboFrom.Size = New Size(ComboThème.Size.Width, ComboThème.Size.Height)
                ' The delete and add buttons share the same spot, right-aligned with the import
                ' panel. Only the delete button is made visible further down.
                BttnThèmeSupprim.Location = New Point(PanelImport.Location.X + PanelImport.Size.Width - BttnThèmeSupprim.Size.Width, ComboThème.Location.Y)
                BttnThèmeAjout.Location = New Point(BttnThèmeSupprim.Location.X, BttnThèmeSupprim.Location.Y)
                BttnCan.Location = New Point(BttnThèmeSupprim.Location.X - BttnCan.Size.Width - 6, BttnThèmeSupprim.Location.Y)
                PanelFrom.Location = New Point(LblThème.Location.X, PanelImport.Location.Y + PanelImport.Size.Height + 10)  'MODIF LANGUE
                ' PanelFrom is sized from its label, its combo and two radios plus 34 pixels.
                ' ComboFrom was given the theme combo's size just above so the width is known
                ' here.
                PanelFrom.Size = New Size(LblFrom.Size.Width + ComboFrom.Size.Width + RadioPln.Size.Width + RadioCyc.Size.Width + 34, ComboFrom.Size.Height + 20)
                LblFrom.Location = New Point(4, 12)
                ComboFrom.Location = New Point(LblFrom.Location.X + LblFrom.Size.Width + 2, LblFrom.Location.Y - 4) 'MODIF LANGUE
                RadioPln.Location = New Point(ComboFrom.Location.X + ComboFrom.Size.Width + 14, LblFrom.Location.Y)
                RadioCyc.Location = New Point(RadioPln.Location.X + RadioPln.Size.Width + 2, LblFrom.Location.Y)
                ' The OK button lines up on its right edge with the import panel and at the top of
                ' PanelFrom.
                BttnThèmOk.Location = New Point(PanelImport.Location.X + PanelImport.Size.Width - BttnThèmOk.Size.Width, PanelFrom.Location.Y)
                CheckBG.Location = New Point(LblThème.Location.X, PanelFrom.Location.Y + PanelFrom.Size.Height + 30)
                ComboBG.Location = New Point(CheckBG.Location.X + CheckBG.Size.Width + 6, CheckBG.Location.Y - 2)
                CheckSaufParam.Location = New Point(LblThème.Location.X + 20, CheckBG.Location.Y + CheckBG.Size.Height + 14)
                CheckSaufControl.Location = New Point(CheckSaufParam.Location.X, CheckSaufParam.Location.Y + CheckSaufParam.Size.Height + 10)
                CheckSaufDistrib.Location = New Point(CheckSaufParam.Location.X, CheckSaufControl.Location.Y + CheckSaufControl.Size.Height + 10)
                CheckBGAlea.Location = New Point(CheckSaufParam.Location.X, CheckSaufDistrib.Location.Y + CheckSaufDistrib.Size.Height + 15)
                UpDoBGAlea.Location = New Point(CheckBGAlea.Location.X + CheckBGAlea.Size.Width + 6, CheckBGAlea.Location.Y - 2)
                Lbl_Times01_12pt.Location = New Point(UpDoBGAlea.Location.X + UpDoBGAlea.Size.Width + 4, CheckBGAlea.Location.Y)  'MODIF LANGUE
                ' The form width follows the delete button's right edge. BttnSelecThèmes is then
                ' right-aligned inside that width, on the line of the random-background checkbox.
                Lar = BttnThèmeSupprim.Location.X + BttnThèmeSupprim.Size.Width + 16
                Hau = CheckBGAlea.Location.Y + CheckBGAlea.Size.Height + MargeHauThèmes
                BttnSelecThèmes.Location = New Point(Lar - BttnSelecThèmes.Size.Width - 16, CheckBGAlea.Location.Y - 3)
                BttnSelecThèmes.BackColor = Color.Gainsboro
                BttnSelecThèmes.ForeColor = Color.Black

                ' The combos are refilled only after layout, and ComboBG is enabled only while the
                ' white background setting is on.
                Colorer_Panels()
                Rafraichir_ComboThème()
                Rafraichir_ComboBG()
                Rafraichir_ComboFrom()
                ComboBG.Enabled = My.Settings.WhitBG

                GroupeBG_Enable()

                SaisieActive = False
                ' Shows the name of the first colour entry with spaces trimmed, so QlsClr.lstClr
                ' must hold at least one entry here.
                ComboFrom.Text = QlsClr.lstClr(0).NomClr.Trim(" "c)
                ' The two radios mirror ModAll: the plan radio for All mode, the cycle radio
                ' otherwise.
                RadioPln.Checked = ModAll
                RadioCyc.Checked = Not ModAll
                CheckBG.Checked = My.Settings.WhitBG
                CheckSaufParam.Checked = My.Settings.ExceptParam
                CheckSaufControl.Checked = My.Settings.ExceptControl
                CheckSaufDistrib.Checked = My.Settings.ExceptDistrib
                CheckBGAlea.Checked = My.Settings.BGAlea
                ' An out-of-range laps value, whether too low or too high, is reset to the minimum
                ' rather than to the nearest bound. This happens before Value is assigned, so the
                ' assignment stays in range.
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

                LblThème.Visible = True  'MODIF LANGUE
                ComboThème.Visible = True
                CheckBG.Visible = True  'MODIF LANGUE
                ComboBG.Visible = True
                CheckSaufParam.Visible = True
                CheckSaufControl.Visible = True
                CheckSaufDistrib.Visible = True
                CheckBGAlea.Visible = True
                UpDoBGAlea.Visible = True
                Lbl_Times01_12pt.Visible = True  'MODIF LANGUE
                BttnSelecThèmes.Visible = True  'MODIF LANGUE
                ' The add button is hidden explicitly even though it sits under the delete button,
                ' so only the delete action is offered when the page opens.
                BttnThèmeAjout.Visible = False
                BttnThèmeSupprim.Visible = True
                PanelImport.Visible = True
                PanelFrom.Visible = True  'MODIF LANGUE
                RadioPln.Visible = True
                RadioCyc.Visible = True
                BttnThèmOk.Visible = True  'MODIF LANGUE
                BttnCan.Visible = True

            Case EnumForm_PAR.PERIOD_OTT
                LblChoixPériode.Location = New Point(marge, EcarBord)
                ComboCyclOtt.Location = New Point(LblChoixPériode.Location.X + LblChoixPériode.Size.Width + 8, EcarBord - 2)
                ' The combo is narrower, 120 pixels instead of 200, in monthly cycle mode. The OK
                ' and cancel buttons follow its right edge.
                If CycleMensuel Then
                    ComboCyclOtt.Size = New Size(120, ComboCyclOtt.Height)
                Else
                    ComboCyclOtt.Size = New Size(200, ComboCyclOtt.Height)
                End If
                BttnPériodOk.Location = New Point(ComboCyclOtt.Location.X + ComboCyclOtt.Size.Width + 15, EcarBord - 2)
                BttnCan.Location = New Point(BttnPériodOk.Location.X + BttnPériodOk.Size.Width + 4, EcarBord - 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = ComboCyclOtt.Location.Y + ComboCyclOtt.Size.Height + 45
                ' The combo is filled after its size and the buttons' positions are fixed.
                Init_ComboCyclOtt()
                AddHandler BttnPériodOk.Paint, AddressOf Bttn_Paint3D
                LblChoixPériode.Visible = True  'MODIF LANGUE
                ComboCyclOtt.Visible = True
                BttnPériodOk.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.BACK_UP
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)
                ComboBackUp.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 10, Lbl_Const01_12pt.Location.Y - 2)
                BttnBackUpOk.Location = New Point(ComboBackUp.Location.X + ComboBackUp.Size.Width + 35, ComboBackUp.Location.Y)

                ' The second line sits 30 pixels under the first and holds the limit up-down. The
                ' window height is taken from that up-down.
                Lbl_Const02_12pt.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                UpDoMaxBackUp.Location = New Point(Lbl_Const02_12pt.Location.X + Lbl_Const02_12pt.Size.Width + 10, Lbl_Const02_12pt.Location.Y - 2)
                BttnCan.Location = New Point(BttnBackUpOk.Location.X + BttnBackUpOk.Size.Width + 8, BttnBackUpOk.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = UpDoMaxBackUp.Location.Y + UpDoMaxBackUp.Size.Height + 45
                ' The flag is cleared before RecupAllSubBackUp and read afterwards to hide the OK
                ' button. Anything that sets it during the call therefore removes the OK action
                ' from the page.
                RécupBackup_Failed = False
                RecupAllSubBackUp()

                ' The limit cannot go below the number of backups listed. With an empty list, the
                ' up-down keeps its current Minimum.
                If ComboBackUp.Items.Count > 0 Then
                    UpDoMaxBackUp.Minimum = ComboBackUp.Items.Count
                End If

                ' The setting is raised to the minimum before being loaded. For example, with 5
                ' backups listed and MaxBackUp at 3, the setting becomes 5, so the Value
                ' assignment stays in range.
                If My.Settings.MaxBackUp < UpDoMaxBackUp.Minimum Then
                    My.Settings.MaxBackUp = UpDoMaxBackUp.Minimum
                End If

                SaisieActive = False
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

            Case EnumForm_PAR.PARTAGES
                ' This page uses a double margin. The second combo is placed 70 pixels right of
                ' the first, and the options go under the first combo.
                ComboDgt1.Location = New Point(2 * marge, EcarBord)
                ComboDgt2.Location = New Point(ComboDgt1.Location.X + ComboDgt1.Size.Width + 70, ComboDgt1.Location.Y)
                RadioPermutSurCyc.Location = New Point(ComboDgt1.Location.X, ComboDgt1.Location.Y + ComboDgt1.Size.Height + 24)
                RadioPermutSurZon.Location = New Point(ComboDgt1.Location.X, RadioPermutSurCyc.Location.Y + RadioPermutSurCyc.Size.Height + 15)
                CheckSaufInd.Location = New Point(ComboDgt2.Location.X + ComboDgt2.Size.Width - CheckSaufInd.Size.Width, RadioPermutSurCyc.Location.Y + 2)
                CheckSaufExt.Location = New Point(CheckSaufInd.Location.X, CheckSaufInd.Location.Y + CheckSaufInd.Size.Height + 10)
                Lar = ComboDgt2.Location.X + ComboDgt2.Size.Width + 25
                Hau = CheckSaufExt.Location.Y + CheckSaufExt.Size.Height + 52

                ' Only All mode shows the two exclusion checkboxes, loaded from ClsAll with the
                ' flag down. In Yll mode they stay hidden from the initial loop.
                If ModAll Then
                    CheckSaufExt.Visible = True
                    CheckSaufInd.Visible = True
                    SaisieActive = False
                    CheckSaufExt.Checked = ClsAll.PermutSaufExt
                    CheckSaufInd.Checked = ClsAll.PermutSaufInd
                    SaisieActive = True
                    ' LarEspace is the free space between the right edge of the first radio and
                    ' the left edge of the checkbox, less the button width. Half of it goes on
                    ' each side. For example, a radio ending at 200, a checkbox at 400 and a
                    ' button 80 wide give 120, so the button starts at 260.
                    Dim LarEspace = CheckSaufInd.Location.X - RadioPermutSurCyc.Location.X - RadioPermutSurCyc.Size.Width - BttnPermut.Size.Width
                    Dim EcarH_Bouton = LarEspace \ 2
                    BttnPermut.Location = New Point(RadioPermutSurCyc.Location.X + RadioPermutSurCyc.Size.Width + EcarH_Bouton, RadioPermutSurCyc.Location.Y - 2)
                Else
                    ' Without the checkboxes, the permute button is centred under the second combo
                    ' instead.
                    Dim EcarH_Bouton = (ComboDgt2.Size.Width - BttnPermut.Size.Width) \ 2
                    BttnPermut.Location = New Point(ComboDgt2.Location.X + EcarH_Bouton, RadioPermutSurCyc.Location.Y - 2)
                End If
                ' The cancel button is centred under the permute button, on the line of the second
                ' radio.
                Dim EcarH_Bouton2 = (BttnPermut.Size.Width - BttnCan.Size.Width) \ 2
                BttnCan.Location = New Point(BttnPermut.Location.X + EcarH_Bouton2, RadioPermutSurZon.Location.Y - 4)
                RadioPermutSurZon.Visible = True
                ' The page always opens with the per-cycle option selected, before the combos are
                ' refreshed.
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


            Case EnumForm_PAR.LONG_DU_CYCLE
                BttnRad1.Location = New Point(marge, EcarBord)
                BttnRad2.Location = New Point(BttnRad1.Location.X, BttnRad1.Location.Y + BttnRad1.Size.Height + 20)
                BttnRad3.Location = New Point(BttnRad2.Location.X, BttnRad2.Location.Y + BttnRad2.Size.Height + 5)
                BttnRad4.Location = New Point(BttnRad3.Location.X, BttnRad3.Location.Y + BttnRad3.Size.Height + 5)
                ' The action button is placed to the right of the first radio, lined up with the
                ' last radio.
                BttnLongDuCycle.Location = New Point(BttnRad1.Location.X + BttnRad1.Size.Width + 30, BttnRad4.Location.Y)

                Lar = BttnLongDuCycle.Location.X + BttnLongDuCycle.Size.Width + 20
                Hau = BttnLongDuCycle.Location.Y + BttnLongDuCycle.Size.Height + 45

                SaisieActive = False
                ' The radios encode the cycle length. Rad1 is used when MainBase is off. Otherwise
                ' Rad2 means monthly, Rad3 means 4 weeks and Rad4 means 13 weeks. With MainBase
                ' on, a non-monthly cycle of any other SemParCyc leaves no radio checked.
                BttnRad1.Checked = Not My.Settings.MainBase
                BttnRad2.Checked = CycleMensuel And My.Settings.MainBase
                BttnRad3.Checked = Not CycleMensuel And SemParCyc = 4 And My.Settings.MainBase
                BttnRad4.Checked = Not CycleMensuel And SemParCyc = 13 And My.Settings.MainBase
                SaisieActive = True

                BttnLongDuCycle.BackColor = Color.Gainsboro
                BttnLongDuCycle.ForeColor = Color.Black
                AddHandler BttnLongDuCycle.Paint, AddressOf Bttn_Paint3D
                BttnLongDuCycle.Visible = True
                BttnRad1.Visible = True
                BttnRad2.Visible = True
                BttnRad3.Visible = True
                BttnRad4.Visible = True

            Case EnumForm_PAR.MOT_DE_PASSE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)  'MODIF LANGUE
                ' LargGauche is the right edge of the wider of the two left captions plus 5
                ' pixels. Both the first password box and the secret-question box start there, so
                ' they line up.
                Dim LargGauche As Integer = Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 5  'MODIF LANGUE
                If Lbl_Const01_12pt.Location.X + Lbl_QuestSecret.Size.Width + 5 > LargGauche Then LargGauche = Lbl_Const01_12pt.Location.X + Lbl_QuestSecret.Size.Width + 5 'MODIF LANGUE
                TextMdp1.Location = New Point(LargGauche, EcarBord)
                ' The second password field follows on the same line, 40 pixels after the first
                ' box.
                Lbl_Const02_12pt.Location = New Point(TextMdp1.Location.X + TextMdp1.Size.Width + 40, EcarBord)
                TextMdp2.Location = New Point(Lbl_Const02_12pt.Location.X + Lbl_Const02_12pt.Size.Width + 5, EcarBord)
                BttnMdpOk.Location = New Point(TextMdp2.Location.X + TextMdp2.Size.Width + 40, EcarBord - 2)
                BttnCan.Location = New Point(BttnMdpOk.Location.X + BttnMdpOk.Size.Width + 8, EcarBord - 2)
                Lbl_QuestSecret.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                TextQuestSecret.Location = New Point(LargGauche, Lbl_QuestSecret.Location.Y)
                ' Lbl_Reinit sits to the right of the question box, 3 pixels lower so its text
                ' lines up.
                Lbl_Reinit.Location = New Point(TextQuestSecret.Location.X + TextQuestSecret.Size.Width + 20, Lbl_QuestSecret.Location.Y + 3)

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = TextQuestSecret.Location.Y + TextQuestSecret.Size.Height + 48
                ' Both password boxes are emptied each time the page opens. The secret question is
                ' reloaded from the first entry of ClsVac.lstVac, so that list must not be empty.
                TextMdp1.Text = ""
                TextMdp2.Text = ""
                TextQuestSecret.Text = ClsVac.lstVac(0).QuestSecret.Trim(" "c)
                Set_BttnSys(BttnMdpOk, Color.Gainsboro)
                AddHandler BttnMdpOk.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnMdpOk.Visible = True
                Lbl_Const01_12pt.Visible = True   'MODIF LANGUE
                Lbl_Const02_12pt.Visible = True   'MODIF LANGUE
                TextMdp1.Visible = True
                TextMdp2.Visible = True
                Lbl_QuestSecret.Visible = True  'MODIF LANGUE
                TextQuestSecret.Visible = True
                Lbl_Reinit.Visible = True

            Case EnumForm_PAR.LANGUE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord - 2)  'MODIF LANGUE
                ' The combo starts a fixed 100 pixels from the label rather than after the label's
                ' width, so a translated caption longer than 100 pixels would run under the combo.
                ComboLangue.Location = New Point(Lbl_Const01_12pt.Location.X + 100, Lbl_Const01_12pt.Location.Y - 4)
                BttnCan.Location = New Point(ComboLangue.Location.X + ComboLangue.Width + 40, ComboLangue.Location.Y + 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 25
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 43
                ' The language combo is refilled after it is positioned and before it is shown.
                Rafraichir_ComboLang()
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                ComboLangue.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.CONTACTEZ_NOUS
                Set_BttnSys(Bttn_Contact, Color.WhiteSmoke)
                AddHandler Bttn_Contact.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                Lbl_TitrNoUt.Location = New Point(marge, EcarBord)
                Lbl_Mail.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_TitrNoUt.Location.Y + Lbl_TitrNoUt.Size.Height + 25)

                PanelEnreg.Location = New Point(marge, Lbl_Mail.Location.Y + Lbl_Mail.Size.Height + 20)
                ' The panel takes the title label's width and a fixed height of 200. Lbl_Enr1 to
                ' Lbl_Enr3 are placed at small offsets inside it.
                PanelEnreg.Size = New Size(Lbl_TitrNoUt.Size.Width, 200)  'pour le message
                PanelEnreg.BackColor = Color.Gainsboro
                PanelEnreg.ForeColor = Color.Black

                Lbl_Enr1.Location = New Point(10, 15)
                Lbl_Enr2.Location = New Point(Lbl_Enr1.Location.X, Lbl_Enr1.Location.Y + Lbl_Enr1.Size.Height + 25)
                Lbl_Enr3.Location = New Point(Lbl_Enr1.Location.X, Lbl_Enr2.Location.Y + Lbl_Enr2.Size.Height + 55)
                ' The contact button sits on the line of Lbl_Enr1, 20 pixels after its right edge.
                Bttn_Contact.Location = New Point(Lbl_Enr1.Location.X + Lbl_Enr1.Size.Width + 20, Lbl_Enr1.Location.Y - 2)

                Lbl_TitrNoLic.Location = New Point(Lbl_TitrNoUt.Location.X, PanelEnreg.Location.Y + PanelEnreg.Size.Height + 25)
                Lar = PanelEnreg.Location.X + PanelEnreg.Size.Width + 25

                Hau = Lbl_TitrNoLic.Location.Y + Lbl_TitrNoLic.Size.Height + 70

                ' The cancel button is right-aligned with the panel, with its bottom 45 pixels
                ' above the computed height, which puts it just under the licence title.
                BttnCan.Location = New Point(PanelEnreg.Location.X + PanelEnreg.Size.Width - BttnCan.Size.Width, Hau - BttnCan.Size.Height - 45)

                Lbl_TitrNoUt.Visible = True
                Lbl_Mail.Visible = True
                BttnCan.Visible = True
                PanelEnreg.Visible = True
                Lbl_Enr1.Visible = True
                Lbl_Enr2.Visible = True
                Lbl_Enr3.Visible = True
                ' Hidden explicitly: if Lbl_Enr4 sits inside PanelEnreg, the initial loop never
                ' reaches it, and a previous page could have left it visible.
                Lbl_Enr4.Visible = False
                Lbl_TitrNoLic.Visible = True
                Bttn_Contact.Visible = True

            Case EnumForm_PAR.CORRESPOND_ALLYLL

                LblPlanning.Text = Form_AIN_MenuPlanning_txt
                LblCycle.Text = Form_AIN_MenuModèle_txt
                LblPlanning.Location = New Point(marge, EcarBord)

                ' The name column starts at least as wide as its header, then grows to the widest
                ' name measured below.
                LarMax_LblDgtAll = LblPlanning.Size.Width

                Lar_ComboDYll = LblCycle.Size.Width + BttnCorrespondOk.Size.Width + 10
                ' A throwaway auto-sized label measures text widths. It is never shown and is
                ' disposed once the widths are known.
                Dim ListeAll As Label = New Label       'Traitement à part, pas imprimé, pour ne pas polluter la boucle de charg
                With ListeAll
                    .AutoSize = True
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Visible = False
                End With
                Controls.Add(ListeAll)
                ListeAll.Font = New Font("Book Antiqua", 12, FontStyle.Regular)

                ' Planning names, first name then two spaces then last name, are measured at 12
                ' points. The widest sets LarMax_LblDgtAll, the width of the left column.
                For CptDgt = 0 To LiDAllMax - 1
                    ListeAll.Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(CptDgt)).PrenomDgt + "  " + ClsDgt.lstDgt(ClsAll.IdDgt_Lin(CptDgt)).NomDgt
                    If ListeAll.Size.Width > LarMax_LblDgtAll Then
                        LarMax_LblDgtAll = ListeAll.Size.Width
                    End If
                Next

                ' The cycle names are measured at 10 points, the size used in the right-hand
                ' combos. Each needs its width plus 4, and the final column gets 4 more; for
                ' example, a widest name of 150 gives 154, then 158.
                ListeAll.Font = New Font("Book Antiqua", 10, FontStyle.Regular)
                For CptDgt = 0 To LiDYllMax - 1
                    ListeAll.Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(CptDgt)).PrenomDgt + "  " + ClsDgt.lstDgt(ClsYll.IdDgt_Lin(CptDgt)).NomDgt
                    If ListeAll.Size.Width + 4 > Lar_ComboDYll Then
                        Lar_ComboDYll = ListeAll.Size.Width + 4
                    End If
                Next
                Lar_ComboDYll = Lar_ComboDYll + 4
                ' Disposing the measuring label also takes it out of the form's Controls, so
                ' repeated visits do not leave hidden labels behind.
                ListeAll.Dispose()

                ' The cycle column starts 20 pixels after the widest planning name. The OK button
                ' is right-aligned with the end of that column.
                LblCycle.Location = New Point(marge + LarMax_LblDgtAll + 20, EcarBord)
                BttnCorrespondOk.Location = New Point(LblCycle.Location.X + Lar_ComboDYll - BttnCorrespondOk.Size.Width, EcarBord - 3)
                BttnCorrespondOk.BackColor = Color.Gainsboro
                BttnCorrespondOk.ForeColor = Color.Black
                AddHandler BttnCorrespondOk.Paint, AddressOf Bttn_Paint3D
                LblPlanning.Visible = True
                LblCycle.Visible = True
                BttnCorrespondOk.Visible = True

                ' One correspondence row is built for each planning entry, 0 to LiDAllMax - 1. The
                ' height is then read from the last row's combo.
                For CptDgt = 0 To LiDAllMax - 1
                    Creer_GroupCorr(CptDgt)
                Next
                Lar = BttnCorrespondOk.Location.X + 65
                ' With no rows, ComboDYll(-1) would be invalid, so the height falls back to the
                ' header line.
                If LiDAllMax > 0 Then
                    Hau = ComboDYll(LiDAllMax - 1).Location.Y + ComboDYll(LiDAllMax - 1).Size.Height + 45
                Else
                    Hau = LblPlanning.Location.Y + LblPlanning.Size.Height + 45
                End If

            Case EnumForm_PAR.WARNING_MOD_ERONE
                ' The chart blends into the form: its background and foreground take the form's
                ' back colour, and only the axis labels use the form's fore colour.
                Colorer_PanelWarning()
                With Chart1
                    .BackColor = Me.BackColor
                    .ForeColor = Me.BackColor
                    .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                    .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                End With
                PanelWarning.Location = New Point(10, 10)
                LblInfoMod1.Location = New Point(4, 6)  'MODIF LANGUE

                ' The second info label continues on the first label's line, and the third goes on
                ' the next line.
                LblInfoMod2.Location = New Point(LblInfoMod1.Location.X + LblInfoMod1.Size.Width, LblInfoMod1.Location.Y)
                LblInfoMod3.Location = New Point(LblInfoMod1.Location.X, LblInfoMod1.Location.Y + LblInfoMod1.Size.Height)

                Lbl_Const01_12pt.Location = New Point(marge, PanelWarning.Location.Y + PanelWarning.Size.Height + 25)  'MODIF LANGUE
                ' LblAucunMod shares the warning panel's position.
                LblAucunMod.Location = New Point(PanelWarning.Location.X, PanelWarning.Location.Y)

                ' The model row sits 25 pixels under the warning panel. The OK and cancel buttons
                ' follow the combo.
                ComboModel.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 20, Lbl_Const01_12pt.Location.Y - 4)
                BttnModelOk.Location = New Point(ComboModel.Location.X + ComboModel.Size.Width + 20, Lbl_Const01_12pt.Location.Y - 2)
                BttnCan.Location = New Point(BttnModelOk.Location.X + BttnModelOk.Size.Width + 10, BttnModelOk.Location.Y)

                Lbl_Const02_12pt.Location = New Point(marge, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 20)  'MODIF LANGUE
                BttnGntPréc.Location = New Point(ComboModel.Location.X, Lbl_Const02_12pt.Location.Y - 2)
                BttnGntSuiv.Location = New Point(BttnGntPréc.Location.X + BttnGntPréc.Size.Width + 5, Lbl_Const02_12pt.Location.Y - 2)
                LblNomGnt.Location = New Point(BttnGntSuiv.Location.X + BttnGntSuiv.Size.Width + 15, Lbl_Const02_12pt.Location.Y)
                Chart1.Location = New Point(marge, BttnGntPréc.Location.Y + BttnGntPréc.Size.Height + 10)  'MODIF LANGUE
                ' The chart and the warning panel both stretch to the cancel button's right edge.
                ' The controls laid out above therefore decide the width of the whole page.
                Chart1.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - marge, 200)
                PanelWarning.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - 10, 60)
                Ajust_LblInfoMod3()

                ' Only the cancel button is made visible in this branch. The other controls placed
                ' here stay hidden unless a method called from the branch shows them, and Hau is
                ' not set here.
                BttnCan.Visible = True

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 15
                Set_BttnSys(BttnModelOk, Color.Gainsboro)
                AddHandler BttnModelOk.Paint, AddressOf Bttn_Paint3D
                AddHandler BttnCan.Paint, AddressOf Bttn_Paint3D
                ' Apercevoir_Modèle runs last, after every control has its place and colour.
                Apercevoir_Modèle(True)

            Case EnumForm_PAR.HEURE_DE_NUIT
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)  'MODIF LANGUE
                ComboDebHrNuit.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 20, EcarBord)
                ' Each time is an hour combo, a unit label and a minute combo. The end time
                ' follows the LblNuitVers label, which is raised 6 pixels.
                LblHrNuitDeb.Location = New Point(ComboDebHrNuit.Location.X + ComboDebHrNuit.Size.Width + 3, EcarBord + 2)
                ComboDebMnNuit.Location = New Point(LblHrNuitDeb.Location.X + LblHrNuitDeb.Size.Width + 3, EcarBord)
                LblNuitVers.Location = New Point(ComboDebMnNuit.Location.X + ComboDebMnNuit.Size.Width + 14, EcarBord - 6)  'MODIF LANGUE
                ComboFinHrNuit.Location = New Point(LblNuitVers.Location.X + LblNuitVers.Size.Width + 25, EcarBord)
                LblHrNuitFin.Location = New Point(ComboFinHrNuit.Location.X + ComboFinHrNuit.Size.Width + 3, EcarBord + 2)
                ComboFinMnNuit.Location = New Point(LblHrNuitFin.Location.X + LblHrNuitFin.Size.Width + 3, EcarBord)
                BttnCan.Location = New Point(ComboFinMnNuit.Location.X + ComboFinMnNuit.Size.Width + 50, EcarBord - 1)

                ' The hour and minute combos are filled before their Text is set from the stored
                ' start and end of night.
                Rafraichir_ComboHrDeNuit()

                ComboDebHrNuit.Text = CStr(My.Settings.DebDeNuitHr)
                ComboDebMnNuit.Text = CStr(My.Settings.DebDeNuitMn)
                ComboFinHrNuit.Text = CStr(My.Settings.FinDeNuitHr)
                ComboFinMnNuit.Text = CStr(My.Settings.FinDeNuitMn)
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                ComboDebHrNuit.Visible = True
                LblHrNuitDeb.Visible = True  'MODIF LANGUE
                ComboDebMnNuit.Visible = True
                LblNuitVers.Visible = True  'MODIF LANGUE
                ComboFinHrNuit.Visible = True
                LblHrNuitFin.Visible = True  'MODIF LANGUE
                ComboFinMnNuit.Visible = True
                BttnCan.Visible = True

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 45

            Case EnumForm_PAR.SYNTHESES

                ' The window caption reuses the text of the matching Form_AIN menu item, zone or
                ' cycle, padded with two spaces and ending with a period.
                If Synthèse_surZon Then
                    Text = "  " + Form_AIN.TSMI_SynthèZon.Text + "."
                Else
                    Text = "  " + Form_AIN.TSMI_SynthèCyc.Text + "."
                End If
                BttnCan.Location = New Point(marge + MargeRad, EcarBord)

                Calcul_MaxLar_LblDgtAll()
                BttnCan.Visible = True
                TitrCptTot.Visible = True

                ' The repartition groups are created, then sized, then filled and coloured, in
                ' that order. Lar and Hau are not set in this branch before the chart block, so
                ' the values in place after these calls are the ones the chart block starts from.
                Creer_TitRepart()
                Creer_GroupRepart()
                Dim_GroupRepart()

                Rafraichir_GroupRepart()
                Rafraichir_GroupMaxHeb()
                Rafraichir_GroupConsec()
                Colorer_AllLinRepart()

                Colorer_RadDgtAll()

                ' The pie chart is added only when the division option is checked and
                ' ClsVac.RangDerAct is not -1.
                If Form_AIN.TSMI_Division.Checked Then
                    If ClsVac.RangDerAct > -1 Then
                        With Chart2
                            .BackColor = Color.Transparent
                            .ForeColor = Me.BackColor
                            .ChartAreas(0).BackColor = Color.Transparent
                            .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                            .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
                            .Series(0).ChartType = SeriesChartType.Pie
                            .ChartAreas(0).Area3DStyle.Enable3D = True
                            .ChartAreas(0).Area3DStyle.Inclination = 50
                            ' The chart is a square of side Hau - 30, with Hau raised to at least
                            ' 250 first. For example, a Hau of 300 gives a 270 by 270 pie, placed
                            ' at the current Lar, to the right of everything laid out so far.
                            If Hau < 250 Then Hau = 250
                            .Location = New Point(Lar, BttnCan.Location.Y - 15)
                            .Size = New Size(Hau - 30, Hau - 30)
                        End With
                        ' LinBilanCours is reset to row 0 before the charts are refreshed.
                        LinBilanCours = 0
                        Rafraichir_BilanCharts()
                        ' The window grows to include the chart, and grows taller if the chart
                        ' plus 20 pixels exceeds the current height.
                        Lar = Chart2.Location.X + Chart2.Size.Width + 10

                        If Chart2.Size.Height + 20 > Hau Then
                            Hau = Chart2.Size.Height + 20
                        End If

                        With TitrBilCharts
                            .AutoSize = True
                            ' The title is centred over the chart: chart centre minus half of the
                            ' title's auto-sized width.
                            .Location = New Point(Chart2.Location.X + Chart2.Size.Width \ 2 - .Size.Width \ 2, BttnCan.Location.Y)
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Font = New Font("Constantia", 12, FontStyle.Regular)
                            .Visible = True
                        End With

                        With Lbl_DivDgt
                            .AutoSize = False
                            .AutoEllipsis = True
                            ' The label keeps a fixed width of chart width - 20, with an ellipsis
                            ' for longer texts, and is centred 60 pixels above the window bottom.
                            ' It is not made visible in this branch.
                            .Size = New Size(Chart2.Size.Width - 20, LblLLC_Hau)
                            .Location = New Point(Chart2.Location.X + Chart2.Size.Width \ 2 - .Size.Width \ 2, Hau - 60)
                            .TextAlign = ContentAlignment.MiddleCenter
                            .Font = New Font("Constantia", 10, FontStyle.Italic)
                        End With
                    End If

                End If

                If Form_AIN.TSMI_Partage.Checked Then
                    TitrParTask.Visible = True
                    ' If any other synthesis section is shown, the task title goes near the bottom
                    ' and the task charts are 230 high. Otherwise it goes on the cancel button's
                    ' line and the charts are 200 high.
                    If Form_AIN.TSMI_Répartion.Checked Or Form_AIN.TSMI_MaxAtteint.Checked Or Form_AIN.TSMI_Consec.Checked Or Form_AIN.TSMI_Division.Checked Then
                        TitrParTask.Location = New Point(marge + 20, Hau - 20)
                        Hau_ChartTask = 230
                    Else
                        TitrParTask.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 50, BttnCan.Location.Y)
                        Hau_ChartTask = 200
                    End If
                    Créer_AllChartTask()
                    Colorer_AllChartTask()
                    Creer_LegPartage()
                End If

            Case EnumForm_PAR.PROLONG_EXTRASCOL

                'initialisation des ajout de jours
                For CptDgt As Integer = 0 To (ClsDgt.lstDgt.Count - 1)

                    ' At most 99 entries, indices 0 to 98, get a ProlongPlanif slot and a row
                    ' further down. Entries beyond that are measured but get neither.
                    If CptDgt < 99 Then
                        If ModAll Then
                            ' Each slot starts from whether that entry is already planned, in the
                            ' current All or Yll model.
                            ClsAll.ProlongPlanif(CptDgt) = ClsAll.Dgt_EstPlanifié(ClsDgt.lstDgt(CptDgt))
                        Else
                            ClsYll.ProlongPlanif(CptDgt) = ClsYll.Dgt_EstPlanifié(ClsDgt.lstDgt(CptDgt))
                        End If
                    End If

                Next

                LblPlanning.Location = New Point(marge, EcarBord)
                LblPlanning.Font = New Font("Malgun Gothic", 12, FontStyle.Regular)
                Affiche_NbrSelect()

                ' Same measuring approach as the correspondence page, at 12 points in Constantia.
                ' This loop covers every entry, including those past the 99th.
                LarMax_LblDgtAll = LblPlanning.Size.Width

                Dim ListeAll As Label = New Label       'Traitement à part, pas imprimé, pour ne pas polluter la boucle de chargement du PlanALL
                With ListeAll
                    .AutoSize = True
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Font = New Font("Constantia", 12, FontStyle.Regular)
                    .Visible = False
                End With
                Controls.Add(ListeAll)

                For CptDgt = 0 To (ClsDgt.lstDgt.Count - 1)
                    ListeAll.Text = ClsDgt.lstDgt(CptDgt).PrenomDgt + "  " + ClsDgt.lstDgt(CptDgt).NomDgt
                    If ListeAll.Size.Width > LarMax_LblDgtAll Then
                        LarMax_LblDgtAll = ListeAll.Size.Width
                    End If
                Next
                ListeAll.Dispose()

                ' The OK button starts 20 pixels after the widest name. The cancel button is
                ' right-aligned so that it ends Lar_BttnAll pixels after the OK button's left
                ' edge.
                BttnProlongOk.Location = New Point(marge + LarMax_LblDgtAll + 20, EcarBord)
                BttnCan.Location = New Point(BttnProlongOk.Location.X + Lar_BttnAll - BttnCan.Size.Width, EcarBord)
                Set_BttnSys(BttnProlongOk, Color.Gainsboro)
                AddHandler BttnProlongOk.Paint, AddressOf Bttn_Paint3D
                BttnProlongOk.Visible = True
                BttnCan.Visible = True
                LblPlanning.Visible = True

                ' Rows are created in order, and each one's planning state is shown right after it
                ' is built.
                For CptDgt = 0 To (ClsDgt.lstDgt.Count - 1)
                    If CptDgt < 99 Then
                        Creer_GroupProlong(CptDgt)
                        Affiche_EtatPlanif(CptDgt)
                    End If
                Next

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                If ClsDgt.lstDgt.Count > 0 Then
                    ' The height comes from the last row built. For example, 120 entries build
                    ' rows 0 to 98, so row 98 is read. With no entries, the height falls back to
                    ' the header label.
                    Hau = BttnAll_planif(Math.Min(ClsDgt.lstDgt.Count, 99) - 1).Location.Y + BttnAll_planif(Math.Min(ClsDgt.lstDgt.Count, 99) - 1).Size.Height + 42
                Else
                    Hau = LblPlanning.Location.Y + LblPlanning.Size.Height + 50
                End If

            Case EnumForm_PAR.BASE_HORAIRE_OBJECTIF
                ' This page and the legal base page share one layout: label, hours up-down,
                ' separator label, minutes up-down, then cancel.
                LblBaseHor.Location = New Point(marge, EcarBord + 2)  'MODIF LANGUE
                UpDoHrBasObj.Location = New Point(LblBaseHor.Location.X + LblBaseHor.Size.Width + 10, EcarBord)
                LblHrObj.Location = New Point(UpDoHrBasObj.Location.X + UpDoHrBasObj.Size.Width + 5, EcarBord)
                UpDoMnBasObj.Location = New Point(LblHrObj.Location.X + LblHrObj.Size.Width + 5, EcarBord)
                BttnCan.Location = New Point(UpDoMnBasObj.Location.X + UpDoMnBasObj.Size.Width + 40, EcarBord)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 44

                ' The objective is loaded only when FormDgt exists. Otherwise the up-downs keep
                ' whatever values they had before.
                If FormDgt IsNot Nothing Then
                    MAJ_BaseHor(BaseHorHeb(ModAll, FormDgt.CptOttDgtId_EnMns(ModAll)))
                End If

                LblBaseHor.Visible = True
                UpDoHrBasObj.Visible = True
                LblHrObj.Visible = True
                UpDoMnBasObj.Visible = True
                BttnCan.Visible = True
            Case EnumForm_PAR.BASE_HORAIRE_LEG

                LblBaseHor.Location = New Point(marge, EcarBord + 2)  'MODIF LANGUE
                UpDoHrBasObj.Location = New Point(LblBaseHor.Location.X + LblBaseHor.Size.Width + 10, EcarBord)
                LblHrObj.Location = New Point(UpDoHrBasObj.Location.X + UpDoHrBasObj.Size.Width + 5, EcarBord)
                UpDoMnBasObj.Location = New Point(LblHrObj.Location.X + LblHrObj.Size.Width + 5, EcarBord)
                BttnCan.Location = New Point(UpDoMnBasObj.Location.X + UpDoMnBasObj.Size.Width + 40, EcarBord)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 44

                ' The legal variant always loads its value from the MnsDurLeg setting.
                MAJ_BaseHor(My.Settings.MnsDurLeg)
                LblBaseHor.Visible = True
                UpDoHrBasObj.Visible = True
                LblHrObj.Visible = True
                UpDoMnBasObj.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.RENSEIGN_PERS
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord + 2)  'MODIF LANGUE
                ComboUser.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 4, EcarBord)
                BttnAjoutUser.Location = New Point(ComboUser.Location.X + ComboUser.Size.Width + 20, ComboUser.Location.Y)
                BttnCan.Location = New Point(BttnAjoutUser.Location.X + BttnAjoutUser.Size.Width + 10, BttnAjoutUser.Location.Y)
                CheckUtil.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 30)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = CheckUtil.Location.Y + CheckUtil.Size.Height + 40
                Rafraichir_ComboUser()
                SaisieActive = False
                ' The checkbox is ticked only when the first entry of ClsVac.lstVac has NivBanOp
                ' equal to 1. It is set with the flag down, after the user combo is refilled.
                CheckUtil.Checked = (ClsVac.lstVac(0).NivBanOp = 1)
                SaisieActive = True
                Set_BttnSys(BttnAjoutUser, Color.Gainsboro)
                AddHandler BttnAjoutUser.Paint, AddressOf Bttn_Paint3D
                Lbl_Const01_12pt.Visible = True   'MODIF LANGUE
                ComboUser.Visible = True
                BttnAjoutUser.Visible = True
                BttnCan.Visible = True
                CheckUtil.Visible = True

            Case EnumForm_PAR.CHANGE_REPERT
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)  'MODIF LANGUE
                TextReplan.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 4, EcarBord)
                BttnRepChange.Location = New Point(TextReplan.Location.X + TextReplan.Size.Width + 35, EcarBord - 2)
                BttnCan.Location = New Point(BttnRepChange.Location.X + BttnRepChange.Size.Width + 8, EcarBord - 2)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = TextReplan.Location.Y + TextReplan.Size.Height + 48
                ' The stored folder is shown only if it still exists on disk. Otherwise the box is
                ' left empty.
                If My.Computer.FileSystem.DirectoryExists(Rep_RePlanBackUp) Then
                    TextReplan.Text = Rep_RePlanBackUp
                Else
                    TextReplan.Text = ""
                End If
                BttnRepChange.BackColor = Color.Gainsboro
                BttnRepChange.ForeColor = Color.Black
                AddHandler BttnRepChange.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnRepChange.Visible = True
                Lbl_Const01_12pt.Visible = True    'MODIF LANGUE

                TextReplan.Visible = True

            Case EnumForm_PAR.CONTROLES_HEBDO

                BttnControl_Regle.Location = New Point(marge, EcarBord)
                BttnControl_Attrib.Location = New Point(marge, BttnControl_Regle.Location.Y + BttnControl_Regle.Size.Height + 10)
                BttnControl_Compt.Location = New Point(marge, BttnControl_Attrib.Location.Y + BttnControl_Attrib.Size.Height + 10)
                ' The three coloured buttons form a second column aligned with the first control
                ' button, one per line.
                Bttn_Regle.Location = New Point(BttnControl_Regle.Location.X + BttnControl_Regle.Size.Width + 10, BttnControl_Regle.Location.Y)
                Bttn_Attrib.Location = New Point(Bttn_Regle.Location.X, BttnControl_Attrib.Location.Y)
                Bttn_Compt.Location = New Point(Bttn_Regle.Location.X, BttnControl_Compt.Location.Y)

                ' The cancel button's bottom is aligned with the bottom of Bttn_Compt: Y = Compt.Y
                ' + Compt height - Cancel height.
                BttnCan.Location = New Point(Bttn_Compt.Location.X + Bttn_Compt.Size.Width + 20, Bttn_Compt.Location.Y + Bttn_Compt.Size.Height - BttnCan.Size.Height)

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 40

                Rafraichir_CoulContrôl()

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

            Case EnumForm_PAR.SAISI_PRESTA_GNT
                ' This small page has a fixed top of 10, a 100 pixel combo and the OK button below
                ' it. No cancel button is shown.
                ComboGnt.Location = New Point(marge, 10)
                ComboGnt.Size = New Size(100, ComboGnt.Height)
                BttnPrestOk.Location = New Point(ComboGnt.Location.X, ComboGnt.Location.Y + ComboGnt.Size.Height + 10)

                Lar = ComboGnt.Location.X + ComboGnt.Size.Width + 20
                Hau = BttnPrestOk.Location.Y + BttnPrestOk.Size.Height + 35

                Rafraichir_ComboGnt()
                AddHandler BttnPrestOk.Paint, AddressOf Bttn_Paint3D
                ComboGnt.Visible = True
                BttnPrestOk.Visible = True

            Case EnumForm_PAR.TAILLE_PAGE
                Lbl_Const01_12pt.Location = New Point(20, EcarBord)   'MODIF LANGUE
                UpDoTaillePage.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 10, Lbl_Const01_12pt.Location.Y - 3)
                BttnCan.Location = New Point(UpDoTaillePage.Location.X + UpDoTaillePage.Size.Width + 60, UpDoTaillePage.Location.Y)

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 48
                SaisieActive = False
                ' The range runs from 4 to the table size of the current mode, and Maximum is set
                ' before Value. Taille_Page is given the same setting value as the up-down.
                UpDoTaillePage.Minimum = 4
                If ModAll Then
                    UpDoTaillePage.Maximum = MaxTabBlp
                    UpDoTaillePage.Value = My.Settings.TaillePageFormA
                    Taille_Page = My.Settings.TaillePageFormA
                Else
                    UpDoTaillePage.Maximum = MaxTabByc
                    UpDoTaillePage.Value = My.Settings.TaillePageFormY
                    Taille_Page = My.Settings.TaillePageFormY

                End If
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                UpDoTaillePage.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.TRANS_PAGE
                UpDoTransPage.Location = New Point(20, EcarBord)
                Lbl_Const01_12pt.Location = New Point(UpDoTransPage.Location.X + UpDoTransPage.Size.Width + 10, UpDoTransPage.Location.Y + 2)  'MODIF LANGUE
                BttnCan.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 60, UpDoTransPage.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 50
                SaisieActive = False
                ' The range is 1 to 4. The setting is clamped to it on the high side before being
                ' loaded, and Trans_Page receives the same value.
                UpDoTransPage.Minimum = 1
                UpDoTransPage.Maximum = 4
                If My.Settings.TransPageForm > UpDoTransPage.Maximum Then My.Settings.TransPageForm = UpDoTransPage.Maximum
                UpDoTransPage.Value = My.Settings.TransPageForm
                Trans_Page = My.Settings.TransPageForm
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                UpDoTransPage.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.OPTION_ARCHIVE
                Lbl_Const01_12pt.Location = New Point(marge, EcarBord)  'MODIF LANGUE
                BttnRad_1.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 30, Lbl_Const01_12pt.Location.Y)
                BttnRad_2.Location = New Point(BttnRad_1.Location.X, BttnRad_1.Location.Y + BttnRad_1.Size.Height + 10)
                BttnRad_3.Location = New Point(BttnRad_2.Location.X, BttnRad_2.Location.Y + BttnRad_2.Size.Height + 10)
                BttnRad_4.Location = New Point(BttnRad_3.Location.X, BttnRad_3.Location.Y + BttnRad_3.Size.Height + 10)
                BttnRad_5.Location = New Point(BttnRad_4.Location.X, BttnRad_4.Location.Y + BttnRad_4.Size.Height + 10)
                BttnCan.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 80, BttnRad_5.Location.Y)
                Lar = BttnCan.Location.X + BttnCan.Size.Width + 25
                Hau = BttnCan.Location.Y + BttnCan.Size.Height + 45
                SaisieActive = False
                ' Only the five stored values 27, 40, 53, 105 and 157 select a radio, one each in
                ' order. Any other value leaves all five unchecked.
                Select Case My.Settings.MacroArchives
                    Case 27
                        BttnRad_1.Checked = True
                    Case 40
                        BttnRad_2.Checked = True
                    Case 53
                        BttnRad_3.Checked = True
                    Case 105
                        BttnRad_4.Checked = True
                    Case 157
                        BttnRad_5.Checked = True
                End Select
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                BttnRad_2.Visible = True
                BttnRad_3.Visible = True
                BttnRad_4.Visible = True
                BttnRad_5.Visible = True
                BttnRad_1.Visible = True
                BttnCan.Visible = True

            Case EnumForm_PAR.PARAM_PARDEF
                BttnCan.Location = New Point(marge, EcarBord)

                ' The name column must also fit the two section titles, so the widest of the names
                ' and both titles is kept.
                Calcul_MaxLar_LblDgtAll()
                If TitrSurpluDefit.Size.Width > LarMax_LblDgtAll Then
                    LarMax_LblDgtAll = TitrSurpluDefit.Size.Width
                End If
                If TitrHeurEffect.Size.Width > LarMax_LblDgtAll Then
                    LarMax_LblDgtAll = TitrHeurEffect.Size.Width
                End If

                BttnCan.Visible = True
                LblComboWeekOtt.Visible = True  'MODIF LANGUE
                TitrMaxTol.Visible = True  'MODIF LANGUE
                TitrMinReq.Visible = True  'MODIF LANGUE
                TitrTotaux.Visible = True  'MODIF LANGUE

                LblMaxTot.Visible = True  'MODIF LANGUE
                LblMinTot.Visible = True  'MODIF LANGUE

                TitrHeurEffect.Visible = True  'MODIF LANGUE
                Lbl_MinPourSem.Visible = True  'MODIF LANGUE
                Lbl_MaxPourSem.Visible = True  'MODIF LANGUE

                TitrSurpluDefit.Visible = True  'MODIF LANGUE
                LblSurPlus.Visible = True  'MODIF LANGUE
                LblDeficit.Visible = True  'MODIF LANGUE

                Creer_GroupMaxMin()

                ' The height is read after Creer_GroupMaxMin, since this branch never positions
                ' LblDeficit itself.
                Hau = LblDeficit.Location.Y + LblDeficit.Size.Height + Marge_Fond

                Lar = TitrMinReq.Location.X + TitrMinReq.Size.Width + 20
                ' FormDgt is used without a Nothing check, so this page needs it to exist. The
                ' group is refreshed for the combo index of the current mode plus 1.
                If ModAll Then
                    Rafraichir_GroupMaxMin(FormDgt.IdComboBlp + 1)
                Else
                    Rafraichir_GroupMaxMin(FormDgt.IdComboByc + 1)
                End If

            Case EnumForm_PAR.MAX_HEBDO

                Lbl_Const01_12pt.Location = New Point(marge, EcarBord + 5)  'MODIF LANGUE
                ' The default-value arrow sits just after the caption. The hours up-down starts 50
                ' pixels after the caption, leaving room for the arrow.
                ValParDef_Flec.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 5, Lbl_Const01_12pt.Location.Y - 6)

                UpDoMaxHrsHeb.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 50, Lbl_Const01_12pt.Location.Y)
                LblMns.Location = New Point(UpDoMaxHrsHeb.Location.X + UpDoMaxHrsHeb.Size.Width + 2, UpDoMaxHrsHeb.Location.Y + 3)
                BttnValParDef_Ok.Location = New Point(LblMns.Location.X + LblMns.Size.Width + 35, Lbl_Const01_12pt.Location.Y - 2)
                BttnCan.Location = New Point(BttnValParDef_Ok.Location.X + BttnValParDef_Ok.Size.Width + 10, BttnValParDef_Ok.Location.Y)

                ' The second line, the apply-to-all row, starts 40 pixels lower, with its label
                ' and button 10 pixels lower still.
                MAJForAll_Flec.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + 40)
                LblMAJForAll.Location = New Point(MAJForAll_Flec.Location.X + MAJForAll_Flec.Width + 5, Lbl_Const01_12pt.Location.Y + 50)
                BttnMAJForALL.Location = New Point(LblMAJForAll.Location.X + LblMAJForAll.Size.Width + 15, LblMAJForAll.Location.Y - 3)
                ' The width follows whichever line ends further right: the cancel button or the
                ' apply-to-all button.
                If BttnCan.Location.X + BttnCan.Size.Width > BttnMAJForALL.Location.X + BttnMAJForALL.Width Then
                    Lar = BttnCan.Location.X + BttnCan.Size.Width + 25
                Else
                    Lar = BttnMAJForALL.Location.X + BttnMAJForALL.Width + 25
                End If
                Hau = BttnMAJForALL.Location.Y + BttnMAJForALL.Size.Height + 50

                ' The maximum is whole hours from MaxMnsParSem using integer division; for
                ' instance 2880 minutes would give 48. The stored default is clamped to 0 up to
                ' that value before it is loaded.
                UpDoMaxHrsHeb.Maximum = MaxMnsParSem \ 60
                UpDoMaxHrsHeb.Minimum = 0
                If My.Settings.MaxHebdoParDef < UpDoMaxHrsHeb.Minimum Then My.Settings.MaxHebdoParDef = UpDoMaxHrsHeb.Minimum
                If My.Settings.MaxHebdoParDef > UpDoMaxHrsHeb.Maximum Then My.Settings.MaxHebdoParDef = UpDoMaxHrsHeb.Maximum

                SaisieActive = False
                UpDoMaxHrsHeb.Value = My.Settings.MaxHebdoParDef
                SaisieActive = True
                BttnValParDef_Ok.BackColor = Color.Gainsboro
                BttnValParDef_Ok.ForeColor = Color.Black
                AddHandler BttnValParDef_Ok.Paint, AddressOf Bttn_Paint3D
                BttnMAJForALL.BackColor = Color.Gainsboro
                BttnMAJForALL.ForeColor = Color.Black
                AddHandler BttnMAJForALL.Paint, AddressOf Bttn_Paint3D

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                ValParDef_Flec.Visible = True
                UpDoMaxHrsHeb.Visible = True
                LblMns.Visible = True
                BttnValParDef_Ok.Visible = True
                BttnCan.Visible = True

                MAJForAll_Flec.Visible = True
                LblMAJForAll.Visible = True  'MODIF LANGUE
                BttnMAJForALL.Visible = True
                ' Apply-to-all is enabled only when the form of the current mode exists: FormAll
                ' in All mode, FormYll otherwise.
                BttnMAJForALL.Enabled = (ModAll And FormAll IsNot Nothing) Or (Not ModAll And FormYll IsNot Nothing)

            Case EnumForm_PAR.ENREG
                AddHandler Bttn_Contact.Paint, AddressOf Bttn_Paint3D
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                Lbl_TitrNoUt.Location = New Point(marge, EcarBord)
                ' The user number appears as both a label and a text box at the same place. Only
                ' one of them is shown, depending on ModeZozo.
                Lbl_NoUt.Location = New Point(Lbl_TitrNoUt.Location.X + Lbl_TitrNoUt.Size.Width + 15, Lbl_TitrNoUt.Location.Y)
                TextBox_NoUt.Location = New Point(Lbl_NoUt.Location.X, Lbl_NoUt.Location.Y - 2)

                Lbl_Mail.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_TitrNoUt.Location.Y + Lbl_TitrNoUt.Size.Height + 25)
                TextBox_Mail.Location = New Point(Lbl_Mail.Location.X + Lbl_Mail.Size.Width + 5, Lbl_Mail.Location.Y - 4)

                Lbl_TitrNoLic.Location = New Point(Lbl_TitrNoUt.Location.X, Lbl_Mail.Location.Y + Lbl_Mail.Size.Height + 25)
                TextBox_NoLic.Location = New Point(Lbl_TitrNoLic.Location.X + Lbl_TitrNoLic.Size.Width + 5, Lbl_TitrNoLic.Location.Y - 4)

                ' The copy button and the cancel button are right-aligned with the mail box.
                ' PanelCouronne is right-aligned with it at the top of the form.
                Bttn_Copier.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - Bttn_Copier.Size.Width, Lbl_NoUt.Location.Y - 6)

                PanelCouronne.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - PanelCouronne.Size.Width, 10)

                BttnCan.Location = New Point(TextBox_Mail.Location.X + TextBox_Mail.Size.Width - BttnCan.Size.Width, Lbl_TitrNoLic.Location.Y - 2)

                ' The panel goes under the cancel button, spans from the margin to the cancel
                ' button's right edge, and is 140 high.
                PanelEnreg.Location = New Point(marge, BttnCan.Location.Y + BttnCan.Size.Height + 20)
                PanelEnreg.Size = New Size(BttnCan.Location.X + BttnCan.Size.Width - marge, 140)
                PanelEnreg.BackColor = Color.Gainsboro
                PanelEnreg.ForeColor = Color.Black

                ' Lbl_Enr3 is not positioned in this branch, so the contact button follows
                ' wherever Lbl_Enr3 currently sits.
                Bttn_Contact.Location = New Point(Lbl_Enr3.Location.X + Lbl_Enr3.Size.Width + 8, Lbl_Enr3.Location.Y - 4)
                Lbl_NoUt.Text = My.Settings.IDEnreg.ToString

                SaisieActive = False
                TextBox_NoUt.Text = My.Settings.IDEnreg.ToString
                TextBox_Mail.Text = My.Settings.E_Mail
                TextBox_NoLic.Text = My.Settings.CODELic.ToString
                SaisieActive = True
                ' And does not short-circuit, so both comparisons always run and the first entry
                ' of ClsVac.lstVac must exist even when the session names differ.
                ModeZozo = (NomSessEnCours = BarbaSess And ClsVac.lstVac(0).CodAdmin.Trim(" "c) = BarbaCode)
                ' In ModeZozo the licence code is shown with Voir_CODELic. Otherwise the stored
                ' code is passed to Test_CODELic.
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

            Case EnumForm_PAR.ZOOM_IHM
                Dim LargTitr As Integer = 0
                ' The labels are rebuilt for every index from 0 to MaxModZoom inclusive, and any
                ' earlier instance is disposed first, so repeated visits do not pile up controls.
                ' The last label is bold.
                For CptModZoom = 0 To MaxModZoom
                    If LblZoomMod(CptModZoom) IsNot Nothing Then LblZoomMod(CptModZoom).Dispose()
                    LblZoomMod(CptModZoom) = New Label
                    With LblZoomMod(CptModZoom)
                        .AutoSize = True
                        If CptModZoom = MaxModZoom Then
                            .Font = New Font("Palatino Linotype", 11, FontStyle.Bold)
                        Else
                            .Font = New Font("Palatino Linotype", 10, FontStyle.Regular)
                        End If
                        .Location = New Point(marge, EcarBord + CptModZoom * 40)
                        .Visible = True

                        If .Size.Width > LargTitr Then LargTitr = .Size.Width
                    End With
                    Me.Controls.Add(LblZoomMod(CptModZoom))
                Next

                ' Indices 0 to 7 are assigned here, so MaxModZoom must be at least 7.
                LblZoomMod(0).Text = "  " + FormCOP_MainTit_Txt + "  : "
                LblZoomMod(1).Text = "  " + FormANT_MainTit_Txt + "  : "
                LblZoomMod(2).Text = "  " + FormGNT_MainTit_Txt + "  : "
                LblZoomMod(3).Text = "  " + FormDGT_MainTit_Txt + "  : "
                LblZoomMod(4).Text = FormLLa_MainTit_Txt + "  : "
                LblZoomMod(5).Text = "  " + FormVAC_MainTit_Txt + "  : "
                LblZoomMod(6).Text = "  " + FormAIN_DistribEtc_Txt + "  :   "
                LblZoomMod(7).Text = "  " + COMForm_ToutSelect_Txt + "  : "
                ' Widths are taken again now that the texts are set. LargTitr ends as the widest
                ' title, and every trackbar starts after it.
                For CptModZoom = 0 To MaxModZoom
                    If LblZoomMod(CptModZoom).Size.Width > LargTitr Then LargTitr = LblZoomMod(CptModZoom).Size.Width
                Next

                For CptModZoom = 0 To MaxModZoom
                    If TrackBarZoomMod(CptModZoom) IsNot Nothing Then TrackBarZoomMod(CptModZoom).Dispose()
                    TrackBarZoomMod(CptModZoom) = New TrackBar
                    With TrackBarZoomMod(CptModZoom)
                        ' Each trackbar runs from 70 to 120 in ticks of 5, a 70 to 120 percent
                        ' zoom. Its name is stored in TrackBarZoomMod_Name at the same index.
                        .Location = New Point(2 * marge + LargTitr, EcarBord + CptModZoom * 40)
                        .Size = New Size(224, 45)
                        .Minimum = 70
                        .Maximum = 120
                        .TickFrequency = 5
                        .Name = "Combo_" & CptModZoom
                        TrackBarZoomMod_Name(CptModZoom) = .Name
                        .Visible = True
                    End With
                    Me.Controls.Add(TrackBarZoomMod(CptModZoom))
                    ' The handler is attached before the values are loaded below, so those loads
                    ' raise ValueChanged while SaisieActive is False.
                    AddHandler TrackBarZoomMod(CptModZoom).ValueChanged, AddressOf TrackBarZoomMod_change
                Next

                SaisieActive = False
                ' Each coefficient is scaled to a percentage and rounded by CInt; for example 0.85
                ' gives 85. Index 7 is never set, and since setting Minimum to 70 moves the
                ' default Value up to 70, it keeps 70.
                TrackBarZoomMod(0).Value = CInt(CoeffParamAff * 100)
                TrackBarZoomMod(1).Value = CInt(CoeffTeamAff * 100)
                TrackBarZoomMod(2).Value = CInt(CoeffMissAff * 100)
                TrackBarZoomMod(3).Value = CInt(CoeffPersAff * 100)
                TrackBarZoomMod(4).Value = CInt(CoeffCellAff * 100)
                TrackBarZoomMod(5).Value = CInt(CoeffTaskAff * 100)
                TrackBarZoomMod(6).Value = CInt(CoeffDistAff * 100)

                For CptMod = 0 To MaxModZoom
                    If LblValZoomMod(CptMod) IsNot Nothing Then LblValZoomMod(CptMod).Dispose()
                    LblValZoomMod(CptMod) = New Label
                    With LblValZoomMod(CptMod)
                        .Location = New Point(TrackBarZoomMod(CptMod).Location.X + TrackBarZoomMod(CptMod).Size.Width + 20, EcarBord + CptMod * 40)
                        .Size = New Size(90, 40)
                        .Font = New Font("Palatino Linotype", 10, FontStyle.Regular)
                        .BackColor = Color.Transparent
                        .Visible = True
                    End With
                    Me.Controls.Add(LblValZoomMod(CptMod))
                    ' Every value label except the last shows its trackbar as a percentage. The
                    ' last one stays empty.
                    If CptMod < MaxModZoom Then
                        LblValZoomMod(CptMod).Text = TrackBarZoomMod(CptMod).Value.ToString + "  %"
                    End If
                Next
                TestAllTrackBar()

                ' The OK button lines up with the trackbars, 35 pixels below the last value label.
                ' The cancel button follows 20 pixels to its right.
                BttnZoomModOk.Location = New Point(TrackBarZoomMod(0).Location.X, LblValZoomMod(MaxModZoom).Location.Y + LblValZoomMod(MaxModZoom).Size.Height + 35)
                BttnZoomModOk.BackColor = Color.Gainsboro
                BttnZoomModOk.ForeColor = Color.Black
                BttnCan.Location = New Point(BttnZoomModOk.Location.X + BttnZoomModOk.Size.Width + 20, BttnZoomModOk.Location.Y)
                Lar = LblValZoomMod(MaxModZoom).Location.X + LblValZoomMod(MaxModZoom).Size.Width - 20
                Hau = BttnCan.Location.Y + 80

                Set_BttnSys(BttnZoomModOk, Color.Gainsboro)
                AddHandler BttnZoomModOk.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnZoomModOk.Visible = True

            Case EnumForm_PAR.VACATIONS_MAX_CONSEC

                LblMaxVaCons.Location = New Point(marge, EcarBord)
                Lbl2pVaCons.Location = New Point(LblMaxVaCons.Location.X + LblMaxVaCons.Size.Width + 1, LblMaxVaCons.Location.Y)
                UpDoMaxVaCons.Location = New Point(Lbl2pVaCons.Location.X + Lbl2pVaCons.Size.Width + 2, LblMaxVaCons.Location.Y)
                ' The three up-downs allow 0 to 9, 0 to 10 and 0 to 72. All three share one
                ' layout: label, colon label, up-down.
                UpDoMaxVaCons.Minimum = 0
                UpDoMaxVaCons.Maximum = 9

                LblMaxDeTouVa.Location = New Point(marge, LblMaxVaCons.Location.Y + LblMaxVaCons.Size.Height + 20)
                Lbl2pDeTouVa.Location = New Point(LblMaxDeTouVa.Location.X + LblMaxDeTouVa.Size.Width + 1, LblMaxDeTouVa.Location.Y)
                UpDoMaxDeTouVa.Location = New Point(Lbl2pDeTouVa.Location.X + Lbl2pDeTouVa.Size.Width + 2, LblMaxDeTouVa.Location.Y)
                UpDoMaxDeTouVa.Minimum = 0
                UpDoMaxDeTouVa.Maximum = 10

                LblMaxHrConsec.Location = New Point(marge, LblMaxDeTouVa.Location.Y + LblMaxDeTouVa.Size.Height + 20)
                Lbl2pHrConsec.Location = New Point(LblMaxHrConsec.Location.X + LblMaxHrConsec.Size.Width + 1, LblMaxHrConsec.Location.Y)
                UpDoMaxHrConsec.Location = New Point(Lbl2pHrConsec.Location.X + Lbl2pHrConsec.Size.Width + 2, LblMaxHrConsec.Location.Y)
                UpDoMaxHrConsec.Minimum = 0
                UpDoMaxHrConsec.Maximum = 72


                LblMns.Location = New Point(UpDoMaxHrConsec.Location.X + UpDoMaxHrConsec.Size.Width + 4, LblMaxHrConsec.Location.Y + 2)

                Lar = LblMns.Location.X + LblMns.Size.Width + 80
                Hau = LblMns.Location.Y + LblMns.Size.Height + 50
                ' The cancel button is right-aligned 20 pixels inside the computed width, on the
                ' first line.
                BttnCan.Location = New Point(Lar - BttnCan.Width - 20, LblMaxVaCons.Location.Y - 2)

                SaisieActive = False
                ' Settings are clamped only on the high side. A negative stored value makes its
                ' Value assignment throw, which is caught and reported. Any assignments after the
                ' failing one are then skipped for this opening.
                Try

                    If My.Settings.MaxDeTouVa > UpDoMaxDeTouVa.Maximum Then My.Settings.MaxDeTouVa = UpDoMaxDeTouVa.Maximum
                    UpDoMaxDeTouVa.Value = My.Settings.MaxDeTouVa

                    If My.Settings.MaxVaConsec > UpDoMaxVaCons.Maximum Then My.Settings.MaxVaConsec = UpDoMaxVaCons.Maximum
                    UpDoMaxVaCons.Value = My.Settings.MaxVaConsec

                    If My.Settings.MaxHrConsec > UpDoMaxHrConsec.Maximum Then My.Settings.MaxHrConsec = UpDoMaxHrConsec.Maximum
                    UpDoMaxHrConsec.Value = My.Settings.MaxHrConsec

                Catch ex As Exception
                    MessageBox.Show("Dépassement de limite.", "Anomalie du paramétrage.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End Try

                SaisieActive = True

                Colorer_ParamParDéf()
                BttnCan.Visible = True
                LblMaxDeTouVa.Visible = True
                UpDoMaxDeTouVa.Visible = True
                LblMaxVaCons.Visible = True
                UpDoMaxVaCons.Visible = True
                LblMaxHrConsec.Visible = True  'MODIF LANGUE

                UpDoMaxHrConsec.Visible = True
                Lbl2pDeTouVa.Visible = True
                Lbl2pVaCons.Visible = True
                Lbl2pHrConsec.Visible = True
                LblMns.Visible = True

            Case EnumForm_PAR.COULEUR_DIMENS
                ' Both helpers lay this page out. Lar and Hau are then read from Bttn_Defaut and
                ' LblBridage as the helpers left them.
                Rafraichir_TrackBarRessources()
                Dimmension_GroupMemoMin()

                Lar = Bttn_Defaut.Location.X + Bttn_Defaut.Size.Width + 40
                Hau = LblBridage.Location.Y + LblBridage.Size.Height + 45

                Bttn_Defaut.BackColor = Color.Gainsboro
                Bttn_Defaut.ForeColor = Color.Black
                AddHandler Bttn_Defaut.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                Lbl_Const02_12pt.Visible = True  'MODIF LANGUE

                TrackBarRessources.Visible = True
                Lbl_Times01_12pt.Visible = True  'MODIF LANGUE
                LblBridage.Visible = True
                Bttn_Defaut.Visible = True

            Case EnumForm_PAR.CONTACTEZ_zZOZO
                Bttn_Copier.BackColor = Color.Gainsboro
                Bttn_Copier.ForeColor = Color.Black
                AddHandler Bttn_Copier.Paint, AddressOf Bttn_Paint3D
                Bttn_Contact.BackColor = Color.Gainsboro
                Bttn_Contact.ForeColor = Color.Black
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
                ' Same layout as the registration page, but showing the reset identifier. The mail
                ' and licence boxes are emptied with the flag down.
                Lbl_NoUt.Text = My.Settings.IDReset.ToString
                SaisieActive = False
                TextBox_NoUt.Text = My.Settings.IDReset.ToString
                TextBox_Mail.Text = ""
                TextBox_NoLic.Text = ""
                SaisieActive = True
                ModeZozo = (NomSessEnCours = BarbaSess And ClsVac.lstVac(0).CodAdmin.Trim(" "c) = BarbaCode)
                ' The reset code is revealed only in ModeZozo, which is computed exactly as on the
                ' registration page.
                If ModeZozo Then Voir_CODERes()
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

                Lar = PanelEnreg.Location.X + PanelEnreg.Size.Width + 14
                Hau = PanelEnreg.Location.Y + PanelEnreg.Size.Height + 39

            Case EnumForm_PAR.COMBINAISONS

                ' marge is a shared field. This 15, like the 25 set for the Excel page, stays in
                ' force for every page drawn afterwards until another branch changes it.
                marge = 15
                ' The trackbar is updated and the group sized before Lar and Hau are read from
                ' LblComb and LblRemComb, which those calls are left to place.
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

            Case EnumForm_PAR.CELLULES_EXCELL
                marge = 25
                ' LargGauche is where every trackbar starts: the widest of the three captions plus
                ' the margin and 20 pixels.
                Dim LargGauche As Integer = Lbl_Const01_12pt.Size.Width
                If Lbl_Const02_12pt.Size.Width > LargGauche Then LargGauche = Lbl_Const02_12pt.Size.Width
                If TitrTailleFont.Size.Width > LargGauche Then LargGauche = TitrTailleFont.Size.Width
                LargGauche = marge + LargGauche + 20

                ' The rows begin below the top button line: margin plus cancel button height plus
                ' 30. The cancel and default buttons share that top line.
                Lbl_Const01_12pt.Location = New Point(marge, marge + BttnCan.Size.Height + 30)
                TBarLarCellExcell.Location = New Point(LargGauche, Lbl_Const01_12pt.Location.Y)
                LblLarCellExcell.Location = New Point(LargGauche + TBarLarCellExcell.Size.Width + 15, Lbl_Const01_12pt.Location.Y)
                Lbl_Const02_12pt.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const01_12pt.Location.Y + Lbl_Const01_12pt.Size.Height + 25)
                TBarHauCellExcell.Location = New Point(LargGauche, Lbl_Const02_12pt.Location.Y)
                LblHauCellExcell.Location = New Point(LblLarCellExcell.Location.X, Lbl_Const02_12pt.Location.Y)
                TitrTailleFont.Location = New Point(Lbl_Const01_12pt.Location.X, Lbl_Const02_12pt.Location.Y + Lbl_Const02_12pt.Size.Height + 25)
                TBarTailleFont.Location = New Point(LargGauche, TitrTailleFont.Location.Y)
                LblTailleFont.Location = New Point(LblLarCellExcell.Location.X, TitrTailleFont.Location.Y)
                CheckLightExcel.Location = New Point(Lbl_Const01_12pt.Location.X, TitrTailleFont.Location.Y + TitrTailleFont.Size.Height + 25)

                BttnCan.Location = New Point(marge, marge)
                ' The default button is right-aligned with the right edge of the width value
                ' label.
                BttnDéfExcel.Location = New Point(LblLarCellExcell.Location.X + LblLarCellExcell.Size.Width - BttnDéfExcel.Size.Width, marge)

                Lar = LblLarCellExcell.Location.X + LblLarCellExcell.Size.Width + 40
                Hau = CheckLightExcel.Location.Y + CheckLightExcel.Size.Height + 60

                ' An out-of-range height or width, too low or too high, is reset to the trackbar
                ' minimum before being loaded.
                If My.Settings.HauCellExcel < TBarHauCellExcell.Minimum Or My.Settings.HauCellExcel > TBarHauCellExcell.Maximum Then My.Settings.HauCellExcel = TBarHauCellExcell.Minimum
                If My.Settings.LarCellExcel < TBarLarCellExcell.Minimum Or My.Settings.LarCellExcel > TBarLarCellExcell.Maximum Then My.Settings.LarCellExcel = TBarLarCellExcell.Minimum

                SaisieActive = False
                TBarHauCellExcell.Value = My.Settings.HauCellExcel
                TBarLarCellExcell.Value = My.Settings.LarCellExcel
                TBarTailleFont.Value = My.Settings.TFontExcel
                ' The checkbox shows the light export, the inverse of the FullExcel setting.
                CheckLightExcel.Checked = Not My.Settings.FullExcel
                SaisieActive = True

                ' Height and width are displayed as an offset from their trackbar minimum, while
                ' the font size is displayed as is. For example, a minimum of 10 and a value of 25
                ' show 15.
                LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString
                LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString
                LblTailleFont.Text = (TBarTailleFont.Value).ToString
                Colorer_LblTailleFont()

                BttnDéfExcel.BackColor = Color.Gainsboro
                BttnDéfExcel.ForeColor = Color.Black
                AddHandler BttnDéfExcel.Paint, AddressOf Bttn_Paint3D
                BttnCan.Visible = True
                BttnDéfExcel.Visible = True  'MODIF LANGUE
                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE  Larg AND MODE PAGE
                Lbl_Const02_12pt.Visible = True  'MODIF LANGUE  Larg AND MODE PAGE

                TBarHauCellExcell.Visible = True   'Moins Hau() -> LargCellule(), rendu ilisible sinon.
                TBarLarCellExcell.Visible = True
                LblHauCellExcell.Visible = True
                LblLarCellExcell.Visible = True
                TitrTailleFont.Visible = True  'MODIF LANGUE
                TBarTailleFont.Visible = True
                LblTailleFont.Visible = True
                CheckLightExcel.Visible = True

            Case EnumForm_PAR.ONGLET_REPRESENTAT

                Lbl_Const01_12pt.Location = New Point(marge, 30)
                BttnRad_1.Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + 30, Lbl_Const01_12pt.Location.Y)
                BttnRad_2.Location = New Point(BttnRad_1.Location.X, BttnRad_1.Location.Y + BttnRad_1.Size.Height + 30)
                BttnRad_3.Location = New Point(BttnRad_2.Location.X, BttnRad_2.Location.Y + BttnRad_2.Size.Height + 30)
                BttnRad_4.Location = New Point(BttnRad_3.Location.X, BttnRad_3.Location.Y + BttnRad_3.Size.Height + 30)
                BttnRad_5.Location = New Point(BttnRad_4.Location.X, BttnRad_4.Location.Y + BttnRad_4.Size.Height + 30)
                ' The cancel button sits at the top right. The border-colour checkbox sits to the
                ' right of the last radio.
                BttnCan.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 190, Lbl_Const01_12pt.Location.Y)
                CheckCoulBord.Location = New Point(BttnRad_5.Location.X + BttnRad_5.Size.Width + 150, BttnRad_5.Location.Y + 4)
                ' One sample button is built for each element of ModBttnLLC.
                For CptLC = 0 To ModBttnLLC.Count - 1

                    Creer_ModBttnLLC(CptLC)

                Next

                Lar = BttnCan.Location.X + BttnCan.Size.Width + 30
                Hau = BttnRad_5.Location.Y + BttnRad_5.Size.Height + 60
                SaisieActive = False
                If ModAll Then
                    ' Styles 0 to 4 select the five radios in order, and any other value checks
                    ' none. The border checkbox is loaded for the current mode but shown only for
                    ' style 4.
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
                    CheckCoulBord.Checked = My_Settings_ClairBordA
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
                    CheckCoulBord.Checked = My_Settings_ClairBordY
                    CheckCoulBord.Visible = My_Settings_Style3DY = 4
                End If
                SaisieActive = True

                Lbl_Const01_12pt.Visible = True  'MODIF LANGUE
                BttnRad_2.Visible = True
                BttnRad_3.Visible = True
                BttnRad_4.Visible = True
                BttnRad_5.Visible = True
                BttnRad_1.Visible = True
                BttnCan.Visible = True
        End Select

        ' Runs after every branch, using the Lar and Hau just computed. SaisieActive is raised at
        ' the very end so it is True even after branches that never set it back themselves.
        Me.Dimensionner()
        Me.Focus()
        SaisieActive = True
    End Sub

End Class
