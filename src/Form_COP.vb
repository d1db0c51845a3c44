' Declares the controls of Form_COP as WithEvents fields: labels, check boxes, numeric up-downs, a
' track bar, buttons, panels, a context menu with two items and an image list. It also declares
' the form's private working state and two Win32 imports for window device contexts. Dispose
' releases the designer component container before handing off to the base Form.
Imports System.ComponentModel
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

    'Form reremplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposal runs in Try/Finally so that the base Form cleanup still happens if disposing
        ' the container throws. When disposing is False, as on the finalizer path, only the base
        ' call runs and the managed components are left untouched.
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

    ''' <summary>
    ''' WithEvents lets event handlers attach to these controls through Handles clauses. Assigning a
    ''' new control to one of these fields moves those handlers to the new instance. Friend makes
    ''' the controls reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents LblMaxSolChe As System.Windows.Forms.Label
    Friend WithEvents LblMaxSolRet As System.Windows.Forms.Label
    Friend WithEvents CheckEcarNeg As System.Windows.Forms.CheckBox
    Friend WithEvents UpDoMaxSolChe As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDoMaxSolRet As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckMaxDeTouVa As System.Windows.Forms.CheckBox
    Friend WithEvents UpDoEcarNeg As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckVacADispo As System.Windows.Forms.CheckBox
    Friend WithEvents LblHEcarNeg As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CheckMinHeb As System.Windows.Forms.CheckBox
    Friend WithEvents LblJrsConsec As System.Windows.Forms.Label
    Friend WithEvents UpDoJrsConsec As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblMaxHrConsec As System.Windows.Forms.Label
    Friend WithEvents CheckUniWE As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMaxDeWET As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMaxDeWELC As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMS_COP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BttnMenu As System.Windows.Forms.Button
    Friend WithEvents CheckAgrég As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMaxDeWECT As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_ZoneRet As System.Windows.Forms.Label
    Friend WithEvents BttnDefZone As System.Windows.Forms.Button
    Friend WithEvents CheckMix As System.Windows.Forms.CheckBox
    Friend WithEvents LblTitDurée As System.Windows.Forms.Label
    Friend WithEvents TBarDurée As System.Windows.Forms.TrackBar
    Friend WithEvents LblDurée As System.Windows.Forms.Label
    Friend WithEvents LblSigne As System.Windows.Forms.Label
    Friend WithEvents CheckExpress As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVariSol As System.Windows.Forms.CheckBox
    Friend WithEvents BttnAidExpress As System.Windows.Forms.Button
    Friend WithEvents BttnQuotas As System.Windows.Forms.Button
    Friend WithEvents CheckQuotas As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAutoDeep As System.Windows.Forms.CheckBox
    Friend WithEvents UpDoBifur As System.Windows.Forms.NumericUpDown
    Friend WithEvents Bttn_Bifur As System.Windows.Forms.Button
    Friend WithEvents Bttn_Relance As System.Windows.Forms.Button
    Friend WithEvents UpDoRelance As System.Windows.Forms.NumericUpDown
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents BttnExtens As System.Windows.Forms.Button

    Private BullAide As ToolTip
    ''' <summary>
    ''' Fields declared with Dim at class level are private to the form. They start at False, zero
    ''' or Nothing until form code assigns them.
    ''' </summary>
    Dim SaisieActive As Boolean
    Dim MenuDeep As Boolean
    Dim ModAPartielEnCours As Boolean
    Dim ModYPartielEnCours As Boolean
    Dim FlexOnAllEnCours As Boolean
    Dim OldTypCompt As Integer
    Dim sepInter As Integer
    Dim ControlNameSelected As String
    ''' <summary>
    ''' Each Old_ field is named after a numeric up-down on the form. The Old_ fields for the SolChe
    ''' up-downs are Long, while the others are Integer.
    ''' </summary>
    Dim Old_UpDoMaxSolChe As Long
    Dim Old_UpDoMyxSolChe As Long
    Dim Old_UpDoMaxSolRet As Integer
    Dim Old_UpDoMyxSolRet As Integer
    Dim Old_UpDoBifur As Integer
    Dim Old_UpDoRelance As Integer
    Dim Extens As Integer
    ''' <summary>
    ''' Widths and heights are kept per panel, numbered like Panel1 to Panel4. Only panels 1 to 3
    ''' also have an Old_ height field.
    ''' </summary>
    Dim PanelWidth1 As Integer
    Dim PanelHeigh1 As Integer
    Dim Old_PanelHeigh1 As Integer
    Dim PanelWidth2 As Integer
    Dim PanelHeigh2 As Integer
    Dim Old_PanelHeigh2 As Integer
    Dim PanelWidth3 As Integer
    Dim PanelHeigh3 As Integer
    Dim Old_PanelHeigh3 As Integer
    Dim PanelWidth4 As Integer
    Dim PanelHeigh4 As Integer
    Public Bttn_MenuEcart_Hau As Integer 'utilisé pour stocker la hauteur initiale des bttnmenuecart pour le redimensionnement correct du panel4

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, including the title bar and
    ''' borders, or IntPtr.Zero on failure. This lets code paint outside the client area.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' Each device context obtained through GetWindowDC must be handed back through ReleaseDC with
    ''' the same window handle. Otherwise the context stays held. ReleaseDC returns 1 when the
    ''' context was released and 0 otherwise.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

End Class
