' Forms part of a Windows Forms form class. It disposes the form's component container on teardown
' and declares three controls whose events can be handled. It imports two user32 device-context
' functions and holds private state: flags, label references, combo ids and many integer size
' fields paired by the suffixes _Lar and _Hau.
Imports System.Runtime.InteropServices
Imports BBase
Imports WindowsApplication.Morf_Fct

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose (disposing is True), and only if
            ' the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the form's own window and control resources, so it must run
            ' on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these WithEvents lets methods bind to their events through Handles clauses.
    ''' </summary>
    Friend WithEvents LblObjectif As System.Windows.Forms.Label
    Friend WithEvents BttnEdiTeam As System.Windows.Forms.Button
    Friend WithEvents LblDgt As System.Windows.Forms.Label

    '__________________________________________Constantes______________________________________________________
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' Each device context obtained from GetWindowDC covers the whole window, borders included, and
    ''' must be freed with ReleaseDC on the same hWnd.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer


    '__________________________________________Variables_______________________________________________________
    Dim BullAide As ToolTip
    Private DgtId As Stk_Dgt    'Infos du commis de notre Active X
    Private EstPlanif As Boolean
    Private SaisieActive As Boolean
    Private ExtensHOk As Boolean
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' These two ids are Public, so code outside the form can read and set them.
    ''' </summary>
    Public IdComboBlq As Integer
    Public IdComboByk As Integer 'Id du combo pour le tirer
    Private Verrouilled As Boolean  'Flag de verouillage des combos pour lessur- charge
    ''' <summary>
    ''' These labels are not WithEvents, so they stay Nothing until assigned and cannot use Handles
    ''' clauses.
    ''' </summary>
    Private LblCptAttribués As Label
    Private Lbl_MADCycle As Label
    Private Lbl_VADDisZon As Label
    Private Lbl_ParfEcar_X As Label
    Private Lbl_ParfEcart As Label
    Private LarCheckV As Integer
    Private LblCompétences_Lar As Integer
    Private LblCompétences_Hau As Integer
    Private Lar_Cpt_MAD As Integer
    Private LarVAttrib As Integer
    Private LocX_Nom As Integer
    Private locY_Nom As Integer
    Private Lar_BttnDepend As Integer
    Private BordDroit As Integer
    Private BordBas As Integer
    Private Hau_NoPlanif, Hau_NoVac As Integer
    Private Hau_Fiche, Lar_Fiche As Integer
    Private LarGroupeNom As Integer
    Private ControlNameSelected As String
    Private BttnAttribuées_Hau As Integer
    Private ComboNomDgt_Lar As Integer
    Private ComboNomDgt_Hau As Integer
    Private TxtPrenomDgt_Lar, TxtPrenomDgt_Hau As Integer
    Private ComboWeekOtt_Lar, ComboWeekOtt_Hau As Integer
    Private BttnPlanifPart_Lar As Integer, BttnPlanifPart_Hau As Integer
    Private LblObjectif_Lar As Integer, LblObjectif_Hau As Integer
    Private UpDoOttHr_Lar As Integer, UpDoOttHr_Hau As Integer
    Private UpDoOttmn_lar As Integer 'UpDoOttMn_Hau identique à UpDoOttHr_Hau
    Private BttnAjoutDgt_Hau As Integer
    Private ComboHebMax_Lar As Integer, ComboHebMax_Hau As Integer
    Private BttnEtendMax_Hau As Integer
    Private BttnSurPlus_Lar As Integer, BttnSurPlus_Hau As Integer
    Private InterPanel As Integer
    Private Paneljour_Lar As Integer

End Class
