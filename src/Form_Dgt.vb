' Declares the state of this part of the Form_Dgt window: a tooltip, two buttons and a label that
' raise events, private labels, flags and integer sizes, plus two user32 imports for window device
' contexts. Its only method, Dispose, frees the components container and then hands off to the
' base form's own disposal.
Option Strict Off
Option Explicit On
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form
#Region "Déclarations des variables et constantes"
#Region "Déclarations"
    ''' <summary>
    ''' Holds components owned by the form; Dispose frees it only when it is not Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private BullAide As System.Windows.Forms.ToolTip
    Friend WithEvents BttnSurPlus As System.Windows.Forms.Button
    Friend WithEvents BttnEdiTeam As System.Windows.Forms.Button

    Private DgtId As OBase.Stc_Dgt

    ' 0 --> pas de planif existante
    ' 1 --> planif existante
    Private EstPlanif As Boolean
    Private SaisieActive As Boolean

    Private ExtensHOk As Boolean
    Private ExtensVOk As Boolean
    Public IdComboBlp As Integer
    Public IdComboByc As Integer

    Private Verrouilled As Boolean

    Private LblCptAttribués As Label
    Private LblCptAnnexes As Label
    Private Lbl_MADCycle As Label
    Private Lbl_VADDisZon As Label
    Private Lbl_ParfEcar_X As Label
    Private Lbl_ParfEcart As Label

    Private Lar_Cpt_MAD As Integer
    Private LarVAttrib As Integer


    Private BordDroit As Integer
    Private BordBas As Integer
    Private Hau_NoVac As Integer
    Private Hau_Fiche As Integer
    Private Lar_Fiche As Integer
    Private LarGroupeNom As Integer
    Private ControlNameSelected As String

    Private BttnAttribuées_Hau As Integer
    Private ComboNomDgt_Lar As Integer
    Private ComboNomDgt_Hau As Integer
    Private TxtPrenomDgt_Lar As Integer
    Private TxtPrenomDgt_Hau As Integer
    Private ComboWeekOtt_Lar As Integer
    Private ComboWeekOtt_Hau As Integer
    Private BttnPlanifPart_Lar As Integer
    Private BttnPlanifPart_Hau As Integer
    Private BttnObjectif_Lar As Integer
    Private BttnObjectif_Hau As Integer
    Private UpDoOttHr_Lar As Integer
    Private UpDoOttHr_Hau As Integer
    Private UpDoOttmn_lar As Integer
    Private BttnAjoutDgt_Hau As Integer
    Private ComboHebMax_Lar As Integer
    Private ComboHebMax_Hau As Integer
    Private BttnEtendMax_Hau As Integer
    Private BttnSurPlus_Lar As Integer
    Private BttnSurPlus_Hau As Integer
    Private InterPanel As Integer
    Private PanelHebdo_Lar As Integer
    Friend WithEvents LblDgt As Label
#End Region
#End Region

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, including its frame; each one
    ''' obtained must be freed with ReleaseDC using the same window handle.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if freeing the components
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
