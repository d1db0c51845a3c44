<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_LLy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_LLy))
        Me.LblMaxJour = New System.Windows.Forms.Label()
        Me.LblCptJournalier = New System.Windows.Forms.Label()
        Me.LblTitrJournalier = New System.Windows.Forms.Label()
        Me.LblDgt = New System.Windows.Forms.Label()
        Me.ContextMS_LLy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblChoix = New System.Windows.Forms.Label()
        Me.CheckBloqued = New System.Windows.Forms.CheckBox()
        Me.LblMinJour = New System.Windows.Forms.Label()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.ValMinJour = New System.Windows.Forms.Label()
        Me.ValMaxJour = New System.Windows.Forms.Label()
        Me.BttnVac = New System.Windows.Forms.Button()
        Me.BttnAPourv = New System.Windows.Forms.Button()
        Me.PanelPrest = New System.Windows.Forms.Panel()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.LblPrest = New System.Windows.Forms.Label()
        Me.PanelCren = New System.Windows.Forms.Panel()
        Me.LblTitrDurée = New System.Windows.Forms.Label()
        Me.LblCptDurée = New System.Windows.Forms.Label()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.ContextMS_LLy.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        Me.PanelPrest.SuspendLayout()
        Me.PanelCren.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMaxJour
        '
        Me.LblMaxJour.AutoSize = True
        Me.LblMaxJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMaxJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMaxJour.Location = New System.Drawing.Point(8, 36)
        Me.LblMaxJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMaxJour.Name = "LblMaxJour"
        Me.LblMaxJour.Size = New System.Drawing.Size(81, 16)
        Me.LblMaxJour.TabIndex = 161
        Me.LblMaxJour.Text = "Max. toléré : "
        '
        'LblCptJournalier
        '
        Me.LblCptJournalier.AutoSize = True
        Me.LblCptJournalier.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblCptJournalier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCptJournalier.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblCptJournalier.Location = New System.Drawing.Point(141, 11)
        Me.LblCptJournalier.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCptJournalier.Name = "LblCptJournalier"
        Me.LblCptJournalier.Size = New System.Drawing.Size(48, 16)
        Me.LblCptJournalier.TabIndex = 160
        Me.LblCptJournalier.Text = "00 h 00"
        '
        'LblTitrJournalier
        '
        Me.LblTitrJournalier.AutoSize = True
        Me.LblTitrJournalier.BackColor = System.Drawing.SystemColors.GrayText
        Me.LblTitrJournalier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitrJournalier.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblTitrJournalier.Location = New System.Drawing.Point(8, 11)
        Me.LblTitrJournalier.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTitrJournalier.Name = "LblTitrJournalier"
        Me.LblTitrJournalier.Size = New System.Drawing.Size(129, 16)
        Me.LblTitrJournalier.TabIndex = 159
        Me.LblTitrJournalier.Text = "Compteur Jour :"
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
        'LblMinJour
        '
        Me.LblMinJour.AutoSize = True
        Me.LblMinJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.LblMinJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblMinJour.Location = New System.Drawing.Point(11, 60)
        Me.LblMinJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblMinJour.Name = "LblMinJour"
        Me.LblMinJour.Size = New System.Drawing.Size(80, 16)
        Me.LblMinJour.TabIndex = 176
        Me.LblMinJour.Text = "Min. requis : "
        '
        'PanelJour
        '
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_LLy
        Me.PanelJour.Controls.Add(Me.ValMinJour)
        Me.PanelJour.Controls.Add(Me.ValMaxJour)
        Me.PanelJour.Controls.Add(Me.LblTitrJournalier)
        Me.PanelJour.Controls.Add(Me.LblCptJournalier)
        Me.PanelJour.Controls.Add(Me.LblMinJour)
        Me.PanelJour.Controls.Add(Me.LblMaxJour)
        Me.PanelJour.Location = New System.Drawing.Point(5, 119)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(217, 84)
        Me.PanelJour.TabIndex = 178
        '
        'ValMinJour
        '
        Me.ValMinJour.AutoSize = True
        Me.ValMinJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMinJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMinJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMinJour.Location = New System.Drawing.Point(117, 60)
        Me.ValMinJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMinJour.Name = "ValMinJour"
        Me.ValMinJour.Size = New System.Drawing.Size(43, 16)
        Me.ValMinJour.TabIndex = 178
        Me.ValMinJour.Text = "0 : 00  "
        '
        'ValMaxJour
        '
        Me.ValMaxJour.AutoSize = True
        Me.ValMaxJour.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.ValMaxJour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ValMaxJour.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ValMaxJour.Location = New System.Drawing.Point(117, 36)
        Me.ValMaxJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.ValMaxJour.Name = "ValMaxJour"
        Me.ValMaxJour.Size = New System.Drawing.Size(43, 16)
        Me.ValMaxJour.TabIndex = 177
        Me.ValMaxJour.Text = "0 : 00  "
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
        'PanelCren
        '
        Me.PanelCren.ContextMenuStrip = Me.ContextMS_LLy
        Me.PanelCren.Controls.Add(Me.LblTitrDurée)
        Me.PanelCren.Controls.Add(Me.LblCptDurée)
        Me.PanelCren.Location = New System.Drawing.Point(5, 37)
        Me.PanelCren.Name = "PanelCren"
        Me.PanelCren.Size = New System.Drawing.Size(217, 72)
        Me.PanelCren.TabIndex = 183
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
        'Morf_LLy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 322)
        Me.ContextMenuStrip = Me.ContextMS_LLy
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.PanelCren)
        Me.Controls.Add(Me.PanelPrest)
        Me.Controls.Add(Me.BttnAPourv)
        Me.Controls.Add(Me.BttnVac)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.LblDgt)
        Me.Controls.Add(Me.LblChoix)
        Me.Controls.Add(Me.CheckBloqued)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_LLy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cellule N° "
        Me.TopMost = True
        Me.ContextMS_LLy.ResumeLayout(False)
        Me.PanelJour.ResumeLayout(False)
        Me.PanelJour.PerformLayout()
        Me.PanelPrest.ResumeLayout(False)
        Me.PanelPrest.PerformLayout()
        Me.PanelCren.ResumeLayout(False)
        Me.PanelCren.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblMaxJour As System.Windows.Forms.Label
    Friend WithEvents LblCptJournalier As System.Windows.Forms.Label
    Friend WithEvents LblTitrJournalier As System.Windows.Forms.Label
    Friend WithEvents LblDgt As System.Windows.Forms.Label
    Friend WithEvents LblChoix As System.Windows.Forms.Label
    Friend WithEvents CheckBloqued As System.Windows.Forms.CheckBox
    Friend WithEvents LblMinJour As System.Windows.Forms.Label
    Friend WithEvents PanelJour As System.Windows.Forms.Panel
    Friend WithEvents ContextMS_LLy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BttnVac As System.Windows.Forms.Button
    Friend WithEvents BttnAPourv As System.Windows.Forms.Button
    Friend WithEvents PanelPrest As System.Windows.Forms.Panel
    Friend WithEvents ComboGnt As System.Windows.Forms.ComboBox
    Friend WithEvents LblPrest As System.Windows.Forms.Label
    Friend WithEvents PanelCren As System.Windows.Forms.Panel
    Friend WithEvents LblTitrDurée As System.Windows.Forms.Label
    Friend WithEvents LblCptDurée As System.Windows.Forms.Label
    Friend WithEvents ValMinJour As System.Windows.Forms.Label
    Friend WithEvents ValMaxJour As System.Windows.Forms.Label
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents BttnExtensH As System.Windows.Forms.Button
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
End Class
