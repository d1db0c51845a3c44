' Declares the fields of a designer-generated Windows Forms class: designer-placed labels,
' trackbars, buttons and checkboxes, two user32 imports for getting and releasing a window device
' context, and control arrays that sit alongside parallel arrays of names. No methods are shown,
' so every field keeps its default (0, False or Nothing) until other code assigns it.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net.Mail
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to one
    ''' of these fields moves those handlers onto it.
    ''' </summary>
    Friend WithEvents TitrParTask As Label
    Friend WithEvents LblValComb As Label
    Friend WithEvents LblComb As Label
    Friend WithEvents LblMaxComb As Label
    Friend WithEvents LblRemComb As Label
    Friend WithEvents TBarComb As TrackBar
    Friend WithEvents BttnDéfComb As Button
    Friend WithEvents TBarHauCellExcell As TrackBar
    Friend WithEvents TBarLarCellExcell As TrackBar
    Friend WithEvents LblHauCellExcell As Label
    Friend WithEvents LblLarCellExcell As Label
    Friend WithEvents TBarTailleFont As TrackBar
    Friend WithEvents TitrTailleFont As Label
    Friend WithEvents LblTailleFont As Label
    Friend WithEvents BttnDéfExcel As Button
    Friend WithEvents CheckLightExcel As CheckBox
    Friend WithEvents CheckCoulBord As CheckBox
    Friend WithEvents BttnLLcDeRefVis As Button
    Friend WithEvents TrackBarEtirCell As TrackBar
    Friend WithEvents LblBridage As Label

    ''' <summary>
    ''' GetWindowDC covers the whole window, including title bar and borders, and each handle it
    ''' returns must be freed with ReleaseDC using the same hWnd.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Returns 1 if the device context was released and 0 if it was not.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
    Private BullAide As ToolTip
    Private SaisieActive As Boolean
    Private ModeZozo As Boolean
    ''' <summary>
    ''' One declaration, so all six names are Integer.
    ''' </summary>
    Private Lar, Hau, marge, EcarBord, LinBilanCours, Hau_ChartTask As Integer
    Private TailleFont_BttnDeRef, Largeur_BttnDeRef, Hauteur_BttnDeRef, ChoixModel, NbrdeVacInModèle, No_Gnt As Integer

    Private ControlNameSelected As String
    ''' <summary>
    ''' Arrays declared without bounds are Nothing until ReDim or assignment, so indexing them
    ''' earlier throws NullReferenceException.
    ''' </summary>
    Private ChartTask() As System.Windows.Forms.DataVisualization.Charting.Chart
    Public ParEnCours As Integer
    Private RadDgtAll() As RadioButton
    Private RadAll_Name() As String
    Private LblDgtAll() As Label

    ''' <summary>
    ''' The declarations do not tie the length of a control array to that of its name array.
    ''' </summary>
    Private BttnAll_planif() As Button
    Private BttnAll_Name() As String

    ''' <summary>
    ''' Only names written with parentheses are arrays. LblTotal has none, so it is a single Label,
    ''' while LegPartTask is an array of Label.
    ''' </summary>
    Private LblTotal, LegPartTask() As Label

    Private ComboDYll() As ComboBox
    Private ComboDYll_Name() As String

    Private MaxModZoom As Integer
    Private TrackBarZoomMod() As TrackBar, LblZoomMod(), LblValZoomMod() As Label
    Private TrackBarZoomMod_Name() As String

    Private LarMax_LblDgtAll, Lar_ComboDYll, Lar_BttnAll, MargeRad As Integer
    Private LblOTT As Label

    Public BttnPrs() As Button
    Public LastIdComboBlq As Integer
    Private BlcEnCours As OBase.Stc_Blc
    Private LblJrs() As Label

    Private Lar_TitVac, MargeHauThèmes, Taille_Page, Trans_Page As Integer

    ''' <summary>
    ''' Nothing until created with New.
    ''' </summary>
    Private AllRepBackUp As List(Of String)
    Private RécupBackup_Failed As Boolean
    Private Largeur_BttnIni As Integer
End Class
