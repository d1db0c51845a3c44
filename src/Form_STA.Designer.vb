<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_STA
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
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_STA))
        Me.DTPPeriodFin = New System.Windows.Forms.DateTimePicker()
        Me.DTPPeriodDeb = New System.Windows.Forms.DateTimePicker()
        Me.LblAu = New System.Windows.Forms.Label()
        Me.LblDu = New System.Windows.Forms.Label()
        Me.Bttn_EnCours = New System.Windows.Forms.Button()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TitrBilCharts = New System.Windows.Forms.Label()
        Me.BttnSuiv = New System.Windows.Forms.Button()
        Me.BttnPréc = New System.Windows.Forms.Button()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTPPeriodFin
        '
        Me.DTPPeriodFin.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPPeriodFin.Location = New System.Drawing.Point(57, 35)
        Me.DTPPeriodFin.Name = "DTPPeriodFin"
        Me.DTPPeriodFin.Size = New System.Drawing.Size(269, 25)
        Me.DTPPeriodFin.TabIndex = 174
        Me.DTPPeriodFin.Value = New Date(2020, 9, 27, 0, 0, 0, 0)
        '
        'DTPPeriodDeb
        '
        Me.DTPPeriodDeb.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPPeriodDeb.Location = New System.Drawing.Point(57, 3)
        Me.DTPPeriodDeb.Name = "DTPPeriodDeb"
        Me.DTPPeriodDeb.Size = New System.Drawing.Size(269, 25)
        Me.DTPPeriodDeb.TabIndex = 177
        '
        'LblAu
        '
        Me.LblAu.AutoSize = True
        Me.LblAu.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.LblAu.Location = New System.Drawing.Point(5, 38)
        Me.LblAu.Name = "LblAu"
        Me.LblAu.Size = New System.Drawing.Size(24, 18)
        Me.LblAu.TabIndex = 179
        Me.LblAu.Text = "au"
        Me.LblAu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblDu
        '
        Me.LblDu.AutoSize = True
        Me.LblDu.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.LblDu.Location = New System.Drawing.Point(3, 9)
        Me.LblDu.Name = "LblDu"
        Me.LblDu.Size = New System.Drawing.Size(28, 18)
        Me.LblDu.TabIndex = 181
        Me.LblDu.Text = "Du"
        Me.LblDu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bttn_EnCours
        '
        Me.Bttn_EnCours.Font = New System.Drawing.Font("Lucida Bright", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_EnCours.Location = New System.Drawing.Point(103, 74)
        Me.Bttn_EnCours.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_EnCours.Name = "Bttn_EnCours"
        Me.Bttn_EnCours.Size = New System.Drawing.Size(174, 26)
        Me.Bttn_EnCours.TabIndex = 182
        Me.Bttn_EnCours.Text = "Mois en cours"
        Me.Bttn_EnCours.UseVisualStyleBackColor = True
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
        Me.Chart2.Location = New System.Drawing.Point(451, 59)
        Me.Chart2.Name = "Chart2"
        Me.Chart2.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pyramid
        Series2.IsVisibleInLegend = False
        Series2.LabelForeColor = System.Drawing.Color.Maroon
        Series2.Legend = "Legend1"
        Series2.MarkerStep = 2
        Series2.Name = "series1"
        Series2.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.[String]
        Series2.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Me.Chart2.Series.Add(Series2)
        Me.Chart2.Size = New System.Drawing.Size(175, 115)
        Me.Chart2.TabIndex = 441
        Me.Chart2.Text = "Chart2"
        '
        'TitrBilCharts
        '
        Me.TitrBilCharts.AutoSize = True
        Me.TitrBilCharts.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrBilCharts.Location = New System.Drawing.Point(486, 9)
        Me.TitrBilCharts.Name = "TitrBilCharts"
        Me.TitrBilCharts.Size = New System.Drawing.Size(140, 19)
        Me.TitrBilCharts.TabIndex = 442
        Me.TitrBilCharts.Text = "Division du travail"
        '
        'BttnSuiv
        '
        Me.BttnSuiv.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnSuiv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnSuiv.FlatAppearance.BorderSize = 0
        Me.BttnSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnSuiv.ForeColor = System.Drawing.Color.Transparent
        Me.BttnSuiv.Image = CType(resources.GetObject("BttnSuiv.Image"), System.Drawing.Image)
        Me.BttnSuiv.Location = New System.Drawing.Point(291, 75)
        Me.BttnSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSuiv.Name = "BttnSuiv"
        Me.BttnSuiv.Size = New System.Drawing.Size(35, 25)
        Me.BttnSuiv.TabIndex = 444
        Me.BttnSuiv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSuiv.UseVisualStyleBackColor = False
        '
        'BttnPréc
        '
        Me.BttnPréc.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnPréc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnPréc.FlatAppearance.BorderSize = 0
        Me.BttnPréc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPréc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnPréc.ForeColor = System.Drawing.Color.Transparent
        Me.BttnPréc.Image = CType(resources.GetObject("BttnPréc.Image"), System.Drawing.Image)
        Me.BttnPréc.Location = New System.Drawing.Point(57, 74)
        Me.BttnPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnPréc.Name = "BttnPréc"
        Me.BttnPréc.Size = New System.Drawing.Size(35, 25)
        Me.BttnPréc.TabIndex = 443
        Me.BttnPréc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnPréc.UseVisualStyleBackColor = False
        '
        'Form_STA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(686, 203)
        Me.Controls.Add(Me.BttnSuiv)
        Me.Controls.Add(Me.BttnPréc)
        Me.Controls.Add(Me.TitrBilCharts)
        Me.Controls.Add(Me.Chart2)
        Me.Controls.Add(Me.Bttn_EnCours)
        Me.Controls.Add(Me.LblDu)
        Me.Controls.Add(Me.LblAu)
        Me.Controls.Add(Me.DTPPeriodDeb)
        Me.Controls.Add(Me.DTPPeriodFin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_STA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Attribution des vacations"
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DTPPeriodFin As DateTimePicker
    Friend WithEvents DTPPeriodDeb As DateTimePicker
    Friend WithEvents LblAu As Label
    Friend WithEvents LblDu As Label
    Friend WithEvents Bttn_EnCours As Button
    Friend WithEvents Chart2 As DataVisualization.Charting.Chart
    Friend WithEvents TitrBilCharts As Label
    Friend WithEvents BttnSuiv As Button
    Friend WithEvents BttnPréc As Button
End Class
