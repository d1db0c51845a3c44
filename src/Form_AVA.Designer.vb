<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_AVA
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
        Me.PanelWarning = New System.Windows.Forms.Panel()
        Me.LblInfo4 = New System.Windows.Forms.Label()
        Me.Bttn_Ok = New System.Windows.Forms.Button()
        Me.LblInfo3 = New System.Windows.Forms.Label()
        Me.LblInfo1 = New System.Windows.Forms.Label()
        Me.LblInfo2 = New System.Windows.Forms.Label()
        Me.PanelWarning.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelWarning
        '
        Me.PanelWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelWarning.BackColor = System.Drawing.Color.LightGray
        Me.PanelWarning.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelWarning.Controls.Add(Me.LblInfo4)
        Me.PanelWarning.Controls.Add(Me.Bttn_Ok)
        Me.PanelWarning.Controls.Add(Me.LblInfo3)
        Me.PanelWarning.Controls.Add(Me.LblInfo1)
        Me.PanelWarning.Controls.Add(Me.LblInfo2)
        Me.PanelWarning.Location = New System.Drawing.Point(6, 6)
        Me.PanelWarning.Margin = New System.Windows.Forms.Padding(2)
        Me.PanelWarning.Name = "PanelWarning"
        Me.PanelWarning.Size = New System.Drawing.Size(620, 198)
        Me.PanelWarning.TabIndex = 365
        '
        'LblInfo4
        '
        Me.LblInfo4.AutoSize = True
        Me.LblInfo4.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo4.Location = New System.Drawing.Point(15, 117)
        Me.LblInfo4.Name = "LblInfo4"
        Me.LblInfo4.Size = New System.Drawing.Size(350, 22)
        Me.LblInfo4.TabIndex = 259
        Me.LblInfo4.Text = "-  La correction d'une erreur sur les cellules forcées."
        '
        'Bttn_Ok
        '
        Me.Bttn_Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Ok.ForeColor = System.Drawing.Color.Black
        Me.Bttn_Ok.Location = New System.Drawing.Point(510, 78)
        Me.Bttn_Ok.Name = "Bttn_Ok"
        Me.Bttn_Ok.Size = New System.Drawing.Size(50, 24)
        Me.Bttn_Ok.TabIndex = 258
        Me.Bttn_Ok.Text = "Ok"
        Me.Bttn_Ok.UseVisualStyleBackColor = True
        '
        'LblInfo3
        '
        Me.LblInfo3.AutoSize = True
        Me.LblInfo3.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo3.Location = New System.Drawing.Point(15, 78)
        Me.LblInfo3.Name = "LblInfo3"
        Me.LblInfo3.Size = New System.Drawing.Size(350, 22)
        Me.LblInfo3.TabIndex = 257
        Me.LblInfo3.Text = "-  La correction d'une erreur sur les cellules forcées."
        '
        'LblInfo1
        '
        Me.LblInfo1.AutoSize = True
        Me.LblInfo1.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo1.Location = New System.Drawing.Point(15, 12)
        Me.LblInfo1.Name = "LblInfo1"
        Me.LblInfo1.Size = New System.Drawing.Size(187, 22)
        Me.LblInfo1.TabIndex = 242
        Me.LblInfo1.Text = "Cette mise à jour apporte :"
        '
        'LblInfo2
        '
        Me.LblInfo2.AutoSize = True
        Me.LblInfo2.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo2.Location = New System.Drawing.Point(15, 45)
        Me.LblInfo2.Name = "LblInfo2"
        Me.LblInfo2.Size = New System.Drawing.Size(392, 22)
        Me.LblInfo2.TabIndex = 256
        Me.LblInfo2.Text = "-  La correction d'une erreur sur l'effacement des marges."
        '
        'Form_AVA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 211)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelWarning)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_AVA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Information"
        Me.PanelWarning.ResumeLayout(False)
        Me.PanelWarning.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblInfo1 As Label
    Friend WithEvents LblInfo2 As Label
    Friend WithEvents LblInfo3 As Label
    Friend WithEvents Bttn_Ok As Button
    Friend WithEvents LblInfo4 As Label
    Friend WithEvents PanelWarning As Panel
End Class
