<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_STA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_STA))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.DTPPeriodFin = New System.Windows.Forms.DateTimePicker()
        Me.DTPPeriodDeb = New System.Windows.Forms.DateTimePicker()
        Me.LblAu = New System.Windows.Forms.Label()
        Me.LblDu = New System.Windows.Forms.Label()
        Me.BttnSuiv = New System.Windows.Forms.Button()
        Me.BttnPréc = New System.Windows.Forms.Button()
        Me.TitrBilCharts = New System.Windows.Forms.Label()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Bttn_EnCours = New System.Windows.Forms.Button()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DTPPeriodFin
        '
        Me.DTPPeriodFin.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPPeriodFin.Location = New System.Drawing.Point(57, 35)
        Me.DTPPeriodFin.Name = "DTPPeriodFin"
        Me.DTPPeriodFin.Size = New System.Drawing.Size(269, 26)
        Me.DTPPeriodFin.TabIndex = 174
        Me.DTPPeriodFin.Value = New Date(2020, 9, 27, 0, 0, 0, 0)
        '
        'DTPPeriodDeb
        '
        Me.DTPPeriodDeb.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPPeriodDeb.Location = New System.Drawing.Point(57, 3)
        Me.DTPPeriodDeb.Name = "DTPPeriodDeb"
        Me.DTPPeriodDeb.Size = New System.Drawing.Size(269, 26)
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
        'BttnSuiv
        '
        Me.BttnSuiv.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnSuiv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnSuiv.FlatAppearance.BorderSize = 0
        Me.BttnSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnSuiv.ForeColor = System.Drawing.Color.Transparent
        Me.BttnSuiv.Image = CType(resources.GetObject("BttnSuiv.Image"), System.Drawing.Image)
        Me.BttnSuiv.Location = New System.Drawing.Point(294, 77)
        Me.BttnSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSuiv.Name = "BttnSuiv"
        Me.BttnSuiv.Size = New System.Drawing.Size(35, 25)
        Me.BttnSuiv.TabIndex = 449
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
        Me.BttnPréc.Location = New System.Drawing.Point(60, 76)
        Me.BttnPréc.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnPréc.Name = "BttnPréc"
        Me.BttnPréc.Size = New System.Drawing.Size(35, 25)
        Me.BttnPréc.TabIndex = 448
        Me.BttnPréc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnPréc.UseVisualStyleBackColor = False
        '
        'TitrBilCharts
        '
        Me.TitrBilCharts.AutoSize = True
        Me.TitrBilCharts.Font = New System.Drawing.Font("Constantia", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitrBilCharts.Location = New System.Drawing.Point(414, 12)
        Me.TitrBilCharts.Name = "TitrBilCharts"
        Me.TitrBilCharts.Size = New System.Drawing.Size(140, 19)
        Me.TitrBilCharts.TabIndex = 447
        Me.TitrBilCharts.Text = "Division du travail"
        '
        'Chart2
        '
        ChartArea1.Area3DStyle.Enable3D = True
        ChartArea1.Area3DStyle.PointDepth = 50
        ChartArea1.Area3DStyle.PointGapDepth = 10
        ChartArea1.AxisX.LineColor = System.Drawing.Color.Bisque
        ChartArea1.BackColor = System.Drawing.Color.Gainsboro
        ChartArea1.BorderColor = System.Drawing.Color.Orange
        ChartArea1.Name = "ChartArea1"
        Me.Chart2.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend1)
        Me.Chart2.Location = New System.Drawing.Point(406, 61)
        Me.Chart2.Name = "Chart2"
        Me.Chart2.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Pyramid
        Series1.IsVisibleInLegend = False
        Series1.LabelForeColor = System.Drawing.Color.Maroon
        Series1.Legend = "Legend1"
        Series1.MarkerStep = 2
        Series1.Name = "series1"
        Series1.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series1.YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Int32
        Me.Chart2.Series.Add(Series1)
        Me.Chart2.Size = New System.Drawing.Size(175, 115)
        Me.Chart2.TabIndex = 446
        Me.Chart2.Text = "Chart2"
        '
        'Bttn_EnCours
        '
        Me.Bttn_EnCours.Font = New System.Drawing.Font("Lucida Bright", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_EnCours.Location = New System.Drawing.Point(106, 76)
        Me.Bttn_EnCours.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_EnCours.Name = "Bttn_EnCours"
        Me.Bttn_EnCours.Size = New System.Drawing.Size(174, 26)
        Me.Bttn_EnCours.TabIndex = 445
        Me.Bttn_EnCours.Text = "Semaine en cours"
        Me.Bttn_EnCours.UseVisualStyleBackColor = True
        '
        'Morf_STA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 209)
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
        Me.Name = "Morf_STA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Attribution des vacations"
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DTPPeriodFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPPeriodDeb As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblAu As System.Windows.Forms.Label
    Friend WithEvents LblDu As System.Windows.Forms.Label
    Friend WithEvents BttnSuiv As System.Windows.Forms.Button
    Friend WithEvents BttnPréc As System.Windows.Forms.Button
    Friend WithEvents TitrBilCharts As Label
    Friend WithEvents Chart2 As DataVisualization.Charting.Chart
    Friend WithEvents Bttn_EnCours As Button
End Class
