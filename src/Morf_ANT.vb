' Sets up a borderless-looking tool window with two header buttons, a two-entry palette context
' menu and two image lists, then derives scaled widths and font sizes from OBase.CoeffTeamAff. The
' constructor runs InitializeComponent first, then computes font sizes and calls InitDim, which
' writes the form width back to OBase.LarFormANT. Paint helpers draw raised, flat or bevelled
' edges on any control they are attached to, and the form's own Paint handler redraws a raised
' border over the whole window. Tooltip helpers refresh help text on per-row controls only when
' My.Settings.InfoBulles is set and BullAide exists.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Morf_ANT
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets these designer components take Handles clauses in this class.
    ''' </summary>
    Friend WithEvents TimerStop As System.Windows.Forms.Timer
    Friend WithEvents ContextMS_ANT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PAL1_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Bttn_NomDeRef As System.Windows.Forms.Button
    Friend WithEvents Bttn_PreDeRef As System.Windows.Forms.Button
    Friend WithEvents LstIcones As System.Windows.Forms.ImageList
    Friend WithEvents LstGrosCad As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Starts as Nothing; every tooltip helper checks it, so calls made before it is created change
    ''' nothing.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' These buttons have no WithEvents, so their events must be attached with AddHandler; the
    ''' paint helpers below have no Handles clause for that reason.
    ''' </summary>
    Private Bttn_Res, Bttn_Fin, Bttn_Che, Bttn_Blo, Bttn_BackUpPrec, Bttn_BackUpSuiv, Bttn_SupprBackUp As System.Windows.Forms.Button
    Private Bttn_BloqAll As System.Windows.Forms.Button
    Private Bttn_FreeCell As System.Windows.Forms.Button
    Private Bttn_FullCell As System.Windows.Forms.Button
    Private Bttn_CopiSol As System.Windows.Forms.Button
    Dim Bttn_BloqAll_Lock As Boolean = False

    Public Bttn_Sol As Button
    Private Bttn_AfficheCP, Bttn_AffichExt, Bttn_TypCpt As System.Windows.Forms.Button

    ''' <summary>
    ''' An upper bound of LiDAllMax - 1 gives LiDAllMax slots, matching the 0 to LiDAllMax - 1 loops
    ''' in the tooltip helpers, which expect each slot to hold a control.
    ''' </summary>
    Public Bttn_BloqLin(OBase.LiDAllMax - 1) As Button, Bttn_Nom(OBase.LiDAllMax - 1) As Button, Bttn_Pre(OBase.LiDAllMax - 1) As Button, Bttn_EcarDeVis(OBase.LiDAllMax - 1) As Button
    Private Bttn_EcarDeZon(OBase.LiDAllMax - 1) As Button, UpDo_MaxAmplit(OBase.LiDAllMax - 1) As NumericUpDown, UpDo_MaxDeTouVa(OBase.LiDAllMax - 1) As NumericUpDown
    Private UpDo_VacConsec(OBase.LiDAllMax - 1) As NumericUpDown, UpDo_MaxAmplit_Name(OBase.LiDAllMax - 1) As String, UpDo_MaxDeTouVa_Name(OBase.LiDAllMax - 1) As String, UpDo_VacConsec_Name(OBase.LiDAllMax - 1) As String
    Private Lbl_MinJour(OBase.LiDAllMax - 1) As Label, Lbl_MaxDeTouVa(OBase.LiDAllMax - 1) As Label, Lbl_MaxAmplit(OBase.LiDAllMax - 1) As Label, Lbl_VacConsec(OBase.LiDAllMax - 1) As Label
    Private Lbl_TitrEcarTot, Lbl_EcarTot, Lbl_TotEcarZon, Lbl_TitrEcarZon As Label
    Private Bttn_Stats, Bttn_Caler, Bttn_IniPar, Bttn_CopIni As System.Windows.Forms.Button


    ''' <summary>
    ''' Set by InitDim from the display coefficient; OBase.LarFormANT is derived from the first
    ''' four.
    ''' </summary>
    Public BttnNom_Lar, BttnPre_Lar, BttnSubRes_Lar, MargeFen As Integer
    Private EcarUtil, BttnHaut_Lar, BttnDirSol_Lar, Bttn_Sol_Lar, BttnInterm2_Lar, EcartDe_Lar, UpDo_Lar, LblMoy_Lar As Integer

    Private SaisieActive, AfficheStat As Boolean

    Private ControlNameSelected As String

    Private Cpt_VIndiOtt(OBase.LiDAllMax - 1) As Integer

    Private LblSol_TxtEnCours As Integer

    Private MemLocX, MemLocY As Integer
    Private Old_AffichExt As Boolean
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    ''' <summary>
    ''' Copy of OBase.CoeffTeamAff taken once in New, so later changes to the shared value do not
    ''' reach it.
    ''' </summary>
    Private CoeffAff As Single

    ''' <summary>
    ''' GetWindowDC returns a context for the whole window, non-client frame included; each one
    ''' obtained must be given back with ReleaseDC.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base disposal run even if disposing the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_ANT))
        Me.TimerStop = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMS_ANT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bttn_NomDeRef = New System.Windows.Forms.Button()
        Me.Bttn_PreDeRef = New System.Windows.Forms.Button()
        Me.LstIcones = New System.Windows.Forms.ImageList(Me.components)
        Me.LstGrosCad = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_ANT.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMS_ANT
        '
        Me.ContextMS_ANT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_ANT.Name = "ContextMS_ANT"
        Me.ContextMS_ANT.Size = New System.Drawing.Size(187, 48)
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
        'Bttn_NomDeRef
        '
        Me.Bttn_NomDeRef.AutoSize = True
        Me.Bttn_NomDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Bttn_NomDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_NomDeRef.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_NomDeRef.Location = New System.Drawing.Point(255, 57)
        Me.Bttn_NomDeRef.Name = "Bttn_NomDeRef"
        Me.Bttn_NomDeRef.Size = New System.Drawing.Size(64, 34)
        Me.Bttn_NomDeRef.TabIndex = 36
        Me.Bttn_NomDeRef.Text = "NOM"
        Me.Bttn_NomDeRef.UseVisualStyleBackColor = True
        '
        'Bttn_PreDeRef
        '
        Me.Bttn_PreDeRef.AutoSize = True
        Me.Bttn_PreDeRef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Bttn_PreDeRef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bttn_PreDeRef.Font = New System.Drawing.Font("Palatino Linotype", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bttn_PreDeRef.Location = New System.Drawing.Point(118, 57)
        Me.Bttn_PreDeRef.Name = "Bttn_PreDeRef"
        Me.Bttn_PreDeRef.Size = New System.Drawing.Size(81, 34)
        Me.Bttn_PreDeRef.TabIndex = 37
        Me.Bttn_PreDeRef.Text = "Prénom"
        Me.Bttn_PreDeRef.UseVisualStyleBackColor = True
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
        Me.LstIcones.Images.SetKeyName(5, "Param - 01 - petit.jpg")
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
        'Morf_ANT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 149)
        Me.ContextMenuStrip = Me.ContextMS_ANT
        Me.ControlBox = False
        Me.Controls.Add(Me.Bttn_PreDeRef)
        Me.Controls.Add(Me.Bttn_NomDeRef)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Morf_ANT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "EQUIPE"
        Me.ContextMS_ANT.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Draws a raised 3D edge over the full sender rectangle; sender is read late-bound, so any
    ''' control with Width and Height works.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim cRect As New System.Drawing.Rectangle(0, 0, sender.Width, sender.Height)
        ControlPaint.DrawBorder3D(e.Graphics, cRect, Border3DStyle.Raised)

    End Sub
    ''' <summary>
    ''' Same as Bttn_Paint3D but with a flat edge.
    ''' </summary>
    Private Sub Bttn_PaintFlat(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim cRect As New System.Drawing.Rectangle(0, 0, sender.Width, sender.Height)
        ControlPaint.DrawBorder3D(e.Graphics, cRect, Border3DStyle.Flat)

    End Sub
    ''' <summary>
    ''' Bevel thickness grows with height: 1 pixel up to 20, 2 above 20, 3 above 40; a 30-pixel
    ''' button gets a 2-pixel light strip on top and left and two inset dark lines on bottom and
    ''' right. Any exception while painting is caught, leaving the control without a bevel.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim Lar As Integer = sender.Width
            Dim Hau As Integer = sender.Height
            Dim EpBiseau As Integer = 1
            If Hau > 20 Then EpBiseau = 2
            If Hau > 40 Then EpBiseau = 3
            Dim iGr As Graphics = e.Graphics
            ' The gradient spans the full height, so the top strip is near white while the left
            ' strip fades from white to light gray downwards.
            Using LgrBrush As New LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.White, Color.LightGray, LinearGradientMode.Vertical) ' Créer un dégradé
                iGr.FillRectangle(LgrBrush, New Rectangle(0, 0, Lar - 1, EpBiseau))
                iGr.FillRectangle(LgrBrush, New Rectangle(0, 0, EpBiseau, Hau - 1))
            End Using
            ' A pen built from a vertical gradient brush takes its colour from each pixel's y
            ' position, so the right edge darkens towards the bottom.
            Using DegrBrush As New LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.LightGray, Color.Gray, LinearGradientMode.Vertical) ' Créer un dégradé
                Using mywPen = New Pen(DegrBrush)
                    ' Each extra level moves the bottom and right lines one pixel inward, nesting
                    ' the dark L shape.
                    iGr.DrawLine(mywPen, 0, Hau - 1, Lar, Hau - 1)
                    iGr.DrawLine(mywPen, 1, Hau - 2, Lar - 1, Hau - 2)
                    iGr.DrawLine(mywPen, Lar - 1, 0, Lar - 1, Hau - 1)
                    iGr.DrawLine(mywPen, Lar - 2, 1, Lar - 2, Hau - 2)
                    If EpBiseau > 1 Then
                        iGr.DrawLine(mywPen, 2, Hau - 3, Lar - 2, Hau - 3)
                        iGr.DrawLine(mywPen, Lar - 3, 2, Lar - 3, Hau - 3)
                    End If
                    If EpBiseau > 2 Then
                        iGr.DrawLine(mywPen, 3, Hau - 4, Lar - 3, Hau - 4)
                        iGr.DrawLine(mywPen, Lar - 4, 3, Lar - 4, Hau - 4)
                    End If
                    If EpBiseau > 3 Then
                        iGr.DrawLine(mywPen, 4, Hau - 5, Lar - 4, Hau - 5)
                        iGr.DrawLine(mywPen, Lar - 5, 4, Lar - 5, Hau - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uses the window context and the outer Width and Height so the border covers the frame as
    ''' well as the client area.
    ''' </summary>
    Public Sub Redraw3DBorder()  'Je suis obligé de faire comme cela sinon reste visible à l'ecran dessin de la bordure du linkLabel lorsqu'il ya "empiètement" de la fenetre:
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            ' A zero handle means no context was obtained, so nothing is drawn or released.
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' The Using block has already disposed the Graphics here, so it is released before
                ' its context.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Every repaint of the form paints the window border again.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles MyBase.Paint
        Redraw3DBorder()
    End Sub

    ''' <summary>
    ''' Shows an information dialog whose first text gets a trailing full stop.
    ''' </summary>
    Public Sub Message_PecPourLblSol()
        OBase.MonDial_Ok(LBase.FormANT_Mess_Cght_de_couleur_Txt & ".", LBase.FormANT_Mess_Prise_en_compte_Txt, "", OBase.Ico_Information)
    End Sub
    ''' <summary>
    ''' With a coefficient of 1, BttnPre_Lar 100 and BttnNom_Lar 150, for example: LarFormANT =
    ''' 100+150+25+4+16 = 295, EcarUtil = 277, BttnHaut_Lar = 54, Bttn_Sol_Lar = 277-2-114 = 161,
    ''' BttnInterm2_Lar = 74, EcartDe_Lar = 63, UpDo_Lar = 49, LblMoy_Lar = 29.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Lar = CInt(OBase.BttnNom_LarDef * OBase.CoeffTeamAff)
        BttnPre_Lar = CInt(OBase.BttnPre_LarDef * OBase.CoeffTeamAff)
        BttnSubRes_Lar = CInt(25 * OBase.CoeffTeamAff)
        MargeFen = CInt(16 * OBase.CoeffTeamAff)

        ' Writes the width into shared state read outside this form; EcarUtil then removes the
        ' margin and 2 pixels.
        OBase.LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen
        EcarUtil = OBase.LarFormANT - 2 - MargeFen
        ' Splits EcarUtil less 4 pixels into five equal widths, rounding down.
        BttnHaut_Lar = CInt(Math.Floor((EcarUtil - 4) / 5))

        BttnDirSol_Lar = CInt(38 * OBase.CoeffTeamAff)
        ' The wide button takes what remains after three BttnDirSol_Lar widths and 2 pixels.
        Bttn_Sol_Lar = EcarUtil - 2 - 3 * BttnDirSol_Lar

        BttnInterm2_Lar = CInt(Math.Floor((BttnNom_Lar - 1) / 2))
        EcartDe_Lar = CInt(Math.Floor((EcarUtil - 1 - BttnNom_Lar) / 2))
        UpDo_Lar = CInt(Math.Floor((BttnNom_Lar - 2) / 3))
        LblMoy_Lar = CInt(Math.Floor((BttnNom_Lar - 3) / 5))

    End Sub

    ''' <summary>
    ''' InitializeComponent must run before anything else touches the designer components; InitDim
    ''' relies on OBase.CoeffTeamAff already being set.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        CoeffAff = OBase.CoeffTeamAff
        ' CInt rounds to nearest, sending exact halves to the even integer.
        TailleFont7 = CInt(7 * OBase.CoeffTeamAff)
        ' The 8-point size rounds down unless the fraction reaches 0.52: a coefficient of 1.06
        ' gives 8.48, kept as 8, while 1.1 gives 8.8, rounded by CInt to 9.
        If (8 * OBase.CoeffTeamAff) < Math.Truncate(8 * OBase.CoeffTeamAff) + 0.52 Then
            TailleFont8 = CInt(Math.Truncate(8 * OBase.CoeffTeamAff))
        Else
            TailleFont8 = CInt(8 * OBase.CoeffTeamAff)
        End If
        TailleFont9 = CInt(9 * OBase.CoeffTeamAff)
        TailleFont10 = CInt(10 * OBase.CoeffTeamAff)
        TailleFont11 = CInt(11 * OBase.CoeffTeamAff)
        TailleFont12 = CInt(12 * OBase.CoeffTeamAff)

        InitDim()

        AfficheStat = False

        LblSol_TxtEnCours = 0

        ' Copies each row's DgtLib into BloqLin_Lib for all LiDAllMax rows.
        For cpt As Integer = 0 To OBase.LiDAllMax - 1
            BBase.KlsAll.BloqLin_Lib(cpt) = BBase.KlsAll.DgtLib(cpt)
        Next

    End Sub

    ''' <summary>
    ''' TypAnom picks one of six texts; any other value leaves the current tooltip as it is.
    ''' </summary>
    Private Sub BullAide_BttnChe(ByVal TypAnom As Integer)
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    Select Case TypAnom
                        Case 0
                            .SetToolTip(Bttn_Che, LBase.Bttn_Che_Aid0)
                        Case 1
                            .SetToolTip(Bttn_Che, LBase.Bttn_Che_Aid1)
                        Case 2
                            .SetToolTip(Bttn_Che, LBase.Bttn_Che_Aid2)
                        Case 3
                            .SetToolTip(Bttn_Che, LBase.Bttn_Che_Aid3)
                        Case 4
                            .SetToolTip(Bttn_Che, LBase.Bttn_Che_Aid4)
                        Case 5 ' missions non attribuées hors zones d'operations
                            .SetToolTip(Bttn_Che, LBase.Miss_APourv_HorsZon_Txt & ".")
                    End Select
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each row gets the base help text, plus a reinforcement status line when DgtRen is set for
    ''' that row.
    ''' </summary>
    Public Sub BullAide_BttnEcarDeVis()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    For cpt As Integer = 0 To OBase.LiDAllMax - 1
                        If BBase.KlsAll.DgtRen(cpt) Then
                            .SetToolTip(Bttn_EcarDeVis(cpt), LBase.Bttn_EcarDeVis_Sem_Aid & vbCrLf & vbCrLf & "➦  " & LBase.BullAid_Statut_Renfort_txt)
                        Else
                            .SetToolTip(Bttn_EcarDeVis(cpt), LBase.Bttn_EcarDeVis_Sem_Aid)
                        End If
                    Next
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' The marker reads "]  [" with the strict option and "[  ]" without it, and is set on both the
    ''' up-down control and the label of each row.
    ''' </summary>
    Public Sub Bullaide_MaxDeTouVa()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    If OBase.My_Settings_OptaStricDeTouVa Then
                        For cpt As Integer = 0 To OBase.LiDAllMax - 1
                            .SetToolTip(UpDo_MaxDeTouVa(cpt), LBase.UpDo_H_MaxDeTouVa_Zon_Aid & vbCrLf & vbCrLf & "]  [    ➔  " & LBase.MorfCOP_TouVaStrict_Aid_Txt)
                            .SetToolTip(Lbl_MaxDeTouVa(cpt), LBase.Lbl_H_MaxDeTouVaSurZon_Aid & vbCrLf & vbCrLf & "]  [    ➔  " & LBase.MorfCOP_TouVaStrict_Aid_Txt)
                        Next
                    Else
                        For cpt As Integer = 0 To OBase.LiDAllMax - 1
                            .SetToolTip(UpDo_MaxDeTouVa(cpt), LBase.UpDo_H_MaxDeTouVa_Zon_Aid & vbCrLf & vbCrLf & "[  ]    ➔  " & LBase.MorfCOP_TouVaMax_Aid_Txt)
                            .SetToolTip(Lbl_MaxDeTouVa(cpt), LBase.Lbl_H_MaxDeTouVaSurZon_Aid & vbCrLf & vbCrLf & "[  ]    ➔  " & LBase.MorfCOP_TouVaMax_Aid_Txt)
                        Next
                    End If
                End With
            End If
        End If
    End Sub


End Class
