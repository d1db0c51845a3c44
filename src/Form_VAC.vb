' Holds the designer-managed half of a Windows Forms form: how it disposes of its component
' container, the controls exposed to the rest of the class, and private state fields shared by its
' other partial parts. Two user32 entry points are declared for working with the window's device
' context.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form_VAC
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the container
        ' throws.
        Try
            ' Owned components are released only on an explicit Dispose call, when disposing is
            ' True, and only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new control to a
    ''' field moves its handlers to that control.
    ''' </summary>
    Friend WithEvents LblAlter1 As System.Windows.Forms.Label
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents BttnVacDeNuit As System.Windows.Forms.Button
    Friend WithEvents PanelDepend As System.Windows.Forms.Panel
    Friend WithEvents BttnActiver As System.Windows.Forms.Button
    Friend WithEvents PanelRepoQuot As System.Windows.Forms.Panel
    Friend WithEvents PanelAlter As System.Windows.Forms.Panel
    Friend WithEvents BttnRenomVac As System.Windows.Forms.Button
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents BttnExtensH As System.Windows.Forms.Button
    Friend WithEvents BttnExtensV As System.Windows.Forms.Button
    Friend WithEvents LstFlèches As System.Windows.Forms.ImageList
    Friend WithEvents LstRedim As System.Windows.Forms.ImageList
    Friend WithEvents CombDureeHr2 As System.Windows.Forms.ComboBox
    Friend WithEvents CombDureeMn2 As System.Windows.Forms.ComboBox
    Friend WithEvents LblAlter2 As System.Windows.Forms.Label
    Friend WithEvents BttnMaVac As System.Windows.Forms.Button

    Dim LblJ_Lar As Integer
    Dim LblJ_Hau As Integer
    Dim EcartL_LblJ As Integer
    Dim EcartH_Ban As Integer
    Dim LblReg_Lar As Integer

    Dim VacId As OBase.Stc_Vac

    Dim SaisieActive As Boolean

    Dim ExtensHOk, ExtensVOk As Boolean

    Dim ComboBan_Chgt As Boolean

    Dim Verrouilled As Boolean  'indique si les fonctions de modif du GTP sont vérrouillées

    Private OldTailleFontAllBttnLLc, OldTailleFontYllBttnLLc As Integer

    Private ControlNameSelected As String

    ''' <summary>
    ''' A device context obtained from GetWindowDC spans the whole window, borders and title bar
    ''' included, and must be released with ReleaseDC using the same hWnd.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
End Class
