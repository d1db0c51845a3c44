' Partial Windows Forms window that lays out rows of agent controls. The designer part builds a
' context menu with two palette items, two header buttons, image lists and a timer. The
' hand-written part declares per-row control arrays sized by LiDYllMax, paints raised or bevelled
' borders, and derives every width and font size from CoeffTeamAff. Tooltip methods refresh help
' text from current settings. The constructor must run InitializeComponent first, then the font
' sizes and InitDim, and then seed KlsYll.BloqLin_Lib from KlsYll.DgtLib.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its handle even if disposing the component
        ' container throws.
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Morf_YNT))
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
        'Morf_YNT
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
        Me.Name = "Morf_YNT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agents"
        Me.ContextMS_YNT.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Designer-created controls; WithEvents lets handlers elsewhere in the class attach with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents TimerStop As System.Windows.Forms.Timer
    Friend WithEvents ContextMS_YNT As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents Bttn_PreDeRef As Button
    Friend WithEvents Bttn_NomDeRef As Button
    Friend WithEvents LstGrosCad As ImageList

#Region "Déclarations"
    ''' <summary>
    ''' Stays Nothing until it is assigned, and every tooltip method below then does nothing.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    Private Bttn_BloqAll_Lock As Boolean = False
    Private Bttn_Res As Button
    Private Bttn_Fin As Button
    Private Bttn_Che As Button
    Private Bttn_Blo As Button
    Private Bttn_BackUpPrec As Button
    Private Bttn_BackUpSuiv As Button
    Private Bttn_SupprBackUp As Button
    Private Bttn_SolSuiv As Button
    Private Bttn_BloqAll As Button 'Boutons d'en-tête : toutes les cases d'une ligne
    Private Bttn_FreeCell As Button
    Private Bttn_FullCell As Button
    Private Bttn_CopiSol As Button

    Public Bttn_Sol As Label 'Bouton Solution  
    Private Bttn_TypCpt As Button 'Bouton type de comptage


    ''' <summary>
    ''' Upper bound LiDYllMax - 1 gives one element per row, indexed by the row loop variable YyY
    ''' used throughout the class.
    ''' </summary>
    Public Bttn_BloqLin(LiDYllMax - 1) As Button 'Boutons de ligne : bloquer ligne
    Public Bttn_Nom(LiDYllMax - 1) As Button 'Boutons de ligne : nom
    Public Bttn_Pre(LiDYllMax - 1) As Button 'Boutons de ligne : prénom

    Private Bttn_EcarDeVis(LiDYllMax - 1) As Button 'Boutons de ligne : Etoile à afficher (pas dans mode compt pers)
    Private Bttn_EcarDeZon(LiDYllMax - 1) As Button 'Boutons de ligne : Etoile à afficher (pas dans mode compt pers)

    Private UpDo_MaxAmplit(LiDYllMax - 1) As NumericUpDown
    Private UpDo_MaxDeTouVa(LiDYllMax - 1) As NumericUpDown
    Private UpDo_VacConsec(LiDYllMax - 1) As NumericUpDown

    ''' <summary>
    ''' Parallel to the NumericUpDown arrays above, one string per row at the same index.
    ''' </summary>
    Private UpDo_MaxAmplit_Name(LiDYllMax - 1) As String
    Private UpDo_MaxDeTouVa_Name(LiDYllMax - 1) As String
    Private UpDo_VacConsec_Name(LiDYllMax - 1) As String

    Private Lbl_MinJour(LiDYllMax - 1) As Label
    Private Lbl_MaxAmplit(LiDYllMax - 1) As Label
    Private Lbl_MaxDeTouVa(LiDYllMax - 1) As Label
    Private Lbl_VacConsec(LiDYllMax - 1) As Label

    Private Lbl_TitrEcarTot As Label
    Private Lbl_EcarTot As Label
    Private Lbl_TotEcarZon As Label
    Private Lbl_TitrEcarZon As Label

    Private Bttn_Stats As Button
    Private Bttn_Caler As Button
    Private Bttn_IniPar As Button
    Private Bttn_CopIni As Button

    ''' <summary>
    ''' One less than KlsYll.PreColOtt, fixed when the form instance is created.
    ''' </summary>
    Private ResetJour As Integer = BBase.KlsYll.PreColOtt - 1

    Public BttnNom_Lar As Integer

    Public BttnPre_Lar As Integer

    Public BttnSubRes_Lar As Integer

    Public MargeFen As Integer

    Private EcarUtil As Integer


    Private BttnHaut_Lar As Integer 'Hauteur des boutons de ligne
    Private BttnDirSol_Lar As Integer 'Largeur des boutons Des, Dos et CopSol en dehors du bouton Sol                              
    Private Bttn_Sol_Lar As Integer


    Private EcartDe_Lar As Integer    'Largeur de la zone contenant les étoiles de rupture d'écart (UpDo)
    Private UpDo_Lar As Integer       'Largeur du Up Down d'écart
    Private LblMoy_Lar As Integer     'Largeur du label des couples ligne/colonne, consensus, solution

    Private SaisieActive As Boolean
    Private GroupCompt As Boolean
    Private AfficheStat As Boolean

    Private ControlNameSelected As String


    Private LblSol_TxtEnCours As Integer
    Private MemLocX As Integer
    Private MemLocY As Integer

    'Tailles des fontes relatives au coeff aff. Perso
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    Private CoeffAff As Single

