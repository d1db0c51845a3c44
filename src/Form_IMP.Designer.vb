<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_IMP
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_IMP))
        Me.ListBoxImport = New System.Windows.Forms.ListBox()
        Me.BttnCan = New System.Windows.Forms.Button()
        Me.BttnRefOttOk = New System.Windows.Forms.Button()
        Me.BttnSuiv = New System.Windows.Forms.Button()
        Me.LstFlèches = New System.Windows.Forms.ImageList(Me.components)
        Me.BttnPrec = New System.Windows.Forms.Button()
        Me.BttnSupprim = New System.Windows.Forms.Button()
        Me.BttnExtensV = New System.Windows.Forms.Button()
        Me.CheckSaufBloqued = New System.Windows.Forms.CheckBox()
        Me.CheckSaufExterne = New System.Windows.Forms.CheckBox()
        Me.CheckSaufForced = New System.Windows.Forms.CheckBox()
        Me.CheckBloquedCompris = New System.Windows.Forms.CheckBox()
        Me.CheckExterneCompris = New System.Windows.Forms.CheckBox()
        Me.CheckForcedCompris = New System.Windows.Forms.CheckBox()
        Me.BttnFiltre = New System.Windows.Forms.Button()
        Me.BttnRenomm = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBoxImport
        '
        Me.ListBoxImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxImport.FormattingEnabled = True
        Me.ListBoxImport.ItemHeight = 15
        Me.ListBoxImport.Location = New System.Drawing.Point(12, 12)
        Me.ListBoxImport.Name = "ListBoxImport"
        Me.ListBoxImport.Size = New System.Drawing.Size(313, 154)
        Me.ListBoxImport.TabIndex = 0
        '
        'BttnCan
        '
        Me.BttnCan.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BttnCan.Font = New System.Drawing.Font("Constantia", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnCan.Location = New System.Drawing.Point(331, 12)
        Me.BttnCan.Name = "BttnCan"
        Me.BttnCan.Size = New System.Drawing.Size(103, 26)
        Me.BttnCan.TabIndex = 175
        Me.BttnCan.Text = "Quitter"
        Me.BttnCan.UseVisualStyleBackColor = True
        '
        'BttnRefOttOk
        '
        Me.BttnRefOttOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BttnRefOttOk.Location = New System.Drawing.Point(-129, -41)
        Me.BttnRefOttOk.Name = "BttnRefOttOk"
        Me.BttnRefOttOk.Size = New System.Drawing.Size(76, 24)
        Me.BttnRefOttOk.TabIndex = 255
        Me.BttnRefOttOk.Text = "Valider"
        Me.BttnRefOttOk.UseVisualStyleBackColor = True
        '
        'BttnSuiv
        '
        Me.BttnSuiv.FlatAppearance.BorderSize = 0
        Me.BttnSuiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnSuiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.BttnSuiv.ImageIndex = 1
        Me.BttnSuiv.ImageList = Me.LstFlèches
        Me.BttnSuiv.Location = New System.Drawing.Point(396, 43)
        Me.BttnSuiv.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnSuiv.Name = "BttnSuiv"
        Me.BttnSuiv.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnSuiv.Size = New System.Drawing.Size(38, 26)
        Me.BttnSuiv.TabIndex = 260
        Me.BttnSuiv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnSuiv.UseVisualStyleBackColor = True
        '
        'LstFlèches
        '
        Me.LstFlèches.ImageStream = CType(resources.GetObject("LstFlèches.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstFlèches.TransparentColor = System.Drawing.Color.Transparent
        Me.LstFlèches.Images.SetKeyName(0, "précédent - 02.png")
        Me.LstFlèches.Images.SetKeyName(1, "suivant - 02.png")
        Me.LstFlèches.Images.SetKeyName(2, "Flèche - 04 - Bas.png")
        Me.LstFlèches.Images.SetKeyName(3, "Flèche - 04 - Haut.png")
        '
        'BttnPrec
        '
        Me.BttnPrec.FlatAppearance.BorderSize = 0
        Me.BttnPrec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnPrec.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnPrec.ImageIndex = 0
        Me.BttnPrec.ImageList = Me.LstFlèches
        Me.BttnPrec.Location = New System.Drawing.Point(332, 43)
        Me.BttnPrec.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnPrec.Name = "BttnPrec"
        Me.BttnPrec.Padding = New System.Windows.Forms.Padding(1)
        Me.BttnPrec.Size = New System.Drawing.Size(38, 26)
        Me.BttnPrec.TabIndex = 259
        Me.BttnPrec.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BttnPrec.UseVisualStyleBackColor = True
        '
        'BttnSupprim
        '
        Me.BttnSupprim.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BttnSupprim.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.BttnSupprim.Location = New System.Drawing.Point(332, 106)
        Me.BttnSupprim.Name = "BttnSupprim"
        Me.BttnSupprim.Size = New System.Drawing.Size(102, 26)
        Me.BttnSupprim.TabIndex = 261
        Me.BttnSupprim.Text = "Supprimer"
        Me.BttnSupprim.UseVisualStyleBackColor = True
        '
        'BttnExtensV
        '
        Me.BttnExtensV.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.BttnExtensV.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BttnExtensV.FlatAppearance.BorderSize = 0
        Me.BttnExtensV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BttnExtensV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.BttnExtensV.ForeColor = System.Drawing.Color.Transparent
        Me.BttnExtensV.Location = New System.Drawing.Point(364, 141)
        Me.BttnExtensV.Margin = New System.Windows.Forms.Padding(2)
        Me.BttnExtensV.Name = "BttnExtensV"
        Me.BttnExtensV.Size = New System.Drawing.Size(35, 25)
        Me.BttnExtensV.TabIndex = 262
        Me.BttnExtensV.UseVisualStyleBackColor = False
        '
        'CheckSaufBloqued
        '
        Me.CheckSaufBloqued.AutoSize = True
        Me.CheckSaufBloqued.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufBloqued.Location = New System.Drawing.Point(12, 218)
        Me.CheckSaufBloqued.Name = "CheckSaufBloqued"
        Me.CheckSaufBloqued.Size = New System.Drawing.Size(62, 19)
        Me.CheckSaufBloqued.TabIndex = 264
        Me.CheckSaufBloqued.Text = "Sauf ..."
        Me.CheckSaufBloqued.UseVisualStyleBackColor = True
        '
        'CheckSaufExterne
        '
        Me.CheckSaufExterne.AutoSize = True
        Me.CheckSaufExterne.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufExterne.Location = New System.Drawing.Point(12, 243)
        Me.CheckSaufExterne.Name = "CheckSaufExterne"
        Me.CheckSaufExterne.Size = New System.Drawing.Size(62, 19)
        Me.CheckSaufExterne.TabIndex = 265
        Me.CheckSaufExterne.Text = "Sauf ..."
        Me.CheckSaufExterne.UseVisualStyleBackColor = True
        '
        'CheckSaufForced
        '
        Me.CheckSaufForced.AutoSize = True
        Me.CheckSaufForced.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSaufForced.Location = New System.Drawing.Point(12, 268)
        Me.CheckSaufForced.Name = "CheckSaufForced"
        Me.CheckSaufForced.Size = New System.Drawing.Size(62, 19)
        Me.CheckSaufForced.TabIndex = 266
        Me.CheckSaufForced.Text = "Sauf ..."
        Me.CheckSaufForced.UseVisualStyleBackColor = True
        '
        'CheckBloquedCompris
        '
        Me.CheckBloquedCompris.AutoSize = True
        Me.CheckBloquedCompris.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBloquedCompris.Location = New System.Drawing.Point(206, 218)
        Me.CheckBloquedCompris.Name = "CheckBloquedCompris"
        Me.CheckBloquedCompris.Size = New System.Drawing.Size(83, 19)
        Me.CheckBloquedCompris.TabIndex = 267
        Me.CheckBloquedCompris.Text = "... compris"
        Me.CheckBloquedCompris.UseVisualStyleBackColor = True
        '
        'CheckExterneCompris
        '
        Me.CheckExterneCompris.AutoSize = True
        Me.CheckExterneCompris.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckExterneCompris.Location = New System.Drawing.Point(206, 243)
        Me.CheckExterneCompris.Name = "CheckExterneCompris"
        Me.CheckExterneCompris.Size = New System.Drawing.Size(83, 19)
        Me.CheckExterneCompris.TabIndex = 268
        Me.CheckExterneCompris.Text = "... compris"
        Me.CheckExterneCompris.UseVisualStyleBackColor = True
        '
        'CheckForcedCompris
        '
        Me.CheckForcedCompris.AutoSize = True
        Me.CheckForcedCompris.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckForcedCompris.Location = New System.Drawing.Point(206, 268)
        Me.CheckForcedCompris.Name = "CheckForcedCompris"
        Me.CheckForcedCompris.Size = New System.Drawing.Size(83, 19)
        Me.CheckForcedCompris.TabIndex = 313
        Me.CheckForcedCompris.Text = "... compris"
        Me.CheckForcedCompris.UseVisualStyleBackColor = True
        '
        'BttnFiltre
        '
        Me.BttnFiltre.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BttnFiltre.Font = New System.Drawing.Font("Constantia", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BttnFiltre.Location = New System.Drawing.Point(12, 186)
        Me.BttnFiltre.Name = "BttnFiltre"
        Me.BttnFiltre.Size = New System.Drawing.Size(136, 24)
        Me.BttnFiltre.TabIndex = 315
        Me.BttnFiltre.Text = "Tout importer"
        Me.BttnFiltre.UseVisualStyleBackColor = True
        '
        'BttnRenomm
        '
        Me.BttnRenomm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BttnRenomm.Font = New System.Drawing.Font("Constantia", 11.25!)
        Me.BttnRenomm.Location = New System.Drawing.Point(332, 74)
        Me.BttnRenomm.Name = "BttnRenomm"
        Me.BttnRenomm.Size = New System.Drawing.Size(102, 26)
        Me.BttnRenomm.TabIndex = 316
        Me.BttnRenomm.Text = "Renommer"
        Me.BttnRenomm.UseVisualStyleBackColor = True
        '
        'Form_IMP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 298)
        Me.ControlBox = False
        Me.Controls.Add(Me.BttnRenomm)
        Me.Controls.Add(Me.BttnFiltre)
        Me.Controls.Add(Me.CheckForcedCompris)
        Me.Controls.Add(Me.CheckExterneCompris)
        Me.Controls.Add(Me.CheckBloquedCompris)
        Me.Controls.Add(Me.CheckSaufForced)
        Me.Controls.Add(Me.CheckSaufExterne)
        Me.Controls.Add(Me.CheckSaufBloqued)
        Me.Controls.Add(Me.BttnExtensV)
        Me.Controls.Add(Me.BttnSupprim)
        Me.Controls.Add(Me.BttnSuiv)
        Me.Controls.Add(Me.BttnPrec)
        Me.Controls.Add(Me.BttnRefOttOk)
        Me.Controls.Add(Me.BttnCan)
        Me.Controls.Add(Me.ListBoxImport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_IMP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importation de planning."
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListBoxImport As System.Windows.Forms.ListBox
    Friend WithEvents BttnCan As System.Windows.Forms.Button
    Friend WithEvents BttnRefOttOk As System.Windows.Forms.Button
    Friend WithEvents BttnSuiv As System.Windows.Forms.Button
    Friend WithEvents BttnPrec As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents BttnSupprim As System.Windows.Forms.Button
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
    Friend WithEvents CheckSaufBloqued As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSaufExterne As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSaufForced As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBloquedCompris As System.Windows.Forms.CheckBox
    Friend WithEvents CheckExterneCompris As System.Windows.Forms.CheckBox
    Friend WithEvents CheckForcedCompris As System.Windows.Forms.CheckBox
    Friend WithEvents BttnFiltre As System.Windows.Forms.Button
    Friend WithEvents BttnRenomm As System.Windows.Forms.Button
End Class
