<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AID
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_AID))
        Me.LstIcones = New System.Windows.Forms.ImageList(Me.components)
        Me.TS_AID = New System.Windows.Forms.ToolStrip()
        Me.TSLbl_Index = New System.Windows.Forms.ToolStripLabel()
        Me.TSCombo_Index = New System.Windows.Forms.ToolStripComboBox()
        Me.TSLblSep_1 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_BttnPréc = New System.Windows.Forms.ToolStripButton()
        Me.TSLblSep_3 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_BttnSuiv = New System.Windows.Forms.ToolStripButton()
        Me.TSLblSep_2 = New System.Windows.Forms.ToolStripLabel()
        Me.TSLbl_NoPage = New System.Windows.Forms.ToolStripLabel()
        Me.TSLblSep_4 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_CaleGauche = New System.Windows.Forms.ToolStripButton()
        Me.TSLblSep_5 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_CaleHaut = New System.Windows.Forms.ToolStripButton()
        Me.TSLblSep_6 = New System.Windows.Forms.ToolStripLabel()
        Me.TS_CaleDroit = New System.Windows.Forms.ToolStripButton()
        Me.PicturBoxAID = New System.Windows.Forms.PictureBox()
        Me.TSSB_Aide = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSMI_LesVacations = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_LesAgents = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_LesPrestations = New System.Windows.Forms.ToolStripMenuItem()
        Me.TS_AID.SuspendLayout()
        CType(Me.PicturBoxAID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstIcones
        '
        Me.LstIcones.ImageStream = CType(resources.GetObject("LstIcones.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstIcones.TransparentColor = System.Drawing.Color.Transparent
        Me.LstIcones.Images.SetKeyName(0, "Flèche 01 - préc - petit.bmp")
        Me.LstIcones.Images.SetKeyName(1, "Flèche 01 - suiv - petit.bmp")
        Me.LstIcones.Images.SetKeyName(2, "Flèche 01 - caler gauche.bmp")
        Me.LstIcones.Images.SetKeyName(3, "Flèche 01 - caler droit.bmp")
        '
        'TS_AID
        '
        Me.TS_AID.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSLbl_Index, Me.TSCombo_Index, Me.TSLblSep_1, Me.TS_BttnPréc, Me.TSLblSep_3, Me.TS_BttnSuiv, Me.TSLblSep_2, Me.TSLbl_NoPage, Me.TSLblSep_4, Me.TS_CaleGauche, Me.TSLblSep_5, Me.TS_CaleHaut, Me.TSLblSep_6, Me.TS_CaleDroit})
        Me.TS_AID.Location = New System.Drawing.Point(0, 0)
        Me.TS_AID.Name = "TS_AID"
        Me.TS_AID.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TS_AID.Size = New System.Drawing.Size(938, 25)
        Me.TS_AID.TabIndex = 7
        Me.TS_AID.Text = "ToolStrip1"
        '
        'TSLbl_Index
        '
        Me.TSLbl_Index.Name = "TSLbl_Index"
        Me.TSLbl_Index.Size = New System.Drawing.Size(48, 22)
        Me.TSLbl_Index.Text = "  Index  "
        '
        'TSCombo_Index
        '
        Me.TSCombo_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TSCombo_Index.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.TSCombo_Index.Name = "TSCombo_Index"
        Me.TSCombo_Index.Size = New System.Drawing.Size(170, 25)
        '
        'TSLblSep_1
        '
        Me.TSLblSep_1.Name = "TSLblSep_1"
        Me.TSLblSep_1.Size = New System.Drawing.Size(40, 22)
        Me.TSLblSep_1.Text = "           "
        '
        'TS_BttnPréc
        '
        Me.TS_BttnPréc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TS_BttnPréc.Image = My.Resources.Resources.Flèche_01___préc___petit
        Me.TS_BttnPréc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_BttnPréc.Name = "TS_BttnPréc"
        Me.TS_BttnPréc.Size = New System.Drawing.Size(23, 22)
        '
        'TSLblSep_3
        '
        Me.TSLblSep_3.Name = "TSLblSep_3"
        Me.TSLblSep_3.Size = New System.Drawing.Size(16, 22)
        Me.TSLblSep_3.Text = "   "
        '
        'TS_BttnSuiv
        '
        Me.TS_BttnSuiv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TS_BttnSuiv.Image = My.Resources.Resources.Flèche_01___suiv___petit
        Me.TS_BttnSuiv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_BttnSuiv.Name = "TS_BttnSuiv"
        Me.TS_BttnSuiv.Size = New System.Drawing.Size(23, 22)
        '
        'TSLblSep_2
        '
        Me.TSLblSep_2.Name = "TSLblSep_2"
        Me.TSLblSep_2.Size = New System.Drawing.Size(37, 22)
        Me.TSLblSep_2.Text = "          "
        '
        'TSLbl_NoPage
        '
        Me.TSLbl_NoPage.Name = "TSLbl_NoPage"
        Me.TSLbl_NoPage.Size = New System.Drawing.Size(56, 22)
        Me.TSLbl_NoPage.Text = "Page - 01"
        '
        'TSLblSep_4
        '
        Me.TSLblSep_4.Name = "TSLblSep_4"
        Me.TSLblSep_4.Size = New System.Drawing.Size(40, 22)
        Me.TSLblSep_4.Text = "           "
        '
        'TS_CaleGauche
        '
        Me.TS_CaleGauche.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TS_CaleGauche.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TS_CaleGauche.Image = CType(resources.GetObject("TS_CaleGauche.Image"), System.Drawing.Image)
        Me.TS_CaleGauche.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_CaleGauche.Name = "TS_CaleGauche"
        Me.TS_CaleGauche.Size = New System.Drawing.Size(23, 22)
        Me.TS_CaleGauche.Text = "Caler à gauche"
        '
        'TSLblSep_5
        '
        Me.TSLblSep_5.Name = "TSLblSep_5"
        Me.TSLblSep_5.Size = New System.Drawing.Size(13, 22)
        Me.TSLblSep_5.Text = "  "
        '
        'TS_CaleHaut
        '
        Me.TS_CaleHaut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TS_CaleHaut.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TS_CaleHaut.Image = CType(resources.GetObject("TS_CaleHaut.Image"), System.Drawing.Image)
        Me.TS_CaleHaut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_CaleHaut.Name = "TS_CaleHaut"
        Me.TS_CaleHaut.Size = New System.Drawing.Size(23, 22)
        Me.TS_CaleHaut.Text = "Centrer verticalement"
        '
        'TSLblSep_6
        '
        Me.TSLblSep_6.Name = "TSLblSep_6"
        Me.TSLblSep_6.Size = New System.Drawing.Size(13, 22)
        Me.TSLblSep_6.Text = "  "
        '
        'TS_CaleDroit
        '
        Me.TS_CaleDroit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TS_CaleDroit.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TS_CaleDroit.Image = CType(resources.GetObject("TS_CaleDroit.Image"), System.Drawing.Image)
        Me.TS_CaleDroit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TS_CaleDroit.Name = "TS_CaleDroit"
        Me.TS_CaleDroit.Size = New System.Drawing.Size(23, 22)
        Me.TS_CaleDroit.Text = "Caler à droite"
        '
        'PicturBoxAID
        '
        Me.PicturBoxAID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        Me.PicturBoxAID.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicturBoxAID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicturBoxAID.InitialImage = Nothing
        Me.PicturBoxAID.Location = New System.Drawing.Point(12, 49)
        Me.PicturBoxAID.Name = "PicturBoxAID"
        Me.PicturBoxAID.Size = New System.Drawing.Size(914, 521)
        Me.PicturBoxAID.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicturBoxAID.TabIndex = 0
        Me.PicturBoxAID.TabStop = False
        '
        'TSSB_Aide
        '
        Me.TSSB_Aide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSB_Aide.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_LesVacations, Me.TSMI_LesAgents, Me.TSMI_LesPrestations})
        Me.TSSB_Aide.Image = CType(resources.GetObject("TSSB_Aide.Image"), System.Drawing.Image)
        Me.TSSB_Aide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSB_Aide.Name = "TSSB_Aide"
        Me.TSSB_Aide.Size = New System.Drawing.Size(32, 22)
        Me.TSSB_Aide.Text = "ToolStripSplitButton1"
        '
        'TSMI_LesVacations
        '
        Me.TSMI_LesVacations.Name = "TSMI_LesVacations"
        Me.TSMI_LesVacations.Size = New System.Drawing.Size(152, 22)
        Me.TSMI_LesVacations.Text = "Les Tâches"
        '
        'TSMI_LesAgents
        '
        Me.TSMI_LesAgents.Name = "TSMI_LesAgents"
        Me.TSMI_LesAgents.Size = New System.Drawing.Size(152, 22)
        Me.TSMI_LesAgents.Text = "Les Agents"
        '
        'TSMI_LesPrestations
        '
        Me.TSMI_LesPrestations.Name = "TSMI_LesPrestations"
        Me.TSMI_LesPrestations.Size = New System.Drawing.Size(152, 22)
        Me.TSMI_LesPrestations.Text = "Les Prestations"
        '
        'Form_AID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(938, 582)
        Me.Controls.Add(Me.TS_AID)
        Me.Controls.Add(Me.PicturBoxAID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_AID"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TS_AID.ResumeLayout(False)
        Me.TS_AID.PerformLayout()
        CType(Me.PicturBoxAID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicturBoxAID As System.Windows.Forms.PictureBox
    Friend WithEvents LstIcones As System.Windows.Forms.ImageList
    Friend WithEvents TS_AID As System.Windows.Forms.ToolStrip
    Friend WithEvents TSSB_Aide As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSMI_LesAgents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_LesVacations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_LesPrestations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSLblSep_1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_BttnPréc As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLblSep_3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_BttnSuiv As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLbl_NoPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSLblSep_2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSCombo_Index As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TSLbl_Index As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSLblSep_4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_CaleGauche As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLblSep_5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_CaleHaut As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSLblSep_6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TS_CaleDroit As System.Windows.Forms.ToolStripButton
End Class
