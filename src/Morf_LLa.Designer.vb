<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_LLa
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_LLa))
        Me.LblChoix = New System.Windows.Forms.Label()
        Me.CheckBloqued = New System.Windows.Forms.CheckBox()
        Me.ContextMS_LLa = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.LblDgt = New System.Windows.Forms.Label()
        Me.LblTitrJournalier = New System.Windows.Forms.Label()
        Me.LblCptJournalier = New System.Windows.Forms.Label()
        Me.LblMaxJour = New System.Windows.Forms.Label()
        Me.CheckDDispo = New System.Windows.Forms.CheckBox()
        Me.CheckForced = New System.Windows.Forms.CheckBox()
        Me.ComboVac = New System.Windows.Forms.ComboBox()
        Me.LblMinJour = New System.Windows.Forms.Label()
        Me.LbLFiltraV = New System.Windows.Forms.Label()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.ValMinJour = New System.Windows.Forms.Label()
        Me.ValMaxJour = New System.Windows.Forms.Label()
        Me.BttnVac = New System.Windows.Forms.Button()
        Me.BttnAPourv = New System.Windows.Forms.Button()
        Me.LblPrest = New System.Windows.Forms.Label()
        Me.PanelPrest = New System.Windows.Forms.Panel()
        Me.PanelResp = New System.Windows.Forms.Panel()
        Me.CheckPolyvac = New System.Windows.Forms.CheckBox()
        Me.LblTitrDurée = New System.Windows.Forms.Label()
        Me.LblCptDurée = New System.Windows.Forms.Label()
        Me.CheckExterne = New System.Windows.Forms.CheckBox()
        Me.PanelCren = New System.Windows.Forms.Panel()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.ContextMS_LLa.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        Me.PanelPrest.SuspendLayout()
        Me.PanelResp.SuspendLayout()
        Me.PanelCren.SuspendLayout()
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
        Me.CheckBloqued.TabIndex = 14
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
        Me.ComboGnt.Location = New System.Drawing.Point(100, 7)
        Me.ComboGnt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboGnt.Name = "ComboGnt"
        Me.ComboGnt.Size = New System.Drawing.Size(108, 23)
        Me.ComboGnt.TabIndex = 133
        '
        'LblDgt
        '
        Me.LblDgt.AutoSize = True
        Me.LblDgt.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblDgt.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDgt.Location = New System.Drawing.Point(19, 9)
        Me.LblDgt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDgt.Name = "LblDgt"
        Me.LblDgt.Size = New System.Drawing.Size(75, 19)
        Me.LblDgt.TabIndex = 135
        Me.LblDgt.Text = "Agent N°7"
        '
        'LblTitrJournalier
        '
        Me.LblTitrJournalier.AutoSize = True
        Me.LblTitrJournalier.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrJournalier.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblTitrJournalier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrJournalier.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrJournalier.Location = New System.Drawing.Point(11, 10)
        Me.LblTitrJournalier.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrJournalier.Name = "LblTitrJournalier"
        Me.LblTitrJournalier.Size = New System.Drawing.Size(116, 16)
        Me.LblTitrJournalier.TabIndex = 136
        Me.LblTitrJournalier.Text = "Compteur Jour :"
        '
        'LblCptJournalier
        '
        Me.LblCptJournalier.AutoSize = True
        Me.LblCptJournalier.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptJournalier.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblCptJournalier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblCptJournalier.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptJournalier.Location = New System.Drawing.Point(144, 10)
        Me.LblCptJournalier.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptJournalier.Name = "LblCptJournalier"
        Me.LblCptJournalier.Size = New System.Drawing.Size(49, 16)
        Me.LblCptJournalier.TabIndex = 137
        Me.LblCptJournalier.Text = "00 h 00"
        '
        'LblMaxJour
        '
        Me.LblMaxJour.AutoSize = True
        Me.LblMaxJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMaxJour.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblMaxJour.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.LblMaxJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMaxJour.Location = New System.Drawing.Point(11, 36)
        Me.LblMaxJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxJour.Name = "LblMaxJour"
        Me.LblMaxJour.Size = New System.Drawing.Size(116, 15)
        Me.LblMaxJour.TabIndex = 138
        Me.LblMaxJour.Text = "Maximum toléré  :   "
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
        Me.CheckDDispo.TabIndex = 140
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
        Me.CheckForced.TabIndex = 145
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
        'LblMinJour
        '
        Me.LblMinJour.AutoSize = True
        Me.LblMinJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMinJour.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.LblMinJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMinJour.Location = New System.Drawing.Point(11, 54)
        Me.LblMinJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMinJour.Name = "LblMinJour"
        Me.LblMinJour.Size = New System.Drawing.Size(116, 15)
        Me.LblMinJour.TabIndex = 155
        Me.LblMinJour.Text = "Minimum requis  :   "
        '
        'LbLFiltraV
        '
        Me.LbLFiltraV.AutoSize = True
        Me.LbLFiltraV.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.LbLFiltraV.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LbLFiltraV.Location = New System.Drawing.Point(336, 148)
        Me.LbLFiltraV.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LbLFiltraV.Name = "LbLFiltraV"
        Me.LbLFiltraV.Size = New System.Drawing.Size(52, 15)
        Me.LbLFiltraV.TabIndex = 157
        Me.LbLFiltraV.Text = "Exclure"
        '
        'PanelJour
        '
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelJour.Controls.Add(Me.ValMinJour)
        Me.PanelJour.Controls.Add(Me.ValMaxJour)
        Me.PanelJour.Controls.Add(Me.LblMinJour)
        Me.PanelJour.Controls.Add(Me.LblTitrJournalier)
        Me.PanelJour.Controls.Add(Me.LblCptJournalier)
        Me.PanelJour.Controls.Add(Me.LblMaxJour)
        Me.PanelJour.Location = New System.Drawing.Point(11, 126)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(219, 77)
        Me.PanelJour.TabIndex = 158
        '
        'ValMinJour
        '
        Me.ValMinJour.AutoSize = True
        Me.ValMinJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMinJour.ContextMenuStrip = Me.ContextMS_LLa
        Me.ValMinJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMinJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMinJour.Location = New System.Drawing.Point(131, 54)
        Me.ValMinJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMinJour.Name = "ValMinJour"
        Me.ValMinJour.Size = New System.Drawing.Size(44, 16)
        Me.ValMinJour.TabIndex = 157
        Me.ValMinJour.Text = "0 : 00  "
        '
        'ValMaxJour
        '
        Me.ValMaxJour.AutoSize = True
        Me.ValMaxJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMaxJour.ContextMenuStrip = Me.ContextMS_LLa
        Me.ValMaxJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMaxJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMaxJour.Location = New System.Drawing.Point(131, 36)
        Me.ValMaxJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMaxJour.Name = "ValMaxJour"
        Me.ValMaxJour.Size = New System.Drawing.Size(44, 16)
        Me.ValMaxJour.TabIndex = 156
        Me.ValMaxJour.Text = "0 : 00  "
        '
        'BttnVac
        '
        Me.BttnVac.AutoEllipsis = True
        Me.BttnVac.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BttnVac.ContextMenuStrip = Me.ContextMS_LLa
        Me.BttnVac.FlatAppearance.BorderSize = 2
        Me.BttnVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVac.Font = New System.Drawing.Font("Century", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnVac.Location = New System.Drawing.Point(170, 27)
        Me.BttnVac.Name = "BttnVac"
        Me.BttnVac.Size = New System.Drawing.Size(72, 24)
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
        Me.BttnAPourv.Name = "BttnAPourv"
        Me.BttnAPourv.Size = New System.Drawing.Size(70, 28)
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
        Me.LblPrest.Location = New System.Drawing.Point(10, 10)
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
        Me.PanelPrest.Name = "PanelPrest"
        Me.PanelPrest.Size = New System.Drawing.Size(222, 39)
        Me.PanelPrest.TabIndex = 164
        '
        'PanelResp
        '
        Me.PanelResp.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelResp.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelResp.Controls.Add(Me.CheckPolyvac)
        Me.PanelResp.ForeColor = System.Drawing.Color.Black
        Me.PanelResp.Location = New System.Drawing.Point(11, 209)
        Me.PanelResp.Name = "PanelResp"
        Me.PanelResp.Size = New System.Drawing.Size(199, 37)
        Me.PanelResp.TabIndex = 166
        '
        'CheckPolyvac
        '
        Me.CheckPolyvac.AutoSize = True
        Me.CheckPolyvac.Font = New System.Drawing.Font("Georgia", 9.0!, System.Drawing.FontStyle.Italic)
        Me.CheckPolyvac.ForeColor = System.Drawing.Color.Black
        Me.CheckPolyvac.Location = New System.Drawing.Point(11, 8)
        Me.CheckPolyvac.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckPolyvac.Name = "CheckPolyvac"
        Me.CheckPolyvac.Size = New System.Drawing.Size(146, 19)
        Me.CheckPolyvac.TabIndex = 168
        Me.CheckPolyvac.Text = "Compétences élargies"
        Me.CheckPolyvac.UseVisualStyleBackColor = True
        '
        'LblTitrDurée
        '
        Me.LblTitrDurée.AutoSize = True
        Me.LblTitrDurée.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrDurée.ContextMenuStrip = Me.ContextMS_LLa
        Me.LblTitrDurée.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrDurée.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrDurée.Location = New System.Drawing.Point(8, 7)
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
        Me.LblCptDurée.Location = New System.Drawing.Point(81, 7)
        Me.LblCptDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptDurée.Name = "LblCptDurée"
        Me.LblCptDurée.Size = New System.Drawing.Size(49, 16)
        Me.LblCptDurée.TabIndex = 137
        Me.LblCptDurée.Text = "00 h 00"
        '
        'CheckExterne
        '
        Me.CheckExterne.AutoSize = True
        Me.CheckExterne.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckExterne.Location = New System.Drawing.Point(253, 55)
        Me.CheckExterne.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckExterne.Name = "CheckExterne"
        Me.CheckExterne.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckExterne.Size = New System.Drawing.Size(81, 22)
        Me.CheckExterne.TabIndex = 168
        Me.CheckExterne.Text = "Externe"
        Me.CheckExterne.UseVisualStyleBackColor = True
        '
        'PanelCren
        '
        Me.PanelCren.ContextMenuStrip = Me.ContextMS_LLa
        Me.PanelCren.Controls.Add(Me.LblTitrDurée)
        Me.PanelCren.Controls.Add(Me.LblCptDurée)
        Me.PanelCren.Location = New System.Drawing.Point(11, 89)
        Me.PanelCren.Name = "PanelCren"
        Me.PanelCren.Size = New System.Drawing.Size(219, 31)
        Me.PanelCren.TabIndex = 169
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
        Me.BttnExtensH.Location = New System.Drawing.Point(440, 9)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(30, 26)
        Me.BttnExtensH.TabIndex = 170
        Me.BttnExtensH.UseVisualStyleBackColor = True
        '
        'BttnExtensV
        '
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtensV.ImageIndex = 1
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(395, 10)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(30, 25)
        Me.BttnExtensV.TabIndex = 186
        Me.BttnExtensV.UseVisualStyleBackColor = True
        '
        'Morf_LLa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 259)
        Me.ContextMenuStrip = Me.ContextMS_LLa
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.PanelCren)
        Me.Controls.Add(Me.CheckExterne)
        Me.Controls.Add(Me.PanelResp)
        Me.Controls.Add(Me.PanelPrest)
        Me.Controls.Add(Me.LblChoix)
        Me.Controls.Add(Me.BttnAPourv)
        Me.Controls.Add(Me.LbLFiltraV)
        Me.Controls.Add(Me.BttnVac)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.ComboVac)
        Me.Controls.Add(Me.CheckForced)
        Me.Controls.Add(Me.CheckDDispo)
        Me.Controls.Add(Me.LblDgt)
        Me.Controls.Add(Me.CheckBloqued)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_LLa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cellule - Jeudi 07 avril 2022 - [ 16:30 ]"
        Me.TopMost = True
        Me.ContextMS_LLa.ResumeLayout(False)
        Me.PanelJour.ResumeLayout(False)
        Me.PanelJour.PerformLayout()
        Me.PanelPrest.ResumeLayout(False)
        Me.PanelPrest.PerformLayout()
        Me.PanelResp.ResumeLayout(False)
        Me.PanelResp.PerformLayout()
        Me.PanelCren.ResumeLayout(False)
        Me.PanelCren.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblChoix As Label
    Friend WithEvents CheckBloqued As CheckBox
    Friend WithEvents ComboGnt As ComboBox
    Friend WithEvents LblDgt As Label
    Friend WithEvents LblTitrJournalier As Label
    Friend WithEvents LblCptJournalier As Label
    Friend WithEvents LblMaxJour As Label
    Friend WithEvents CheckDDispo As CheckBox
    Friend WithEvents CheckForced As CheckBox
    Friend WithEvents ComboVac As ComboBox
    Friend WithEvents LblMinJour As Label
    Friend WithEvents LbLFiltraV As Label
    Friend WithEvents PanelJour As Panel
    Friend WithEvents BttnVac As Button
    Friend WithEvents ContextMS_LLa As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents BttnAPourv As Button
    Friend WithEvents LblPrest As Label
    Friend WithEvents PanelPrest As Panel
    Friend WithEvents PanelResp As Panel
    Friend WithEvents CheckPolyvac As CheckBox
    Friend WithEvents LblTitrDurée As Label
    Friend WithEvents LblCptDurée As Label
    Friend WithEvents CheckExterne As CheckBox
    Friend WithEvents PanelCren As Panel
    Friend WithEvents ValMinJour As Label
    Friend WithEvents ValMaxJour As Label
    Friend WithEvents LstFlèches As ImageList
    Friend WithEvents BttnExtensH As Button
    Friend WithEvents BttnExtensV As Button
End Class
