<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_QYS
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
    'Elle peut être modifiée â l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_QYS))
        Me.BttnExtens = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.LstQuo = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnQuotaMin = New System.Windows.Forms.Button()
        Me.BttnQuotaMax = New System.Windows.Forms.Button()
        Me.ContextMS_QYS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMS_QYS.SuspendLayout()
        Me.SuspendLayout()
        '
        'BttnExtens
        '
        Me.BttnExtens.FlatAppearance.BorderSize = 0
        Me.BttnExtens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtens.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtens.ImageIndex = 0
        Me.BttnExtens.ImageList = Me.LstFlèches
        Me.BttnExtens.Location = New System.Drawing.Point(12, 12)
        Me.BttnExtens.Name = "BttnExtens"
        Me.BttnExtens.Size = New System.Drawing.Size(34, 29)
        Me.BttnExtens.TabIndex = 186
        Me.BttnExtens.UseVisualStyleBackColor = True
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 06 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 06 - Droite.png")
        '
        'LstQuo
        '
        Me.LstQuo.ImageStream = CType(resources.GetObject("LstQuo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstQuo.TransparentColor = System.Drawing.Color.Transparent
        Me.LstQuo.Images.SetKeyName(0, "Miss_NOk_22.jpg")
        Me.LstQuo.Images.SetKeyName(1, "Miss_Ok_22.jpg")
        Me.LstQuo.Images.SetKeyName(2, "Miss_MOk_22.jpg")
        Me.LstQuo.Images.SetKeyName(3, "Miss_NOk_28.jpg")
        Me.LstQuo.Images.SetKeyName(4, "Miss_Ok_28.jpg")
        Me.LstQuo.Images.SetKeyName(5, "Miss_MOk_28.jpg")
        Me.LstQuo.Images.SetKeyName(6, "Miss_NOk_32.jpg")
        Me.LstQuo.Images.SetKeyName(7, "Miss_Ok_32.jpg")
        Me.LstQuo.Images.SetKeyName(8, "Miss_MOk_32.jpg")
        Me.LstQuo.Images.SetKeyName(9, "Miss_NOk_36.jpg")
        Me.LstQuo.Images.SetKeyName(10, "Miss_Ok_36.jpg")
        Me.LstQuo.Images.SetKeyName(11, "Miss_MOk_36.jpg")
        '
        'BttnQuotaMin
        '
        Me.BttnQuotaMin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnQuotaMin.BackColor = System.Drawing.Color.Gray
        Me.BttnQuotaMin.FlatAppearance.BorderSize = 0
        Me.BttnQuotaMin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnQuotaMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnQuotaMin.ImageIndex = 7
        Me.BttnQuotaMin.ImageList = Me.LstQuo
        Me.BttnQuotaMin.Location = New System.Drawing.Point(108, 15)
        Me.BttnQuotaMin.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnQuotaMin.Name = "BttnQuotaMin"
        Me.BttnQuotaMin.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnQuotaMin.Size = New System.Drawing.Size(32, 26)
        Me.BttnQuotaMin.TabIndex = 188
        Me.BttnQuotaMin.UseVisualStyleBackColor = False
        '
        'BttnQuotaMax
        '
        Me.BttnQuotaMax.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BttnQuotaMax.BackColor = System.Drawing.Color.Gray
        Me.BttnQuotaMax.FlatAppearance.BorderSize = 0
        Me.BttnQuotaMax.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnQuotaMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnQuotaMax.ImageIndex = 7
        Me.BttnQuotaMax.ImageList = Me.LstQuo
        Me.BttnQuotaMax.Location = New System.Drawing.Point(63, 15)
        Me.BttnQuotaMax.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnQuotaMax.Name = "BttnQuotaMax"
        Me.BttnQuotaMax.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnQuotaMax.Size = New System.Drawing.Size(32, 26)
        Me.BttnQuotaMax.TabIndex = 187
        Me.BttnQuotaMax.UseVisualStyleBackColor = False
        '
        'ContextMS_QYS
        '
        Me.ContextMS_QYS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_QYS.Name = "ContextMS_DGT"
        Me.ContextMS_QYS.Size = New System.Drawing.Size(187, 48)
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
        'Form_QYS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.ContextMenuStrip = Me.ContextMS_QYS
        Me.Controls.Add(Me.BttnQuotaMin)
        Me.Controls.Add(Me.BttnQuotaMax)
        Me.Controls.Add(Me.BttnExtens)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_QYS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.ContextMS_QYS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BttnExtens As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents LstQuo As System.Windows.Forms.ImageList
    Friend WithEvents BttnQuotaMin As System.Windows.Forms.Button
    Friend WithEvents BttnQuotaMax As System.Windows.Forms.Button
    Friend WithEvents ContextMS_QYS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem

End Class
