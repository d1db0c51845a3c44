<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_ALL
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose sits in Finally, so the form's own resources are released even when
        ' disposing the components container throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_ALL))
        Me.BttnLLcDeRef = New System.Windows.Forms.Button()
        Me.ContextMS_ALL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.BttnPrsDeRef = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnRéduct = New System.Windows.Forms.Button()
        Me.ContextMS_ALL.SuspendLayout()
        Me.SuspendLayout()
        '
        'BttnLLcDeRef
        '
        Me.BttnLLcDeRef.AutoSize = True
        Me.BttnLLcDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnLLcDeRef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnLLcDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnLLcDeRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.BttnLLcDeRef.Location = New System.Drawing.Point(72, 103)
        Me.BttnLLcDeRef.Name = "BttnLLcDeRef"
        Me.BttnLLcDeRef.Size = New System.Drawing.Size(67, 28)
        Me.BttnLLcDeRef.TabIndex = 34
        Me.BttnLLcDeRef.Text = "MWMW"
        Me.BttnLLcDeRef.UseVisualStyleBackColor = True
        '
        'ContextMS_ALL
        '
        Me.ContextMS_ALL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_ALL.Name = "ContextMS_ALL"
        Me.ContextMS_ALL.Size = New System.Drawing.Size(187, 48)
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
        Me.BttnPrsDeRef.Location = New System.Drawing.Point(72, 23)
        Me.BttnPrsDeRef.Name = "BttnPrsDeRef"
        Me.BttnPrsDeRef.Size = New System.Drawing.Size(78, 34)
        Me.BttnPrsDeRef.TabIndex = 35
        Me.BttnPrsDeRef.Text = "Samedi"
        Me.BttnPrsDeRef.UseMnemonic = False
        Me.BttnPrsDeRef.UseVisualStyleBackColor = False
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 04 - Haut.png")
        '
        'BttnRéduct
        '
        Me.BttnRéduct.FlatAppearance.BorderSize = 0
        Me.BttnRéduct.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnRéduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnRéduct.ImageIndex = 0
        Me.BttnRéduct.ImageList = Me.LstFlèches
        Me.BttnRéduct.Location = New System.Drawing.Point(11, 28)
        Me.BttnRéduct.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnRéduct.Name = "BttnRéduct"
        Me.BttnRéduct.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnRéduct.Size = New System.Drawing.Size(25, 23)
        Me.BttnRéduct.TabIndex = 183
        Me.BttnRéduct.UseVisualStyleBackColor = True
        '
        'Morf_ALL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = False
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(442, 284)
        Me.ContextMenuStrip = Me.ContextMS_ALL
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnRéduct)
        Me.Controls.Add(Me.BttnPrsDeRef)
        Me.Controls.Add(Me.BttnLLcDeRef)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_ALL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Planning du Cycle"
        Me.ContextMS_ALL.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' These WithEvents fields back the Handles clauses in the other half of this partial class.
    ''' Renaming one here detaches its handler there.
    ''' </summary>
    Friend WithEvents BttnLLcDeRef As Button
    Friend WithEvents ContextMS_ALL As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents BttnPrsDeRef As System.Windows.Forms.Button
    Friend WithEvents BttnRéduct As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
End Class
