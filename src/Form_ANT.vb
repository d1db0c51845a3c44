Imports System.Math
Imports System.Drawing.Drawing2D
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form

    'Form réécrase la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ANT))
        Me.TimerStop = New System.Windows.Forms.Timer(Me.components)
        Me.LstIcones = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_ANT = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bttn_NomDeRef = New System.Windows.Forms.Button()
        Me.Bttn_PreDeRef = New System.Windows.Forms.Button()
        Me.LstGrosCad = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMS_ANT.SuspendLayout()
        Me.SuspendLayout()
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
        'Form_ANT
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
        Me.Name = "Form_ANT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Equipe"
        Me.ContextMS_ANT.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimerStop As Timer
    Friend WithEvents LstIcones As ImageList
    Friend WithEvents ContextMS_ANT As ContextMenuStrip
    Friend WithEvents PAL1_TSMI As ToolStripMenuItem
    Friend WithEvents PAL2_TSMI As ToolStripMenuItem
    Friend WithEvents Bttn_NomDeRef As Button
    Friend WithEvents Bttn_PreDeRef As Button
    Friend WithEvents LstGrosCad As ImageList

    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer


    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Width and Height are read late-bound from sender, so this handler only works for a
        ' sender that exposes both.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    Private Sub Bttn_PaintFlat(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Flat)
    End Sub

    ''' <summary>
    ''' Any exception, including a sender without Width or Height, is swallowed, and the control is
    ''' left without its bevel.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim Larg As Integer = sender.Width   'Le Sender stock le bouton qui à déclenché l'appel de méthode
            Dim Haut As Integer = sender.Height

            Dim Epai As Integer = 1
            ' Bevel thickness follows the control height: up to 20 gives 1, 21 to 40 gives 2,
            ' above 40 gives 3.
            If Haut > 20 Then Epai = 2
            If Haut > 40 Then Epai = 3

            'On trace le dégradé du bord supérieur et gauche
            Using ClrFoncBrush As New LinearGradientBrush(New Rectangle(0, 0, Larg, Haut), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                With e.Graphics
                    ' Width - 1 and Height - 1 leave the last column and row free for the darker
                    ' lines drawn below.
                    .FillRectangle(ClrFoncBrush, New Rectangle(0, 0, Larg - 1, Epai)) 'Traçage du bord Haut
                    .FillRectangle(ClrFoncBrush, New Rectangle(0, 0, Epai, Haut - 1)) 'Traçage du bord Left
                End With
            End Using
            'On trace  le dégradé du bord inférieur et droit
            Using ClrClairBrush As New LinearGradientBrush(New Rectangle(0, 0, Larg, Haut), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                Using Myclrclair As New Pen(ClrClairBrush)
                    'Bords inférieur et droit
                    'traçage de lignes : au contour moins un pixel, un peu plus épaisse à l'extérieure
                    e.Graphics.DrawLine(Myclrclair, 0, Haut - 1, Larg, Haut - 1)
                    ' Each inner line starts and ends one pixel further in, so the bottom and
                    ' right edges meet on a diagonal at the corner.
                    e.Graphics.DrawLine(Myclrclair, 1, Haut - 2, Larg - 1, Haut - 2)
                    e.Graphics.DrawLine(Myclrclair, Larg - 1, 0, Larg - 1, Haut - 1)
                    e.Graphics.DrawLine(Myclrclair, Larg - 2, 1, Larg - 2, Haut - 2)
                    If Epai > 1 Then
                        e.Graphics.DrawLine(Myclrclair, 2, Haut - 3, Larg - 2, Haut - 3)
                        e.Graphics.DrawLine(Myclrclair, Larg - 3, 2, Larg - 3, Haut - 3)
                    End If
                    If Epai > 2 Then
                        e.Graphics.DrawLine(Myclrclair, 3, Haut - 4, Larg - 3, Haut - 4)
                        e.Graphics.DrawLine(Myclrclair, Larg - 4, 3, Larg - 4, Haut - 4)
                    End If
                    If Epai > 3 Then
                        e.Graphics.DrawLine(Myclrclair, 4, Haut - 5, Larg - 4, Haut - 5)
                        e.Graphics.DrawLine(Myclrclair, Larg - 5, 4, Larg - 5, Haut - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Redraw3DBorder()
        Try
            ' GetWindowDC covers the whole window, non-client frame included. That is why the
            ' rectangle starts at 0,0 with Me.Width and Me.Height rather than the client size.
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Dessine une bordure autour de la fenêtre
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' The Graphics is disposed at End Using before the DC it was built on is released.
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormCOP_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Redrawn on every client Paint, so the frame border is restored after each repaint.
        Redraw3DBorder()
    End Sub

    Public Sub Message_PecPourLblSol()
        MonDial_Ok(FormANT_Mess_Cght_de_couleur_Txt & ".", FormANT_Mess_Prise_en_compte_Txt, "", Ico_Information)
    End Sub

    'Initialise les diverses tailles de composant de la forme d'Annuaire d'Equipe
    Public Sub InitDim()
        BttnNom_Lar = BttnNom_LarDef * CoeffTeamAff
        BttnPre_Lar = BttnPre_LarDef * CoeffTeamAff
        BttnSubRes_Lar = 25 * CoeffTeamAff             'Sous-Reservé "Santé" + ficelle derrière le N°
        MargeFen = 16 * CoeffTeamAff
        ' Example at coefficient 1 with Pre 80 and Nom 120: 80 + 120 + 25 + 2 + 2 + 16 = 245.
        ' EcarUtil is then 245 - 2 - 16 = 227, that is Pre + Nom + 27.
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen     'Largeur totale ANT
        EcarUtil = LarFormANT - 2 - MargeFen                                         '2 pixels pour les bords de la forme et marge de 8
        ' Floor keeps 5 widths plus 4 gaps within EcarUtil. For 227 that gives Floor(223 / 5) =
        ' 44, and the 3 leftover pixels stay unused.
        BttnHaut_Lar = Floor((EcarUtil - 4) / 5)                                     '4 Pixel d'ecart entre 5 colonnes de boutons bas.
        BttnDirSol_Lar = 38 * CoeffTeamAff                                           'Bouton D'accès raccourci au suivant-précédent Sol, et Button Sol
        ' For EcarUtil 227 at coefficient 1: 227 - 2 - 3 × 38 = 111.
        Bttn_Sol_Lar = EcarUtil - 2 - 3 * BttnDirSol_Lar                             '2 pixels d'écart entre les deux colonnes de boutons (l'écart interne est compris dans les Bttn_*Dir*_Lar)
        BttnInterm1_Lar = Floor((BttnSubRes_Lar + BttnPre_Lar - 1) / 3)              'Largeur entre 3 bouttons intermédiaires contracté couvrant "Pré"+N°ficelle
        BttnInterm2_Lar = Floor((BttnNom_Lar - 1) / 2)                               'Largeur entre 2 bouttons intermédiaire contracté, couvrant "Nom"
        Bttn_AffichExt_Lar = BttnInterm2_Lar                                         'Largeur entre bouttons AffichageEtendu, couvrant "Nom"
        EcartDe_Lar = Floor((EcarUtil - 1 - BttnNom_Lar) / 2)                        'Ecart entre UpDo et LblMoy, entre LblMoy et le bord de la fenêtre, ainsi que la largeur du Lbl MinH

        UpDo_Lar = Floor((BttnNom_Lar - 4) / 4)                                      'Largeur des Flecheurs/Compteur. 4 pixels de marge de chaque coté
        LblMoy_Lar = Floor((BttnNom_Lar - 1) / 2)                                    'Largeur des deux Lbl du milieu (Moyen et Max, compteur de WE)
        ' This is the width left once the floored widths are taken out. With EcarUtil 227 and Nom
        ' 120: EcartDe 53, UpDo 29, so 227 - 53 - 4 × 27 - 6 = 60.
        LargeuRest_Lbl = EcarUtil - EcartDe_Lar - 4 * (UpDo_Lar - 2) - 5 - 1         'EcarUtil moins l'écart du Lbl MinH, moins 4 Lbl moyen et 3 marges de 4 pixels, moin 2 marge extérieure(gauche+droite) de 2,5 pixels chacun
        ' Same example: 227 - 2 × 53 - 3 × 29 - 5 = 29.
        LargeuRest_UpDo = EcarUtil - 2 * EcartDe_Lar - 3 * UpDo_Lar - 5              '5 pixels de marge au total pour les marges internes des UpDo et les marges gauche-droite de 2.5 pixels

    End Sub

    Dim BullAide As ToolTip = Nothing
    Dim Bttn_BloqAll_Lock As Boolean = False
    Dim Bttn_Res As Button
    Dim Bttn_Fin As Button
    Dim Bttn_Che As Button
    Dim Bttn_Blo As Button     'Verrouillage de la ligne en cours de saisie
    Dim Bttn_BackUpPrec As Button
    Dim Bttn_BackUpSuiv As Button
    Dim Bttn_SupprBackUp As Button
    Dim Bttn_SolPrec As Button
    Dim Bttn_SolSuiv As Button
    Dim Bttn_BloqAll As Button 'Verrouillage de toutes les lignes
    Dim Bttn_FreeCell As Button
    Dim Bttn_FullCell As Button
    Dim Bttn_CopiSol As Button
    Public Bttn_Sol As Button
    Dim Bttn_AfficheCP As Button
    Dim Bttn_AffichExt As Button
    Dim Bttn_TypCpt As Button
    Dim Bttn_CptJ As Button
    Dim Bttn_CptN As Button
    ''' <summary>
    ''' The bound LiDAllMax - 1 gives LiDAllMax slots, indexed 0 to LiDAllMax - 1 as in the loops.
    ''' Each slot is Nothing until a control is assigned.
    ''' </summary>
    Public Bttn_BloqLin(LiDAllMax - 1) As Button
    Public Bttn_Nom(LiDAllMax - 1) As Button
    Public Bttn_Pre(LiDAllMax - 1) As Button
    Public Bttn_EcarDeVis(LiDAllMax - 1) As Button
    Dim Bttn_EcarDeZon(LiDAllMax - 1) As Button
    Dim UpDo_HrConsec(LiDAllMax - 1) As NumericUpDown
    Dim UpDo_MaxDeTouVa(LiDAllMax - 1) As NumericUpDown
    Dim UpDo_VacConsec(LiDAllMax - 1) As NumericUpDown
    Dim UpDo_MaxDeWET(LiDAllMax - 1) As NumericUpDown
    Dim UpDo_HrConsec_Name(LiDAllMax - 1) As String
    Dim UpDo_MaxDeWET_Name(LiDAllMax - 1) As String
    Dim UpDo_MaxDeTouVa_Name(LiDAllMax - 1) As String
    Dim UpDo_VacConsec_Name(LiDAllMax - 1) As String
    Dim Lbl_MinHeb(LiDAllMax - 1) As Label
    Dim Lbl_HrConsec(LiDAllMax - 1) As Label
    Dim Lbl_MaxDeWET(LiDAllMax - 1) As Label
    Dim Lbl_MaxDeTouVa(LiDAllMax - 1) As Label
    Dim Lbl_MaxDeWECT(LiDAllMax - 1) As Label
    Dim Lbl_VacConsec(LiDAllMax - 1) As Label
    Dim Lbl_TitrEcarTot As Label
    Public Lbl_EcarTot As Label
    Dim Lbl_TotEcarZon As Label
    Dim Lbl_TitrEcarZon As Label
    Dim Bttn_Stats As Button
    Dim Bttn_Caler As Button
    Dim Bttn_IniPar As Button
    Dim Bttn_CopIni As Button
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
    Private Bttn_AffichExt_Lar As Integer
    Private EcartDe_Lar As Integer
    Private LargeuRest_Lbl As Integer
    Private LargeuRest_UpDo As Integer
    Private UpDo_Lar As Integer
    Private LblMoy_Lar As Integer
    Dim SaisieActive As Boolean 'Il ne faut pas afficher le boutton "Copié-Collé des effectifs"
    Dim AfficheStat As Boolean   'Booleen permettant de savoir si l'annuaire d'équipe affiche les boutons d'accès S&S ou les deux statistiques clés
    Dim ControlNameSelected As String 'Ne sert que lorsque l'on lance une procedure depuis un module ou autre
    Dim Cpt_VIndiOtt(LiDAllMax - 1) As Integer
    Dim LblSol_TxtEnCours As Integer
    Dim MemLocX As Integer 'Memorise la position Left du sender avant positionnement sur le cavas de dessin
    Dim MemLocY As Integer 'Memorise la position Top du sender avant positionnement sur le cavas de dessin
    Dim Old_AffichExt As Boolean 'Mémorise l'état de l'affichage étendue
    Dim TailleFont7, TailleFont8, TailleFont9, TailleFont10, TailleFont11, TailleFont12, TailleFont13 As Integer
    Private CoeffAff As Single

    Public Sub New()
        ' Cet appel est requis par le concepteur Windows Form.
        InitializeComponent()
        CoeffAff = CoeffTeamAff
        TailleFont7 = 7 * CoeffTeamAff
        ' Rounds 8 × CoeffTeamAff up only from a fractional part of .52. Otherwise it is
        ' truncated, so at coefficient 1.3 the 10.4 becomes 10 and at 1.32 the 10.56 becomes 11.
        ' The other sizes use the plain Single-to-Integer conversion, which rounds halves to even:
        ' at 1.5, 7 × 1.5 = 10.5 gives 10.
        If 8 * CoeffTeamAff < Truncate(8 * CoeffTeamAff) + 0.52 Then TailleFont8 = Truncate(8 * CoeffTeamAff) Else TailleFont8 = 8 * CoeffTeamAff
        TailleFont9 = 9 * CoeffTeamAff
        TailleFont10 = 10 * CoeffTeamAff
        TailleFont11 = 11 * CoeffTeamAff
        TailleFont12 = 12 * CoeffTeamAff
        ' Must run after CoeffTeamAff is set, since every width is derived from it.
        InitDim()
        AfficheStat = False
        LblSol_TxtEnCours = 0
        ' Initialisation après l'appel InitializeComponent()
        For I As Integer = 0 To LiDAllMax - 1 Step 1
            ' ClsAll.BloqLin_Lib and ClsAll.DgtLib must each hold at least LiDAllMax entries.
            ClsAll.BloqLin_Lib(I) = ClsAll.DgtLib(I)
        Next I
    End Sub

    Private Sub Bullaide_Blocage()
        If My.Settings.InfoBulles = False Then Exit Sub
        ' BullAide starts as Nothing, so nothing is set until a ToolTip is assigned to it.
        If BullAide Is Nothing = False Then
            With BullAide
                ' The text depends on the current lock state, so this must be called again after
                ' each lock change to stay in step.
                If ClsAll.FreeCell_Lock = True Then .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid1) Else .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid0)
                If ClsAll.FullCell_Lock = True Then .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid1) Else .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid0)
            End With
        End If
    End Sub


    Public Sub Bullaide_JrsConsec()
        If My.Settings.InfoBulles = False Then Exit Sub
        If BullAide Is Nothing = False Then
            With BullAide
                For IJ As Integer = 0 To LiDAllMax - 1 Step 1
                    ' Every row gets the same text, and every row's UpDo and Label are expected to
                    ' exist before this runs.
                    .SetToolTip(UpDo_HrConsec(IJ), FormCOP_LblMaxHrConsec_Txt & My_Settings_SeuilJrsConsec.ToString & " " & FormCOP_LblJrsConsec_Txt)
                    .SetToolTip(Lbl_HrConsec(IJ), Lbl_MaxHrsConsSurZon_Txt)
                Next
            End With
        End If
    End Sub


End Class
