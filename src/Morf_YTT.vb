' Builds and drives a fixed-size side window with one row per index from 0 to LiDYllMax - 1: an
' hours box and a minutes box that together hold a target in minutes, plus a label showing a
' reached value. A header group holds BttnSelecTout, BttnBloque, BttnDeBloq and BttnZérotage, and
' BttnModShared and BttnModLinear sit below the rows. Construire creates the controls in a fixed
' order and then fills and colours them; AllRefresh writes values and captions, and AllShow also
' recolours. An edit in a box is written back to KlsYll.CptVisOtt and pushed to the other open
' windows, while each toggle button flips a KlsYll flag, recomputes or restores the targets and
' redisplays. SaisieActive keeps values written by code from being taken as user edits, and
' ControlNameSelected records which theme element the palette menu entries change.
Imports System.Runtime.InteropServices
Imports WindowsApplication.My
Imports System.Drawing.Drawing2D

Public Class Morf_YTT

    ''' <summary>
    ''' Stays Nothing while the InfoBulles setting is off; BullAide_Visée_init checks for this and
    ''' returns early.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing
    ''' <summary>
    ''' One hours box per row. It is public so other code can read it, and it is filled only by
    ''' Creer_GroupCpt.
    ''' </summary>
    Public UpDoHr_CptVis(LiDYllMax - 1) As NumericUpDown
    Dim LblHr(LiDYllMax - 1) As Label
    Public UpDoMn_CptVis(LiDYllMax - 1) As NumericUpDown
    ''' <summary>
    ''' Reached-value labels, one per row. Their text comes from Rafraichir_CptAtt or
    ''' Rafraichir_CptTryAtt.
    ''' </summary>
    Public Lbl_CptAtt(LiDYllMax - 1) As Label
    Dim BttnZérotage, BttnSelecTout As Button
    Dim BttnDeBloq As Button
    Dim BttnBloque As Button
    Dim BttnModLinear, BttnModShared As Button
    ''' <summary>
    ''' Set by the MouseDown handlers to "Form_YTT", "LblCptAtt" or "BttnModShared" ("LblCptVis" is
    ''' also matched). The palette handlers and MAJ_Thème use it to pick the theme element, and
    ''' MAJ_Thème resets it to "" afterwards.
    ''' </summary>
    Dim ControlNameSelected As String
    ''' <summary>
    ''' While False, both ValueChanged handlers ignore changes, so writing Value from code does not
    ''' loop back into KlsYll.
    ''' </summary>
    Private SaisieActive As Boolean
    Dim TailleFont7, TailleFont8, TailleFont9, TailleFont10, TailleFont11, TailleFont12, TailleFont13 As Integer
    Dim CoeffAff As Single
    ''' <summary>
    ''' Paints a raised 3D edge over the whole window rectangle, including the non-client area,
    ''' because it uses the window DC. Any exception is swallowed, so a failed paint leaves the
    ''' border undrawn.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            ' Utiliser GetWindowDC directement, car nous voulons le DC de la fenêtre entière
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                ' The Graphics object is disposed at End Using, before ReleaseDC frees the handle
                ' it was built on. This order keeps GDI+ from drawing into a DC that has already
                ' been released.
                Using g As Graphics = Graphics.FromHdc(hdc)
                    Dim r As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the outer border on every paint of the form, because normal client painting would
    ''' not restore the non-client edge.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' CoeffAff scales every font size. With 1, the sizes are simply 7 to 12, and the Single
    ''' product is converted implicitly to Integer.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        CoeffAff = 1
        TailleFont7 = 7 * CoeffAff
        TailleFont8 = 8 * CoeffAff
        TailleFont9 = 9 * CoeffAff
        TailleFont10 = 10 * CoeffAff
        TailleFont11 = 11 * CoeffAff
        TailleFont12 = 12 * CoeffAff
    End Sub

    ''' <summary>
    ''' Paint handler attached to every button. It draws a raised border over the control's full
    ''' bounds, using late binding on sender.Width and sender.Height.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Bevel painter sized from the control's height. A height of 20 or less gives 1 pixel, 21 to
    ''' 40 gives 2, and more gives 3. For example, a height of 30 draws shadow lines at Ht-1, Ht-2
    ''' and Ht-3 along the bottom, and mirrored lines on the right.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            Dim Lg As Integer = sender.Width
            Dim Ht As Integer = sender.Height
            Dim Epaisseur As Integer = 1
            If Ht > 20 Then Epaisseur = 2
            If Ht > 40 Then Epaisseur = 3
            With e.Graphics
                ' The light gradient fills the top strip and the left strip, each Epaisseur pixels
                ' thick.
                Using Eclairage As New LinearGradientBrush(New Rectangle(0, 0, Lg, Ht), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                    .FillRectangle(Eclairage, New Rectangle(0, 0, Lg - 1, Epaisseur))
                    .FillRectangle(Eclairage, New Rectangle(0, 0, Epaisseur, Ht - 1))
                End Using
                ' The shadow lines step inward one pixel per level, so the bottom and right edges
                ' look sloped.
                Using Obscurité As New LinearGradientBrush(New Rectangle(0, 0, Lg, Ht), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                    Using Ombre As New Pen(Obscurité)
                        .DrawLine(Ombre, 0, Ht - 1, Lg, Ht - 1)
                        .DrawLine(Ombre, 1, Ht - 2, Lg - 1, Ht - 2)
                        .DrawLine(Ombre, Lg - 1, 0, Lg - 1, Ht - 1)
                        .DrawLine(Ombre, Lg - 2, 1, Lg - 2, Ht - 2)
                        If Epaisseur > 1 Then
                            .DrawLine(Ombre, 2, Ht - 3, Lg - 2, Ht - 3)
                            .DrawLine(Ombre, Lg - 3, 2, Lg - 3, Ht - 3)
                        End If
                        If Epaisseur > 2 Then
                            .DrawLine(Ombre, 3, Ht - 4, Lg - 3, Ht - 4)
                            .DrawLine(Ombre, Lg - 4, 3, Lg - 4, Ht - 4)
                        End If
                        If Epaisseur > 3 Then
                            .DrawLine(Ombre, 4, Ht - 5, Lg - 4, Ht - 5)
                            .DrawLine(Ombre, Lg - 5, 4, Lg - 5, Ht - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disables all six buttons. The buttons must already exist, so Construire has to run before
    ''' this method or Déverrouillage is called.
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

    ''' <summary>
    ''' Chooses the tooltip text for the target boxes from the current mode: one text when shared or
    ''' linear mode is on, another otherwise. The mode toggles call it again so the tooltip follows
    ''' the mode.
    ''' </summary>
    Public Sub BullAide_Visée_init()
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            If KlsYll.ModLinear Or KlsYll.ModShared Then
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_zone_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_zone_Txt)
                Next Lin
            Else
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_Sem_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_Sem_Txt)
                Next Lin
            End If
        End With
    End Sub

    ''' <summary>
    ''' Throws away any existing ToolTip and creates a new one only when the InfoBulles setting is
    ''' on. Calling it after a settings change therefore both turns tooltips on and removes them.
    ''' All controls must already be created.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' The delays are in milliseconds: the tip stays 6 s, first appears after 1 s, and
                ' reappears after 0.5 s when moving between controls.
                .AutoPopDelay = 6000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                ' BullAide has already been assigned at this point, so the Nothing check inside
                ' BullAide_Visée_init passes.
                BullAide_Visée_init()
                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(Lbl_CptAtt(Lin), Compteurs_atteints_Sem_Txt)
                Next
                .SetToolTip(BttnZérotage, Cale_chaque_compteur_Txt)
                .SetToolTip(BttnSelecTout, Selection_de_la_sem_entier_Txt)
                .SetToolTip(BttnDeBloq, Déblocage_cellules_Txt)
                .SetToolTip(BttnBloque, Blocage_cellules_Txt)
                .SetToolTip(BttnModLinear, Visées_des_compteurs_Linear)
                .SetToolTip(BttnModShared, Visées_des_compteurs_Shared)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Picks the colours of one row's two target boxes by priority. DgtRen comes first (renfort
    ''' colours), then Zérotage (the reached-label colours), then ModShared, then ModLinear, then
    ''' VisOtt_isCompOtt (écart colours), and finally the free colours. Because shared is tested
    ''' before linear, shared colours win when both flags are set.
    ''' </summary>
    Public Sub Colorer_CptVis(ByVal Lin As Integer)
        If Not KlsYll.DgtRen(Lin) Then
            If KlsYll.Zérotage Then
                With UpDoHr_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End With
                With UpDoMn_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End With
            Else
                If KlsYll.ModShared Then
                    With UpDoHr_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared
                    End With
                    With UpDoMn_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared
                    End With
                Else
                    If KlsYll.ModLinear Then
                        With UpDoHr_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        End With
                        With UpDoMn_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        End With
                    Else
                        If KlsYll.VisOtt_isCompOtt(Lin) Then
                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                            End With
                        Else
                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLibreVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLibreVis
                            End With
                        End If
                    End If
                End If
            End If
        Else
            With UpDoHr_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End With
            With UpDoMn_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End With
        End If

        ' Boxes and the ":" label of a DgtRen row are disabled, so only the other rows accept
        ' typed targets.
        UpDoHr_CptVis(Lin).Enabled = Not KlsYll.DgtRen(Lin)
        LblHr(Lin).Enabled = Not KlsYll.DgtRen(Lin)
        UpDoMn_CptVis(Lin).Enabled = Not KlsYll.DgtRen(Lin)
    End Sub
    Public Sub ColorAll_CptVis()
        For Lin = 0 To LiDYllMax - 1
            Colorer_CptVis(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Handles a change in any hours box. The row is found by which hours box has focus; if none
    ''' has focus, Lin keeps its default of 0. The target is then rebuilt as hours*60+minutes, so 7
    ''' and 30 give 450. Nothing is stored while KlsYll.TachEnCours is set.
    ''' </summary>
    Private Sub UpDoHr_CptVis_Change(sender As System.Object, e As System.EventArgs)
        If SaisieActive Then
            Dim Lin As Integer
            For i = 0 To LiDYllMax - 1
                If UpDoHr_CptVis(i).Focused Then Lin = i : Exit For
            Next i
            If Not KlsYll.TachEnCours Then
                KlsYll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value
                ' CptReturn is kept equal to the value the user typed.
                KlsYll.CptReturn(Lin) = KlsYll.CptVisOtt(Lin)
                With KlsDgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                    ' ZérotagEst runs before Colorer_CptVis because the colour depends on the
                    ' Zérotage flag.
                    KlsYll.ZérotagEst()
                    Colorer_CptVis(Lin)
                End With
                ' Each open dependent window is refreshed. Closed windows are Nothing and are
                ' skipped.
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt()
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ParfEcar_X()
                    MorfDgt.Rafraichir_ParfaitEcart()
                End If
                If MorfDYS IsNot Nothing Then
                    MorfDYS.Rafraichir_LBlParfEcar_X(Lin)
                    MorfDYS.Rafraichir_ParfaitEcart()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same logic as the hours handler, except that the row is found by which minutes box has
    ''' focus. The total still combines both boxes of that row, so 7 and 30 give 450.
    ''' </summary>
    Private Sub UpDoMn_CptVis_Change(sender As System.Object, e As System.EventArgs)
        If SaisieActive Then
            Dim Lin As Integer
            For i = 0 To LiDYllMax - 1
                If UpDoMn_CptVis(i).Focused Then Lin = i : Exit For
            Next i
            If Not KlsYll.TachEnCours Then
                KlsYll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value
                KlsYll.CptReturn(Lin) = KlsYll.CptVisOtt(Lin)
                With KlsDgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                    KlsYll.ZérotagEst()
                    Colorer_CptVis(Lin)
                End With
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt()
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ParfEcar_X()
                    MorfDgt.Rafraichir_ParfaitEcart()
                End If
                If MorfDYS IsNot Nothing Then
                    MorfDYS.Rafraichir_LBlParfEcar_X(Lin)
                    MorfDYS.Rafraichir_ParfaitEcart()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When Zérotage is on, the button shows the return caption; otherwise it shows its own
    ''' caption.
    ''' </summary>
    Private Sub Rafraichir_BttnZérotage()
        If KlsYll.Zérotage Then
            BttnZérotage.Text = COMForm_Retour_Txt
        Else
            BttnZérotage.Text = FormATT_BttnZérotage_Txt
        End If
    End Sub

    ''' <summary>
    ''' The colours are swapped with the state. When off, the button wears the reached-label colours
    ''' that the boxes take once Zérotage is on; when on, it wears the écart colours. The caption is
    ''' refreshed after the colours.
    ''' </summary>
    Private Sub Afficher_BttnZérotage()
        With BttnZérotage
            If KlsYll.Zérotage Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End If
        End With
        Rafraichir_BttnZérotage()
    End Sub

    ''' <summary>
    ''' Recolours and re-captions the three mode buttons. BttnSelecTout is handled separately by
    ''' Afficher_BttnSelecTout.
    ''' </summary>
    Private Sub Rafraichir_Bttn_SwitcheVisée()
        Afficher_BttnZérotage()
        Afficher_BttnModLinear()
        Afficher_BttnModShared()
    End Sub
    ''' <summary>
    ''' Turning Zérotage on sets each row's target to ComptT at column DerColOtt minus ComptT at
    ''' column PreColOtt - 1. For example, 900 and 300 give 600, shown as 10:00. Turning it on also
    ''' clears both shared and linear modes; turning it off restores the targets through
    ''' CptVisOtt_Return. Nothing happens when there are no rows.
    ''' </summary>
    Private Sub BttnZérotage_Clicked()
        If LiDYllMax > 0 Then
            KlsYll.Zérotage = Not KlsYll.Zérotage
            If KlsYll.Zérotage Then
                For Lin = 0 To LiDYllMax - 1
                    KlsYll.CptVisOtt(Lin) = KlsYll.LLcPln(KlsYll.DerColOtt, Lin).ComptT - KlsYll.LLcPln(KlsYll.PreColOtt - 1, Lin).ComptT
                Next
                KlsYll.ModLinear = False : KlsYll.ModShared = False
            Else : KlsYll.CptVisOtt_Return()
            End If
            ' Redisplays the values and colours before the title, tooltips and other windows are
            ' refreshed, so those see the new targets.
            Appliquer_ModeVisée()
            MorfYll.Rafraichir_Titre()
            BullAide_Visée_init()
            If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes() : MorfDgt.Colorer_LBlParfEcart()
            If MorfDYS IsNot Nothing Then
                MorfDYS.Rafraichir_GroupeMAD()
                MorfDYS.ColorAll_LBlParfEcart_X() : MorfDYS.Colorer_LBlParfEcart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the reached labels as the theme target, so the palette entries of their context menu
    ''' edit the reached-label colours.
    ''' </summary>
    Private Sub Lbl_CptVis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblCptVis"
    End Sub
    Private Sub Lbl_CptAtt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblCptAtt"
    End Sub

    ''' <summary>
    ''' Creates the row controls. BttnSelecTout must already exist because the reached labels take
    ''' their width from it, which is why Construire calls Creer_GroupHaut first. The ":" label and
    ''' the minutes box are placed from the measured size of the box to their left.
    ''' </summary>
    Private Sub Creer_GroupCpt()
        Dim PosY As Integer
        For Lin = 0 To LiDYllMax - 1
            ' Rows share a fixed pitch of BttnYllLLc_Hau + SautLblYll. The reached-time label sits
            ' at PosY, and the target boxes sit just above it.
            PosY = HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)
            UpDoHr_CptVis(Lin) = New NumericUpDown
            With UpDoHr_CptVis(Lin)
                .Location = New System.Drawing.Point(2 * CoeffAff, PosY - 2 - UpDoHr_CptVis(Lin).Size.Height)
                .Size = New Size(MLarUpDoHr, BttnYllLLc_Hau)
                .Name = "UpDoHr_CptVis" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Hours run from 0 to 999. Larger targets are capped for display by
                ' Rafraichir_CptVisOtt_Lin.
                .Maximum = 999 : .Minimum = 0 : .Increment = 1
            End With
            Me.Controls.Add(UpDoHr_CptVis(Lin))
            ' The handler is attached after the initial properties are set. Any later value write
            ' from code must still clear SaisieActive first.
            AddHandler UpDoHr_CptVis(Lin).ValueChanged, New System.EventHandler(AddressOf UpDoHr_CptVis_Change)
            LblHr(Lin) = New Label
            With LblHr(Lin)
                .Location = New Point(CoeffAff * 3 + UpDoHr_CptVis(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(LarLblHr, UpDoHr_CptVis(Lin).Size.Height)
                .Name = "LblHr" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ":"
            End With
            Me.Controls.Add(LblHr(Lin))
            UpDoMn_CptVis(Lin) = New NumericUpDown
            With UpDoMn_CptVis(Lin)
                .Location = New System.Drawing.Point(LblHr(Lin).Location.X + LblHr(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(MLarUpDoMn, BttnYllLLc_Hau)
                .Name = "UpDoMn_CptVis" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Minutes run from 0 to 59, matching the Mod 60 split in Rafraichir_CptVisOtt_Lin.
                .Maximum = 59 : .Minimum = 0 : .Increment = 1
            End With
            Me.Controls.Add(UpDoMn_CptVis(Lin))
            AddHandler UpDoMn_CptVis(Lin).ValueChanged, New System.EventHandler(AddressOf UpDoMn_CptVis_Change)
            Lbl_CptAtt(Lin) = New Label
            With Lbl_CptAtt(Lin)
                .Location = New Point(2, PosY)
                .Size = New Size(BttnSelecTout.Size.Width - 2, LblLLC_Hau)
                .Name = "LblAtt" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleCenter
                ' The reached labels share the form's palette menu. Their MouseDown handler tells
                ' the palette which element to edit.
                .ContextMenuStrip = ContextMS_YTT
            End With
            AddHandler Lbl_CptAtt(Lin).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Lbl_CptAtt_MouseDown)
            Me.Controls.Add(Lbl_CptAtt(Lin))
        Next
    End Sub

    ''' <summary>
    ''' When SelecTout is on, the button shows the return caption; otherwise it shows its own
    ''' caption.
    ''' </summary>
    Private Sub Rafraichir_BttnSelecTout()
        If KlsYll.SelecTout Then
            BttnSelecTout.Text = COMForm_Retour_Txt
        Else
            BttnSelecTout.Text = FormATT_BttnSelecTout_Txt
        End If
    End Sub

    ''' <summary>
    ''' The active state is shown as a plain white button with a 1-pixel border. The inactive state
    ''' uses the theme's selection-zone colours with no border.
    ''' </summary>
    Public Sub Afficher_BttnSelecTout()
        With BttnSelecTout
            If KlsYll.SelecTout Then
                .BackColor = Color.White
                .ForeColor = Color.Black
                .FlatAppearance.BorderSize = 1
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                .FlatAppearance.BorderSize = 0
            End If
        End With
        Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Toggles the column selection. Turning it on saves PremKoyll and DernKoyll into the Old
    ''' variables, copies the Ott range into the Ret range unless CyclePartiel is set, and selects
    ''' the Ret range. Turning it off erases the drawn zone and restores the saved range. If the
    ''' saved range passes DerColRet, both ends collapse to it; for example, 5..12 with DerColRet 10
    ''' becomes 10..10.
    ''' </summary>
    Private Sub BttnSelecTout_Clicked()
        KlsYll.SelecTout = Not KlsYll.SelecTout
        If KlsYll.SelecTout Then
            OldPremKoyll = PremKoyll : OldDernKoyll = DernKoyll
            If Not KlsYll.CyclePartiel Then KlsYll.PreColRet = KlsYll.PreColOtt : KlsYll.DerColRet = KlsYll.DerColOtt
            PremKoyll = KlsYll.PreColRet : DernKoyll = KlsYll.DerColRet
        Else
            MorfYll.Effacer_ZoneSelect(PremKoyll, DernKoyll)
            PremKoyll = OldPremKoyll : DernKoyll = OldDernKoyll
            If PremKoyll > KlsYll.DerColRet Or DernKoyll > KlsYll.DerColRet Then
                PremKoyll = KlsYll.DerColRet : DernKoyll = KlsYll.DerColRet
            End If
        End If
        ' The order matters. The new range is framed and coloured first, then availability and the
        ' mode-dependent targets are recomputed before every open window refreshes from them.
        CadreColForYll(PremKoyll, DernKoyll)
        Afficher_BttnSelecTout()
        MorfYll.Colorer_ZoneSelect()
        KlsYll.INIT_VacAdispo()
        If KlsYll.ModShared Then KlsYll.CptVisOtt_EstCptShared()
        If KlsYll.ModLinear Then KlsYll.CptVisOtt_EstCptLinear()
        If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che() : MorfYnt.AllRefresh()
        MorfYtt.AllRefresh()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
        If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir_GroupeVADVisOtt()
        If MorfQYS IsNot Nothing Then MorfQYS.IniLang_QuotaZon() : MorfQYS.Actu_ValQuotas()
        MorfYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
    End Sub

    ''' <summary>
    ''' For every row where DgtLib is set, calls DebloqBloq_Cellule with False on each column of the
    ''' current selection; other rows are left alone. If PremKoyll is greater than DernKoyll, the
    ''' inner loop does nothing.
    ''' </summary>
    Private Sub BttnBloque_Clicked()
        For Lin = 0 To LiDYllMax - 1
            If KlsYll.DgtLib(Lin) Then
                For Kol = PremKoyll To DernKoyll
                    KlsYll.DebloqBloq_Cellule(Kol, Lin, False)
                Next
            End If
        Next
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
    End Sub
    ''' <summary>
    ''' Mirror of BttnBloque_Clicked that passes True to DebloqBloq_Cellule for the same rows and
    ''' columns.
    ''' </summary>
    Private Sub BttnDeBloq_Clicked()
        For Lin = 0 To LiDYllMax - 1
            If KlsYll.DgtLib(Lin) Then
                For Kol = PremKoyll To DernKoyll
                    KlsYll.DebloqBloq_Cellule(Kol, Lin, True)
                Next
            End If
        Next
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
    End Sub

    ''' <summary>
    ''' Builds the header buttons. All of them are hidden when there are no rows, and the row and
    ''' mode groups take their width from BttnSelecTout.
    ''' </summary>
    Private Sub Creer_GroupHaut()

        BttnSelecTout = New Button
        With BttnSelecTout
            .Location = New System.Drawing.Point(1, 1)
            .Size = New System.Drawing.Size(Me.Size.Width - 18, LblOtt_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .Name = "Tout"
            .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnSelecTout.MouseClick, AddressOf BttnSelecTout_Clicked
        AddHandler BttnSelecTout.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnSelecTout)

        BttnBloque = New Button
        With BttnBloque
            .Location = New System.Drawing.Point(1, Hmrg_Bord_BttnPrs)
            ' Block and unblock each take about half the width. For a 100-pixel BttnSelecTout,
            ' BttnBloque is 48 wide at x=1 and BttnDeBloq sits at x=1+100-48=53, so its right edge
            ' lines up with BttnSelecTout.
            .Size = New System.Drawing.Size(Math.Round(BttnSelecTout.Size.Width / 2) - 2, BttnPrs_Hau)
            .Name = "BttnBloq"
            .ImageList = LstImages
            .ImageIndex = 0
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnBloque.MouseClick, AddressOf BttnBloque_Clicked
        AddHandler BttnBloque.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnBloque)

        BttnDeBloq = New Button
        With BttnDeBloq
            .Location = New System.Drawing.Point(BttnSelecTout.Location.X + BttnSelecTout.Width - BttnBloque.Width, BttnBloque.Location.Y)
            .Size = New System.Drawing.Size(BttnBloque.Width, BttnBloque.Height)
            .Name = "BttnDBloq"
            .ImageList = LstImages
            .ImageIndex = 1
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnDeBloq.MouseClick, AddressOf BttnDeBloq_Clicked
        AddHandler BttnDeBloq.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnDeBloq)

        BttnZérotage = New Button
        With BttnZérotage
            .Location = New System.Drawing.Point(1, HMrg_Bord_LblJrs)
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "BttnZéro"
            .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.TopCenter
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnZérotage.MouseClick, AddressOf BttnZérotage_Clicked
        AddHandler BttnZérotage.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnZérotage)
    End Sub

    ''' <summary>
    ''' When ModShared is on, the button shows the return caption; otherwise it shows its own
    ''' caption.
    ''' </summary>
    Public Sub Rafraichir_BttnModShared()
        With BttnModShared
            If KlsYll.ModShared Then
                .Text = COMForm_Retour_Txt
            Else
                .Text = FormATT_BttnModShared_Txt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Active means white with black text. Inactive shows the shared colours, the same ones
    ''' Colorer_CptVis gives the boxes in shared mode.
    ''' </summary>
    Public Sub Afficher_BttnModShared()
        With BttnModShared
            If KlsYll.ModShared Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTVisShared
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTVisShared
            End If
        End With
        Rafraichir_BttnModShared()
    End Sub

    ''' <summary>
    ''' Turning the flag on recomputes the targets through CptVisOtt_EstCptShared, and turning it
    ''' off restores them through CptVisOtt_Return. Then the values, colours, title, tooltips and
    ''' dependent windows are refreshed. ModLinear is not changed here.
    ''' </summary>
    Private Sub BttnModShared_Clicked()
        KlsYll.ModShared = Not KlsYll.ModShared
        If KlsYll.ModShared Then KlsYll.CptVisOtt_EstCptShared() Else KlsYll.CptVisOtt_Return()
        Appliquer_ModeVisée()
        MorfYll.Rafraichir_Titre()
        BullAide_Visée_init()
        If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_ParfEcar_X() : MorfDgt.Rafraichir_ParfaitEcart()
        If MorfDYS IsNot Nothing Then
            MorfDYS.Rafraichir_AllLBlParfEcar_X()
            MorfDYS.Rafraichir_ParfaitEcart()
        End If
    End Sub

    ''' <summary>
    ''' When ModLinear is on, the button shows the return caption; otherwise it shows its own
    ''' caption.
    ''' </summary>
    Public Sub Rafraichir_BttnModLinear()
        With BttnModLinear
            If KlsYll.ModLinear Then
                .Text = COMForm_Retour_Txt
            Else
                .Text = FormATT_BttnModLinear_Txt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Inactive uses the form's own theme colours, which are also the colours the boxes take in
    ''' linear mode.
    ''' </summary>
    Public Sub Afficher_BttnModLinear()
        With BttnModLinear
            If KlsYll.ModLinear Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
        Rafraichir_BttnModLinear()
    End Sub

    ''' <summary>
    ''' Linear counterpart of BttnModShared_Clicked. It recomputes through CptVisOtt_EstCptLinear
    ''' when switched on and restores through CptVisOtt_Return when switched off. ModShared is not
    ''' changed here.
    ''' </summary>
    Private Sub BttnModLinear_Clicked()
        KlsYll.ModLinear = Not KlsYll.ModLinear
        If KlsYll.ModLinear Then KlsYll.CptVisOtt_EstCptLinear() Else KlsYll.CptVisOtt_Return()
        Appliquer_ModeVisée()
        MorfYll.Rafraichir_Titre()
        BullAide_Visée_init()
        If MorfDgt IsNot Nothing Then
            MorfDgt.Rafraichir_ParfEcar_X()
            MorfDgt.Rafraichir_ParfaitEcart()
        End If
        If MorfDYS IsNot Nothing Then
            MorfDYS.Rafraichir_AllLBlParfEcar_X()
            MorfDYS.Rafraichir_ParfaitEcart()
        End If
    End Sub

    ''' <summary>
    ''' Records the shared button as the theme target for its context menu palette.
    ''' </summary>
    Private Sub BttnModShared_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "BttnModShared"
    End Sub

    ''' <summary>
    ''' Puts BttnModShared one row pitch after the last row. For example, with 3 rows it sits at
    ''' HMrg_Bord_Pln - 2 + 3 * (BttnYllLLc_Hau + SautLblYll). BttnModLinear goes 1 pixel below it.
    ''' </summary>
    Private Sub Creer_GroupeModeVisées()
        BttnModShared = New Button
        With BttnModShared
            .Location = New System.Drawing.Point(1, HMrg_Bord_Pln - 2 + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, BttnPrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "BttnMoy"
            .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_YTT
            ' Afficher_BttnModShared is called here, while BttnModLinear gets its colours later
            ' from Rafraichir_Thème in Construire.
            Afficher_BttnModShared()
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnModShared.MouseClick, AddressOf BttnModShared_Clicked
        AddHandler BttnModShared.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf BttnModShared_MouseDown)
        AddHandler BttnModShared.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModShared)

        BttnModLinear = New Button
        With BttnModLinear
            .Location = New System.Drawing.Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, BttnPrs_Hau)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "BttnLin"
            .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDYllMax > 0
        End With
        AddHandler BttnModLinear.MouseClick, AddressOf BttnModLinear_Clicked
        AddHandler BttnModLinear.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModLinear)
    End Sub

    Public Sub Rafraichir_CptVisOtt_Lin(ByVal Lin As Integer)
        ' Clears SaisieActive so the two Value writes below do not fire the change handlers. It is
        ' set back to True on exit.
        SaisieActive = False
        ' As in Rafraichir_CptVisOtt, hours are capped at Maximum. For example, 450 shows as 7
        ' and 30.
        If KlsYll.CptVisOtt(Lin) \ 60 <= UpDoHr_CptVis(Lin).Maximum Then UpDoHr_CptVis(Lin).Value = KlsYll.CptVisOtt(Lin) \ 60 Else UpDoHr_CptVis(Lin).Value = UpDoHr_CptVis(Lin).Maximum
        UpDoMn_CptVis(Lin).Value = KlsYll.CptVisOtt(Lin) Mod 60
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Loads every row from KlsYll.CptVisOtt. SaisieActive ends as True even if it was False on
    ''' entry.
    ''' </summary>
    Public Sub Rafraichir_CptVisOtt()
        SaisieActive = False
        For Lin = 0 To LiDYllMax - 1
            Rafraichir_CptVisOtt_Lin(Lin)
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Shows the Cpt_AttOtt values, formatted by MnsEnString.
    ''' </summary>
    Public Sub Rafraichir_CptAtt()
        For Lin = 0 To LiDYllMax - 1
            Lbl_CptAtt(Lin).Text = MnsEnString(KlsYll.Cpt_AttOtt(Lin))
        Next
    End Sub
    ''' <summary>
    ''' Same labels as Rafraichir_CptAtt, but filled from CptTry_AttOtt instead.
    ''' </summary>
    Public Sub Rafraichir_CptTryAtt()
        For Lin = 0 To LiDYllMax - 1
            Lbl_CptAtt(Lin).Text = MnsEnString(KlsYll.CptTry_AttOtt(Lin))
        Next
    End Sub
    Public Sub Montrer_CptAtt()
        Rafraichir_CptAtt() : ColorAll_CptAtt()
    End Sub
    Public Sub Montrer_CptVisOtt()
        Rafraichir_CptVisOtt() : ColorAll_CptVis()
    End Sub
    ''' <summary>
    ''' Writes captions and values only. AllShow also recolours the boxes and labels.
    ''' </summary>
    Public Sub AllRefresh()
        Rafraichir_Bttn_SwitcheVisée() : Rafraichir_CptVisOtt() : Rafraichir_CptAtt()
    End Sub
    Public Sub AllShow()
        AllRefresh() : ColorAll_CptVis() : ColorAll_CptAtt()
    End Sub

    ''' <summary>
    ''' Paints one row's label and both boxes in the axis colours from settings, for any index from
    ''' 0 to LiDYllMax - 1; -1 or out-of-range indexes do nothing. The colours stay until a Colorer
    ''' call repaints the row.
    ''' </summary>
    Public Sub Pointer_Ligne(ByVal Lin As Integer)
        If Lin > -1 And Lin < LiDYllMax Then
            With Lbl_CptAtt(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With UpDoHr_CptVis(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With UpDoMn_CptVis(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If
    End Sub

    ''' <summary>
    ''' A reached label takes the renfort colours when DgtRen is set for its row, and the
    ''' reached-label colours otherwise.
    ''' </summary>
    Public Sub Colorer_CptAtt(ByVal Lin As Integer)
        If Not KlsYll.DgtRen(Lin) Then
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End With
        Else
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End With
        End If
    End Sub
    Public Sub ColorAll_CptAtt()
        For Lin = 0 To LiDYllMax - 1
            Colorer_CptAtt(Lin)
        Next
    End Sub
    ''' <summary>
    ''' Shared by the mode toggles and Construire: redisplays this form fully, then the écart view
    ''' of MorfYnt if it is open.
    ''' </summary>
    Private Sub Appliquer_ModeVisée()
        AllShow()
        If MorfYnt IsNot Nothing Then MorfYnt.Montrer_EcarDeVisOtt()
    End Sub

    ''' <summary>
    ''' Applies the language texts. The context menu must hold at least two items.
    ''' </summary>
    Public Sub IniLang()
        Me.Text = " " & FormATT_MainTit_Txt
        ContextMS_YTT.Items(0).Text = COMForm_Palette1_Txt : ContextMS_YTT.Items(1).Text = COMForm_Palette2_Txt
        Rafraichir_BttnZérotage() : Rafraichir_BttnModLinear() : Rafraichir_BttnModShared() : Rafraichir_BttnSelecTout()
    End Sub
    ''' <summary>
    ''' Re-lays out the rows after a size or setting change, hiding the form meanwhile. Minimum and
    ''' maximum sizes are set equal to the size, so the user cannot resize the form. Positions here
    ''' use the fixed widths MLarUpDoHr and LarLblHr, and each row is 1 pixel lower than in
    ''' Creer_GroupCpt.
    ''' </summary>
    Public Sub dessiner()
        Me.Visible = False
        Me.Size = New Size(LarFormATT, HauFormYLL) : Me.MaximumSize = New Size(LarFormATT, HauFormYLL) : Me.MinimumSize = New Size(LarFormATT, HauFormYLL)
        Dim PosY As Object
        For Lin = 0 To LiDYllMax - 1
            PosY = 1 + HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)
            UpDoHr_CptVis(Lin).Location = New System.Drawing.Point(2, PosY - 2 - UpDoHr_CptVis(Lin).Size.Height)
            LblHr(Lin).Location = New Point(3 + MLarUpDoHr, UpDoHr_CptVis(Lin).Location.Y)
            UpDoMn_CptVis(Lin).Location = New System.Drawing.Point(4 + MLarUpDoHr + LarLblHr, UpDoHr_CptVis(Lin).Location.Y)
            Lbl_CptAtt(Lin).Location = New Point(2, PosY)
            ' The FormYllReduct setting hides the reached labels while keeping the target boxes.
            Lbl_CptAtt(Lin).Visible = Not My.Settings.FormYllReduct
        Next
        BttnModShared.Location = New System.Drawing.Point(1, HMrg_Bord_Pln - 2 + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        BttnModLinear.Location = New System.Drawing.Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Entry point after the form is created. SaisieActive stays False while controls are built.
    ''' The groups must be created in this order because later ones size from BttnSelecTout. Values,
    ''' colours and language texts are applied afterwards, and the form is placed to the right of
    ''' MorfYll at the top of the screen.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False : Me.Size = New Size(LarFormATT, HauFormYLL) : Me.MaximumSize = New Size(LarFormATT, HauFormYLL) : Me.MinimumSize = New Size(LarFormATT, HauFormYLL)
        ' This title is replaced by IniLang a few steps later.
        Me.Text = "Compteurs visés" : Me.Location = New Point(MorfYll.Location.X + MorfYll.Size.Width, 0)
        Creer_GroupHaut() : Creer_GroupCpt() : Creer_GroupeModeVisées()
        For Lin = 0 To LiDYllMax - 1
            Lbl_CptAtt(Lin).Visible = Not My.Settings.FormYllReduct
        Next
        IniLang()
        If My.Settings.InfoBulles Then BullAide_init()
        ' Appliquer_ModeVisée loads the values before Rafraichir_Thème colours them. SaisieActive
        ' is set to True last, so only user edits from then on are stored.
        Appliquer_ModeVisée() : Rafraichir_Thème() : SaisieActive = True
    End Sub

    ''' <summary>
    ''' Clears the shared reference so other code that tests MorfYtt IsNot Nothing stops calling
    ''' into a closed form.
    ''' </summary>
    Private Sub Form_YTT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MorfYtt = Nothing
    End Sub

    ''' <summary>
    ''' With WhitBG on, the background is a tiled image chosen by NoBGy, and the ":" labels become
    ''' transparent with black text. Otherwise the form and labels use the theme colours.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Tile
            For Lin = 0 To LiDYllMax - 1
                With LblHr(Lin)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            For Lin = 0 To LiDYllMax - 1
                With LblHr(Lin)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next
        End If
    End Sub
    ''' <summary>
    ''' Recolours everything in a fixed order: the form first, then rows and labels, then all four
    ''' toggle buttons, then a repaint.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        ColorAll_CptVis() : ColorAll_CptAtt()
        Afficher_BttnZérotage() : Afficher_BttnModShared() : Afficher_BttnModLinear() : Afficher_BttnSelecTout()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores MonThème as the current theme in the list and saves it. It then repaints only what
    ''' depends on the edited element, chosen by ControlNameSelected. For the reached labels, the
    ''' écart buttons of MorfYnt are recoloured only when Zérotage is off. The selection is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr : .lstClr(.Id_Thème) = MonThème : End With
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_YTT" : Colorer_Me() : MorfYll.Colorer_Me() : MorfYll.ColorAll_BttnLLc() : MorfYll.ColorAll_LblLLc() : If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Me()
                If MorfLLy IsNot Nothing Then MorfLLy.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            Case "LblCptVis" : ColorAll_CptVis()
                If MorfYnt IsNot Nothing Then MorfYnt.ColorAll_Bttn_EcarDeVis()
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_PanelVisOtt()
            Case "LblCptAtt" : ColorAll_CptAtt() : ColorAll_CptVis() : Afficher_BttnZérotage() : If Not KlsYll.Zérotage Then If MorfYnt IsNot Nothing Then MorfYnt.ColorAll_Bttn_EcarDeVis()
            Case "BttnModShared" : Afficher_BttnModShared() : If KlsYll.ModShared Then ColorAll_CptVis()
        End Select
        ControlNameSelected = "" : Me.Refresh()
    End Sub
    ''' <summary>
    ''' Opens the first palette and, if the user confirms, writes ChoiCoul into the background or
    ''' the foreground element chosen by CoulForB. The element follows the last control pressed: the
    ''' form, the écart colour, the reached-label colour or the shared colour. With no match,
    ''' MAJ_Thème still saves and refreshes.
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
    ''' Same mapping as PAL1_TSMI_Click, but the colour comes from the second palette dialog.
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
    ''' A press on the bare form makes the form's own colours the palette target.
    ''' </summary>
    Private Sub Form_YTT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_YTT"
    End Sub

End Class
