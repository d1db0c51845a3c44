' Builds and drives a narrow companion window that shows, for each line up to LiDAllMax, an
' editable target counter split into an hours box and a minutes box, a label with the counter
' reached, and buttons that toggle zero, shared and linear targeting, select the whole week, and
' lock or unlock cells. Edits in the boxes are turned into minutes and written into KlsAll, after
' which the MorfAnt, MorfDgt and MorfDAS windows are asked to refresh their gap displays.
' Construire must run once before anything else, since the other methods read the control arrays
' and buttons it creates. The SaisieActive flag keeps programmatic box updates from being taken as
' user input, and ControlNameSelected, set on mouse-down, tells the palette menu which theme
' colour pair to edit.
Imports System.Windows.Forms
Imports WindowsApplication.CBase
Imports WindowsApplication.OBase
Imports WindowsApplication.BBase
Imports WindowsApplication.LBase

Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
''' <summary>
''' Form owning the per-line counter controls; every array below is indexed by line, 0 to LiDAllMax
''' - 1, the same line index used by KlsAll.
''' </summary>
Public Class Morf_ATT
    'primitive LowLevel
#Region "Primitives de base . LowLevel . Attentes"

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, including its non-client frame,
    ''' and each one obtained has to be handed back through ReleaseDC.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Paints a raised 3D edge over the full window rectangle, frame included, by drawing on the
    ''' window DC rather than on the client-area Graphics that the Paint event supplies.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            ' A zero handle means no DC was obtained, in which case nothing is drawn and nothing
            ' is released.
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised)
                End Using
                ' The Graphics has been disposed by the end of the Using block, so the DC is
                ' released only once nothing wraps it any more; the same handle it was taken from
                ' is passed back.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
            ' Ignorer toute erreur liée au rendu du cadre 3D
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every repaint of the form, so the frame edge is redrawn each time, for example after
    ''' Rafraichir_Thème calls Me.Refresh.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

    ''' <summary>
    ''' Nothing whenever the InfoBulles setting is off, which is why the tooltip methods test it
    ''' before use.
    ''' </summary>
    Private BullAide As ToolTip = Nothing


    'All Cpt Visés
    Public UpDoHr_CptVis(LiDAllMax - 1) As NumericUpDown
    ''' <summary>
    ''' Colon label between the hours and minutes boxes of a line; after creation only its position,
    ''' colour and enabled state change.
    ''' </summary>
    Private LblHr(LiDAllMax - 1) As Label
    ''' <summary>
    ''' Minutes part of each target counter; the target in minutes is the hours box times 60 plus
    ''' this box.
    ''' </summary>
    Public UpDoMn_CptVis(LiDAllMax - 1) As NumericUpDown
    'All Cpt Atteints
    Public Lbl_CptAtt(LiDAllMax - 1) As Label
    'All Boutons Switchages Visée
    Private BttnZérotage As Button
    Private BttnBloque As Button
    Private BttnDebloq As Button
    Private BttnSelecTout As Button
    Private BttnModLinear As Button
    Private BttnModShared As Button

    ''' <summary>
    ''' Name of the last control pressed ("Form_ATT", "LblCptAtt", "LblCptVis" or "BttnModShared"),
    ''' recorded on MouseDown so it is known when a palette item of the context menu is chosen;
    ''' MAJ_Thème resets it to an empty string.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' False while code writes into the counter boxes, so their ValueChanged handlers ignore those
    ''' writes and only user edits reach KlsAll.
    ''' </summary>
    Private SaisieActive As Boolean
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    ''' <summary>
    ''' Display scale factor applied to the font sizes and to a few offsets; at 1 every TailleFont
    ''' field equals its nominal point size.
    ''' </summary>
    Private CoeffAff As Single

    ''' <summary>
    ''' Creates the designer controls and sets the scaled font sizes; the per-line controls and
    ''' buttons are created later by Construire.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        CoeffAff = 1
        ' Single times Integer gives a Single that is rounded to Integer on assignment, so a
        ' factor of 1.25 would turn 7 into 9 (8.75 rounded).
        TailleFont7 = 7 * CoeffAff
        TailleFont8 = 8 * CoeffAff
        TailleFont9 = 9 * CoeffAff
        TailleFont10 = 10 * CoeffAff
        TailleFont11 = 11 * CoeffAff
        TailleFont12 = 12 * CoeffAff
    End Sub
    ''' <summary>
    ''' Paint handler attached to the buttons; sender is accessed late-bound, so it must expose
    ''' Width and Height, and the raised edge is drawn over the button's own painting.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Draws a bevel: light gradient bands along the top and left, darker lines along the bottom
    ''' and right, one line deeper for each step of thickness.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        Try
            Dim largeur As Integer, hauteur As Integer
            largeur = sender.Width
            hauteur = sender.Height

            ' Thickness grows with height: a 15-pixel control gets 1, a 30-pixel one gets 2, and
            ' anything over 40 gets 3.
            Dim taille As Integer = 1
            If hauteur > 20 Then
                taille = 2
            End If
            If hauteur > 40 Then
                taille = 3
            End If

            Dim _graphique As Graphics = e.Graphics
            ' Both light bands use one vertical white-to-light-gray gradient laid over the whole
            ' control, so the top band stays near white while the left band darkens down its
            ' length.
            Using _couleurLumière As New LinearGradientBrush(New Rectangle(0, 0, largeur, hauteur), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                _graphique.FillRectangle(_couleurLumière, New Rectangle(0, 0, largeur - 1, taille))
                _graphique.FillRectangle(_couleurLumière, New Rectangle(0, 0, taille, hauteur - 1))
            End Using

            Using _couleurOmbre As New LinearGradientBrush(New Rectangle(0, 0, largeur, hauteur), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                Using _stylo As New Pen(_couleurOmbre)
                    ' The outer bottom and right shadow lines are always drawn; the inner lines
                    ' below are added only for thicker bevels, each inset by one more pixel.
                    _graphique.DrawLine(_stylo, 0, hauteur - 1, largeur, hauteur - 1)
                    _graphique.DrawLine(_stylo, 1, hauteur - 2, largeur - 1, hauteur - 2)
                    _graphique.DrawLine(_stylo, largeur - 1, 0, largeur - 1, hauteur - 1)
                    _graphique.DrawLine(_stylo, largeur - 2, 1, largeur - 2, hauteur - 2)
                    If taille > 1 Then
                        _graphique.DrawLine(_stylo, 2, hauteur - 3, largeur - 2, hauteur - 3)
                        _graphique.DrawLine(_stylo, largeur - 3, 2, largeur - 3, hauteur - 3)
                    End If
                    If taille > 2 Then
                        _graphique.DrawLine(_stylo, 3, hauteur - 4, largeur - 3, hauteur - 4)
                        _graphique.DrawLine(_stylo, largeur - 4, 3, largeur - 4, hauteur - 4)
                    End If
                    If (taille > 3) Then
                        _graphique.DrawLine(_stylo, 4, hauteur - 5, largeur - 4, hauteur - 5)
                        _graphique.DrawLine(_stylo, largeur - 5, 4, largeur - 5, hauteur - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    'primitive de BullAide
    Public Sub BullAide_Visée_init()
        ' With tooltips switched off the texts are simply not set.
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            ' In shared or linear mode the target boxes get the zone text; otherwise, zero mode
            ' included, they get the week text. Called again after each mode toggle so the tooltip
            ' follows the mode.
            If (KlsAll.ModLinear = True) Or (KlsAll.ModShared = True) Then
                For Lin = 0 To LiDAllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_zone_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_zone_Txt)
                Next
            Else
                For Lin = 0 To LiDAllMax - 1
                    .SetToolTip(UpDoHr_CptVis(Lin), Compteurs_visés_Sem_Txt)
                    .SetToolTip(UpDoMn_CptVis(Lin), Compteurs_visés_Sem_Txt)
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the tooltip from scratch: the previous one is disposed, and a new one is made only
    ''' if InfoBulles is on, so switching the setting off leaves BullAide as Nothing.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip
            With BullAide
                ' Delays are in milliseconds: the balloon stays 6 s, appears after 1 s, and takes
                ' 0.5 s to move between controls.
                .AutoPopDelay = 6000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                ' Target box texts depend on the current mode, so they go through the shared
                ' routine instead of being set here.
                BullAide_Visée_init()
                For Lin = 0 To LiDAllMax - 1
                    .SetToolTip(Lbl_CptAtt(Lin), Compteurs_atteints_Sem_Txt)
                Next

                'boutons
                .SetToolTip(BttnZérotage, Cale_chaque_compteur_Txt)
                .SetToolTip(BttnSelecTout, Selection_de_la_sem_entier_Txt)
                .SetToolTip(BttnDebloq, Déblocage_cellules_Txt)
                .SetToolTip(BttnBloque, Blocage_cellules_Txt)
                .SetToolTip(BttnModLinear, Visées_des_compteurs_Linear)
                .SetToolTip(BttnModShared, Visées_des_compteurs_Shared)
            End With
        End If
    End Sub

    'Primitive fonctionnelle . ll. Verrouillage déverrouillage du form des ATT
    Public Sub Verrouillage()
        ' Disables only the six action buttons; the counter boxes stay as they are and are enabled
        ' or disabled per line by Colorer_CptVis from DgtRen.
        BttnSelecTout.Enabled = False
        BttnZérotage.Enabled = False
        BttnDebloq.Enabled = False
        BttnBloque.Enabled = False
        BttnModLinear.Enabled = False
        BttnModShared.Enabled = False
    End Sub
    ''' <summary>
    ''' Reverse of Verrouillage, re-enabling the same six buttons.
    ''' </summary>
    Public Sub Déverrouillage()
        BttnSelecTout.Enabled = True
        BttnZérotage.Enabled = True
        BttnDebloq.Enabled = True
        BttnBloque.Enabled = True
        BttnModLinear.Enabled = True
        BttnModShared.Enabled = True
    End Sub

    'Lowlevel UpDoHr_CptVis
    Private Sub UpDoHr_CptVis_Change(sender As Object, e As System.EventArgs)
        '' Retrouver la ligne correspondante pour savoir sur laquelle on va travailler
        Dim Lin As Integer
        ' Writes made by Rafraichir_CptVisOtt_Lin arrive here with SaisieActive False and are
        ' dropped.
        If SaisieActive Then

            'RECHERCHE DE LA LIGNE SUR LAQUELLE S'EST PRODUIT L'EVENEMENT
            For Ilin = 0 To LiDAllMax - 1
                ' The event's line is found from which hours box holds focus; if none does, Lin
                ' keeps its default of 0.
                If UpDoHr_CptVis(Ilin).Focused = True Then
                    Lin = Ilin
                    Exit For
                End If
            Next

            ' While KlsAll.TachEnCours is set the edit is not stored and nothing is refreshed.
            If KlsAll.TachEnCours = False Then
                'SAISIE DE LA VALEURE SOURIS
                KlsAll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value
                ' Both boxes are combined, e.g. 7 and 30 give 7 × 60 + 30 = 450 minutes, and the
                ' same value is copied into CptReturn.
                KlsAll.CptReturn(Lin) = KlsAll.CptVisOtt(Lin)

                'PROGRAMMATION SI LE COMPTEUR VISE ATTEINT EST CELUI DU DEBUT DE L'INTERVAL VACATION EN COURS
                Dim NumPers As New Stk_Dgt
                NumPers = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))

                'ACTUALISER LE ZERO LIBRE 
                KlsAll.ZérotagEst()

                'RAFRAICHISSEMENT DES SAISIES CPTVIS
                Colorer_CptVis(Lin)

                ' KlsAll.ZérotagEst runs before Colorer_CptVis, so the colour picked for the line
                ' reflects the recomputed state.
                NumPers = Nothing

                'ACTUALISATION DES ECART DE VISEE 
                If MorfAnt IsNot Nothing Then
                    ' Other windows are refreshed only after KlsAll holds the new target; each is
                    ' optional and skipped when its form reference is Nothing.
                    MorfAnt.Rafraichir_EcarDeVisOtt()
                End If

                'CONTROL ET ACTUALISATION SI NECESSAIRE DE L'ECARTDEVISEE DU DGTRFC
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ParfEcar_X()
                    MorfDgt.Rafraichir_ParfaitEcart()
                End If
                If MorfDAS IsNot Nothing Then
                    MorfDAS.Rafraichir_LBlParfEcar_X(Lin)
                    MorfDAS.Rafraichir_ParfaitEcart()
                End If
            End If
        End If
    End Sub

    'Primitive Lowlevel UpDoMn_CptVis
    Private Sub UpDoMn_CptVis_Change(sender As Object, e As System.EventArgs)
        '' Retrouver la ligne correspondante pour savoir sur laquelle on va travailler
        Dim Lin As Integer
        ' Same flow as the hours handler, but the line is found by which minutes box has focus, so
        ' each handler resolves lines only within its own column.
        If SaisieActive Then

            'RECHERCHE DE LA LIGNE SUR LAQUELLE S'EST PRODUIT L'EVENEMENT
            For Ilin = 0 To LiDAllMax - 1
                If UpDoMn_CptVis(Ilin).Focused = True Then
                    Lin = Ilin
                    Exit For
                End If
            Next

            If KlsAll.TachEnCours = False Then
                'TEST SI LE PROGRAMME NE DOIT PAS ÊTRE EN PLEIN CALCUL D'INITIALISATION AUTOMATIQUE
                'SAISIE DE LA VALEURE SOURIS
                KlsAll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value
                ' Both boxes are re-read, so changing 7:30 to 7:45 stores 465 minutes, not just
                ' the minutes part.
                KlsAll.CptReturn(Lin) = KlsAll.CptVisOtt(Lin)

                'PROGRAMMATION SI LE COMPTEUR VISE ATTEINT EST CELUI DU DEBUT DE L'INTERVAL VACATION EN COURS
                Dim NumPers As New Stk_Dgt
                NumPers = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin))

                'ACTUALISER LE ZERO LIBRE 
                KlsAll.ZérotagEst()

                'RAFRAICHISSEMENT DES SAISIES CPTVIS
                Colorer_CptVis(Lin)

                NumPers = Nothing

                'ACTUALISATION DES ECART DE VISEE 
                If MorfAnt IsNot Nothing Then
                    MorfAnt.Rafraichir_EcarDeVisOtt()
                End If

                'CONTROL ET ACTUALISATION SI NECESSAIRE DE L'ECARTDEVISEE DU DGTRFC

                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ParfEcar_X()
                    MorfDgt.Rafraichir_ParfaitEcart()
                End If
                If MorfDAS IsNot Nothing Then
                    MorfDAS.Rafraichir_LBlParfEcar_X(Lin)
                    MorfDAS.Rafraichir_ParfaitEcart()
                End If
            End If
        End If
    End Sub

    'Primitive ContextMenuStrip MouseDown sélection des labels CptVis / att zerotage et modes de sélec de ligne
    Private Sub Lbl_CptVis_MouseDown(sender As Object, e As MouseEventArgs)
        ' Marks the target boxes as the selection, so a palette choice edits the ANTEcarDeVis
        ' colour pair.
        ControlNameSelected = "LblCptVis"
    End Sub

    Private Sub Lbl_CptAtt_MouseDown(sender As Object, e As MouseEventArgs)
        ' MouseDown fires before the label's context menu opens, so the palette handlers see
        ' "LblCptAtt" as the selection.
        ControlNameSelected = "LblCptAtt"
    End Sub

    ''' <summary>
    ''' Creates the hours box, colon label, minutes box and reached label of each line, stacked at a
    ''' fixed pitch; it must run after Creer_GroupHaut because the reached label width is taken from
    ''' BttnSelecTout.
    ''' </summary>
    Private Sub Creer_GroupCpt()
        Dim Ybase As Integer
        For Lin = 0 To LiDAllMax - 1
            Ybase = HMrg_Bord_Pln + BttnAllLLc_Hau + (Lin) * (BttnAllLLc_Hau + SautLblAll)

            UpDoHr_CptVis(Lin) = New NumericUpDown
            With UpDoHr_CptVis(Lin)
                ' The box is placed just above Ybase; its height here is still the default
                ' NumericUpDown height, since Size is assigned on the next line.
                .Location = New System.Drawing.Point(2 * CoeffAff, Ybase - 2 - UpDoHr_CptVis(Lin).Size.Height)
                .Size = New System.Drawing.Size(MLarUpDoHr, BttnAllLLc_Hau)
                .Name = "UpDoHr_CptVis" & Lin
                .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Hours are capped at 999, so the largest target that can be typed is 999:59, that
                ' is 59,999 minutes.
                .Maximum = 999
                .Minimum = 0
                .Increment = 1
            End With
            Controls.Add(UpDoHr_CptVis(Lin))
            ' The handler is attached only after the limits are set, so the initial property setup
            ' raises no edit.
            AddHandler UpDoHr_CptVis(Lin).ValueChanged, AddressOf UpDoHr_CptVis_Change

            LblHr(Lin) = New Label
            With LblHr(Lin)
                ' The colon label sits one scaled pixel right of the hours box and copies its Y,
                ' so the three controls share one row.
                .Location = New System.Drawing.Point(3 * CoeffAff + UpDoHr_CptVis(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)  ' Emplacement XY (Colones, lignes)
                .Size = New System.Drawing.Size(LarLblHr, UpDoHr_CptVis(Lin).Size.Height)
                .Name = "LblHr" & Lin
                .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ":"
            End With
            Controls.Add(LblHr(Lin))

            UpDoMn_CptVis(Lin) = New NumericUpDown
            With UpDoMn_CptVis(Lin)
                .Location = New System.Drawing.Point(LblHr(Lin).Location.X + LblHr(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)    ' Emplacement XY (Colones, lignes)
                .Size = New System.Drawing.Size(MLarUpDoMn, BttnAllLLc_Hau)
                .Name = "UpDoMn_CptVis" & Lin
                .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Minutes are limited to 0..59; values arrive already split into hours and
                ' remainder from Rafraichir_CptVisOtt_Lin.
                .Maximum = 59
                .Minimum = 0
                .Increment = 1
            End With
            Controls.Add(UpDoMn_CptVis(Lin))
            AddHandler UpDoMn_CptVis(Lin).ValueChanged, AddressOf UpDoMn_CptVis_Change

            Lbl_CptAtt(Lin) = New Label
            With Lbl_CptAtt(Lin)
                .Location = New System.Drawing.Point(2, Ybase)    ' Emplacement XY (Colones, lignes)
                ' Width follows BttnSelecTout, which therefore has to exist already.
                .Size = New System.Drawing.Size(BttnSelecTout.Size.Width - 2, LblLLC_Hau)
                .Name = "LblAtt" & Lin
                .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleCenter
                ' Right-clicking a reached label opens the palette menu, and the MouseDown handler
                ' below marks which colour pair it will edit.
                .ContextMenuStrip = ContextMS_ATT
            End With
            AddHandler Lbl_CptAtt(Lin).MouseDown, AddressOf Lbl_CptAtt_MouseDown
            Controls.Add(Lbl_CptAtt(Lin))
        Next
    End Sub

    'primitive de BttnSelecTout
    Private Sub Rafraichir_BttnSelecTout()
        ' The button shows the return caption while whole-week selection is on and its normal
        ' caption otherwise; the zero, shared and linear buttons follow the same pattern.
        If KlsAll.SelecTout = True Then
            BttnSelecTout.Text = COMForm_Retour_Txt
        Else
            BttnSelecTout.Text = FormATT_BttnSelecTout_Txt
        End If
    End Sub
    ''' <summary>
    ''' Active state is white with a one-pixel border, inactive uses the theme's selection-zone
    ''' colours without border; the caption is updated last.
    ''' </summary>
    Public Sub Afficher_BttnSelecTout()
        With BttnSelecTout
            If KlsAll.SelecTout = True Then
                .BackColor = Color.White
                .ForeColor = Color.Black
                .FlatAppearance.BorderSize = 1
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                .FlatAppearance.BorderSize = 0
            End If
        End With
        Rafraichir_BttnSelecTout()
    End Sub
    ''' <summary>
    ''' Toggles whole-week selection; switching on saves the current column range and selects
    ''' PreColRet..DerColRet, switching off restores the saved range, and every dependent view is
    ''' then recomputed for the new range.
    ''' </summary>
    Private Sub BttnSelecTout_Clicked()
        'sélection circulaire de la semaine entière 
        'de PremKo jusqu'à DernKol complet
        KlsAll.SelecTout = Not KlsAll.SelecTout
        If KlsAll.SelecTout = True Then
            ' The previous range is kept so the next click can bring it back.
            OldPremKoall = PremKoall
            OldDernKoall = DernKoall
            ' Outside a partial cycle the return range is first reset to the Ott range, so the
            ' whole week becomes PreColOtt..DerColOtt.
            If KlsAll.CyclePartiel = False Then
                KlsAll.PreColRet = KlsAll.PreColOtt
                KlsAll.DerColRet = KlsAll.DerColOtt
            End If
            PremKoall = KlsAll.PreColRet
            DernKoall = KlsAll.DerColRet
        Else
            'effacer la couleur entre oldpremKo et old DernKo
            'puis ramener la couleur entre Premko et DernKo
            MorfAll.Effacer_ZoneSelect(PremKoall, DernKoall)
            ' Restores the saved range after the colouring of the whole-week zone has been erased.
            PremKoall = OldPremKoall
            DernKoall = OldDernKoall

            'pour ne pas rester sur une colonne non ATT lorsque du zorro
            If (PremKoall > KlsAll.DerColRet) Or (DernKoall > KlsAll.DerColRet) Then
                ' If the restored range runs past DerColRet, both ends move onto it; e.g. a saved
                ' range 5..8 with DerColRet 6 becomes 6..6.
                PremKoall = KlsAll.DerColRet
                DernKoall = KlsAll.DerColRet
            End If
        End If
        'canonisation
        CadreColForAll(PremKoall, DernKoall)
        ' After CadreColForAll normalises the range, the button and zone colouring are redrawn,
        ' and in shared or linear mode KlsAll recomputes the targets before INIT_VacAdispo runs.
        Afficher_BttnSelecTout()
        MorfAll.Colorer_ZoneSelect()

        If KlsAll.ModShared = True Then
            KlsAll.CptVisOtt_EstCptShared()
        End If
        If KlsAll.ModLinear = True Then
            KlsAll.CptVisOtt_EstCptLinear()
        End If
        'pour ne pas sauter sur le premier zorro
        KlsAll.INIT_VacAdispo()

        ' Refresh order is MorfAnt, this form, MorfDgt, MorfPar, MorfDAS, MorfQAS, then the zone
        ' check on MorfAll; each optional window is skipped when Nothing.
        If MorfAnt IsNot Nothing Then
            MorfAnt.Colorer_Bttn_Che()
            MorfAnt.AllRefresh()
        End If
        MorfAtt.AllRefresh()
        If MorfDgt IsNot Nothing Then
            MorfDgt.VAptitudes()
        End If
        If MorfPar IsNot Nothing Then
            MorfPar.Rafraichir_BilanCours(False)
        End If
        If MorfDAS IsNot Nothing Then
            MorfDAS.Rafraichir_GroupeVADVisOtt()
        End If
        If MorfQAS IsNot Nothing Then
            MorfQAS.IniLang_QuotaZon()
            MorfQAS.Actu_ValQuotas()
        End If
        MorfAll.ContrôlZon_LLcPln(PremKoall, DernKoall)
    End Sub

    ''' <summary>
    ''' Locks cells, passing False to DebloqBloq_Cellule, on each line whose DgtLib flag is set,
    ''' over every column of the current PremKoall..DernKoall range.
    ''' </summary>
    Private Sub BttnBloque_Clicked()
        ' bloquage de tous les ATT dont le dgt est déjà libéré entre les 2 compteurs visés 

        For Lin = 0 To LiDAllMax - 1
            'la première et tous les suivants du zorro 
            If KlsAll.DgtLib(Lin) = True Then
                ' The column loop runs from PremKoall to DernKoall inclusive, so a range 3..5
                ' touches columns 3, 4 and 5; if PremKoall were the larger, the loop body would
                ' not run.
                Dim DerCol As Integer = PremKoall
                Dim PremCol As Integer = DernKoall
                For Koll = DerCol To PremCol
                    KlsAll.DebloqBloq_Cellule(Koll, Lin, False)
                Next
            End If
        Next
        ' MorfDgt recomputes its aptitudes once all cells have changed.
        If MorfDgt IsNot Nothing Then
            MorfDgt.VAptitudes()
        End If
    End Sub
    ''' <summary>
    ''' Same loop as BttnBloque_Clicked but passes True to DebloqBloq_Cellule, unlocking the cells.
    ''' </summary>
    Private Sub BttndeBloq_Clicked()
        ' Debloquage de tous les ATT dont le dgt est déjà libéré entre les 2 compteurs visés 

        For Lin = 0 To LiDAllMax - 1
            'la première et tous les suivants du zorro 
            If KlsAll.DgtLib(Lin) = True Then
                Dim DerCol As Integer = PremKoall
                Dim PremCol As Integer = DernKoall
                For Koll = DerCol To PremCol
                    KlsAll.DebloqBloq_Cellule(Koll, Lin, True)
                Next
            End If
        Next
        If MorfDgt IsNot Nothing Then
            MorfDgt.VAptitudes()
        End If
    End Sub

    'primitive de BttnZerotage
    Private Sub Rafraichir_BttnZérotage()
        ' Return caption while zero mode is on, normal caption otherwise.
        If KlsAll.Zérotage = True Then
            BttnZérotage.Text = COMForm_Retour_Txt
        Else
            BttnZérotage.Text = FormATT_BttnZérotage_Txt
        End If
    End Sub
    ''' <summary>
    ''' Zero mode colours the button with the ANT gap colours while active and with the
    ''' reached-label colours otherwise, then refreshes its caption.
    ''' </summary>
    Private Sub Afficher_BttnZérotage()
        With BttnZérotage
            If KlsAll.Zérotage = True Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If
        End With
        Rafraichir_BttnZérotage()
    End Sub

    ''' <summary>
    ''' Restyles the three mode buttons together, since turning zero mode on also switches the other
    ''' two off.
    ''' </summary>
    Private Sub Rafraichir_Bttn_SwitcheVisée()
        'Zero , ModLinear , ModShared
        Afficher_BttnZérotage()
        Afficher_BttnModLinear()
        Afficher_BttnModShared()
    End Sub

    ''' <summary>
    ''' Toggles zero mode; switching on sets each line's target to the counter advance over the Ott
    ''' column range and drops shared and linear modes, switching off calls KlsAll.CptVisOtt_Return.
    ''' </summary>
    Private Sub BttnZérotage_Clicked()
        ' With no lines the buttons are hidden and the click does nothing.
        If LiDAllMax > 0 Then
            KlsAll.Zérotage = Not KlsAll.Zérotage
            If KlsAll.Zérotage = True Then
                ' Each target is ComptT at DerColOtt minus ComptT at the column before PreColOtt;
                ' with 1200 and 750 it becomes 450 minutes, shown as 7:30. Column PreColOtt - 1
                ' therefore has to be a valid index of LLcPln.
                For Lin = 0 To LiDAllMax - 1
                    KlsAll.CptVisOtt(Lin) = KlsAll.LLcPln(KlsAll.DerColOtt, Lin).ComptT - KlsAll.LLcPln(KlsAll.PreColOtt - 1, Lin).ComptT
                Next
                ' Zero mode and the other two modes exclude each other, so both flags drop here.
                KlsAll.ModLinear = False
                KlsAll.ModShared = False
            Else
                'lister la pile pour vider Cptvisée
                KlsAll.CptVisOtt_Return()
            End If

            ' The boxes are redrawn from the new targets, title and tooltips follow the mode, then
            ' the gap labels of MorfDgt and MorfDAS are recoloured.
            Appliquer_ModeVisée()
            MorfAll.Rafraichir_Titre()
            BullAide_Visée_init()

            If MorfDgt IsNot Nothing Then
                MorfDgt.VAptitudes()
                MorfDgt.Colorer_LBlParfEcart()
            End If

            If MorfDAS IsNot Nothing Then
                MorfDAS.Rafraichir_GroupeMAD()
                MorfDAS.ColorAll_LBlParfEcart_X()
                MorfDAS.Colorer_LBlParfEcart()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates the select-all, lock, unlock and zero buttons at the top, all hidden when LiDAllMax
    ''' is 0; BttnSelecTout comes first because the others take their width from it.
    ''' </summary>
    Private Sub Creer_GroupHaut()

        BttnSelecTout = New Button
        With BttnSelecTout
            .Location = New System.Drawing.Point(1, 1)  ' Emplacement XY (Colones, lignes)
            ' Width is the form width less 18 pixels.
            .Size = New System.Drawing.Size(Size.Width - 18, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .Name = "Tout"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDAllMax > 0
        End With
        ' Handlers without parameters are accepted here through VB's relaxed delegate conversion.
        AddHandler BttnSelecTout.MouseClick, AddressOf BttnSelecTout_Clicked
        AddHandler BttnSelecTout.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnSelecTout)

        BttnBloque = New Button
        With BttnBloque
            .Location = New System.Drawing.Point(1, Hmrg_Bord_BttnPrs)  ' Emplacement XY
            ' Lock and unlock share a row, each half of BttnSelecTout's width less 2; the unlock
            ' button is aligned to BttnSelecTout's right edge.
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width / 2 - 2, BttnPrs_Hau)
            .Name = "BttnBloq"
            .ImageList = LstImages
            .ImageIndex = 0
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnBloque.MouseClick, AddressOf BttnBloque_Clicked
        AddHandler BttnBloque.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnBloque)

        BttnDebloq = New Button
        With BttnDebloq
            .Location = New System.Drawing.Point(BttnSelecTout.Location.X + BttnSelecTout.Width - BttnBloque.Width, BttnBloque.Location.Y)  ' Emplacement XY
            .Size = New System.Drawing.Size(BttnBloque.Width, BttnBloque.Height)
            .Name = "BttnDBloq"
            .ImageList = LstImages
            .ImageIndex = 1
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnDebloq.MouseClick, AddressOf BttndeBloq_Clicked
        AddHandler BttnDebloq.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnDebloq)

        BttnZérotage = New Button
        With BttnZérotage
            .Location = New System.Drawing.Point(1, HMrg_Bord_LblJrs)  ' Emplacement XY
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnZéro"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Bold)
            .TextAlign = ContentAlignment.TopCenter
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnZérotage.MouseClick, AddressOf BttnZérotage_Clicked
        AddHandler BttnZérotage.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnZérotage)

    End Sub

    'query Lowlevel CptVisOtt Shared , Linear changements entre eux
    Public Sub Rafraichir_BttnModShared()
        With BttnModShared
            If KlsAll.ModShared = True Then
                .Text = COMForm_Retour_Txt
            Else
                .Text = FormATT_BttnModShared_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' White while active; otherwise the shared-target colours, the same pair Colorer_CptVis gives
    ''' the boxes in shared mode.
    ''' </summary>
    Private Sub Afficher_BttnModShared()
        With BttnModShared
            If KlsAll.ModShared = True Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared
            End If
        End With
        Rafraichir_BttnModShared()
    End Sub
    ''' <summary>
    ''' Toggles shared mode; on, KlsAll computes shared targets, off, KlsAll.CptVisOtt_Return is
    ''' called, then the boxes, title, tooltips and the MorfDgt and MorfDAS gap labels are
    ''' refreshed.
    ''' </summary>
    Private Sub BttnModShared_Clicked()
        KlsAll.ModShared = Not KlsAll.ModShared
        If KlsAll.ModShared = True Then
            KlsAll.CptVisOtt_EstCptShared()
        Else
            KlsAll.CptVisOtt_Return()
        End If
        Appliquer_ModeVisée()
        MorfAll.Rafraichir_Titre()
        BullAide_Visée_init()

        'renvoie dautres renfort pour refraichir
        If MorfDgt IsNot Nothing Then
            MorfDgt.Rafraichir_ParfEcar_X()
            MorfDgt.Rafraichir_ParfaitEcart()
        End If
        If MorfDAS IsNot Nothing Then
            MorfDAS.Rafraichir_AllLBlParfEcar_X()
            MorfDAS.Rafraichir_ParfaitEcart()
        End If

    End Sub
    Public Sub Rafraichir_BttnModLinear()
        With BttnModLinear
            If KlsAll.ModLinear = True Then
                .Text = COMForm_Retour_Txt
            Else
                .Text = FormATT_BttnModLinear_Txt
            End If
        End With
    End Sub
    Private Sub Afficher_BttnModLinear()
        With BttnModLinear
            If KlsAll.ModLinear = True Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
        Rafraichir_BttnModLinear()
    End Sub
    ''' <summary>
    ''' Same flow as BttnModShared_Clicked, with linear targets computed by
    ''' KlsAll.CptVisOtt_EstCptLinear.
    ''' </summary>
    Private Sub BttnModLinear_Clicked()
        KlsAll.ModLinear = Not KlsAll.ModLinear

        If KlsAll.ModLinear = True Then
            KlsAll.CptVisOtt_EstCptLinear()
        Else
            KlsAll.CptVisOtt_Return()
        End If

        Appliquer_ModeVisée()

        MorfAll.Rafraichir_Titre()
        BullAide_Visée_init()
        If MorfDgt IsNot Nothing Then
            MorfDgt.Rafraichir_ParfEcar_X()
            MorfDgt.Rafraichir_ParfaitEcart()
        End If
        If MorfDAS IsNot Nothing Then
            MorfDAS.Rafraichir_AllLBlParfEcar_X()
            MorfDAS.Rafraichir_ParfaitEcart()
        End If

    End Sub
    ''' <summary>
    ''' Right-clicking the shared button opens the palette menu; this marks its colour pair as the
    ''' one to edit.
    ''' </summary>
    Private Sub BttnModShared_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "BttnModShared"
    End Sub
    ''' <summary>
    ''' Creates the shared and linear buttons under the last line; their positions depend on
    ''' LiDAllMax and are recomputed by dessiner.
    ''' </summary>
    Private Sub Creer_GroupeModeVisées()

        BttnModShared = New Button
        With BttnModShared

            ' Y sits just under the last row: with HMrg_Bord_Pln 30, a pitch of 24 and 5 lines it
            ' is 30 - 2 + 120 = 148.
            .Location = New System.Drawing.Point(1, HMrg_Bord_Pln - 2 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))  ' Emplacement XY
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnSha"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ATT

            ' Colours and caption are set inside the With block, before the button is added to the
            ' form.
            Afficher_BttnModShared()

            .Visible = LiDAllMax > 0
        End With

        AddHandler BttnModShared.MouseClick, AddressOf BttnModShared_Clicked
        AddHandler BttnModShared.MouseDown, AddressOf BttnModShared_MouseDown ' Capturer le clic de la souris
        AddHandler BttnModShared.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnModShared)

        BttnModLinear = New Button
        With BttnModLinear
            ' Stacked one pixel under the shared button; the fixed colours set here are replaced
            ' once Afficher_BttnModLinear runs through Appliquer_ModeVisée.
            .Location = New System.Drawing.Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)  ' Emplacement XY
            .Size = New System.Drawing.Size(BttnSelecTout.Size.Width, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnLin"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, System.Drawing.FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.LightSlateGray
            .ForeColor = Color.LightGoldenrodYellow
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnModLinear.MouseClick, AddressOf BttnModLinear_Clicked
        AddHandler BttnModLinear.Paint, AddressOf Bttn_Paint3D
        Controls.Add(BttnModLinear)
    End Sub

    'Primitive colorer rafraishir CptVis CptAtt
    Public Sub Colorer_CptVis(ByVal Lin As Integer)

        ' Colour priority per line: a DgtRen line always gets the reinforcement colours; otherwise
        ' zero mode wins, then shared, then linear, then whether KlsAll.VisOtt_isCompOtt holds,
        ' and the free-target colours are the last case.
        If (KlsAll.DgtRen(Lin) = False) Then

            '1  cpt vis setup
            If (KlsAll.Zérotage = True) Then

                '1.1 champ vis Zérotage = true
                With UpDoHr_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End With
                With UpDoMn_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End With
                '/1.1 champ vis Zérotage = true
            Else
                '1.2 champ vis coloré lors de la saisie Zérotage = false
                If (KlsAll.ModShared = True) Then
                    'ModeShared
                    With UpDoHr_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared
                    End With
                    With UpDoMn_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared
                    End With
                Else

                    'ModeLinerar
                    If (KlsAll.ModLinear = True) Then
                        With UpDoHr_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End With
                        With UpDoMn_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End With
                    Else
                        'ModeNormal
                        'Test si la compteur visé est un compteur ottimaxVisé
                        If KlsAll.VisOtt_isCompOtt(Lin) = True Then
                            'Plage Zéro non échu  et non zéroter 

                            'Pour le compteur non adresse portant le n° d'ordre ottimax   = PrtVADVisOtt 
                            ' Pour les compteurs adressés associés à l'ATT  le port vad= cpt associé au groupe
                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                            End With
                        Else
                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                            End With
                        End If
                    End If
                End If
            End If
            '/1.2 champ vis coloré lors de la saisie Zérotage = false
            '/1  cpt vis setup
        Else
            With UpDoHr_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
            With UpDoMn_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
        End If

        ' Boxes and colon of a DgtRen line are disabled, so only lines without that flag can be
        ' edited.
        UpDoHr_CptVis(Lin).Enabled = Not KlsAll.DgtRen(Lin)
        LblHr(Lin).Enabled = Not KlsAll.DgtRen(Lin)
        UpDoMn_CptVis(Lin).Enabled = Not KlsAll.DgtRen(Lin)
    End Sub

    Public Sub ColorAll_CptVis()
        For Lin = 0 To LiDAllMax - 1
            Colorer_CptVis(Lin)
        Next
    End Sub

    'Primitive Lowlevel Label CptAtt Pointage ligne créneau locamax de maladie 
    Public Sub Pointer_Ligne(ByVal Lin As Integer)
        ' Lines outside 0..LiDAllMax - 1, -1 included, are ignored; the axis colours last until
        ' Colorer_CptVis or Colorer_CptAtt next runs on that line.
        If (Lin > -1) And (Lin < LiDAllMax) Then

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
    ''' Reinforcement colours on DgtRen lines, reached-label colours otherwise.
    ''' </summary>
    Public Sub Colorer_CptAtt(ByVal Lin As Integer)
        If (KlsAll.DgtRen(Lin) = False) Then
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End With
        Else
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
        End If
    End Sub
    Public Sub ColorAll_CptAtt()

        For Lin = 0 To LiDAllMax - 1
            Colorer_CptAtt(Lin)
        Next
    End Sub

    'Primitives Query CptVisOtt
    Public Sub Rafraichir_CptVisOtt_Lin(ByVal Lin As Integer)
        ' Suppresses the ValueChanged handlers while both boxes are written.
        SaisieActive = False
        ' This is the inverse split: 450 \ 60 = 7 h and 450 Mod 60 = 30 min. Hours are capped at
        ' Maximum, because NumericUpDown.Value refuses values outside Minimum..Maximum.
        If KlsAll.CptVisOtt(Lin) \ 60 <= UpDoHr_CptVis(Lin).Maximum Then UpDoHr_CptVis(Lin).Value = KlsAll.CptVisOtt(Lin) \ 60 Else UpDoHr_CptVis(Lin).Value = UpDoHr_CptVis(Lin).Maximum
        UpDoMn_CptVis(Lin).Value = KlsAll.CptVisOtt(Lin) Mod 60
        ' Each call restores the flag itself, so it is True on return whoever the caller is.
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_CptVisOtt()
        SaisieActive = False
        For Lin = 0 To LiDAllMax - 1
            Rafraichir_CptVisOtt_Lin(Lin)
        Next
        SaisieActive = True
    End Sub
    'Primitives query CptAtt
    Public Sub Rafraichir_CptAtt()
        ' Labels show the reached counters formatted by MnsEnString; Rafraichir_CptTryAtt is the
        ' same loop over CptTry_AttOtt.
        For Lin = 0 To LiDAllMax - 1
            'textes compteurs atteints
            Lbl_CptAtt(Lin).Text = MnsEnString(KlsAll.Cpt_AttOtt(Lin))
        Next
    End Sub
    Public Sub Rafraichir_CptTryAtt()
        For Lin = 0 To LiDAllMax - 1
            'textes compteurs atteints
            Lbl_CptAtt(Lin).Text = MnsEnString(KlsAll.CptTry_AttOtt(Lin))
        Next
    End Sub
    'macro Primitives refresh setup cptvis  cptatt
    Public Sub Montrer_CptAtt()
        ' Each Montrer method pairs a text refresh with recolouring; AllRefresh updates texts and
        ' mode buttons only, and AllShow adds the colouring.
        Rafraichir_CptAtt()
        ColorAll_CptAtt()
    End Sub
    Public Sub Montrer_CptVisOtt()
        Rafraichir_CptVisOtt()
        ColorAll_CptVis()
    End Sub
    'macro primitives refresh All
    Public Sub AllRefresh()
        Rafraichir_Bttn_SwitcheVisée()
        Rafraichir_CptVisOtt()
        Rafraichir_CptAtt()
    End Sub
    Public Sub AllShow()
        AllRefresh()
        ColorAll_CptVis()
        ColorAll_CptAtt()
    End Sub
    'macro primitive changements de mode - Zerotage linearage shareage
    Private Sub Appliquer_ModeVisée()
        ' Full redraw after any mode change, then MorfAnt shows its gaps for the new targets.
        AllShow()
        If MorfAnt IsNot Nothing Then
            MorfAnt.Montrer_EcarDeVisOtt()
        End If
    End Sub

    Public Sub IniLang()
        Me.Text = " " & FormATT_MainTit_Txt
        With ContextMS_ATT
            ' The context menu must hold at least two items, the two palette entries.
            .Items(0).Text = COMForm_Palette1_Txt
            .Items(1).Text = COMForm_Palette2_Txt
        End With

        Rafraichir_BttnZérotage()
        Rafraichir_BttnModLinear()
        Rafraichir_BttnModShared()
        Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Re-lays out the form: hidden while controls move, size fixed, each row repositioned from the
    ''' current constants, mode buttons placed under the last row.
    ''' </summary>
    Public Sub dessiner()
        Me.Visible = False

        'macro Dimension
        Me.Size = New System.Drawing.Size(LarFormATT, HauFormALL)  ' Dimension ReajSize(X,Y)
        ' Equal minimum and maximum sizes keep the user from resizing the form.
        Me.MaximumSize = New System.Drawing.Size(LarFormATT, HauFormALL)
        Me.MinimumSize = New System.Drawing.Size(LarFormATT, HauFormALL)


        Dim Xbase, Ybase
        For Lin = 0 To LiDAllMax - 1
            'boucle plage Lignes des Dgts
            Ybase = 1 + HMrg_Bord_Pln + BttnAllLLc_Hau + (Lin) * (BttnAllLLc_Hau + SautLblAll)

            'HEURES COMPTEURS VISEES setup début
            UpDoHr_CptVis(Lin).Location = New System.Drawing.Point(2, (Ybase - 2 - UpDoHr_CptVis(Lin).Size.Height))  ' Emplacement XY (Colones, lignes)
            'MINUTES COMPTEURS VISEES setup début
            LblHr(Lin).Location = New System.Drawing.Point(3 + MLarUpDoHr, UpDoHr_CptVis(Lin).Location.Y)    ' Emplacement XY (Colones, lignes)
            UpDoMn_CptVis(Lin).Location = New System.Drawing.Point(4 + MLarUpDoHr + LarLblHr, UpDoHr_CptVis(Lin).Location.Y)   ' Emplacement XY (Colones, lignes)

            'text compteur atteint
            Lbl_CptAtt(Lin).Location = New System.Drawing.Point(2, (Ybase))    ' Emplacement XY (Colones, lignes)
            ' Reached labels are hidden while FormAllReduct is set.
            Lbl_CptAtt(Lin).Visible = Not My.Settings.FormAllReduct
        Next

        BttnModShared.Location = New System.Drawing.Point(1, HMrg_Bord_Pln - 2 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))

        BttnModLinear.Location = New System.Drawing.Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)  ' Emplacement XY

        'macro Affichage
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' One-time build: sizes the form and places it beside MorfAll, creates controls in dependency
    ''' order, then sets texts, tooltips, values and colours; SaisieActive is cleared first so
    ''' building raises no edits.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        'macro Dimension
        Me.Size = New System.Drawing.Size(LarFormATT, HauFormALL)  ' Dimension ReajSize(X,Y)
        Me.MaximumSize = New System.Drawing.Size(LarFormATT, HauFormALL)
        Me.MinimumSize = New System.Drawing.Size(LarFormATT, HauFormALL)
        ' Placed against MorfAll's right edge at Y = 0, so MorfAll must already be positioned.
        Me.Location = New System.Drawing.Point(MorfAll.Location.X + MorfAll.Size.Width, 0)

        'construction des boutons du groupe haut
        Creer_GroupHaut()

        'construction du group All CptVis CptAtt
        Creer_GroupCpt()

        'construction du group bouton des modes de visée
        Creer_GroupeModeVisées()

        For Lin = 0 To LiDAllMax - 1
            'text compteur atteint
            Lbl_CptAtt(Lin).Visible = Not My.Settings.FormAllReduct
        Next

        'LANGUE Intialization langues des texts variables
        IniLang()

        'BULLD AIDES tooltips
        If My.Settings.InfoBulles = True Then
            ' InfoBulles is tested both here and inside BullAide_init.
            BullAide_init()
        End If

        'macro attente refresh coloration des valeurs 
        Appliquer_ModeVisée()

        'thème des couleurs
        Rafraichir_Thème()

        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Clears the shared MorfAtt reference so other windows' IsNot Nothing checks skip this form
    ''' once it is closed.
    ''' </summary>
    Private Sub Form_ATT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MorfAtt = Nothing
    End Sub

