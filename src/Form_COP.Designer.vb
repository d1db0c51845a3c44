Partial Class Form_COP
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_COP))
        Me.LblMaxSolChe = New System.Windows.Forms.Label()
        Me.LblMaxSolRet = New System.Windows.Forms.Label()
        Me.CheckEcarNeg = New System.Windows.Forms.CheckBox()
        Me.UpDoMaxSolChe = New System.Windows.Forms.NumericUpDown()
        Me.UpDoMaxSolRet = New System.Windows.Forms.NumericUpDown()
        Me.CheckMaxDeTouVa = New System.Windows.Forms.CheckBox()
        Me.ContextMS_COP = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpDoEcarNeg = New System.Windows.Forms.NumericUpDown()
        Me.CheckVacADispo = New System.Windows.Forms.CheckBox()
        Me.LblHEcarNeg = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BttnDefZone = New System.Windows.Forms.Button()
        Me.Lbl_ZoneRet = New System.Windows.Forms.Label()
        Me.CheckMinHeb = New System.Windows.Forms.CheckBox()
        Me.BttnMenu = New System.Windows.Forms.Button()
        Me.CheckAgrég = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckAutoDeep = New System.Windows.Forms.CheckBox()
        Me.BttnQuotas = New System.Windows.Forms.Button()
        Me.CheckQuotas = New System.Windows.Forms.CheckBox()
        Me.BttnAidExpress = New System.Windows.Forms.Button()
        Me.LblSigne = New System.Windows.Forms.Label()
        Me.CheckMix = New System.Windows.Forms.CheckBox()
        Me.LblDurée = New System.Windows.Forms.Label()
        Me.TBarDurée = New System.Windows.Forms.TrackBar()
        Me.CheckUniWE = New System.Windows.Forms.CheckBox()
        Me.LblTitDurée = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BttnExtens = New System.Windows.Forms.Button()
        Me.Bttn_Relance = New System.Windows.Forms.Button()
        Me.UpDoRelance = New System.Windows.Forms.NumericUpDown()
        Me.Bttn_Bifur = New System.Windows.Forms.Button()
        Me.UpDoBifur = New System.Windows.Forms.NumericUpDown()
        Me.CheckVariSol = New System.Windows.Forms.CheckBox()
        Me.CheckExpress = New System.Windows.Forms.CheckBox()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.LblJrsConsec = New System.Windows.Forms.Label()
        Me.LblMaxHrConsec = New System.Windows.Forms.Label()
        Me.UpDoJrsConsec = New System.Windows.Forms.NumericUpDown()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CheckMaxDeWECT = New System.Windows.Forms.CheckBox()
        Me.CheckMaxDeWELC = New System.Windows.Forms.CheckBox()
        Me.CheckMaxDeWET = New System.Windows.Forms.CheckBox()
        CType(Me.UpDoMaxSolChe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxSolRet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMS_COP.SuspendLayout()
        CType(Me.UpDoEcarNeg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TBarDurée, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.UpDoRelance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoBifur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoJrsConsec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMaxSolChe
        '
        Me.LblMaxSolChe.AutoSize = True
        Me.LblMaxSolChe.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblMaxSolChe.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxSolChe.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblMaxSolChe.Location = New System.Drawing.Point(12, 15)
        Me.LblMaxSolChe.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxSolChe.Name = "LblMaxSolChe"
        Me.LblMaxSolChe.Size = New System.Drawing.Size(215, 17)
        Me.LblMaxSolChe.TabIndex = 155
        Me.LblMaxSolChe.Text = "Nombre de solutions recherchées : "
        '
        'LblMaxSolRet
        '
        Me.LblMaxSolRet.AutoSize = True
        Me.LblMaxSolRet.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblMaxSolRet.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxSolRet.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblMaxSolRet.Location = New System.Drawing.Point(11, 46)
        Me.LblMaxSolRet.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxSolRet.Name = "LblMaxSolRet"
        Me.LblMaxSolRet.Size = New System.Drawing.Size(358, 17)
        Me.LblMaxSolRet.TabIndex = 159
        Me.LblMaxSolRet.Text = "Nombre de solutions retenues parmi les solutions trouvées : "
        '
        'CheckEcarNeg
        '
        Me.CheckEcarNeg.AutoSize = True
        Me.CheckEcarNeg.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CheckEcarNeg.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEcarNeg.Location = New System.Drawing.Point(3, 15)
        Me.CheckEcarNeg.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckEcarNeg.Name = "CheckEcarNeg"
        Me.CheckEcarNeg.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckEcarNeg.Size = New System.Drawing.Size(288, 21)
        Me.CheckEcarNeg.TabIndex = 163
        Me.CheckEcarNeg.Text = "Plafonner les écarts négatifs en fin de cycle"
        Me.CheckEcarNeg.UseVisualStyleBackColor = False
        '
        'UpDoMaxSolChe
        '
        Me.UpDoMaxSolChe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpDoMaxSolChe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxSolChe.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.UpDoMaxSolChe.Location = New System.Drawing.Point(232, 14)
        Me.UpDoMaxSolChe.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.UpDoMaxSolChe.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxSolChe.Name = "UpDoMaxSolChe"
        Me.UpDoMaxSolChe.Size = New System.Drawing.Size(95, 17)
        Me.UpDoMaxSolChe.TabIndex = 166
        Me.UpDoMaxSolChe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxSolChe.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UpDoMaxSolRet
        '
        Me.UpDoMaxSolRet.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpDoMaxSolRet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxSolRet.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UpDoMaxSolRet.Location = New System.Drawing.Point(395, 43)
        Me.UpDoMaxSolRet.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UpDoMaxSolRet.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDoMaxSolRet.Name = "UpDoMaxSolRet"
        Me.UpDoMaxSolRet.Size = New System.Drawing.Size(50, 17)
        Me.UpDoMaxSolRet.TabIndex = 167
        Me.UpDoMaxSolRet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxSolRet.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckMaxDeTouVa
        '
        Me.CheckMaxDeTouVa.AutoSize = True
        Me.CheckMaxDeTouVa.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckMaxDeTouVa.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMaxDeTouVa.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckMaxDeTouVa.Location = New System.Drawing.Point(13, 95)
        Me.CheckMaxDeTouVa.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMaxDeTouVa.Name = "CheckMaxDeTouVa"
        Me.CheckMaxDeTouVa.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMaxDeTouVa.Size = New System.Drawing.Size(304, 20)
        Me.CheckMaxDeTouVa.TabIndex = 172
        Me.CheckMaxDeTouVa.Text = "Limiter le nombre de jours de repos consécutifs "
        Me.CheckMaxDeTouVa.UseVisualStyleBackColor = False
        '
        'ContextMS_COP
        '
        Me.ContextMS_COP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_COP.Name = "ContextMS_COP"
        Me.ContextMS_COP.Size = New System.Drawing.Size(187, 48)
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
        'UpDoEcarNeg
        '
        Me.UpDoEcarNeg.Location = New System.Drawing.Point(330, 15)
        Me.UpDoEcarNeg.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.UpDoEcarNeg.Name = "UpDoEcarNeg"
        Me.UpDoEcarNeg.Size = New System.Drawing.Size(50, 20)
        Me.UpDoEcarNeg.TabIndex = 173
        Me.UpDoEcarNeg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckVacADispo
        '
        Me.CheckVacADispo.AutoSize = True
        Me.CheckVacADispo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckVacADispo.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckVacADispo.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckVacADispo.Location = New System.Drawing.Point(16, 61)
        Me.CheckVacADispo.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckVacADispo.Name = "CheckVacADispo"
        Me.CheckVacADispo.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckVacADispo.Size = New System.Drawing.Size(159, 20)
        Me.CheckVacADispo.TabIndex = 176
        Me.CheckVacADispo.Text = "Distribution des tâches"
        Me.CheckVacADispo.UseVisualStyleBackColor = False
        '
        'LblHEcarNeg
        '
        Me.LblHEcarNeg.AutoSize = True
        Me.LblHEcarNeg.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LblHEcarNeg.Location = New System.Drawing.Point(383, 15)
        Me.LblHEcarNeg.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblHEcarNeg.Name = "LblHEcarNeg"
        Me.LblHEcarNeg.Size = New System.Drawing.Size(33, 17)
        Me.LblHEcarNeg.TabIndex = 180
        Me.LblHEcarNeg.Text = ": 00"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.ContextMenuStrip = Me.ContextMS_COP
        Me.Panel4.Controls.Add(Me.CheckVacADispo)
        Me.Panel4.Controls.Add(Me.BttnDefZone)
        Me.Panel4.Controls.Add(Me.Lbl_ZoneRet)
        Me.Panel4.Controls.Add(Me.CheckMinHeb)
        Me.Panel4.Location = New System.Drawing.Point(535, 196)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(409, 132)
        Me.Panel4.TabIndex = 187
        '
        'BttnDefZone
        '
        Me.BttnDefZone.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BttnDefZone.ContextMenuStrip = Me.ContextMS_COP
        Me.BttnDefZone.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BttnDefZone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnDefZone.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnDefZone.Location = New System.Drawing.Point(18, 98)
        Me.BttnDefZone.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnDefZone.Name = "BttnDefZone"
        Me.BttnDefZone.Size = New System.Drawing.Size(300, 25)
        Me.BttnDefZone.TabIndex = 200
        Me.BttnDefZone.Text = "Délimiter un cycle partiel"
        Me.BttnDefZone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnDefZone.UseVisualStyleBackColor = False
        '
        'Lbl_ZoneRet
        '
        Me.Lbl_ZoneRet.AutoSize = True
        Me.Lbl_ZoneRet.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Lbl_ZoneRet.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.Lbl_ZoneRet.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Lbl_ZoneRet.Location = New System.Drawing.Point(195, 65)
        Me.Lbl_ZoneRet.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lbl_ZoneRet.Name = "Lbl_ZoneRet"
        Me.Lbl_ZoneRet.Size = New System.Drawing.Size(149, 16)
        Me.Lbl_ZoneRet.TabIndex = 203
        Me.Lbl_ZoneRet.Text = "Du              au             ."
        '
        'CheckMinHeb
        '
        Me.CheckMinHeb.AutoSize = True
        Me.CheckMinHeb.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CheckMinHeb.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMinHeb.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckMinHeb.Location = New System.Drawing.Point(15, 16)
        Me.CheckMinHeb.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMinHeb.Name = "CheckMinHeb"
        Me.CheckMinHeb.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMinHeb.Size = New System.Drawing.Size(329, 20)
        Me.CheckMinHeb.TabIndex = 176
        Me.CheckMinHeb.Text = "Prise en compte du minimum d'heures hebdomadaire"
        Me.CheckMinHeb.UseVisualStyleBackColor = False
        '
        'BttnMenu
        '
        Me.BttnMenu.BackColor = System.Drawing.Color.DimGray
        Me.BttnMenu.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BttnMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMenu.Font = New System.Drawing.Font("Lucida Sans", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnMenu.ForeColor = System.Drawing.Color.Aqua
        Me.BttnMenu.Location = New System.Drawing.Point(226, 79)
        Me.BttnMenu.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnMenu.Name = "BttnMenu"
        Me.BttnMenu.Size = New System.Drawing.Size(173, 24)
        Me.BttnMenu.TabIndex = 198
        Me.BttnMenu.Text = "Voir le menu des écarts"
        Me.BttnMenu.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnMenu.UseVisualStyleBackColor = False
        '
        'CheckAgrég
        '
        Me.CheckAgrég.AutoSize = True
        Me.CheckAgrég.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckAgrég.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckAgrég.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAgrég.Location = New System.Drawing.Point(3, 53)
        Me.CheckAgrég.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckAgrég.Name = "CheckAgrég"
        Me.CheckAgrég.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckAgrég.Size = New System.Drawing.Size(89, 20)
        Me.CheckAgrég.TabIndex = 201
        Me.CheckAgrég.Tag = " "
        Me.CheckAgrég.Text = "Regrouper"
        Me.CheckAgrég.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel2.ContextMenuStrip = Me.ContextMS_COP
        Me.Panel2.Controls.Add(Me.CheckAutoDeep)
        Me.Panel2.Controls.Add(Me.BttnQuotas)
        Me.Panel2.Controls.Add(Me.CheckQuotas)
        Me.Panel2.Controls.Add(Me.BttnAidExpress)
        Me.Panel2.Controls.Add(Me.LblSigne)
        Me.Panel2.Controls.Add(Me.CheckMix)
        Me.Panel2.Controls.Add(Me.CheckAgrég)
        Me.Panel2.Controls.Add(Me.LblDurée)
        Me.Panel2.Controls.Add(Me.TBarDurée)
        Me.Panel2.Controls.Add(Me.CheckUniWE)
        Me.Panel2.Controls.Add(Me.LblTitDurée)
        Me.Panel2.Controls.Add(Me.CheckEcarNeg)
        Me.Panel2.Controls.Add(Me.LblHEcarNeg)
        Me.Panel2.Controls.Add(Me.UpDoEcarNeg)
        Me.Panel2.Location = New System.Drawing.Point(12, 212)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(511, 217)
        Me.Panel2.TabIndex = 188
        '
        'CheckAutoDeep
        '
        Me.CheckAutoDeep.AutoSize = True
        Me.CheckAutoDeep.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckAutoDeep.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAutoDeep.Location = New System.Drawing.Point(330, 96)
        Me.CheckAutoDeep.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckAutoDeep.Name = "CheckAutoDeep"
        Me.CheckAutoDeep.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckAutoDeep.Size = New System.Drawing.Size(101, 20)
        Me.CheckAutoDeep.TabIndex = 205
        Me.CheckAutoDeep.Text = "Automatique"
        Me.CheckAutoDeep.UseVisualStyleBackColor = False
        '
        'BttnQuotas
        '
        Me.BttnQuotas.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnQuotas.FlatAppearance.BorderSize = 0
        Me.BttnQuotas.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BttnQuotas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnQuotas.ForeColor = System.Drawing.Color.Black
        Me.BttnQuotas.Location = New System.Drawing.Point(206, 177)
        Me.BttnQuotas.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnQuotas.Name = "BttnQuotas"
        Me.BttnQuotas.Size = New System.Drawing.Size(163, 26)
        Me.BttnQuotas.TabIndex = 388
        Me.BttnQuotas.Text = "Voir le module"
        Me.BttnQuotas.UseVisualStyleBackColor = False
        '
        'CheckQuotas
        '
        Me.CheckQuotas.AutoSize = True
        Me.CheckQuotas.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckQuotas.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckQuotas.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckQuotas.Location = New System.Drawing.Point(15, 183)
        Me.CheckQuotas.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckQuotas.Name = "CheckQuotas"
        Me.CheckQuotas.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckQuotas.Size = New System.Drawing.Size(144, 21)
        Me.CheckQuotas.TabIndex = 387
        Me.CheckQuotas.Text = "Quotas de tâches"
        Me.CheckQuotas.UseVisualStyleBackColor = False
        '
        'BttnAidExpress
        '
        Me.BttnAidExpress.Location = New System.Drawing.Point(438, 94)
        Me.BttnAidExpress.Name = "BttnAidExpress"
        Me.BttnAidExpress.Size = New System.Drawing.Size(50, 24)
        Me.BttnAidExpress.TabIndex = 234
        Me.BttnAidExpress.Text = "Aide"
        Me.BttnAidExpress.UseVisualStyleBackColor = True
        '
        'LblSigne
        '
        Me.LblSigne.AutoSize = True
        Me.LblSigne.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSigne.Location = New System.Drawing.Point(300, 14)
        Me.LblSigne.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblSigne.Name = "LblSigne"
        Me.LblSigne.Size = New System.Drawing.Size(14, 20)
        Me.LblSigne.TabIndex = 233
        Me.LblSigne.Text = "-"
        '
        'CheckMix
        '
        Me.CheckMix.AutoSize = True
        Me.CheckMix.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckMix.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMix.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckMix.Location = New System.Drawing.Point(102, 53)
        Me.CheckMix.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMix.Name = "CheckMix"
        Me.CheckMix.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMix.Size = New System.Drawing.Size(89, 20)
        Me.CheckMix.TabIndex = 204
        Me.CheckMix.Tag = " "
        Me.CheckMix.Text = "Diversifier"
        Me.CheckMix.UseVisualStyleBackColor = False
        '
        'LblDurée
        '
        Me.LblDurée.AutoSize = True
        Me.LblDurée.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblDurée.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDurée.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblDurée.Location = New System.Drawing.Point(99, 96)
        Me.LblDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDurée.Name = "LblDurée"
        Me.LblDurée.Size = New System.Drawing.Size(31, 15)
        Me.LblDurée.TabIndex = 230
        Me.LblDurée.Text = "1000"
        '
        'TBarDurée
        '
        Me.TBarDurée.BackColor = System.Drawing.SystemColors.Window
        Me.TBarDurée.Location = New System.Drawing.Point(15, 124)
        Me.TBarDurée.Maximum = 47
        Me.TBarDurée.Minimum = 1
        Me.TBarDurée.Name = "TBarDurée"
        Me.TBarDurée.Size = New System.Drawing.Size(474, 45)
        Me.TBarDurée.TabIndex = 29
        Me.TBarDurée.Value = 2
        '
        'CheckUniWE
        '
        Me.CheckUniWE.AutoSize = True
        Me.CheckUniWE.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckUniWE.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckUniWE.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckUniWE.Location = New System.Drawing.Point(206, 53)
        Me.CheckUniWE.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckUniWE.Name = "CheckUniWE"
        Me.CheckUniWE.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckUniWE.Size = New System.Drawing.Size(143, 20)
        Me.CheckUniWE.TabIndex = 188
        Me.CheckUniWE.Text = "Week-End uniforme"
        Me.CheckUniWE.UseVisualStyleBackColor = False
        '
        'LblTitDurée
        '
        Me.LblTitDurée.AutoSize = True
        Me.LblTitDurée.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblTitDurée.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitDurée.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblTitDurée.Location = New System.Drawing.Point(12, 96)
        Me.LblTitDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitDurée.Name = "LblTitDurée"
        Me.LblTitDurée.Size = New System.Drawing.Size(48, 15)
        Me.LblTitDurée.TabIndex = 228
        Me.LblTitDurée.Text = "Durée : "
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.ContextMenuStrip = Me.ContextMS_COP
        Me.Panel1.Controls.Add(Me.BttnExtens)
        Me.Panel1.Controls.Add(Me.Bttn_Relance)
        Me.Panel1.Controls.Add(Me.UpDoRelance)
        Me.Panel1.Controls.Add(Me.Bttn_Bifur)
        Me.Panel1.Controls.Add(Me.UpDoBifur)
        Me.Panel1.Controls.Add(Me.CheckVariSol)
        Me.Panel1.Controls.Add(Me.CheckExpress)
        Me.Panel1.Controls.Add(Me.BttnMenu)
        Me.Panel1.Controls.Add(Me.LblMaxSolChe)
        Me.Panel1.Controls.Add(Me.UpDoMaxSolRet)
        Me.Panel1.Controls.Add(Me.UpDoMaxSolChe)
        Me.Panel1.Controls.Add(Me.LblMaxSolRet)
        Me.Panel1.Location = New System.Drawing.Point(12, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(511, 193)
        Me.Panel1.TabIndex = 189
        '
        'BttnExtens
        '
        Me.BttnExtens.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnExtens.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnExtens.FlatAppearance.BorderSize = 0
        Me.BttnExtens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtens.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtens.ForeColor = System.Drawing.Color.Transparent
        Me.BttnExtens.ImageIndex = 1
        Me.BttnExtens.Location = New System.Drawing.Point(469, 9)
        Me.BttnExtens.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtens.Name = "BttnExtens"
        Me.BttnExtens.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtens.Size = New System.Drawing.Size(30, 25)
        Me.BttnExtens.TabIndex = 211
        Me.BttnExtens.UseVisualStyleBackColor = False
        '
        'Bttn_Relance
        '
        Me.Bttn_Relance.BackColor = System.Drawing.Color.Black
        Me.Bttn_Relance.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Bttn_Relance.FlatAppearance.BorderSize = 0
        Me.Bttn_Relance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Relance.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.Bttn_Relance.ForeColor = System.Drawing.Color.Black
        Me.Bttn_Relance.Image = CType(resources.GetObject("Bttn_Relance.Image"), System.Drawing.Image)
        Me.Bttn_Relance.Location = New System.Drawing.Point(131, 83)
        Me.Bttn_Relance.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_Relance.Name = "Bttn_Relance"
        Me.Bttn_Relance.Size = New System.Drawing.Size(24, 19)
        Me.Bttn_Relance.TabIndex = 209
        Me.Bttn_Relance.UseVisualStyleBackColor = False
        '
        'UpDoRelance
        '
        Me.UpDoRelance.BackColor = System.Drawing.Color.Black
        Me.UpDoRelance.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpDoRelance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoRelance.Location = New System.Drawing.Point(158, 83)
        Me.UpDoRelance.Margin = New System.Windows.Forms.Padding(0)
        Me.UpDoRelance.Maximum = New Decimal(New Integer() {900, 0, 0, 0})
        Me.UpDoRelance.Name = "UpDoRelance"
        Me.UpDoRelance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UpDoRelance.Size = New System.Drawing.Size(54, 20)
        Me.UpDoRelance.TabIndex = 208
        Me.UpDoRelance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoRelance.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Bttn_Bifur
        '
        Me.Bttn_Bifur.BackColor = System.Drawing.Color.Black
        Me.Bttn_Bifur.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Bttn_Bifur.FlatAppearance.BorderSize = 0
        Me.Bttn_Bifur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Bifur.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.Bttn_Bifur.ForeColor = System.Drawing.Color.Black
        Me.Bttn_Bifur.Image = CType(resources.GetObject("Bttn_Bifur.Image"), System.Drawing.Image)
        Me.Bttn_Bifur.Location = New System.Drawing.Point(332, 14)
        Me.Bttn_Bifur.Margin = New System.Windows.Forms.Padding(0)
        Me.Bttn_Bifur.Name = "Bttn_Bifur"
        Me.Bttn_Bifur.Size = New System.Drawing.Size(22, 18)
        Me.Bttn_Bifur.TabIndex = 203
        Me.Bttn_Bifur.UseVisualStyleBackColor = False
        '
        'UpDoBifur
        '
        Me.UpDoBifur.BackColor = System.Drawing.Color.Black
        Me.UpDoBifur.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpDoBifur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoBifur.Location = New System.Drawing.Point(364, 14)
        Me.UpDoBifur.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UpDoBifur.Name = "UpDoBifur"
        Me.UpDoBifur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UpDoBifur.Size = New System.Drawing.Size(52, 17)
        Me.UpDoBifur.TabIndex = 202
        Me.UpDoBifur.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoBifur.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckVariSol
        '
        Me.CheckVariSol.AutoSize = True
        Me.CheckVariSol.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckVariSol.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckVariSol.Location = New System.Drawing.Point(425, 82)
        Me.CheckVariSol.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckVariSol.Name = "CheckVariSol"
        Me.CheckVariSol.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckVariSol.Size = New System.Drawing.Size(62, 20)
        Me.CheckVariSol.TabIndex = 201
        Me.CheckVariSol.Text = "Varier"
        Me.CheckVariSol.UseVisualStyleBackColor = False
        '
        'CheckExpress
        '
        Me.CheckExpress.AutoSize = True
        Me.CheckExpress.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckExpress.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckExpress.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckExpress.Location = New System.Drawing.Point(10, 82)
        Me.CheckExpress.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckExpress.Name = "CheckExpress"
        Me.CheckExpress.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckExpress.Size = New System.Drawing.Size(111, 20)
        Me.CheckExpress.TabIndex = 200
        Me.CheckExpress.Text = "Mode Express"
        Me.CheckExpress.UseVisualStyleBackColor = False
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 04 - Droite.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(2, "Flèche - 04 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(3, "Flèche - 04 - Haut.png")
        '
        'LblJrsConsec
        '
        Me.LblJrsConsec.AutoSize = True
        Me.LblJrsConsec.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblJrsConsec.ContextMenuStrip = Me.ContextMS_COP
        Me.LblJrsConsec.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.LblJrsConsec.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblJrsConsec.Location = New System.Drawing.Point(259, 127)
        Me.LblJrsConsec.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblJrsConsec.Name = "LblJrsConsec"
        Me.LblJrsConsec.Size = New System.Drawing.Size(104, 16)
        Me.LblJrsConsec.TabIndex = 187
        Me.LblJrsConsec.Text = "jours consécutifs"
        '
        'LblMaxHrConsec
        '
        Me.LblMaxHrConsec.AutoSize = True
        Me.LblMaxHrConsec.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LblMaxHrConsec.ContextMenuStrip = Me.ContextMS_COP
        Me.LblMaxHrConsec.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.LblMaxHrConsec.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LblMaxHrConsec.Location = New System.Drawing.Point(12, 127)
        Me.LblMaxHrConsec.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxHrConsec.Name = "LblMaxHrConsec"
        Me.LblMaxHrConsec.Size = New System.Drawing.Size(179, 16)
        Me.LblMaxHrConsec.TabIndex = 177
        Me.LblMaxHrConsec.Text = "Plafond des heures à partir de "
        '
        'UpDoJrsConsec
        '
        Me.UpDoJrsConsec.Location = New System.Drawing.Point(205, 123)
        Me.UpDoJrsConsec.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.UpDoJrsConsec.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.UpDoJrsConsec.Name = "UpDoJrsConsec"
        Me.UpDoJrsConsec.Size = New System.Drawing.Size(40, 20)
        Me.UpDoJrsConsec.TabIndex = 186
        Me.UpDoJrsConsec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoJrsConsec.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.GrayText
        Me.Panel3.ContextMenuStrip = Me.ContextMS_COP
        Me.Panel3.Controls.Add(Me.CheckMaxDeWECT)
        Me.Panel3.Controls.Add(Me.CheckMaxDeWELC)
        Me.Panel3.Controls.Add(Me.CheckMaxDeWET)
        Me.Panel3.Controls.Add(Me.LblJrsConsec)
        Me.Panel3.Controls.Add(Me.CheckMaxDeTouVa)
        Me.Panel3.Controls.Add(Me.LblMaxHrConsec)
        Me.Panel3.Controls.Add(Me.UpDoJrsConsec)
        Me.Panel3.Location = New System.Drawing.Point(538, 13)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(406, 163)
        Me.Panel3.TabIndex = 190
        '
        'CheckMaxDeWECT
        '
        Me.CheckMaxDeWECT.AutoSize = True
        Me.CheckMaxDeWECT.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckMaxDeWECT.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMaxDeWECT.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckMaxDeWECT.Location = New System.Drawing.Point(13, 45)
        Me.CheckMaxDeWECT.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMaxDeWECT.Name = "CheckMaxDeWECT"
        Me.CheckMaxDeWECT.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMaxDeWECT.Size = New System.Drawing.Size(324, 20)
        Me.CheckMaxDeWECT.TabIndex = 202
        Me.CheckMaxDeWECT.Text = "Limiter le nombre de WE travaillés consécutivement"
        Me.CheckMaxDeWECT.UseVisualStyleBackColor = False
        '
        'CheckMaxDeWELC
        '
        Me.CheckMaxDeWELC.AutoSize = True
        Me.CheckMaxDeWELC.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckMaxDeWELC.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMaxDeWELC.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckMaxDeWELC.Location = New System.Drawing.Point(15, 69)
        Me.CheckMaxDeWELC.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMaxDeWELC.Name = "CheckMaxDeWELC"
        Me.CheckMaxDeWELC.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMaxDeWELC.Size = New System.Drawing.Size(293, 20)
        Me.CheckMaxDeWELC.TabIndex = 194
        Me.CheckMaxDeWELC.Text = "Limiter le nombre de WE de repos consécutifs"
        Me.CheckMaxDeWELC.UseVisualStyleBackColor = False
        '
        'CheckMaxDeWET
        '
        Me.CheckMaxDeWET.AutoSize = True
        Me.CheckMaxDeWET.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckMaxDeWET.ContextMenuStrip = Me.ContextMS_COP
        Me.CheckMaxDeWET.Font = New System.Drawing.Font("Times New Roman", 10.2!)
        Me.CheckMaxDeWET.Location = New System.Drawing.Point(13, 15)
        Me.CheckMaxDeWET.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckMaxDeWET.Name = "CheckMaxDeWET"
        Me.CheckMaxDeWET.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckMaxDeWET.Size = New System.Drawing.Size(294, 20)
        Me.CheckMaxDeWET.TabIndex = 189
        Me.CheckMaxDeWET.Text = "Limiter le nombre de WE travaillés sur le cycle"
        Me.CheckMaxDeWET.UseVisualStyleBackColor = False
        '
        'Form_COP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(959, 493)
        Me.ContextMenuStrip = Me.ContextMS_COP
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_COP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Options"
        Me.TopMost = True
        CType(Me.UpDoMaxSolChe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxSolRet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMS_COP.ResumeLayout(False)
        CType(Me.UpDoEcarNeg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TBarDurée, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.UpDoRelance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoBifur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoJrsConsec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
