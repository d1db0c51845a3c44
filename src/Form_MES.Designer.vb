<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_MES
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
        Me.LblControlCpt = New System.Windows.Forms.Label()
        Me.LblControlReg = New System.Windows.Forms.Label()
        Me.LblControlAtt = New System.Windows.Forms.Label()
        Me.Bttn_Attrib = New System.Windows.Forms.Button()
        Me.Bttn_Regle = New System.Windows.Forms.Button()
        Me.Bttn_Param = New System.Windows.Forms.Button()
        Me.LblDéfautAtt = New System.Windows.Forms.Label()
        Me.LblDéfautReg = New System.Windows.Forms.Label()
        Me.LblDéfautCpt = New System.Windows.Forms.Label()
        Me.LblDéfautHer = New System.Windows.Forms.Label()
        Me.LblControlHer = New System.Windows.Forms.Label()
        Me.LblDéfautOcc = New System.Windows.Forms.Label()
        Me.LblControlOcc = New System.Windows.Forms.Label()
        Me.LblDéfautLib = New System.Windows.Forms.Label()
        Me.LblControlLib = New System.Windows.Forms.Label()
        Me.BttnSel = New System.Windows.Forms.Button()
        Me.LblZonSelect = New System.Windows.Forms.Label()
        Me.BttnLin = New System.Windows.Forms.Button()
        Me.BttnCyc = New System.Windows.Forms.Button()
        Me.BttnLoc = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblControlCpt
        '
        Me.LblControlCpt.AutoSize = True
        Me.LblControlCpt.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlCpt.Location = New System.Drawing.Point(49, 133)
        Me.LblControlCpt.Name = "LblControlCpt"
        Me.LblControlCpt.Size = New System.Drawing.Size(329, 22)
        Me.LblControlCpt.TabIndex = 220
        Me.LblControlCpt.Text = "Maximum d'heures travaillées consécutivement"
        '
        'LblControlReg
        '
        Me.LblControlReg.AutoSize = True
        Me.LblControlReg.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlReg.Location = New System.Drawing.Point(49, 54)
        Me.LblControlReg.Name = "LblControlReg"
        Me.LblControlReg.Size = New System.Drawing.Size(235, 22)
        Me.LblControlReg.TabIndex = 221
        Me.LblControlReg.Text = "Respect des règles entre les tâches"
        '
        'LblControlAtt
        '
        Me.LblControlAtt.AutoSize = True
        Me.LblControlAtt.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlAtt.Location = New System.Drawing.Point(49, 94)
        Me.LblControlAtt.Name = "LblControlAtt"
        Me.LblControlAtt.Size = New System.Drawing.Size(268, 22)
        Me.LblControlAtt.TabIndex = 222
        Me.LblControlAtt.Text = "Conformité de l'attributions des tâches"
        '
        'Bttn_Attrib
        '
        Me.Bttn_Attrib.FlatAppearance.BorderSize = 2
        Me.Bttn_Attrib.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Attrib.Location = New System.Drawing.Point(8, 91)
        Me.Bttn_Attrib.Name = "Bttn_Attrib"
        Me.Bttn_Attrib.Size = New System.Drawing.Size(35, 25)
        Me.Bttn_Attrib.TabIndex = 277
        Me.Bttn_Attrib.UseVisualStyleBackColor = True
        '
        'Bttn_Regle
        '
        Me.Bttn_Regle.FlatAppearance.BorderSize = 2
        Me.Bttn_Regle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Regle.Location = New System.Drawing.Point(8, 54)
        Me.Bttn_Regle.Name = "Bttn_Regle"
        Me.Bttn_Regle.Size = New System.Drawing.Size(35, 25)
        Me.Bttn_Regle.TabIndex = 276
        Me.Bttn_Regle.UseVisualStyleBackColor = True
        '
        'Bttn_Param
        '
        Me.Bttn_Param.FlatAppearance.BorderSize = 2
        Me.Bttn_Param.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_Param.Location = New System.Drawing.Point(8, 130)
        Me.Bttn_Param.Name = "Bttn_Param"
        Me.Bttn_Param.Size = New System.Drawing.Size(35, 25)
        Me.Bttn_Param.TabIndex = 275
        Me.Bttn_Param.UseVisualStyleBackColor = True
        '
        'LblDéfautAtt
        '
        Me.LblDéfautAtt.AutoSize = True
        Me.LblDéfautAtt.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblDéfautAtt.Location = New System.Drawing.Point(564, 94)
        Me.LblDéfautAtt.Name = "LblDéfautAtt"
        Me.LblDéfautAtt.Size = New System.Drawing.Size(90, 22)
        Me.LblDéfautAtt.TabIndex = 280
        Me.LblDéfautAtt.Text = "2 anomalies"
        '
        'LblDéfautReg
        '
        Me.LblDéfautReg.AutoSize = True
        Me.LblDéfautReg.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDéfautReg.Location = New System.Drawing.Point(564, 57)
        Me.LblDéfautReg.Name = "LblDéfautReg"
        Me.LblDéfautReg.Size = New System.Drawing.Size(90, 22)
        Me.LblDéfautReg.TabIndex = 279
        Me.LblDéfautReg.Text = "4 anomalies"
        '
        'LblDéfautCpt
        '
        Me.LblDéfautCpt.AutoSize = True
        Me.LblDéfautCpt.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDéfautCpt.Location = New System.Drawing.Point(564, 133)
        Me.LblDéfautCpt.Name = "LblDéfautCpt"
        Me.LblDéfautCpt.Size = New System.Drawing.Size(84, 22)
        Me.LblDéfautCpt.TabIndex = 278
        Me.LblDéfautCpt.Text = "1 anomalie"
        '
        'LblDéfautHer
        '
        Me.LblDéfautHer.AutoSize = True
        Me.LblDéfautHer.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDéfautHer.Location = New System.Drawing.Point(564, 174)
        Me.LblDéfautHer.Name = "LblDéfautHer"
        Me.LblDéfautHer.Size = New System.Drawing.Size(84, 22)
        Me.LblDéfautHer.TabIndex = 282
        Me.LblDéfautHer.Text = "1 anomalie"
        '
        'LblControlHer
        '
        Me.LblControlHer.AutoSize = True
        Me.LblControlHer.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlHer.Location = New System.Drawing.Point(49, 174)
        Me.LblControlHer.Name = "LblControlHer"
        Me.LblControlHer.Size = New System.Drawing.Size(486, 22)
        Me.LblControlHer.TabIndex = 281
        Me.LblControlHer.Text = "Respect du compteur hebdomadaire / de l'amplitude horaire maximale"
        '
        'LblDéfautOcc
        '
        Me.LblDéfautOcc.AutoSize = True
        Me.LblDéfautOcc.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDéfautOcc.Location = New System.Drawing.Point(564, 214)
        Me.LblDéfautOcc.Name = "LblDéfautOcc"
        Me.LblDéfautOcc.Size = New System.Drawing.Size(84, 22)
        Me.LblDéfautOcc.TabIndex = 284
        Me.LblDéfautOcc.Text = "1 anomalie"
        '
        'LblControlOcc
        '
        Me.LblControlOcc.AutoSize = True
        Me.LblControlOcc.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlOcc.Location = New System.Drawing.Point(49, 214)
        Me.LblControlOcc.Name = "LblControlOcc"
        Me.LblControlOcc.Size = New System.Drawing.Size(319, 22)
        Me.LblControlOcc.TabIndex = 283
        Me.LblControlOcc.Text = "Maximum de jours travaillés consécutivement"
        '
        'LblDéfautLib
        '
        Me.LblDéfautLib.AutoSize = True
        Me.LblDéfautLib.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDéfautLib.Location = New System.Drawing.Point(564, 250)
        Me.LblDéfautLib.Name = "LblDéfautLib"
        Me.LblDéfautLib.Size = New System.Drawing.Size(84, 22)
        Me.LblDéfautLib.TabIndex = 286
        Me.LblDéfautLib.Text = "1 anomalie"
        '
        'LblControlLib
        '
        Me.LblControlLib.AutoSize = True
        Me.LblControlLib.Font = New System.Drawing.Font("Palatino Linotype", 12.0!)
        Me.LblControlLib.Location = New System.Drawing.Point(49, 250)
        Me.LblControlLib.Name = "LblControlLib"
        Me.LblControlLib.Size = New System.Drawing.Size(276, 22)
        Me.LblControlLib.TabIndex = 285
        Me.LblControlLib.Text = "Maximum de jours de repos consécutifs"
        '
        'BttnSel
        '
        Me.BttnSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnSel.Location = New System.Drawing.Point(148, 12)
        Me.BttnSel.Name = "BttnSel"
        Me.BttnSel.Size = New System.Drawing.Size(100, 26)
        Me.BttnSel.TabIndex = 287
        Me.BttnSel.Text = "Sélection"
        Me.BttnSel.UseVisualStyleBackColor = True
        '
        'LblZonSelect
        '
        Me.LblZonSelect.AutoSize = True
        Me.LblZonSelect.Font = New System.Drawing.Font("Constantia", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblZonSelect.Location = New System.Drawing.Point(12, 15)
        Me.LblZonSelect.Name = "LblZonSelect"
        Me.LblZonSelect.Size = New System.Drawing.Size(130, 19)
        Me.LblZonSelect.TabIndex = 288
        Me.LblZonSelect.Text = "Zone contrôlée :"
        '
        'BttnLin
        '
        Me.BttnLin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnLin.Location = New System.Drawing.Point(361, 12)
        Me.BttnLin.Name = "BttnLin"
        Me.BttnLin.Size = New System.Drawing.Size(100, 26)
        Me.BttnLin.TabIndex = 289
        Me.BttnLin.Text = "Ligne"
        Me.BttnLin.UseVisualStyleBackColor = True
        '
        'BttnCyc
        '
        Me.BttnCyc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnCyc.Location = New System.Drawing.Point(467, 12)
        Me.BttnCyc.Name = "BttnCyc"
        Me.BttnCyc.Size = New System.Drawing.Size(100, 26)
        Me.BttnCyc.TabIndex = 290
        Me.BttnCyc.Text = "Cycle"
        Me.BttnCyc.UseVisualStyleBackColor = True
        '
        'BttnLoc
        '
        Me.BttnLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnLoc.Location = New System.Drawing.Point(255, 12)
        Me.BttnLoc.Name = "BttnLoc"
        Me.BttnLoc.Size = New System.Drawing.Size(100, 26)
        Me.BttnLoc.TabIndex = 291
        Me.BttnLoc.Text = "Semaine"
        Me.BttnLoc.UseVisualStyleBackColor = True
        '
        'Form_MES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 281)
        Me.Controls.Add(Me.BttnLoc)
        Me.Controls.Add(Me.BttnCyc)
        Me.Controls.Add(Me.BttnLin)
        Me.Controls.Add(Me.LblZonSelect)
        Me.Controls.Add(Me.BttnSel)
        Me.Controls.Add(Me.LblDéfautLib)
        Me.Controls.Add(Me.LblControlLib)
        Me.Controls.Add(Me.LblDéfautOcc)
        Me.Controls.Add(Me.LblControlOcc)
        Me.Controls.Add(Me.LblDéfautHer)
        Me.Controls.Add(Me.LblControlHer)
        Me.Controls.Add(Me.LblDéfautAtt)
        Me.Controls.Add(Me.LblDéfautReg)
        Me.Controls.Add(Me.LblDéfautCpt)
        Me.Controls.Add(Me.Bttn_Attrib)
        Me.Controls.Add(Me.Bttn_Regle)
        Me.Controls.Add(Me.Bttn_Param)
        Me.Controls.Add(Me.LblControlAtt)
        Me.Controls.Add(Me.LblControlReg)
        Me.Controls.Add(Me.LblControlCpt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(0, 100)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_MES"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contrôle des cellules"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblControlCpt As System.Windows.Forms.Label
    Friend WithEvents LblControlReg As System.Windows.Forms.Label
    Friend WithEvents LblControlAtt As System.Windows.Forms.Label
    Friend WithEvents Bttn_Attrib As System.Windows.Forms.Button
    Friend WithEvents Bttn_Regle As System.Windows.Forms.Button
    Friend WithEvents Bttn_Param As System.Windows.Forms.Button
    Friend WithEvents LblDéfautAtt As System.Windows.Forms.Label
    Friend WithEvents LblDéfautReg As System.Windows.Forms.Label
    Friend WithEvents LblDéfautCpt As System.Windows.Forms.Label
    Friend WithEvents LblDéfautHer As System.Windows.Forms.Label
    Friend WithEvents LblControlHer As System.Windows.Forms.Label
    Friend WithEvents LblDéfautOcc As System.Windows.Forms.Label
    Friend WithEvents LblControlOcc As System.Windows.Forms.Label
    Friend WithEvents LblDéfautLib As System.Windows.Forms.Label
    Friend WithEvents LblControlLib As System.Windows.Forms.Label
    Friend WithEvents BttnSel As System.Windows.Forms.Button
    Friend WithEvents LblZonSelect As System.Windows.Forms.Label
    Friend WithEvents BttnLin As System.Windows.Forms.Button
    Friend WithEvents BttnCyc As System.Windows.Forms.Button
    Friend WithEvents BttnLoc As System.Windows.Forms.Button
End Class
