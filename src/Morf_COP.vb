' Declares the designer half of a Windows Forms form: the controls it exposes with events, private
' fields for flags, earlier values and panel sizes, two Win32 device-context functions, and the
' disposal of its component container. Being Partial, the class shares these fields with its other
' declarations.
Imports System.Windows.Forms.DataVisualization.Charting
Imports iTextSharp.text
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls through Handles clauses, and
    ''' assigning a new control to one of these fields moves those handlers to that control.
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
    Friend WithEvents CheckExpress As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCrenConsec As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMS_COP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BttnMenu As System.Windows.Forms.Button
    Friend WithEvents CheckAgrég As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_ZoneRet As System.Windows.Forms.Label
    Friend WithEvents BttnDefZone As System.Windows.Forms.Button
    Friend WithEvents CheckMix As System.Windows.Forms.CheckBox
    Friend WithEvents LblTitDurée As System.Windows.Forms.Label
    Friend WithEvents TBarDurée As System.Windows.Forms.TrackBar
    Friend WithEvents LblDurée As System.Windows.Forms.Label
    Friend WithEvents LblSigne As System.Windows.Forms.Label
    Friend WithEvents CheckMaxAmplit As System.Windows.Forms.CheckBox
    Friend WithEvents CheckVariSol As System.Windows.Forms.CheckBox
    Friend WithEvents BttnAidExpress As System.Windows.Forms.Button
    Friend WithEvents CheckQuotas As System.Windows.Forms.CheckBox
    Friend WithEvents BttnQuotas As System.Windows.Forms.Button
    Friend WithEvents CheckAutoDeep As System.Windows.Forms.CheckBox
    Friend WithEvents Bttn_Bifur As System.Windows.Forms.Button
    Friend WithEvents UpDoBifur As System.Windows.Forms.NumericUpDown
    Friend WithEvents Bttn_Relance As System.Windows.Forms.Button
    Friend WithEvents UpDoRelance As System.Windows.Forms.NumericUpDown
    Friend WithEvents BttnExtens As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents BttnTouVaStrict As System.Windows.Forms.Button
    Friend WithEvents LstInter As System.Windows.Forms.ImageList

    Private BullAide As ToolTip
    ''' <summary>
    ''' These Boolean fields start as False, the Integer and Long fields below start at 0, and
    ''' ControlNameSelected starts as Nothing until something assigns them.
    ''' </summary>
    Private SaisieActive As Boolean
    Private MenuDeep As Boolean
    Private ModAPartielEnCours As Boolean
    Private ModYPartielEnCours As Boolean
    Private FlexOnAllEnCours As Boolean
    Private OldTypCompt As Integer
    Private sepInter As Integer
    Private ControlNameSelected As String

    'Evol valider zone retenue -----------------------------------------------
    Dim Old_UpDoMaxSolChe As Long
    ''' <summary>
    ''' These fields mix Long and Integer, while NumericUpDown.Value is Decimal, so storing a
    ''' control value here needs a narrowing conversion that throws OverflowException if the value
    ''' is out of range.
    ''' </summary>
    Dim Old_UpDoMyxSolChe As Long
    Dim Old_UpDoMaxSolRet As Integer
    Dim Old_UpDoMyxSolRet As Integer

    Dim Old_UpDoBifur As Integer
    Dim Old_UpDoRelance As Integer

    Dim Extens As Integer
    Dim PanelWidth1 As Integer
    Dim PanelHeigh1 As Integer
    Dim Old_PanelHeigh1 As Integer
    Dim PanelWidth2 As Integer
    Dim PanelHeigh2 As Integer
    Dim Old_PanelHeigh2 As Integer
    Dim PanelWidth3 As Integer
    Dim Old_PanelHeigh3 As Integer
    Dim PanelHeigh3 As Integer
    Dim PanelWidth4 As Integer
    Dim PanelHeigh4 As Integer
    ''' <summary>
    ''' Unlike the other fields it is Public, so code outside the form can read and set it.
    ''' </summary>
    Public Bttn_MenuEcart_Hau As Integer

    ''' <summary>
    ''' GetWindowDC returns a device context covering the whole window, non-client area included, or
    ''' a zero handle on failure.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' Each device context obtained with GetWindowDC must be given back here with the same window
    ''' handle, or the handle leaks.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even when disposing the components throws.
        Try
            ' Managed components are released only when disposing is True, because a call from the
            ' finalizer must not touch other managed objects; components is Nothing when no
            ' component was ever added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form releases the window handle and its child controls, so this call must
            ' run last.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