#End Region

#Region "Travaux graphiques"
    ''' <summary>
    ''' sender is late-bound, so it must expose Width and Height; the border is drawn over the
    ''' sender's full client area.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics,
                                  New Rectangle(0, 0, sender.Width, sender.Height),
                                  Border3DStyle.Raised)
    End Sub
    Private Sub Bttn_PaintFlat(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics,
                                  New Rectangle(0, 0, sender.Width, sender.Height),
                                  Border3DStyle.Flat)
    End Sub
    ''' <summary>
    ''' The bevel depth follows the height: 1 px up to 20, 2 px from 21 to 40, and 3 px above 40.
    ''' For a 30 px high control the top and left strips are 2 px thick, and the bottom and right
    ''' edges get three dark lines each.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs) 'Etiquette de saisie : biseau haut et gauche, léger
        Try
            Dim LarBttn As Integer = sender.Width
            Dim HautBttn As Integer = sender.Height
            Dim EpBizeau As Integer = 1
            If HautBttn > 20 Then EpBizeau = 2
            If HautBttn > 40 Then EpBizeau = 3
            Dim g As Graphics = e.Graphics
            ' The light gradient runs white to light gray down the whole control, so the top strip
            ' is whiter than the lower part of the left strip.
            Using GDeg As New LinearGradientBrush(New Rectangle(0, 0, LarBttn, HautBttn),
                                                  Color.White, Color.LightGray,
                                                  LinearGradientMode.Vertical)
                g.FillRectangle(GDeg, New Rectangle(0, 0, LarBttn - 1, EpBizeau))
                g.FillRectangle(GDeg, New Rectangle(0, 0, EpBizeau, HautBttn - 1))
            End Using
            ' The darker light-gray to gray pen draws the shadow, two lines on the bottom and
            ' right edges, plus one more pair per extra pixel of bevel.
            Using BordDeg As New LinearGradientBrush(New Rectangle(0, 0, LarBttn, HautBttn),
                                                     Color.LightGray, Color.Gray,
                                                     LinearGradientMode.Vertical)
                Using Stylo As New Pen(BordDeg)
                    g.DrawLine(Stylo, 0, HautBttn - 1, LarBttn, HautBttn - 1)
                    g.DrawLine(Stylo, 1, HautBttn - 2, LarBttn - 1, HautBttn - 2)
                    g.DrawLine(Stylo, LarBttn - 1, 0, LarBttn - 1, HautBttn - 1)
                    g.DrawLine(Stylo, LarBttn - 2, 1, LarBttn - 2, HautBttn - 2)
                    If EpBizeau > 1 Then
                        g.DrawLine(Stylo, 2, HautBttn - 3, LarBttn - 2, HautBttn - 3)
                        g.DrawLine(Stylo, LarBttn - 3, 2, LarBttn - 3, HautBttn - 3)
                    End If
                    If EpBizeau > 2 Then
                        g.DrawLine(Stylo, 3, HautBttn - 4, LarBttn - 3, HautBttn - 4)
                        g.DrawLine(Stylo, LarBttn - 4, 3, LarBttn - 4, HautBttn - 4)
                    End If
                    If EpBizeau > 3 Then
                        g.DrawLine(Stylo, 4, HautBttn - 5, LarBttn - 4, HautBttn - 5)
                        g.DrawLine(Stylo, LarBttn - 5, 4, LarBttn - 5, HautBttn - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowDC(hWnd As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' GetWindowDC returns a context for the whole window, including the non-client frame, so the
    ''' rectangle from 0,0 to Width,Height traces the outer edge rather than the client area.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised)
                End Using
                ' Each context obtained by GetWindowDC is handed back here, but only after the
                ' Graphics wrapping it has been disposed.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The raised frame is repainted on every client Paint event.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

