Partial Class Form_PAR
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_PAR))
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1a As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.DTPickRefOtt = New System.Windows.Forms.DateTimePicker()
        Me.Lbl_Const01_12pt = New System.Windows.Forms.Label()
        Me.TitrZoomCell = New System.Windows.Forms.Label()
        Me.TrackBarZoomCell = New System.Windows.Forms.TrackBar()
        Me.BttnZoomCellOk = New System.Windows.Forms.Button()
        Me.LblThème = New System.Windows.Forms.Label()
        Me.ComboThème = New System.Windows.Forms.ComboBox()
        Me.BttnThèmeSupprim = New System.Windows.Forms.Button()
        Me.BttnThèmeAjout = New System.Windows.Forms.Button()
        Me.ComboCyclOtt = New System.Windows.Forms.ComboBox()
        Me.LblChoixPériode = New System.Windows.Forms.Label()
        Me.BttnPériodOk = New System.Windows.Forms.Button()
        Me.BttnCan = New System.Windows.Forms.Button()
        Me.BttnRefOttOk = New System.Windows.Forms.Button()
        Me.BttnThèmOk = New System.Windows.Forms.Button()
        Me.LblImport = New System.Windows.Forms.Label()
        Me.RadioPln = New System.Windows.Forms.RadioButton()
        Me.RadioCyc = New System.Windows.Forms.RadioButton()
        Me.LblFrom = New System.Windows.Forms.Label()
        Me.CheckPlan = New System.Windows.Forms.CheckBox()
        Me.CheckCop = New System.Windows.Forms.CheckBox()
        Me.CheckDgt = New System.Windows.Forms.CheckBox()
        Me.CheckVac = New System.Windows.Forms.CheckBox()
        Me.CheckGnt = New System.Windows.Forms.CheckBox()
        Me.CheckObj = New System.Windows.Forms.CheckBox()
        Me.CheckEqui = New System.Windows.Forms.CheckBox()
        Me.PanelImport = New System.Windows.Forms.Panel()
        Me.PanelFrom = New System.Windows.Forms.Panel()
        Me.ComboFrom = New System.Windows.Forms.ComboBox()
        Me.ContextMS_PAR = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.BttnRepChange = New System.Windows.Forms.Button()
        Me.TextReplan = New System.Windows.Forms.TextBox()
        Me.RadioPermutSurZon = New System.Windows.Forms.RadioButton()
        Me.RadioPermutSurCyc = New System.Windows.Forms.RadioButton()
        Me.TextMdp1 = New System.Windows.Forms.TextBox()
        Me.BttnMdpOk = New System.Windows.Forms.Button()
        Me.TextMdp2 = New System.Windows.Forms.TextBox()
        Me.ComboLangue = New System.Windows.Forms.ComboBox()
        Me.RadioSam = New System.Windows.Forms.RadioButton()
        Me.RadioDim = New System.Windows.Forms.RadioButton()
        Me.BttnCorrespondOk = New System.Windows.Forms.Button()
        Me.LblPlanning = New System.Windows.Forms.Label()
        Me.LblCycle = New System.Windows.Forms.Label()
        Me.BttnModelOk = New System.Windows.Forms.Button()
        Me.ComboModel = New System.Windows.Forms.ComboBox()
        Me.LblInfoMod3 = New System.Windows.Forms.Label()
        Me.LblInfoMod1 = New System.Windows.Forms.Label()
        Me.ComboFinHrNuit = New System.Windows.Forms.ComboBox()
        Me.LblHrNuitFin = New System.Windows.Forms.Label()
        Me.ComboFinMnNuit = New System.Windows.Forms.ComboBox()
        Me.LblNuitVers = New System.Windows.Forms.Label()
        Me.ComboDebMnNuit = New System.Windows.Forms.ComboBox()
        Me.ComboDebHrNuit = New System.Windows.Forms.ComboBox()
        Me.LblHrNuitDeb = New System.Windows.Forms.Label()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BttnGntSuiv = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnGntPréc = New System.Windows.Forms.Button()
        Me.LblNomGnt = New System.Windows.Forms.Label()
        Me.LblInfoMod2 = New System.Windows.Forms.Label()
        Me.LblAucunMod = New System.Windows.Forms.Label()
        Me.BttnAjoutUser = New System.Windows.Forms.Button()
        Me.ComboUser = New System.Windows.Forms.ComboBox()
        Me.CheckUtil = New System.Windows.Forms.CheckBox()
        Me.UpDoCalend = New System.Windows.Forms.NumericUpDown()
        Me.BttnControl_Compt = New System.Windows.Forms.Button()
        Me.BttnControl_Regle = New System.Windows.Forms.Button()
        Me.BttnControl_Attrib = New System.Windows.Forms.Button()
        Me.Bttn_Compt = New System.Windows.Forms.Button()
        Me.Bttn_Regle = New System.Windows.Forms.Button()
        Me.Bttn_Attrib = New System.Windows.Forms.Button()
        Me.CheckSaufExt = New System.Windows.Forms.CheckBox()
        Me.CheckSaufInd = New System.Windows.Forms.CheckBox()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.BttnPrestOk = New System.Windows.Forms.Button()
        Me.BttnLongDuCycle = New System.Windows.Forms.Button()
        Me.UpDoTaillePage = New System.Windows.Forms.NumericUpDown()
        Me.UpDoTransPage = New System.Windows.Forms.NumericUpDown()
        Me.BttnRad_2 = New System.Windows.Forms.RadioButton()
        Me.BttnRad_3 = New System.Windows.Forms.RadioButton()
        Me.BttnRad_4 = New System.Windows.Forms.RadioButton()
        Me.BttnRad_5 = New System.Windows.Forms.RadioButton()
        Me.BttnRad_1 = New System.Windows.Forms.RadioButton()
        Me.BttnRad4 = New System.Windows.Forms.RadioButton()
        Me.BttnRad2 = New System.Windows.Forms.RadioButton()
        Me.TitrCptTot = New System.Windows.Forms.Label()
        Me.TitrMaxHeb = New System.Windows.Forms.Label()
        Me.TitrConsec = New System.Windows.Forms.Label()
        Me.BttnProlongOk = New System.Windows.Forms.Button()
        Me.LblBaseHor = New System.Windows.Forms.Label()
        Me.UpDoHrBasObj = New System.Windows.Forms.NumericUpDown()
        Me.LblHrObj = New System.Windows.Forms.Label()
        Me.UpDoMnBasObj = New System.Windows.Forms.NumericUpDown()
        Me.BttnRad3 = New System.Windows.Forms.RadioButton()
        Me.BttnRad1 = New System.Windows.Forms.RadioButton()
        Me.TitrMaxTol = New System.Windows.Forms.Label()
        Me.TitrMinReq = New System.Windows.Forms.Label()
        Me.LblMaxTot = New System.Windows.Forms.Label()
        Me.LblMinTot = New System.Windows.Forms.Label()
        Me.LblDeficit = New System.Windows.Forms.Label()
        Me.LblSurPlus = New System.Windows.Forms.Label()
        Me.TitrHeurEffect = New System.Windows.Forms.Label()
        Me.Lbl_MinPourSem = New System.Windows.Forms.Label()
        Me.Lbl_MaxPourSem = New System.Windows.Forms.Label()
        Me.TitrSurpluDefit = New System.Windows.Forms.Label()
        Me.TitrTotaux = New System.Windows.Forms.Label()
        Me.LblComboWeekOtt = New System.Windows.Forms.Label()
        Me.Lbl_TitrNoLic = New System.Windows.Forms.Label()
        Me.TextBox_NoLic = New System.Windows.Forms.TextBox()
        Me.Lbl_TitrNoUt = New System.Windows.Forms.Label()
        Me.Lbl_NoUt = New System.Windows.Forms.Label()
        Me.Lbl_Mail = New System.Windows.Forms.Label()
        Me.TextBox_Mail = New System.Windows.Forms.TextBox()
        Me.TextBox_NoUt = New System.Windows.Forms.TextBox()
        Me.PanelCouronne = New System.Windows.Forms.Panel()
        Me.BttnLLcDeRef = New System.Windows.Forms.Button()
        Me.ComboBackUp = New System.Windows.Forms.ComboBox()
        Me.BttnBackUpOk = New System.Windows.Forms.Button()
        Me.UpDoMaxBackUp = New System.Windows.Forms.NumericUpDown()
        Me.PanelWarning = New System.Windows.Forms.Panel()
        Me.BttnZoomModOk = New System.Windows.Forms.Button()
        Me.PanelEnreg = New System.Windows.Forms.Panel()
        Me.Lbl_Enr2 = New System.Windows.Forms.Label()
        Me.Bttn_Contact = New System.Windows.Forms.Button()
        Me.Lbl_Enr4 = New System.Windows.Forms.Label()
        Me.Lbl_Enr3 = New System.Windows.Forms.Label()
        Me.Lbl_Enr1 = New System.Windows.Forms.Label()
        Me.Bttn_Copier = New System.Windows.Forms.Button()
        Me.LblMaxDeTouVa = New System.Windows.Forms.Label()
        Me.UpDoMaxDeTouVa = New System.Windows.Forms.NumericUpDown()
        Me.UpDoMaxVaCons = New System.Windows.Forms.NumericUpDown()
        Me.LblMaxVaCons = New System.Windows.Forms.Label()
        Me.UpDoMaxHrConsec = New System.Windows.Forms.NumericUpDown()
        Me.LblMaxHrConsec = New System.Windows.Forms.Label()
        Me.LblMns = New System.Windows.Forms.Label()
        Me.Lbl2pHrConsec = New System.Windows.Forms.Label()
        Me.Lbl2pVaCons = New System.Windows.Forms.Label()
        Me.Lbl2pDeTouVa = New System.Windows.Forms.Label()
        Me.BttnPermut = New System.Windows.Forms.Button()
        Me.ComboDgt2 = New System.Windows.Forms.ComboBox()
        Me.ComboDgt1 = New System.Windows.Forms.ComboBox()
        Me.CheckBG = New System.Windows.Forms.CheckBox()
        Me.ComboBG = New System.Windows.Forms.ComboBox()
        Me.CheckSaufParam = New System.Windows.Forms.CheckBox()
        Me.CheckSaufControl = New System.Windows.Forms.CheckBox()
        Me.CheckSaufDistrib = New System.Windows.Forms.CheckBox()
        Me.Bttn_Defaut = New System.Windows.Forms.Button()
        Me.BttnValParDef_Ok = New System.Windows.Forms.Button()
        Me.UpDoMaxHrsHeb = New System.Windows.Forms.NumericUpDown()
        Me.BttnMAJForALL = New System.Windows.Forms.Button()
        Me.LblMAJForAll = New System.Windows.Forms.Label()
        Me.ValParDef_Flec = New System.Windows.Forms.Label()
        Me.MAJForAll_Flec = New System.Windows.Forms.Label()
        Me.TextQuestSecret = New System.Windows.Forms.TextBox()
        Me.Lbl_Reinit = New System.Windows.Forms.Label()
        Me.TrackBarRessources = New System.Windows.Forms.TrackBar()
        Me.Lbl_Times01_12pt = New System.Windows.Forms.Label()
        Me.Lbl_Const02_12pt = New System.Windows.Forms.Label()
        Me.Lbl_QuestSecret = New System.Windows.Forms.Label()
        Me.CheckBGAlea = New System.Windows.Forms.CheckBox()
        Me.UpDoBGAlea = New System.Windows.Forms.NumericUpDown()
        Me.BttnSelecThèmes = New System.Windows.Forms.Button()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TitrBilCharts = New System.Windows.Forms.Label()
        Me.Lbl_DivDgt = New System.Windows.Forms.Label()
        Me.TitrParTask = New System.Windows.Forms.Label()
        Me.LblValComb = New System.Windows.Forms.Label()
        Me.LblComb = New System.Windows.Forms.Label()
        Me.LblMaxComb = New System.Windows.Forms.Label()
        Me.LblRemComb = New System.Windows.Forms.Label()
        Me.TBarComb = New System.Windows.Forms.TrackBar()
        Me.BttnDéfComb = New System.Windows.Forms.Button()
        Me.TBarHauCellExcell = New System.Windows.Forms.TrackBar()
        Me.TBarLarCellExcell = New System.Windows.Forms.TrackBar()
        Me.LblHauCellExcell = New System.Windows.Forms.Label()
        Me.LblLarCellExcell = New System.Windows.Forms.Label()
        Me.TBarTailleFont = New System.Windows.Forms.TrackBar()
        Me.TitrTailleFont = New System.Windows.Forms.Label()
        Me.LblTailleFont = New System.Windows.Forms.Label()
        Me.BttnDéfExcel = New System.Windows.Forms.Button()
        Me.CheckLightExcel = New System.Windows.Forms.CheckBox()
        Me.CheckCoulBord = New System.Windows.Forms.CheckBox()
        Me.BttnLLcDeRefVis = New System.Windows.Forms.Button()
        Me.TrackBarEtirCell = New System.Windows.Forms.TrackBar()
        Me.LblBridage = New System.Windows.Forms.Label()
        CType(Me.TrackBarZoomCell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelImport.SuspendLayout()
        Me.PanelFrom.SuspendLayout()
        Me.ContextMS_PAR.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoCalend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoTaillePage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoTransPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoHrBasObj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMnBasObj, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxBackUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelWarning.SuspendLayout()
        Me.PanelEnreg.SuspendLayout()
        CType(Me.UpDoMaxDeTouVa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxVaCons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxHrConsec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxHrsHeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarRessources, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoBGAlea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBarComb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBarHauCellExcell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBarLarCellExcell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBarTailleFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarEtirCell, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTPickRefOtt
        '
        Me.DTPickRefOtt.Location = New System.Drawing.Point(193, 12)
        Me.DTPickRefOtt.Name = "DTPickRefOtt"
        Me.DTPickRefOtt.Size = New System.Drawing.Size(199, 20)
        Me.DTPickRefOtt.TabIndex = 0
        '
        'Lbl_Const01_12pt
        '
        Me.Lbl_Const01_12pt.AutoSize = True
        Me.Lbl_Const01_12pt.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.Lbl_Const01_12pt.Location = New System.Drawing.Point(12, 16)
        Me.Lbl_Const01_12pt.Name = "Lbl_Const01_12pt"
        Me.Lbl_Const01_12pt.Size = New System.Drawing.Size(130, 19)
        Me.Lbl_Const01_12pt.TabIndex = 1
        Me.Lbl_Const01_12pt.Text = "Lbl_Const01_12pt"
        '
        'TitrZoomCell
        '
        Me.TitrZoomCell.AutoSize = True
        Me.TitrZoomCell.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrZoomCell.Location = New System.Drawing.Point(172, 86)
        Me.TitrZoomCell.Name = "TitrZoomCell"
        Me.TitrZoomCell.Size = New System.Drawing.Size(119, 18)
        Me.TitrZoomCell.TabIndex = 4
        Me.TitrZoomCell.Text = "Taille de la police"
        '
        'TrackBarZoomCell
        '
        Me.TrackBarZoomCell.Location = New System.Drawing.Point(166, 104)
        Me.TrackBarZoomCell.Maximum = 75
        Me.TrackBarZoomCell.Name = "TrackBarZoomCell"
        Me.TrackBarZoomCell.Size = New System.Drawing.Size(300, 45)
        Me.TrackBarZoomCell.TabIndex = 158
        Me.TrackBarZoomCell.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'BttnZoomCellOk
        '
        Me.BttnZoomCellOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnZoomCellOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnZoomCellOk.Location = New System.Drawing.Point(10, 109)
        Me.BttnZoomCellOk.Name = "BttnZoomCellOk"
        Me.BttnZoomCellOk.Size = New System.Drawing.Size(79, 24)
        Me.BttnZoomCellOk.TabIndex = 159
        Me.BttnZoomCellOk.Text = "DimCell Ok"
        Me.BttnZoomCellOk.UseVisualStyleBackColor = False
        '
        'LblThème
        '
        Me.LblThème.AutoSize = True
        Me.LblThème.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblThème.Location = New System.Drawing.Point(5, 173)
        Me.LblThème.Name = "LblThème"
        Me.LblThème.Size = New System.Drawing.Size(165, 19)
        Me.LblThème.TabIndex = 162
        Me.LblThème.Text = "Sélection du Thème  : "
        '
        'ComboThème
        '
        Me.ComboThème.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboThème.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.ComboThème.FormattingEnabled = True
        Me.ComboThème.Location = New System.Drawing.Point(175, 170)
        Me.ComboThème.Name = "ComboThème"
        Me.ComboThème.Size = New System.Drawing.Size(149, 27)
        Me.ComboThème.TabIndex = 163
        '
        'BttnThèmeSupprim
        '
        Me.BttnThèmeSupprim.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnThèmeSupprim.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnThèmeSupprim.Location = New System.Drawing.Point(427, 173)
        Me.BttnThèmeSupprim.Name = "BttnThèmeSupprim"
        Me.BttnThèmeSupprim.Size = New System.Drawing.Size(80, 23)
        Me.BttnThèmeSupprim.TabIndex = 166
        Me.BttnThèmeSupprim.Text = "Supprimer"
        Me.BttnThèmeSupprim.UseVisualStyleBackColor = False
        '
        'BttnThèmeAjout
        '
        Me.BttnThèmeAjout.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnThèmeAjout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnThèmeAjout.Location = New System.Drawing.Point(344, 173)
        Me.BttnThèmeAjout.Name = "BttnThèmeAjout"
        Me.BttnThèmeAjout.Size = New System.Drawing.Size(77, 23)
        Me.BttnThèmeAjout.TabIndex = 167
        Me.BttnThèmeAjout.Text = "Ajouter"
        Me.BttnThèmeAjout.UseVisualStyleBackColor = False
        '
        'ComboCyclOtt
        '
        Me.ComboCyclOtt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCyclOtt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboCyclOtt.FormattingEnabled = True
        Me.ComboCyclOtt.Location = New System.Drawing.Point(834, 8)
        Me.ComboCyclOtt.Name = "ComboCyclOtt"
        Me.ComboCyclOtt.Size = New System.Drawing.Size(191, 24)
        Me.ComboCyclOtt.TabIndex = 168
        '
        'LblChoixPériode
        '
        Me.LblChoixPériode.AutoSize = True
        Me.LblChoixPériode.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.LblChoixPériode.Location = New System.Drawing.Point(692, 13)
        Me.LblChoixPériode.Name = "LblChoixPériode"
        Me.LblChoixPériode.Size = New System.Drawing.Size(136, 18)
        Me.LblChoixPériode.TabIndex = 169
        Me.LblChoixPériode.Text = "Période souhaitée : "
        '
        'BttnPériodOk
        '
        Me.BttnPériodOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnPériodOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPériodOk.Location = New System.Drawing.Point(1035, 8)
        Me.BttnPériodOk.Name = "BttnPériodOk"
        Me.BttnPériodOk.Size = New System.Drawing.Size(50, 24)
        Me.BttnPériodOk.TabIndex = 170
        Me.BttnPériodOk.Text = "Ok"
        Me.BttnPériodOk.UseVisualStyleBackColor = False
        '
        'BttnCan
        '
        Me.BttnCan.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnCan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnCan.Location = New System.Drawing.Point(480, 10)
        Me.BttnCan.Name = "BttnCan"
        Me.BttnCan.Size = New System.Drawing.Size(70, 24)
        Me.BttnCan.TabIndex = 173
        Me.BttnCan.Text = "Quitter"
        Me.BttnCan.UseVisualStyleBackColor = False
        '
        'BttnRefOttOk
        '
        Me.BttnRefOttOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnRefOttOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRefOttOk.Location = New System.Drawing.Point(398, 10)
        Me.BttnRefOttOk.Name = "BttnRefOttOk"
        Me.BttnRefOttOk.Size = New System.Drawing.Size(76, 24)
        Me.BttnRefOttOk.TabIndex = 172
        Me.BttnRefOttOk.Text = "Valider"
        Me.BttnRefOttOk.UseVisualStyleBackColor = False
        '
        'BttnThèmOk
        '
        Me.BttnThèmOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnThèmOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnThèmOk.Location = New System.Drawing.Point(506, 285)
        Me.BttnThèmOk.Name = "BttnThèmOk"
        Me.BttnThèmOk.Size = New System.Drawing.Size(70, 48)
        Me.BttnThèmOk.TabIndex = 176
        Me.BttnThèmOk.Text = "Ok"
        Me.BttnThèmOk.UseVisualStyleBackColor = False
        '
        'LblImport
        '
        Me.LblImport.AutoSize = True
        Me.LblImport.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblImport.Location = New System.Drawing.Point(3, 10)
        Me.LblImport.Name = "LblImport"
        Me.LblImport.Size = New System.Drawing.Size(294, 19)
        Me.LblImport.TabIndex = 178
        Me.LblImport.Text = "Avec importation des couleurs pour : "
        '
        'RadioPln
        '
        Me.RadioPln.AutoSize = True
        Me.RadioPln.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioPln.Location = New System.Drawing.Point(265, 14)
        Me.RadioPln.Name = "RadioPln"
        Me.RadioPln.Size = New System.Drawing.Size(79, 20)
        Me.RadioPln.TabIndex = 179
        Me.RadioPln.TabStop = True
        Me.RadioPln.Text = "Planning"
        Me.RadioPln.UseVisualStyleBackColor = True
        '
        'RadioCyc
        '
        Me.RadioCyc.AutoSize = True
        Me.RadioCyc.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioCyc.Location = New System.Drawing.Point(365, 14)
        Me.RadioCyc.Name = "RadioCyc"
        Me.RadioCyc.Size = New System.Drawing.Size(57, 20)
        Me.RadioCyc.TabIndex = 180
        Me.RadioCyc.TabStop = True
        Me.RadioCyc.Text = "Cycle"
        Me.RadioCyc.UseVisualStyleBackColor = True
        '
        'LblFrom
        '
        Me.LblFrom.AutoSize = True
        Me.LblFrom.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFrom.Location = New System.Drawing.Point(3, 14)
        Me.LblFrom.Name = "LblFrom"
        Me.LblFrom.Size = New System.Drawing.Size(73, 19)
        Me.LblFrom.TabIndex = 181
        Me.LblFrom.Text = "depuis : "
        '
        'CheckPlan
        '
        Me.CheckPlan.AutoSize = True
        Me.CheckPlan.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckPlan.Location = New System.Drawing.Point(367, 10)
        Me.CheckPlan.Name = "CheckPlan"
        Me.CheckPlan.Size = New System.Drawing.Size(72, 20)
        Me.CheckPlan.TabIndex = 182
        Me.CheckPlan.Text = "Planing"
        Me.CheckPlan.UseVisualStyleBackColor = True
        '
        'CheckCop
        '
        Me.CheckCop.AutoSize = True
        Me.CheckCop.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckCop.Location = New System.Drawing.Point(33, 36)
        Me.CheckCop.Name = "CheckCop"
        Me.CheckCop.Size = New System.Drawing.Size(97, 20)
        Me.CheckCop.TabIndex = 183
        Me.CheckCop.Text = "Paramètres"
        Me.CheckCop.UseVisualStyleBackColor = True
        '
        'CheckDgt
        '
        Me.CheckDgt.AutoSize = True
        Me.CheckDgt.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckDgt.Location = New System.Drawing.Point(275, 36)
        Me.CheckDgt.Name = "CheckDgt"
        Me.CheckDgt.Size = New System.Drawing.Size(68, 20)
        Me.CheckDgt.TabIndex = 184
        Me.CheckDgt.Text = "Agents"
        Me.CheckDgt.UseVisualStyleBackColor = True
        '
        'CheckVac
        '
        Me.CheckVac.AutoSize = True
        Me.CheckVac.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckVac.Location = New System.Drawing.Point(365, 36)
        Me.CheckVac.Name = "CheckVac"
        Me.CheckVac.Size = New System.Drawing.Size(83, 20)
        Me.CheckVac.TabIndex = 185
        Me.CheckVac.Text = "Vacations"
        Me.CheckVac.UseVisualStyleBackColor = True
        '
        'CheckGnt
        '
        Me.CheckGnt.AutoSize = True
        Me.CheckGnt.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckGnt.Location = New System.Drawing.Point(478, 36)
        Me.CheckGnt.Name = "CheckGnt"
        Me.CheckGnt.Size = New System.Drawing.Size(95, 20)
        Me.CheckGnt.TabIndex = 186
        Me.CheckGnt.Text = "Prestations"
        Me.CheckGnt.UseVisualStyleBackColor = True
        '
        'CheckObj
        '
        Me.CheckObj.AutoSize = True
        Me.CheckObj.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckObj.Location = New System.Drawing.Point(478, 10)
        Me.CheckObj.Name = "CheckObj"
        Me.CheckObj.Size = New System.Drawing.Size(79, 20)
        Me.CheckObj.TabIndex = 187
        Me.CheckObj.Text = "Objectifs"
        Me.CheckObj.UseVisualStyleBackColor = True
        '
        'CheckEqui
        '
        Me.CheckEqui.AutoSize = True
        Me.CheckEqui.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckEqui.Location = New System.Drawing.Point(274, 10)
        Me.CheckEqui.Name = "CheckEqui"
        Me.CheckEqui.Size = New System.Drawing.Size(69, 20)
        Me.CheckEqui.TabIndex = 188
        Me.CheckEqui.Text = "Equipe"
        Me.CheckEqui.UseVisualStyleBackColor = True
        '
        'PanelImport
        '
        Me.PanelImport.BackColor = System.Drawing.Color.PaleTurquoise
        Me.PanelImport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelImport.Controls.Add(Me.CheckObj)
        Me.PanelImport.Controls.Add(Me.CheckEqui)
        Me.PanelImport.Controls.Add(Me.CheckPlan)
        Me.PanelImport.Controls.Add(Me.LblImport)
        Me.PanelImport.Controls.Add(Me.CheckCop)
        Me.PanelImport.Controls.Add(Me.CheckGnt)
        Me.PanelImport.Controls.Add(Me.CheckDgt)
        Me.PanelImport.Controls.Add(Me.CheckVac)
        Me.PanelImport.ForeColor = System.Drawing.Color.Black
        Me.PanelImport.Location = New System.Drawing.Point(8, 203)
        Me.PanelImport.Name = "PanelImport"
        Me.PanelImport.Size = New System.Drawing.Size(593, 76)
        Me.PanelImport.TabIndex = 189
        '
        'PanelFrom
        '
        Me.PanelFrom.BackColor = System.Drawing.Color.PaleTurquoise
        Me.PanelFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelFrom.Controls.Add(Me.LblFrom)
        Me.PanelFrom.Controls.Add(Me.ComboFrom)
        Me.PanelFrom.Controls.Add(Me.RadioPln)
        Me.PanelFrom.Controls.Add(Me.RadioCyc)
        Me.PanelFrom.ForeColor = System.Drawing.Color.Black
        Me.PanelFrom.Location = New System.Drawing.Point(10, 285)
        Me.PanelFrom.Name = "PanelFrom"
        Me.PanelFrom.Size = New System.Drawing.Size(485, 60)
        Me.PanelFrom.TabIndex = 190
        '
        'ComboFrom
        '
        Me.ComboFrom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboFrom.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.ComboFrom.FormattingEnabled = True
        Me.ComboFrom.Location = New System.Drawing.Point(94, 11)
        Me.ComboFrom.Name = "ComboFrom"
        Me.ComboFrom.Size = New System.Drawing.Size(154, 26)
        Me.ComboFrom.TabIndex = 177
        '
        'ContextMS_PAR
        '
        Me.ContextMS_PAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_PAR.Name = "ContextMS_PAR"
        Me.ContextMS_PAR.Size = New System.Drawing.Size(187, 48)
        '
        'PAL1_TSMI
        '
        Me.PAL1_TSMI.Name = "PAL1_TSMI"
        Me.PAL1_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL1_TSMI.Text = "Palette de couleurs  1"
        '
        'PAL2_TSMI
        '
        Me.PAL2_TSMI.Name = "PAL2_TSMI"
        Me.PAL2_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL2_TSMI.Text = "Palette de couleurs  2"
        '
        'BttnRepChange
        '
        Me.BttnRepChange.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnRepChange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRepChange.Location = New System.Drawing.Point(1171, 40)
        Me.BttnRepChange.Name = "BttnRepChange"
        Me.BttnRepChange.Size = New System.Drawing.Size(70, 24)
        Me.BttnRepChange.TabIndex = 194
        Me.BttnRepChange.Text = "Modifier"
        Me.BttnRepChange.UseVisualStyleBackColor = False
        '
        'TextReplan
        '
        Me.TextReplan.Location = New System.Drawing.Point(790, 41)
        Me.TextReplan.Name = "TextReplan"
        Me.TextReplan.Size = New System.Drawing.Size(374, 20)
        Me.TextReplan.TabIndex = 196
        '
        'RadioPermutSurZon
        '
        Me.RadioPermutSurZon.AutoSize = True
        Me.RadioPermutSurZon.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioPermutSurZon.Location = New System.Drawing.Point(769, 145)
        Me.RadioPermutSurZon.Name = "RadioPermutSurZon"
        Me.RadioPermutSurZon.Size = New System.Drawing.Size(117, 20)
        Me.RadioPermutSurZon.TabIndex = 202
        Me.RadioPermutSurZon.TabStop = True
        Me.RadioPermutSurZon.Text = "Sur la sélection"
        Me.RadioPermutSurZon.UseVisualStyleBackColor = True
        '
        'RadioPermutSurCyc
        '
        Me.RadioPermutSurCyc.AutoSize = True
        Me.RadioPermutSurCyc.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioPermutSurCyc.Location = New System.Drawing.Point(769, 119)
        Me.RadioPermutSurCyc.Name = "RadioPermutSurCyc"
        Me.RadioPermutSurCyc.Size = New System.Drawing.Size(93, 20)
        Me.RadioPermutSurCyc.TabIndex = 203
        Me.RadioPermutSurCyc.TabStop = True
        Me.RadioPermutSurCyc.Text = "Sur le cycle"
        Me.RadioPermutSurCyc.UseVisualStyleBackColor = True
        '
        'TextMdp1
        '
        Me.TextMdp1.Location = New System.Drawing.Point(945, 490)
        Me.TextMdp1.Name = "TextMdp1"
        Me.TextMdp1.Size = New System.Drawing.Size(111, 20)
        Me.TextMdp1.TabIndex = 213
        '
        'BttnMdpOk
        '
        Me.BttnMdpOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnMdpOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMdpOk.Location = New System.Drawing.Point(1204, 486)
        Me.BttnMdpOk.Name = "BttnMdpOk"
        Me.BttnMdpOk.Size = New System.Drawing.Size(70, 24)
        Me.BttnMdpOk.TabIndex = 212
        Me.BttnMdpOk.Text = "Valider"
        Me.BttnMdpOk.UseVisualStyleBackColor = False
        '
        'TextMdp2
        '
        Me.TextMdp2.Location = New System.Drawing.Point(1084, 490)
        Me.TextMdp2.Name = "TextMdp2"
        Me.TextMdp2.Size = New System.Drawing.Size(111, 20)
        Me.TextMdp2.TabIndex = 215
        '
        'ComboLangue
        '
        Me.ComboLangue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboLangue.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.ComboLangue.FormattingEnabled = True
        Me.ComboLangue.Location = New System.Drawing.Point(595, 50)
        Me.ComboLangue.Name = "ComboLangue"
        Me.ComboLangue.Size = New System.Drawing.Size(130, 26)
        Me.ComboLangue.TabIndex = 220
        '
        'RadioSam
        '
        Me.RadioSam.AutoSize = True
        Me.RadioSam.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioSam.Location = New System.Drawing.Point(1008, 534)
        Me.RadioSam.Name = "RadioSam"
        Me.RadioSam.Size = New System.Drawing.Size(150, 20)
        Me.RadioSam.TabIndex = 223
        Me.RadioSam.TabStop = True
        Me.RadioSam.Text = "Samedi  +  dimanche"
        Me.RadioSam.UseVisualStyleBackColor = True
        '
        'RadioDim
        '
        Me.RadioDim.AutoSize = True
        Me.RadioDim.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.RadioDim.Location = New System.Drawing.Point(1183, 534)
        Me.RadioDim.Name = "RadioDim"
        Me.RadioDim.Size = New System.Drawing.Size(86, 20)
        Me.RadioDim.TabIndex = 224
        Me.RadioDim.TabStop = True
        Me.RadioDim.Text = "Dimanche"
        Me.RadioDim.UseVisualStyleBackColor = True
        '
        'BttnCorrespondOk
        '
        Me.BttnCorrespondOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnCorrespondOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnCorrespondOk.Location = New System.Drawing.Point(1172, 173)
        Me.BttnCorrespondOk.Name = "BttnCorrespondOk"
        Me.BttnCorrespondOk.Size = New System.Drawing.Size(50, 24)
        Me.BttnCorrespondOk.TabIndex = 234
        Me.BttnCorrespondOk.Text = " Ok"
        Me.BttnCorrespondOk.UseVisualStyleBackColor = False
        '
        'LblPlanning
        '
        Me.LblPlanning.AutoSize = True
        Me.LblPlanning.Font = New System.Drawing.Font("Constantia", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPlanning.Location = New System.Drawing.Point(961, 178)
        Me.LblPlanning.Name = "LblPlanning"
        Me.LblPlanning.Size = New System.Drawing.Size(77, 19)
        Me.LblPlanning.TabIndex = 235
        Me.LblPlanning.Text = "Planning"
        '
        'LblCycle
        '
        Me.LblCycle.AutoSize = True
        Me.LblCycle.Font = New System.Drawing.Font("Constantia", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCycle.Location = New System.Drawing.Point(1072, 178)
        Me.LblCycle.Name = "LblCycle"
        Me.LblCycle.Size = New System.Drawing.Size(49, 19)
        Me.LblCycle.TabIndex = 236
        Me.LblCycle.Text = "Cycle"
        '
        'BttnModelOk
        '
        Me.BttnModelOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnModelOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnModelOk.Location = New System.Drawing.Point(1090, 285)
        Me.BttnModelOk.Name = "BttnModelOk"
        Me.BttnModelOk.Size = New System.Drawing.Size(50, 24)
        Me.BttnModelOk.TabIndex = 239
        Me.BttnModelOk.Text = " Ok"
        Me.BttnModelOk.UseVisualStyleBackColor = False
        '
        'ComboModel
        '
        Me.ComboModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboModel.FormattingEnabled = True
        Me.ComboModel.Location = New System.Drawing.Point(861, 284)
        Me.ComboModel.Name = "ComboModel"
        Me.ComboModel.Size = New System.Drawing.Size(222, 28)
        Me.ComboModel.TabIndex = 238
        Me.ComboModel.Text = "Model - 01"
        '
        'LblInfoMod3
        '
        Me.LblInfoMod3.AutoSize = True
        Me.LblInfoMod3.Font = New System.Drawing.Font("Palatino Linotype", 12.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoMod3.Location = New System.Drawing.Point(13, 35)
        Me.LblInfoMod3.Name = "LblInfoMod3"
        Me.LblInfoMod3.Size = New System.Drawing.Size(83, 25)
        Me.LblInfoMod3.TabIndex = 241
        Me.LblInfoMod3.Text = "c:\norroNex"
        '
        'LblInfoMod1
        '
        Me.LblInfoMod1.AutoSize = True
        Me.LblInfoMod1.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoMod1.Location = New System.Drawing.Point(8, 10)
        Me.LblInfoMod1.Name = "LblInfoMod1"
        Me.LblInfoMod1.Size = New System.Drawing.Size(120, 21)
        Me.LblInfoMod1.TabIndex = 242
        Me.LblInfoMod1.Text = "ATTENTION  : "
        '
        'ComboFinHrNuit
        '
        Me.ComboFinHrNuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFinHrNuit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboFinHrNuit.FormattingEnabled = True
        Me.ComboFinHrNuit.Location = New System.Drawing.Point(303, 429)
        Me.ComboFinHrNuit.Name = "ComboFinHrNuit"
        Me.ComboFinHrNuit.Size = New System.Drawing.Size(41, 21)
        Me.ComboFinHrNuit.TabIndex = 249
        '
        'LblHrNuitFin
        '
        Me.LblHrNuitFin.AutoSize = True
        Me.LblHrNuitFin.Location = New System.Drawing.Point(347, 433)
        Me.LblHrNuitFin.Name = "LblHrNuitFin"
        Me.LblHrNuitFin.Size = New System.Drawing.Size(10, 13)
        Me.LblHrNuitFin.TabIndex = 251
        Me.LblHrNuitFin.Text = ":"
        '
        'ComboFinMnNuit
        '
        Me.ComboFinMnNuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFinMnNuit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboFinMnNuit.FormattingEnabled = True
        Me.ComboFinMnNuit.Location = New System.Drawing.Point(365, 429)
        Me.ComboFinMnNuit.Name = "ComboFinMnNuit"
        Me.ComboFinMnNuit.Size = New System.Drawing.Size(41, 21)
        Me.ComboFinMnNuit.TabIndex = 250
        '
        'LblNuitVers
        '
        Me.LblNuitVers.AutoSize = True
        Me.LblNuitVers.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNuitVers.Location = New System.Drawing.Point(248, 419)
        Me.LblNuitVers.Name = "LblNuitVers"
        Me.LblNuitVers.Size = New System.Drawing.Size(35, 31)
        Me.LblNuitVers.TabIndex = 248
        Me.LblNuitVers.Text = "➢"
        '
        'ComboDebMnNuit
        '
        Me.ComboDebMnNuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDebMnNuit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboDebMnNuit.FormattingEnabled = True
        Me.ComboDebMnNuit.Location = New System.Drawing.Point(197, 428)
        Me.ComboDebMnNuit.Name = "ComboDebMnNuit"
        Me.ComboDebMnNuit.Size = New System.Drawing.Size(41, 21)
        Me.ComboDebMnNuit.TabIndex = 246
        '
        'ComboDebHrNuit
        '
        Me.ComboDebHrNuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDebHrNuit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboDebHrNuit.FormattingEnabled = True
        Me.ComboDebHrNuit.Location = New System.Drawing.Point(134, 428)
        Me.ComboDebHrNuit.Name = "ComboDebHrNuit"
        Me.ComboDebHrNuit.Size = New System.Drawing.Size(41, 21)
        Me.ComboDebHrNuit.TabIndex = 245
        '
        'LblHrNuitDeb
        '
        Me.LblHrNuitDeb.AutoSize = True
        Me.LblHrNuitDeb.Location = New System.Drawing.Point(178, 432)
        Me.LblHrNuitDeb.Name = "LblHrNuitDeb"
        Me.LblHrNuitDeb.Size = New System.Drawing.Size(10, 13)
        Me.LblHrNuitDeb.TabIndex = 247
        Me.LblHrNuitDeb.Text = ":"
        '
        'Chart1
        '
        ChartArea1.Area3DStyle.PointDepth = 50
        ChartArea1.Area3DStyle.PointGapDepth = 10
        ChartArea1.AxisX.LineColor = System.Drawing.Color.Bisque
        ChartArea1.BackColor = System.Drawing.Color.Gainsboro
        ChartArea1.BorderColor = System.Drawing.Color.Orange
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(965, 335)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series1.IsVisibleInLegend = False
        Series1.LabelForeColor = System.Drawing.Color.Maroon
        Series1.Legend = "Legend1"
        Series1.MarkerStep = 2
        Series1.Name = "series1"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series2.CustomProperties = "DrawingStyle=Emboss"
        Series2.IsVisibleInLegend = False
        Series2.Legend = "Legend1"
        Series2.Name = "series2"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series3.IsVisibleInLegend = False
        Series3.Legend = "Legend1"
        Series3.MarkerStep = 2
        Series3.Name = "series3"
        Series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series3.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series4.CustomProperties = "DrawingStyle=Emboss"
        Series4.IsVisibleInLegend = False
        Series4.Legend = "Legend1"
        Series4.Name = "series4"
        Series4.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series4.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Size = New System.Drawing.Size(246, 126)
        Me.Chart1.TabIndex = 252
        Me.Chart1.Text = "Chart1"
        '
        'BttnGntSuiv
        '
        Me.BttnGntSuiv.FlatAppearance.BorderSize = 0
        Me.BttnGntSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnGntSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnGntSuiv.ImageIndex = 1
        Me.BttnGntSuiv.ImageList = Me.LstFlèches
        Me.BttnGntSuiv.Location = New System.Drawing.Point(834, 329)
        Me.BttnGntSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnGntSuiv.Name = "BttnGntSuiv"
        Me.BttnGntSuiv.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnGntSuiv.Size = New System.Drawing.Size(38, 26)
        Me.BttnGntSuiv.TabIndex = 254
        Me.BttnGntSuiv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnGntSuiv.UseVisualStyleBackColor = True
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "précédent - 02.png")
        Me.LstFlèches.Images.SetKeyName(1, "suivant - 02.png")
        Me.LstFlèches.Images.SetKeyName(2, "Valider - 07.jpg")
        Me.LstFlèches.Images.SetKeyName(3, "Valider - 08.jpg")
        '
        'BttnGntPréc
        '
        Me.BttnGntPréc.FlatAppearance.BorderSize = 0
        Me.BttnGntPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnGntPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnGntPréc.ImageIndex = 0
        Me.BttnGntPréc.ImageList = Me.LstFlèches
        Me.BttnGntPréc.Location = New System.Drawing.Point(787, 329)
        Me.BttnGntPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnGntPréc.Name = "BttnGntPréc"
        Me.BttnGntPréc.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnGntPréc.Size = New System.Drawing.Size(38, 26)
        Me.BttnGntPréc.TabIndex = 253
        Me.BttnGntPréc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnGntPréc.UseVisualStyleBackColor = True
        '
        'LblNomGnt
        '
        Me.LblNomGnt.AutoSize = True
        Me.LblNomGnt.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomGnt.Location = New System.Drawing.Point(890, 335)
        Me.LblNomGnt.Name = "LblNomGnt"
        Me.LblNomGnt.Size = New System.Drawing.Size(53, 19)
        Me.LblNomGnt.TabIndex = 255
        Me.LblNomGnt.Text = "Lundi"
        '
        'LblInfoMod2
        '
        Me.LblInfoMod2.AutoSize = True
        Me.LblInfoMod2.Font = New System.Drawing.Font("Palatino Linotype", 12.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoMod2.Location = New System.Drawing.Point(126, 8)
        Me.LblInfoMod2.Name = "LblInfoMod2"
        Me.LblInfoMod2.Size = New System.Drawing.Size(289, 25)
        Me.LblInfoMod2.TabIndex = 256
        Me.LblInfoMod2.Text = "Le système des tâches va être modifié sur"
        '
        'LblAucunMod
        '
        Me.LblAucunMod.AutoSize = True
        Me.LblAucunMod.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAucunMod.Location = New System.Drawing.Point(695, 193)
        Me.LblAucunMod.Name = "LblAucunMod"
        Me.LblAucunMod.Size = New System.Drawing.Size(168, 19)
        Me.LblAucunMod.TabIndex = 258
        Me.LblAucunMod.Text = "Aucun modèle existant "
        '
        'BttnAjoutUser
        '
        Me.BttnAjoutUser.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnAjoutUser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnAjoutUser.Location = New System.Drawing.Point(618, 564)
        Me.BttnAjoutUser.Name = "BttnAjoutUser"
        Me.BttnAjoutUser.Size = New System.Drawing.Size(77, 23)
        Me.BttnAjoutUser.TabIndex = 262
        Me.BttnAjoutUser.Text = "Ajouter"
        Me.BttnAjoutUser.UseVisualStyleBackColor = False
        '
        'ComboUser
        '
        Me.ComboUser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboUser.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.ComboUser.FormattingEnabled = True
        Me.ComboUser.Location = New System.Drawing.Point(414, 561)
        Me.ComboUser.Name = "ComboUser"
        Me.ComboUser.Size = New System.Drawing.Size(187, 26)
        Me.ComboUser.TabIndex = 260
        '
        'CheckUtil
        '
        Me.CheckUtil.AutoSize = True
        Me.CheckUtil.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.CheckUtil.Location = New System.Drawing.Point(27, 604)
        Me.CheckUtil.Name = "CheckUtil"
        Me.CheckUtil.Size = New System.Drawing.Size(144, 23)
        Me.CheckUtil.TabIndex = 263
        Me.CheckUtil.Text = "Activer les codes"
        Me.CheckUtil.UseVisualStyleBackColor = True
        '
        'UpDoCalend
        '
        Me.UpDoCalend.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoCalend.Location = New System.Drawing.Point(201, 56)
        Me.UpDoCalend.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
        Me.UpDoCalend.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoCalend.Name = "UpDoCalend"
        Me.UpDoCalend.Size = New System.Drawing.Size(44, 24)
        Me.UpDoCalend.TabIndex = 268
        Me.UpDoCalend.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoCalend.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BttnControl_Compt
        '
        Me.BttnControl_Compt.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnControl_Compt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnControl_Compt.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnControl_Compt.Location = New System.Drawing.Point(851, 572)
        Me.BttnControl_Compt.Name = "BttnControl_Compt"
        Me.BttnControl_Compt.Size = New System.Drawing.Size(344, 30)
        Me.BttnControl_Compt.TabIndex = 269
        Me.BttnControl_Compt.Text = "Contrôle des Compteurs"
        Me.BttnControl_Compt.UseVisualStyleBackColor = False
        '
        'BttnControl_Regle
        '
        Me.BttnControl_Regle.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnControl_Regle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnControl_Regle.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnControl_Regle.Location = New System.Drawing.Point(852, 608)
        Me.BttnControl_Regle.Name = "BttnControl_Regle"
        Me.BttnControl_Regle.Size = New System.Drawing.Size(344, 30)
        Me.BttnControl_Regle.TabIndex = 270
        Me.BttnControl_Regle.Text = "Contrôle des Règles"
        Me.BttnControl_Regle.UseVisualStyleBackColor = False
        '
        'BttnControl_Attrib
        '
        Me.BttnControl_Attrib.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnControl_Attrib.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnControl_Attrib.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnControl_Attrib.Location = New System.Drawing.Point(852, 645)
        Me.BttnControl_Attrib.Name = "BttnControl_Attrib"
        Me.BttnControl_Attrib.Size = New System.Drawing.Size(344, 30)
        Me.BttnControl_Attrib.TabIndex = 271
        Me.BttnControl_Attrib.Text = "Contrôle des Attribution"
        Me.BttnControl_Attrib.UseVisualStyleBackColor = False
        '
        'Bttn_Compt
        '
        Me.Bttn_Compt.FlatAppearance.BorderSize = 2
        Me.Bttn_Compt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Compt.Location = New System.Drawing.Point(1201, 572)
        Me.Bttn_Compt.Name = "Bttn_Compt"
        Me.Bttn_Compt.Size = New System.Drawing.Size(40, 30)
        Me.Bttn_Compt.TabIndex = 272
        Me.Bttn_Compt.UseVisualStyleBackColor = True
        '
        'Bttn_Regle
        '
        Me.Bttn_Regle.FlatAppearance.BorderSize = 2
        Me.Bttn_Regle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Regle.Location = New System.Drawing.Point(1202, 608)
        Me.Bttn_Regle.Name = "Bttn_Regle"
        Me.Bttn_Regle.Size = New System.Drawing.Size(40, 30)
        Me.Bttn_Regle.TabIndex = 273
        Me.Bttn_Regle.UseVisualStyleBackColor = True
        '
        'Bttn_Attrib
        '
        Me.Bttn_Attrib.FlatAppearance.BorderSize = 2
        Me.Bttn_Attrib.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Attrib.Location = New System.Drawing.Point(1202, 644)
        Me.Bttn_Attrib.Name = "Bttn_Attrib"
        Me.Bttn_Attrib.Size = New System.Drawing.Size(40, 30)
        Me.Bttn_Attrib.TabIndex = 274
        Me.Bttn_Attrib.UseVisualStyleBackColor = True
        '
        'CheckSaufExt
        '
        Me.CheckSaufExt.AutoSize = True
        Me.CheckSaufExt.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckSaufExt.Location = New System.Drawing.Point(1087, 139)
        Me.CheckSaufExt.Name = "CheckSaufExt"
        Me.CheckSaufExt.Size = New System.Drawing.Size(109, 20)
        Me.CheckSaufExt.TabIndex = 277
        Me.CheckSaufExt.Text = "Sauf Externes"
        Me.CheckSaufExt.UseVisualStyleBackColor = True
        '
        'CheckSaufInd
        '
        Me.CheckSaufInd.AutoSize = True
        Me.CheckSaufInd.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckSaufInd.Location = New System.Drawing.Point(1089, 116)
        Me.CheckSaufInd.Name = "CheckSaufInd"
        Me.CheckSaufInd.Size = New System.Drawing.Size(151, 20)
        Me.CheckSaufInd.TabIndex = 278
        Me.CheckSaufInd.Text = "Sauf Indisponibilités"
        Me.CheckSaufInd.UseVisualStyleBackColor = True
        '
        'ComboGnt
        '
        Me.ComboGnt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGnt.FormattingEnabled = True
        Me.ComboGnt.Location = New System.Drawing.Point(398, 53)
        Me.ComboGnt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboGnt.Name = "ComboGnt"
        Me.ComboGnt.Size = New System.Drawing.Size(114, 23)
        Me.ComboGnt.TabIndex = 279
        '
        'BttnPrestOk
        '
        Me.BttnPrestOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnPrestOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPrestOk.Location = New System.Drawing.Point(323, 53)
        Me.BttnPrestOk.Name = "BttnPrestOk"
        Me.BttnPrestOk.Size = New System.Drawing.Size(70, 24)
        Me.BttnPrestOk.TabIndex = 281
        Me.BttnPrestOk.Text = "Ok"
        Me.BttnPrestOk.UseVisualStyleBackColor = False
        '
        'BttnLongDuCycle
        '
        Me.BttnLongDuCycle.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnLongDuCycle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnLongDuCycle.Location = New System.Drawing.Point(210, 698)
        Me.BttnLongDuCycle.Name = "BttnLongDuCycle"
        Me.BttnLongDuCycle.Size = New System.Drawing.Size(50, 24)
        Me.BttnLongDuCycle.TabIndex = 206
        Me.BttnLongDuCycle.Text = "Ok"
        Me.BttnLongDuCycle.UseVisualStyleBackColor = False
        '
        'UpDoTaillePage
        '
        Me.UpDoTaillePage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoTaillePage.Location = New System.Drawing.Point(861, 389)
        Me.UpDoTaillePage.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.UpDoTaillePage.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.UpDoTaillePage.Name = "UpDoTaillePage"
        Me.UpDoTaillePage.Size = New System.Drawing.Size(44, 24)
        Me.UpDoTaillePage.TabIndex = 284
        Me.UpDoTaillePage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoTaillePage.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'UpDoTransPage
        '
        Me.UpDoTransPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoTransPage.Location = New System.Drawing.Point(861, 419)
        Me.UpDoTransPage.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.UpDoTransPage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoTransPage.Name = "UpDoTransPage"
        Me.UpDoTransPage.Size = New System.Drawing.Size(44, 24)
        Me.UpDoTransPage.TabIndex = 286
        Me.UpDoTransPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoTransPage.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'BttnRad_2
        '
        Me.BttnRad_2.AutoSize = True
        Me.BttnRad_2.Font = New System.Drawing.Font("Malgun Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRad_2.Location = New System.Drawing.Point(741, 635)
        Me.BttnRad_2.Name = "BttnRad_2"
        Me.BttnRad_2.Size = New System.Drawing.Size(78, 25)
        Me.BttnRad_2.TabIndex = 290
        Me.BttnRad_2.TabStop = True
        Me.BttnRad_2.Text = "9 mois"
        Me.BttnRad_2.UseVisualStyleBackColor = True
        '
        'BttnRad_3
        '
        Me.BttnRad_3.AutoSize = True
        Me.BttnRad_3.Font = New System.Drawing.Font("Malgun Gothic", 12.0!)
        Me.BttnRad_3.Location = New System.Drawing.Point(741, 665)
        Me.BttnRad_3.Name = "BttnRad_3"
        Me.BttnRad_3.Size = New System.Drawing.Size(87, 25)
        Me.BttnRad_3.TabIndex = 291
        Me.BttnRad_3.TabStop = True
        Me.BttnRad_3.Text = "1 année"
        Me.BttnRad_3.UseVisualStyleBackColor = True
        '
        'BttnRad_4
        '
        Me.BttnRad_4.AutoSize = True
        Me.BttnRad_4.Font = New System.Drawing.Font("Malgun Gothic", 12.0!)
        Me.BttnRad_4.Location = New System.Drawing.Point(741, 694)
        Me.BttnRad_4.Name = "BttnRad_4"
        Me.BttnRad_4.Size = New System.Drawing.Size(94, 25)
        Me.BttnRad_4.TabIndex = 292
        Me.BttnRad_4.TabStop = True
        Me.BttnRad_4.Text = "2 années"
        Me.BttnRad_4.UseVisualStyleBackColor = True
        '
        'BttnRad_5
        '
        Me.BttnRad_5.AutoSize = True
        Me.BttnRad_5.Font = New System.Drawing.Font("Malgun Gothic", 12.0!)
        Me.BttnRad_5.Location = New System.Drawing.Point(742, 723)
        Me.BttnRad_5.Name = "BttnRad_5"
        Me.BttnRad_5.Size = New System.Drawing.Size(94, 25)
        Me.BttnRad_5.TabIndex = 293
        Me.BttnRad_5.TabStop = True
        Me.BttnRad_5.Text = "3 années"
        Me.BttnRad_5.UseVisualStyleBackColor = True
        '
        'BttnRad_1
        '
        Me.BttnRad_1.AutoSize = True
        Me.BttnRad_1.Font = New System.Drawing.Font("Malgun Gothic", 12.0!)
        Me.BttnRad_1.Location = New System.Drawing.Point(741, 604)
        Me.BttnRad_1.Name = "BttnRad_1"
        Me.BttnRad_1.Size = New System.Drawing.Size(78, 25)
        Me.BttnRad_1.TabIndex = 294
        Me.BttnRad_1.TabStop = True
        Me.BttnRad_1.Text = "6 mois"
        Me.BttnRad_1.UseVisualStyleBackColor = True
        '
        'BttnRad4
        '
        Me.BttnRad4.AutoSize = True
        Me.BttnRad4.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.BttnRad4.Location = New System.Drawing.Point(10, 745)
        Me.BttnRad4.Name = "BttnRad4"
        Me.BttnRad4.Size = New System.Drawing.Size(171, 26)
        Me.BttnRad4.TabIndex = 295
        Me.BttnRad4.TabStop = True
        Me.BttnRad4.Text = "Cycle de 13 semaines"
        Me.BttnRad4.UseVisualStyleBackColor = True
        '
        'BttnRad2
        '
        Me.BttnRad2.AutoSize = True
        Me.BttnRad2.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.BttnRad2.Location = New System.Drawing.Point(10, 681)
        Me.BttnRad2.Name = "BttnRad2"
        Me.BttnRad2.Size = New System.Drawing.Size(126, 26)
        Me.BttnRad2.TabIndex = 296
        Me.BttnRad2.TabStop = True
        Me.BttnRad2.Text = "Cycle mensuel"
        Me.BttnRad2.UseVisualStyleBackColor = True
        '
        'TitrCptTot
        '
        Me.TitrCptTot.AutoSize = True
        Me.TitrCptTot.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrCptTot.Location = New System.Drawing.Point(371, 780)
        Me.TitrCptTot.Name = "TitrCptTot"
        Me.TitrCptTot.Size = New System.Drawing.Size(108, 19)
        Me.TitrCptTot.TabIndex = 275
        Me.TitrCptTot.Text = "Compteur tot."
        '
        'TitrMaxHeb
        '
        Me.TitrMaxHeb.AutoSize = True
        Me.TitrMaxHeb.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrMaxHeb.Location = New System.Drawing.Point(488, 780)
        Me.TitrMaxHeb.Name = "TitrMaxHeb"
        Me.TitrMaxHeb.Size = New System.Drawing.Size(95, 19)
        Me.TitrMaxHeb.TabIndex = 297
        Me.TitrMaxHeb.Text = "Hebdo Max."
        '
        'TitrConsec
        '
        Me.TitrConsec.AutoSize = True
        Me.TitrConsec.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrConsec.Location = New System.Drawing.Point(591, 780)
        Me.TitrConsec.Name = "TitrConsec"
        Me.TitrConsec.Size = New System.Drawing.Size(83, 19)
        Me.TitrConsec.TabIndex = 298
        Me.TitrConsec.Text = "Consécutif"
        '
        'BttnProlongOk
        '
        Me.BttnProlongOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnProlongOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnProlongOk.Location = New System.Drawing.Point(1235, 174)
        Me.BttnProlongOk.Name = "BttnProlongOk"
        Me.BttnProlongOk.Size = New System.Drawing.Size(50, 24)
        Me.BttnProlongOk.TabIndex = 299
        Me.BttnProlongOk.Text = " Ok"
        Me.BttnProlongOk.UseVisualStyleBackColor = False
        '
        'LblBaseHor
        '
        Me.LblBaseHor.AutoSize = True
        Me.LblBaseHor.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBaseHor.Location = New System.Drawing.Point(433, 829)
        Me.LblBaseHor.Name = "LblBaseHor"
        Me.LblBaseHor.Size = New System.Drawing.Size(108, 19)
        Me.LblBaseHor.TabIndex = 300
        Me.LblBaseHor.Text = "Base horaire : "
        '
        'UpDoHrBasObj
        '
        Me.UpDoHrBasObj.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoHrBasObj.Location = New System.Drawing.Point(544, 824)
        Me.UpDoHrBasObj.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.UpDoHrBasObj.Name = "UpDoHrBasObj"
        Me.UpDoHrBasObj.Size = New System.Drawing.Size(44, 24)
        Me.UpDoHrBasObj.TabIndex = 306
        Me.UpDoHrBasObj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoHrBasObj.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'LblHrObj
        '
        Me.LblHrObj.AutoSize = True
        Me.LblHrObj.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHrObj.Location = New System.Drawing.Point(594, 830)
        Me.LblHrObj.Name = "LblHrObj"
        Me.LblHrObj.Size = New System.Drawing.Size(13, 20)
        Me.LblHrObj.TabIndex = 307
        Me.LblHrObj.Text = ":"
        '
        'UpDoMnBasObj
        '
        Me.UpDoMnBasObj.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMnBasObj.Location = New System.Drawing.Point(615, 824)
        Me.UpDoMnBasObj.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpDoMnBasObj.Name = "UpDoMnBasObj"
        Me.UpDoMnBasObj.Size = New System.Drawing.Size(44, 24)
        Me.UpDoMnBasObj.TabIndex = 308
        Me.UpDoMnBasObj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMnBasObj.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'BttnRad3
        '
        Me.BttnRad3.AutoSize = True
        Me.BttnRad3.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.BttnRad3.Location = New System.Drawing.Point(10, 713)
        Me.BttnRad3.Name = "BttnRad3"
        Me.BttnRad3.Size = New System.Drawing.Size(163, 26)
        Me.BttnRad3.TabIndex = 309
        Me.BttnRad3.TabStop = True
        Me.BttnRad3.Text = "Cycle de 4 semaines"
        Me.BttnRad3.UseVisualStyleBackColor = True
        '
        'BttnRad1
        '
        Me.BttnRad1.AutoSize = True
        Me.BttnRad1.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.BttnRad1.Location = New System.Drawing.Point(10, 649)
        Me.BttnRad1.Name = "BttnRad1"
        Me.BttnRad1.Size = New System.Drawing.Size(302, 26)
        Me.BttnRad1.TabIndex = 310
        Me.BttnRad1.TabStop = True
        Me.BttnRad1.Text = "Cycle hebdomadaire (avec grille horaire)"
        Me.BttnRad1.UseVisualStyleBackColor = True
        '
        'TitrMaxTol
        '
        Me.TitrMaxTol.AutoSize = True
        Me.TitrMaxTol.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrMaxTol.Location = New System.Drawing.Point(1003, 720)
        Me.TitrMaxTol.Name = "TitrMaxTol"
        Me.TitrMaxTol.Size = New System.Drawing.Size(92, 19)
        Me.TitrMaxTol.TabIndex = 311
        Me.TitrMaxTol.Text = "Max. Toléré"
        Me.TitrMaxTol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TitrMinReq
        '
        Me.TitrMinReq.AutoSize = True
        Me.TitrMinReq.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrMinReq.Location = New System.Drawing.Point(1123, 720)
        Me.TitrMinReq.Name = "TitrMinReq"
        Me.TitrMinReq.Size = New System.Drawing.Size(88, 19)
        Me.TitrMinReq.TabIndex = 312
        Me.TitrMinReq.Text = "Min. requis"
        Me.TitrMinReq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMaxTot
        '
        Me.LblMaxTot.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxTot.Location = New System.Drawing.Point(1003, 748)
        Me.LblMaxTot.Name = "LblMaxTot"
        Me.LblMaxTot.Size = New System.Drawing.Size(82, 19)
        Me.LblMaxTot.TabIndex = 314
        Me.LblMaxTot.Text = "444"
        Me.LblMaxTot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMinTot
        '
        Me.LblMinTot.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinTot.Location = New System.Drawing.Point(1123, 748)
        Me.LblMinTot.Name = "LblMinTot"
        Me.LblMinTot.Size = New System.Drawing.Size(43, 19)
        Me.LblMinTot.TabIndex = 315
        Me.LblMinTot.Text = "0"
        Me.LblMinTot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDeficit
        '
        Me.LblDeficit.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDeficit.Location = New System.Drawing.Point(1129, 786)
        Me.LblDeficit.Name = "LblDeficit"
        Me.LblDeficit.Size = New System.Drawing.Size(53, 19)
        Me.LblDeficit.TabIndex = 317
        Me.LblDeficit.Text = "Déficit"
        Me.LblDeficit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblSurPlus
        '
        Me.LblSurPlus.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSurPlus.Location = New System.Drawing.Point(1009, 786)
        Me.LblSurPlus.Name = "LblSurPlus"
        Me.LblSurPlus.Size = New System.Drawing.Size(62, 19)
        Me.LblSurPlus.TabIndex = 316
        Me.LblSurPlus.Text = "Surplus"
        Me.LblSurPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TitrHeurEffect
        '
        Me.TitrHeurEffect.AutoSize = True
        Me.TitrHeurEffect.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrHeurEffect.Location = New System.Drawing.Point(858, 767)
        Me.TitrHeurEffect.Name = "TitrHeurEffect"
        Me.TitrHeurEffect.Size = New System.Drawing.Size(149, 19)
        Me.TitrHeurEffect.TabIndex = 318
        Me.TitrHeurEffect.Text = "Heures à effectuer : "
        '
        'Lbl_MinPourSem
        '
        Me.Lbl_MinPourSem.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_MinPourSem.Location = New System.Drawing.Point(1009, 767)
        Me.Lbl_MinPourSem.Name = "Lbl_MinPourSem"
        Me.Lbl_MinPourSem.Size = New System.Drawing.Size(70, 19)
        Me.Lbl_MinPourSem.TabIndex = 319
        Me.Lbl_MinPourSem.Text = "MinSem"
        Me.Lbl_MinPourSem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_MaxPourSem
        '
        Me.Lbl_MaxPourSem.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_MaxPourSem.Location = New System.Drawing.Point(1123, 767)
        Me.Lbl_MaxPourSem.Name = "Lbl_MaxPourSem"
        Me.Lbl_MaxPourSem.Size = New System.Drawing.Size(72, 19)
        Me.Lbl_MaxPourSem.TabIndex = 320
        Me.Lbl_MaxPourSem.Text = "MaxSem"
        Me.Lbl_MaxPourSem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TitrSurpluDefit
        '
        Me.TitrSurpluDefit.AutoSize = True
        Me.TitrSurpluDefit.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrSurpluDefit.Location = New System.Drawing.Point(858, 786)
        Me.TitrSurpluDefit.Name = "TitrSurpluDefit"
        Me.TitrSurpluDefit.Size = New System.Drawing.Size(142, 19)
        Me.TitrSurpluDefit.TabIndex = 321
        Me.TitrSurpluDefit.Text = "Surplus  /  Déficit : "
        '
        'TitrTotaux
        '
        Me.TitrTotaux.AutoSize = True
        Me.TitrTotaux.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrTotaux.Location = New System.Drawing.Point(858, 748)
        Me.TitrTotaux.Name = "TitrTotaux"
        Me.TitrTotaux.Size = New System.Drawing.Size(64, 19)
        Me.TitrTotaux.TabIndex = 322
        Me.TitrTotaux.Text = "Totaux :"
        '
        'LblComboWeekOtt
        '
        Me.LblComboWeekOtt.AutoSize = True
        Me.LblComboWeekOtt.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblComboWeekOtt.Location = New System.Drawing.Point(1001, 690)
        Me.LblComboWeekOtt.Name = "LblComboWeekOtt"
        Me.LblComboWeekOtt.Size = New System.Drawing.Size(97, 19)
        Me.LblComboWeekOtt.TabIndex = 323
        Me.LblComboWeekOtt.Text = "Semaine 04 "
        '
        'Lbl_TitrNoLic
        '
        Me.Lbl_TitrNoLic.AutoSize = True
        Me.Lbl_TitrNoLic.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.Lbl_TitrNoLic.Location = New System.Drawing.Point(858, 899)
        Me.Lbl_TitrNoLic.Name = "Lbl_TitrNoLic"
        Me.Lbl_TitrNoLic.Size = New System.Drawing.Size(110, 19)
        Me.Lbl_TitrNoLic.TabIndex = 327
        Me.Lbl_TitrNoLic.Text = "N° de licence  :"
        '
        'TextBox_NoLic
        '
        Me.TextBox_NoLic.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_NoLic.Location = New System.Drawing.Point(987, 892)
        Me.TextBox_NoLic.Name = "TextBox_NoLic"
        Me.TextBox_NoLic.Size = New System.Drawing.Size(98, 26)
        Me.TextBox_NoLic.TabIndex = 326
        Me.TextBox_NoLic.Text = "0"
        Me.TextBox_NoLic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lbl_TitrNoUt
        '
        Me.Lbl_TitrNoUt.AutoSize = True
        Me.Lbl_TitrNoUt.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.Lbl_TitrNoUt.Location = New System.Drawing.Point(858, 830)
        Me.Lbl_TitrNoUt.Name = "Lbl_TitrNoUt"
        Me.Lbl_TitrNoUt.Size = New System.Drawing.Size(124, 19)
        Me.Lbl_TitrNoUt.TabIndex = 325
        Me.Lbl_TitrNoUt.Text = "ID d'utilisateur : "
        '
        'Lbl_NoUt
        '
        Me.Lbl_NoUt.AutoSize = True
        Me.Lbl_NoUt.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.Lbl_NoUt.Location = New System.Drawing.Point(989, 830)
        Me.Lbl_NoUt.Name = "Lbl_NoUt"
        Me.Lbl_NoUt.Size = New System.Drawing.Size(90, 19)
        Me.Lbl_NoUt.TabIndex = 330
        Me.Lbl_NoUt.Text = "123456789"
        '
        'Lbl_Mail
        '
        Me.Lbl_Mail.AutoSize = True
        Me.Lbl_Mail.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.Lbl_Mail.Location = New System.Drawing.Point(862, 867)
        Me.Lbl_Mail.Name = "Lbl_Mail"
        Me.Lbl_Mail.Size = New System.Drawing.Size(60, 19)
        Me.Lbl_Mail.TabIndex = 355
        Me.Lbl_Mail.Text = "E-mail :"
        '
        'TextBox_Mail
        '
        Me.TextBox_Mail.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Mail.Location = New System.Drawing.Point(928, 860)
        Me.TextBox_Mail.Name = "TextBox_Mail"
        Me.TextBox_Mail.Size = New System.Drawing.Size(294, 26)
        Me.TextBox_Mail.TabIndex = 354
        Me.TextBox_Mail.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_NoUt
        '
        Me.TextBox_NoUt.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_NoUt.Location = New System.Drawing.Point(1087, 827)
        Me.TextBox_NoUt.Name = "TextBox_NoUt"
        Me.TextBox_NoUt.Size = New System.Drawing.Size(90, 26)
        Me.TextBox_NoUt.TabIndex = 356
        Me.TextBox_NoUt.Text = "123456789"
        '
        'PanelCouronne
        '
        Me.PanelCouronne.BackgroundImage = CType(resources.GetObject("PanelCouronne.BackgroundImage"), System.Drawing.Image)
        Me.PanelCouronne.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelCouronne.Location = New System.Drawing.Point(1193, 812)
        Me.PanelCouronne.Name = "PanelCouronne"
        Me.PanelCouronne.Size = New System.Drawing.Size(75, 42)
        Me.PanelCouronne.TabIndex = 357
        '
        'BttnLLcDeRef
        '
        Me.BttnLLcDeRef.AutoSize = True
        Me.BttnLLcDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnLLcDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnLLcDeRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BttnLLcDeRef.Location = New System.Drawing.Point(480, 93)
        Me.BttnLLcDeRef.Name = "BttnLLcDeRef"
        Me.BttnLLcDeRef.Size = New System.Drawing.Size(67, 28)
        Me.BttnLLcDeRef.TabIndex = 358
        Me.BttnLLcDeRef.Text = "MWMW"
        Me.BttnLLcDeRef.UseVisualStyleBackColor = True
        '
        'ComboBackUp
        '
        Me.ComboBackUp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBackUp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBackUp.FormattingEnabled = True
        Me.ComboBackUp.Location = New System.Drawing.Point(27, 797)
        Me.ComboBackUp.Name = "ComboBackUp"
        Me.ComboBackUp.Size = New System.Drawing.Size(280, 24)
        Me.ComboBackUp.TabIndex = 359
        '
        'BttnBackUpOk
        '
        Me.BttnBackUpOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnBackUpOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnBackUpOk.Location = New System.Drawing.Point(245, 827)
        Me.BttnBackUpOk.Name = "BttnBackUpOk"
        Me.BttnBackUpOk.Size = New System.Drawing.Size(62, 24)
        Me.BttnBackUpOk.TabIndex = 360
        Me.BttnBackUpOk.Text = " Ok"
        Me.BttnBackUpOk.UseVisualStyleBackColor = False
        '
        'UpDoMaxBackUp
        '
        Me.UpDoMaxBackUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxBackUp.Location = New System.Drawing.Point(166, 834)
        Me.UpDoMaxBackUp.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.UpDoMaxBackUp.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxBackUp.Name = "UpDoMaxBackUp"
        Me.UpDoMaxBackUp.Size = New System.Drawing.Size(44, 24)
        Me.UpDoMaxBackUp.TabIndex = 362
        Me.UpDoMaxBackUp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxBackUp.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'PanelWarning
        '
        Me.PanelWarning.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelWarning.ContextMenuStrip = Me.ContextMS_PAR
        Me.PanelWarning.Controls.Add(Me.LblInfoMod1)
        Me.PanelWarning.Controls.Add(Me.LblInfoMod2)
        Me.PanelWarning.Controls.Add(Me.LblInfoMod3)
        Me.PanelWarning.Location = New System.Drawing.Point(695, 215)
        Me.PanelWarning.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelWarning.Name = "PanelWarning"
        Me.PanelWarning.Size = New System.Drawing.Size(445, 63)
        Me.PanelWarning.TabIndex = 364
        '
        'BttnZoomModOk
        '
        Me.BttnZoomModOk.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnZoomModOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnZoomModOk.Location = New System.Drawing.Point(9, 79)
        Me.BttnZoomModOk.Name = "BttnZoomModOk"
        Me.BttnZoomModOk.Size = New System.Drawing.Size(79, 24)
        Me.BttnZoomModOk.TabIndex = 367
        Me.BttnZoomModOk.Text = "DimMod Ok"
        Me.BttnZoomModOk.UseVisualStyleBackColor = False
        '
        'PanelEnreg
        '
        Me.PanelEnreg.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelEnreg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelEnreg.ContextMenuStrip = Me.ContextMS_PAR
        Me.PanelEnreg.Controls.Add(Me.Lbl_Enr2)
        Me.PanelEnreg.Controls.Add(Me.Bttn_Contact)
        Me.PanelEnreg.Controls.Add(Me.Lbl_Enr4)
        Me.PanelEnreg.Controls.Add(Me.Lbl_Enr3)
        Me.PanelEnreg.Controls.Add(Me.Lbl_Enr1)
        Me.PanelEnreg.Location = New System.Drawing.Point(489, 872)
        Me.PanelEnreg.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelEnreg.Name = "PanelEnreg"
        Me.PanelEnreg.Size = New System.Drawing.Size(361, 140)
        Me.PanelEnreg.TabIndex = 388
        '
        'Lbl_Enr2
        '
        Me.Lbl_Enr2.AutoSize = True
        Me.Lbl_Enr2.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Enr2.Location = New System.Drawing.Point(3, 40)
        Me.Lbl_Enr2.Name = "Lbl_Enr2"
        Me.Lbl_Enr2.Size = New System.Drawing.Size(211, 23)
        Me.Lbl_Enr2.TabIndex = 390
        Me.Lbl_Enr2.Text = "- Copier votre ID d'utilisateur."
        '
        'Bttn_Contact
        '
        Me.Bttn_Contact.BackColor = System.Drawing.Color.Gainsboro
        Me.Bttn_Contact.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Contact.Font = New System.Drawing.Font("Palatino Linotype", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_Contact.ForeColor = System.Drawing.Color.DarkBlue
        Me.Bttn_Contact.Location = New System.Drawing.Point(295, 69)
        Me.Bttn_Contact.Name = "Bttn_Contact"
        Me.Bttn_Contact.Size = New System.Drawing.Size(55, 28)
        Me.Bttn_Contact.TabIndex = 261
        Me.Bttn_Contact.Text = "Ici"
        Me.Bttn_Contact.UseVisualStyleBackColor = False
        '
        'Lbl_Enr4
        '
        Me.Lbl_Enr4.AutoSize = True
        Me.Lbl_Enr4.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Enr4.Location = New System.Drawing.Point(3, 104)
        Me.Lbl_Enr4.Name = "Lbl_Enr4"
        Me.Lbl_Enr4.Size = New System.Drawing.Size(277, 23)
        Me.Lbl_Enr4.TabIndex = 259
        Me.Lbl_Enr4.Text = "- Indiquez-nous votre n° ID.    (Ctrl + V)."
        '
        'Lbl_Enr3
        '
        Me.Lbl_Enr3.AutoSize = True
        Me.Lbl_Enr3.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Enr3.Location = New System.Drawing.Point(3, 72)
        Me.Lbl_Enr3.Name = "Lbl_Enr3"
        Me.Lbl_Enr3.Size = New System.Drawing.Size(251, 23)
        Me.Lbl_Enr3.TabIndex = 389
        Me.Lbl_Enr3.Text = "- Utilisez notre formulaire de contact"
        '
        'Lbl_Enr1
        '
        Me.Lbl_Enr1.AutoSize = True
        Me.Lbl_Enr1.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Italic)
        Me.Lbl_Enr1.Location = New System.Drawing.Point(4, 8)
        Me.Lbl_Enr1.Name = "Lbl_Enr1"
        Me.Lbl_Enr1.Size = New System.Drawing.Size(230, 23)
        Me.Lbl_Enr1.TabIndex = 256
        Me.Lbl_Enr1.Text = "Pour demander un N° de licence : "
        '
        'Bttn_Copier
        '
        Me.Bttn_Copier.BackColor = System.Drawing.Color.Gainsboro
        Me.Bttn_Copier.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Copier.Font = New System.Drawing.Font("Palatino Linotype", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_Copier.ForeColor = System.Drawing.Color.DarkBlue
        Me.Bttn_Copier.Location = New System.Drawing.Point(1143, 892)
        Me.Bttn_Copier.Name = "Bttn_Copier"
        Me.Bttn_Copier.Size = New System.Drawing.Size(68, 28)
        Me.Bttn_Copier.TabIndex = 389
        Me.Bttn_Copier.Text = "Copier"
        Me.Bttn_Copier.UseVisualStyleBackColor = False
        '
        'LblMaxDeTouVa
        '
        Me.LblMaxDeTouVa.AutoSize = True
        Me.LblMaxDeTouVa.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblMaxDeTouVa.Location = New System.Drawing.Point(16, 883)
        Me.LblMaxDeTouVa.Name = "LblMaxDeTouVa"
        Me.LblMaxDeTouVa.Size = New System.Drawing.Size(276, 22)
        Me.LblMaxDeTouVa.TabIndex = 390
        Me.LblMaxDeTouVa.Text = "Maximum de jours de repos consécutifs"
        '
        'UpDoMaxDeTouVa
        '
        Me.UpDoMaxDeTouVa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxDeTouVa.Location = New System.Drawing.Point(328, 885)
        Me.UpDoMaxDeTouVa.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.UpDoMaxDeTouVa.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxDeTouVa.Name = "UpDoMaxDeTouVa"
        Me.UpDoMaxDeTouVa.Size = New System.Drawing.Size(44, 22)
        Me.UpDoMaxDeTouVa.TabIndex = 391
        Me.UpDoMaxDeTouVa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxDeTouVa.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'UpDoMaxVaCons
        '
        Me.UpDoMaxVaCons.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxVaCons.Location = New System.Drawing.Point(340, 915)
        Me.UpDoMaxVaCons.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.UpDoMaxVaCons.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxVaCons.Name = "UpDoMaxVaCons"
        Me.UpDoMaxVaCons.Size = New System.Drawing.Size(44, 22)
        Me.UpDoMaxVaCons.TabIndex = 393
        Me.UpDoMaxVaCons.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxVaCons.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'LblMaxVaCons
        '
        Me.LblMaxVaCons.AutoSize = True
        Me.LblMaxVaCons.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblMaxVaCons.Location = New System.Drawing.Point(15, 915)
        Me.LblMaxVaCons.Name = "LblMaxVaCons"
        Me.LblMaxVaCons.Size = New System.Drawing.Size(283, 22)
        Me.LblMaxVaCons.TabIndex = 392
        Me.LblMaxVaCons.Text = "Maximum de jours de travail consécutifs"
        '
        'UpDoMaxHrConsec
        '
        Me.UpDoMaxHrConsec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxHrConsec.Location = New System.Drawing.Point(395, 950)
        Me.UpDoMaxHrConsec.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.UpDoMaxHrConsec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxHrConsec.Name = "UpDoMaxHrConsec"
        Me.UpDoMaxHrConsec.Size = New System.Drawing.Size(44, 22)
        Me.UpDoMaxHrConsec.TabIndex = 395
        Me.UpDoMaxHrConsec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxHrConsec.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'LblMaxHrConsec
        '
        Me.LblMaxHrConsec.AutoSize = True
        Me.LblMaxHrConsec.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblMaxHrConsec.Location = New System.Drawing.Point(14, 948)
        Me.LblMaxHrConsec.Name = "LblMaxHrConsec"
        Me.LblMaxHrConsec.Size = New System.Drawing.Size(353, 22)
        Me.LblMaxHrConsec.TabIndex = 394
        Me.LblMaxHrConsec.Text = "Limite du temps de travail sur des jours consécutifs"
        '
        'LblMns
        '
        Me.LblMns.AutoSize = True
        Me.LblMns.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMns.Location = New System.Drawing.Point(443, 952)
        Me.LblMns.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMns.Name = "LblMns"
        Me.LblMns.Size = New System.Drawing.Size(27, 16)
        Me.LblMns.TabIndex = 396
        Me.LblMns.Text = ": 00"
        '
        'Lbl2pHrConsec
        '
        Me.Lbl2pHrConsec.AutoSize = True
        Me.Lbl2pHrConsec.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.Lbl2pHrConsec.Location = New System.Drawing.Point(372, 950)
        Me.Lbl2pHrConsec.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl2pHrConsec.Name = "Lbl2pHrConsec"
        Me.Lbl2pHrConsec.Size = New System.Drawing.Size(18, 22)
        Me.Lbl2pHrConsec.TabIndex = 409
        Me.Lbl2pHrConsec.Text = " :"
        '
        'Lbl2pVaCons
        '
        Me.Lbl2pVaCons.AutoSize = True
        Me.Lbl2pVaCons.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.Lbl2pVaCons.Location = New System.Drawing.Point(311, 913)
        Me.Lbl2pVaCons.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl2pVaCons.Name = "Lbl2pVaCons"
        Me.Lbl2pVaCons.Size = New System.Drawing.Size(18, 22)
        Me.Lbl2pVaCons.TabIndex = 408
        Me.Lbl2pVaCons.Text = " :"
        '
        'Lbl2pDeTouVa
        '
        Me.Lbl2pDeTouVa.AutoSize = True
        Me.Lbl2pDeTouVa.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.Lbl2pDeTouVa.Location = New System.Drawing.Point(297, 883)
        Me.Lbl2pDeTouVa.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl2pDeTouVa.Name = "Lbl2pDeTouVa"
        Me.Lbl2pDeTouVa.Size = New System.Drawing.Size(18, 22)
        Me.Lbl2pDeTouVa.TabIndex = 407
        Me.Lbl2pDeTouVa.Text = " :"
        '
        'BttnPermut
        '
        Me.BttnPermut.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnPermut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPermut.Location = New System.Drawing.Point(930, 122)
        Me.BttnPermut.Name = "BttnPermut"
        Me.BttnPermut.Size = New System.Drawing.Size(141, 23)
        Me.BttnPermut.TabIndex = 412
        Me.BttnPermut.Text = "Permuter les vacations"
        Me.BttnPermut.UseVisualStyleBackColor = False
        '
        'ComboDgt2
        '
        Me.ComboDgt2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDgt2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboDgt2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDgt2.FormattingEnabled = True
        Me.ComboDgt2.Location = New System.Drawing.Point(1020, 85)
        Me.ComboDgt2.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboDgt2.Name = "ComboDgt2"
        Me.ComboDgt2.Size = New System.Drawing.Size(220, 23)
        Me.ComboDgt2.TabIndex = 411
        '
        'ComboDgt1
        '
        Me.ComboDgt1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDgt1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboDgt1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDgt1.FormattingEnabled = True
        Me.ComboDgt1.Location = New System.Drawing.Point(762, 85)
        Me.ComboDgt1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboDgt1.Name = "ComboDgt1"
        Me.ComboDgt1.Size = New System.Drawing.Size(220, 23)
        Me.ComboDgt1.TabIndex = 410
        '
        'CheckBG
        '
        Me.CheckBG.AutoSize = True
        Me.CheckBG.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.CheckBG.Location = New System.Drawing.Point(9, 357)
        Me.CheckBG.Name = "CheckBG"
        Me.CheckBG.Size = New System.Drawing.Size(204, 23)
        Me.CheckBG.TabIndex = 413
        Me.CheckBG.Text = "Fond de fenêtre commun"
        Me.CheckBG.UseVisualStyleBackColor = True
        '
        'ComboBG
        '
        Me.ComboBG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBG.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.ComboBG.FormattingEnabled = True
        Me.ComboBG.Location = New System.Drawing.Point(232, 351)
        Me.ComboBG.Name = "ComboBG"
        Me.ComboBG.Size = New System.Drawing.Size(140, 27)
        Me.ComboBG.TabIndex = 414
        '
        'CheckSaufParam
        '
        Me.CheckSaufParam.AutoSize = True
        Me.CheckSaufParam.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufParam.Location = New System.Drawing.Point(9, 386)
        Me.CheckSaufParam.Name = "CheckSaufParam"
        Me.CheckSaufParam.Size = New System.Drawing.Size(166, 21)
        Me.CheckSaufParam.TabIndex = 415
        Me.CheckSaufParam.Text = "Sauf pour Paramètres."
        Me.CheckSaufParam.UseVisualStyleBackColor = True
        '
        'CheckSaufControl
        '
        Me.CheckSaufControl.AutoSize = True
        Me.CheckSaufControl.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufControl.Location = New System.Drawing.Point(220, 384)
        Me.CheckSaufControl.Name = "CheckSaufControl"
        Me.CheckSaufControl.Size = New System.Drawing.Size(153, 21)
        Me.CheckSaufControl.TabIndex = 416
        Me.CheckSaufControl.Text = "Sauf pour Contrôles."
        Me.CheckSaufControl.UseVisualStyleBackColor = True
        '
        'CheckSaufDistrib
        '
        Me.CheckSaufDistrib.AutoSize = True
        Me.CheckSaufDistrib.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufDistrib.Location = New System.Drawing.Point(400, 384)
        Me.CheckSaufDistrib.Name = "CheckSaufDistrib"
        Me.CheckSaufDistrib.Size = New System.Drawing.Size(198, 21)
        Me.CheckSaufDistrib.TabIndex = 417
        Me.CheckSaufDistrib.Text = "Sauf pour Distrib, Quotas, ..."
        Me.CheckSaufDistrib.UseVisualStyleBackColor = True
        '
        'Bttn_Defaut
        '
        Me.Bttn_Defaut.BackColor = System.Drawing.Color.Gainsboro
        Me.Bttn_Defaut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Defaut.Location = New System.Drawing.Point(568, 10)
        Me.Bttn_Defaut.Name = "Bttn_Defaut"
        Me.Bttn_Defaut.Size = New System.Drawing.Size(78, 24)
        Me.Bttn_Defaut.TabIndex = 418
        Me.Bttn_Defaut.Text = "Prédéfinito"
        Me.Bttn_Defaut.UseVisualStyleBackColor = False
        '
        'BttnValParDef_Ok
        '
        Me.BttnValParDef_Ok.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnValParDef_Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnValParDef_Ok.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BttnValParDef_Ok.Location = New System.Drawing.Point(1202, 952)
        Me.BttnValParDef_Ok.Name = "BttnValParDef_Ok"
        Me.BttnValParDef_Ok.Size = New System.Drawing.Size(80, 24)
        Me.BttnValParDef_Ok.TabIndex = 421
        Me.BttnValParDef_Ok.Text = "Valider"
        Me.BttnValParDef_Ok.UseVisualStyleBackColor = False
        '
        'UpDoMaxHrsHeb
        '
        Me.UpDoMaxHrsHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.UpDoMaxHrsHeb.Location = New System.Drawing.Point(1138, 952)
        Me.UpDoMaxHrsHeb.Maximum = New Decimal(New Integer() {72, 0, 0, 0})
        Me.UpDoMaxHrsHeb.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxHrsHeb.Name = "UpDoMaxHrsHeb"
        Me.UpDoMaxHrsHeb.Size = New System.Drawing.Size(44, 22)
        Me.UpDoMaxHrsHeb.TabIndex = 420
        Me.UpDoMaxHrsHeb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxHrsHeb.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BttnMAJForALL
        '
        Me.BttnMAJForALL.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnMAJForALL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMAJForALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BttnMAJForALL.Location = New System.Drawing.Point(1205, 982)
        Me.BttnMAJForALL.Name = "BttnMAJForALL"
        Me.BttnMAJForALL.Size = New System.Drawing.Size(80, 24)
        Me.BttnMAJForALL.TabIndex = 422
        Me.BttnMAJForALL.Text = "Valider"
        Me.BttnMAJForALL.UseVisualStyleBackColor = False
        '
        'LblMAJForAll
        '
        Me.LblMAJForAll.AutoSize = True
        Me.LblMAJForAll.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.LblMAJForAll.Location = New System.Drawing.Point(912, 985)
        Me.LblMAJForAll.Name = "LblMAJForAll"
        Me.LblMAJForAll.Size = New System.Drawing.Size(289, 19)
        Me.LblMAJForAll.TabIndex = 423
        Me.LblMAJForAll.Text = "Actualiser pour l'ensemble du personnel"
        '
        'ValParDef_Flec
        '
        Me.ValParDef_Flec.AutoSize = True
        Me.ValParDef_Flec.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValParDef_Flec.Location = New System.Drawing.Point(1078, 945)
        Me.ValParDef_Flec.Name = "ValParDef_Flec"
        Me.ValParDef_Flec.Size = New System.Drawing.Size(36, 31)
        Me.ValParDef_Flec.TabIndex = 424
        Me.ValParDef_Flec.Text = "➠"
        '
        'MAJForAll_Flec
        '
        Me.MAJForAll_Flec.AutoSize = True
        Me.MAJForAll_Flec.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAJForAll_Flec.Location = New System.Drawing.Point(874, 978)
        Me.MAJForAll_Flec.Name = "MAJForAll_Flec"
        Me.MAJForAll_Flec.Size = New System.Drawing.Size(32, 31)
        Me.MAJForAll_Flec.TabIndex = 425
        Me.MAJForAll_Flec.Text = "⮩"
        '
        'TextQuestSecret
        '
        Me.TextQuestSecret.Location = New System.Drawing.Point(549, 463)
        Me.TextQuestSecret.Name = "TextQuestSecret"
        Me.TextQuestSecret.Size = New System.Drawing.Size(188, 20)
        Me.TextQuestSecret.TabIndex = 427
        '
        'Lbl_Reinit
        '
        Me.Lbl_Reinit.AutoSize = True
        Me.Lbl_Reinit.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Reinit.Location = New System.Drawing.Point(766, 464)
        Me.Lbl_Reinit.Name = "Lbl_Reinit"
        Me.Lbl_Reinit.Size = New System.Drawing.Size(204, 18)
        Me.Lbl_Reinit.TabIndex = 428
        Me.Lbl_Reinit.Text = "Permet de réinitialiser le code."
        '
        'TrackBarRessources
        '
        Me.TrackBarRessources.Location = New System.Drawing.Point(13, 510)
        Me.TrackBarRessources.Maximum = 100
        Me.TrackBarRessources.Minimum = 1
        Me.TrackBarRessources.Name = "TrackBarRessources"
        Me.TrackBarRessources.Size = New System.Drawing.Size(540, 45)
        Me.TrackBarRessources.TabIndex = 431
        Me.TrackBarRessources.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBarRessources.Value = 10
        '
        'Lbl_Times01_12pt
        '
        Me.Lbl_Times01_12pt.AutoSize = True
        Me.Lbl_Times01_12pt.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Times01_12pt.Location = New System.Drawing.Point(559, 521)
        Me.Lbl_Times01_12pt.Name = "Lbl_Times01_12pt"
        Me.Lbl_Times01_12pt.Size = New System.Drawing.Size(124, 19)
        Me.Lbl_Times01_12pt.TabIndex = 430
        Me.Lbl_Times01_12pt.Text = "Lbl_Times01_12pt"
        '
        'Lbl_Const02_12pt
        '
        Me.Lbl_Const02_12pt.AutoSize = True
        Me.Lbl_Const02_12pt.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Const02_12pt.Location = New System.Drawing.Point(16, 41)
        Me.Lbl_Const02_12pt.Name = "Lbl_Const02_12pt"
        Me.Lbl_Const02_12pt.Size = New System.Drawing.Size(133, 19)
        Me.Lbl_Const02_12pt.TabIndex = 257
        Me.Lbl_Const02_12pt.Text = "Lbl_Const02_12pt"
        '
        'Lbl_QuestSecret
        '
        Me.Lbl_QuestSecret.AutoSize = True
        Me.Lbl_QuestSecret.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.Lbl_QuestSecret.Location = New System.Drawing.Point(423, 464)
        Me.Lbl_QuestSecret.Name = "Lbl_QuestSecret"
        Me.Lbl_QuestSecret.Size = New System.Drawing.Size(120, 19)
        Me.Lbl_QuestSecret.TabIndex = 426
        Me.Lbl_QuestSecret.Text = "Phrase secrète  :"
        '
        'CheckBGAlea
        '
        Me.CheckBGAlea.AutoSize = True
        Me.CheckBGAlea.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.CheckBGAlea.Location = New System.Drawing.Point(397, 353)
        Me.CheckBGAlea.Name = "CheckBGAlea"
        Me.CheckBGAlea.Size = New System.Drawing.Size(160, 23)
        Me.CheckBGAlea.TabIndex = 436
        Me.CheckBGAlea.Text = "Sélection aléatoire"
        Me.CheckBGAlea.UseVisualStyleBackColor = True
        '
        'UpDoBGAlea
        '
        Me.UpDoBGAlea.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoBGAlea.Location = New System.Drawing.Point(568, 351)
        Me.UpDoBGAlea.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UpDoBGAlea.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoBGAlea.Name = "UpDoBGAlea"
        Me.UpDoBGAlea.Size = New System.Drawing.Size(44, 24)
        Me.UpDoBGAlea.TabIndex = 437
        Me.UpDoBGAlea.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoBGAlea.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'BttnSelecThèmes
        '
        Me.BttnSelecThèmes.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnSelecThèmes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnSelecThèmes.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSelecThèmes.Location = New System.Drawing.Point(618, 351)
        Me.BttnSelecThèmes.Name = "BttnSelecThèmes"
        Me.BttnSelecThèmes.Size = New System.Drawing.Size(87, 26)
        Me.BttnSelecThèmes.TabIndex = 438
        Me.BttnSelecThèmes.Text = "Sélection"
        Me.BttnSelecThèmes.UseVisualStyleBackColor = False
        '
        'Chart2
        '
        ChartArea2.Area3DStyle.Enable3D = True
        ChartArea2.Area3DStyle.PointDepth = 50
        ChartArea2.Area3DStyle.PointGapDepth = 10
        ChartArea2.AxisX.LineColor = System.Drawing.Color.Bisque
        ChartArea2.BackColor = System.Drawing.Color.Gainsboro
        ChartArea2.BorderColor = System.Drawing.Color.Orange
        ChartArea2.Name = "ChartArea1"
        Me.Chart2.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend2)
        Me.Chart2.Location = New System.Drawing.Point(382, 644)
        Me.Chart2.Name = "Chart2"
        Me.Chart2.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1a.ChartArea = "ChartArea1"
        Series1a.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pyramid
        Series1a.IsVisibleInLegend = False
        Series1a.LabelForeColor = System.Drawing.Color.Maroon
        Series1a.Legend = "Legend1"
        Series1a.MarkerStep = 2
        Series1a.Name = "series1"
        Series1a.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series1a.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Me.Chart2.Series.Add(Series1a)
        Me.Chart2.Size = New System.Drawing.Size(175, 115)
        Me.Chart2.TabIndex = 440
        Me.Chart2.Text = "Chart2"
        '
        'TitrBilCharts
        '
        Me.TitrBilCharts.AutoSize = True
        Me.TitrBilCharts.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrBilCharts.Location = New System.Drawing.Point(559, 700)
        Me.TitrBilCharts.Name = "TitrBilCharts"
        Me.TitrBilCharts.Size = New System.Drawing.Size(140, 19)
        Me.TitrBilCharts.TabIndex = 441
        Me.TitrBilCharts.Text = "Division du travail"
        '
        'Lbl_DivDgt
        '
        Me.Lbl_DivDgt.AutoSize = True
        Me.Lbl_DivDgt.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_DivDgt.Location = New System.Drawing.Point(684, 824)
        Me.Lbl_DivDgt.Name = "Lbl_DivDgt"
        Me.Lbl_DivDgt.Size = New System.Drawing.Size(95, 18)
        Me.Lbl_DivDgt.TabIndex = 442
        Me.Lbl_DivDgt.Text = "Prénom Nom"
        '
        'TitrParTask
        '
        Me.TitrParTask.AutoSize = True
        Me.TitrParTask.Font = New System.Drawing.Font("Constantia", 14.25!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) _
            Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrParTask.Location = New System.Drawing.Point(563, 740)
        Me.TitrParTask.Name = "TitrParTask"
        Me.TitrParTask.Size = New System.Drawing.Size(178, 23)
        Me.TitrParTask.TabIndex = 443
        Me.TitrParTask.Text = "Partage des tâches"
        '
        'LblValComb
        '
        Me.LblValComb.AutoSize = True
        Me.LblValComb.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblValComb.Location = New System.Drawing.Point(476, 1040)
        Me.LblValComb.Name = "LblValComb"
        Me.LblValComb.Size = New System.Drawing.Size(45, 19)
        Me.LblValComb.TabIndex = 447
        Me.LblValComb.Text = "1000"
        '
        'LblComb
        '
        Me.LblComb.AutoSize = True
        Me.LblComb.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.LblComb.Location = New System.Drawing.Point(545, 1040)
        Me.LblComb.Name = "LblComb"
        Me.LblComb.Size = New System.Drawing.Size(191, 19)
        Me.LblComb.TabIndex = 445
        Me.LblComb.Text = "combinaisons par colonne"
        '
        'LblMaxComb
        '
        Me.LblMaxComb.AutoSize = True
        Me.LblMaxComb.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.LblMaxComb.Location = New System.Drawing.Point(76, 1008)
        Me.LblMaxComb.Name = "LblMaxComb"
        Me.LblMaxComb.Size = New System.Drawing.Size(277, 19)
        Me.LblMaxComb.TabIndex = 444
        Me.LblMaxComb.Text = "Limite pour l'analyse de combinaisons"
        '
        'LblRemComb
        '
        Me.LblRemComb.AutoSize = True
        Me.LblRemComb.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRemComb.Location = New System.Drawing.Point(89, 1088)
        Me.LblRemComb.Name = "LblRemComb"
        Me.LblRemComb.Size = New System.Drawing.Size(264, 19)
        Me.LblRemComb.TabIndex = 448
        Me.LblRemComb.Text = "Lorsque le nombre de combinaisons ..."
        '
        'TBarComb
        '
        Me.TBarComb.Location = New System.Drawing.Point(73, 1040)
        Me.TBarComb.Maximum = 41
        Me.TBarComb.Minimum = 1
        Me.TBarComb.Name = "TBarComb"
        Me.TBarComb.Size = New System.Drawing.Size(385, 45)
        Me.TBarComb.TabIndex = 449
        Me.TBarComb.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TBarComb.Value = 10
        '
        'BttnDéfComb
        '
        Me.BttnDéfComb.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnDéfComb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDéfComb.Location = New System.Drawing.Point(385, 1006)
        Me.BttnDéfComb.Name = "BttnDéfComb"
        Me.BttnDéfComb.Size = New System.Drawing.Size(73, 24)
        Me.BttnDéfComb.TabIndex = 451
        Me.BttnDéfComb.Text = "Prédéfinito"
        Me.BttnDéfComb.UseVisualStyleBackColor = False
        '
        'TBarHauCellExcell
        '
        Me.TBarHauCellExcell.Location = New System.Drawing.Point(1005, 1025)
        Me.TBarHauCellExcell.Maximum = 20
        Me.TBarHauCellExcell.Minimum = 10
        Me.TBarHauCellExcell.Name = "TBarHauCellExcell"
        Me.TBarHauCellExcell.Size = New System.Drawing.Size(240, 45)
        Me.TBarHauCellExcell.TabIndex = 452
        Me.TBarHauCellExcell.Value = 10
        '
        'TBarLarCellExcell
        '
        Me.TBarLarCellExcell.Location = New System.Drawing.Point(1007, 1062)
        Me.TBarLarCellExcell.Maximum = 20
        Me.TBarLarCellExcell.Minimum = 10
        Me.TBarLarCellExcell.Name = "TBarLarCellExcell"
        Me.TBarLarCellExcell.Size = New System.Drawing.Size(240, 45)
        Me.TBarLarCellExcell.TabIndex = 453
        Me.TBarLarCellExcell.Value = 10
        '
        'LblHauCellExcell
        '
        Me.LblHauCellExcell.AutoSize = True
        Me.LblHauCellExcell.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHauCellExcell.Location = New System.Drawing.Point(1252, 1025)
        Me.LblHauCellExcell.Name = "LblHauCellExcell"
        Me.LblHauCellExcell.Size = New System.Drawing.Size(27, 19)
        Me.LblHauCellExcell.TabIndex = 454
        Me.LblHauCellExcell.Text = "10"
        '
        'LblLarCellExcell
        '
        Me.LblLarCellExcell.AutoSize = True
        Me.LblLarCellExcell.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLarCellExcell.Location = New System.Drawing.Point(1252, 1062)
        Me.LblLarCellExcell.Name = "LblLarCellExcell"
        Me.LblLarCellExcell.Size = New System.Drawing.Size(27, 19)
        Me.LblLarCellExcell.TabIndex = 455
        Me.LblLarCellExcell.Text = "10"
        '
        'TBarTailleFont
        '
        Me.TBarTailleFont.Location = New System.Drawing.Point(1009, 1101)
        Me.TBarTailleFont.Minimum = 1
        Me.TBarTailleFont.Name = "TBarTailleFont"
        Me.TBarTailleFont.Size = New System.Drawing.Size(240, 45)
        Me.TBarTailleFont.TabIndex = 456
        Me.TBarTailleFont.Value = 2
        '
        'TitrTailleFont
        '
        Me.TitrTailleFont.AutoSize = True
        Me.TitrTailleFont.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrTailleFont.Location = New System.Drawing.Point(845, 1101)
        Me.TitrTailleFont.Name = "TitrTailleFont"
        Me.TitrTailleFont.Size = New System.Drawing.Size(155, 19)
        Me.TitrTailleFont.TabIndex = 457
        Me.TitrTailleFont.Text = "Période souhaitée   : "
        '
        'LblTailleFont
        '
        Me.LblTailleFont.AutoSize = True
        Me.LblTailleFont.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTailleFont.Location = New System.Drawing.Point(1255, 1101)
        Me.LblTailleFont.Name = "LblTailleFont"
        Me.LblTailleFont.Size = New System.Drawing.Size(18, 19)
        Me.LblTailleFont.TabIndex = 458
        Me.LblTailleFont.Text = "1"
        '
        'BttnDéfExcel
        '
        Me.BttnDéfExcel.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnDéfExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDéfExcel.Location = New System.Drawing.Point(866, 1062)
        Me.BttnDéfExcel.Name = "BttnDéfExcel"
        Me.BttnDéfExcel.Size = New System.Drawing.Size(78, 24)
        Me.BttnDéfExcel.TabIndex = 459
        Me.BttnDéfExcel.Text = "Prédéfinito"
        Me.BttnDéfExcel.UseVisualStyleBackColor = False
        '
        'CheckLightExcel
        '
        Me.CheckLightExcel.AutoSize = True
        Me.CheckLightExcel.Font = New System.Drawing.Font("Constantia", 12.0!)
        Me.CheckLightExcel.Location = New System.Drawing.Point(637, 1100)
        Me.CheckLightExcel.Name = "CheckLightExcel"
        Me.CheckLightExcel.Size = New System.Drawing.Size(204, 23)
        Me.CheckLightExcel.TabIndex = 460
        Me.CheckLightExcel.Text = "Montrer le planning seul."
        Me.CheckLightExcel.UseVisualStyleBackColor = True
        '
        'CheckCoulBord
        '
        Me.CheckCoulBord.AutoSize = True
        Me.CheckCoulBord.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.CheckCoulBord.Location = New System.Drawing.Point(591, 645)
        Me.CheckCoulBord.Name = "CheckCoulBord"
        Me.CheckCoulBord.Size = New System.Drawing.Size(114, 20)
        Me.CheckCoulBord.TabIndex = 461
        Me.CheckCoulBord.Text = "Bordure claire"
        Me.CheckCoulBord.UseVisualStyleBackColor = True
        '
        'BttnLLcDeRefVis
        '
        Me.BttnLLcDeRefVis.AutoSize = True
        Me.BttnLLcDeRefVis.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnLLcDeRefVis.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnLLcDeRefVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BttnLLcDeRefVis.Location = New System.Drawing.Point(565, 93)
        Me.BttnLLcDeRefVis.Name = "BttnLLcDeRefVis"
        Me.BttnLLcDeRefVis.Size = New System.Drawing.Size(67, 28)
        Me.BttnLLcDeRefVis.TabIndex = 462
        Me.BttnLLcDeRefVis.Text = "MWMW"
        Me.BttnLLcDeRefVis.UseVisualStyleBackColor = True
        '
        'TrackBarEtirCell
        '
        Me.TrackBarEtirCell.Location = New System.Drawing.Point(166, 125)
        Me.TrackBarEtirCell.Maximum = 75
        Me.TrackBarEtirCell.Name = "TrackBarEtirCell"
        Me.TrackBarEtirCell.Size = New System.Drawing.Size(300, 45)
        Me.TrackBarEtirCell.TabIndex = 463
        Me.TrackBarEtirCell.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'LblBridage
        '
        Me.LblBridage.AutoSize = True
        Me.LblBridage.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBridage.Location = New System.Drawing.Point(40, 558)
        Me.LblBridage.Name = "LblBridage"
        Me.LblBridage.Size = New System.Drawing.Size(169, 18)
        Me.LblBridage.TabIndex = 435
        Me.LblBridage.Text = "Pour ralentir la vitesse ..."
        '
        'Form_PAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Bisque
        Me.ClientSize = New System.Drawing.Size(1356, 1031)
        Me.ContextMenuStrip = Me.ContextMS_PAR
        Me.ControlBox = False
        Me.Controls.Add(Me.TrackBarEtirCell)
        Me.Controls.Add(Me.BttnLLcDeRefVis)
        Me.Controls.Add(Me.CheckCoulBord)
        Me.Controls.Add(Me.CheckLightExcel)
        Me.Controls.Add(Me.BttnDéfExcel)
        Me.Controls.Add(Me.LblTailleFont)
        Me.Controls.Add(Me.TitrTailleFont)
        Me.Controls.Add(Me.TBarTailleFont)
        Me.Controls.Add(Me.LblLarCellExcell)
        Me.Controls.Add(Me.LblHauCellExcell)
        Me.Controls.Add(Me.TBarLarCellExcell)
        Me.Controls.Add(Me.TBarHauCellExcell)
        Me.Controls.Add(Me.BttnDéfComb)
        Me.Controls.Add(Me.TBarComb)
        Me.Controls.Add(Me.LblRemComb)
        Me.Controls.Add(Me.LblValComb)
        Me.Controls.Add(Me.LblComb)
        Me.Controls.Add(Me.LblMaxComb)
        Me.Controls.Add(Me.TitrParTask)
        Me.Controls.Add(Me.Lbl_DivDgt)
        Me.Controls.Add(Me.TitrBilCharts)
        Me.Controls.Add(Me.Chart2)
        Me.Controls.Add(Me.BttnSelecThèmes)
        Me.Controls.Add(Me.UpDoBGAlea)
        Me.Controls.Add(Me.CheckBGAlea)
        Me.Controls.Add(Me.LblBridage)
        Me.Controls.Add(Me.TrackBarRessources)
        Me.Controls.Add(Me.Lbl_Times01_12pt)
        Me.Controls.Add(Me.Lbl_Reinit)
        Me.Controls.Add(Me.TextQuestSecret)
        Me.Controls.Add(Me.Lbl_QuestSecret)
        Me.Controls.Add(Me.MAJForAll_Flec)
        Me.Controls.Add(Me.ValParDef_Flec)
        Me.Controls.Add(Me.LblMAJForAll)
        Me.Controls.Add(Me.BttnMAJForALL)
        Me.Controls.Add(Me.BttnValParDef_Ok)
        Me.Controls.Add(Me.UpDoMaxHrsHeb)
        Me.Controls.Add(Me.Bttn_Defaut)
        Me.Controls.Add(Me.CheckSaufDistrib)
        Me.Controls.Add(Me.CheckSaufControl)
        Me.Controls.Add(Me.CheckSaufParam)
        Me.Controls.Add(Me.ComboBG)
        Me.Controls.Add(Me.CheckBG)
        Me.Controls.Add(Me.BttnPermut)
        Me.Controls.Add(Me.ComboDgt2)
        Me.Controls.Add(Me.ComboDgt1)
        Me.Controls.Add(Me.Lbl2pHrConsec)
        Me.Controls.Add(Me.Lbl2pVaCons)
        Me.Controls.Add(Me.Lbl2pDeTouVa)
        Me.Controls.Add(Me.LblMns)
        Me.Controls.Add(Me.UpDoMaxHrConsec)
        Me.Controls.Add(Me.LblMaxHrConsec)
        Me.Controls.Add(Me.UpDoMaxVaCons)
        Me.Controls.Add(Me.LblMaxVaCons)
        Me.Controls.Add(Me.UpDoMaxDeTouVa)
        Me.Controls.Add(Me.LblMaxDeTouVa)
        Me.Controls.Add(Me.Bttn_Copier)
        Me.Controls.Add(Me.PanelEnreg)
        Me.Controls.Add(Me.BttnZoomModOk)
        Me.Controls.Add(Me.PanelWarning)
        Me.Controls.Add(Me.LblAucunMod)
        Me.Controls.Add(Me.UpDoMaxBackUp)
        Me.Controls.Add(Me.BttnBackUpOk)
        Me.Controls.Add(Me.ComboBackUp)
        Me.Controls.Add(Me.BttnLLcDeRef)
        Me.Controls.Add(Me.PanelCouronne)
        Me.Controls.Add(Me.TextBox_NoUt)
        Me.Controls.Add(Me.Lbl_Mail)
        Me.Controls.Add(Me.TextBox_Mail)
        Me.Controls.Add(Me.Lbl_NoUt)
        Me.Controls.Add(Me.Lbl_TitrNoLic)
        Me.Controls.Add(Me.TextBox_NoLic)
        Me.Controls.Add(Me.Lbl_TitrNoUt)
        Me.Controls.Add(Me.LblComboWeekOtt)
        Me.Controls.Add(Me.TitrTotaux)
        Me.Controls.Add(Me.TitrSurpluDefit)
        Me.Controls.Add(Me.Lbl_MaxPourSem)
        Me.Controls.Add(Me.Lbl_MinPourSem)
        Me.Controls.Add(Me.TitrHeurEffect)
        Me.Controls.Add(Me.LblDeficit)
        Me.Controls.Add(Me.LblSurPlus)
        Me.Controls.Add(Me.LblMinTot)
        Me.Controls.Add(Me.LblMaxTot)
        Me.Controls.Add(Me.TitrMinReq)
        Me.Controls.Add(Me.TitrMaxTol)
        Me.Controls.Add(Me.BttnRad1)
        Me.Controls.Add(Me.BttnRad3)
        Me.Controls.Add(Me.UpDoMnBasObj)
        Me.Controls.Add(Me.LblHrObj)
        Me.Controls.Add(Me.UpDoHrBasObj)
        Me.Controls.Add(Me.LblBaseHor)
        Me.Controls.Add(Me.BttnProlongOk)
        Me.Controls.Add(Me.TitrConsec)
        Me.Controls.Add(Me.TitrMaxHeb)
        Me.Controls.Add(Me.BttnRad2)
        Me.Controls.Add(Me.BttnRad4)
        Me.Controls.Add(Me.BttnRad_1)
        Me.Controls.Add(Me.BttnRad_5)
        Me.Controls.Add(Me.BttnRad_4)
        Me.Controls.Add(Me.BttnRad_3)
        Me.Controls.Add(Me.BttnRad_2)
        Me.Controls.Add(Me.UpDoTransPage)
        Me.Controls.Add(Me.UpDoTaillePage)
        Me.Controls.Add(Me.BttnPrestOk)
        Me.Controls.Add(Me.ComboGnt)
        Me.Controls.Add(Me.CheckSaufInd)
        Me.Controls.Add(Me.CheckSaufExt)
        Me.Controls.Add(Me.TitrCptTot)
        Me.Controls.Add(Me.Bttn_Attrib)
        Me.Controls.Add(Me.Bttn_Regle)
        Me.Controls.Add(Me.Bttn_Compt)
        Me.Controls.Add(Me.BttnControl_Attrib)
        Me.Controls.Add(Me.BttnControl_Regle)
        Me.Controls.Add(Me.BttnControl_Compt)
        Me.Controls.Add(Me.UpDoCalend)
        Me.Controls.Add(Me.CheckUtil)
        Me.Controls.Add(Me.BttnAjoutUser)
        Me.Controls.Add(Me.ComboUser)
        Me.Controls.Add(Me.Lbl_Const02_12pt)
        Me.Controls.Add(Me.LblNomGnt)
        Me.Controls.Add(Me.BttnGntSuiv)
        Me.Controls.Add(Me.BttnGntPréc)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.ComboFinHrNuit)
        Me.Controls.Add(Me.LblHrNuitFin)
        Me.Controls.Add(Me.ComboFinMnNuit)
        Me.Controls.Add(Me.LblNuitVers)
        Me.Controls.Add(Me.ComboDebMnNuit)
        Me.Controls.Add(Me.ComboDebHrNuit)
        Me.Controls.Add(Me.LblHrNuitDeb)
        Me.Controls.Add(Me.BttnModelOk)
        Me.Controls.Add(Me.ComboModel)
        Me.Controls.Add(Me.LblCycle)
        Me.Controls.Add(Me.LblPlanning)
        Me.Controls.Add(Me.BttnCorrespondOk)
        Me.Controls.Add(Me.RadioDim)
        Me.Controls.Add(Me.RadioSam)
        Me.Controls.Add(Me.ComboLangue)
        Me.Controls.Add(Me.TextMdp2)
        Me.Controls.Add(Me.TextMdp1)
        Me.Controls.Add(Me.BttnMdpOk)
        Me.Controls.Add(Me.BttnLongDuCycle)
        Me.Controls.Add(Me.RadioPermutSurCyc)
        Me.Controls.Add(Me.RadioPermutSurZon)
        Me.Controls.Add(Me.TextReplan)
        Me.Controls.Add(Me.BttnRepChange)
        Me.Controls.Add(Me.PanelFrom)
        Me.Controls.Add(Me.PanelImport)
        Me.Controls.Add(Me.BttnThèmOk)
        Me.Controls.Add(Me.BttnCan)
        Me.Controls.Add(Me.BttnRefOttOk)
        Me.Controls.Add(Me.BttnPériodOk)
        Me.Controls.Add(Me.LblChoixPériode)
        Me.Controls.Add(Me.ComboCyclOtt)
        Me.Controls.Add(Me.BttnThèmeAjout)
        Me.Controls.Add(Me.BttnThèmeSupprim)
        Me.Controls.Add(Me.ComboThème)
        Me.Controls.Add(Me.LblThème)
        Me.Controls.Add(Me.BttnZoomCellOk)
        Me.Controls.Add(Me.TrackBarZoomCell)
        Me.Controls.Add(Me.TitrZoomCell)
        Me.Controls.Add(Me.Lbl_Const01_12pt)
        Me.Controls.Add(Me.DTPickRefOtt)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_PAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " "
        Me.TopMost = True
        CType(Me.TrackBarZoomCell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelImport.ResumeLayout(False)
        Me.PanelImport.PerformLayout()
        Me.PanelFrom.ResumeLayout(False)
        Me.PanelFrom.PerformLayout()
        Me.ContextMS_PAR.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoCalend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoTaillePage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoTransPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoHrBasObj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMnBasObj, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxBackUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelWarning.ResumeLayout(False)
        Me.PanelWarning.PerformLayout()
        Me.PanelEnreg.ResumeLayout(False)
        Me.PanelEnreg.PerformLayout()
        CType(Me.UpDoMaxDeTouVa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxVaCons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxHrConsec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxHrsHeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarRessources, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoBGAlea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBarComb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBarHauCellExcell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBarLarCellExcell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBarTailleFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarEtirCell, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
