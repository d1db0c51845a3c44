' Declares the designer-held part of a Windows Forms form: its component container, its controls
' as event-bound fields, and private layout fields, constants and two Win32 imports. Dispose
' releases the component container only when called with disposing True, then always passes the
' call on to the base form. The controls are Friend WithEvents fields, so any code in this class
' can attach handlers to them with Handles clauses. The private fields hold state shared across
' the class and start at zero, False or Nothing until assigned. GetWindowDC and ReleaseDC work as
' a pair on the same window handle.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' disposing is False when the call comes from the finalizer, and managed components
            ' must not be touched then. components stays Nothing if the designer never created a
            ' container, so the test also avoids a null reference.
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
    ''' WithEvents lets handlers bind through Handles clauses, and rebinds them automatically when a
    ''' field is assigned a new control.
    ''' </summary>
    Friend WithEvents LblChoix As System.Windows.Forms.Label
    Friend WithEvents CheckBloqued As System.Windows.Forms.CheckBox
    Friend WithEvents ComboGnt As Windows.Forms.ComboBox
    Friend WithEvents LblTitrHebdo As Windows.Forms.Label
    Friend WithEvents LblCptHebdo As Windows.Forms.Label
    Friend WithEvents LblMaxHeb As Windows.Forms.Label
    Friend WithEvents CheckDDispo As Windows.Forms.CheckBox
    Friend WithEvents CheckForced As Windows.Forms.CheckBox
    Friend WithEvents ComboVac As Windows.Forms.ComboBox
    Friend WithEvents CombAnnexeHr As Windows.Forms.ComboBox
    Friend WithEvents LblExtraHr As Windows.Forms.Label
    Friend WithEvents CombAnnexeMn As Windows.Forms.ComboBox
    Friend WithEvents LblCptCons As Windows.Forms.Label
    Friend WithEvents LblTitrCons As Windows.Forms.Label
    Friend WithEvents LblMinHeb As Windows.Forms.Label
    Friend WithEvents LbLFiltraV As Windows.Forms.Label
    Friend WithEvents PanelHebdo As Windows.Forms.Panel
    Friend WithEvents LblAnnexe As Windows.Forms.Label
    Friend WithEvents BttnVac As Windows.Forms.Button
    Friend WithEvents ContextMS_LLa As Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblPrest As Windows.Forms.Label
    Friend WithEvents PanelPrest As Windows.Forms.Panel
    Friend WithEvents PanelCons As Windows.Forms.Panel
    Friend WithEvents PanelResp As Windows.Forms.Panel
    Friend WithEvents CheckPolyvac As Windows.Forms.CheckBox
    Friend WithEvents LblJourHr As Windows.Forms.Label
    Friend WithEvents ComboJourHr As Windows.Forms.ComboBox
    Friend WithEvents LblTitrDurée As Windows.Forms.Label
    Friend WithEvents LblCptDurée As Windows.Forms.Label
    Friend WithEvents LblDuréeLimite As Windows.Forms.Label
    Friend WithEvents CheckExterne As Windows.Forms.CheckBox
    Friend WithEvents PanelJour As Windows.Forms.Panel
    Friend WithEvents Lblà As Windows.Forms.Label
    Friend WithEvents LblPlage As Windows.Forms.Label
    Friend WithEvents LblFinPla As Windows.Forms.Label
    Friend WithEvents LblDebPla As Windows.Forms.Label
    Friend WithEvents ComboJourMn As Windows.Forms.ComboBox
    Friend WithEvents ValMinHeb As Windows.Forms.Label
    Friend WithEvents ValMaxHeb As Windows.Forms.Label
    Friend WithEvents LstFlèches As Windows.Forms.ImageList
    Friend WithEvents BttnExtensH As Windows.Forms.Button
    Friend WithEvents LblDgt As Windows.Forms.Label
    Friend WithEvents BttnExtensV As Windows.Forms.Button
    Friend WithEvents BttnAPourv As Windows.Forms.Button

#Region "Variables & constantes"
    ''' <summary>
    ''' Boolean fields start at False and the Integer fields below start at 0 until code assigns
    ''' them.
    ''' </summary>
    Private SaisieActive As Boolean
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' Holds Nothing until a ToolTip is created and assigned.
    ''' </summary>
    Private BullAide As ToolTip
    Private LblPrs_Lar As Integer
    Private LblPrs_Hau As Integer
    Private BttnApt_Lar As Integer
    Private BttnApt_Hau As Integer
    Private CheckApt_Lar As Integer
    Private Const EcartH_LblPrs As Integer = 4 ' Distance horizontale résiduelle entre les LblPrs
    Private Const EcartH_BttnApt As Integer = 2 ' Distance horizontale résiduelle entre les BttnApt
    Private Const Marge_LblPrs As Integer = 6     ' Marge entre le LblCochage et LblPrs(0)
    ''' <summary>
    ''' A two-character string made of two spaces.
    ''' </summary>
    Private Const ComboSpace As String = "  "
    Private Hmrg_Bord_Bttn As Integer
    Private Hmrg_Bord_Lbl As Integer
    Private LLa_Width As Integer
    Private MaxBttnApt As Integer
    Private LarBttnExtens As Integer
    Private ControlNameSelected As String
    Private BttnVac_Lar As Integer
    Private BttnVac_Hau As Integer
    Private ComboHr_Lar As Integer
    Private ComboMn_Lar As Integer
    Private ComboHr_Hau As Integer
    Private ComboGnt_Lar As Integer
    Private ComboGnt_Hau As Integer
    Private BttnAPourv_Hau As Integer
    Private EcartBttn As Integer
    Private BordBas1 As Integer
    Private BordBas2 As Integer
    ''' <summary>
    ''' Returns a device context covering the whole window, non-client area included. Each context
    ''' obtained must later be released with ReleaseDC on the same hWnd.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' Returns 1 when the device context was released and 0 otherwise.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
#End Region

End Class
