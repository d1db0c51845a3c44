<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Morf_YLL
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_YLL))
        Me.ContextMS_YLL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.BttnPrsDeRef = New System.Windows.Forms.Button()
        Me.BttnLLcDeRef = New System.Windows.Forms.Button()
        Me.BttnRéduct = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_YLL.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMS_YLL
        '
        Me.ContextMS_YLL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_YLL.Name = "ContextMS_YLL"
        Me.ContextMS_YLL.Size = New System.Drawing.Size(187, 48)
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
        'BttnPrsDeRef
        '
        Me.BttnPrsDeRef.AutoSize = True
        Me.BttnPrsDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnPrsDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPrsDeRef.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnPrsDeRef.Location = New System.Drawing.Point(110, 76)
        Me.BttnPrsDeRef.Name = "BttnPrsDeRef"
        Me.BttnPrsDeRef.Size = New System.Drawing.Size(68, 34)
        Me.BttnPrsDeRef.TabIndex = 38
        Me.BttnPrsDeRef.Text = "Mardi"
        Me.BttnPrsDeRef.UseVisualStyleBackColor = True
        '
        'BttnLLcDeRef
        '
        Me.BttnLLcDeRef.AutoSize = True
        Me.BttnLLcDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnLLcDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnLLcDeRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnLLcDeRef.Location = New System.Drawing.Point(110, 156)
        Me.BttnLLcDeRef.Name = "BttnLLcDeRef"
        Me.BttnLLcDeRef.Size = New System.Drawing.Size(77, 28)
        Me.BttnLLcDeRef.TabIndex = 39
        Me.BttnLLcDeRef.Text = "WAWAW"
        Me.BttnLLcDeRef.UseVisualStyleBackColor = True
        '
        'BttnRéduct
        '
        Me.BttnRéduct.FlatAppearance.BorderSize = 0
        Me.BttnRéduct.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRéduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnRéduct.ImageIndex = 0
        Me.BttnRéduct.ImageList = Me.LstFlèches
        Me.BttnRéduct.Location = New System.Drawing.Point(21, 31)
        Me.BttnRéduct.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRéduct.Name = "BttnRéduct"
        Me.BttnRéduct.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnRéduct.Size = New System.Drawing.Size(25, 23)
        Me.BttnRéduct.TabIndex = 184
        Me.BttnRéduct.UseVisualStyleBackColor = True
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 04 - Haut.png")
        '
        'Morf_YLL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.ContextMenuStrip = Me.ContextMS_YLL
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnRéduct)
        Me.Controls.Add(Me.BttnLLcDeRef)
        Me.Controls.Add(Me.BttnPrsDeRef)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_YLL"
        Me.Opacity = 0.2R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.ContextMS_YLL.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMS_YLL As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents BttnPrsDeRef As Button
    Friend WithEvents BttnLLcDeRef As Button
    Friend WithEvents BttnRéduct As Button
    Friend WithEvents LstFlèches As ImageList
End Class
