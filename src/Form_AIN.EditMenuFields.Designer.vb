Partial Class Form_AIN
    Inherits System.Windows.Forms.Form

    Friend WithEvents TSMI_LongDuCycle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_9_2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_CodAdmin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ClonagePlanifiés As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_OuvrirModèle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_1_2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_ImportExemple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_InfoBulles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Langage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_GestionDepend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_3_5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_Planif_PlanGénéral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_4_4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuModifier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_CopierZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_CouperZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_CollerZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SaufBloqued As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_SaufForced As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SaufExternes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_BloquedCompris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ExternesCompris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ForcedCompris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_EchangerZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_MaxComb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Corresp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ZonFromModèle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Restaurer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_HrDeNuit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBilan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SynthèCyc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_SynthèZon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Répartion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_MaxAtteint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_MessAttente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PBoxForm As System.Windows.Forms.PictureBox
    Friend WithEvents TSS_1_1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSS_0_1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSS_8_1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSS_8_2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_DefduWE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_ModeUtil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_LastSess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_4_2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_DistributYll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSS_3_1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_DistributAll As System.Windows.Forms.ToolStripMenuItem

End Class
