Partial Class Form_LLa
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form                                            
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.                                                                      
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_LLa))
        Me.LblChoix = New System.Windows.Forms.Label()
        Me.CheckBloqued = New System.Windows.Forms.CheckBox()
        Me.ContextMS_LLa = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.LblTitrHebdo = New System.Windows.Forms.Label()
        Me.LblCptHebdo = New System.Windows.Forms.Label()
        Me.LblMaxHeb = New System.Windows.Forms.Label()
        Me.CheckDDispo = New System.Windows.Forms.CheckBox()
        Me.CheckForced = New System.Windows.Forms.CheckBox()
        Me.ComboVac = New System.Windows.Forms.ComboBox()
        Me.CombAnnexeHr = New System.Windows.Forms.ComboBox()
        Me.LblExtraHr = New System.Windows.Forms.Label()
        Me.CombAnnexeMn = New System.Windows.Forms.ComboBox()
        Me.LblCptCons = New System.Windows.Forms.Label()
        Me.LblTitrCons = New System.Windows.Forms.Label()
        Me.LblMinHeb = New System.Windows.Forms.Label()
        Me.LbLFiltraV = New System.Windows.Forms.Label()
        Me.PanelHebdo = New System.Windows.Forms.Panel()
        Me.ValMinHeb = New System.Windows.Forms.Label()
        Me.ValMaxHeb = New System.Windows.Forms.Label()
        Me.LblAnnexe = New System.Windows.Forms.Label()
        Me.BttnVac = New System.Windows.Forms.Button()
        Me.BttnAPourv = New System.Windows.Forms.Button()
        Me.LblPrest = New System.Windows.Forms.Label()
        Me.PanelPrest = New System.Windows.Forms.Panel()
        Me.PanelCons = New System.Windows.Forms.Panel()
        Me.PanelResp = New System.Windows.Forms.Panel()
        Me.CheckPolyvac = New System.Windows.Forms.CheckBox()
        Me.LblJourHr = New System.Windows.Forms.Label()
        Me.ComboJourHr = New System.Windows.Forms.ComboBox()
        Me.LblTitrDurée = New System.Windows.Forms.Label()
        Me.LblCptDurée = New System.Windows.Forms.Label()
        Me.LblDuréeLimite = New System.Windows.Forms.Label()
        Me.CheckExterne = New System.Windows.Forms.CheckBox()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.ComboJourMn = New System.Windows.Forms.ComboBox()
        Me.Lblà = New System.Windows.Forms.Label()
        Me.LblPlage = New System.Windows.Forms.Label()
        Me.LblFinPla = New System.Windows.Forms.Label()
        Me.LblDebPla = New System.Windows.Forms.Label()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.LblDgt = New System.Windows.Forms.Label()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.ContextMS_LLa.SuspendLayout()
        Me.PanelHebdo.SuspendLayout()
        Me.PanelPrest.SuspendLayout()
        Me.PanelCons.SuspendLayout()
        Me.PanelResp.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblChoix
        '
        Me.LblChoix.AutoSize = True
        Me.LblChoix.BackColor = System.Drawing.SystemColors.Control
        Me.LblChoix.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.LblChoix.Location = New System.Drawing.Point(392, 148)
        Me.LblChoix.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblChoix.Name = "LblChoix"
        Me.LblChoix.Size = New System.Drawing.Size(40, 15)
        Me.LblChoix.TabIndex = 19
        Me.LblChoix.Text = "Choix"
        '
        'CheckBloqued
        '
        Me.CheckBloqued.AutoSize = True
        Me.CheckBloqued.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.CheckBloqued.Location = New System.Drawing.Point(240, 11)
        Me.CheckBloqued.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBloqued.Name = "CheckBloqued"
        Me.CheckBloqued.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckBloqued.Size = New System.Drawing.Size(142, 22)
        Me.CheckBloqued.TabIndex = 142
        Me.CheckBloqued.Text = "Bloquer la cellule"
        Me.CheckBloqued.UseVisualStyleBackColor = True
        '
        'ContextMS_LLa
        '
        Me.ContextMS_LLa.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_LLa.Name = "ContextM_LLa"
        Me.ContextMS_LLa.Size = New System.Drawing.Size(187, 48)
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
        'ComboGnt
        '
        Me.ComboGnt.ContextMenuStrip = Me.ContextMS_LLa
        Me.ComboGnt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGnt.FormattingEnabled = True
        Me.ComboGnt.Location = New System.Drawing.Point(105, 7)
        Me.ComboGnt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboGnt.Name = "ComboGnt"
        Me.ComboGnt.Size = New System.Drawing.Size(108, 23)
        Me.ComboGnt.TabIndex = 158
        '
        'LblTitrHebdo
        '
        Me.LblTitrHebdo.AutoSize = True
        Me.LblTitrHebdo.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrHebdo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrHebdo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrHebdo.Location = New System.Drawing.Point(11, 11)
        Me.LblTitrHebdo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrHebdo.Name = "LblTitrHebdo"
        Me.LblTitrHebdo.Size = New System.Drawing.Size(130, 16)
        Me.LblTitrHebdo.TabIndex = 136
        Me.LblTitrHebdo.Text = "Compteur hebdo :"
        '
        'LblCptHebdo
        '
        Me.LblCptHebdo.AutoSize = True
        Me.LblCptHebdo.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptHebdo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblCptHebdo.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptHebdo.Location = New System.Drawing.Point(144, 11)
        Me.LblCptHebdo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptHebdo.Name = "LblCptHebdo"
        Me.LblCptHebdo.Size = New System.Drawing.Size(49, 16)
        Me.LblCptHebdo.TabIndex = 137
        Me.LblCptHebdo.Text = "00 h 00"
        '
        'LblMaxHeb
        '
        Me.LblMaxHeb.AutoSize = True
        Me.LblMaxHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMaxHeb.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.LblMaxHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMaxHeb.Location = New System.Drawing.Point(11, 37)
        Me.LblMaxHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxHeb.Name = "LblMaxHeb"
        Me.LblMaxHeb.Size = New System.Drawing.Size(116, 15)
        Me.LblMaxHeb.TabIndex = 138
        Me.LblMaxHeb.Text = "Maximum toléré  :   "
        '
        'CheckDDispo
        '
        Me.CheckDDispo.AutoSize = True
        Me.CheckDDispo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.CheckDDispo.Location = New System.Drawing.Point(13, 56)
        Me.CheckDDispo.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckDDispo.Name = "CheckDDispo"
        Me.CheckDDispo.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckDDispo.Size = New System.Drawing.Size(149, 22)
        Me.CheckDDispo.TabIndex = 144
        Me.CheckDDispo.Text = "Rendre disponible"
        Me.CheckDDispo.UseVisualStyleBackColor = True
        '
        'CheckForced
        '
        Me.CheckForced.AutoSize = True
        Me.CheckForced.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckForced.Location = New System.Drawing.Point(352, 56)
        Me.CheckForced.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckForced.Name = "CheckForced"
        Me.CheckForced.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckForced.Size = New System.Drawing.Size(78, 22)
        Me.CheckForced.TabIndex = 148
        Me.CheckForced.Text = "Forcée"
        Me.CheckForced.UseVisualStyleBackColor = True
        '
        'ComboVac
        '
        Me.ComboVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboVac.FormattingEnabled = True
        Me.ComboVac.Location = New System.Drawing.Point(179, 56)
        Me.ComboVac.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboVac.Name = "ComboVac"
        Me.ComboVac.Size = New System.Drawing.Size(64, 23)
        Me.ComboVac.Sorted = True
        Me.ComboVac.TabIndex = 146
        '
        'CombAnnexeHr
        '
        Me.CombAnnexeHr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombAnnexeHr.FormattingEnabled = True
        Me.CombAnnexeHr.Location = New System.Drawing.Point(98, 35)
        Me.CombAnnexeHr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CombAnnexeHr.Name = "CombAnnexeHr"
        Me.CombAnnexeHr.Size = New System.Drawing.Size(45, 21)
        Me.CombAnnexeHr.TabIndex = 150
        '
        'LblExtraHr
        '
        Me.LblExtraHr.AutoSize = True
        Me.LblExtraHr.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.LblExtraHr.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExtraHr.Location = New System.Drawing.Point(145, 41)
        Me.LblExtraHr.Name = "LblExtraHr"
        Me.LblExtraHr.Size = New System.Drawing.Size(11, 15)
        Me.LblExtraHr.TabIndex = 151
        Me.LblExtraHr.Text = ":"
        '
        'CombAnnexeMn
        '
        Me.CombAnnexeMn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombAnnexeMn.FormattingEnabled = True
        Me.CombAnnexeMn.Location = New System.Drawing.Point(156, 35)
        Me.CombAnnexeMn.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CombAnnexeMn.Name = "CombAnnexeMn"
        Me.CombAnnexeMn.Size = New System.Drawing.Size(40, 21)
        Me.CombAnnexeMn.TabIndex = 152
        '
        'LblCptCons
        '
        Me.LblCptCons.AutoSize = True
        Me.LblCptCons.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptCons.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblCptCons.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptCons.Location = New System.Drawing.Point(149, 8)
        Me.LblCptCons.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptCons.Name = "LblCptCons"
        Me.LblCptCons.Size = New System.Drawing.Size(49, 16)
        Me.LblCptCons.TabIndex = 154
        Me.LblCptCons.Text = "00 h 00"
        '
        'LblTitrCons
        '
        Me.LblTitrCons.AutoSize = True
        Me.LblTitrCons.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrCons.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrCons.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrCons.Location = New System.Drawing.Point(5, 8)
        Me.LblTitrCons.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrCons.Name = "LblTitrCons"
        Me.LblTitrCons.Size = New System.Drawing.Size(136, 16)
        Me.LblTitrCons.TabIndex = 153
        Me.LblTitrCons.Text = "En jours d'affilée : "
        '
        'LblMinHeb
        '
        Me.LblMinHeb.AutoSize = True
        Me.LblMinHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMinHeb.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.LblMinHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMinHeb.Location = New System.Drawing.Point(11, 54)
        Me.LblMinHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMinHeb.Name = "LblMinHeb"
        Me.LblMinHeb.Size = New System.Drawing.Size(116, 15)
        Me.LblMinHeb.TabIndex = 155
        Me.LblMinHeb.Text = "Minimum requis  :   "
        '
        'LbLFiltraV
        '
        Me.LbLFiltraV.AutoSize = True
        Me.LbLFiltraV.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.LbLFiltraV.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LbLFiltraV.Location = New System.Drawing.Point(326, 155)
        Me.LbLFiltraV.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbLFiltraV.Name = "LbLFiltraV"
        Me.LbLFiltraV.Size = New System.Drawing.Size(52, 15)
        Me.LbLFiltraV.TabIndex = 157
        Me.LbLFiltraV.Text = "Exclure"
        '
        'PanelHebdo
        '
        Me.PanelHebdo.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelHebdo.Controls.Add(Me.ValMinHeb)
        Me.PanelHebdo.Controls.Add(Me.ValMaxHeb)
        Me.PanelHebdo.Controls.Add(Me.LblMinHeb)
        Me.PanelHebdo.Controls.Add(Me.LblTitrHebdo)
        Me.PanelHebdo.Controls.Add(Me.LblCptHebdo)
        Me.PanelHebdo.Controls.Add(Me.LblMaxHeb)
        Me.PanelHebdo.Location = New System.Drawing.Point(11, 233)
        Me.PanelHebdo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelHebdo.Name = "PanelHebdo"
        Me.PanelHebdo.Size = New System.Drawing.Size(219, 77)
        Me.PanelHebdo.TabIndex = 158
        '
        'ValMinHeb
        '
        Me.ValMinHeb.AutoSize = True
        Me.ValMinHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMinHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMinHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMinHeb.Location = New System.Drawing.Point(131, 54)
        Me.ValMinHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMinHeb.Name = "ValMinHeb"
        Me.ValMinHeb.Size = New System.Drawing.Size(44, 16)
        Me.ValMinHeb.TabIndex = 157
        Me.ValMinHeb.Text = "0 : 00  "
        '
        'ValMaxHeb
        '
        Me.ValMaxHeb.AutoSize = True
        Me.ValMaxHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMaxHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMaxHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMaxHeb.Location = New System.Drawing.Point(131, 37)
        Me.ValMaxHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMaxHeb.Name = "ValMaxHeb"
        Me.ValMaxHeb.Size = New System.Drawing.Size(44, 16)
        Me.ValMaxHeb.TabIndex = 156
        Me.ValMaxHeb.Text = "0 : 00  "
        '
        'LblAnnexe
        '
        Me.LblAnnexe.AutoSize = True
        Me.LblAnnexe.BackColor = System.Drawing.Color.Cyan
        Me.LblAnnexe.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblAnnexe.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.LblAnnexe.Location = New System.Drawing.Point(6, 40)
        Me.LblAnnexe.Name = "LblAnnexe"
        Me.LblAnnexe.Size = New System.Drawing.Size(91, 15)
        Me.LblAnnexe.TabIndex = 159
        Me.LblAnnexe.Text = "Complément : "
        '
        'BttnVac
        '
        Me.BttnVac.AutoEllipsis = True
        Me.BttnVac.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BttnVac.ContextMenuStrip = Me.ContextMS_LLa
        Me.BttnVac.FlatAppearance.BorderSize = 2
        Me.BttnVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnVac.Location = New System.Drawing.Point(137, 33)
        Me.BttnVac.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.BttnVac.Name = "BttnVac"
        Me.BttnVac.Size = New System.Drawing.Size(70, 24)
        Me.BttnVac.TabIndex = 161
        Me.BttnVac.Text = "W%%W"
        Me.BttnVac.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnVac.UseVisualStyleBackColor = False
        '
        'BttnAPourv
        '
        Me.BttnAPourv.AutoSize = True
        Me.BttnAPourv.ContextMenuStrip = Me.ContextMS_LLa
        Me.BttnAPourv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnAPourv.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.BttnAPourv.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.BttnAPourv.Location = New System.Drawing.Point(239, 148)
        Me.BttnAPourv.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.BttnAPourv.Name = "BttnAPourv"
        Me.BttnAPourv.Size = New System.Drawing.Size(70, 29)
        Me.BttnAPourv.TabIndex = 162
        Me.BttnAPourv.Text = "Etat"
        Me.BttnAPourv.UseVisualStyleBackColor = True
        '
        'LblPrest
        '
        Me.LblPrest.AutoSize = True
        Me.LblPrest.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblPrest.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblPrest.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrest.Location = New System.Drawing.Point(6, 11)
        Me.LblPrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPrest.Name = "LblPrest"
        Me.LblPrest.Size = New System.Drawing.Size(68, 18)
        Me.LblPrest.TabIndex = 163
        Me.LblPrest.Text = "Mission :"
        '
        'PanelPrest
        '
        Me.PanelPrest.BackColor = System.Drawing.Color.SkyBlue
        Me.PanelPrest.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelPrest.Controls.Add(Me.ComboGnt)
        Me.PanelPrest.Controls.Add(Me.LblPrest)
        Me.PanelPrest.Location = New System.Drawing.Point(239, 89)
        Me.PanelPrest.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelPrest.Name = "PanelPrest"
        Me.PanelPrest.Size = New System.Drawing.Size(222, 39)
        Me.PanelPrest.TabIndex = 164
        '
        'PanelCons
        '
        Me.PanelCons.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelCons.Controls.Add(Me.LblCptCons)
        Me.PanelCons.Controls.Add(Me.LblTitrCons)
        Me.PanelCons.Location = New System.Drawing.Point(12, 316)
        Me.PanelCons.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelCons.Name = "PanelCons"
        Me.PanelCons.Size = New System.Drawing.Size(218, 31)
        Me.PanelCons.TabIndex = 165
        '
        'PanelResp
        '
        Me.PanelResp.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelResp.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelResp.Controls.Add(Me.CheckPolyvac)
        Me.PanelResp.ForeColor = System.Drawing.Color.Black
        Me.PanelResp.Location = New System.Drawing.Point(11, 362)
        Me.PanelResp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelResp.Name = "PanelResp"
        Me.PanelResp.Size = New System.Drawing.Size(199, 37)
        Me.PanelResp.TabIndex = 166
        '
        'CheckPolyvac
        '
        Me.CheckPolyvac.AutoSize = True
        Me.CheckPolyvac.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.CheckPolyvac.ForeColor = System.Drawing.Color.Black
        Me.CheckPolyvac.Location = New System.Drawing.Point(8, 7)
        Me.CheckPolyvac.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckPolyvac.Name = "CheckPolyvac"
        Me.CheckPolyvac.Size = New System.Drawing.Size(146, 19)
        Me.CheckPolyvac.TabIndex = 160
        Me.CheckPolyvac.Text = "Compétences élargies"
        Me.CheckPolyvac.UseVisualStyleBackColor = True
        '
        'LblJourHr
        '
        Me.LblJourHr.AutoSize = True
        Me.LblJourHr.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblJourHr.Location = New System.Drawing.Point(142, 108)
        Me.LblJourHr.Name = "LblJourHr"
        Me.LblJourHr.Size = New System.Drawing.Size(11, 15)
        Me.LblJourHr.TabIndex = 152
        Me.LblJourHr.Text = ":"
        '
        'ComboJourHr
        '
        Me.ComboJourHr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboJourHr.FormattingEnabled = True
        Me.ComboJourHr.Location = New System.Drawing.Point(94, 102)
        Me.ComboJourHr.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboJourHr.Name = "ComboJourHr"
        Me.ComboJourHr.Size = New System.Drawing.Size(45, 21)
        Me.ComboJourHr.TabIndex = 154
        '
        'LblTitrDurée
        '
        Me.LblTitrDurée.AutoSize = True
        Me.LblTitrDurée.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrDurée.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblTitrDurée.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrDurée.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrDurée.Location = New System.Drawing.Point(2, 72)
        Me.LblTitrDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrDurée.Name = "LblTitrDurée"
        Me.LblTitrDurée.Size = New System.Drawing.Size(58, 16)
        Me.LblTitrDurée.TabIndex = 136
        Me.LblTitrDurée.Text = "Durée :"
        '
        'LblCptDurée
        '
        Me.LblCptDurée.AutoSize = True
        Me.LblCptDurée.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptDurée.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblCptDurée.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCptDurée.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptDurée.Location = New System.Drawing.Point(75, 72)
        Me.LblCptDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptDurée.Name = "LblCptDurée"
        Me.LblCptDurée.Size = New System.Drawing.Size(49, 16)
        Me.LblCptDurée.TabIndex = 137
        Me.LblCptDurée.Text = "00 h 00"
        '
        'LblDuréeLimite
        '
        Me.LblDuréeLimite.AutoSize = True
        Me.LblDuréeLimite.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblDuréeLimite.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblDuréeLimite.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDuréeLimite.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblDuréeLimite.Location = New System.Drawing.Point(2, 106)
        Me.LblDuréeLimite.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDuréeLimite.Name = "LblDuréeLimite"
        Me.LblDuréeLimite.Size = New System.Drawing.Size(63, 15)
        Me.LblDuréeLimite.TabIndex = 138
        Me.LblDuréeLimite.Text = "Maximum"
        '
        'CheckExterne
        '
        Me.CheckExterne.AutoSize = True
        Me.CheckExterne.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckExterne.Location = New System.Drawing.Point(253, 54)
        Me.CheckExterne.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckExterne.Name = "CheckExterne"
        Me.CheckExterne.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckExterne.Size = New System.Drawing.Size(81, 22)
        Me.CheckExterne.TabIndex = 146
        Me.CheckExterne.Text = "Externe"
        Me.CheckExterne.UseVisualStyleBackColor = True
        '
        'PanelJour
        '
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelJour.Controls.Add(Me.ComboJourMn)
        Me.PanelJour.Controls.Add(Me.LblAnnexe)
        Me.PanelJour.Controls.Add(Me.CombAnnexeMn)
        Me.PanelJour.Controls.Add(Me.Lblà)
        Me.PanelJour.Controls.Add(Me.LblPlage)
        Me.PanelJour.Controls.Add(Me.LblJourHr)
        Me.PanelJour.Controls.Add(Me.LblFinPla)
        Me.PanelJour.Controls.Add(Me.LblDebPla)
        Me.PanelJour.Controls.Add(Me.LblExtraHr)
        Me.PanelJour.Controls.Add(Me.ComboJourHr)
        Me.PanelJour.Controls.Add(Me.LblTitrDurée)
        Me.PanelJour.Controls.Add(Me.LblDuréeLimite)
        Me.PanelJour.Controls.Add(Me.LblCptDurée)
        Me.PanelJour.Controls.Add(Me.CombAnnexeHr)
        Me.PanelJour.Location = New System.Drawing.Point(11, 89)
        Me.PanelJour.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(219, 138)
        Me.PanelJour.TabIndex = 169
        '
        'ComboJourMn
        '
        Me.ComboJourMn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboJourMn.FormattingEnabled = True
        Me.ComboJourMn.Location = New System.Drawing.Point(162, 103)
        Me.ComboJourMn.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboJourMn.Name = "ComboJourMn"
        Me.ComboJourMn.Size = New System.Drawing.Size(40, 21)
        Me.ComboJourMn.TabIndex = 156
        '
        'Lblà
        '
        Me.Lblà.AutoSize = True
        Me.Lblà.BackColor = System.Drawing.SystemColors.GrayText
        Me.Lblà.ContextMenuStrip = Me.ContextMS_LLa
        Me.Lblà.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblà.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Lblà.Location = New System.Drawing.Point(140, 11)
        Me.Lblà.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lblà.Name = "Lblà"
        Me.Lblà.Size = New System.Drawing.Size(13, 16)
        Me.Lblà.TabIndex = 170
        Me.Lblà.Text = "-"
        '
        'LblPlage
        '
        Me.LblPlage.AutoSize = True
        Me.LblPlage.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblPlage.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblPlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPlage.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblPlage.Location = New System.Drawing.Point(8, 11)
        Me.LblPlage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPlage.Name = "LblPlage"
        Me.LblPlage.Size = New System.Drawing.Size(76, 16)
        Me.LblPlage.TabIndex = 170
        Me.LblPlage.Text = "Horaires :"
        '
        'LblFinPla
        '
        Me.LblFinPla.AutoSize = True
        Me.LblFinPla.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblFinPla.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblFinPla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblFinPla.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblFinPla.Location = New System.Drawing.Point(161, 11)
        Me.LblFinPla.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblFinPla.Name = "LblFinPla"
        Me.LblFinPla.Size = New System.Drawing.Size(49, 16)
        Me.LblFinPla.TabIndex = 154
        Me.LblFinPla.Text = "07 h 00"
        '
        'LblDebPla
        '
        Me.LblDebPla.AutoSize = True
        Me.LblDebPla.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblDebPla.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblDebPla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblDebPla.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblDebPla.Location = New System.Drawing.Point(87, 11)
        Me.LblDebPla.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDebPla.Name = "LblDebPla"
        Me.LblDebPla.Size = New System.Drawing.Size(49, 16)
        Me.LblDebPla.TabIndex = 153
        Me.LblDebPla.Text = "19 h 00"
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 05 - Haut.png")
        Me.LstFlèches.Images.SetKeyName(2, "Flèche - 06 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(3, "Flèche - 06 - Droite.png")
        '
        'BttnExtensH
        '
        Me.BttnExtensH.FlatAppearance.BorderSize = 0
        Me.BttnExtensH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensH.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensH.ImageIndex = 2
        Me.BttnExtensH.ImageList = Me.LstFlèches
        Me.BttnExtensH.Location = New System.Drawing.Point(395, 11)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(30, 26)
        Me.BttnExtensH.TabIndex = 135
        Me.BttnExtensH.UseVisualStyleBackColor = True
        '
        'LblDgt
        '
        Me.LblDgt.AutoSize = True
        Me.LblDgt.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblDgt.Font = New System.Drawing.Font("Lucida Bright", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDgt.Location = New System.Drawing.Point(13, 9)
        Me.LblDgt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDgt.Name = "LblDgt"
        Me.LblDgt.Size = New System.Drawing.Size(65, 15)
        Me.LblDgt.TabIndex = 170
        Me.LblDgt.Text = "Agent N°7"
        '
        'BttnExtensV
        '
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtensV.ImageIndex = 1
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(431, 12)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(30, 25)
        Me.BttnExtensV.TabIndex = 187
        Me.BttnExtensV.UseVisualStyleBackColor = True
        '
        'Form_LLa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(962, 434)
        Me.ContextMenuStrip = Me.ContextMS_LLa
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.LblDgt)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.CheckExterne)
        Me.Controls.Add(Me.PanelResp)
        Me.Controls.Add(Me.PanelCons)
        Me.Controls.Add(Me.PanelPrest)
        Me.Controls.Add(Me.LblChoix)
        Me.Controls.Add(Me.BttnAPourv)
        Me.Controls.Add(Me.LbLFiltraV)
        Me.Controls.Add(Me.BttnVac)
        Me.Controls.Add(Me.PanelHebdo)
        Me.Controls.Add(Me.ComboVac)
        Me.Controls.Add(Me.CheckForced)
        Me.Controls.Add(Me.CheckDDispo)
        Me.Controls.Add(Me.CheckBloqued)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_LLa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CELLULE"
        Me.TopMost = True
        Me.ContextMS_LLa.ResumeLayout(False)
        Me.PanelHebdo.ResumeLayout(False)
        Me.PanelHebdo.PerformLayout()
        Me.PanelPrest.ResumeLayout(False)
        Me.PanelPrest.PerformLayout()
        Me.PanelCons.ResumeLayout(False)
        Me.PanelCons.PerformLayout()
        Me.PanelResp.ResumeLayout(False)
        Me.PanelResp.PerformLayout()
        Me.PanelJour.ResumeLayout(False)
        Me.PanelJour.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
