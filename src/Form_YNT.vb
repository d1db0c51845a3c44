' A tool window titled "Agents", with a right-click menu offering two colour palettes, two
' reference buttons and two image lists of padlock, arrow and cell icons. The constructor builds
' the designer controls, then scales font sizes by CoeffTeamAff and calls InitDim, which turns the
' same coefficient into the widths of each zone of the window. Per-row controls are held in arrays
' of LiDYllMax slots, and Bullaide_JrsConsec expects the UpDo_HrConsec and Lbl_HrConsec slots to
' hold controls before it runs. Paint helpers draw raised, flat or bevelled borders on buttons.
' Each form Paint also redraws a raised border over the whole window, frame included.
Imports System.Media
Imports System.Threading
Imports System.IO.Packaging
Imports System.Printing
Imports System.Windows.Documents
Imports System.Windows.Xps

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_YNT
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TimerStop As System.Windows.Forms.Timer
    Friend WithEvents ContextMS_YNT As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents Bttn_PreDeRef As Button
    Friend WithEvents Bttn_NomDeRef As Button
    Friend WithEvents LstIcones As ImageList
    Friend WithEvents LstGrosCad As ImageList

    Private Bttn_Res As Button
    Private Bttn_Fin As Button
    Private Bttn_Che As Button
    Private Bttn_Blo As Button
    Private Bttn_BackUpPrec As Button
    Private Bttn_BackUpSuiv As Button
    Private Bttn_SupprBackUp As Button
    Private Bttn_SolPrec As Button
    Private Bttn_SolSuiv As Button
    Private Bttn_BloqAll As Button
    Private Bttn_FreeCell As Button
    Private Bttn_FullCell As Button
    Private Bttn_CopiSol As Button
    ''' <summary>
    ''' Starts False, so the lock on the block-all button is off when the form is created.
    ''' </summary>
    Private Bttn_BloqAll_Lock As Boolean = False
    Private Bttn_Switch As Button
    Public Bttn_Sol As Button
    Private Bttn_TypCpt As Button
    Private Bttn_CptJ As Button
    Private Bttn_CptN As Button
    ''' <summary>
    ''' The upper bound is LiDYllMax - 1, so each per-row array holds LiDYllMax slots, one per row,
    ''' and every slot is Nothing until it is assigned.
    ''' </summary>
    Public Bttn_BloqLin(LiDYllMax - 1) As Button
    Public Bttn_Nom(LiDYllMax - 1) As Button
    Public Bttn_Pre(LiDYllMax - 1) As Button
    Private Bttn_EcarDeVis(LiDYllMax - 1) As Button
    Private UpDo_HrConsec(LiDYllMax - 1) As NumericUpDown
    Private UpDo_MyxDeWET(LiDYllMax - 1) As NumericUpDown
    Private UpDo_MyxDeTouVa(LiDYllMax - 1) As NumericUpDown
    Private UpDo_MyxDeWELC(LiDYllMax - 1) As NumericUpDown
    Private UpDo_MyxDeWECT(LiDYllMax - 1) As NumericUpDown
    Private UpDo_VacConsec(LiDYllMax - 1) As NumericUpDown
    Private UpDo_HrConsec_Name(LiDYllMax - 1) As String
    Private UpDo_MyxDeWET_Name(LiDYllMax - 1) As String
    Private UpDo_MyxDeTouVa_Name(LiDYllMax - 1) As String
    Private UpDo_MyxDeWELC_Name(LiDYllMax - 1) As String
    Private UpDo_MyxDeWECT_Name(LiDYllMax - 1) As String
    Private UpDo_VacConsec_Name(LiDYllMax - 1) As String
    Private Lbl_MinHeb(LiDYllMax - 1) As Label
    Private Lbl_HrConsec(LiDYllMax - 1) As Label
    Private Lbl_MyxDeWET(LiDYllMax - 1) As Label
    Private Lbl_MyxDeTouVa(LiDYllMax - 1) As Label
    Private Lbl_MyxDeWELC(LiDYllMax - 1) As Label
    Private Lbl_MyxDeWECT(LiDYllMax - 1) As Label
    Private Lbl_VacConsec(LiDYllMax - 1) As Label
    Private Lbl_TitrEcarTot As Label
    Private Lbl_EcarTot As Label
    Private Bttn_Stats As Button
    Private Bttn_Caler As Button
    Private Bttn_IniPar As Button
    Private Bttn_CopIni As Button
    Public BttnNom_Lar As Integer
    Public BttnPre_Lar As Integer
    Public BttnSubRes_Lar As Integer
    Public MargeFen As Integer
    Private EcarUtil As Integer
    Private BttnHaut_Lar As Integer
    Private BttnDirSol_Lar As Integer
    Private Bttn_Sol_Lar As Integer
    Private BttnInterm1_Lar As Integer
    Private BttnInterm2_Lar As Integer
    Private EcartDe_Lar As Integer
    Private UpDo_Lar As Integer
    Private LargeuRest_UpDo As Integer
    Private LargeuRest_Lbl As Integer
    Private SaisieActive As Boolean
    Private GroupCompt As Boolean
    Private AfficheStat As Boolean
    Private AffichEcarDeZon As Boolean
    ''' <summary>
    ''' Set from ClsByc.PreColOtt when the instance is created, before the constructor body runs.
    ''' </summary>
    Private ResetJour As Integer = ClsByc.PreColOtt - 1
    Private ControlNameSelected As String
    Private LblSol_TxtEnCours As Integer
    Private MemLocX As Integer
    Private MemLocY As Integer
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    Private CoeffAff As Single


    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, title bar and borders included,
    ''' not just the client area.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" _
  (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>
    ''' Each DC from GetWindowDC has to be given back through ReleaseDC with the same window handle.
    ''' </summary>
    Private Declare Function ReleaseDC Lib "user32.dll" _
      (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer


    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the designer
        ' components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_YNT))
        Me.TimerStop = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMS_YNT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bttn_PreDeRef = New System.Windows.Forms.Button()
        Me.Bttn_NomDeRef = New System.Windows.Forms.Button()
        Me.LstIcones = New System.Windows.Forms.ImageList(Me.components)
        Me.LstGrosCad = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_YNT.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMS_YNT
        '
        Me.ContextMS_YNT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_YNT.Name = "ContextMS_YNT"
        Me.ContextMS_YNT.Size = New System.Drawing.Size(187, 48)
        '
        'PAL1_TSMI
        '
        Me.PAL1_TSMI.Name = "PAL1_TSMI"
        Me.PAL1_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL1_TSMI.Text = "Palette de couleurs  1"
        '
        'PAL2_TSMI
        '
        Me.PAL2_TSMI.Name = "PAL2_TSMI"
        Me.PAL2_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL2_TSMI.Text = "Palette de couleurs  2"
        '
        'Bttn_PreDeRef
        '
        Me.Bttn_PreDeRef.AutoSize = True
        Me.Bttn_PreDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Bttn_PreDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_PreDeRef.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_PreDeRef.Location = New System.Drawing.Point(46, 116)
        Me.Bttn_PreDeRef.Name = "Bttn_PreDeRef"
        Me.Bttn_PreDeRef.Size = New System.Drawing.Size(81, 34)
        Me.Bttn_PreDeRef.TabIndex = 39
        Me.Bttn_PreDeRef.Text = "Prénom"
        Me.Bttn_PreDeRef.UseVisualStyleBackColor = True
        '
        'Bttn_NomDeRef
        '
        Me.Bttn_NomDeRef.AutoSize = True
        Me.Bttn_NomDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Bttn_NomDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_NomDeRef.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_NomDeRef.Location = New System.Drawing.Point(183, 116)
        Me.Bttn_NomDeRef.Name = "Bttn_NomDeRef"
        Me.Bttn_NomDeRef.Size = New System.Drawing.Size(64, 34)
        Me.Bttn_NomDeRef.TabIndex = 38
        Me.Bttn_NomDeRef.Text = "NOM"
        Me.Bttn_NomDeRef.UseVisualStyleBackColor = True
        '
        'LstIcones
        '
        Me.LstIcones.ImageStream = CType(resources.GetObject("LstIcones.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstIcones.TransparentColor = System.Drawing.Color.Transparent
        Me.LstIcones.Images.SetKeyName(0, "Cadenas lock - 04 - 24_24 - Flou.jpg")
        Me.LstIcones.Images.SetKeyName(1, "Cadenas Unlock - 04 - 24_24 - Flou.jpg")
        Me.LstIcones.Images.SetKeyName(2, "Flèche 02 - préc - 34_30.jpg")
        Me.LstIcones.Images.SetKeyName(3, "Flèche 02 - suiv - 34_30.jpg")
        Me.LstIcones.Images.SetKeyName(4, "Poubelle - 03 - petit.jpg")
        Me.LstIcones.Images.SetKeyName(5, "Param - 06 - petit.jpg")
        Me.LstIcones.Images.SetKeyName(6, "Param - 02 - petit.jpg")
        Me.LstIcones.Images.SetKeyName(7, "Param - 03 - petit.jpg")
        Me.LstIcones.Images.SetKeyName(8, "CopiSol - 01 - petit.jpg")
        '
        'LstGrosCad
        '
        Me.LstGrosCad.ImageStream = CType(resources.GetObject("LstGrosCad.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LstGrosCad.TransparentColor = System.Drawing.Color.Transparent
        Me.LstGrosCad.Images.SetKeyName(0, "Cadenas inv lock - 07 - 119_75.jpg")
        Me.LstGrosCad.Images.SetKeyName(1, "Cadenas inv unlock - 09 - 119_75.jpg")
        Me.LstGrosCad.Images.SetKeyName(2, "case vide - noire - 09 - 80_50.jpg")
        Me.LstGrosCad.Images.SetKeyName(3, "case vide - grise - 09 - 80_50.jpg")
        Me.LstGrosCad.Images.SetKeyName(4, "Case pleine - noire - 09 - 80_50.jpg")
        Me.LstGrosCad.Images.SetKeyName(5, "Case pleine - grise - 09 - 80_50.jpg")
        '
        'Form_YNT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.ContextMenuStrip = Me.ContextMS_YNT
        Me.ControlBox = False
        Me.Controls.Add(Me.Bttn_PreDeRef)
        Me.Controls.Add(Me.Bttn_NomDeRef)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_YNT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agents"
        Me.ContextMS_YNT.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Public Sub New()              ' Constructeur
        ' Cet appel est requis par le concepteur Windows Form.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        ' Permet d'adapter l'interface à différentes résolutions d'écran
        CoeffAff = CoeffTeamAff
        ' CInt rounds half to even. TailleFont8 instead truncates unless the fraction is at least
        ' 0.52: 8 × 0.9 = 7.2 gives 7, and 8 × 0.94 = 7.52 gives 8.
        TailleFont7 = CInt(7 * CoeffTeamAff)
        If (8 * CoeffTeamAff) < (Fix(8 * CoeffTeamAff) + 0.52) Then
            TailleFont8 = CInt(Fix(8 * CoeffTeamAff))
        Else
            TailleFont8 = CInt(8 * CoeffTeamAff)
        End If
        ' Half-way values round to even, so 12 × 0.875 = 10.5 gives TailleFont12 = 10.
        TailleFont9 = CInt(9 * CoeffTeamAff) : TailleFont10 = CInt(10 * CoeffTeamAff) : TailleFont11 = CInt(11 * CoeffTeamAff) : TailleFont12 = CInt(12 * CoeffTeamAff)

        ' Calcule les dimensions des éléments composant la fenêtre
        InitDim()

        GroupCompt = False      ' Groupe les compteurs par différence
        AfficheStat = False
        LblSol_TxtEnCours = 0   ' défini le texte du LblSol_Fl (message d'aide), 0 = vide + Sol_FLstLab_Txt, 1 = pose en cours
        AffichEcarDeZon = False ' Affiche sur 1 colonne pour voir les écarts (Colonne de droite)
        ' Copies each row's DgtLib value into its BloqLin_Lib entry, so the two match for every
        ' row when the form opens.
        For ParItLi As Integer = 0 To LiDYllMax - 1
            ClsYll.BloqLin_Lib(ParItLi) = ClsYll.DgtLib(ParItLi)
        Next ParItLi
    End Sub


    ''' <summary>
    ''' Fits the Paint event signature. Width and Height are read late-bound from sender, so any
    ''' control that has them can be painted with a raised border over its full surface.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    Private Sub Bttn_PaintFlat(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Flat)
    End Sub

    ''' <summary>
    ''' Bevel depth follows the control height: up to 20 px gives 1 pixel, 21 to 40 gives 2, above
    ''' 40 gives 3. At h = 30 the top and left light strips are 2 px thick, and the bottom and right
    ''' edges each get three dark lines.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        ' sender doit implémenter Width, Height, et .Handle

        Try
            Dim w As Integer = sender.Width
            Dim h As Integer = sender.Height
            Dim sz As Integer = 1       ' biseau de 1 pixel
            If h > 20 Then sz = 2       ' biseau de 2 pixel
            If h > 40 Then sz = 3       ' biseau de 3 pixel
            '
            With e.Graphics
                ' The gradient covers the whole control height, so the light strips take the
                ' colour of their own position within it.
                Using lgb As New LinearGradientBrush(New Rectangle(0, 0, w, h), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                    .FillRectangle(lgb, New Rectangle(0, 0, w - 1, sz))
                    .FillRectangle(lgb, New Rectangle(0, 0, sz, h - 1))
                End Using
                '
                Using lgb As New LinearGradientBrush(New Rectangle(0, 0, w, h), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                    ' The pen takes its colour from the gradient brush, so the dark lines shade
                    ' from light gray at the top to gray at the bottom.
                    Using p As New Pen(lgb)

                        ' horizontal haut et bas
                        .DrawLine(p, 0, h - 1, w, h - 1)
                        ' Each inner line is moved in by one pixel at both ends, so the nested
                        ' lines form a mitred corner instead of overlapping the outer ones.
                        .DrawLine(p, 1, h - 2, w - 1, h - 2)
                        ' vertical Left et Right
                        .DrawLine(p, w - 1, 0, w - 1, h - 1)
                        .DrawLine(p, w - 2, 1, w - 2, h - 2)
                        '
                        If sz > 1 Then
                            ' peut manage 2 pixel if present
                            .DrawLine(p, 2, h - 3, w - 2, h - 3)
                            '
                            .DrawLine(p, w - 3, 2, w - 3, h - 3)
                        End If
                        If sz > 2 Then
                            ' peut manage 3 pixel if present
                            .DrawLine(p, 3, h - 4, w - 3, h - 4)
                            '
                            .DrawLine(p, w - 4, 3, w - 4, h - 4)
                        End If
                        If sz > 3 Then
                            ' peut manage 4 pixel if present
                            .DrawLine(p, 4, h - 5, w - 4, h - 5)
                            '
                            .DrawLine(p, w - 5, 4, w - 5, h - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception
            ' retourne fond par défaut
        End Try
    End Sub


    ''' <summary>
    ''' Draws the raised border through the window DC, so the rectangle starts at the window's outer
    ''' corner and uses Width and Height, which include the frame. Any exception is swallowed.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using graphizdc As Graphics = Graphics.FromHdc(hDC)
                    Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(graphizdc, r, Border3DStyle.Raised)
                End Using
                ' Called after the Using block has already disposed the Graphics built on this DC.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
            ' strong em continue pour le moment
        End Try
    End Sub


    ''' <summary>
    ''' Runs on every paint of the form, so the outer border is redrawn each time the client area
    ''' repaints.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub


    ''' <summary>
    ''' Shows an information dialog with an OK button, built from the localized colour-change and
    ''' acknowledgment texts.
    ''' </summary>
    Public Sub Message_PecPourLblSol()
        MonDial_Ok(FormANT_Mess_Cght_de_couleur_Txt + ".", FormANT_Mess_Prise_en_compte_Txt, "", Ico_Information)
    End Sub

    ''' <summary>
    ''' The order of steps matters: EcarUtil comes from LarFormANT, and the UpDo widths come from
    ''' EcartDe_Lar. Example with EcarUtil = 208: EcartDe_Lar = 52 + 5 = 57, UpDo_Lar = Int(146 / 6)
    ''' = 24, LargeuRest_UpDo = 208 − 57 − 115 − 6 = 30, LargeuRest_Lbl = 208 − 57 − 120 + 34 − 8 =
    ''' 57.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Lar = CInt(BttnNom_LarDef * CoeffTeamAff)       ' (80 => 72 ou 64)
        BttnPre_Lar = CInt(BttnPre_LarDef * CoeffTeamAff)       ' (101 => 91 ou 81)
        BttnSubRes_Lar = CInt(25 * CoeffTeamAff)      '  (25 => 22 ou 20) 4 chiffres du sub total et 1/2 espace 
        MargeFen = CInt(16 * CoeffTeamAff)            ' (16 => 14 ou 12) 
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen
        EcarUtil = LarFormANT - 2 - MargeFen
        ' Int floors the floating-point quotient, so any leftover pixels are dropped: (208 − 4) /
        ' 5 = 40.8 gives 40.
        BttnHaut_Lar = Int((EcarUtil - 4) / 5)
        BttnDirSol_Lar = CInt(38 * CoeffTeamAff)      ' (38 => 34 ou 30) 
        ' The space left after three direction buttons and a 2-pixel gap: 208 − 2 − 3 × 38 = 92 at
        ' a coefficient of 1.
        Bttn_Sol_Lar = EcarUtil - 2 - 3 * BttnDirSol_Lar    ' (204 => 180 ou 156) 
        ' 
        BttnInterm1_Lar = Int((BttnSubRes_Lar + BttnPre_Lar) / 2) ' (63 => 56 ou 49) 
        BttnInterm2_Lar = Int((BttnNom_Lar - 1) / 2)        ' 35d, 31 ou 27 (suite dimensionnement barre Res) = 
        EcartDe_Lar = Int(EcarUtil / 4) + 5           ' a envoyer dans les Rem des fiches mens (43 => 38 ou 33) 
        UpDo_Lar = Int((EcarUtil - EcartDe_Lar - 5) / 6)
        LargeuRest_UpDo = EcarUtil - EcartDe_Lar - 5 * (UpDo_Lar - 1) - 6
        LargeuRest_Lbl = EcarUtil - EcartDe_Lar - 5 * UpDo_Lar + 34 - 6 - 2
    End Sub

    ''' <summary>
    ''' Starts as Nothing, so Bullaide_JrsConsec sets no tooltips until a ToolTip is assigned here.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Does nothing unless the InfoBulles setting is on.
    ''' </summary>
    Public Sub Bullaide_JrsConsec()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    For ParItLi As Integer = 0 To LiDYllMax - 1
                        ' The tooltip text puts the current My_Settings_SeuilJrsConsec value
                        ' between the two localized texts, so this call has to run again when the
                        ' threshold changes.
                        .SetToolTip(UpDo_HrConsec(ParItLi), FormCOP_LblMaxHrConsec_Txt + My_Settings_SeuilJrsConsec.ToString + " " + FormCOP_LblJrsConsec_Txt)
                        .SetToolTip(Lbl_HrConsec(ParItLi), Lbl_MaxHrsConsSurZon_Txt)
                    Next ParItLi
                End With
            End If
        End If
    End Sub
End Class
