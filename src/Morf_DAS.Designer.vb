Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_DAS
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
    Private components As IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_DAS))
        Me.BttnCalerVAD = New System.Windows.Forms.Button()
        Me.Bttn_ImporDuModèle = New System.Windows.Forms.Button()
        Me.LstIcones_1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_DAS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtens = New System.Windows.Forms.Button()
        Me.ContextMS_DAS.SuspendLayout()
        Me.SuspendLayout()
        '
        'BttnCalerVAD
        '
        Me.BttnCalerVAD.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnCalerVAD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnCalerVAD.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.BttnCalerVAD.ForeColor = System.Drawing.Color.Black
        Me.BttnCalerVAD.Location = New System.Drawing.Point(6, 6)
        Me.BttnCalerVAD.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnCalerVAD.Name = "BttnCalerVAD"
        Me.BttnCalerVAD.Size = New System.Drawing.Size(189, 29)
        Me.BttnCalerVAD.TabIndex = 180
        Me.BttnCalerVAD.Text = "Se caler sur le cycle"
        Me.BttnCalerVAD.UseVisualStyleBackColor = False
        '
        'Bttn_ImporDuModèle
        '
        Me.Bttn_ImporDuModèle.BackColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.FlatAppearance.BorderSize = 0
        Me.Bttn_ImporDuModèle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_ImporDuModèle.Font = New System.Drawing.Font("Cambria", 10.2!)
        Me.Bttn_ImporDuModèle.ForeColor = System.Drawing.Color.DimGray
        Me.Bttn_ImporDuModèle.Location = New System.Drawing.Point(199, 6)
        Me.Bttn_ImporDuModèle.Margin = New System.Windows.Forms.Padding(2)
        Me.Bttn_ImporDuModèle.Name = "Bttn_ImporDuModèle"
        Me.Bttn_ImporDuModèle.Size = New System.Drawing.Size(72, 29)
        Me.Bttn_ImporDuModèle.TabIndex = 181
        Me.Bttn_ImporDuModèle.UseVisualStyleBackColor = False
        '
        'LstIcones_1
        '
        Me.LstIcones_1.ImageStream = CType(resources.GetObject("LstIcones_1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstIcones_1.TransparentColor = System.Drawing.Color.Transparent
        Me.LstIcones_1.Images.SetKeyName(0, "Cadenas - 08 - Lock - petit.jpg")
        Me.LstIcones_1.Images.SetKeyName(1, "Cadenas - 08 - Unlock - petit.jpg")
        '
        'ContextMS_DAS
        '
        Me.ContextMS_DAS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_DAS.Name = "ContextMS_DGT"
        Me.ContextMS_DAS.Size = New System.Drawing.Size(187, 48)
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
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "Flèche - 06 - Gauche.png")
        Me.LstFlèches.Images.SetKeyName(1, "Flèche - 06 - Droite.png")
        '
        'BttnExtens
        '
        Me.BttnExtens.FlatAppearance.BorderSize = 0
        Me.BttnExtens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtens.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtens.ImageIndex = 0
        Me.BttnExtens.ImageList = Me.LstFlèches
        Me.BttnExtens.Location = New System.Drawing.Point(276, 6)
        Me.BttnExtens.Name = "BttnExtens"
        Me.BttnExtens.Size = New System.Drawing.Size(34, 29)
        Me.BttnExtens.TabIndex = 183
        Me.BttnExtens.UseVisualStyleBackColor = True
        '
        'Morf_DAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 262)
        Me.ContextMenuStrip = Me.ContextMS_DAS
        Me.Controls.Add(Me.BttnExtens)
        Me.Controls.Add(Me.Bttn_ImporDuModèle)
        Me.Controls.Add(Me.BttnCalerVAD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_DAS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DISTRIBUTION"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.ContextMS_DAS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BttnCalerVAD As Button

    Friend WithEvents Bttn_ImporDuModèle As Button
    Friend WithEvents LstIcones_1 As ImageList
    Friend WithEvents ContextMS_DAS As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents LstFlèches As ImageList
    Friend WithEvents BttnExtens As Button
End Class
