' Shows, for each of LiDYllMax rows, a targeted counter edited as hours and minutes in two
' NumericUpDown boxes and an attained counter in a label, with buttons above and below for
' select-all, blocking, unblocking, zeroing and two targeting modes. Construire builds it by
' calling Creer_GroupHaut first, because the counter rows and mode buttons take their width from
' BttnSelecTout, then Creer_GroupCpt and Creer_GroupeModeVisées. The shared state lives in ClsYll
' (Zérotage, ModShared, ModLinear, SelecTout, CptVisOtt), which the form reads to fill and colour
' its controls, and which its handlers change before asking the open forms FormYNT, FormDgt,
' FormDYS and others to refresh. SaisieActive keeps the ValueChanged handlers quiet while the code
' writes values itself. ControlNameSelected records the control last pressed, so that the palette
' menu items know which theme colour to change.
Partial Public Class Form_YTT

    ''' <summary>
    ''' Stays Nothing while tooltips are off in the settings, and BullAide_Visée_init returns at
    ''' once in that case.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

    ''' <summary>
    ''' Display scale factor; the constructor sets it to 1.0, and the font sizes and some offsets in
    ''' Creer_GroupCpt are multiplied by it.
    ''' </summary>
    Private CoeffAff As Single
    Private TailleFont7, TailleFont8, TailleFont9, TailleFont10, TailleFont11, TailleFont12, TailleFont13 As Integer

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, including the non-client frame,
    ''' so Redraw3DBorder can paint over the window edge; every context it returns is handed back
    ''' through ReleaseDC.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Private Shared Function GetWindowDC(hWnd As IntPtr) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Builds a Graphics on the window device context and draws a raised 3D border around the full
    ''' window size. Exceptions are caught and ignored, so a failed drawing leaves the form as it
    ''' is.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Définir la zone de bordure
                    Dim borderRect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, borderRect, Border3DStyle.Raised)
                End Using
                ' Runs after the Using block has disposed the Graphics built on this context.
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
            ' Optionnel: gestion d'erreur
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the window border on every Paint of the form.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel de InitializeComponent().
        CoeffAff = 1.0
        ' Each size is the scale times its nominal point size, converted to Integer on assignment;
        ' with CoeffAff = 1.0, TailleFont9 is 9.
        TailleFont7 = 7 * CoeffAff : TailleFont8 = 8 * CoeffAff : TailleFont9 = 9 * CoeffAff
        TailleFont10 = 10 * CoeffAff : TailleFont11 = 11 * CoeffAff : TailleFont12 = 12 * CoeffAff

    End Sub

#Region "Procédures diverses"

    ''' <summary>
    ''' Attached to the Paint event of each button; sender is used late bound to read its Width and
    ''' Height, and the raised border covers the button's full area after the default painting.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Paints a bevel on the sender: light gradient strips along the top and left, and darker
    ''' gradient lines along the bottom and right. Any exception is swallowed.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        Try
            ' Dessine un biseau blanc et gris sur les bords du PictureBox
            ' Paramètres du biseau
            Dim tailleBiseau As Integer
            Dim Lar As Integer = sender.Width
            Dim Hau As Integer = sender.Height

            ' Calcul de l'épaisseur du biseau selon la hauteur
            tailleBiseau = 1
            ' Thickness comes from the height: up to 20 px gives 1, 21 to 40 gives 2, more than 40
            ' gives 3; for example Hau = 30 gives tailleBiseau = 2.
            If Hau > 20 Then tailleBiseau = 2
            If Hau > 40 Then tailleBiseau = 3

            Dim g As Graphics = e.Graphics

            ' Blanc sur le bord supérieur et gauche
            Using brushBlanc As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)
                ' The top strip is tailleBiseau pixels high and the left strip tailleBiseau pixels
                ' wide, both filled from the same vertical white to light gray gradient.
                g.FillRectangle(brushBlanc, New Rectangle(0, 0, Lar - 1, tailleBiseau))
                g.FillRectangle(brushBlanc, New Rectangle(0, 0, tailleBiseau, Hau - 1))
            End Using
            ' Gris sur le bord inférieur et droit pour un effet 3D
            Using brushBlanc As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.LightGray, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
                Using penGris As New Pen(brushBlanc)
                    ' Two lines per bottom and right edge are always drawn; each further thickness
                    ' level adds one more line inset by one more pixel.
                    g.DrawLine(penGris, 0, Hau - 1, Lar, Hau - 1)
                    g.DrawLine(penGris, 1, Hau - 2, Lar - 1, Hau - 2)
                    g.DrawLine(penGris, Lar - 1, 0, Lar - 1, Hau - 1)
                    g.DrawLine(penGris, Lar - 2, 1, Lar - 2, Hau - 2)
                    If tailleBiseau > 1 Then
                        g.DrawLine(penGris, 2, Hau - 3, Lar - 2, Hau - 3)
                        g.DrawLine(penGris, Lar - 3, 2, Lar - 3, Hau - 3)
                    End If
                    If tailleBiseau > 2 Then
                        g.DrawLine(penGris, 3, Hau - 4, Lar - 3, Hau - 4)
                        g.DrawLine(penGris, Lar - 4, 3, Lar - 4, Hau - 4)
                    End If
                    If tailleBiseau > 3 Then
                        g.DrawLine(penGris, 4, Hau - 5, Lar - 4, Hau - 5)
                        g.DrawLine(penGris, Lar - 5, 4, Lar - 5, Hau - 5)
                    End If
                End Using
            End Using

        Catch ex As Exception
            ' Optionnel : gestion d'erreur
        End Try
    End Sub
#End Region ' *************************** Méthodes pour renforcer la présence physique des objets sur les graphes ***************

#Region "Procédures de création des deux groupes de contrôles"

    ''' <summary>
    ''' Per-row controls indexed by Lin from 0 to LiDYllMax - 1 and created in Creer_GroupCpt: the
    ''' hour box, the ":" separator, the minute box and the attained-counter label.
    ''' </summary>
    Public UpDoHr_CptVis(LiDYllMax - 1) As NumericUpDown
    Private LblHr(LiDYllMax - 1) As Label
    Public UpDoMn_CptVis(LiDYllMax - 1) As NumericUpDown
    Public Lbl_CptAtt(LiDYllMax - 1) As Label
    ''' <summary>
    ''' Created by Creer_GroupHaut and Creer_GroupeModeVisées; they stay Nothing until Construire
    ''' has run.
    ''' </summary>
    Private BttnZérotage, BttnSelecTout, BttnDeBloq, BttnBloque, BttnModLinear, BttnModShared As Button
    ''' <summary>
    ''' Holds "Form_YTT", "LblCptVis", "LblCptAtt" or "BttnModShared" as set by the MouseDown
    ''' handlers; the palette handlers and MAJ_Thème select on it, and MAJ_Thème resets it to an
    ''' empty string.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' False while the code itself writes into the up-down boxes, so the ValueChanged handlers exit
    ''' instead of writing the value back into ClsYll.
    ''' </summary>
    Private SaisieActive As Boolean

#Region "Déverrouillage dévérouillage"

    ''' <summary>
    ''' Disables all six command buttons; the buttons must already exist, so this only works after
    ''' Construire. Déverrouillage turns them back on.
    ''' </summary>
    Public Sub Verrouillage()
        BttnSelecTout.Enabled = False
        BttnZérotage.Enabled = False
        BttnDeBloq.Enabled = False
        BttnBloque.Enabled = False
        BttnModLinear.Enabled = False
        BttnModShared.Enabled = False
    End Sub

    Public Sub Déverrouillage()
        BttnSelecTout.Enabled = True
        BttnZérotage.Enabled = True
        BttnDeBloq.Enabled = True
        BttnBloque.Enabled = True
        BttnModLinear.Enabled = True
        BttnModShared.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Chooses the tooltip text of the hour and minute boxes by mode: the zone text when the linear
    ''' or shared mode is on, the cycle text otherwise. The mode toggles call it so the tooltips
    ''' follow the mode.
    ''' </summary>
    Public Sub BullAide_Visée_init()
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            If ClsYll.ModLinear Or ClsYll.ModShared Then
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_zone_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_zone_Txt)
                Next Lin
            Else
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_Cycle_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_Cycle_Txt)
                Next Lin
            End If
        End With
    End Sub

    ''' <summary>
    ''' Disposes any previous tooltip and creates a new one only when tooltips are on in the
    ''' settings. The delays are in milliseconds: a 6 s display, a 1 s initial delay and a 0.5 s
    ''' reshow.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 6000 : .InitialDelay = 1000 : .ReshowDelay = 500 : .IsBalloon = True
                BullAide_Visée_init()
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(Lbl_CptAtt(Lin), Compteurs_atteints_Txt)
                Next Lin
                .SetToolTip(BttnZérotage, Cale_chaque_compteur_Txt)
                .SetToolTip(BttnSelecTout, Selection_du_cycle_entier_Txt)
                .SetToolTip(BttnDeBloq, Déblocage_cellules_Txt)
                .SetToolTip(BttnBloque, Blocage_cellules_Txt)
                .SetToolTip(BttnModLinear, Visées_des_compteurs_Linear)
                .SetToolTip(BttnModShared, Visées_des_compteurs_Shared)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Colours one row's hour and minute boxes by priority: a DgtRen row gets the reinforcement
    ''' colours; otherwise zeroing uses the attained-counter colours, then shared mode its own
    ''' colours, then linear mode the main form colours, then a row where VisOtt_isCompOtt holds
    ''' gets the gap colours, and any other row gets the free-target colours.
    ''' </summary>
    Public Sub Colorer_CptVis(Lin As Integer)
        If Not ClsYll.DgtRen(Lin) Then
            If ClsYll.Zérotage Then
                With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt : End With
                With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt : End With
            Else
                If ClsYll.ModShared Then
                    With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared : End With
                    With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared : End With
                Else
                    If ClsYll.ModLinear Then
                        With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYll : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll : End With
                        With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYll : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll : End With
                    Else
                        If ClsYll.VisOtt_isCompOtt(Lin) Then
                            With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis : End With
                            With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis : End With
                        Else
                            With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLibreVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLibreVis : End With
                            With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLibreVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLibreVis : End With
                        End If
                    End If
                End If
            End If
        Else
            With UpDoHr_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort : End With
            With UpDoMn_CptVis(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort : End With
        End If
        ' DgtRen rows have their hour box, separator and minute box disabled, whatever colour they
        ' got; other rows are enabled again.
        UpDoHr_CptVis(Lin).Enabled = Not ClsYll.DgtRen(Lin) : LblHr(Lin).Enabled = Not ClsYll.DgtRen(Lin) : UpDoMn_CptVis(Lin).Enabled = Not ClsYll.DgtRen(Lin)
    End Sub

    Public Sub ColorAll_CptVis()
        For Lin = 0 To LiDYllMax - 1 : Colorer_CptVis(Lin) : Next Lin
    End Sub

    ''' <summary>
    ''' Handles a user change of an hour box: the row is the one whose hour box has the focus, and
    ''' nothing is written while SaisieActive is off or a task is running.
    ''' </summary>
    Private Sub UpDoHr_CptVis_Change(sender As Object, e As EventArgs)
        If Not SaisieActive Then Exit Sub
        Dim Lin As Integer
        For l = 0 To LiDYllMax - 1
            If UpDoHr_CptVis(l).Focused Then Lin = l : Exit For
        Next
        If ClsYll.TachEnCours Then Exit Sub
        ' The target is stored in minutes: 2 in the hour box and 15 in the minute box give 2 * 60
        ' + 15 = 135, and CptReturn receives the same value.
        ClsYll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value : ClsYll.CptReturn(Lin) = ClsYll.CptVisOtt(Lin)
        With ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin))
            ' ZérotagEst runs before this row is recoloured, and the dependent forms are refreshed
            ' afterwards with the new target.
            ClsYll.ZérotagEst() : Colorer_CptVis(Lin)
        End With
        If FormYNT IsNot Nothing Then FormYNT.Rafraichir_EcarDeVisOtt()
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_ParfEcar_X() : FormDgt.Rafraichir_ParfaitEcart()
        End If
        If FormDYS IsNot Nothing Then
            FormDYS.Rafraichir_LblParfEcar_X(Lin) : FormDYS.Rafraichir_ParfaitEcart()
        End If
    End Sub

    ''' <summary>
    ''' Same path as the hour handler, with the row taken from the focused minute box; the minute
    ''' box stops at 59 and does not carry into the hours.
    ''' </summary>
    Private Sub UpDoMn_CptVis_Change(sender As Object, e As EventArgs)
        If Not SaisieActive Then Exit Sub
        Dim Lin As Integer
        For l = 0 To LiDYllMax - 1
            If UpDoMn_CptVis(l).Focused Then Lin = l : Exit For
        Next
        If ClsYll.TachEnCours Then Exit Sub
        ClsYll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value : ClsYll.CptReturn(Lin) = ClsYll.CptVisOtt(Lin)
        With ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin))
            ClsYll.ZérotagEst() : Colorer_CptVis(Lin)
        End With
        If FormYNT IsNot Nothing Then FormYNT.Rafraichir_EcarDeVisOtt()
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_ParfEcar_X() : FormDgt.Rafraichir_ParfaitEcart()
        End If
        If FormDYS IsNot Nothing Then
            FormDYS.Rafraichir_LblParfEcar_X(Lin) : FormDYS.Rafraichir_ParfaitEcart()
        End If
    End Sub

