Partial Class Form_VAC
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_VAC))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.LblDebutVac1 = New System.Windows.Forms.Label()
        Me.ContextMS_VAC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblDureeVac1 = New System.Windows.Forms.Label()
        Me.BttnAjoutVac = New System.Windows.Forms.Button()
        Me.BttnSupprVac = New System.Windows.Forms.Button()
        Me.BttnVacSuiv = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnVacPréc = New System.Windows.Forms.Button()
        Me.CombDebutHr1 = New System.Windows.Forms.ComboBox()
        Me.LblDebutHr1 = New System.Windows.Forms.Label()
        Me.CombDebutMn1 = New System.Windows.Forms.ComboBox()
        Me.CombDureeHr1 = New System.Windows.Forms.ComboBox()
        Me.CombDureeMn1 = New System.Windows.Forms.ComboBox()
        Me.LblDureeHr1 = New System.Windows.Forms.Label()
        Me.LblFinVac1 = New System.Windows.Forms.Label()
        Me.LblHrFin1 = New System.Windows.Forms.Label()
        Me.LblFinHr1 = New System.Windows.Forms.Label()
        Me.LblMnFin1 = New System.Windows.Forms.Label()
        Me.LblTC = New System.Windows.Forms.Label()
        Me.LblTR = New System.Windows.Forms.Label()
        Me.LblTotal = New System.Windows.Forms.Label()
        Me.LblNR = New System.Windows.Forms.Label()
        Me.LblNuit = New System.Windows.Forms.Label()
        Me.LblNC = New System.Windows.Forms.Label()
        Me.LblJour = New System.Windows.Forms.Label()
        Me.LblJR = New System.Windows.Forms.Label()
        Me.LblCompta = New System.Windows.Forms.Label()
        Me.LblReport = New System.Windows.Forms.Label()
        Me.LblJC = New System.Windows.Forms.Label()
        Me.ComboVac = New System.Windows.Forms.ComboBox()
        Me.LblFinHr2 = New System.Windows.Forms.Label()
        Me.CombDebutMn2 = New System.Windows.Forms.ComboBox()
        Me.LblHrFin2 = New System.Windows.Forms.Label()
        Me.LblMnFin2 = New System.Windows.Forms.Label()
        Me.CombDebutHr2 = New System.Windows.Forms.ComboBox()
        Me.LblDebutVac2 = New System.Windows.Forms.Label()
        Me.LblDebutHr2 = New System.Windows.Forms.Label()
        Me.LblFinVac2 = New System.Windows.Forms.Label()
        Me.LblDureeVac2 = New System.Windows.Forms.Label()
        Me.LblDureeHr2 = New System.Windows.Forms.Label()
        Me.BttnAjoutPlageH = New System.Windows.Forms.Button()
        Me.BttnSupprPlageH = New System.Windows.Forms.Button()
        Me.LblExclus = New System.Windows.Forms.Label()
        Me.PanelDebFin1 = New System.Windows.Forms.Panel()
        Me.PanelDebFin2 = New System.Windows.Forms.Panel()
        Me.PanelDetail = New System.Windows.Forms.Panel()
        Me.ComboHrRepoQuot = New System.Windows.Forms.ComboBox()
        Me.LblHrAv = New System.Windows.Forms.Label()
        Me.LblRepoQuot = New System.Windows.Forms.Label()
        Me.ComboMnRepoQuot = New System.Windows.Forms.ComboBox()
        Me.ComboHrInact = New System.Windows.Forms.ComboBox()
        Me.LblHrAp = New System.Windows.Forms.Label()
        Me.ComboMnInact = New System.Windows.Forms.ComboBox()
        Me.LblAlter1 = New System.Windows.Forms.Label()
        Me.LblType = New System.Windows.Forms.Label()
        Me.BttnVacDeNuit = New System.Windows.Forms.Button()
        Me.PanelDepend = New System.Windows.Forms.Panel()
        Me.BttnActiver = New System.Windows.Forms.Button()
        Me.PanelRepoQuot = New System.Windows.Forms.Panel()
        Me.PanelAlter = New System.Windows.Forms.Panel()
        Me.LblAlter2 = New System.Windows.Forms.Label()
        Me.BttnRenomVac = New System.Windows.Forms.Button()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BttnExtensH = New System.Windows.Forms.Button()
        Me.LstRedim = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.CombDureeHr2 = New System.Windows.Forms.ComboBox()
        Me.CombDureeMn2 = New System.Windows.Forms.ComboBox()
        Me.BttnMaVac = New System.Windows.Forms.Button()
        Me.ContextMS_VAC.SuspendLayout()
        Me.PanelDebFin1.SuspendLayout()
        Me.PanelDebFin2.SuspendLayout()
        Me.PanelDetail.SuspendLayout()
        Me.PanelDepend.SuspendLayout()
        Me.PanelRepoQuot.SuspendLayout()
        Me.PanelAlter.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblDebutVac1
        '
        Me.LblDebutVac1.AutoSize = True
        Me.LblDebutVac1.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDebutVac1.Location = New System.Drawing.Point(9, 13)
        Me.LblDebutVac1.Name = "LblDebutVac1"
        Me.LblDebutVac1.Size = New System.Drawing.Size(51, 17)
        Me.LblDebutVac1.TabIndex = 5
        Me.LblDebutVac1.Text = "Début :"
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
        'LblDureeVac1
        '
        Me.LblDureeVac1.AutoSize = True
        Me.LblDureeVac1.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDureeVac1.Location = New System.Drawing.Point(8, 128)
        Me.LblDureeVac1.Name = "LblDureeVac1"
        Me.LblDureeVac1.Size = New System.Drawing.Size(52, 17)
        Me.LblDureeVac1.TabIndex = 7
        Me.LblDureeVac1.Text = "Durée :"
        '
        'BttnAjoutVac
        '
        Me.BttnAjoutVac.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnAjoutVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnAjoutVac.ForeColor = System.Drawing.Color.Black
        Me.BttnAjoutVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnAjoutVac.Location = New System.Drawing.Point(274, 14)
        Me.BttnAjoutVac.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnAjoutVac.Name = "BttnAjoutVac"
        Me.BttnAjoutVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnAjoutVac.TabIndex = 6
        Me.BttnAjoutVac.Text = "Ajouter"
        Me.BttnAjoutVac.UseVisualStyleBackColor = True
        '
        'BttnSupprVac
        '
        Me.BttnSupprVac.BackColor = System.Drawing.Color.White
        Me.BttnSupprVac.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnSupprVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSupprVac.ForeColor = System.Drawing.Color.Black
        Me.BttnSupprVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSupprVac.Location = New System.Drawing.Point(263, 5)
        Me.BttnSupprVac.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSupprVac.Name = "BttnSupprVac"
        Me.BttnSupprVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnSupprVac.TabIndex = 5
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
        Me.BttnVacSuiv.Location = New System.Drawing.Point(240, 13)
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
        '
        'BttnVacPréc
        '
        Me.BttnVacPréc.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnVacPréc.FlatAppearance.BorderSize = 0
        Me.BttnVacPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVacPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnVacPréc.ImageIndex = 0
        Me.BttnVacPréc.ImageList = Me.LstFlèches
        Me.BttnVacPréc.Location = New System.Drawing.Point(207, 13)
        Me.BttnVacPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnVacPréc.Name = "BttnVacPréc"
        Me.BttnVacPréc.Size = New System.Drawing.Size(30, 26)
        Me.BttnVacPréc.TabIndex = 3
        Me.BttnVacPréc.UseVisualStyleBackColor = True
        '
        'CombDebutHr1
        '
        Me.CombDebutHr1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDebutHr1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDebutHr1.FormattingEnabled = True
        Me.CombDebutHr1.Location = New System.Drawing.Point(86, 10)
        Me.CombDebutHr1.Name = "CombDebutHr1"
        Me.CombDebutHr1.Size = New System.Drawing.Size(41, 23)
        Me.CombDebutHr1.TabIndex = 9
        '
        'LblDebutHr1
        '
        Me.LblDebutHr1.AutoSize = True
        Me.LblDebutHr1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblDebutHr1.Location = New System.Drawing.Point(132, 14)
        Me.LblDebutHr1.Name = "LblDebutHr1"
        Me.LblDebutHr1.Size = New System.Drawing.Size(11, 15)
        Me.LblDebutHr1.TabIndex = 16
        Me.LblDebutHr1.Text = ":"
        '
        'CombDebutMn1
        '
        Me.CombDebutMn1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDebutMn1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDebutMn1.FormattingEnabled = True
        Me.CombDebutMn1.Location = New System.Drawing.Point(149, 10)
        Me.CombDebutMn1.Name = "CombDebutMn1"
        Me.CombDebutMn1.Size = New System.Drawing.Size(41, 23)
        Me.CombDebutMn1.TabIndex = 10
        '
        'CombDureeHr1
        '
        Me.CombDureeHr1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeHr1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDureeHr1.FormattingEnabled = True
        Me.CombDureeHr1.Location = New System.Drawing.Point(92, 127)
        Me.CombDureeHr1.Name = "CombDureeHr1"
        Me.CombDureeHr1.Size = New System.Drawing.Size(41, 23)
        Me.CombDureeHr1.TabIndex = 11
        '
        'CombDureeMn1
        '
        Me.CombDureeMn1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeMn1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDureeMn1.FormattingEnabled = True
        Me.CombDureeMn1.Location = New System.Drawing.Point(155, 127)
        Me.CombDureeMn1.Name = "CombDureeMn1"
        Me.CombDureeMn1.Size = New System.Drawing.Size(41, 23)
        Me.CombDureeMn1.TabIndex = 12
        '
        'LblDureeHr1
        '
        Me.LblDureeHr1.AutoSize = True
        Me.LblDureeHr1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDureeHr1.Location = New System.Drawing.Point(138, 130)
        Me.LblDureeHr1.Name = "LblDureeHr1"
        Me.LblDureeHr1.Size = New System.Drawing.Size(11, 15)
        Me.LblDureeHr1.TabIndex = 21
        Me.LblDureeHr1.Text = ":"
        '
        'LblFinVac1
        '
        Me.LblFinVac1.AutoSize = True
        Me.LblFinVac1.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFinVac1.Location = New System.Drawing.Point(13, 40)
        Me.LblFinVac1.Name = "LblFinVac1"
        Me.LblFinVac1.Size = New System.Drawing.Size(37, 17)
        Me.LblFinVac1.TabIndex = 24
        Me.LblFinVac1.Text = "Fin : "
        '
        'LblHrFin1
        '
        Me.LblHrFin1.AutoSize = True
        Me.LblHrFin1.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHrFin1.Location = New System.Drawing.Point(89, 41)
        Me.LblHrFin1.Name = "LblHrFin1"
        Me.LblHrFin1.Size = New System.Drawing.Size(26, 17)
        Me.LblHrFin1.TabIndex = 25
        Me.LblHrFin1.Text = "00 "
        '
        'LblFinHr1
        '
        Me.LblFinHr1.AutoSize = True
        Me.LblFinHr1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblFinHr1.Location = New System.Drawing.Point(132, 41)
        Me.LblFinHr1.Name = "LblFinHr1"
        Me.LblFinHr1.Size = New System.Drawing.Size(11, 15)
        Me.LblFinHr1.TabIndex = 27
        Me.LblFinHr1.Text = ":"
        '
        'LblMnFin1
        '
        Me.LblMnFin1.AutoSize = True
        Me.LblMnFin1.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMnFin1.Location = New System.Drawing.Point(152, 41)
        Me.LblMnFin1.Name = "LblMnFin1"
        Me.LblMnFin1.Size = New System.Drawing.Size(26, 17)
        Me.LblMnFin1.TabIndex = 26
        Me.LblMnFin1.Text = "00 "
        '
        'LblTC
        '
        Me.LblTC.AutoSize = True
        Me.LblTC.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblTC.Location = New System.Drawing.Point(394, 26)
        Me.LblTC.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTC.Name = "LblTC"
        Me.LblTC.Size = New System.Drawing.Size(29, 13)
        Me.LblTC.TabIndex = 11
        Me.LblTC.Text = "HTC"
        '
        'LblTR
        '
        Me.LblTR.AutoSize = True
        Me.LblTR.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblTR.Location = New System.Drawing.Point(394, 45)
        Me.LblTR.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTR.Name = "LblTR"
        Me.LblTR.Size = New System.Drawing.Size(30, 13)
        Me.LblTR.TabIndex = 10
        Me.LblTR.Text = "HTR"
        '
        'LblTotal
        '
        Me.LblTotal.AutoSize = True
        Me.LblTotal.Location = New System.Drawing.Point(394, 8)
        Me.LblTotal.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Size = New System.Drawing.Size(31, 13)
        Me.LblTotal.TabIndex = 9
        Me.LblTotal.Text = "Total"
        '
        'LblNR
        '
        Me.LblNR.AutoSize = True
        Me.LblNR.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblNR.Location = New System.Drawing.Point(306, 45)
        Me.LblNR.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblNR.Name = "LblNR"
        Me.LblNR.Size = New System.Drawing.Size(31, 13)
        Me.LblNR.TabIndex = 8
        Me.LblNR.Text = "HNR"
        '
        'LblNuit
        '
        Me.LblNuit.AutoSize = True
        Me.LblNuit.Location = New System.Drawing.Point(306, 8)
        Me.LblNuit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblNuit.Name = "LblNuit"
        Me.LblNuit.Size = New System.Drawing.Size(26, 13)
        Me.LblNuit.TabIndex = 6
        Me.LblNuit.Text = "Nuit"
        '
        'LblNC
        '
        Me.LblNC.AutoSize = True
        Me.LblNC.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblNC.Location = New System.Drawing.Point(306, 26)
        Me.LblNC.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblNC.Name = "LblNC"
        Me.LblNC.Size = New System.Drawing.Size(30, 13)
        Me.LblNC.TabIndex = 7
        Me.LblNC.Text = "HNC"
        '
        'LblJour
        '
        Me.LblJour.AutoSize = True
        Me.LblJour.Location = New System.Drawing.Point(221, 8)
        Me.LblJour.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblJour.Name = "LblJour"
        Me.LblJour.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblJour.Size = New System.Drawing.Size(27, 13)
        Me.LblJour.TabIndex = 4
        Me.LblJour.Text = "Jour"
        '
        'LblJR
        '
        Me.LblJR.AutoSize = True
        Me.LblJR.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblJR.Location = New System.Drawing.Point(222, 45)
        Me.LblJR.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblJR.Name = "LblJR"
        Me.LblJR.Size = New System.Drawing.Size(28, 13)
        Me.LblJR.TabIndex = 3
        Me.LblJR.Text = "HJR"
        '
        'LblCompta
        '
        Me.LblCompta.AutoSize = True
        Me.LblCompta.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblCompta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCompta.Location = New System.Drawing.Point(5, 24)
        Me.LblCompta.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCompta.Name = "LblCompta"
        Me.LblCompta.Size = New System.Drawing.Size(139, 15)
        Me.LblCompta.TabIndex = 1
        Me.LblCompta.Text = "Heures comptabilisées :"
        '
        'LblReport
        '
        Me.LblReport.AutoSize = True
        Me.LblReport.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReport.Location = New System.Drawing.Point(5, 42)
        Me.LblReport.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblReport.Name = "LblReport"
        Me.LblReport.Size = New System.Drawing.Size(135, 15)
        Me.LblReport.TabIndex = 0
        Me.LblReport.Text = "Heures reportées          :"
        '
        'LblJC
        '
        Me.LblJC.AutoSize = True
        Me.LblJC.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblJC.ForeColor = System.Drawing.Color.Crimson
        Me.LblJC.Location = New System.Drawing.Point(222, 26)
        Me.LblJC.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblJC.Name = "LblJC"
        Me.LblJC.Size = New System.Drawing.Size(27, 13)
        Me.LblJC.TabIndex = 2
        Me.LblJC.Text = "HJC"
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
        'LblFinHr2
        '
        Me.LblFinHr2.AutoSize = True
        Me.LblFinHr2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblFinHr2.Location = New System.Drawing.Point(132, 41)
        Me.LblFinHr2.Name = "LblFinHr2"
        Me.LblFinHr2.Size = New System.Drawing.Size(11, 15)
        Me.LblFinHr2.TabIndex = 27
        Me.LblFinHr2.Text = ":"
        '
        'CombDebutMn2
        '
        Me.CombDebutMn2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDebutMn2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDebutMn2.FormattingEnabled = True
        Me.CombDebutMn2.ItemHeight = 15
        Me.CombDebutMn2.Location = New System.Drawing.Point(149, 10)
        Me.CombDebutMn2.Name = "CombDebutMn2"
        Me.CombDebutMn2.Size = New System.Drawing.Size(41, 23)
        Me.CombDebutMn2.TabIndex = 14
        '
        'LblHrFin2
        '
        Me.LblHrFin2.AutoSize = True
        Me.LblHrFin2.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHrFin2.Location = New System.Drawing.Point(89, 41)
        Me.LblHrFin2.Name = "LblHrFin2"
        Me.LblHrFin2.Size = New System.Drawing.Size(26, 17)
        Me.LblHrFin2.TabIndex = 25
        Me.LblHrFin2.Text = "00 "
        '
        'LblMnFin2
        '
        Me.LblMnFin2.AutoSize = True
        Me.LblMnFin2.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMnFin2.Location = New System.Drawing.Point(152, 41)
        Me.LblMnFin2.Name = "LblMnFin2"
        Me.LblMnFin2.Size = New System.Drawing.Size(26, 17)
        Me.LblMnFin2.TabIndex = 26
        Me.LblMnFin2.Text = "00 "
        '
        'CombDebutHr2
        '
        Me.CombDebutHr2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDebutHr2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDebutHr2.FormattingEnabled = True
        Me.CombDebutHr2.ItemHeight = 15
        Me.CombDebutHr2.Location = New System.Drawing.Point(86, 10)
        Me.CombDebutHr2.Name = "CombDebutHr2"
        Me.CombDebutHr2.Size = New System.Drawing.Size(41, 23)
        Me.CombDebutHr2.TabIndex = 13
        '
        'LblDebutVac2
        '
        Me.LblDebutVac2.AutoSize = True
        Me.LblDebutVac2.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDebutVac2.Location = New System.Drawing.Point(9, 13)
        Me.LblDebutVac2.Name = "LblDebutVac2"
        Me.LblDebutVac2.Size = New System.Drawing.Size(51, 17)
        Me.LblDebutVac2.TabIndex = 5
        Me.LblDebutVac2.Text = "Début :"
        '
        'LblDebutHr2
        '
        Me.LblDebutHr2.AutoSize = True
        Me.LblDebutHr2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblDebutHr2.Location = New System.Drawing.Point(132, 14)
        Me.LblDebutHr2.Name = "LblDebutHr2"
        Me.LblDebutHr2.Size = New System.Drawing.Size(11, 15)
        Me.LblDebutHr2.TabIndex = 16
        Me.LblDebutHr2.Text = ":"
        '
        'LblFinVac2
        '
        Me.LblFinVac2.AutoSize = True
        Me.LblFinVac2.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFinVac2.Location = New System.Drawing.Point(13, 40)
        Me.LblFinVac2.Name = "LblFinVac2"
        Me.LblFinVac2.Size = New System.Drawing.Size(37, 17)
        Me.LblFinVac2.TabIndex = 24
        Me.LblFinVac2.Text = "Fin : "
        '
        'LblDureeVac2
        '
        Me.LblDureeVac2.AutoSize = True
        Me.LblDureeVac2.Font = New System.Drawing.Font("Times New Roman", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDureeVac2.Location = New System.Drawing.Point(276, 128)
        Me.LblDureeVac2.Name = "LblDureeVac2"
        Me.LblDureeVac2.Size = New System.Drawing.Size(52, 17)
        Me.LblDureeVac2.TabIndex = 7
        Me.LblDureeVac2.Text = "Durée :"
        '
        'LblDureeHr2
        '
        Me.LblDureeHr2.AutoSize = True
        Me.LblDureeHr2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblDureeHr2.Location = New System.Drawing.Point(405, 130)
        Me.LblDureeHr2.Name = "LblDureeHr2"
        Me.LblDureeHr2.Size = New System.Drawing.Size(11, 15)
        Me.LblDureeHr2.TabIndex = 21
        Me.LblDureeHr2.Text = ":"
        '
        'BttnAjoutPlageH
        '
        Me.BttnAjoutPlageH.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnAjoutPlageH.ForeColor = System.Drawing.Color.Black
        Me.BttnAjoutPlageH.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnAjoutPlageH.Location = New System.Drawing.Point(5, 156)
        Me.BttnAjoutPlageH.Name = "BttnAjoutPlageH"
        Me.BttnAjoutPlageH.Size = New System.Drawing.Size(199, 23)
        Me.BttnAjoutPlageH.TabIndex = 13
        Me.BttnAjoutPlageH.Text = "Ajouter une plage horaire"
        Me.BttnAjoutPlageH.UseVisualStyleBackColor = True
        '
        'BttnSupprPlageH
        '
        Me.BttnSupprPlageH.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnSupprPlageH.ForeColor = System.Drawing.Color.Black
        Me.BttnSupprPlageH.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSupprPlageH.Location = New System.Drawing.Point(271, 156)
        Me.BttnSupprPlageH.Name = "BttnSupprPlageH"
        Me.BttnSupprPlageH.Size = New System.Drawing.Size(199, 23)
        Me.BttnSupprPlageH.TabIndex = 18
        Me.BttnSupprPlageH.Text = "Supprimer la plage horaire"
        Me.BttnSupprPlageH.UseVisualStyleBackColor = True
        '
        'LblExclus
        '
        Me.LblExclus.AutoSize = True
        Me.LblExclus.BackColor = System.Drawing.Color.Gainsboro
        Me.LblExclus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExclus.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblExclus.Location = New System.Drawing.Point(3, 341)
        Me.LblExclus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblExclus.Name = "LblExclus"
        Me.LblExclus.Size = New System.Drawing.Size(102, 17)
        Me.LblExclus.TabIndex = 29
        Me.LblExclus.Text = "Exclusions  à  :"
        '
        'PanelDebFin1
        '
        Me.PanelDebFin1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelDebFin1.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelDebFin1.Controls.Add(Me.LblDebutVac1)
        Me.PanelDebFin1.Controls.Add(Me.LblFinHr1)
        Me.PanelDebFin1.Controls.Add(Me.LblFinVac1)
        Me.PanelDebFin1.Controls.Add(Me.LblMnFin1)
        Me.PanelDebFin1.Controls.Add(Me.CombDebutHr1)
        Me.PanelDebFin1.Controls.Add(Me.LblHrFin1)
        Me.PanelDebFin1.Controls.Add(Me.CombDebutMn1)
        Me.PanelDebFin1.Controls.Add(Me.LblDebutHr1)
        Me.PanelDebFin1.Location = New System.Drawing.Point(6, 55)
        Me.PanelDebFin1.Name = "PanelDebFin1"
        Me.PanelDebFin1.Size = New System.Drawing.Size(197, 64)
        Me.PanelDebFin1.TabIndex = 34
        '
        'PanelDebFin2
        '
        Me.PanelDebFin2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelDebFin2.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelDebFin2.Controls.Add(Me.LblDebutVac2)
        Me.PanelDebFin2.Controls.Add(Me.LblFinHr2)
        Me.PanelDebFin2.Controls.Add(Me.LblFinVac2)
        Me.PanelDebFin2.Controls.Add(Me.LblMnFin2)
        Me.PanelDebFin2.Controls.Add(Me.CombDebutHr2)
        Me.PanelDebFin2.Controls.Add(Me.LblHrFin2)
        Me.PanelDebFin2.Controls.Add(Me.CombDebutMn2)
        Me.PanelDebFin2.Controls.Add(Me.LblDebutHr2)
        Me.PanelDebFin2.Location = New System.Drawing.Point(272, 55)
        Me.PanelDebFin2.Name = "PanelDebFin2"
        Me.PanelDebFin2.Size = New System.Drawing.Size(197, 64)
        Me.PanelDebFin2.TabIndex = 35
        '
        'PanelDetail
        '
        Me.PanelDetail.BackColor = System.Drawing.Color.PowderBlue
        Me.PanelDetail.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelDetail.Controls.Add(Me.LblTC)
        Me.PanelDetail.Controls.Add(Me.LblCompta)
        Me.PanelDetail.Controls.Add(Me.LblTR)
        Me.PanelDetail.Controls.Add(Me.LblJC)
        Me.PanelDetail.Controls.Add(Me.LblTotal)
        Me.PanelDetail.Controls.Add(Me.LblReport)
        Me.PanelDetail.Controls.Add(Me.LblNR)
        Me.PanelDetail.Controls.Add(Me.LblJR)
        Me.PanelDetail.Controls.Add(Me.LblNuit)
        Me.PanelDetail.Controls.Add(Me.LblJour)
        Me.PanelDetail.Controls.Add(Me.LblNC)
        Me.PanelDetail.Location = New System.Drawing.Point(6, 261)
        Me.PanelDetail.Name = "PanelDetail"
        Me.PanelDetail.Size = New System.Drawing.Size(463, 67)
        Me.PanelDetail.TabIndex = 36
        '
        'ComboHrRepoQuot
        '
        Me.ComboHrRepoQuot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHrRepoQuot.FormattingEnabled = True
        Me.ComboHrRepoQuot.ItemHeight = 13
        Me.ComboHrRepoQuot.Location = New System.Drawing.Point(186, 6)
        Me.ComboHrRepoQuot.Name = "ComboHrRepoQuot"
        Me.ComboHrRepoQuot.Size = New System.Drawing.Size(41, 21)
        Me.ComboHrRepoQuot.TabIndex = 23
        '
        'LblHrAv
        '
        Me.LblHrAv.AutoSize = True
        Me.LblHrAv.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblHrAv.ForeColor = System.Drawing.Color.Blue
        Me.LblHrAv.Location = New System.Drawing.Point(232, 10)
        Me.LblHrAv.Name = "LblHrAv"
        Me.LblHrAv.Size = New System.Drawing.Size(11, 15)
        Me.LblHrAv.TabIndex = 25
        Me.LblHrAv.Text = ":"
        '
        'LblRepoQuot
        '
        Me.LblRepoQuot.AutoSize = True
        Me.LblRepoQuot.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRepoQuot.ForeColor = System.Drawing.Color.Blue
        Me.LblRepoQuot.Location = New System.Drawing.Point(15, 8)
        Me.LblRepoQuot.Name = "LblRepoQuot"
        Me.LblRepoQuot.Size = New System.Drawing.Size(108, 16)
        Me.LblRepoQuot.TabIndex = 6
        Me.LblRepoQuot.Text = "Repos quotidien : "
        '
        'ComboMnRepoQuot
        '
        Me.ComboMnRepoQuot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMnRepoQuot.FormattingEnabled = True
        Me.ComboMnRepoQuot.ItemHeight = 13
        Me.ComboMnRepoQuot.Location = New System.Drawing.Point(248, 6)
        Me.ComboMnRepoQuot.Name = "ComboMnRepoQuot"
        Me.ComboMnRepoQuot.Size = New System.Drawing.Size(41, 21)
        Me.ComboMnRepoQuot.TabIndex = 24
        '
        'ComboHrInact
        '
        Me.ComboHrInact.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHrInact.FormattingEnabled = True
        Me.ComboHrInact.ItemHeight = 13
        Me.ComboHrInact.Location = New System.Drawing.Point(322, 6)
        Me.ComboHrInact.Name = "ComboHrInact"
        Me.ComboHrInact.Size = New System.Drawing.Size(41, 21)
        Me.ComboHrInact.TabIndex = 23
        '
        'LblHrAp
        '
        Me.LblHrAp.AutoSize = True
        Me.LblHrAp.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LblHrAp.Location = New System.Drawing.Point(368, 10)
        Me.LblHrAp.Name = "LblHrAp"
        Me.LblHrAp.Size = New System.Drawing.Size(11, 15)
        Me.LblHrAp.TabIndex = 25
        Me.LblHrAp.Text = ":"
        '
        'ComboMnInact
        '
        Me.ComboMnInact.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMnInact.FormattingEnabled = True
        Me.ComboMnInact.ItemHeight = 13
        Me.ComboMnInact.Location = New System.Drawing.Point(384, 6)
        Me.ComboMnInact.Name = "ComboMnInact"
        Me.ComboMnInact.Size = New System.Drawing.Size(41, 21)
        Me.ComboMnInact.TabIndex = 24
        '
        'LblAlter1
        '
        Me.LblAlter1.AutoSize = True
        Me.LblAlter1.BackColor = System.Drawing.Color.Tan
        Me.LblAlter1.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblAlter1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblAlter1.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAlter1.Location = New System.Drawing.Point(5, 8)
        Me.LblAlter1.Name = "LblAlter1"
        Me.LblAlter1.Size = New System.Drawing.Size(143, 16)
        Me.LblAlter1.TabIndex = 6
        Me.LblAlter1.Text = "Si alternance Nuit/Jour. "
        '
        'LblType
        '
        Me.LblType.AutoSize = True
        Me.LblType.BackColor = System.Drawing.Color.Gainsboro
        Me.LblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblType.ForeColor = System.Drawing.Color.Blue
        Me.LblType.Location = New System.Drawing.Point(7, 192)
        Me.LblType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(52, 17)
        Me.LblType.TabIndex = 40
        Me.LblType.Text = "Type  :"
        '
        'BttnVacDeNuit
        '
        Me.BttnVacDeNuit.ContextMenuStrip = Me.ContextMS_VAC
        Me.BttnVacDeNuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnVacDeNuit.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnVacDeNuit.ForeColor = System.Drawing.Color.DarkViolet
        Me.BttnVacDeNuit.Location = New System.Drawing.Point(63, 185)
        Me.BttnVacDeNuit.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnVacDeNuit.Name = "BttnVacDeNuit"
        Me.BttnVacDeNuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BttnVacDeNuit.Size = New System.Drawing.Size(62, 32)
        Me.BttnVacDeNuit.TabIndex = 19
        Me.BttnVacDeNuit.Text = "Nuit"
        Me.BttnVacDeNuit.UseVisualStyleBackColor = True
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
        'PanelRepoQuot
        '
        Me.PanelRepoQuot.BackColor = System.Drawing.Color.NavajoWhite
        Me.PanelRepoQuot.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelRepoQuot.Controls.Add(Me.ComboHrRepoQuot)
        Me.PanelRepoQuot.Controls.Add(Me.ComboMnRepoQuot)
        Me.PanelRepoQuot.Controls.Add(Me.LblRepoQuot)
        Me.PanelRepoQuot.Controls.Add(Me.LblHrAv)
        Me.PanelRepoQuot.Location = New System.Drawing.Point(141, 185)
        Me.PanelRepoQuot.Name = "PanelRepoQuot"
        Me.PanelRepoQuot.Size = New System.Drawing.Size(294, 32)
        Me.PanelRepoQuot.TabIndex = 175
        '
        'PanelAlter
        '
        Me.PanelAlter.BackColor = System.Drawing.Color.Tan
        Me.PanelAlter.ContextMenuStrip = Me.ContextMS_VAC
        Me.PanelAlter.Controls.Add(Me.LblAlter2)
        Me.PanelAlter.Controls.Add(Me.LblAlter1)
        Me.PanelAlter.Controls.Add(Me.ComboMnInact)
        Me.PanelAlter.Controls.Add(Me.LblHrAp)
        Me.PanelAlter.Controls.Add(Me.ComboHrInact)
        Me.PanelAlter.Location = New System.Drawing.Point(6, 223)
        Me.PanelAlter.Name = "PanelAlter"
        Me.PanelAlter.Size = New System.Drawing.Size(429, 32)
        Me.PanelAlter.TabIndex = 176
        '
        'LblAlter2
        '
        Me.LblAlter2.AutoSize = True
        Me.LblAlter2.BackColor = System.Drawing.Color.Tan
        Me.LblAlter2.ContextMenuStrip = Me.ContextMS_VAC
        Me.LblAlter2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblAlter2.Font = New System.Drawing.Font("Times New Roman", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAlter2.Location = New System.Drawing.Point(198, 8)
        Me.LblAlter2.Name = "LblAlter2"
        Me.LblAlter2.Size = New System.Drawing.Size(116, 16)
        Me.LblAlter2.TabIndex = 181
        Me.LblAlter2.Text = "Temps d'inactivité :"
        '
        'BttnRenomVac
        '
        Me.BttnRenomVac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnRenomVac.ForeColor = System.Drawing.Color.Black
        Me.BttnRenomVac.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnRenomVac.Location = New System.Drawing.Point(355, 14)
        Me.BttnRenomVac.Name = "BttnRenomVac"
        Me.BttnRenomVac.Size = New System.Drawing.Size(80, 26)
        Me.BttnRenomVac.TabIndex = 7
        Me.BttnRenomVac.Text = "Renommer"
        Me.BttnRenomVac.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        ChartArea1.Area3DStyle.Enable3D = True
        ChartArea1.Area3DStyle.PointDepth = 20
        ChartArea1.Area3DStyle.PointGapDepth = 5
        ChartArea1.AxisY.MajorGrid.Interval = 0R
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(556, 10)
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
        Series3.CustomProperties = "StackedGroupName=Group1"
        Series3.IsVisibleInLegend = False
        Series3.Legend = "Legend1"
        Series3.MarkerStep = 2
        Series3.Name = "series3"
        Series3.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series3.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series4.CustomProperties = "StackedGroupName=Group1, DrawingStyle=Wedge"
        Series4.IsVisibleInLegend = False
        Series4.Legend = "Legend1"
        Series4.Name = "series4"
        Series4.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series4.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Size = New System.Drawing.Size(368, 318)
        Me.Chart1.TabIndex = 178
        Me.Chart1.Text = "Chart1"
        '
        'BttnExtensH
        '
        Me.BttnExtensH.FlatAppearance.BorderSize = 0
        Me.BttnExtensH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensH.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensH.ImageIndex = 1
        Me.BttnExtensH.ImageList = Me.LstRedim
        Me.BttnExtensH.Location = New System.Drawing.Point(439, 185)
        Me.BttnExtensH.Name = "BttnExtensH"
        Me.BttnExtensH.Size = New System.Drawing.Size(30, 70)
        Me.BttnExtensH.TabIndex = 24
        Me.BttnExtensH.UseVisualStyleBackColor = True
        '
        'LstRedim
        '
        Me.LstRedim.ImageStream = CType(resources.GetObject("LstRedim.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstRedim.TransparentColor = System.Drawing.Color.Transparent
        Me.LstRedim.Images.SetKeyName(0, "Flèche - 05 - Gauche.png")
        Me.LstRedim.Images.SetKeyName(1, "Flèche - 04 - Droite.png")
        '
        'BttnExtensV
        '
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensV.ImageIndex = 3
        Me.BttnExtensV.ImageList = Me.LstFlèches
        Me.BttnExtensV.Location = New System.Drawing.Point(441, 14)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnExtensV.Size = New System.Drawing.Size(28, 26)
        Me.BttnExtensV.TabIndex = 8
        Me.BttnExtensV.UseVisualStyleBackColor = True
        '
        'CombDureeHr2
        '
        Me.CombDureeHr2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeHr2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDureeHr2.FormattingEnabled = True
        Me.CombDureeHr2.Location = New System.Drawing.Point(358, 125)
        Me.CombDureeHr2.Name = "CombDureeHr2"
        Me.CombDureeHr2.Size = New System.Drawing.Size(41, 23)
        Me.CombDureeHr2.TabIndex = 179
        '
        'CombDureeMn2
        '
        Me.CombDureeMn2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombDureeMn2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombDureeMn2.FormattingEnabled = True
        Me.CombDureeMn2.Location = New System.Drawing.Point(421, 127)
        Me.CombDureeMn2.Name = "CombDureeMn2"
        Me.CombDureeMn2.Size = New System.Drawing.Size(41, 23)
        Me.CombDureeMn2.TabIndex = 180
        '
        'BttnMaVac
        '
        Me.BttnMaVac.AutoSize = True
        Me.BttnMaVac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnMaVac.Location = New System.Drawing.Point(231, 361)
        Me.BttnMaVac.Name = "BttnMaVac"
        Me.BttnMaVac.Size = New System.Drawing.Size(18, 34)
        Me.BttnMaVac.TabIndex = 181
        Me.BttnMaVac.UseVisualStyleBackColor = True
        '
        'Form_VAC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(936, 518)
        Me.ContextMenuStrip = Me.ContextMS_VAC
        Me.Controls.Add(Me.BttnMaVac)
        Me.Controls.Add(Me.CombDureeMn2)
        Me.Controls.Add(Me.CombDureeHr2)
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnExtensH)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.BttnRenomVac)
        Me.Controls.Add(Me.BttnSupprVac)
        Me.Controls.Add(Me.BttnAjoutVac)
        Me.Controls.Add(Me.BttnVacSuiv)
        Me.Controls.Add(Me.BttnVacPréc)
        Me.Controls.Add(Me.PanelAlter)
        Me.Controls.Add(Me.PanelRepoQuot)
        Me.Controls.Add(Me.PanelDepend)
        Me.Controls.Add(Me.BttnVacDeNuit)
        Me.Controls.Add(Me.LblType)
        Me.Controls.Add(Me.PanelDetail)
        Me.Controls.Add(Me.PanelDebFin2)
        Me.Controls.Add(Me.PanelDebFin1)
        Me.Controls.Add(Me.LblExclus)
        Me.Controls.Add(Me.BttnSupprPlageH)
        Me.Controls.Add(Me.BttnAjoutPlageH)
        Me.Controls.Add(Me.LblDureeVac2)
        Me.Controls.Add(Me.LblDureeVac1)
        Me.Controls.Add(Me.LblDureeHr2)
        Me.Controls.Add(Me.CombDureeHr1)
        Me.Controls.Add(Me.LblDureeHr1)
        Me.Controls.Add(Me.CombDureeMn1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_VAC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TÂCHES"
        Me.ContextMS_VAC.ResumeLayout(False)
        Me.PanelDebFin1.ResumeLayout(False)
        Me.PanelDebFin1.PerformLayout()
        Me.PanelDebFin2.ResumeLayout(False)
        Me.PanelDebFin2.PerformLayout()
        Me.PanelDetail.ResumeLayout(False)
        Me.PanelDetail.PerformLayout()
        Me.PanelDepend.ResumeLayout(False)
        Me.PanelRepoQuot.ResumeLayout(False)
        Me.PanelRepoQuot.PerformLayout()
        Me.PanelAlter.ResumeLayout(False)
        Me.PanelAlter.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
