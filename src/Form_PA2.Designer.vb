Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form_PA2
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.PanelOk = New System.Windows.Forms.Panel
	    Me.BttnForeBack = New System.Windows.Forms.Button
        Me.PanelOk.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.OK_Button.BackColor = System.Drawing.Color.WhiteSmoke
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
	    Me.OK_Button.Font = New System.Drawing.Font("Century", 9.0!)
	    Me.OK_Button.ForeColor = System.Drawing.Color.Black
        Me.OK_Button.Location = New System.Drawing.Point(117, 15)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(50, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Cancel_Button.BackColor = System.Drawing.Color.Gainsboro
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Century", 9.0!)
        Me.Cancel_Button.ForeColor = System.Drawing.Color.Black
        Me.Cancel_Button.Location = New System.Drawing.Point(173, 15)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(76, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Annuler"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'PanelOk
        '
		Me.PanelOk.BackColor = System.Drawing.Color.Transparent
		Me.PanelOk.Controls.Add(Me.Cancel_Button)
        Me.PanelOk.Controls.Add(Me.OK_Button)
		Me.PanelOk.Controls.Add(Me.BttnForeBack)
        Me.PanelOk.Location = New System.Drawing.Point(87, 132)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(261, 51)
        Me.PanelOk.TabIndex = 165
        '
        'BttnForeBack
        '
		Me.BttnForeBack.BackColor = System.Drawing.Color.Gainsboro
        Me.BttnForeBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnForeBack.Font = New System.Drawing.Font("Century", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnForeBack.ForeColor = System.Drawing.Color.Black
        Me.BttnForeBack.Location = New System.Drawing.Point(13, 12)
        Me.BttnForeBack.Name = "BttnForeBack"
        Me.BttnForeBack.Size = New System.Drawing.Size(98, 29)
        Me.BttnForeBack.TabIndex = 146
	    Me.BttnForeBack.Text = "Fond"
        Me.BttnForeBack.UseVisualStyleBackColor = False
        '
        'Form_PA2
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_PA2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dialog2"
        Me.PanelOk.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Friend WithEvents PanelOk As System.Windows.Forms.Panel
	Friend WithEvents BttnForeBack As System.Windows.Forms.Button
#End Region 
End Class
