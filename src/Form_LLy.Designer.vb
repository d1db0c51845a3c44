<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_LLy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_LLy))
        Me.LblMaxHeb = New System.Windows.Forms.Label()
        Me.LblCptHebdo = New System.Windows.Forms.Label()
        Me.LblTitrHebdo = New System.Windows.Forms.Label()
        Me.LblDgt = New System.Windows.Forms.Label()
        Me.ContextMS_LLy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblChoix = New System.Windows.Forms.Label()
        Me.CheckBloqued = New System.Windows.Forms.CheckBox()
        Me.LblCptCons = New System.Windows.Forms.Label()
        Me.LblTitrCons = New System.Windows.Forms.Label()
        Me.LblMinHeb = New System.Windows.Forms.Label()
        Me.PanelHebdo = New System.Windows.Forms.Panel()
        Me.ValMinHeb = New System.Windows.Forms.Label()
        Me.ValMaxHeb = New System.Windows.Forms.Label()
        Me.BttnVac = New System.Windows.Forms.Button()
        Me.BttnAPourv = New System.Windows.Forms.Button()
        Me.PanelPrest = New System.Windows.Forms.Panel()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.LblPrest = New System.Windows.Forms.Label()
        Me.PanelCons = New System.Windows.Forms.Panel()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.Lblà = New System.Windows.Forms.Label()
        Me.LblPlage = New System.Windows.Forms.Label()
        Me.LblFinPla = New System.Windows.Forms.Label()
        Me.LblDebPla = New System.Windows.Forms.Label()
        Me.LblTitrDurée = New System.Windows.Forms.Label()
        Me.LblCptDurée = New System.Windows.Forms.Label()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.ContextMS_LLy.SuspendLayout()
        Me.PanelHebdo.SuspendLayout()
        Me.PanelPrest.SuspendLayout()
        Me.PanelCons.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMaxHeb
        '
        Me.LblMaxHeb.AutoSize = True
        Me.LblMaxHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMaxHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMaxHeb.Location = New System.Drawing.Point(8, 36)
        Me.LblMaxHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxHeb.Name = "LblMaxHeb"
        Me.LblMaxHeb.Size = New System.Drawing.Size(81, 16)
        Me.LblMaxHeb.TabIndex = 161
        Me.LblMaxHeb.Text = "Max. toléré : "
        '
        'LblCptHebdo
        '
        Me.LblCptHebdo.AutoSize = True
        Me.LblCptHebdo.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptHebdo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCptHebdo.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptHebdo.Location = New System.Drawing.Point(141, 11)
        Me.LblCptHebdo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptHebdo.Name = "LblCptHebdo"
        Me.LblCptHebdo.Size = New System.Drawing.Size(48, 16)
        Me.LblCptHebdo.TabIndex = 160
        Me.LblCptHebdo.Text = "00 h 00"
        '
        'LblTitrHebdo
        '
        Me.LblTitrHebdo.AutoSize = True
        Me.LblTitrHebdo.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrHebdo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrHebdo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrHebdo.Location = New System.Drawing.Point(8, 11)
        Me.LblTitrHebdo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrHebdo.Name = "LblTitrHebdo"
        Me.LblTitrHebdo.Size = New System.Drawing.Size(129, 16)
        Me.LblTitrHebdo.TabIndex = 159
        Me.LblTitrHebdo.Text = "Compteur hebdo :"
        '
        'LblDgt
        '
        Me.LblDgt.AutoSize = True
        Me.LblDgt.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblDgt.Font = New System.Drawing.Font("Lucida Bright", 9.0!)
        Me.LblDgt.Location = New System.Drawing.Point(2, 7)
        Me.LblDgt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDgt.Name = "LblDgt"
        Me.LblDgt.Size = New System.Drawing.Size(65, 15)
        Me.LblDgt.TabIndex = 188
        Me.LblDgt.Text = "Agent N°7"
        '
        'ContextMS_LLy
        '
        Me.ContextMS_LLy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_LLy.Name = "ContextMS_LLy"
        Me.ContextMS_LLy.Size = New System.Drawing.Size(187, 48)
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
        'LblChoix
        '
        Me.LblChoix.AutoSize = True
        Me.LblChoix.BackColor = System.Drawing.SystemColors.Info
        Me.LblChoix.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.LblChoix.Location = New System.Drawing.Point(342, 92)
        Me.LblChoix.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblChoix.Name = "LblChoix"
        Me.LblChoix.Size = New System.Drawing.Size(40, 15)
        Me.LblChoix.TabIndex = 154
        Me.LblChoix.Text = "Choix"
        '
        'CheckBloqued
        '
        Me.CheckBloqued.AutoSize = True
        Me.CheckBloqued.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.CheckBloqued.Location = New System.Drawing.Point(5, 268)
        Me.CheckBloqued.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBloqued.Name = "CheckBloqued"
        Me.CheckBloqued.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckBloqued.Size = New System.Drawing.Size(142, 22)
        Me.CheckBloqued.TabIndex = 186
        Me.CheckBloqued.Text = "Bloquer la cellule"
        Me.CheckBloqued.UseVisualStyleBackColor = True
        '
        'LblCptCons
        '
        Me.LblCptCons.AutoSize = True
        Me.LblCptCons.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptCons.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCptCons.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptCons.Location = New System.Drawing.Point(159, 9)
        Me.LblCptCons.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptCons.Name = "LblCptCons"
        Me.LblCptCons.Size = New System.Drawing.Size(48, 16)
        Me.LblCptCons.TabIndex = 175
        Me.LblCptCons.Text = "00 h 00"
        '
        'LblTitrCons
        '
        Me.LblTitrCons.AutoSize = True
        Me.LblTitrCons.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrCons.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrCons.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrCons.Location = New System.Drawing.Point(11, 9)
        Me.LblTitrCons.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrCons.Name = "LblTitrCons"
        Me.LblTitrCons.Size = New System.Drawing.Size(135, 16)
        Me.LblTitrCons.TabIndex = 174
        Me.LblTitrCons.Text = "En jours d'affilée : "
        '
        'LblMinHeb
        '
        Me.LblMinHeb.AutoSize = True
        Me.LblMinHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMinHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMinHeb.Location = New System.Drawing.Point(11, 60)
        Me.LblMinHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMinHeb.Name = "LblMinHeb"
        Me.LblMinHeb.Size = New System.Drawing.Size(80, 16)
        Me.LblMinHeb.TabIndex = 176
        Me.LblMinHeb.Text = "Min. requis : "
        '
        'PanelHebdo
        '
        Me.PanelHebdo.ContextMenuStrip = Me.ContextMS_LLy
        Me.PanelHebdo.Controls.Add(Me.ValMinHeb)
        Me.PanelHebdo.Controls.Add(Me.ValMaxHeb)
        Me.PanelHebdo.Controls.Add(Me.LblTitrHebdo)
        Me.PanelHebdo.Controls.Add(Me.LblCptHebdo)
        Me.PanelHebdo.Controls.Add(Me.LblMinHeb)
        Me.PanelHebdo.Controls.Add(Me.LblMaxHeb)
        Me.PanelHebdo.Location = New System.Drawing.Point(5, 119)
        Me.PanelHebdo.Name = "PanelHebdo"
        Me.PanelHebdo.Size = New System.Drawing.Size(217, 84)
        Me.PanelHebdo.TabIndex = 178
        '
        'ValMinHeb
        '
        Me.ValMinHeb.AutoSize = True
        Me.ValMinHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMinHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMinHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMinHeb.Location = New System.Drawing.Point(117, 60)
        Me.ValMinHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMinHeb.Name = "ValMinHeb"
        Me.ValMinHeb.Size = New System.Drawing.Size(43, 16)
        Me.ValMinHeb.TabIndex = 178
        Me.ValMinHeb.Text = "0 : 00  "
        '
        'ValMaxHeb
        '
        Me.ValMaxHeb.AutoSize = True
        Me.ValMaxHeb.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMaxHeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMaxHeb.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMaxHeb.Location = New System.Drawing.Point(117, 36)
        Me.ValMaxHeb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMaxHeb.Name = "ValMaxHeb"
        Me.ValMaxHeb.Size = New System.Drawing.Size(43, 16)
        Me.ValMaxHeb.TabIndex = 177
        Me.ValMaxHeb.Text = "0 : 00  "
        '
        'BttnVac
        '
        Me.BttnVac.AutoEllipsis = True
        Me.BttnVac.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BttnVac.ContextMenuStrip = Me.ContextMS_LLy
        Me.BttnVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnVac.Location = New System.Drawing.Point(367, 7)
        Me.BttnVac.Name = "BttnVac"
        Me.BttnVac.Size = New System.Drawing.Size(70, 24)
        Me.BttnVac.TabIndex = 179
        Me.BttnVac.Text = "AP"
        Me.BttnVac.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnVac.UseVisualStyleBackColor = False
        '
        'BttnAPourv
        '
        Me.BttnAPourv.AutoSize = True
        Me.BttnAPourv.ContextMenuStrip = Me.ContextMS_LLy
        Me.BttnAPourv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnAPourv.Font = New System.Drawing.Font("Georgia", 9.0!)
        Me.BttnAPourv.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.BttnAPourv.Location = New System.Drawing.Point(229, 89)
        Me.BttnAPourv.Name = "BttnAPourv"
        Me.BttnAPourv.Size = New System.Drawing.Size(70, 29)
        Me.BttnAPourv.TabIndex = 180
        Me.BttnAPourv.Text = "Etat"
        Me.BttnAPourv.UseVisualStyleBackColor = True
        '
        'PanelPrest
        '
        Me.PanelPrest.BackColor = System.Drawing.Color.SkyBlue
        Me.PanelPrest.ContextMenuStrip = Me.ContextMS_LLy
        Me.PanelPrest.Controls.Add(Me.ComboGnt)
        Me.PanelPrest.Controls.Add(Me.LblPrest)
        Me.PanelPrest.Location = New System.Drawing.Point(228, 37)
        Me.PanelPrest.Name = "PanelPrest"
        Me.PanelPrest.Size = New System.Drawing.Size(199, 39)
        Me.PanelPrest.TabIndex = 181
        '
        'ComboGnt
        '
        Me.ComboGnt.ContextMenuStrip = Me.ContextMS_LLy
        Me.ComboGnt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboGnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGnt.FormattingEnabled = True
        Me.ComboGnt.Location = New System.Drawing.Point(96, 9)
        Me.ComboGnt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboGnt.Name = "ComboGnt"
        Me.ComboGnt.Size = New System.Drawing.Size(90, 23)
        Me.ComboGnt.TabIndex = 184
        '
        'LblPrest
        '
        Me.LblPrest.AutoSize = True
        Me.LblPrest.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LblPrest.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblPrest.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrest.Location = New System.Drawing.Point(11, 9)
        Me.LblPrest.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPrest.Name = "LblPrest"
        Me.LblPrest.Size = New System.Drawing.Size(68, 18)
        Me.LblPrest.TabIndex = 163
        Me.LblPrest.Text = "Mission :"
        '
        'PanelCons
        '
        Me.PanelCons.Controls.Add(Me.LblCptCons)
        Me.PanelCons.Controls.Add(Me.LblTitrCons)
        Me.PanelCons.Location = New System.Drawing.Point(5, 218)
        Me.PanelCons.Name = "PanelCons"
        Me.PanelCons.Size = New System.Drawing.Size(217, 35)
        Me.PanelCons.TabIndex = 182
        '
        'PanelJour
        '
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_LLy
        Me.PanelJour.Controls.Add(Me.Lblà)
        Me.PanelJour.Controls.Add(Me.LblPlage)
        Me.PanelJour.Controls.Add(Me.LblFinPla)
        Me.PanelJour.Controls.Add(Me.LblDebPla)
        Me.PanelJour.Controls.Add(Me.LblTitrDurée)
        Me.PanelJour.Controls.Add(Me.LblCptDurée)
        Me.PanelJour.Location = New System.Drawing.Point(5, 37)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(217, 72)
        Me.PanelJour.TabIndex = 183
        '
        'Lblà
        '
        Me.Lblà.AutoSize = True
        Me.Lblà.BackColor = System.Drawing.SystemColors.GrayText
        Me.Lblà.ContextMenuStrip = Me.ContextMS_LLy
        Me.Lblà.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblà.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Lblà.Location = New System.Drawing.Point(138, 12)
        Me.Lblà.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Lblà.Name = "Lblà"
        Me.Lblà.Size = New System.Drawing.Size(12, 16)
        Me.Lblà.TabIndex = 173
        Me.Lblà.Text = "-"
        '
        'LblPlage
        '
        Me.LblPlage.AutoSize = True
        Me.LblPlage.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblPlage.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblPlage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPlage.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblPlage.Location = New System.Drawing.Point(6, 12)
        Me.LblPlage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPlage.Name = "LblPlage"
        Me.LblPlage.Size = New System.Drawing.Size(75, 16)
        Me.LblPlage.TabIndex = 174
        Me.LblPlage.Text = "Horaires :"
        '
        'LblFinPla
        '
        Me.LblFinPla.AutoSize = True
        Me.LblFinPla.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblFinPla.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblFinPla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblFinPla.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblFinPla.Location = New System.Drawing.Point(159, 12)
        Me.LblFinPla.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblFinPla.Name = "LblFinPla"
        Me.LblFinPla.Size = New System.Drawing.Size(48, 16)
        Me.LblFinPla.TabIndex = 172
        Me.LblFinPla.Text = "07 h 00"
        '
        'LblDebPla
        '
        Me.LblDebPla.AutoSize = True
        Me.LblDebPla.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblDebPla.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblDebPla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.LblDebPla.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblDebPla.Location = New System.Drawing.Point(85, 12)
        Me.LblDebPla.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDebPla.Name = "LblDebPla"
        Me.LblDebPla.Size = New System.Drawing.Size(48, 16)
        Me.LblDebPla.TabIndex = 171
        Me.LblDebPla.Text = "19 h 00"
        '
        'LblTitrDurée
        '
        Me.LblTitrDurée.AutoSize = True
        Me.LblTitrDurée.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrDurée.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblTitrDurée.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrDurée.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrDurée.Location = New System.Drawing.Point(4, 39)
        Me.LblTitrDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrDurée.Name = "LblTitrDurée"
        Me.LblTitrDurée.Size = New System.Drawing.Size(57, 16)
        Me.LblTitrDurée.TabIndex = 136
        Me.LblTitrDurée.Text = "Durée :"
        '
        'LblCptDurée
        '
        Me.LblCptDurée.AutoSize = True
        Me.LblCptDurée.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptDurée.ContextMenuStrip = Me.ContextMS_LLy
        Me.LblCptDurée.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCptDurée.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptDurée.Location = New System.Drawing.Point(129, 39)
        Me.LblCptDurée.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptDurée.Name = "LblCptDurée"
        Me.LblCptDurée.Size = New System.Drawing.Size(48, 16)
        Me.LblCptDurée.TabIndex = 137
        Me.LblCptDurée.Text = "00 h 00"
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
        Me.BttnExtensH.Location = New System.Drawing.Point(192, 6)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(30, 26)
        Me.BttnExtensH.TabIndex = 158
        Me.BttnExtensH.UseVisualStyleBackColor = True
        '
        'BttnExtensV
        '
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnExtensV.ImageIndex = 1
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(229, 8)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(30, 25)
        Me.BttnExtensV.TabIndex = 189
        Me.BttnExtensV.UseVisualStyleBackColor = True
        '
        'Form_LLy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 322)
        Me.ContextMenuStrip = Me.ContextMS_LLy
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.PanelCons)
        Me.Controls.Add(Me.PanelPrest)
        Me.Controls.Add(Me.BttnAPourv)
        Me.Controls.Add(Me.BttnVac)
        Me.Controls.Add(Me.PanelHebdo)
        Me.Controls.Add(Me.LblDgt)
        Me.Controls.Add(Me.LblChoix)
        Me.Controls.Add(Me.CheckBloqued)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_LLy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cellule N° "
        Me.TopMost = True
        Me.ContextMS_LLy.ResumeLayout(False)
        Me.PanelHebdo.ResumeLayout(False)
        Me.PanelHebdo.PerformLayout()
        Me.PanelPrest.ResumeLayout(False)
        Me.PanelPrest.PerformLayout()
        Me.PanelCons.ResumeLayout(False)
        Me.PanelCons.PerformLayout()
        Me.PanelJour.ResumeLayout(False)
        Me.PanelJour.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMaxHeb As System.Windows.Forms.Label
    Friend WithEvents LblCptHebdo As System.Windows.Forms.Label
    Friend WithEvents LblTitrHebdo As System.Windows.Forms.Label
    Friend WithEvents LblDgt As System.Windows.Forms.Label
    Friend WithEvents LblChoix As System.Windows.Forms.Label
    Friend WithEvents CheckBloqued As System.Windows.Forms.CheckBox
    Friend WithEvents LblCptCons As System.Windows.Forms.Label
    Friend WithEvents LblTitrCons As System.Windows.Forms.Label
    Friend WithEvents LblMinHeb As System.Windows.Forms.Label
    Friend WithEvents PanelHebdo As System.Windows.Forms.Panel
    Friend WithEvents ContextMS_LLy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BttnVac As System.Windows.Forms.Button
    Friend WithEvents BttnAPourv As System.Windows.Forms.Button
    Friend WithEvents PanelPrest As System.Windows.Forms.Panel
    Friend WithEvents ComboGnt As System.Windows.Forms.ComboBox
    Friend WithEvents LblPrest As System.Windows.Forms.Label
    Friend WithEvents PanelCons As System.Windows.Forms.Panel
    Friend WithEvents PanelJour As System.Windows.Forms.Panel
    Friend WithEvents LblTitrDurée As System.Windows.Forms.Label
    Friend WithEvents LblCptDurée As System.Windows.Forms.Label
    Friend WithEvents Lblà As System.Windows.Forms.Label
    Friend WithEvents LblPlage As System.Windows.Forms.Label
    Friend WithEvents LblFinPla As System.Windows.Forms.Label
    Friend WithEvents LblDebPla As System.Windows.Forms.Label
    Friend WithEvents ValMinHeb As System.Windows.Forms.Label
    Friend WithEvents ValMaxHeb As System.Windows.Forms.Label
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents BttnExtensH As System.Windows.Forms.Button
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
End Class
