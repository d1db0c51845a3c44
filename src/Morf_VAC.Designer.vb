<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_VAC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_VAC))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.ContextMS_VAC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblDuree = New System.Windows.Forms.Label()
        Me.BttnAjoutVac = New System.Windows.Forms.Button()
        Me.BttnSupprVac = New System.Windows.Forms.Button()
        Me.BttnVacSuiv = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnVacPréc = New System.Windows.Forms.Button()
        Me.CombDureeHr = New System.Windows.Forms.ComboBox()
        Me.CombDureeMn = New System.Windows.Forms.ComboBox()
        Me.LblDureeHr = New System.Windows.Forms.Label()
        Me.ComboVac = New System.Windows.Forms.ComboBox()
        Me.LblExclus = New System.Windows.Forms.Label()
        Me.PanelDepend = New System.Windows.Forms.Panel()
        Me.BttnActiver = New System.Windows.Forms.Button()
        Me.BttnRenomVac = New System.Windows.Forms.Button()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.LblCren = New System.Windows.Forms.Label()
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.PanelCrenDur = New System.Windows.Forms.Panel()
        Me.ComboCren = New System.Windows.Forms.ComboBox()
        Me.BttnMaVac = New System.Windows.Forms.Button()
        Me.ContextMS_VAC.SuspendLayout()
        Me.PanelDepend.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelCrenDur.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMS_VAC
        '
        Me.ContextMS_VAC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_VAC.Name = "ContextMStrip"
        Me.ContextMS_VAC.Size = New System.Drawing.Size(187, 48)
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
        'LblDuree
        '
        Me.LblDuree.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblDuree.AutoSize = True
        Me.LblDuree.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblDuree.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDuree.ForeColor = System.Drawing.Color.Black
        Me.LblDuree.Location = New System.Drawing.Point(206, 10)
        Me.LblDuree.Name = "LblDuree"
        Me.LblDuree.Size = New System.Drawing.Size(112, 17)
        Me.LblDuree.TabIndex = 7
        Me.LblDuree.Text = "Durée effective : "
        '
        'BttnAjoutVac
        '
        Me.BttnAjoutVac.BackColor = System.Drawing.Color.White
        Me.BttnAjoutVac.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnAjoutVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnAjoutVac.ForeColor = System.Drawing.Color.Black
        Me.BttnAjoutVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnAjoutVac.Location = New System.Drawing.Point(282, 15)
        Me.BttnAjoutVac.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAjoutVac.Name = "BttnAjoutVac"
        Me.BttnAjoutVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnAjoutVac.TabIndex = 5
        Me.BttnAjoutVac.Text = "Ajouter"
        Me.BttnAjoutVac.UseVisualStyleBackColor = False
        '
        'BttnSupprVac
        '
        Me.BttnSupprVac.BackColor = System.Drawing.Color.White
        Me.BttnSupprVac.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnSupprVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSupprVac.ForeColor = System.Drawing.Color.Black
        Me.BttnSupprVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSupprVac.Location = New System.Drawing.Point(271, 8)
        Me.BttnSupprVac.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSupprVac.Name = "BttnSupprVac"
        Me.BttnSupprVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnSupprVac.TabIndex = 6
        Me.BttnSupprVac.Text = " Supprimer"
        Me.BttnSupprVac.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.BttnSupprVac.UseVisualStyleBackColor = False
        '
        'BttnVacSuiv
        '
        Me.BttnVacSuiv.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnVacSuiv.FlatAppearance.BorderSize = 0
        Me.BttnVacSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVacSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnVacSuiv.ImageIndex = 1
        Me.BttnVacSuiv.ImageList = Me.LstFlèches
        Me.BttnVacSuiv.Location = New System.Drawing.Point(244, 15)
        Me.BttnVacSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnVacSuiv.Name = "BttnVacSuiv"
        Me.BttnVacSuiv.Size = New System.Drawing.Size(30, 26)
        Me.BttnVacSuiv.TabIndex = 4
        Me.BttnVacSuiv.UseVisualStyleBackColor = True
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "précédent - 02.png")
        Me.LstFlèches.Images.SetKeyName(1, "suivant - 02.png")
        Me.LstFlèches.Images.SetKeyName(2, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(3, "Flèche - 05 - Haut.png")
        Me.LstFlèches.Images.SetKeyName(4, "Flèche - 04 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(5, "Flèche - 04 - Droite.png")
        '
        'BttnVacPréc
        '
        Me.BttnVacPréc.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnVacPréc.FlatAppearance.BorderSize = 0
        Me.BttnVacPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVacPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnVacPréc.ImageIndex = 0
        Me.BttnVacPréc.ImageList = Me.LstFlèches
        Me.BttnVacPréc.Location = New System.Drawing.Point(211, 15)
        Me.BttnVacPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnVacPréc.Name = "BttnVacPréc"
        Me.BttnVacPréc.Size = New System.Drawing.Size(30, 26)
        Me.BttnVacPréc.TabIndex = 3
        Me.BttnVacPréc.UseVisualStyleBackColor = True
        '
        'CombDureeHr
        '
        Me.CombDureeHr.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CombDureeHr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeHr.FormattingEnabled = True
        Me.CombDureeHr.ItemHeight = 13
        Me.CombDureeHr.Location = New System.Drawing.Point(331, 10)
        Me.CombDureeHr.Name = "CombDureeHr"
        Me.CombDureeHr.Size = New System.Drawing.Size(41, 21)
        Me.CombDureeHr.TabIndex = 9
        '
        'CombDureeMn
        '
        Me.CombDureeMn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CombDureeMn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeMn.FormattingEnabled = True
        Me.CombDureeMn.ItemHeight = 13
        Me.CombDureeMn.Location = New System.Drawing.Point(395, 10)
        Me.CombDureeMn.Name = "CombDureeMn"
        Me.CombDureeMn.Size = New System.Drawing.Size(41, 21)
        Me.CombDureeMn.TabIndex = 10
        '
        'LblDureeHr
        '
        Me.LblDureeHr.AutoSize = True
        Me.LblDureeHr.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDureeHr.Location = New System.Drawing.Point(378, 7)
        Me.LblDureeHr.Name = "LblDureeHr"
        Me.LblDureeHr.Size = New System.Drawing.Size(11, 15)
        Me.LblDureeHr.TabIndex = 21
        Me.LblDureeHr.Text = ":"
        '
        'ComboVac
        '
        Me.ComboVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboVac.FormattingEnabled = True
        Me.ComboVac.Location = New System.Drawing.Point(5, 8)
        Me.ComboVac.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboVac.Name = "ComboVac"
        Me.ComboVac.Size = New System.Drawing.Size(70, 23)
        Me.ComboVac.Sorted = True
        Me.ComboVac.TabIndex = 1
        '
        'LblExclus
        '
        Me.LblExclus.AutoSize = True
        Me.LblExclus.BackColor = System.Drawing.Color.Gainsboro
        Me.LblExclus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExclus.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblExclus.Location = New System.Drawing.Point(8, 114)
        Me.LblExclus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblExclus.Name = "LblExclus"
        Me.LblExclus.Size = New System.Drawing.Size(102, 17)
        Me.LblExclus.TabIndex = 29
        Me.LblExclus.Text = "Exclusions  à  :"
        '
        'PanelDepend
        '
        Me.PanelDepend.BackColor = System.Drawing.Color.Plum
        Me.PanelDepend.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelDepend.Controls.Add(Me.ComboVac)
        Me.PanelDepend.Controls.Add(Me.BttnActiver)
        Me.PanelDepend.Location = New System.Drawing.Point(6, 7)
        Me.PanelDepend.Name = "PanelDepend"
        Me.PanelDepend.Size = New System.Drawing.Size(197, 40)
        Me.PanelDepend.TabIndex = 174
        '
        'BttnActiver
        '
        Me.BttnActiver.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnActiver.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnActiver.ForeColor = System.Drawing.Color.Black
        Me.BttnActiver.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnActiver.Location = New System.Drawing.Point(79, 7)
        Me.BttnActiver.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnActiver.Name = "BttnActiver"
        Me.BttnActiver.Size = New System.Drawing.Size(113, 26)
        Me.BttnActiver.TabIndex = 2
        Me.BttnActiver.Text = "Désactiver"
        Me.BttnActiver.UseVisualStyleBackColor = True
        '
        'BttnRenomVac
        '
        Me.BttnRenomVac.BackColor = System.Drawing.Color.White
        Me.BttnRenomVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRenomVac.ForeColor = System.Drawing.Color.Black
        Me.BttnRenomVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnRenomVac.Location = New System.Drawing.Point(363, 15)
        Me.BttnRenomVac.Name = "BttnRenomVac"
        Me.BttnRenomVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnRenomVac.TabIndex = 7
        Me.BttnRenomVac.Text = "Renommer"
        Me.BttnRenomVac.UseVisualStyleBackColor = False
        '
        'Chart1
        '
        ChartArea1.Area3DStyle.Enable3D = True
        ChartArea1.Area3DStyle.PointDepth = 20
        ChartArea1.Area3DStyle.PointGapDepth = 5
        ChartArea1.AxisY.MajorGrid.Interval = 0.0R
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(576, 7)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series1.CustomProperties = "StackedGroupName=Group1"
        Series1.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.MarkerStep = 2
        Series1.Name = "series1"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series2.CustomProperties = "StackedGroupName=Group1, DrawingStyle=Wedge"
        Series2.IsVisibleInLegend = False
        Series2.Legend = "Legend1"
        Series2.Name = "series2"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series3.CustomProperties = "StackedGroupName=Group1, LabelStyle=Center, DrawingStyle=Wedge"
        Series3.IsVisibleInLegend = False
        Series3.Legend = "Legend1"
        Series3.Name = "Series3"
        Series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series3.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Size = New System.Drawing.Size(368, 283)
        Me.Chart1.TabIndex = 178
        Me.Chart1.Text = "Chart1"
        '
        'BttnExtensV
        '
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensV.ImageIndex = 2
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(448, 15)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(28, 26)
        Me.BttnExtensV.TabIndex = 8
        Me.BttnExtensV.UseVisualStyleBackColor = True
        '
        'LblCren
        '
        Me.LblCren.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblCren.AutoSize = True
        Me.LblCren.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblCren.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCren.ForeColor = System.Drawing.Color.Black
        Me.LblCren.Location = New System.Drawing.Point(10, 10)
        Me.LblCren.Name = "LblCren"
        Me.LblCren.Size = New System.Drawing.Size(97, 17)
        Me.LblCren.TabIndex = 184
        Me.LblCren.Text = "Plage horaire : "
        '
        'BttnExtensH
        '
        Me.BttnExtensH.FlatAppearance.BorderSize = 0
        Me.BttnExtensH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensH.ImageIndex = 5
        Me.BttnExtensH.ImageList = Me.LstFlèches
        Me.BttnExtensH.Location = New System.Drawing.Point(480, 15)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(28, 26)
        Me.BttnExtensH.TabIndex = 9
        Me.BttnExtensH.UseVisualStyleBackColor = True
        '
        'PanelCrenDur
        '
        Me.PanelCrenDur.BackColor = System.Drawing.Color.MistyRose
        Me.PanelCrenDur.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelCrenDur.Controls.Add(Me.ComboCren)
        Me.PanelCrenDur.Controls.Add(Me.LblCren)
        Me.PanelCrenDur.Controls.Add(Me.CombDureeMn)
        Me.PanelCrenDur.Controls.Add(Me.LblDureeHr)
        Me.PanelCrenDur.Controls.Add(Me.CombDureeHr)
        Me.PanelCrenDur.Controls.Add(Me.LblDuree)
        Me.PanelCrenDur.Location = New System.Drawing.Point(6, 56)
        Me.PanelCrenDur.Name = "PanelCrenDur"
        Me.PanelCrenDur.Size = New System.Drawing.Size(502, 40)
        Me.PanelCrenDur.TabIndex = 186
        '
        'ComboCren
        '
        Me.ComboCren.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ComboCren.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCren.FormattingEnabled = True
        Me.ComboCren.ItemHeight = 13
        Me.ComboCren.Location = New System.Drawing.Point(125, 9)
        Me.ComboCren.Name = "ComboCren"
        Me.ComboCren.Size = New System.Drawing.Size(41, 21)
        Me.ComboCren.TabIndex = 187
        '
        'BttnMaVac
        '
        Me.BttnMaVac.AutoSize = True
        Me.BttnMaVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMaVac.Location = New System.Drawing.Point(244, 123)
        Me.BttnMaVac.Name = "BttnMaVac"
        Me.BttnMaVac.Size = New System.Drawing.Size(18, 34)
        Me.BttnMaVac.TabIndex = 187
        Me.BttnMaVac.UseVisualStyleBackColor = True
        '
        'Morf_VAC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(956, 348)
        Me.ContextMenuStrip = Me.ContextMS_VAC
        Me.Controls.Add(Me.BttnMaVac)
        Me.Controls.Add(Me.PanelCrenDur)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.BttnRenomVac)
        Me.Controls.Add(Me.BttnSupprVac)
        Me.Controls.Add(Me.BttnAjoutVac)
        Me.Controls.Add(Me.BttnVacSuiv)
        Me.Controls.Add(Me.BttnVacPréc)
        Me.Controls.Add(Me.PanelDepend)
        Me.Controls.Add(Me.LblExclus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_VAC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TÂCHES"
        Me.ContextMS_VAC.ResumeLayout(False)
        Me.PanelDepend.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelCrenDur.ResumeLayout(False)
        Me.PanelCrenDur.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMS_VAC As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblDuree As System.Windows.Forms.Label
    Friend WithEvents BttnAjoutVac As System.Windows.Forms.Button
    Friend WithEvents BttnSupprVac As System.Windows.Forms.Button
    Friend WithEvents BttnVacSuiv As System.Windows.Forms.Button
    Friend WithEvents BttnVacPréc As System.Windows.Forms.Button
    Friend WithEvents CombDureeHr As System.Windows.Forms.ComboBox
    Friend WithEvents CombDureeMn As System.Windows.Forms.ComboBox
    Friend WithEvents LblDureeHr As System.Windows.Forms.Label
    Friend WithEvents ComboVac As System.Windows.Forms.ComboBox
    Friend WithEvents LblExclus As System.Windows.Forms.Label
    Friend WithEvents PanelDepend As System.Windows.Forms.Panel
    Friend WithEvents BttnActiver As System.Windows.Forms.Button
    Friend WithEvents BttnRenomVac As System.Windows.Forms.Button
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
    Friend WithEvents LblCren As System.Windows.Forms.Label
    Friend WithEvents BttnExtensH As System.Windows.Forms.Button
    Friend WithEvents PanelCrenDur As System.Windows.Forms.Panel
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents ComboCren As System.Windows.Forms.ComboBox
    Friend WithEvents BttnMaVac As System.Windows.Forms.Button
End Class
