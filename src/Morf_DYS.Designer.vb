<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Morf_DYS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_DYS))
        Me.BttnCalerVAD = New System.Windows.Forms.Button()
        Me.LstIcones_1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LstIcones_2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_DYS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnExtens = New System.Windows.Forms.Button()
        Me.ContextMS_DYS.SuspendLayout()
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
        Me.BttnCalerVAD.TabIndex = 181
        Me.BttnCalerVAD.Text = "Se caler sur le cycle"
        Me.BttnCalerVAD.UseVisualStyleBackColor = False
        '
        'LstIcones_1
        '
        Me.LstIcones_1.ImageStream = CType(resources.GetObject("LstIcones_1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstIcones_1.TransparentColor = System.Drawing.Color.Transparent
        Me.LstIcones_1.Images.SetKeyName(0, "Cadenas - 08 - Lock - petit.jpg")
        Me.LstIcones_1.Images.SetKeyName(1, "Cadenas - 08 - Unlock - petit.jpg")
        '
        'LstIcones_2
        '
        Me.LstIcones_2.ImageStream = CType(resources.GetObject("LstIcones_2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstIcones_2.TransparentColor = System.Drawing.Color.Transparent
        Me.LstIcones_2.Images.SetKeyName(0, "grimoire_02.png")
        Me.LstIcones_2.Images.SetKeyName(1, "Grimoire_09.jpg")
        '
        'ContextMS_DYS
        '
        Me.ContextMS_DYS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_DYS.Name = "ContextMS_DGT"
        Me.ContextMS_DYS.Size = New System.Drawing.Size(187, 48)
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
        Me.BttnExtens.Location = New System.Drawing.Point(200, 6)
        Me.BttnExtens.Name = "BttnExtens"
        Me.BttnExtens.Size = New System.Drawing.Size(34, 29)
        Me.BttnExtens.TabIndex = 183
        Me.BttnExtens.UseVisualStyleBackColor = True
        '
        'Morf_DYS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 262)
        Me.ContextMenuStrip = Me.ContextMS_DYS
        Me.Controls.Add(Me.BttnExtens)
        Me.Controls.Add(Me.BttnCalerVAD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_DYS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DISTRIBUTION"
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.ContextMS_DYS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BttnCalerVAD As Button 'Se caler sur le cycle.
    Friend WithEvents LstIcones_1 As ImageList 'Base de données d'icones et de feuillets. (Index 0 = fermé
    Friend WithEvents LstIcones_2 As ImageList 'Base de données d'icones et de feuillets. (
    Friend WithEvents ContextMS_DYS As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem 'Menu déroulant permettant le choix du thème. 
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem 'Menu déroulant permettant le choix du thème. 
    Friend WithEvents LstFlèches As ImageList 'Base de données d'icones et de feuillets. (Index 0 = fermé
    Friend WithEvents BttnExtens As Button 'Extension du formulaire en largeur.
End Class
