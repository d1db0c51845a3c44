' Declares a Windows Forms form's controls and its private state: labels, track bars, buttons,
' check boxes and numeric up-downs, plus integers, flags and strings. It also imports the user32
' functions GetWindowDC and ReleaseDC.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Morf_PAR
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that methods with Handles clauses on these fields stay bound to them;
    ''' assigning a new control to a field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents LblHauCellExcell As Label
    Friend WithEvents TBarLarCellExcell As TrackBar
    Friend WithEvents TBarHauCellExcell As TrackBar
    Friend WithEvents LblLarCellExcell As Label
    Friend WithEvents BttnDéfExcel As Button
    Friend WithEvents CheckLightExcel As CheckBox
    Friend WithEvents CheckCoulBord As CheckBox
    Friend WithEvents BttnLLcDeRefVis As Button
    Friend WithEvents TrackBarEtirCell As TrackBar
    Friend WithEvents LblBridage As Label
    Friend WithEvents UpDoMnBasObj As NumericUpDown
    Friend WithEvents LblHrObj As Label
    Friend WithEvents UpDoHrBasObj As NumericUpDown
    Friend WithEvents LblBaseHor As Label

    Dim BullAide As ToolTip

    Dim SaisieActive As Boolean
    Dim ModeZozo As Boolean
    Dim Lar As Integer  'Largeur feille
    Dim Hau As Integer  'Hauteur feuille
    Dim marge As Integer
    Dim EcarBord As Integer
    Dim LinBilanCours As Integer
    Dim Hau_ChartTask As Integer

    Dim TailleFont_BttnDeRef As Integer
    Dim Largeur_BttnDeRef As Integer
    Dim Hauteur_BttnDeRef As Integer
    Dim ControlNameSelected As String

    Dim ChoixModel As Integer
    Dim NbrdeVacInModèle As Integer
    Dim No_Gnt As Integer

    Dim OldMnsDebAM As Integer
    Dim OldMnsDebPM As Integer
    Dim OldMatinOk As Boolean
    Dim OldAprèmOk As Boolean

    Public ParEnCours As Integer 'Pour stocker l'ID du combobox (lbl-1 donc)
    Public LastIdComboBlq As Integer 'Pour stocker l'ID du dernier Blc jour,nuit, PM0-AM0 sélectionné

    ''' <summary>
    ''' Declared with plain Dim rather than WithEvents, so no Handles clause can target this label;
    ''' its events need AddHandler instead.
    ''' </summary>
    Dim LblTotal As Label

    Dim LarMax_LblDgtAll As Integer
    Dim Lar_ComboDYll As Integer

    Dim LblOTT As Label
    Dim BlcEnCours As BBase.Stk_Blc

    Dim Lar_TitVac As Integer
    Dim Ecart_TitrMaxHeb As Integer

    Dim Taille_Page As Integer
    Dim Trans_Page As Integer
    Dim CptBaseHor As Integer

    Dim AllRepBackUp As List(Of String)
    Dim RécupBackup_Failed As Boolean

    Dim Largeur_BttnIni As Integer

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, non-client area included; each
    ''' one obtained must be handed back to ReleaseDC with the same window handle.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

End Class