#Region "Le bouton zérotage"

    ''' <summary>
    ''' While zeroing is active the button shows the return text.
    ''' </summary>
    Private Sub Rafraichir_BttnZérotage()
        If ClsYll.Zérotage Then BttnZérotage.Text = COMForm_Retour_Txt Else BttnZérotage.Text = FormATT_BttnZérotage_Txt
    End Sub

    ''' <summary>
    ''' Active zeroing uses the gap colours; otherwise the button takes the attained-counter
    ''' colours, matching the rows it recolours.
    ''' </summary>
    Private Sub Afficher_BttnZérotage()
        With BttnZérotage
            If ClsYll.Zérotage Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End If
        End With
        Rafraichir_BttnZérotage()
    End Sub

    ''' <summary>
    ''' Redraws the three mode buttons (zeroing, linear and shared) so that their colours and texts
    ''' match ClsYll.
    ''' </summary>
    Private Sub Rafraichir_Bttn_SwitcheVisée()
        Afficher_BttnZérotage()
        Afficher_BttnModLinear()
        Afficher_BttnModShared()
    End Sub

    ''' <summary>
    ''' Toggles zeroing. When it turns on, each row's target becomes the ComptT at DerColOtt minus
    ''' the ComptT in the column just before PreColOtt; for example 480 - 300 gives 180 minutes,
    ''' shown as 3:00. Both other modes are switched off, so zeroing is the only one active. When it
    ''' turns off, CptVisOtt_Return is called instead. The counters, tooltips and dependent forms
    ''' are then redrawn.
    ''' </summary>
    Private Sub BttnZérotage_Clicked()
        ' With no rows there is nothing to compute.
        If LiDYllMax <= 0 Then Exit Sub
        ClsYll.Zérotage = Not ClsYll.Zérotage
        If ClsYll.Zérotage Then
            For Lin = 0 To LiDYllMax - 1 : ClsYll.CptVisOtt(Lin) = ClsYll.LLcPln(ClsByc.DerColOtt, Lin).ComptT - ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptT : Next Lin
            ClsYll.ModLinear = False : ClsYll.ModShared = False
        Else
            ClsYll.CptVisOtt_Return()
        End If

        Appliquer_ModeVisée() : FormYll.Rafraichir_Titre()
        BullAide_Visée_init() : If FormDgt IsNot Nothing Then FormDgt.VAptitudes() : FormDgt.Colorer_LblParfEcart()
        If FormDYS IsNot Nothing Then FormDYS.Rafraichir_GroupeMAD() : FormDYS.ColorAll_LblParfEcart_X() : FormDYS.Colorer_LblParfEcart()
    End Sub