#End Region

#Region "Initialisation et dimensions courantes"
    Public Sub Message_PecPourLblSol()
        MonDial_Ok(FormANT_Mess_Cght_de_couleur_Txt & ".", FormANT_Mess_Prise_en_compte_Txt, "", Ico_Information)
    End Sub

    ''' <summary>
    ''' Worked example at CoeffTeamAff 1 with BttnPre_Lar 80 and BttnNom_Lar 120: LarFormANT =
    ''' 80+120+25+4+16 = 245, EcarUtil = 227, BttnHaut_Lar = floor(223/5) = 44, Bttn_Sol_Lar =
    ''' 227-2-114 = 111, EcartDe_Lar = floor(106/2) = 53, UpDo_Lar = floor(118/3) = 39, LblMoy_Lar =
    ''' floor(117/5) = 23.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Lar = CInt(BttnNom_LarDef * CoeffTeamAff)
        BttnPre_Lar = CInt(BttnPre_LarDef * CoeffTeamAff)
        BttnSubRes_Lar = CInt(25 * CoeffTeamAff)
        MargeFen = CInt(16 * CoeffTeamAff)

        ' Writes the shared LarFormANT. EcarUtil then equals the sum of the three button widths
        ' plus 2.
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen
        EcarUtil = LarFormANT - 2 - MargeFen
        ' Five row buttons with 1 px gaps share the usable width.
        BttnHaut_Lar = CInt(Math.Floor((EcarUtil - 4) / 5))
        BttnDirSol_Lar = CInt(38 * CoeffTeamAff)
        ' The solution button takes the width left after three BttnDirSol_Lar buttons and a 2 px
        ' margin.
        Bttn_Sol_Lar = EcarUtil - 2 - 3 * BttnDirSol_Lar

        EcartDe_Lar = CInt(Math.Floor((EcarUtil - 1 - BttnNom_Lar) / 2))
        UpDo_Lar = CInt(Math.Floor((BttnNom_Lar - 2) / 3))
        LblMoy_Lar = CInt(Math.Floor((BttnNom_Lar - 3) / 5))

    End Sub
#End Region

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        'Initialisations selon paramètres personnels
        CoeffAff = CoeffTeamAff

        'Tailles des fontes relatives au coeff aff. Perso
        TailleFont7 = CInt(7 * CoeffTeamAff)
        ' Size 8 is truncated unless its fraction reaches 0.52. At coefficient 1.3, 10.4 gives 10;
        ' at 1.2, 9.6 rounds to 10; at 1.0625, 8.5 gives 8 rather than relying on CInt's
        ' round-to-even.
        If 8 * CoeffTeamAff < Math.Truncate(8 * CoeffTeamAff) + 0.52 Then
            TailleFont8 = CInt(Fix(8 * CoeffTeamAff))
        Else
            TailleFont8 = CInt(8 * CoeffTeamAff)
        End If
        TailleFont9 = CInt(9 * CoeffTeamAff)
        TailleFont10 = CInt(10 * CoeffTeamAff)
        TailleFont11 = CInt(11 * CoeffTeamAff)
        TailleFont12 = CInt(12 * CoeffTeamAff)

        ' Must follow the CoeffTeamAff reads, because the widths also scale by the same
        ' coefficient.
        InitDim()

        GroupCompt = False
        AfficheStat = False

        LblSol_TxtEnCours = 0
        ' Each row's lock label starts as a copy of that row's DgtLib entry.
        For YyY = 0 To LiDYllMax - 1 Step 1
            KlsYll.BloqLin_Lib(YyY) = KlsYll.DgtLib(YyY)
        Next

    End Sub

    ''' <summary>
    ''' TypAnom 0 to 5 picks the help text; any other value leaves the current tooltip on Bttn_Che
    ''' unchanged.
    ''' </summary>
    Private Sub BullAide_BttnChe(TypAnom As Integer)
        If My.Settings.InfoBulles = False Then Exit Sub
        If BullAide IsNot Nothing Then
            With BullAide
                Select Case TypAnom
                    Case 0 : .SetToolTip(Bttn_Che, Bttn_Che_Aid0)
                    Case 1 : .SetToolTip(Bttn_Che, Bttn_Che_Aid1)
                    Case 2 : .SetToolTip(Bttn_Che, Bttn_Che_Aid2)
                    Case 3 : .SetToolTip(Bttn_Che, Bttn_Che_Aid3)
                    Case 4 : .SetToolTip(Bttn_Che, Bttn_Che_Aid4)
                    Case 5 : .SetToolTip(Bttn_Che, Miss_APourv_HorsZon_Txt & ".")
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Needs every Bttn_EcarDeVis element created, since it sets a tooltip on each row. Rows
    ''' flagged in KlsYll.DgtRen get an extra reinforcement status line.
    ''' </summary>
    Public Sub BullAide_BttnEcarDeVis() 'Etoiles
        If My.Settings.InfoBulles = False Then Exit Sub
        If BullAide IsNot Nothing Then
            With BullAide
                For YyY = 0 To LiDYllMax - 1 Step 1
                    If KlsYll.DgtRen(YyY) Then
                        .SetToolTip(Bttn_EcarDeVis(YyY), Bttn_EcarDeVis_Sem_Aid & vbCrLf & vbCrLf & "➦  " & BullAid_Statut_Renfort_txt)
                    Else
                        .SetToolTip(Bttn_EcarDeVis(YyY), Bttn_EcarDeVis_Sem_Aid)
                    End If
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' The strict or maximum mode flag selects both the bracket marker and its explanation. The
    ''' same text goes on each row's up-down and its label so the two agree.
    ''' </summary>
    Public Sub Bullaide_MaxDeTouVa()
        If My.Settings.InfoBulles = False Then Exit Sub
        If BullAide IsNot Nothing Then
            With BullAide
                If My_Settings_OptyStricDeTouVa Then
                    For YyY = 0 To LiDYllMax - 1 Step 1
                        .SetToolTip(UpDo_MaxDeTouVa(YyY), UpDo_H_MaxDeTouVa_Zon_Aid & vbCrLf & vbCrLf & "]  [    ➔  " & MorfCOP_TouVaStrict_Aid_Txt)
                        .SetToolTip(Lbl_MaxDeTouVa(YyY), Lbl_H_MaxDeTouVaSurZon_Aid & vbCrLf & vbCrLf & "]  [    ➔  " & MorfCOP_TouVaStrict_Aid_Txt)
                    Next
                Else
                    For YyY = 0 To LiDYllMax - 1 Step 1
                        .SetToolTip(UpDo_MaxDeTouVa(YyY), UpDo_H_MaxDeTouVa_Zon_Aid & vbCrLf & vbCrLf & "[  ]    ➔  " & MorfCOP_TouVaMax_Aid_Txt)
                        .SetToolTip(Lbl_MaxDeTouVa(YyY), Lbl_H_MaxDeTouVaSurZon_Aid & vbCrLf & vbCrLf & "[  ]    ➔  " & MorfCOP_TouVaMax_Aid_Txt)
                    Next
                End If
            End With
        End If
    End Sub

End Class
