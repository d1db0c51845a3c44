Partial Class Morf_Dgt
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_Dgt))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.BttnRenomDgt = New System.Windows.Forms.Button()
        Me.ContextMS_DGT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.BttnAjoutDgt = New System.Windows.Forms.Button()
        Me.BttnSupprDgt = New System.Windows.Forms.Button()
        Me.Lbl_Compétences = New System.Windows.Forms.Label()
        Me.BttnDgtSuiv = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnDgtPréc = New System.Windows.Forms.Button()
        Me.ComboNomDgt = New System.Windows.Forms.ComboBox()
        Me.TxtPrenomDgt = New System.Windows.Forms.TextBox()
        Me.BttnRetraitTot = New System.Windows.Forms.Button()
        Me.BttnRajoutTot = New System.Windows.Forms.Button()
        Me.BttnPlanifPart = New System.Windows.Forms.Button()
        Me.LblMinDay = New System.Windows.Forms.Label()
        Me.CheckRenfort = New System.Windows.Forms.CheckBox()
        Me.ComboNom = New System.Windows.Forms.ComboBox()
        Me.LblOttHr = New System.Windows.Forms.Label()
        Me.UpDoOttMn = New System.Windows.Forms.NumericUpDown()
        Me.UpDoOttHr = New System.Windows.Forms.NumericUpDown()
        Me.PanelVisOtt = New System.Windows.Forms.Panel()
        Me.LblObjectif = New System.Windows.Forms.Label()
        Me.LblMaxDay = New System.Windows.Forms.Label()
        Me.BttnEtendMin = New System.Windows.Forms.Button()
        Me.BttnEtendMax = New System.Windows.Forms.Button()
        Me.ComboWeekOtt = New System.Windows.Forms.ComboBox()
        Me.BttnAttribuées = New System.Windows.Forms.Button()
        Me.PanelDepend = New System.Windows.Forms.Panel()
        Me.BttnSupprDepend = New System.Windows.Forms.Button()
        Me.ComboDep = New System.Windows.Forms.ComboBox()
        Me.LblDepend = New System.Windows.Forms.Label()
        Me.BttnAjoutDepend = New System.Windows.Forms.Button()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.BttnEdiTeam = New System.Windows.Forms.Button()
        Me.LstRedim = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnDeficit = New System.Windows.Forms.Button()
        Me.BttnSurPlus = New System.Windows.Forms.Button()
        Me.ComboDayMin = New System.Windows.Forms.ComboBox()
        Me.ComboDayMax = New System.Windows.Forms.ComboBox()
        Me.BttnVADActiver = New System.Windows.Forms.Button()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BttnCalerVAD = New System.Windows.Forms.Button()
        Me.Bttn_ImporDuModèle = New System.Windows.Forms.Button()
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.Bttn_Glob = New System.Windows.Forms.Button()
        Me.BttnRedim = New System.Windows.Forms.Button()
        Me.LblDgt = New System.Windows.Forms.Label()
        Me.ContextMS_DGT.SuspendLayout()
        CType(Me.UpDoOttMn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoOttHr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelVisOtt.SuspendLayout()
        Me.PanelDepend.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BttnRenomDgt
        '
        Me.BttnRenomDgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRenomDgt.Location = New System.Drawing.Point(88, 38)
        Me.BttnRenomDgt.Name = "BttnRenomDgt"
        Me.BttnRenomDgt.Size = New System.Drawing.Size(81, 26)
        Me.BttnRenomDgt.TabIndex = 4
        Me.BttnRenomDgt.Text = "Renommer"
        Me.BttnRenomDgt.UseVisualStyleBackColor = True
        '
        'ContextMS_DGT
        '
        Me.ContextMS_DGT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_DGT.Name = "ContextMS_DGT"
        Me.ContextMS_DGT.Size = New System.Drawing.Size(187, 48)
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
        'BttnAjoutDgt
        '
        Me.BttnAjoutDgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BttnAjoutDgt.Location = New System.Drawing.Point(5, 38)
        Me.BttnAjoutDgt.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAjoutDgt.Name = "BttnAjoutDgt"
        Me.BttnAjoutDgt.Size = New System.Drawing.Size(78, 26)
        Me.BttnAjoutDgt.TabIndex = 3
        Me.BttnAjoutDgt.Text = "Ajouter"
        Me.BttnAjoutDgt.UseVisualStyleBackColor = True
        '
        'BttnSupprDgt
        '
        Me.BttnSupprDgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSupprDgt.Location = New System.Drawing.Point(174, 38)
        Me.BttnSupprDgt.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSupprDgt.Name = "BttnSupprDgt"
        Me.BttnSupprDgt.Size = New System.Drawing.Size(78, 26)
        Me.BttnSupprDgt.TabIndex = 5
        Me.BttnSupprDgt.Text = "Supprimer"
        Me.BttnSupprDgt.UseVisualStyleBackColor = True
        '
        'Lbl_Compétences
        '
        Me.Lbl_Compétences.BackColor = System.Drawing.Color.LightGray
        Me.Lbl_Compétences.ContextMenuStrip = Me.ContextMS_DGT
        Me.Lbl_Compétences.Font = New System.Drawing.Font("Cambria", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Compétences.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Lbl_Compétences.Location = New System.Drawing.Point(7, 192)
        Me.Lbl_Compétences.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_Compétences.Name = "Lbl_Compétences"
        Me.Lbl_Compétences.Size = New System.Drawing.Size(83, 20)
        Me.Lbl_Compétences.TabIndex = 200
        Me.Lbl_Compétences.Text = "Tâches"
        Me.Lbl_Compétences.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BttnDgtSuiv
        '
        Me.BttnDgtSuiv.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnDgtSuiv.FlatAppearance.BorderSize = 0
        Me.BttnDgtSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDgtSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnDgtSuiv.ImageIndex = 1
        Me.BttnDgtSuiv.Location = New System.Drawing.Point(127, 68)
        Me.BttnDgtSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnDgtSuiv.Name = "BttnDgtSuiv"
        Me.BttnDgtSuiv.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnDgtSuiv.Size = New System.Drawing.Size(35, 25)
        Me.BttnDgtSuiv.TabIndex = 8
        Me.BttnDgtSuiv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnDgtSuiv.UseVisualStyleBackColor = False
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "précédent - 02.png")
        Me.LstFlèches.Images.SetKeyName(1, "suivant - 02.png")
        Me.LstFlèches.Images.SetKeyName(2, "Flèche - 04 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(3, "Flèche - 04 - Droite.png")
        Me.LstFlèches.Images.SetKeyName(4, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(5, "Flèche - 04 - Haut.png")
        '
        'BttnDgtPréc
        '
        Me.BttnDgtPréc.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnDgtPréc.FlatAppearance.BorderSize = 0
        Me.BttnDgtPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDgtPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnDgtPréc.ImageIndex = 0
        Me.BttnDgtPréc.Location = New System.Drawing.Point(88, 68)
        Me.BttnDgtPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnDgtPréc.Name = "BttnDgtPréc"
        Me.BttnDgtPréc.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnDgtPréc.Size = New System.Drawing.Size(35, 25)
        Me.BttnDgtPréc.TabIndex = 7
        Me.BttnDgtPréc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnDgtPréc.UseVisualStyleBackColor = False
        '
        'ComboNomDgt
        '
        Me.ComboNomDgt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboNomDgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboNomDgt.FormattingEnabled = True
        Me.ComboNomDgt.Location = New System.Drawing.Point(5, 11)
        Me.ComboNomDgt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboNomDgt.Name = "ComboNomDgt"
        Me.ComboNomDgt.Size = New System.Drawing.Size(135, 23)
        Me.ComboNomDgt.TabIndex = 1
        '
        'TxtPrenomDgt
        '
        Me.TxtPrenomDgt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrenomDgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPrenomDgt.Location = New System.Drawing.Point(145, 11)
        Me.TxtPrenomDgt.Name = "TxtPrenomDgt"
        Me.TxtPrenomDgt.Size = New System.Drawing.Size(107, 21)
        Me.TxtPrenomDgt.TabIndex = 2
        Me.TxtPrenomDgt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BttnRetraitTot
        '
        Me.BttnRetraitTot.Font = New System.Drawing.Font("Corbel", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRetraitTot.Location = New System.Drawing.Point(163, 30)
        Me.BttnRetraitTot.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRetraitTot.Name = "BttnRetraitTot"
        Me.BttnRetraitTot.Size = New System.Drawing.Size(145, 25)
        Me.BttnRetraitTot.TabIndex = 21
        Me.BttnRetraitTot.Text = "Retrait total"
        Me.BttnRetraitTot.UseVisualStyleBackColor = True
        '
        'BttnRajoutTot
        '
        Me.BttnRajoutTot.Font = New System.Drawing.Font("Gadugi", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRajoutTot.Location = New System.Drawing.Point(6, 30)
        Me.BttnRajoutTot.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRajoutTot.Name = "BttnRajoutTot"
        Me.BttnRajoutTot.Size = New System.Drawing.Size(152, 25)
        Me.BttnRajoutTot.TabIndex = 20
        Me.BttnRajoutTot.Text = "Rajout total"
        Me.BttnRajoutTot.UseVisualStyleBackColor = True
        '
        'BttnPlanifPart
        '
        Me.BttnPlanifPart.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnPlanifPart.Location = New System.Drawing.Point(229, 3)
        Me.BttnPlanifPart.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnPlanifPart.Name = "BttnPlanifPart"
        Me.BttnPlanifPart.Size = New System.Drawing.Size(79, 23)
        Me.BttnPlanifPart.TabIndex = 19
        Me.BttnPlanifPart.Text = "Rajouter"
        Me.BttnPlanifPart.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnPlanifPart.UseVisualStyleBackColor = True
        '
        'LblMinDay
        '
        Me.LblMinDay.AutoSize = True
        Me.LblMinDay.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LblMinDay.ContextMenuStrip = Me.ContextMS_DGT
        Me.LblMinDay.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDay.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LblMinDay.Location = New System.Drawing.Point(11, 91)
        Me.LblMinDay.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMinDay.Name = "LblMinDay"
        Me.LblMinDay.Size = New System.Drawing.Size(74, 17)
        Me.LblMinDay.TabIndex = 25
        Me.LblMinDay.Text = "Min hebdo "
        '
        'CheckRenfort
        '
        Me.CheckRenfort.AutoEllipsis = True
        Me.CheckRenfort.ContextMenuStrip = Me.ContextMS_DGT
        Me.CheckRenfort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckRenfort.Location = New System.Drawing.Point(5, 68)
        Me.CheckRenfort.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckRenfort.Name = "CheckRenfort"
        Me.CheckRenfort.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckRenfort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckRenfort.Size = New System.Drawing.Size(74, 23)
        Me.CheckRenfort.TabIndex = 6
        Me.CheckRenfort.Text = "Renfort"
        Me.CheckRenfort.UseVisualStyleBackColor = True
        '
        'ComboNom
        '
        Me.ComboNom.FormattingEnabled = True
        Me.ComboNom.Location = New System.Drawing.Point(50, 15)
        Me.ComboNom.Name = "ComboNom"
        Me.ComboNom.Size = New System.Drawing.Size(206, 21)
        Me.ComboNom.TabIndex = 8
        '
        'LblOttHr
        '
        Me.LblOttHr.AutoSize = True
        Me.LblOttHr.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOttHr.Location = New System.Drawing.Point(136, 9)
        Me.LblOttHr.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblOttHr.Name = "LblOttHr"
        Me.LblOttHr.Size = New System.Drawing.Size(11, 15)
        Me.LblOttHr.TabIndex = 14
        Me.LblOttHr.Text = ":"
        '
        'UpDoOttMn
        '
        Me.UpDoOttMn.Location = New System.Drawing.Point(151, 6)
        Me.UpDoOttMn.Margin = New System.Windows.Forms.Padding(2)
        Me.UpDoOttMn.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpDoOttMn.Name = "UpDoOttMn"
        Me.UpDoOttMn.Size = New System.Drawing.Size(45, 20)
        Me.UpDoOttMn.TabIndex = 15
        Me.UpDoOttMn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'UpDoOttHr
        '
        Me.UpDoOttHr.Location = New System.Drawing.Point(83, 6)
        Me.UpDoOttHr.Margin = New System.Windows.Forms.Padding(2)
        Me.UpDoOttHr.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UpDoOttHr.Name = "UpDoOttHr"
        Me.UpDoOttHr.Size = New System.Drawing.Size(47, 20)
        Me.UpDoOttHr.TabIndex = 13
        Me.UpDoOttHr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PanelVisOtt
        '
        Me.PanelVisOtt.BackColor = System.Drawing.Color.Plum
        Me.PanelVisOtt.ContextMenuStrip = Me.ContextMS_DGT
        Me.PanelVisOtt.Controls.Add(Me.LblObjectif)
        Me.PanelVisOtt.Controls.Add(Me.UpDoOttMn)
        Me.PanelVisOtt.Controls.Add(Me.UpDoOttHr)
        Me.PanelVisOtt.Controls.Add(Me.LblOttHr)
        Me.PanelVisOtt.Location = New System.Drawing.Point(5, 101)
        Me.PanelVisOtt.Name = "PanelVisOtt"
        Me.PanelVisOtt.Size = New System.Drawing.Size(204, 35)
        Me.PanelVisOtt.TabIndex = 11
        '
        'LblObjectif
        '
        Me.LblObjectif.AutoEllipsis = True
        Me.LblObjectif.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblObjectif.ContextMenuStrip = Me.ContextMS_DGT
        Me.LblObjectif.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblObjectif.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblObjectif.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LblObjectif.Location = New System.Drawing.Point(6, 6)
        Me.LblObjectif.Margin = New System.Windows.Forms.Padding(1)
        Me.LblObjectif.Name = "LblObjectif"
        Me.LblObjectif.Size = New System.Drawing.Size(72, 20)
        Me.LblObjectif.TabIndex = 201
        Me.LblObjectif.Text = "Objectif"
        Me.LblObjectif.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMaxDay
        '
        Me.LblMaxDay.AutoSize = True
        Me.LblMaxDay.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.LblMaxDay.ContextMenuStrip = Me.ContextMS_DGT
        Me.LblMaxDay.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDay.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LblMaxDay.Location = New System.Drawing.Point(7, 66)
        Me.LblMaxDay.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxDay.Name = "LblMaxDay"
        Me.LblMaxDay.Size = New System.Drawing.Size(78, 17)
        Me.LblMaxDay.TabIndex = 22
        Me.LblMaxDay.Text = "Max hebdo "
        '
        'BttnEtendMin
        '
        Me.BttnEtendMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnEtendMin.Location = New System.Drawing.Point(163, 87)
        Me.BttnEtendMin.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnEtendMin.Name = "BttnEtendMin"
        Me.BttnEtendMin.Size = New System.Drawing.Size(101, 25)
        Me.BttnEtendMin.TabIndex = 26
        Me.BttnEtendMin.Text = "Généraliser"
        Me.BttnEtendMin.UseVisualStyleBackColor = True
        '
        'BttnEtendMax
        '
        Me.BttnEtendMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnEtendMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BttnEtendMax.Location = New System.Drawing.Point(163, 59)
        Me.BttnEtendMax.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnEtendMax.Name = "BttnEtendMax"
        Me.BttnEtendMax.Size = New System.Drawing.Size(101, 25)
        Me.BttnEtendMax.TabIndex = 24
        Me.BttnEtendMax.Text = "Généraliser"
        Me.BttnEtendMax.UseVisualStyleBackColor = True
        '
        'ComboWeekOtt
        '
        Me.ComboWeekOtt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboWeekOtt.FormattingEnabled = True
        Me.ComboWeekOtt.ItemHeight = 15
        Me.ComboWeekOtt.Location = New System.Drawing.Point(43, 3)
        Me.ComboWeekOtt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboWeekOtt.Name = "ComboWeekOtt"
        Me.ComboWeekOtt.Size = New System.Drawing.Size(182, 23)
        Me.ComboWeekOtt.TabIndex = 18
        '
        'BttnAttribuées
        '
        Me.BttnAttribuées.ContextMenuStrip = Me.ContextMS_DGT
        Me.BttnAttribuées.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.BttnAttribuées.Location = New System.Drawing.Point(94, 190)
        Me.BttnAttribuées.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAttribuées.Name = "BttnAttribuées"
        Me.BttnAttribuées.Size = New System.Drawing.Size(158, 23)
        Me.BttnAttribuées.TabIndex = 28
        Me.BttnAttribuées.Text = "Sur le cycle"
        Me.BttnAttribuées.UseVisualStyleBackColor = True
        '
        'PanelDepend
        '
        Me.PanelDepend.BackColor = System.Drawing.Color.Plum
        Me.PanelDepend.ContextMenuStrip = Me.ContextMS_DGT
        Me.PanelDepend.Controls.Add(Me.BttnSupprDepend)
        Me.PanelDepend.Controls.Add(Me.ComboDep)
        Me.PanelDepend.Controls.Add(Me.LblDepend)
        Me.PanelDepend.Controls.Add(Me.BttnAjoutDepend)
        Me.PanelDepend.Location = New System.Drawing.Point(5, 144)
        Me.PanelDepend.Name = "PanelDepend"
        Me.PanelDepend.Size = New System.Drawing.Size(568, 31)
        Me.PanelDepend.TabIndex = 150
        '
        'BttnSupprDepend
        '
        Me.BttnSupprDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSupprDepend.Location = New System.Drawing.Point(447, 5)
        Me.BttnSupprDepend.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSupprDepend.Name = "BttnSupprDepend"
        Me.BttnSupprDepend.Size = New System.Drawing.Size(73, 20)
        Me.BttnSupprDepend.TabIndex = 153
        Me.BttnSupprDepend.Text = "Supprimer"
        Me.BttnSupprDepend.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSupprDepend.UseVisualStyleBackColor = True
        '
        'ComboDep
        '
        Me.ComboDep.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ComboDep.FormattingEnabled = True
        Me.ComboDep.ItemHeight = 15
        Me.ComboDep.Location = New System.Drawing.Point(201, 2)
        Me.ComboDep.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboDep.Name = "ComboDep"
        Me.ComboDep.Size = New System.Drawing.Size(146, 23)
        Me.ComboDep.TabIndex = 151
        '
        'LblDepend
        '
        Me.LblDepend.AutoSize = True
        Me.LblDepend.BackColor = System.Drawing.Color.Plum
        Me.LblDepend.ContextMenuStrip = Me.ContextMS_DGT
        Me.LblDepend.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDepend.ForeColor = System.Drawing.Color.Black
        Me.LblDepend.Location = New System.Drawing.Point(6, 8)
        Me.LblDepend.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDepend.Name = "LblDepend"
        Me.LblDepend.Size = New System.Drawing.Size(59, 17)
        Me.LblDepend.TabIndex = 175
        Me.LblDepend.Text = "Lié(e)  à"
        '
        'BttnAjoutDepend
        '
        Me.BttnAjoutDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BttnAjoutDepend.Location = New System.Drawing.Point(370, 5)
        Me.BttnAjoutDepend.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAjoutDepend.Name = "BttnAjoutDepend"
        Me.BttnAjoutDepend.Size = New System.Drawing.Size(73, 20)
        Me.BttnAjoutDepend.TabIndex = 152
        Me.BttnAjoutDepend.Text = "Ajouter"
        Me.BttnAjoutDepend.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnAjoutDepend.UseVisualStyleBackColor = True
        '
        'PanelJour
        '
        Me.PanelJour.BackColor = System.Drawing.Color.Teal
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_DGT
        Me.PanelJour.Controls.Add(Me.BttnEdiTeam)
        Me.PanelJour.Controls.Add(Me.BttnDeficit)
        Me.PanelJour.Controls.Add(Me.BttnSurPlus)
        Me.PanelJour.Controls.Add(Me.ComboDayMin)
        Me.PanelJour.Controls.Add(Me.ComboDayMax)
        Me.PanelJour.Controls.Add(Me.ComboWeekOtt)
        Me.PanelJour.Controls.Add(Me.LblMinDay)
        Me.PanelJour.Controls.Add(Me.BttnPlanifPart)
        Me.PanelJour.Controls.Add(Me.BttnRajoutTot)
        Me.PanelJour.Controls.Add(Me.BttnRetraitTot)
        Me.PanelJour.Controls.Add(Me.BttnEtendMax)
        Me.PanelJour.Controls.Add(Me.BttnEtendMin)
        Me.PanelJour.Controls.Add(Me.LblMaxDay)
        Me.PanelJour.Location = New System.Drawing.Point(258, 8)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(315, 130)
        Me.PanelJour.TabIndex = 17
        '
        'BttnEdiTeam
        '
        Me.BttnEdiTeam.FlatAppearance.BorderSize = 0
        Me.BttnEdiTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnEdiTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnEdiTeam.ImageIndex = 2
        Me.BttnEdiTeam.ImageList = Me.LstRedim
        Me.BttnEdiTeam.Location = New System.Drawing.Point(5, 4)
        Me.BttnEdiTeam.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnEdiTeam.Name = "BttnEdiTeam"
        Me.BttnEdiTeam.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnEdiTeam.Size = New System.Drawing.Size(34, 22)
        Me.BttnEdiTeam.TabIndex = 202
        Me.BttnEdiTeam.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnEdiTeam.UseVisualStyleBackColor = True
        '
        'LstRedim
        '
        Me.LstRedim.ImageStream = CType(resources.GetObject("LstRedim.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstRedim.TransparentColor = System.Drawing.Color.Transparent
        Me.LstRedim.Images.SetKeyName(0, "Flèche Redim - 10.png")
        Me.LstRedim.Images.SetKeyName(1, "Flèche Redim - 11.png")
        Me.LstRedim.Images.SetKeyName(2, "Equipe_01_red.jpg")
        Me.LstRedim.Images.SetKeyName(3, "Equipe_05_red.jpg")
        '
        'BttnDeficit
        '
        Me.BttnDeficit.BackColor = System.Drawing.Color.Silver
        Me.BttnDeficit.ContextMenuStrip = Me.ContextMS_DGT
        Me.BttnDeficit.FlatAppearance.BorderSize = 0
        Me.BttnDeficit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDeficit.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnDeficit.Location = New System.Drawing.Point(266, 88)
        Me.BttnDeficit.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnDeficit.Name = "BttnDeficit"
        Me.BttnDeficit.Size = New System.Drawing.Size(42, 21)
        Me.BttnDeficit.TabIndex = 134
        Me.BttnDeficit.Text = "222"
        Me.BttnDeficit.UseVisualStyleBackColor = False
        '
        'BttnSurPlus
        '
        Me.BttnSurPlus.BackColor = System.Drawing.Color.Silver
        Me.BttnSurPlus.ContextMenuStrip = Me.ContextMS_DGT
        Me.BttnSurPlus.FlatAppearance.BorderSize = 0
        Me.BttnSurPlus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnSurPlus.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSurPlus.Location = New System.Drawing.Point(266, 60)
        Me.BttnSurPlus.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSurPlus.Name = "BttnSurPlus"
        Me.BttnSurPlus.Size = New System.Drawing.Size(42, 21)
        Me.BttnSurPlus.TabIndex = 133
        Me.BttnSurPlus.Text = "444"
        Me.BttnSurPlus.UseVisualStyleBackColor = False
        '
        'ComboDayMin
        '
        Me.ComboDayMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDayMin.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDayMin.FormattingEnabled = True
        Me.ComboDayMin.ItemHeight = 15
        Me.ComboDayMin.Location = New System.Drawing.Point(98, 89)
        Me.ComboDayMin.Name = "ComboDayMin"
        Me.ComboDayMin.Size = New System.Drawing.Size(60, 23)
        Me.ComboDayMin.TabIndex = 26
        '
        'ComboDayMax
        '
        Me.ComboDayMax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDayMax.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboDayMax.FormattingEnabled = True
        Me.ComboDayMax.ItemHeight = 15
        Me.ComboDayMax.Location = New System.Drawing.Point(98, 60)
        Me.ComboDayMax.Name = "ComboDayMax"
        Me.ComboDayMax.Size = New System.Drawing.Size(60, 23)
        Me.ComboDayMax.TabIndex = 23
        '
        'BttnVADActiver
        '
        Me.BttnVADActiver.ContextMenuStrip = Me.ContextMS_DGT
        Me.BttnVADActiver.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnVADActiver.Location = New System.Drawing.Point(477, 189)
        Me.BttnVADActiver.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnVADActiver.Name = "BttnVADActiver"
        Me.BttnVADActiver.Size = New System.Drawing.Size(96, 22)
        Me.BttnVADActiver.TabIndex = 30
        Me.BttnVADActiver.Text = "Activer"
        Me.BttnVADActiver.UseVisualStyleBackColor = True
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
        Me.Chart1.Location = New System.Drawing.Point(296, 221)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series1.CustomProperties = "StackedGroupName=Group1"
        Series1.IsVisibleInLegend = False
        Series1.LabelForeColor = System.Drawing.Color.Maroon
        Series1.Legend = "Legend1"
        Series1.MarkerStep = 2
        Series1.Name = "series1"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series2.CustomProperties = "StackedGroupName=Group1, DrawingStyle=Emboss"
        Series2.IsVisibleInLegend = False
        Series2.Legend = "Legend1"
        Series2.Name = "series2"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series3.CustomProperties = "StackedGroupName=Group1, LabelStyle=Center, DrawingStyle=Emboss"
        Series3.IsVisibleInLegend = False
        Series3.Legend = "Legend1"
        Series3.Name = "Series3"
        Series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series3.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Size = New System.Drawing.Size(277, 166)
        Me.Chart1.TabIndex = 178
        Me.Chart1.Text = "Chart1"
        '
        'BttnCalerVAD
        '
        Me.BttnCalerVAD.ContextMenuStrip = Me.ContextMS_DGT
        Me.BttnCalerVAD.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.BttnCalerVAD.Location = New System.Drawing.Point(258, 189)
        Me.BttnCalerVAD.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnCalerVAD.Name = "BttnCalerVAD"
        Me.BttnCalerVAD.Size = New System.Drawing.Size(215, 22)
        Me.BttnCalerVAD.TabIndex = 29
        Me.BttnCalerVAD.Text = "Se caler sur le cycle"
        Me.BttnCalerVAD.UseVisualStyleBackColor = True
        '
        'Bttn_ImporDuModèle
        '
        Me.Bttn_ImporDuModèle.BackColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.ContextMenuStrip = Me.ContextMS_DGT
        Me.Bttn_ImporDuModèle.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.FlatAppearance.BorderSize = 0
        Me.Bttn_ImporDuModèle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_ImporDuModèle.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.Bttn_ImporDuModèle.ForeColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.Location = New System.Drawing.Point(217, 358)
        Me.Bttn_ImporDuModèle.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_ImporDuModèle.Name = "Bttn_ImporDuModèle"
        Me.Bttn_ImporDuModèle.Size = New System.Drawing.Size(72, 29)
        Me.Bttn_ImporDuModèle.TabIndex = 121
        Me.Bttn_ImporDuModèle.UseVisualStyleBackColor = False
        '
        'BttnExtensH
        '
        Me.BttnExtensH.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnExtensH.FlatAppearance.BorderSize = 0
        Me.BttnExtensH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensH.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtensH.ImageIndex = 3
        Me.BttnExtensH.Location = New System.Drawing.Point(213, 68)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(35, 25)
        Me.BttnExtensH.TabIndex = 10
        Me.BttnExtensH.UseVisualStyleBackColor = False
        '
        'BttnExtensV
        '
        Me.BttnExtensV.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtensV.ImageIndex = 5
        Me.BttnExtensV.Location = New System.Drawing.Point(174, 68)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(35, 25)
        Me.BttnExtensV.TabIndex = 9
        Me.BttnExtensV.UseVisualStyleBackColor = False
        '
        'Bttn_Glob
        '
        Me.Bttn_Glob.BackColor = System.Drawing.Color.Gray
        Me.Bttn_Glob.ContextMenuStrip = Me.ContextMS_DGT
        Me.Bttn_Glob.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Bttn_Glob.FlatAppearance.BorderSize = 0
        Me.Bttn_Glob.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.Bttn_Glob.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Glob.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.Bttn_Glob.ForeColor = System.Drawing.Color.DimGray
        Me.Bttn_Glob.Location = New System.Drawing.Point(5, 358)
        Me.Bttn_Glob.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_Glob.Name = "Bttn_Glob"
        Me.Bttn_Glob.Size = New System.Drawing.Size(72, 26)
        Me.Bttn_Glob.TabIndex = 120
        Me.Bttn_Glob.UseVisualStyleBackColor = False
        '
        'BttnRedim
        '
        Me.BttnRedim.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnRedim.FlatAppearance.BorderSize = 0
        Me.BttnRedim.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRedim.Font = New System.Drawing.Font("Microsoft Sans Serif", 17.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnRedim.ImageIndex = 0
        Me.BttnRedim.Location = New System.Drawing.Point(213, 100)
        Me.BttnRedim.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRedim.Name = "BttnRedim"
        Me.BttnRedim.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnRedim.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.BttnRedim.Size = New System.Drawing.Size(35, 28)
        Me.BttnRedim.TabIndex = 16
        Me.BttnRedim.UseVisualStyleBackColor = False
        '
        'LblDgt
        '
        Me.LblDgt.AutoSize = True
        Me.LblDgt.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblDgt.Font = New System.Drawing.Font("Palatino Linotype", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDgt.Location = New System.Drawing.Point(11, 8)
        Me.LblDgt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDgt.Name = "LblDgt"
        Me.LblDgt.Size = New System.Drawing.Size(51, 20)
        Me.LblDgt.TabIndex = 203
        Me.LblDgt.Text = "Nom :"
        '
        'Morf_Dgt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 399)
        Me.ContextMenuStrip = Me.ContextMS_DGT
        Me.Controls.Add(Me.LblDgt)
        Me.Controls.Add(Me.BttnRedim)
        Me.Controls.Add(Me.Bttn_Glob)
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.Bttn_ImporDuModèle)
        Me.Controls.Add(Me.BttnCalerVAD)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.BttnVADActiver)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.PanelDepend)
        Me.Controls.Add(Me.BttnAttribuées)
        Me.Controls.Add(Me.PanelVisOtt)
        Me.Controls.Add(Me.Lbl_Compétences)
        Me.Controls.Add(Me.CheckRenfort)
        Me.Controls.Add(Me.BttnDgtSuiv)
        Me.Controls.Add(Me.BttnDgtPréc)
        Me.Controls.Add(Me.BttnSupprDgt)
        Me.Controls.Add(Me.ComboNomDgt)
        Me.Controls.Add(Me.TxtPrenomDgt)
        Me.Controls.Add(Me.BttnRenomDgt)
        Me.Controls.Add(Me.BttnAjoutDgt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(0, 100)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_Dgt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PERSONNEL"
        Me.TopMost = True
        Me.ContextMS_DGT.ResumeLayout(False)
        CType(Me.UpDoOttMn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoOttHr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelVisOtt.ResumeLayout(False)
        Me.PanelVisOtt.PerformLayout()
        Me.PanelDepend.ResumeLayout(False)
        Me.PanelDepend.PerformLayout()
        Me.PanelJour.ResumeLayout(False)
        Me.PanelJour.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