#End Region


#Region "Les labels nommés selon la ligne"

    ''' <summary>
    ''' Records which control was last pressed, so that the palette menu items know which theme
    ''' colour they change.
    ''' </summary>
    Private Sub Lbl_CptVis_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblCptVis"
    End Sub

    Private Sub Lbl_CptAtt_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblCptAtt"
    End Sub

    ''' <summary>
    ''' For each row, Bas is the bottom of the row: the top margin plus one row height plus Lin
    ''' pitches of BttnYllLLc_Hau + SautLblYll. The hour box, the ":" label and the minute box sit
    ''' side by side just above Bas, and the attained label starts at Bas. The label width comes
    ''' from BttnSelecTout, so Creer_GroupHaut must run first.
    ''' </summary>
    Private Sub Creer_GroupCpt()
        Dim Bas As Integer
        For Lin = 0 To LiDYllMax - 1
            Bas = HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)
            UpDoHr_CptVis(Lin) = New NumericUpDown
            With UpDoHr_CptVis(Lin)
                .Location = New Point(2 * CoeffAff, Bas - 2 - UpDoHr_CptVis(Lin).Size.Height)
                .Size = New Size(FLarUpDoHr, BttnYllLLc_Hau)
                .Name = "UpDoHr_CptVis" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Hours run from 0 to 999, so the largest target shown is 999:59;
                ' Rafraichir_CptVisOtt_Lin holds larger values at 999 hours.
                .Maximum = 999 : .Minimum = 0 : .Increment = 1
            End With
            Me.Controls.Add(UpDoHr_CptVis(Lin))
            AddHandler UpDoHr_CptVis(Lin).ValueChanged, AddressOf UpDoHr_CptVis_Change
            LblHr(Lin) = New Label
            With LblHr(Lin)
                .Location = New Point(3 * CoeffAff + UpDoHr_CptVis(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(LarLblHr, UpDoHr_CptVis(Lin).Size.Height)
                .Name = "LblHr" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ":"
            End With
            Me.Controls.Add(LblHr(Lin))
            UpDoMn_CptVis(Lin) = New NumericUpDown
            With UpDoMn_CptVis(Lin)
                .Location = New Point(LblHr(Lin).Location.X + LblHr(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(FLarUpDoMn, BttnYllLLc_Hau)
                .Name = "UpDoMn_CptVis" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                .Maximum = 59 : .Minimum = 0 : .Increment = 1
            End With
            Me.Controls.Add(UpDoMn_CptVis(Lin))
            AddHandler UpDoMn_CptVis(Lin).ValueChanged, AddressOf UpDoMn_CptVis_Change
            Lbl_CptAtt(Lin) = New Label
            With Lbl_CptAtt(Lin)
                .Location = New Point(2, Bas) : .Size = New Size(BttnSelecTout.Size.Width - 2, LblLLC_Hau)
                .Name = "LblAtt" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
                ' Gives the row the shared palette context menu; the MouseDown handler added next
                ' tags the click as "LblCptAtt".
                .TextAlign = ContentAlignment.MiddleCenter : .ContextMenuStrip = ContextMS_YTT
            End With
            AddHandler Lbl_CptAtt(Lin).MouseDown, AddressOf Lbl_CptAtt_MouseDown
            Me.Controls.Add(Lbl_CptAtt(Lin))
        Next Lin
    End Sub
#End Region

#Region "Le BttnSelectTout"

    ''' <summary>
    ''' While select-all is active the button shows the return text.
    ''' </summary>
    Private Sub Rafraichir_BttnSelecTout()
        If ClsYll.SelecTout Then BttnSelecTout.Text = COMForm_Retour_Txt Else BttnSelecTout.Text = FormATT_BttnSelecTout_Txt
    End Sub

    ''' <summary>
    ''' Active select-all is white on black with a one-pixel border; inactive, it takes the theme's
    ''' selection-zone colours and no border.
    ''' </summary>
    Public Sub Afficher_BttnSelecTout()
        With BttnSelecTout
            If ClsYll.SelecTout Then
                .BackColor = Color.White : .ForeColor = Color.Black : .FlatAppearance.BorderSize = 1
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel : .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel : .FlatAppearance.BorderSize = 0
            End If
        End With
        Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Toggles select-all. Turning it on saves the current selection in OldPremKoyll and
    ''' OldDernKoyll and widens it to the full range. Turning it off restores the saved bounds. The
    ''' frame, the colours, the available slots, the active mode's targets and the open dependent
    ''' forms are then updated, and the zone check runs last on the new bounds.
    ''' </summary>
    Private Sub BttnSelecTout_Clicked()
        With ClsYll : .SelecTout = Not .SelecTout : End With
        ' Erases the selection while PremKoyll and DernKoyll still hold the old bounds.
        FormYll.Effacer_ZoneSelect(PremKoyll, DernKoyll)

        If ClsYll.SelecTout Then
            OldPremKoyll = PremKoyll : OldDernKoyll = DernKoyll
            If ModèleCyclique Then
                If Not ClsYll.CyclePartiel Then
                    ' A full cycle in the cyclic model sets the return range to start at column 7
                    ' and to end 7 columns before ColMaxYll, while the selection itself spans
                    ' PreColOtt to DerColOtt.
                    ClsYll.PreColRet = 7 : ClsYll.DerColRet = ColMaxYll - 7
                    PremKoyll = ClsByc.PreColOtt : DernKoyll = ClsByc.DerColOtt
                Else
                    PremKoyll = ClsYll.PreColRet : DernKoyll = ClsYll.DerColRet
                End If
            Else
                If Not ClsYll.CyclePartiel Then
                    ' Outside the cyclic model a full cycle copies PreColOtt and DerColOtt into
                    ' the return range before the selection is taken from it.
                    ClsYll.PreColRet = ClsByc.PreColOtt : ClsYll.DerColRet = ClsByc.DerColOtt
                End If
                PremKoyll = ClsYll.PreColRet : DernKoyll = ClsYll.DerColRet
            End If

        Else
            PremKoyll = OldPremKoyll : DernKoyll = OldDernKoyll
            ' If either restored bound is past DerColRet, both collapse to DerColRet; for example
            ' DerColRet = 40 and a saved range of 35 to 45 give 40 to 40.
            If PremKoyll > ClsYll.DerColRet Or DernKoyll > ClsYll.DerColRet Then PremKoyll = ClsYll.DerColRet : DernKoyll = ClsYll.DerColRet
        End If
        CadreColForYll(PremKoyll, DernKoyll)

        Afficher_BttnSelecTout() : FormYll.Colorer_ZoneSelect() : ClsYll.INIT_VacAdispo()

        ' Targets are recomputed for whichever mode is on, after the new range has been set.
        If ClsYll.ModShared Then ClsYll.CptVisOtt_EstCptShared()
        If ClsYll.ModLinear Then ClsYll.CptVisOtt_EstCptLinear()

        If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che() : FormYNT.AllRefresh()
        FormYTT.AllRefresh() : If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
        If FormDYS IsNot Nothing Then FormDYS.Rafraichir_GroupeVADVisOtt()
        If FormQYS IsNot Nothing Then
            FormQYS.IniLang_QuotaZon() : FormQYS.Rafraichir_UpDoQuotas() : FormQYS.Rafraichir_LblTheoQuotas()
        End If

        FormYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
    End Sub

#End Region

#Region "Blocage et déblocage"
    ''' <summary>
    ''' For each row where DgtLib holds, DebloqBloq_Cellule is applied to every selected column with
    ''' BloqLin_Lib(Lin) as its flag. In the cyclic model the cells one cycle before and after each
    ''' selected column are also marked not free; for example, with JrsParCyc = 7, column 10 also
    ''' affects columns 3 and 17. Indices are kept within 0 to ColMaxYll, and only cells inside
    ''' DebColYll to FinColYll are recoloured.
    ''' </summary>
    Private Sub BttnBloque_Clicked()
        With ClsYll
            For Lin = 0 To LiDYllMax - 1
                If .DgtLib(Lin) Then
                    For Col = PremKoyll To DernKoyll : .DebloqBloq_Cellule(Col, Lin, .BloqLin_Lib(Lin)) : Next Col
                    If ModèleCyclique Then
                        For Col = PremKoyll To DernKoyll
                            If Col + JrsParCyc <= ColMaxYll Then
                                .LLcPln(Col + JrsParCyc, Lin).LLibre = False : If Col + JrsParCyc <= FinColYll Then FormYll.Colorer_BttnLLc(Col + JrsParCyc, Lin)
                            End If
                            If Col - JrsParCyc >= 0 Then
                                .LLcPln(Col - JrsParCyc, Lin).LLibre = False : If Col - JrsParCyc >= DebColYll Then FormYll.Colorer_BttnLLc(Col - JrsParCyc, Lin)
                            End If
                        Next Col
                    End If
                End If
            Next Lin
        End With
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
    End Sub

    ''' <summary>
    ''' Mirror of blocking that passes True to DebloqBloq_Cellule. In the cyclic model only columns
    ''' whose CoBloq is set make the cells one cycle away free again, with the same bounds and
    ''' recolouring rules.
    ''' </summary>
    Private Sub BttnDeBloq_Clicked()
        With ClsYll
            For Lin = 0 To LiDYllMax - 1
                If .DgtLib(Lin) Then
                    For Col = PremKoyll To DernKoyll : .DebloqBloq_Cellule(Col, Lin, True) : Next Col
                    If ModèleCyclique Then
                        For Col = PremKoyll To DernKoyll : If .LLcPln(Col, Lin).CoBloq Then
                                If Col + JrsParCyc <= ColMaxYll Then
                                    .LLcPln(Col + JrsParCyc, Lin).LLibre = True : If Col + JrsParCyc <= FinColYll Then FormYll.Colorer_BttnLLc(Col + JrsParCyc, Lin)
                                End If
                                If Col - JrsParCyc >= 0 Then
                                    .LLcPln(Col - JrsParCyc, Lin).LLibre = True : If Col - JrsParCyc >= DebColYll Then FormYll.Colorer_BttnLLc(Col - JrsParCyc, Lin)
                                End If
                            End If
                        Next Col
                    End If
                End If
            Next Lin
        End With
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
    End Sub
#End Region

    ''' <summary>
    ''' Creates the top group: select-all across the form width less 18 px, blocking and unblocking
    ''' as two halves below it, and the zeroing button. Each one is visible only when there is at
    ''' least one row.
    ''' </summary>
    Private Sub Creer_GroupHaut()
        BttnSelecTout = New Button
        With BttnSelecTout
            .Location = New Point(1, 1) : .Size = New Size(Size.Width - 18, LblOtt_Hau) : .FlatStyle = FlatStyle.Flat : .FlatAppearance.BorderSize = 0
            .Name = "Tout" : .Font = New Font("Courier New", TailleFont9, FontStyle.Regular) : .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler BttnSelecTout.MouseClick, AddressOf BttnSelecTout_Clicked
        AddHandler BttnSelecTout.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnSelecTout)

        BttnBloque = New Button
        With BttnBloque
            ' Half width: a BttnSelecTout 100 px wide gives Round(50) - 2 = 48; with 101 px,
            ' Math.Round rounds 50.5 to the even 50, which also gives 48.
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1) : .Size = New Size(Math.Round(BttnSelecTout.Size.Width / 2) - 2, BttnPrs_Hau)
            .Name = "BttnBloq" : .ImageList = LstImages : .ImageIndex = 0 : .BackColor = Color.White : .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat : .FlatAppearance.MouseDownBackColor = Color.White : .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler BttnBloque.MouseClick, AddressOf BttnBloque_Clicked
        AddHandler BttnBloque.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnBloque)

        BttnDeBloq = New Button
        With BttnDeBloq
            ' Right-aligns the unblocking button under select-all: its X is the left edge plus the
            ' width of select-all minus its own width.
            .Location = New Point(BttnSelecTout.Location.X + BttnSelecTout.Width - BttnBloque.Width, BttnBloque.Location.Y)
            .Size = New Size(BttnBloque.Width, BttnBloque.Height)
            .Name = "BttnDBloq" : .ImageList = LstImages : .ImageIndex = 1 : .BackColor = Color.White : .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat : .FlatAppearance.MouseDownBackColor = Color.White : .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = (LiDYllMax > 0)
        End With
        AddHandler BttnDeBloq.MouseClick, AddressOf BttnDeBloq_Clicked
        AddHandler BttnDeBloq.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnDeBloq)

        BttnZérotage = New Button
        With BttnZérotage
            .Location = New Point(1, HMrg_Bord_LblJrs) : .Size = New Size(BttnSelecTout.Size.Width, LblOtt_Hau) : .FlatStyle = FlatStyle.Flat
            .Name = "BttnZéro" : .Font = New Font("Courier New", TailleFont8, FontStyle.Bold) : .TextAlign = ContentAlignment.TopCenter
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnZérotage.MouseClick, AddressOf BttnZérotage_Clicked
        AddHandler BttnZérotage.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnZérotage)
    End Sub