#End Region
    'Thème calibrage affichage coloration et rafraishiseema LLC  des saisies et des labels et bttns etc ETC...
#Region "Primitives de Thème et MAJ thème"           '.Coloration

    ''' <summary>
    ''' Two backgrounds: with WhitBG a tiled image from BGList, colon labels transparent in black;
    ''' otherwise the theme's form colours, copied onto the colon labels.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG = True Then
            ' NoBGa must be a valid index into BGList.
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Tile
            'lbl heure
            For lin = 0 To LiDAllMax - 1
                With LblHr(lin)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black

                End With
            Next
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            For lin = 0 To LiDAllMax - 1
                With LblHr(lin)
                    .BackColor = BackColor
                    .ForeColor = ForeColor
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Full recolour for the current theme; Me.Refresh then repaints the form, so Form_Paint
    ''' redraws the frame edge too.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        ColorAll_CptVis()
        ColorAll_CptAtt()
        Afficher_BttnZérotage()
        Afficher_BttnModShared()
        Afficher_BttnModLinear()
        Afficher_BttnSelecTout()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores MonThème in the theme list at Id_Thème, saves it, then repaints only what the edited
    ''' colour pair affects, chosen by ControlNameSelected.
    ''' </summary>
    Private Sub MAJ_Thème()
        'sauvegarde du nouveau thème et réapparition de la coloration
        With QlsClr
            .lstClr.Item(.Id_Thème) = MonThème
        End With

        QlsClr.Enreg_EltClr(MonThème)

        Select Case ControlNameSelected
            ' The form pair BCoulFormAll/FCoulFormAll is also used by MorfAll and the other
            ' windows listed, so they are recoloured too.
            Case "Form_ATT"
                Colorer_Me()
                MorfAll.Colorer_Me()
                MorfAll.ColorAll_BttnLLc()
                MorfAll.ColorAll_LblLLc()
                If MorfAnt IsNot Nothing Then
                    MorfAnt.Colorer_Me()
                End If
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Colorer_Me()
                End If
                If FormIMP IsNot Nothing Then
                    FormIMP.Colorer_Me()
                End If

            Case "LblCptVis"
                ColorAll_CptVis()
                If MorfAnt IsNot Nothing Then
                    MorfAnt.ColorAll_Bttn_EcarDeVis()
                End If
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Colorer_PanelVisOtt()
                End If
            Case "LblCptAtt"
                ' The reached-label pair is also used by the boxes in zero mode and by the
                ' inactive zero button, so all three are redrawn.
                ColorAll_CptAtt() : ColorAll_CptVis() : Afficher_BttnZérotage()
                ' In zero mode MorfAnt's gap buttons are left as they are.
                If KlsAll.Zérotage = False Then
                    If MorfAnt IsNot Nothing Then
                        MorfAnt.ColorAll_Bttn_EcarDeVis()
                    End If
                End If
            Case "BttnModShared"
                Afficher_BttnModShared()
                ' Boxes take the shared colours only while shared mode is on, so they are
                ' recoloured only then.
                If KlsAll.ModShared = True Then
                    ColorAll_CptVis()
                End If
        End Select

        ' Cleared so a later palette choice without a new mouse-down changes nothing.
        ControlNameSelected = ""

        Me.Refresh()
    End Sub
#End Region
    'Primitives MenuClick palette de couleur
#Region "ContextMenuStrip Pallette De Couleurs"

    ''' <summary>
    ''' Opens palette 1; if PaletteOk is False nothing changes. CoulForB picks background or
    ''' foreground, and ChoiCoul goes into the matching field of MonThème for the selected control.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        My.Forms.Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.BCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.BCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.FCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.FCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        End If
        ' With no control selected no case matched, so nothing is saved or repainted.
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click but with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        My.Forms.Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.BCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.BCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.FCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.FCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Mouse-down on the form's own surface selects the form colour pair for the palette menu.
    ''' </summary>
    Private Sub Form_ATT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_ATT"

    End Sub

#End Region

End Class
