Partial Class Form_Dgt
    Inherits System.Windows.Forms.Form

    Friend WithEvents BttnRenomDgt As System.Windows.Forms.Button
    Friend WithEvents BttnAjoutDgt As System.Windows.Forms.Button
    Friend WithEvents BttnSupprDgt As System.Windows.Forms.Button
    Friend WithEvents Lbl_Compétences As System.Windows.Forms.Label
    Friend WithEvents CheckRenfort As System.Windows.Forms.CheckBox
    Friend WithEvents BttnPlanifPart As System.Windows.Forms.Button
    Friend WithEvents ComboNomDgt As System.Windows.Forms.ComboBox
    Friend WithEvents TxtPrenomDgt As System.Windows.Forms.TextBox
    Friend WithEvents ComboNom As System.Windows.Forms.ComboBox
    Friend WithEvents BttnDgtSuiv As System.Windows.Forms.Button
    Friend WithEvents BttnDgtPréc As System.Windows.Forms.Button
    Friend WithEvents BttnRajoutTot As System.Windows.Forms.Button
    Friend WithEvents BttnRetraitTot As System.Windows.Forms.Button
    Friend WithEvents LblMinHeb As System.Windows.Forms.Label
    Friend WithEvents LblOttHr As System.Windows.Forms.Label
    Friend WithEvents UpDoOttHr As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDoOttMn As System.Windows.Forms.NumericUpDown
    Friend WithEvents PanelVisOtt As System.Windows.Forms.Panel
    Friend WithEvents LblMaxHeb As System.Windows.Forms.Label
    Friend WithEvents BttnEtendMin As System.Windows.Forms.Button
    Friend WithEvents BttnEtendMax As System.Windows.Forms.Button
    Friend WithEvents ComboWeekOtt As System.Windows.Forms.ComboBox
    Friend WithEvents BttnAttribuées As System.Windows.Forms.Button
    Friend WithEvents ContextMS_DGT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelDepend As System.Windows.Forms.Panel
    Friend WithEvents PanelHebdo As System.Windows.Forms.Panel
    Friend WithEvents BttnSupprDepend As System.Windows.Forms.Button
    Friend WithEvents BttnAjoutDepend As System.Windows.Forms.Button
    Friend WithEvents ComboDep As System.Windows.Forms.ComboBox

    Friend WithEvents LblDepend As Windows.Forms.Label
    Friend WithEvents ComboHebMin As Windows.Forms.ComboBox
    Friend WithEvents ComboHebMax As Windows.Forms.ComboBox
    Friend WithEvents BttnVADActiver As Windows.Forms.Button
    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents BttnCalerVAD As Windows.Forms.Button
    Friend WithEvents Bttn_ImporDuModèle As Windows.Forms.Button
    Friend WithEvents BttnExtensV As Windows.Forms.Button
    Friend WithEvents Bttn_Glob As Windows.Forms.Button
    Friend WithEvents BttnRedim As Windows.Forms.Button
    Friend WithEvents BttnObjectif As Windows.Forms.Button
    Friend WithEvents LstFlèches As Windows.Forms.ImageList
    Friend WithEvents LstRedim As Windows.Forms.ImageList
    Friend WithEvents BttnExtensH As Windows.Forms.Button
    Friend WithEvents BttnDeficit As Windows.Forms.Button
End Class