#End Region

#Region "Les deux boutons pour implémenter la VO en lieu et palce de la VCTR"

#Region "le bouton de visée shared"
    ''' <summary>
    ''' While shared targeting is active the button shows the return text.
    ''' </summary>
    Public Sub Rafraichir_BttnModShared()
        With BttnModShared
            If ClsYll.ModShared Then .Text = COMForm_Retour_Txt Else .Text = FormATT_BttnModShared_Txt
        End With
    End Sub

    ''' <summary>
    ''' Active shared mode is white on black; inactive, the button shows the shared-target theme
    ''' colours that the counters take in that mode.
    ''' </summary>
    Public Sub Afficher_BttnModShared()
        With BttnModShared
            If ClsYll.ModShared Then
                .BackColor = Color.White : .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared
            End If
        End With
        Rafraichir_BttnModShared()
    End Sub

    ''' <summary>
    ''' Toggles shared targeting, computing shared targets when it turns on and calling
    ''' CptVisOtt_Return when it turns off. The linear and zeroing flags are left as they are;
    ''' Colorer_CptVis gives zeroing priority over shared and shared over linear.
    ''' </summary>
    Private Sub BttnModShared_Clicked()
        ClsYll.ModShared = Not ClsYll.ModShared
        If ClsYll.ModShared Then ClsYll.CptVisOtt_EstCptShared() Else ClsYll.CptVisOtt_Return()
        Appliquer_ModeVisée() : FormYll.Rafraichir_Titre()
        BullAide_Visée_init() : If FormDgt IsNot Nothing Then : FormDgt.Rafraichir_ParfEcar_X() : FormDgt.Rafraichir_ParfaitEcart() : End If
        If FormDYS IsNot Nothing Then : FormDYS.Rafraichir_AllLblParfEcar_X() : FormDYS.Rafraichir_ParfaitEcart() : End If
    End Sub

