<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Pro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Pro))
        Me.ProBar = New System.Windows.Forms.ProgressBar()
        Me.BttnE0 = New System.Windows.Forms.Button()
        Me.BttnE1 = New System.Windows.Forms.Button()
        Me.BttnE2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ProBar
        '
        Me.ProBar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProBar.BackColor = System.Drawing.Color.Gainsboro
        Me.ProBar.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.ProBar.Location = New System.Drawing.Point(12, 14)
        Me.ProBar.Name = "ProBar"
        Me.ProBar.Size = New System.Drawing.Size(466, 14)
        Me.ProBar.Step = 1
        Me.ProBar.TabIndex = 0
        '
        'BttnE0
        '
        Me.BttnE0.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BttnE0.BackColor = System.Drawing.Color.Silver
        Me.BttnE0.BackgroundImage = CType(resources.GetObject("BttnE0.BackgroundImage"), System.Drawing.Image)
        Me.BttnE0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnE0.FlatAppearance.BorderSize = 0
        Me.BttnE0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnE0.Location = New System.Drawing.Point(482, 0)
        Me.BttnE0.Name = "BttnE0"
        Me.BttnE0.Size = New System.Drawing.Size(54, 44)
        Me.BttnE0.TabIndex = 1
        Me.BttnE0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BttnE0.UseVisualStyleBackColor = False
        '
        'BttnE1
        '
        Me.BttnE1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BttnE1.BackColor = System.Drawing.Color.Silver
        Me.BttnE1.BackgroundImage = CType(resources.GetObject("BttnE1.BackgroundImage"), System.Drawing.Image)
        Me.BttnE1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnE1.FlatAppearance.BorderSize = 0
        Me.BttnE1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnE1.Location = New System.Drawing.Point(403, 0)
        Me.BttnE1.Name = "BttnE1"
        Me.BttnE1.Size = New System.Drawing.Size(54, 44)
        Me.BttnE1.TabIndex = 2
        Me.BttnE1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BttnE1.UseVisualStyleBackColor = False
        '
        'BttnE2
        '
        Me.BttnE2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BttnE2.BackColor = System.Drawing.Color.Silver
        Me.BttnE2.BackgroundImage = CType(resources.GetObject("BttnE2.BackgroundImage"), System.Drawing.Image)
        Me.BttnE2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnE2.FlatAppearance.BorderSize = 0
        Me.BttnE2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnE2.Location = New System.Drawing.Point(320, 0)
        Me.BttnE2.Name = "BttnE2"
        Me.BttnE2.Size = New System.Drawing.Size(54, 44)
        Me.BttnE2.TabIndex = 3
        Me.BttnE2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BttnE2.UseVisualStyleBackColor = False
        '
        'Form_Pro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(534, 43)
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnE2)
        Me.Controls.Add(Me.BttnE1)
        Me.Controls.Add(Me.BttnE0)
        Me.Controls.Add(Me.ProBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_Pro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " "
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ProBar As ProgressBar
    Friend WithEvents BttnE0 As Button
    Friend WithEvents BttnE1 As Button
    Friend WithEvents BttnE2 As Button

End Class
