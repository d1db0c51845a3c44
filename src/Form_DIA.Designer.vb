<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DIA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DIA))
        Me.Réponse = New System.Windows.Forms.TextBox()
        Me.Message_01 = New System.Windows.Forms.Label()
        Me.BttnCan = New System.Windows.Forms.Button()
        Me.BttnOk = New System.Windows.Forms.Button()
        Me.PanelBas = New System.Windows.Forms.Panel()
        Me.BttnPanelNon = New System.Windows.Forms.Button()
        Me.BttnPanelOui = New System.Windows.Forms.Button()
        Me.Message_02 = New System.Windows.Forms.Label()
        Me.BttnImage = New System.Windows.Forms.Button()
        Me.PetitIconList = New System.Windows.Forms.ImageList(Me.components)
        Me.Signe = New System.Windows.Forms.Label()
        Me.GrosIconList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GrosIconList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.GrosIconList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelBas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Réponse
        '
        Me.Réponse.BackColor = System.Drawing.Color.White
        Me.Réponse.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.Réponse, "Réponse")
        Me.Réponse.Name = "Réponse"
        '
        'Message_01
        '
        resources.ApplyResources(Me.Message_01, "Message_01")
        Me.Message_01.Name = "Message_01"
        '
        'BttnCan
        '
        resources.ApplyResources(Me.BttnCan, "BttnCan")
        Me.BttnCan.Name = "BttnCan"
        Me.BttnCan.UseVisualStyleBackColor = True
        '
        'BttnOk
        '
        resources.ApplyResources(Me.BttnOk, "BttnOk")
        Me.BttnOk.Name = "BttnOk"
        Me.BttnOk.UseVisualStyleBackColor = True
        '
        'PanelBas
        '
        resources.ApplyResources(Me.PanelBas, "PanelBas")
        Me.PanelBas.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PanelBas.Controls.Add(Me.BttnPanelNon)
        Me.PanelBas.Controls.Add(Me.BttnPanelOui)
        Me.PanelBas.Name = "PanelBas"
        '
        'BttnPanelNon
        '
        resources.ApplyResources(Me.BttnPanelNon, "BttnPanelNon")
        Me.BttnPanelNon.Name = "BttnPanelNon"
        Me.BttnPanelNon.UseVisualStyleBackColor = True
        '
        'BttnPanelOui
        '
        resources.ApplyResources(Me.BttnPanelOui, "BttnPanelOui")
        Me.BttnPanelOui.Name = "BttnPanelOui"
        Me.BttnPanelOui.UseVisualStyleBackColor = True
        '
        'Message_02
        '
        resources.ApplyResources(Me.Message_02, "Message_02")
        Me.Message_02.Name = "Message_02"
        '
        'BttnImage
        '
        Me.BttnImage.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.BttnImage, "BttnImage")
        Me.BttnImage.ForeColor = System.Drawing.SystemColors.Control
        Me.BttnImage.ImageList = Me.PetitIconList
        Me.BttnImage.Name = "BttnImage"
        Me.BttnImage.UseVisualStyleBackColor = True
        '
        'PetitIconList
        '
        Me.PetitIconList.ImageStream = CType(resources.GetObject("PetitIconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.PetitIconList.TransparentColor = System.Drawing.Color.Transparent
        Me.PetitIconList.Images.SetKeyName(0, "Information - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(1, "Interdit 2 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(2, "Triangle Exclam Orange - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(3, "Triangle Exclam Rouge - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(4, "Question - Blanc  55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(5, "Ampoule 1 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(6, "Enregistrer - 01 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(7, "Enregistrer - 02 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(8, "Doigt levé - 04 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(9, "Ecrire 03 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(10, "Taille - Blanc - 55_45 - inv.jpg")
        Me.PetitIconList.Images.SetKeyName(11, "Arrêt - 01 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(12, "Stop - 01 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(13, "Import - 08 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(14, "Import Mod - 03 Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(15, "Déçu Quitter Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(16, "Triste Quitter - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(17, "Coeur 13 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(18, "Perplexe 2 Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(19, "Sans moi 2 - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(20, "Clin d'oeil - blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(21, "Coeur - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(22, "Moqueur - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(23, "Douteux Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(24, "Perdu - 00 Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(25, "Surpris - 00 Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(26, "Pas ça - 00 Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(27, "Triste 3 Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(28, "Timide - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(29, "Sceptique Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(30, "Pas bien - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(31, "Soupçon Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(32, "Certe Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(33, "Pasposs Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(34, "Ecoutez 2 - Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(35, "Cacher Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(36, "Stressé Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(37, "Pas Glop - Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(38, "Réprob - Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(39, "Tendu - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(40, "Déçu Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(41, "Casse tête - Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(42, "Craque Blanc - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(43, "Colère Blanc - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(44, "Information - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(45, "Interdit 2 - Gris  55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(46, "Triangle Exclam Orange - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(47, "Triangle Exclam Rouge - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(48, "Question - Gris  55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(49, "Ampoule 1 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(50, "Enregistrer - 01 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(51, "Enregistrer - 02 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(52, "Doigt levé - 04 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(53, "Ecrire 03 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(54, "Taille - Gris - 55_45 inv.jpg")
        Me.PetitIconList.Images.SetKeyName(55, "Arrêt - 01 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(56, "Stop - 01 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(57, "Import - 08 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(58, "Import Mod - 03 Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(59, "Déçu Quitter Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(60, "Triste Quitter - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(61, "Coeur 13 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(62, "Perplexe 2 Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(63, "Sans moi 2 - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(64, "Clin d'oeil - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(65, "Coeur - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(66, "Moqueur - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(67, "Douteux Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(68, "Perdu - 00 Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(69, "Surpris - 00 Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(70, "Pas ça - 00 Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(71, "Triste 3 Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(72, "Timide - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(73, "Sceptique Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(74, "Pas bien - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(75, "Soupçon Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(76, "Certe Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(77, "Pasposs Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(78, "Ecoutez 2 - Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(79, "Cacher Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(80, "Stressé Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(81, "Pas Glop - Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(82, "Réprob - Gris - v - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(83, "Tendu - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(84, "Déçu Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(85, "Casse tête - Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(86, "Craque Gris - 55_45.jpg")
        Me.PetitIconList.Images.SetKeyName(87, "Colère Gris - v - 55_45.jpg")
        '
        'Signe
        '
        resources.ApplyResources(Me.Signe, "Signe")
        Me.Signe.Name = "Signe"
        '
        'GrosIconList1
        '
        Me.GrosIconList1.ImageStream = CType(resources.GetObject("GrosIconList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.GrosIconList1.TransparentColor = System.Drawing.Color.Transparent
        Me.GrosIconList1.Images.SetKeyName(0, "Cerveau - 03 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(1, "Stagne - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(2, "Prepa 01 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(3, "Engrenage Blanc - 02 - 55_45.jpg")
        Me.GrosIconList1.Images.SetKeyName(4, "Attente 01 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(5, "Affichage - 01 - 80_75.jpg")
        Me.GrosIconList1.Images.SetKeyName(6, "Occupé - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(7, "Col - 01 - Blanc - 85_70 -.jpg")
        Me.GrosIconList1.Images.SetKeyName(8, "Abstract - 01 - blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(9, "Admin - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(10, "Cerveau - 03 - Gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(11, "Stagne - 01 - Gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(12, "Prepa 01 - Gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(13, "Engrenage Gris - 02 - 55_45.jpg")
        Me.GrosIconList1.Images.SetKeyName(14, "Attente 01 - Gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(15, "Affichage - 01 - 80_75.jpg")
        Me.GrosIconList1.Images.SetKeyName(16, "Occupé - 01 - Gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(17, "Col - 01 - Gris - 85_70 -.jpg")
        Me.GrosIconList1.Images.SetKeyName(18, "Abstract - 01 - gris - 85_70.jpg")
        Me.GrosIconList1.Images.SetKeyName(19, "Admin - 01 - Gris - 85_70.jpg")
        '
        'GrosIconList3
        '
        Me.GrosIconList3.ImageStream = CType(resources.GetObject("GrosIconList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.GrosIconList3.TransparentColor = System.Drawing.Color.Transparent
        Me.GrosIconList3.Images.SetKeyName(0, "Cerveau Cligno - 02 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(1, "Stagne cligno - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(2, "Prepa Cligno 01 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(3, "Engrenage Blanc - 02 - 55_45.jpg")
        Me.GrosIconList3.Images.SetKeyName(4, "Attente Cligno 01 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(5, "Affichage - 03 - 80_75.jpg")
        Me.GrosIconList3.Images.SetKeyName(6, "Occupé Cligno - 02 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(7, "Col - 03 - Blanc - 85_70 -.jpg")
        Me.GrosIconList3.Images.SetKeyName(8, "Abstract - 03 - blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(9, "Admin - 03 - Blanc - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(10, "Cerveau Cligno - 02 - Gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(11, "Stagne cligno - 01 - Gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(12, "Prepa Cligno 01 - Gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(13, "Engrenage Gris - 02 - 55_45.jpg")
        Me.GrosIconList3.Images.SetKeyName(14, "Attente Cligno 01 - Gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(15, "Affichage - 03 - 80_75.jpg")
        Me.GrosIconList3.Images.SetKeyName(16, "Occupé Cligno - 02 - Gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(17, "Col - 03 - Gris - 85_70-.jpg")
        Me.GrosIconList3.Images.SetKeyName(18, "Abstract - 03 - gris - 85_70.jpg")
        Me.GrosIconList3.Images.SetKeyName(19, "Admin - 03 - Gris - 85_70.jpg")
        '
        'GrosIconList2
        '
        Me.GrosIconList2.ImageStream = CType(resources.GetObject("GrosIconList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.GrosIconList2.TransparentColor = System.Drawing.Color.Transparent
        Me.GrosIconList2.Images.SetKeyName(0, "Cerveau Inter - 02 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(1, "Stagne Inter  - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(2, "Prepa Inter 01 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(3, "Engrenage Blanc - 02 - 55_45.jpg")
        Me.GrosIconList2.Images.SetKeyName(4, "Attente Inter 02 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(5, "Affichage - 02 - 80_75.jpg")
        Me.GrosIconList2.Images.SetKeyName(6, "Occupé Inter - 01 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(7, "Col - 02 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(8, "Abstract - 02 - blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(9, "Admin - 02 - Blanc - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(10, "Cerveau Inter - 02 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(11, "Stagne Inter  - 01 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(12, "Prepa Inter 01 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(13, "Engrenage Gris - 02 - 55_45.jpg")
        Me.GrosIconList2.Images.SetKeyName(14, "Attente Inter 02 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(15, "Affichage - 02 - 80_75.jpg")
        Me.GrosIconList2.Images.SetKeyName(16, "Occupé Inter - 01 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(17, "Col - 02 - Gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(18, "Abstract - 02 - gris - 85_70.jpg")
        Me.GrosIconList2.Images.SetKeyName(19, "Admin - 02 - Gris - 85_70.jpg")
        '
        'Form_DIA
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = False
        Me.Controls.Add(Me.Signe)
        Me.Controls.Add(Me.BttnImage)
        Me.Controls.Add(Me.Message_02)
        Me.Controls.Add(Me.PanelBas)
        Me.Controls.Add(Me.BttnCan)
        Me.Controls.Add(Me.BttnOk)
        Me.Controls.Add(Me.Message_01)
        Me.Controls.Add(Me.Réponse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_DIA"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.PanelBas.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Message_01 As System.Windows.Forms.Label
    Friend WithEvents Réponse As System.Windows.Forms.TextBox
    Friend WithEvents BttnCan As System.Windows.Forms.Button
    Friend WithEvents BttnOk As System.Windows.Forms.Button
    Friend WithEvents PanelBas As System.Windows.Forms.Panel
    Friend WithEvents BttnPanelOui As System.Windows.Forms.Button
    Friend WithEvents Message_02 As System.Windows.Forms.Label
    Friend WithEvents BttnImage As System.Windows.Forms.Button
    Friend WithEvents PetitIconList As System.Windows.Forms.ImageList
    Friend WithEvents BttnPanelNon As System.Windows.Forms.Button
    Friend WithEvents Signe As System.Windows.Forms.Label
    Friend WithEvents GrosIconList1 As System.Windows.Forms.ImageList
    Friend WithEvents GrosIconList3 As System.Windows.Forms.ImageList
    Friend WithEvents GrosIconList2 As System.Windows.Forms.ImageList
End Class