#End Region

#Region "le bouton de visée Linear"

    Public Sub Rafraichir_BttnModLinear()
        With BttnModLinear
            If ClsYll.ModLinear Then .Text = COMForm_Retour_Txt Else .Text = FormATT_BttnModLinear_Txt
        End With
    End Sub

    Public Sub Afficher_BttnModLinear()
        With BttnModLinear
            If ClsYll.ModLinear Then
                .BackColor = Color.White : .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
        Rafraichir_BttnModLinear()
    End Sub

    ''' <summary>
    ''' Linear counterpart of the shared toggle: it computes linear targets when it turns on and
    ''' calls CptVisOtt_Return when it turns off, without touching the other flags.
    ''' </summary>
    Private Sub BttnModLinear_Clicked()
        ClsYll.ModLinear = Not ClsYll.ModLinear
        If ClsYll.ModLinear Then ClsYll.CptVisOtt_EstCptLinear() Else ClsYll.CptVisOtt_Return()
        Appliquer_ModeVisée() : FormYll.Rafraichir_Titre()
        BullAide_Visée_init() : If FormDgt IsNot Nothing Then : FormDgt.Rafraichir_ParfEcar_X() : FormDgt.Rafraichir_ParfaitEcart() : End If
        If FormDYS IsNot Nothing Then : FormDYS.Rafraichir_AllLblParfEcar_X() : FormDYS.Rafraichir_ParfaitEcart() : End If
    End Sub

    Private Sub BttnModShared_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "BttnModShared"
    End Sub

    ''' <summary>
    ''' Places the shared button just below the last counter row, at the top margin minus 2 plus
    ''' LiDYllMax row pitches, and the linear button directly under it with a one-pixel gap.
    ''' Afficher_BttnModShared gives the shared button its first colours and text.
    ''' </summary>
    Private Sub Creer_GroupeModeVisées()

        BttnModShared = New Button
        With BttnModShared
            .Location = New Point(1, HMrg_Bord_Pln - 2 + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(BttnSelecTout.Size.Width, BttnPrs_Hau) : .FlatStyle = FlatStyle.Flat
            .Name = "BttnMoy" : .Font = New Font("Courier New", TailleFont9, FontStyle.Bold) : .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_YTT : Afficher_BttnModShared() : .Visible = LiDYllMax > 0
        End With
        AddHandler BttnModShared.MouseClick, AddressOf BttnModShared_Clicked
        AddHandler BttnModShared.MouseDown, AddressOf BttnModShared_MouseDown
        AddHandler BttnModShared.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModShared)

        BttnModLinear = New Button
        With BttnModLinear
            .Location = New Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)
            .Size = New Size(BttnSelecTout.Size.Width, BttnPrs_Hau) : .FlatStyle = FlatStyle.Flat
            .Name = "BttnLin" : .Font = New Font("Courier New", TailleFont9, FontStyle.Bold) : .TextAlign = ContentAlignment.MiddleCenter : .Visible = LiDYllMax > 0
        End With
        AddHandler BttnModLinear.MouseClick, AddressOf BttnModLinear_Clicked
        AddHandler BttnModLinear.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModLinear)
    End Sub
#End Region

#End Region

#Region "Procédures d'affichage des données sur les deux groupes"

    ''' <summary>
    ''' Splits the stored minutes into whole hours and the remainder: 135 gives 2 and 15. A value
    ''' whose hours pass the box maximum, such as 60000 (1000 h), shows 999 hours. SaisieActive is
    ''' off meanwhile so the handlers do not write the value back.
    ''' </summary>
    Public Sub Rafraichir_CptVisOtt_Lin(Lin As Integer)
        SaisieActive = False
        If ClsYll.CptVisOtt(Lin) \ 60 <= UpDoHr_CptVis(Lin).Maximum Then UpDoHr_CptVis(Lin).Value = ClsYll.CptVisOtt(Lin) \ 60 Else UpDoHr_CptVis(Lin).Value = UpDoHr_CptVis(Lin).Maximum
        UpDoMn_CptVis(Lin).Value = ClsYll.CptVisOtt(Lin) Mod 60
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Turns input off around the whole loop; each row call turns it back on at its own end.
    ''' </summary>
    Public Sub Rafraichir_CptVisOtt()
        SaisieActive = False
        For Lin = 0 To LiDYllMax - 1
            Rafraichir_CptVisOtt_Lin(Lin)
        Next Lin
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Shows each row's attained counter formatted by MnsEnString; Rafraichir_CptTryAtt writes the
    ''' CptTry_AttOtt values into the same labels, so whichever runs last is shown.
    ''' </summary>
    Public Sub Rafraichir_CptAtt()
        For Lin = 0 To LiDYllMax - 1 : Lbl_CptAtt(Lin).Text = MnsEnString(ClsYll.Cpt_AttOtt(Lin)) : Next Lin
    End Sub

    Public Sub Rafraichir_CptTryAtt()
        For Lin = 0 To LiDYllMax - 1 : Lbl_CptAtt(Lin).Text = MnsEnString(ClsYll.CptTry_AttOtt(Lin)) : Next Lin
    End Sub

    ''' <summary>
    ''' Fills the attained labels first and colours them afterwards.
    ''' </summary>
    Public Sub Montrer_CptAtt()
        Rafraichir_CptAtt() : ColorAll_CptAtt()
    End Sub

    Public Sub Montrer_CptVisOtt()
        Rafraichir_CptVisOtt() : ColorAll_CptVis()
    End Sub

    ''' <summary>
    ''' Updates the button states, the targets and the attained texts without recolouring the
    ''' counter rows; AllShow adds that colouring.
    ''' </summary>
    Public Sub AllRefresh()
        Rafraichir_Bttn_SwitcheVisée() : Rafraichir_CptVisOtt() : Rafraichir_CptAtt()
    End Sub

    Public Sub AllShow()
        AllRefresh() : ColorAll_CptVis() : ColorAll_CptAtt()
    End Sub

