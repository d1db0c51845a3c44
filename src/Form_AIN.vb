' Declares this window's menu items, separators and timer as event-raising fields. It also adds
' private fields for capture-button info, a selected controller name, the name of the session
' being loaded, and an integer.
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"

    ''' <summary>
    ''' Declared WithEvents, so any method with a Handles clause on one of these fields is wired to
    ''' whatever object the field currently holds. Assigning a new object moves those handlers to
    ''' it, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents TSMI_FenContrôl As ToolStripMenuItem
    Friend WithEvents TSMI_ControlCell As ToolStripMenuItem
    Friend WithEvents TSMI_Distribution As ToolStripMenuItem
    ''' <summary>
    ''' A separator only draws a divider between its neighbouring items in the menu and carries no
    ''' command of its own.
    ''' </summary>
    Friend WithEvents TSS_2_4 As ToolStripSeparator
    Friend WithEvents TSS_3_4 As ToolStripSeparator
    Friend WithEvents TSMI_Quotas As ToolStripMenuItem
    Friend WithEvents TSS_4_3 As ToolStripSeparator
    Friend WithEvents TSMI_Quotys As ToolStripMenuItem
    Friend WithEvents TSMI_CompetYll As ToolStripMenuItem
    Friend WithEvents TSMI_CompetAll As ToolStripMenuItem
    Friend WithEvents TSMI_HrHebdo As ToolStripMenuItem
    Friend WithEvents TSMI_Report As ToolStripMenuItem
    Friend WithEvents TSS_8_4 As ToolStripSeparator
    Friend WithEvents TSMI_CrenEnCom As ToolStripMenuItem
    Friend WithEvents TSMI_ReperAxes As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents TSMI_CoulAxes As ToolStripMenuItem
    Friend WithEvents TSS_9_6 As ToolStripSeparator
    Friend WithEvents TSMI_FreeMem As ToolStripMenuItem
    ''' <summary>
    ''' The timer's events reach any Handles-clause method through WithEvents, in the same way as
    ''' the menu items.
    ''' </summary>
    Friend WithEvents TimThèmes As Timer
    Friend WithEvents TSMI_Division As ToolStripMenuItem
    Friend WithEvents TSMI_Partage As ToolStripMenuItem
    Friend WithEvents TSMI_MaxDeComb As ToolStripMenuItem
    Friend WithEvents TSMI_DimPlanExcell As ToolStripMenuItem
    Friend WithEvents TSMI_DimCyclExcell As ToolStripMenuItem
    Friend WithEvents TSMI_Effet3D As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents TSMI_Erreur As ToolStripMenuItem
    Friend WithEvents TSMI_PlanVersPDF As ToolStripMenuItem
    Friend WithEvents TSMI_ModVersPDF As ToolStripMenuItem
    Friend WithEvents TSMI_ToujourTouPlan As ToolStripMenuItem
    Friend WithEvents TSMI_ToujourtouMod As ToolStripMenuItem
    Friend WithEvents TSMI_DosPlanExcel As ToolStripMenuItem
    Friend WithEvents TSMI_DosPlanPdf As ToolStripMenuItem
    Friend WithEvents TSMI_DosModExcel As ToolStripMenuItem
    Friend WithEvents TSMI_DosModPdf As ToolStripMenuItem
    Friend WithEvents TSMI_DosModCapt As ToolStripMenuItem
    Friend WithEvents TSMI_DosPlanCapt As ToolStripMenuItem
    Friend WithEvents TSMI_CapturPlannSR As ToolStripMenuItem
    Friend WithEvents TSMI_CapturCycleSR As ToolStripMenuItem
    Friend WithEvents TSMI_ObjHebdo As ToolStripMenuItem
    Friend WithEvents TSMI_Assist As ToolStripMenuItem
    Friend WithEvents TSMI_ReplaceSession As ToolStripMenuItem
    Friend WithEvents TSS_1_5 As ToolStripSeparator
#End Region

    ''' <summary>
    ''' Both fields share one type, so the all-sessions info and the current-session info are stored
    ''' apart but read in the same way.
    ''' </summary>
    Private CaptAll As Stc_Capt 'Info du bouton activé pour toutes les sessions
    Private CaptYll As Stc_Capt 'Info du bouton activé uniquement pour la session courante
    ''' <summary>
    ''' As a String field it holds Nothing, not an empty string, until assigned, so code reading it
    ''' must allow for Nothing.
    ''' </summary>
    Private ControlNameSelected As String 'Nom du contrôleur sélectionné si Ctrl + clic depuis l'arbre généalogique
    ''' <summary>
    ''' Also Nothing until first assigned.
    ''' </summary>
    Private OldNomFic As String 'Garde en mémoire le nom de la session pendant son chargement
    ''' <summary>
    ''' Holds zero until code assigns it.
    ''' </summary>
    Private Decupleur As Integer

End Class
