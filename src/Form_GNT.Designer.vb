<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GNT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_GNT))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.ComboGnt = New System.Windows.Forms.ComboBox()
        Me.BttnSupprGNT = New System.Windows.Forms.Button()
        Me.ContextMS_GNT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.BttnAjoutGNT = New System.Windows.Forms.Button()
        Me.Titr_VacReq = New System.Windows.Forms.Label()
        Me.PanelJour = New System.Windows.Forms.Panel()
        Me.BttnMissOk = New System.Windows.Forms.Button()
        Me.LstMiss = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnRedim = New System.Windows.Forms.Button()
        Me.LstRedim = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.BttnGNTSuiv = New System.Windows.Forms.Button()
        Me.BttnGNTPréc = New System.Windows.Forms.Button()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.CheckVoW = New System.Windows.Forms.CheckBox()
        Me.UpDoMinReq = New System.Windows.Forms.NumericUpDown()
        Me.LblDom = New System.Windows.Forms.Label()
        Me.UpDoMaxReq = New System.Windows.Forms.NumericUpDown()
        Me.LblVirg = New System.Windows.Forms.Label()
        Me.LblCroc = New System.Windows.Forms.Label()
        Me.BttnExtensBil1 = New System.Windows.Forms.Button()
        Me.BttnExtensBil2 = New System.Windows.Forms.Button()
        Me.ContextMS_GNT.SuspendLayout()
        Me.PanelJour.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMinReq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDoMaxReq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboGnt
        '
        Me.ComboGnt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboGnt.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboGnt.FormattingEnabled = True
        Me.ComboGnt.Location = New System.Drawing.Point(12, 8)
        Me.ComboGnt.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboGnt.Name = "ComboGnt"
        Me.ComboGnt.Size = New System.Drawing.Size(135, 30)
        Me.ComboGnt.TabIndex = 1
        '
        'BttnSupprGNT
        '
        Me.BttnSupprGNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSupprGNT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSupprGNT.Location = New System.Drawing.Point(44, 76)
        Me.BttnSupprGNT.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSupprGNT.Name = "BttnSupprGNT"
        Me.BttnSupprGNT.Size = New System.Drawing.Size(78, 28)
        Me.BttnSupprGNT.TabIndex = 7
        Me.BttnSupprGNT.Text = "Supprimer"
        Me.BttnSupprGNT.UseVisualStyleBackColor = True
        '
        'ContextMS_GNT
        '
        Me.ContextMS_GNT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_GNT.Name = "ContextMS_GNT"
        Me.ContextMS_GNT.Size = New System.Drawing.Size(187, 48)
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
        'BttnAjoutGNT
        '
        Me.BttnAjoutGNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnAjoutGNT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnAjoutGNT.Location = New System.Drawing.Point(44, 70)
        Me.BttnAjoutGNT.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAjoutGNT.Name = "BttnAjoutGNT"
        Me.BttnAjoutGNT.Size = New System.Drawing.Size(71, 28)
        Me.BttnAjoutGNT.TabIndex = 6
        Me.BttnAjoutGNT.Text = "Ajouter"
        Me.BttnAjoutGNT.UseVisualStyleBackColor = True
        '
        'Titr_VacReq
        '
        Me.Titr_VacReq.AutoSize = True
        Me.Titr_VacReq.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titr_VacReq.ForeColor = System.Drawing.Color.Black
        Me.Titr_VacReq.Location = New System.Drawing.Point(20, 172)
        Me.Titr_VacReq.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Titr_VacReq.Name = "Titr_VacReq"
        Me.Titr_VacReq.Size = New System.Drawing.Size(114, 22)
        Me.Titr_VacReq.TabIndex = 128
        Me.Titr_VacReq.Text = "Tâches requises"
        '
        'PanelJour
        '
        Me.PanelJour.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PanelJour.ContextMenuStrip = Me.ContextMS_GNT
        Me.PanelJour.Controls.Add(Me.BttnMissOk)
        Me.PanelJour.Controls.Add(Me.BttnRedim)
        Me.PanelJour.Controls.Add(Me.BttnExtensV)
        Me.PanelJour.Controls.Add(Me.BttnExtensH)
        Me.PanelJour.Controls.Add(Me.BttnSupprGNT)
        Me.PanelJour.Controls.Add(Me.BttnGNTSuiv)
        Me.PanelJour.Controls.Add(Me.BttnAjoutGNT)
        Me.PanelJour.Controls.Add(Me.BttnGNTPréc)
        Me.PanelJour.Controls.Add(Me.ComboGnt)
        Me.PanelJour.Location = New System.Drawing.Point(14, 10)
        Me.PanelJour.Name = "PanelJour"
        Me.PanelJour.Size = New System.Drawing.Size(160, 104)
        Me.PanelJour.TabIndex = 129
        '
        'BttnMissOk
        '
        Me.BttnMissOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnMissOk.BackColor = System.Drawing.Color.Gray
        Me.BttnMissOk.FlatAppearance.BorderSize = 0
        Me.BttnMissOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMissOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnMissOk.ImageIndex = 7
        Me.BttnMissOk.ImageList = Me.LstMiss
        Me.BttnMissOk.Location = New System.Drawing.Point(6, 72)
        Me.BttnMissOk.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnMissOk.Name = "BttnMissOk"
        Me.BttnMissOk.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnMissOk.Size = New System.Drawing.Size(32, 26)
        Me.BttnMissOk.TabIndex = 183
        Me.BttnMissOk.UseVisualStyleBackColor = False
        '
        'LstMiss
        '
        Me.LstMiss.ImageStream = CType(resources.GetObject("LstMiss.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstMiss.TransparentColor = System.Drawing.Color.Transparent
        Me.LstMiss.Images.SetKeyName(0, "Miss_NOk_22.jpg")
        Me.LstMiss.Images.SetKeyName(1, "Miss_Ok_22.jpg")
        Me.LstMiss.Images.SetKeyName(2, "Miss_Ko1_22.jpg")
        Me.LstMiss.Images.SetKeyName(3, "Miss_NOk_28.jpg")
        Me.LstMiss.Images.SetKeyName(4, "Miss_Ok_28.jpg")
        Me.LstMiss.Images.SetKeyName(5, "Miss_Ko1_28.jpg")
        Me.LstMiss.Images.SetKeyName(6, "Miss_NOk_32.jpg")
        Me.LstMiss.Images.SetKeyName(7, "Miss_Ok_32.jpg")
        Me.LstMiss.Images.SetKeyName(8, "Miss_Ko1_32.jpg")
        Me.LstMiss.Images.SetKeyName(9, "Miss_NOk_36.jpg")
        Me.LstMiss.Images.SetKeyName(10, "Miss_Ok_36.jpg")
        Me.LstMiss.Images.SetKeyName(11, "Miss_Ko1_36.jpg")
        '
        'BttnRedim
        '
        Me.BttnRedim.FlatAppearance.BorderSize = 0
        Me.BttnRedim.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRedim.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnRedim.ImageIndex = 0
        Me.BttnRedim.ImageList = Me.LstRedim
        Me.BttnRedim.Location = New System.Drawing.Point(119, 68)
        Me.BttnRedim.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRedim.Name = "BttnRedim"
        Me.BttnRedim.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnRedim.Size = New System.Drawing.Size(30, 26)
        Me.BttnRedim.TabIndex = 8
        Me.BttnRedim.UseVisualStyleBackColor = True
        '
        'LstRedim
        '
        Me.LstRedim.ImageStream = CType(resources.GetObject("LstRedim.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstRedim.TransparentColor = System.Drawing.Color.Transparent
        Me.LstRedim.Images.SetKeyName(0, "Flèche Redim - 10.png")
        Me.LstRedim.Images.SetKeyName(1, "Flèche Redim - 11.png")
        '
        'BttnExtensV
        '
        Me.BttnExtensV.BackColor = System.Drawing.Color.Transparent
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensV.ForeColor = System.Drawing.Color.Transparent
        Me.BttnExtensV.ImageIndex = 3
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(117, 42)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(30, 24)
        Me.BttnExtensV.TabIndex = 5
        Me.BttnExtensV.UseMnemonic = False
        Me.BttnExtensV.UseVisualStyleBackColor = False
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
        Me.LstFlèches.Images.SetKeyName(5, "Flèche - 05 - Haut.png")
        '
        'BttnExtensH
        '
        Me.BttnExtensH.FlatAppearance.BorderSize = 0
        Me.BttnExtensH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensH.ImageIndex = 4
        Me.BttnExtensH.ImageList = Me.LstFlèches
        Me.BttnExtensH.Location = New System.Drawing.Point(84, 42)
        Me.BttnExtensH.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensH.Size = New System.Drawing.Size(30, 24)
        Me.BttnExtensH.TabIndex = 4
        Me.BttnExtensH.UseVisualStyleBackColor = False
        '
        'BttnGNTSuiv
        '
        Me.BttnGNTSuiv.FlatAppearance.BorderSize = 0
        Me.BttnGNTSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnGNTSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnGNTSuiv.ImageIndex = 1
        Me.BttnGNTSuiv.ImageList = Me.LstFlèches
        Me.BttnGNTSuiv.Location = New System.Drawing.Point(50, 42)
        Me.BttnGNTSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnGNTSuiv.Name = "BttnGNTSuiv"
        Me.BttnGNTSuiv.Size = New System.Drawing.Size(30, 24)
        Me.BttnGNTSuiv.TabIndex = 3
        Me.BttnGNTSuiv.UseVisualStyleBackColor = True
        '
        'BttnGNTPréc
        '
        Me.BttnGNTPréc.FlatAppearance.BorderSize = 0
        Me.BttnGNTPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnGNTPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnGNTPréc.ImageIndex = 0
        Me.BttnGNTPréc.ImageList = Me.LstFlèches
        Me.BttnGNTPréc.Location = New System.Drawing.Point(12, 42)
        Me.BttnGNTPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnGNTPréc.Name = "BttnGNTPréc"
        Me.BttnGNTPréc.Size = New System.Drawing.Size(30, 24)
        Me.BttnGNTPréc.TabIndex = 2
        Me.BttnGNTPréc.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        ChartArea1.Area3DStyle.PointDepth = 50
        ChartArea1.Area3DStyle.PointGapDepth = 10
        ChartArea1.BackColor = System.Drawing.Color.Gainsboro
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(279, 97)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series1.CustomProperties = "StackedGroupName=Group1"
        Series1.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.MarkerStep = 2
        Series1.Name = "series1"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[String]
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series2.CustomProperties = "StackedGroupName=Group1, DrawingStyle=LightToDark"
        Series2.IsVisibleInLegend = False
        Series2.Legend = "Legend1"
        Series2.Name = "series2"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[String]
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series3.CustomProperties = "StackedGroupName=Group1"
        Series3.IsVisibleInLegend = False
        Series3.Legend = "Legend1"
        Series3.MarkerStep = 2
        Series3.Name = "series3"
        Series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[String]
        Series3.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series4.CustomProperties = "StackedGroupName=Group1, DrawingStyle=LightToDark"
        Series4.IsVisibleInLegend = False
        Series4.Legend = "Legend1"
        Series4.Name = "series4"
        Series4.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[String]
        Series4.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Size = New System.Drawing.Size(253, 166)
        Me.Chart1.TabIndex = 130
        Me.Chart1.Text = "Chart1"
        '
        'CheckVoW
        '
        Me.CheckVoW.AutoSize = True
        Me.CheckVoW.BackColor = System.Drawing.SystemColors.HighlightText
        Me.CheckVoW.ContextMenuStrip = Me.ContextMS_GNT
        Me.CheckVoW.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.CheckVoW.Location = New System.Drawing.Point(14, 134)
        Me.CheckVoW.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckVoW.Name = "CheckVoW"
        Me.CheckVoW.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.CheckVoW.Size = New System.Drawing.Size(98, 26)
        Me.CheckVoW.TabIndex = 177
        Me.CheckVoW.Text = "Flexibilité"
        Me.CheckVoW.UseVisualStyleBackColor = False
        '
        'UpDoMinReq
        '
        Me.UpDoMinReq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMinReq.Location = New System.Drawing.Point(424, 14)
        Me.UpDoMinReq.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.UpDoMinReq.Name = "UpDoMinReq"
        Me.UpDoMinReq.Size = New System.Drawing.Size(40, 20)
        Me.UpDoMinReq.TabIndex = 180
        Me.UpDoMinReq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMinReq.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblDom
        '
        Me.LblDom.AutoSize = True
        Me.LblDom.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDom.ForeColor = System.Drawing.Color.Black
        Me.LblDom.Location = New System.Drawing.Point(196, 10)
        Me.LblDom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblDom.Name = "LblDom"
        Me.LblDom.Size = New System.Drawing.Size(223, 22)
        Me.LblDom.TabIndex = 181
        Me.LblDom.Text = "Nombre de tâches effectives  :  ["
        '
        'UpDoMaxReq
        '
        Me.UpDoMaxReq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDoMaxReq.Location = New System.Drawing.Point(492, 14)
        Me.UpDoMaxReq.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.UpDoMaxReq.Name = "UpDoMaxReq"
        Me.UpDoMaxReq.Size = New System.Drawing.Size(40, 20)
        Me.UpDoMaxReq.TabIndex = 182
        Me.UpDoMaxReq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UpDoMaxReq.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblVirg
        '
        Me.LblVirg.AutoSize = True
        Me.LblVirg.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVirg.ForeColor = System.Drawing.Color.Black
        Me.LblVirg.Location = New System.Drawing.Point(472, 14)
        Me.LblVirg.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblVirg.Name = "LblVirg"
        Me.LblVirg.Size = New System.Drawing.Size(14, 22)
        Me.LblVirg.TabIndex = 183
        Me.LblVirg.Text = ","
        '
        'LblCroc
        '
        Me.LblCroc.AutoSize = True
        Me.LblCroc.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCroc.ForeColor = System.Drawing.Color.Black
        Me.LblCroc.Location = New System.Drawing.Point(537, 10)
        Me.LblCroc.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCroc.Name = "LblCroc"
        Me.LblCroc.Size = New System.Drawing.Size(19, 22)
        Me.LblCroc.TabIndex = 184
        Me.LblCroc.Text = "]."
        '
        'BttnExtensBil1
        '
        Me.BttnExtensBil1.BackColor = System.Drawing.Color.Transparent
        Me.BttnExtensBil1.FlatAppearance.BorderSize = 0
        Me.BttnExtensBil1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensBil1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensBil1.ForeColor = System.Drawing.Color.Transparent
        Me.BttnExtensBil1.ImageIndex = 3
        Me.BttnExtensBil1.ImageList = Me.LstFlèches
        Me.BttnExtensBil1.Location = New System.Drawing.Point(551, 54)
        Me.BttnExtensBil1.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensBil1.Name = "BttnExtensBil1"
        Me.BttnExtensBil1.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensBil1.Size = New System.Drawing.Size(30, 24)
        Me.BttnExtensBil1.TabIndex = 185
        Me.BttnExtensBil1.UseMnemonic = False
        Me.BttnExtensBil1.UseVisualStyleBackColor = False
        '
        'BttnExtensBil2
        '
        Me.BttnExtensBil2.BackColor = System.Drawing.Color.Transparent
        Me.BttnExtensBil2.FlatAppearance.BorderSize = 0
        Me.BttnExtensBil2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensBil2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensBil2.ForeColor = System.Drawing.Color.Transparent
        Me.BttnExtensBil2.ImageIndex = 3
        Me.BttnExtensBil2.ImageList = Me.LstFlèches
        Me.BttnExtensBil2.Location = New System.Drawing.Point(551, 85)
        Me.BttnExtensBil2.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensBil2.Name = "BttnExtensBil2"
        Me.BttnExtensBil2.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensBil2.Size = New System.Drawing.Size(30, 24)
        Me.BttnExtensBil2.TabIndex = 186
        Me.BttnExtensBil2.UseMnemonic = False
        Me.BttnExtensBil2.UseVisualStyleBackColor = False
        '
        'Form_GNT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 342)
        Me.ContextMenuStrip = Me.ContextMS_GNT
        Me.Controls.Add(Me.BttnExtensBil2)
        Me.Controls.Add(Me.BttnExtensBil1)
        Me.Controls.Add(Me.LblCroc)
        Me.Controls.Add(Me.LblVirg)
        Me.Controls.Add(Me.UpDoMaxReq)
        Me.Controls.Add(Me.LblDom)
        Me.Controls.Add(Me.UpDoMinReq)
        Me.Controls.Add(Me.CheckVoW)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.PanelJour)
        Me.Controls.Add(Me.Titr_VacReq)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_GNT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PRESTATIONS"
        Me.ContextMS_GNT.ResumeLayout(False)
        Me.PanelJour.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMinReq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDoMaxReq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BttnSupprGNT As System.Windows.Forms.Button
    Friend WithEvents BttnAjoutGNT As System.Windows.Forms.Button
    Friend WithEvents Titr_VacReq As System.Windows.Forms.Label
    Friend WithEvents PanelJour As System.Windows.Forms.Panel
    Friend WithEvents BttnGNTPréc As System.Windows.Forms.Button
    Friend WithEvents BttnGNTSuiv As System.Windows.Forms.Button
    Friend WithEvents ContextMS_GNT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboGnt As System.Windows.Forms.ComboBox
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents BttnExtensH As System.Windows.Forms.Button
    Friend WithEvents BttnRedim As System.Windows.Forms.Button
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents LstRedim As System.Windows.Forms.ImageList
    Friend WithEvents CheckVoW As System.Windows.Forms.CheckBox
    Friend WithEvents UpDoMinReq As System.Windows.Forms.NumericUpDown
    Friend WithEvents LstMiss As System.Windows.Forms.ImageList
    Friend WithEvents BttnMissOk As System.Windows.Forms.Button
    Friend WithEvents LblDom As System.Windows.Forms.Label
    Friend WithEvents UpDoMaxReq As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblVirg As System.Windows.Forms.Label
    Friend WithEvents LblCroc As System.Windows.Forms.Label
    Friend WithEvents BttnExtensBil1 As System.Windows.Forms.Button
    Friend WithEvents BttnExtensBil2 As System.Windows.Forms.Button
End Class