#End Region

#Region "Méthodes de coloration ou pointage"

    ''' <summary>
    ''' Highlights a row in the axis colours from the settings and ignores indices outside 0 to
    ''' LiDYllMax - 1; the next Colorer_CptVis or Colorer_CptAtt call on the row brings back the
    ''' theme colours.
    ''' </summary>
    Public Sub Pointer_Ligne(Lin As Integer)
        If Lin > -1 And Lin < LiDYllMax Then
            With Lbl_CptAtt(Lin) : .BackColor = My.Settings.BCoulAxes : .ForeColor = My.Settings.FCoulAxes : End With
            With UpDoHr_CptVis(Lin) : .BackColor = My.Settings.BCoulAxes : .ForeColor = My.Settings.FCoulAxes : End With
            With UpDoMn_CptVis(Lin) : .BackColor = My.Settings.BCoulAxes : .ForeColor = My.Settings.FCoulAxes : End With
        End If
    End Sub

    ''' <summary>
    ''' Attained labels of DgtRen rows take the reinforcement colours; all others take the
    ''' attained-counter colours.
    ''' </summary>
    Public Sub Colorer_CptAtt(Lin As Integer)
        If Not ClsYll.DgtRen(Lin) Then
            With Lbl_CptAtt(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt : End With
        Else
            With Lbl_CptAtt(Lin) : .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort : End With
        End If
    End Sub

    Public Sub ColorAll_CptAtt()
        For Lin = 0 To LiDYllMax - 1 : Colorer_CptAtt(Lin) : Next Lin
    End Sub

#End Region

#Region "Mise à jour"

    ''' <summary>
    ''' Redraws everything after a mode change, and the gap display of FormYNT when that form is
    ''' open.
    ''' </summary>
    Private Sub Appliquer_ModeVisée()
        AllShow() : If FormYNT IsNot Nothing Then FormYNT.Montrer_EcarDeVisOtt()
    End Sub

    ''' <summary>
    ''' Puts the localized title and palette menu texts in place; the context menu needs at least
    ''' two items, since items 0 and 1 are renamed.
    ''' </summary>
    Public Sub IniLang()
        Text = " " & FormATT_MainTit_Txt
        With ContextMS_YTT : .Items(0).Text = COMForm_Palette1_Txt : .Items(1).Text = COMForm_Palette2_Txt : End With
        Rafraichir_BttnZérotage() : Rafraichir_BttnModLinear() : Rafraichir_BttnModShared() : Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Locks the form size and moves the existing row controls without recreating them, with the
    ''' form hidden during the moves. Here the rows sit one pixel lower than in Creer_GroupCpt and
    ''' use fixed offsets without CoeffAff. The attained labels are hidden while the reduced setting
    ''' is on, and the mode buttons follow the last row.
    ''' </summary>
    Public Sub dessiner()
        Visible = False
        Me.Size = New Drawing.Size(LarFormATT, HauFormYLL) : Me.MaximumSize = New Drawing.Size(LarFormATT, HauFormYLL) : Me.MinimumSize = New Drawing.Size(LarFormATT, HauFormYLL)
        Dim Bas
        For Lin = 0 To LiDYllMax - 1
            Bas = 1 + HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)
            UpDoHr_CptVis(Lin).Location = New Point(2, Bas - 2 - UpDoHr_CptVis(Lin).Size.Height)
            LblHr(Lin).Location = New Point(3 + FLarUpDoHr, UpDoHr_CptVis(Lin).Location.Y)
            UpDoMn_CptVis(Lin).Location = New Point(4 + FLarUpDoHr + LarLblHr, UpDoHr_CptVis(Lin).Location.Y)
            Lbl_CptAtt(Lin).Location = New Point(2, Bas) : Lbl_CptAtt(Lin).Visible = Not My.Settings.FormYllReduct
        Next Lin
        BttnModShared.Location = New Point(1, HMrg_Bord_Pln - 2 + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        BttnModLinear.Location = New Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)
        Visible = True
    End Sub

    ''' <summary>
    ''' Builds the form once: input stays off during the build, the form is placed to the right of
    ''' FormYll at the top of the screen, the three groups are created in the order their sizes
    ''' depend on, then texts, tooltips, mode display and theme are applied before input is turned
    ''' on.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        Size = New Size(LarFormATT, HauFormYLL) : MaximumSize = New Size(LarFormATT, HauFormYLL) : MinimumSize = New Size(LarFormATT, HauFormYLL) : Text = "Compteurs visés"
        Location = New Point(FormYll.Location.X + FormYll.Size.Width, 0)
        Creer_GroupHaut() : Creer_GroupCpt() : Creer_GroupeModeVisées()
        For Lin = 0 To LiDYllMax - 1 : Lbl_CptAtt(Lin).Visible = Not My.Settings.FormYllReduct : Next Lin
        IniLang() : If My.Settings.InfoBulles Then BullAide_init()
        Appliquer_ModeVisée() : Rafraichir_Thème() : SaisieActive = True
    End Sub
#End Region

#Region "Personnalisation"

    ''' <summary>
    ''' Clears the global reference so that other code testing FormYTT IsNot Nothing skips this
    ''' closed form.
    ''' </summary>
    Private Sub Form_YTT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FormYTT = Nothing
    End Sub

    ''' <summary>
    ''' With the white-background setting, the form tiles the background image picked by NoBGy and
    ''' the separators become transparent and black; otherwise the form takes the theme colours and
    ''' the separators copy them.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy) : Me.BackgroundImageLayout = ImageLayout.Tile
            For Lin = 0 To LiDYllMax - 1
                With LblHr(Lin) : .BackColor = Color.Transparent : .ForeColor = Color.Black : End With
            Next Lin
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll : Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            For Lin = 0 To LiDYllMax - 1 : With LblHr(Lin) : .BackColor = Me.BackColor : .ForeColor = Me.ForeColor : End With : Next Lin
        End If
    End Sub

    ''' <summary>
    ''' Reapplies every theme colour: the form, both groups of counters and the four buttons, then
    ''' repaints.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me() : ColorAll_CptVis() : ColorAll_CptAtt()
        Afficher_BttnZérotage() : Afficher_BttnModShared() : Afficher_BttnModLinear() : Afficher_BttnSelecTout()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Writes the edited MonThème into the current theme slot and saves it, then recolours only
    ''' what matches ControlNameSelected, including the other forms that share the colour.
    ''' Attained-counter colours also paint the targets and the zeroing button, so the "LblCptAtt"
    ''' case recolours those too.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr : .lstClr(.Id_Thème) = MonThème : End With
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_YTT" : Colorer_Me()
                FormYll.Colorer_Me() : FormYll.ColorAll_BttnLLc() : FormYll.ColorAll_LblLLc()
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Me()
                If FormLLy IsNot Nothing Then FormLLy.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            Case "LblCptVis" : ColorAll_CptVis()
                If FormYNT IsNot Nothing Then FormYNT.ColorAll_Bttn_EcarDeVis()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_PanelVisOtt()
            Case "LblCptAtt" : ColorAll_CptAtt() : ColorAll_CptVis() : Afficher_BttnZérotage()
                If Not ClsYll.Zérotage Then
                    If FormYNT IsNot Nothing Then FormYNT.ColorAll_Bttn_EcarDeVis()
                End If
            Case "BttnModShared" : Afficher_BttnModShared() : If ClsYll.ModShared Then ColorAll_CptVis()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the first palette and leaves if it was cancelled. CoulForB picks background or
    ''' foreground, and ControlNameSelected picks which theme entry receives the chosen colour; an
    ''' unknown name changes nothing before MAJ_Thème runs.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YTT" : MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "LblCptVis" : MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt" : MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared" : MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YTT" : MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "LblCptVis" : MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt" : MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared" : MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If
        MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same mapping as the first palette item, using the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YTT" : MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "LblCptVis" : MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt" : MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared" : MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YTT" : MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "LblCptVis" : MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt" : MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared" : MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If
        MAJ_Thème()
    End Sub

    ''' <summary>
    ''' A press on the form itself selects the form colours for the palette items.
    ''' </summary>
    Private Sub Form_YTT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_YTT"
    End Sub

#End Region

End Class
