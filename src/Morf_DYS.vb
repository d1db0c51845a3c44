' Builds and maintains at run time a distribution grid with one row per line index (0 to LiDYllMax
' - 1) and one column group per rank 0 to Klsvac.RangDerAct. Each row has a lock button, a
' first-name button, a name button and three summary labels. Each cell of a row holds an
' attributed-count label, a NumericUpDown for the per-cycle maximum and a derived-total label.
' Construire fixes column visibility, creates titles, rows and summary labels, sets texts,
' colours, size and position, and gates spinner events with SaisieActive. Clicks and spinner edits
' write into Klsdgt and KlsYll, save, and fan out refreshes to MorfDgt, MorfYnt, MorfRYS, MorfLLy
' and the Morf_Yll cells.
Option Strict Off
Imports System.Collections.Generic 'Regroupe les classes et les interface permetttant de définir des collectioins génériques
Imports System.Windows.Forms

Public Class Morf_DYS
    ''' <summary>
    ''' Stays Nothing while info bubbles are disabled, so every BullAide_* method checks it before
    ''' setting texts.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing

    '################################################################################################
    '### DEFINITION DES VARIABLES DE LA FORME.
    '################################################################################################
    'Objets.

    Dim TitVacRep(19) As Label
    ''' <summary>
    ''' Header over the summary-label block; its X is the right edge of the last visible column plus
    ''' Ecart_LblProjections.
    ''' </summary>
    Dim LblProjections As Label
    ''' <summary>
    ''' Filled once by INIT_PECVacRep before any control is built; a False column is still created
    ''' but hidden, and it does not advance the column X position.
    ''' </summary>
    Dim PECVacRep(19) As Boolean '(i) : Affichage de la ième vacation dans le groupe.
    '---
    Dim LblVacRep(19, OBase.LiDYllMax) As Label 'ième vacation et jème ligne.
    ''' <summary>
    ''' These per-line arrays have LiDYllMax slots (0 to LiDYllMax - 1), one for each row built by
    ''' Creer_LinRepart.
    ''' </summary>
    Dim Bttn_BloqLin(OBase.LiDYllMax - 1) As Button
    Dim Bttn_Nom(OBase.LiDYllMax - 1) As Button
    Dim Bttn_Pre(OBase.LiDYllMax - 1) As Button
    ''' <summary>
    ''' Filled from KlsYll.Compt_VADDisZon by Rafraichir_LblVADVisOtt.
    ''' </summary>
    Dim Lbl_VADDisZon(OBase.LiDYllMax - 1) As Label 'Affiche le compteur vacation à distribuer dans la zone de distrib.
    ''' <summary>
    ''' Shows Compt_VADVisOttiel in a partial cycle, otherwise Compt_VADVisOtt_ParDgt for the line's
    ''' Dgt.
    ''' </summary>
    Dim Lbl_MADCycle(OBase.LiDYllMax - 1) As Label 'Maximum à distribuer par cycle.
    ''' <summary>
    ''' Shows "~" when KlsYll.FlexInOne is set, otherwise MnsEnString of KlsYll.ParfEcar_X for the
    ''' line.
    ''' </summary>
    Dim Lbl_ParfEcar_X(OBase.LiDYllMax - 1) As Label 'Parfait écart par machine. Affiche le nombre de vacations qui partiraient en écart si la parfaite affectation au cycles était suivi.
    '---
    Dim Lbl_ParfEcart As Label 'Compteur de parfait Ecart sur le cycle. Affiche le nombre de vacations qui partiraient en écart si la parfaite affectation au cycles était suivi.
    ''' <summary>
    ''' Indexed (column, line), while many methods take their arguments as (Lin, No); keep the order
    ''' straight when indexing.
    ''' </summary>
    Dim UpDoMAD(19, OBase.LiDYllMax) As NumericUpDown 'Affiche UpdoV pour ajuster le MaxADisp
    ''' <summary>
    ''' Each spinner's Name, kept so Index_UpDoMAD can find which spinner raised ValueChanged by
    ''' comparing names.
    ''' </summary>
    Dim UpDoMAD_Name(19, OBase.LiDYllMax) As String 'Nom de chaque updown dans Me.
    ''' <summary>
    ''' Text is MnsEnString(MaxAptParCyc * HTCompta) for acquired columns only; see
    ''' Rafraichir_CptMaxADispo.
    ''' </summary>
    Dim CptMaxADispo(19, OBase.LiDYllMax) As Label 'Valeur maximale théorique des vacations incluant le paramètre MaxADisp
    ''' <summary>
    ''' One per column, placed under all rows at LocY_LblVaPourv and filled by Rafraichir_LblAPourv.
    ''' </summary>
    Dim LblVAPourv(19) As Label

    '----
    'Dimensions DES DIFFERENTS OBJETS INITIALISES PAR LE CODE.
    Public BttnNom_Lar As Integer 'Largeur bouton nom
    ''' <summary>
    ''' All four public sizes are set by InitDim from OBase defaults times CoeffDistAff.
    ''' </summary>
    Public BttnPre_Lar As Integer 'Largeur de bouton prénom
    Public BttnSubRes_Lar As Integer 'Largeur du bouton de sub et re-sub du personnel
    ''' <summary>
    ''' Row height; each row steps by BttnNom_Hau + InterBloqLin.
    ''' </summary>
    Public BttnNom_Hau As Integer 'Hauteur bouton nom
    '-----
    Dim EcarDeNom As Integer
    ''' <summary>
    ''' Layout sizes below are set by InitDim and read by the Creer_* builders and by Dimensionner;
    ''' InitDim must run before any of them.
    ''' </summary>
    Dim Hau_UpDoV As Integer
    Dim Lar_LblVacRep As Integer
    Dim Lar_UpDoV As Integer
    Dim Lar_CptMaxADispo As Integer
    Dim Lar_TitVacRep As Integer
    Dim Lar_Lbl_MADCycle As Integer
    ''' <summary>
    ''' Number of visible columns placed so far; after Creer_TitrEtVAcRep it equals the count of
    ''' visible columns and places the summary block to their right.
    ''' </summary>
    Dim PosX_DerNo As Integer
    Dim Lar_BorDAS As Integer
    ''' <summary>
    ''' X of the first column title, just right of the name block.
    ''' </summary>
    Dim LocX_LblTitVac As Integer
    ''' <summary>
    ''' Y of the first row, 10 pixels below BttnCalerVAD.
    ''' </summary>
    Dim DebY_GroupRep As Integer
    ''' <summary>
    ''' Y of the row of LblVAPourv and Lbl_ParfEcart, below the last line.
    ''' </summary>
    Dim LocY_LblVaPourv As Integer
    ''' <summary>
    ''' Horizontal step from one visible column to the next: the title width plus 4.
    ''' </summary>
    Dim Ecart_LblTitVac As Integer
    Dim Ecart_LblProjections As Integer
    '----
    Dim InterBloqLin As Integer
    '-------------------------------
    '--- Paramètres de réentrance.
    Dim SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Morf_DYS" by a mouse-down on the form, read by the palette handlers and cleared by
    ''' MAJ_Thème.
    ''' </summary>
    Dim ControlNameSelected As String
    ''' <summary>
    ''' Current lock state; Verrouillage compares against it so it only touches controls when the
    ''' state really changes.
    ''' </summary>
    Dim Verrouilled As Boolean
    ''--- Changement de taille automatique.
    Dim TailleFont7 As Integer
    Dim TailleFont8 As Integer
    Dim TailleFont9 As Integer
    Dim TailleFont10 As Integer
    Dim TailleFont11 As Integer
    Dim TailleFont12 As Integer
    Dim TailleFont13 As Integer

    Dim CoeffAff As Single 'Coefficient multiplicateur pour les affichages.

#Region "Construction de Me"

    ''' <summary>
    ''' Draws a sunken 3D frame around the whole client area on every repaint of the form.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.SunkenOuter) 'Décor
    End Sub 'Form_Paint

    ''' <summary>
    ''' Draws a raised frame over a button; sender is late bound under Option Strict Off, so Width
    ''' and Height are read at run time.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub 'Bttn_Paint3D


    ''' <summary>
    ''' Draws a bevel: a white-to-light-gray top and left band Cpt pixels thick, and a
    ''' light-gray-to-gray shadow of Cpt + 1 lines along the bottom and right edges. Any exception
    ''' while drawing is caught and dropped, so the button keeps whatever was drawn before the
    ''' exception.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            'Déclaration des variables.
            Dim LarBttn As Integer = sender.Width
            Dim HauBttn As Integer = sender.Height
            Dim Cpt As Integer
            'Initialisation des variables.
            Cpt = 1
            ' Band thickness grows with height: 20 or less gives 1, 21 to 40 gives 2, above 40
            ' gives 3; a 30-pixel button therefore gets a 2-pixel band and three shadow lines per
            ' edge.
            If HauBttn > 20 Then Cpt = 2
            If HauBttn > 40 Then Cpt = 3
            'Dessin.
            With e.Graphics
                'Dessin du contour haut et gauche, Blanc.
                Using LBCBon As New System.Drawing.Drawing2D.LinearGradientBrush(
                New Rectangle(0, 0, LarBttn, HauBttn), Color.White, Color.LightGray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    'Création des pointillets suivants le mode de dégradé de la  (Re)App.
                    .FillRectangle(LBCBon, New Rectangle(0, 0, LarBttn - 1, Cpt))
                    ' Left band, the vertical counterpart of the top band above.
                    .FillRectangle(LBCBon, New Rectangle(0, 0, Cpt, HauBttn - 1))
                End Using

                'Dessin de l'ombre en bas Gauche.
                Using LineaireBrushCaBon As New System.Drawing.Drawing2D.LinearGradientBrush(
                New Rectangle(0, 0, LarBttn, HauBttn), Color.LightGray, Color.Gray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    ' The pen takes the vertical gradient of the brush, so each shadow line shades
                    ' from light gray at the top to gray at the bottom.
                    Using LapizCaBon As New Pen(LineaireBrushCaBon)
                        'Dessin de l'ombrage.
                        'Ombrage Bas.
                        .DrawLine(LapizCaBon, 0, HauBttn - 1, LarBttn, HauBttn - 1)
                        .DrawLine(LapizCaBon, 1, HauBttn - 2, LarBttn - 1, HauBttn - 2)
                        'Ombrage Droite.
                        .DrawLine(LapizCaBon, LarBttn - 1, 0, LarBttn - 1, HauBttn - 1)
                        .DrawLine(LapizCaBon, LarBttn - 2, 1, LarBttn - 2, HauBttn - 2)
                        ' Each further level draws one more inset line, one pixel further in, on
                        ' the bottom and right edges.
                        If Cpt > 1 Then
                            'Ombrage Bas.
                            .DrawLine(LapizCaBon, 2, HauBttn - 3, LarBttn - 2, HauBttn - 3)
                            'Ombrage Droite.
                            .DrawLine(LapizCaBon, LarBttn - 3, 2, LarBttn - 3, HauBttn - 3)
                        End If
                        If Cpt > 2 Then
                            'Ombrage Bas.
                            .DrawLine(LapizCaBon, 3, HauBttn - 4, LarBttn - 3, HauBttn - 4)
                            'Ombrage Droite.
                            .DrawLine(LapizCaBon, LarBttn - 4, 3, LarBttn - 4, HauBttn - 4)
                        End If
                        If Cpt > 3 Then
                            'Ombrage Bas.
                            .DrawLine(LapizCaBon, 4, HauBttn - 5, LarBttn - 4, HauBttn - 5)
                            'Ombrage Droite.
                            .DrawLine(LapizCaBon, LarBttn - 5, 4, LarBttn - 5, HauBttn - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception
        End Try
    End Sub 'Bttn_Biseau



    ''' <summary>
    ''' Sets every layout size from a fixed base times CoeffDistAff. With a coefficient of 1 the
    ''' cell widths are 40, 45 and 60, so a column title is 149 wide and columns step by 153. Must
    ''' run after the TailleFont fields are set and before Construire.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Hau = OBase.BttnYllLLc_Hau * CoeffDistAff 'Hauteur bouton nom
        BttnNom_Lar = OBase.BttnNom_LarDef * CoeffDistAff 'Largeur bouton nom
        BttnPre_Lar = OBase.BttnPre_LarDef * CoeffDistAff 'Largeur bouton prénom
        BttnSubRes_Lar = 25 * CoeffDistAff 'Largeur du bouton de sub et de re-sub du personnel
        EcarDeNom = 11 * CoeffDistAff
        Hau_UpDoV = 20 * CoeffDistAff
        Lar_LblVacRep = 40 * CoeffDistAff
        Lar_UpDoV = 45 * CoeffDistAff
        Lar_CptMaxADispo = 60 * CoeffDistAff
        ' Covers label, spinner and total side by side with the two 2-pixel gaps Creer_LinRepart
        ' leaves between them.
        Lar_TitVacRep = (Lar_LblVacRep + Lar_UpDoV + Lar_CptMaxADispo) + 4
        Ecart_LblTitVac = Lar_TitVacRep + 4
        Lar_Lbl_MADCycle = 60 * CoeffDistAff
        Lar_BorDAS = 6 * CoeffDistAff
        Ecart_LblProjections = 6 * CoeffDistAff
        InterBloqLin = 2 * CoeffDistAff
        With BttnCalerVAD
            ' Stretches BttnCalerVAD over the lock, first-name and name buttons, minus the width
            ' of BttnExtens and an 8-pixel margin.
            .Size = New System.Drawing.Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - 8, .Size.Height)
            .Font = New Font("Cambria", TailleFont11, FontStyle.Regular)
        End With
    End Sub

    ''' <summary>
    ''' Wires 3D borders, scales the fonts, sizes the layout and places BttnCalerVAD; the grid
    ''' itself is built later by Construire.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        ' These must precede InitDim, which reads TailleFont11 for BttnCalerVAD.
        TailleFont7 = 7 * CoeffDistAff
        TailleFont8 = 8 * CoeffDistAff
        TailleFont9 = 9 * CoeffDistAff
        TailleFont10 = 10 * CoeffDistAff
        TailleFont11 = 11 * CoeffDistAff
        TailleFont12 = 12 * CoeffDistAff

        InitDim()
        ' The form starts hidden; it is shown by whoever opens it.
        Me.Visible = False 'Active le contour graphique de paint.
        Verrouilled = False
        BttnExtens.ImageIndex = 0
        With BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New System.Drawing.Point(6, 6)
        End With
    End Sub



#End Region

#Region "Construction des bulles d'aide"
    ''' <summary>
    ''' Chooses the spinner tooltip by KlsYll.CyclePartiel and sets it on every spinner of every
    ''' line. It must be called again when the cycle mode changes, because tooltips are not
    ''' recomputed on their own.
    ''' </summary>
    Public Sub BullAide_Attrib()
        'Actualisation des bulles d'aide en fonction du modes de fonctionnement du cycle (actuel ou partiel)
        If BullAide IsNot Nothing Then
            With BullAide
                If KlsYll.CyclePartiel Then
                    For Lin = 0 To LiDYllMax - 1
                        For No = 0 To Klsvac.RangDerAct
                            ' Only columns 0 to RangDerAct get a tooltip, which are also the only
                            ' spinners Creer_LinRepart creates.
                            .SetToolTip(UpDoMAD(No, Lin), LBase.COMForm_PartAttrib_Sem_Txt)
                        Next
                    Next
                Else
                    For Lin = 0 To LiDYllMax - 1
                        For No = 0 To Klsvac.RangDerAct
                            .SetToolTip(UpDoMAD(No, Lin), LBase.COMForm_MaxAttrib_Sem_Txt)
                        Next
                    Next
                End If
            End With
        End If
    End Sub 'BullAide_Attrib

    ''' <summary>
    ''' Chooses tooltips for the overall and per-line perfect-gap labels by KlsYll.LastFlexInOne. In
    ''' flex mode the total and per-line labels share one text, otherwise each has its own.
    ''' </summary>
    Public Sub BullAide_ParfaitEcart()
        'Actualisation des bulles d'aide en fonction du mode FlexInOne (le cycle hebdomadaire n'a pas de report).
        If BullAide IsNot Nothing Then
            With BullAide
                If KlsYll.LastFlexInOne Then
                    .SetToolTip(Me.Lbl_ParfEcart, LBase.FormDGT_Lbl_ParfEcarFlex_Txt)
                    For Lin = 0 To LiDYllMax - 1
                        .SetToolTip(Me.Lbl_ParfEcar_X(Lin), LBase.FormDGT_Lbl_ParfEcarFlex_Txt)
                    Next
                Else
                    .SetToolTip(Me.Lbl_ParfEcart, LBase.FormDGT_Lbl_ParfEcarT_Txt)
                    For Lin = 0 To LiDYllMax - 1
                        .SetToolTip(Me.Lbl_ParfEcar_X(Lin), LBase.FormDGT_Lbl_ParfEcarX_Txt)
                    Next
                End If
            End With
        End If
    End Sub 'BullAide_ParfaitEcart


    ''' <summary>
    ''' Disposes any previous tooltip and creates a new one only if My.Settings.InfoBulles is on.
    ''' The rows, BttnCalerVAD and Lbl_ParfEcart must already exist, which is why Construire calls
    ''' it after building them.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then 'Création de l'objet
            BullAide = New ToolTip()
            ' Définition des temporisations.
            With BullAide
                ' Delays are in milliseconds: a bubble stays 5 seconds, appears after 1 second,
                ' and reappears 0.5 seconds after moving to another control.
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                For Lin = 0 To LiDYllMax - 1
                    .SetToolTip(Me.Bttn_BloqLin(Lin), LBase.Bttn_BloqLin_Aid)
                    .SetToolTip(Me.Bttn_Nom(Lin), LBase.Bttn_Nom_Aid)
                    .SetToolTip(Me.Lbl_MADCycle(Lin), LBase.MorfDGT_Lbl_MADSem_Txt)
                    .SetToolTip(Me.Lbl_VADDisZon(Lin), LBase.FormDGT_Lbl_VADDisZon_Txt)
                    .SetToolTip(Me.Bttn_Pre(Lin), LBase.Annule_AttribSurCyc_Txt)
                Next
                .SetToolTip(Me.BttnCalerVAD, LBase.CaleLimit_Txt)
            End With
            ' ParfaitEcart and Attrib texts depend on the cycle mode, so they are set after the
            ' fixed texts.
            BullAide_ParfaitEcart()
            BullAide_Attrib()
        End If
    End Sub 'BullAide_init()

    ''' <summary>
    ''' LblProjections and BttnCalerVAD share the same colour pair, switched by KlsYll.CyclePartiel.
    ''' </summary>
    Public Sub Colorer_LblProjections()

        With Me.LblProjections
            If KlsYll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
    End Sub 'Colorer_LblProjections

    ''' <summary>
    ''' Colours only visible column titles, each with the ColorPoints entry of its column rank.
    ''' </summary>
    Public Sub ColorAll_TitVacRep()

        For col = 0 To Klsvac.RangDerAct
            If PECVacRep(col) Then
                With TitVacRep(col)
                    .BackColor = ColorPoints(col)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub 'ColorAll_TitVacRep

    ''' <summary>
    ''' Creates a title and a "to fill" label for every column. Visible ones advance the X position
    ''' by Ecart_LblTitVac; hidden ones take the X of the next visible column. It then places
    ''' LblProjections after the last visible column. Must run before Creer_LinRepart, which aligns
    ''' its cells on LblVAPourv X positions and uses PosX_DerNo.
    ''' </summary>
    Public Sub Creer_TitrEtVAcRep()

        LocX_LblTitVac = Lar_BorDAS + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom
        PosX_DerNo = 0
        DebY_GroupRep = Me.BttnCalerVAD.Location.Y + Me.BttnCalerVAD.Size.Height + 10
        ' One row step per line below the first row, plus 7; for 3 lines the to-fill row sits at
        ' DebY_GroupRep + 3 * (BttnNom_Hau + InterBloqLin) + 7.
        LocY_LblVaPourv = (DebY_GroupRep + OBase.LiDYllMax * (BttnNom_Hau + InterBloqLin)) + 7
        For j = 0 To Klsvac.RangDerAct
            TitVacRep(j) = New Label()
            With TitVacRep(j)
                .AutoSize = False
                ' With coefficient 1, the third visible column title starts at LocX_LblTitVac + 2
                ' * 153.
                .Location = New System.Drawing.Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo, Me.BttnCalerVAD.Location.Y + 2)
                .Size = New System.Drawing.Size(Lar_TitVacRep, OBase.LblLLC_Hau)
                .Name = "TitRepart_" & j
                .TextAlign = ContentAlignment.MiddleCenter
                ' The column rank is mapped through IdAptDansLstVak to reach the entry in LstVak.
                .Text = Klsvac.LstVak(Klsvac.IdAptDansLstVak(j)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(j)
            End With
            Me.Controls.Add(TitVacRep(j))

            LblVAPourv(j) = New Label() 'Création vacations à pourvoir = NumericUpDov - nombre vaca.
            With LblVAPourv(j)
                .AutoSize = False
                .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
                .Location = New System.Drawing.Point(TitVacRep(j).Location.X, Me.LocY_LblVaPourv)
                .Size = New System.Drawing.Size(Lar_TitVacRep, Hau_UpDoV)
                .Name = "LblVAPourv_" & j
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                ' Placeholder text, replaced by Rafraichir_LblAPourv.
                .Text = "APourv_" & j
                .ForeColor = Color.Yellow
                .Visible = PECVacRep(j)
            End With
            Me.Controls.Add(LblVAPourv(j))
            ' Only visible columns move the next X along, so hidden columns leave no gap.
            If PECVacRep(j) Then PosX_DerNo = PosX_DerNo + 1
        Next

        LblProjections = New Label()
        With LblProjections
            .AutoSize = False
            .Location = New System.Drawing.Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections, Me.BttnCalerVAD.Location.Y + 2)
            ' Wide enough for the three summary labels of each row, each Lar_Lbl_MADCycle wide
            ' with 4-pixel gaps.
            .Size = New System.Drawing.Size((3 * Lar_Lbl_MADCycle) + 8, OBase.LblLLC_Hau)
            .Name = "LblProjection"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", TailleFont12, FontStyle.Regular)
        End With
        Me.Controls.Add(LblProjections)
    End Sub 'Creer_TitrEtVAcRep

    ''' <summary>
    ''' Builds row Lin: lock button, first-name and name buttons, one label/spinner/total triple per
    ''' column, then the three summary labels. It relies on LblVAPourv and PosX_DerNo from
    ''' Creer_TitrEtVAcRep.
    ''' </summary>
    Public Sub Creer_LinRepart(ByVal Lin As Integer)
        Dim DebY_LblVacRep_Ottiel As Integer

        Bttn_BloqLin(Lin) = New Button()
        With Bttn_BloqLin(Lin)
            ' Rows stack from DebY_GroupRep, each BttnNom_Hau + InterBloqLin below the previous.
            .Location = New System.Drawing.Point(Lar_BorDAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New System.Drawing.Size(BttnSubRes_Lar, BttnNom_Hau)
            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            .ImageIndex = 1
            ' Cells sit 5 pixels below the top of the row's buttons, so the shorter controls line
            ' up inside the row.
            DebY_LblVacRep_Ottiel = .Location.Y + 5
        End With
        ' The handlers take no arguments; each finds its line by looking for the focused button in
        ' the array.
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))
        Bttn_Pre(Lin) = New Button()
        With Bttn_Pre(Lin)
            .Location = New System.Drawing.Point(Lar_BorDAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y)
            .Size = New System.Drawing.Size(BttnPre_Lar, BttnNom_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New System.Drawing.Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' Both name buttons show data of the Dgt referenced by KlsYll.IdDgt_Lin for this line.
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))

        Bttn_Nom(Lin) = New Button()
        With Bttn_Nom(Lin)
            .Location = New System.Drawing.Point(Lar_BorDAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y)
            .Size = New System.Drawing.Size(BttnNom_Lar, BttnNom_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New System.Drawing.Font("Courier New", TailleFont10, System.Drawing.FontStyle.Bold)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).NomDgt
        End With
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))

        For c = 0 To Klsvac.RangDerAct
            '----
            LblVacRep(c, Lin) = New Label()
            With LblVacRep(c, Lin)
                .AutoSize = False
                ' Each cell starts at the X of its column's LblVAPourv, which is the column
                ' title's X.
                .Location = New Point(LblVAPourv(c).Location.X, DebY_LblVacRep_Ottiel)
                .Size = New System.Drawing.Size(Lar_LblVacRep, Hau_UpDoV)
                .Name = "LblVac_" & c & "_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("Courier New", TailleFont10, FontStyle.Regular)
                .ForeColor = Color.Black
                .Visible = PECVacRep(c)
            End With
            Me.Controls.Add(LblVacRep(c, Lin))
            '----
            UpDoMAD(c, Lin) = New NumericUpDown()
            With UpDoMAD(c, Lin)
                .AutoSize = False
                .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
                ' The spinner follows the count label with a 2-pixel gap, and the total follows
                ' the spinner the same way.
                .Location = New System.Drawing.Point(LblVacRep(c, Lin).Location.X + LblVacRep(c, Lin).Size.Width + 2, DebY_LblVacRep_Ottiel)
                .Size = New System.Drawing.Size(Lar_UpDoV, Hau_UpDoV)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoV_" & c & "_" & Lin
                ' The stored name is what Index_UpDoMAD later matches against the sender.
                UpDoMAD_Name(c, Lin) = .Name
                ' Minimum stays at its default 0, so any value written to Value by code must lie
                ' between 0 and 99 or the NumericUpDown throws.
                .Maximum = 99
                .Visible = PECVacRep(c)
            End With
            Me.Controls.Add(UpDoMAD(c, Lin))
            ' ValueChanged also fires when code writes Value, which is why code writes are wrapped
            ' in SaisieActive = False.
            AddHandler UpDoMAD(c, Lin).ValueChanged, AddressOf UpDoMAD_Change
            '----
            CptMaxADispo(c, Lin) = New Label()
            With CptMaxADispo(c, Lin)
                .AutoSize = False
                .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
                .Location = New System.Drawing.Point(UpDoMAD(c, Lin).Location.X + UpDoMAD(c, Lin).Size.Width + 2, DebY_LblVacRep_Ottiel)
                .Size = New System.Drawing.Size(Lar_CptMaxADispo, Hau_UpDoV)
                .Name = "CptMaxAD_" & c & "_" & Lin
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Text = "Vac_" & c & "_" & Lin
                .Visible = PECVacRep(c)
            End With
            Me.Controls.Add(CptMaxADispo(c, Lin))
        Next c

        '---
        Lbl_MADCycle(Lin) = New Label()
        With Lbl_MADCycle(Lin)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
            ' The first summary label starts at the same X as LblProjections; the next two each
            ' step Lar_Lbl_MADCycle + 4 further right.
            .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections, DebY_LblVacRep_Ottiel)
            .Size = New System.Drawing.Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADVis_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_MADCycle(Lin))
        '--
        Lbl_VADDisZon(Lin) = New Label()
        With Lbl_VADDisZon(Lin)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
            .Location = New Point(Lbl_MADCycle(Lin).Location.X + Lar_Lbl_MADCycle + 4, DebY_LblVacRep_Ottiel)
            .Size = New System.Drawing.Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADDis_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_VADDisZon(Lin))


        Lbl_ParfEcar_X(Lin) = New Label()
        With Lbl_ParfEcar_X(Lin)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
            .Location = New Point(Lbl_VADDisZon(Lin).Location.X + Lar_Lbl_MADCycle + 4, DebY_LblVacRep_Ottiel)
            .Size = New System.Drawing.Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "ParfEcarX_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_ParfEcar_X(Lin))
    End Sub 'Creer_LinRepart

    ''' <summary>
    ''' Colours each per-line perfect-gap label. A reinforcement Dgt (YRenfort) takes precedence,
    ''' then KlsYll.Zérotage, then the default counter colours.
    ''' </summary>
    Public Sub ColorAll_LblParfEcart_X()
        For Lin = 0 To OBase.LiDYllMax - 1

            With Lbl_ParfEcar_X(Lin)
                If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).YRenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    If KlsYll.Zérotage Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                    End If
                End If
            End With
        Next
    End Sub 'ColorAll_LblParfEcart_X()

    ''' <summary>
    ''' Colours the overall perfect-gap label by KlsYll.Zérotage, then copies that pair onto every
    ''' per-line label. Rafraichir_Thème calls this after ColorAll_LblParfEcart_X, so these colours
    ''' are the ones that remain.
    ''' </summary>
    Public Sub Colorer_LblParfEcart()

        With Me.Lbl_ParfEcart
            If KlsYll.Zérotage Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End If
        End With
        '--------------------------
        For Lin = 0 To LiDYllMax - 1
            With Lbl_ParfEcar_X(Lin)
                .BackColor = Me.Lbl_ParfEcart.BackColor
                .ForeColor = Me.Lbl_ParfEcart.ForeColor
            End With
        Next
    End Sub 'Colorer_LblParfEcart


    ''' <summary>
    ''' Places the overall perfect-gap label on the to-fill row, under the third summary column (2 *
    ''' (Lar_Lbl_MADCycle + 4) right of the first). Construire creates it only when there is at
    ''' least one line.
    ''' </summary>
    Private Sub Creer_Lbl_ParfEcart()

        Lbl_ParfEcart = New Label()
        With Lbl_ParfEcart
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", TailleFont8, System.Drawing.FontStyle.Regular)
            .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections + (2 * (Lar_Lbl_MADCycle + 4)), LocY_LblVaPourv)
            .Size = New System.Drawing.Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "Parf"
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_ParfEcart)
    End Sub 'Creer_Lbl_ParfEcart

#End Region

#Region "Traitement des boutons Bttn_BloqLin"
    ''' <summary>
    ''' Image index 1 marks a free line (KlsYll.DgtLib True) and 0 a held one; Creer_LinRepart
    ''' starts every row at 1.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)

        If KlsYll.DgtLib(Lin) Then
            Bttn_BloqLin(Lin).ImageIndex = 1
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0
        End If
    End Sub 'Dessin_BttnBloqLin

    Public Sub DessinAll_BttnBloqLin()

        For Lin = 0 To LiDYllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
    End Sub 'DessinAll_BttnBloqLin

    ''' <summary>
    ''' Entry point when another form toggled line Idl: redraw its button, update visibility and
    ''' counts, then recolour the first-name button.
    ''' </summary>
    Public Sub BloqLin_FromEx(ByVal Idl As Integer)
        'Routine:Twins with FormDGT ligne 323
        Dessin_BttnBloqLin(Idl)
        Actua_BloqLin(Idl)
        Colorer_BttnPre(Idl)
    End Sub 'BloqLin_FromEx(ByVal Idl As Integer)

    Public Sub Actuall_BloqLin()

        For Lin = 0 To LiDYllMax - 1
            Actua_BloqLin(Lin)
        Next
    End Sub 'Actuall_BloqLin

    ''' <summary>
    ''' Same cascade for all lines at once.
    ''' </summary>
    Public Sub BloqAll_FromEx()

        'Actualisation du Morf_DYS en cascade à partir de Form_FormGlb.DgtCasDeLib.
        DessinAll_BttnBloqLin()
        Actuall_BloqLin()
        Colorall_BttnPre()
    End Sub 'BloqAll_FromEx()

    Private Sub Bttn_BloqLin_Clicked()
        Dim Lin As Integer
        Dim AtMEC As Boolean

        Lin = 0
        AtMEC = False
        For v = 0 To LiDYllMax - 1
            If Bttn_BloqLin(v).Focused Then
                Lin = v
                KlsYll.DgtLib(Lin) = Not KlsYll.DgtLib(Lin)
                Dessin_BttnBloqLin(Lin)
                Colorer_BttnPre(Lin)
            End If
        Next

        ' MorfRYS is told about the toggle before the cycle cells are changed below.
        If Not MorfRYS Is Nothing Then MorfRYS.BloqLin_FromEx(Lin)

        ' Held line: VADonc is forced True and every cell from DebColYll to FinColYll is marked
        ' not free and recoloured on MorfYll.
        If Not KlsYll.DgtLib(Lin) Then 'Allocation du lin et propagation de l'indisponibilité à tout le cycle.
            KlsYll.VADonc(Lin) = True
            For Col = DebColYll To FinColYll
                'Propagation
                KlsYll.LLcPln(Col, Lin).LLibre = False
                ' AtMEC records whether the cell being edited (ColCellEC, LinCellEC) lies on this
                ' line. MorfLLy is refreshed only in that case.
                If AtMEC = False Then AtMEC = (ColCellEC = Col And LinCellEC = Lin)
                MorfYll.Colorer_BttnLLc(Col, Lin)
            Next
        Else 'Libération du lin et libération de toutes les cellules non externes du cycle.
            ' Freed line: external cells keep their state; only the others become free and are
            ' recoloured. AtMEC is still tested on every cell.
            For c = DebColYll To FinColYll
                If KlsYll.LLcPln(c, Lin).Externe = False Then
                    KlsYll.LLcPln(c, Lin).LLibre = True
                    MorfYll.Colorer_BttnLLc(c, Lin)
                End If
                If AtMEC = False Then AtMEC = (ColCellEC = c And LinCellEC = Lin)
            Next
        End If
        ' Shared counters are recomputed and pushed to MorfYtt and MorfYnt only when
        ' KlsYll.ModShared is set.
        If KlsYll.ModShared Then
            KlsYll.CptVisOtt_EstCptShared()
            If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptVisOtt()
            If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt()
        End If
        'Actualisation de Me
        Actua_BloqLin(Lin)

        ' Each other form is refreshed only if it is open; MorfLLy only when the cell being edited
        ' lies on the toggled line.
        If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()
        If MorfYnt IsNot Nothing Then
            MorfYnt.Montrer_LigneVisée(Lin)
            MorfYnt.Colorer_Bttn_Che()
        End If
        If MorfLLy IsNot Nothing Then
            If AtMEC Then MorfLLy.Rafraichir()
        End If

    End Sub 'Bttn_BloqLin_Clicked

    ''' <summary>
    ''' Opens MorfDgt on the Dgt of the line whose name button has focus; Lin defaults to 0 when
    ''' none has focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Lin As Integer

        For v = 0 To LiDYllMax - 1
            If Bttn_Nom(v).Focused Then
                Lin = v
                Exit For
            End If
        Next

        Form_AIN.Ouvrir_MorfDgt(KlsYll.IdDgt_Lin(Lin)) 'Ouverture de la MorfDgt.
        MorfDgt.Focus()
    End Sub 'Bttn_Nom_Clicked

#End Region

#Region "Traitement des boutons BttnCalerVAD"

    ''' <summary>
    ''' Uses the same colour pair as Colorer_LblProjections, chosen by KlsYll.CyclePartiel.
    ''' </summary>
    Private Sub Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If KlsYll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
    End Sub 'Colorer_BttnCalerVAD

#End Region

#Region "Traitement des boutons Bttn_Pre"

    ''' <summary>
    ''' Toggles KlsYll.VADonc for the line whose first-name button has focus. The button is only
    ''' enabled on a free, unlocked line (see Colorer_BttnPre). Visibility is recomputed before the
    ''' counts, and MorfDgt is then brought into line with the same three steps.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()
        Dim Lin As Integer

        For v = 0 To LiDYllMax - 1 'Lin actif.
            If Bttn_Pre(v).Focused Then
                Lin = v
            End If
        Next

        KlsYll.VADonc(Lin) = Not KlsYll.VADonc(Lin)
        Colorer_BttnPre(Lin)
        Montrer_AllUpDoV()

        Rafraichir_AllLblAPourv()
        Montrer_AllLblVAPourv()
        Rafraichir_ParfaitEcart()

        If Not MorfDgt Is Nothing Then
            MorfDgt.Montrer_AllUpDoV()
            MorfDgt.Montrer_AllRestAPourv()
            MorfDgt.Rafraichir_ParfaitEcart()
        End If
    End Sub 'Bttn_Pre_Clicked


#End Region

#Region "Affichage de l'UpDoMAD"
    ''' <summary>
    ''' All per-line zone counters share one fixed colour pair from the current theme.
    ''' </summary>
    Public Sub Colorall_LblVADVisOtt()
        For v = 0 To LiDYllMax - 1
            With Lbl_VADDisZon(v)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            End With
        Next
    End Sub 'Colorall_LblVADVisOtt


    Public Sub ColorAll_LblMADCycle()
        For v = 0 To LiDYllMax - 1
            With Lbl_MADCycle(v)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End With
        Next
    End Sub 'ColorAll_LblMADCycle


    ''' <summary>
    ''' Recolours the two controls whose colours depend on KlsYll.CyclePartiel.
    ''' </summary>
    Public Sub Colorer_CyclePartielDepend()
        Colorer_BttnCalerVAD()
        Colorer_LblProjections()
    End Sub 'Colorer_CyclePartielDepend()


    ''' <summary>
    ''' Colours the spinner and total of column No on line Lin. On a free line, HorRechADispOkOne
    ''' picks the normal or the anomaly pair; on a held line the normal pair is always used.
    ''' </summary>
    Private Sub Colorer_UpDoMAD(ByVal Lin As Integer, ByVal No As Integer)
        With UpDoMAD(No, Lin)
            If KlsYll.DgtLib(Lin) Then
                If KlsYll.HorRechADispOkOne(Lin, No) Then
                    With UpDoMAD(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                Else
                    With UpDoMAD(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                    End With
                End If
            Else
                With UpDoMAD(No, Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                End With
                With CptMaxADispo(No, Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                End With
            End If
        End With
    End Sub 'Colorer_UpDoMAD(ByVal Lin As Integer, ByVal No As Integer)


    ''' <summary>
    ''' Lin is untyped, so under Option Strict Off it is an Object converted to Integer when passed
    ''' to Colorer_UpDoMAD.
    ''' </summary>
    Public Sub ColorLin_UpDoMAD(ByVal Lin)

        For c = 0 To Klsvac.RangDerAct
            Colorer_UpDoMAD(Lin, c)
        Next
    End Sub 'ColorLin_UpDoMAD(ByVal Lin)

    Public Sub ColorAll_UpDoMAD()

        For v = 0 To LiDYllMax - 1
            ColorLin_UpDoMAD(v)
        Next
    End Sub 'ColorAll_UpDoMAD


    ''' <summary>
    ''' Writes the state of column No into its LblVAPourv from KlsYll.RestAPourv. When it is
    ''' negative and nothing is missing, it shows the excess: -3 gives "3" plus the v1 text. When it
    ''' is positive, the remaining count plus the v2 text. When it is zero, or VacManque_HorRech
    ''' reports a missing, it shows a status text and colour instead. SaisieActive is left True on
    ''' exit whatever it was on entry.
    ''' </summary>
    Public Sub Rafraichir_LblAPourv(ByVal No As Integer)
        Dim v As Integer
        Dim VacApt As Integer

        SaisieActive = False
        ' RestAPourv and NoVADForAll take the list index VacApt, while VacManque_HorRech takes the
        ' column rank No.
        VacApt = Klsvac.IdAptDansLstVak(No)
        v = KlsYll.RestAPourv(VacApt) 'Vacations à pourvoir dans le cyle.
        If v < 0 Then 'Déséquilibre avec excedent de vacations.
            'Teste l'erreur de Fengshuï.
            If KlsYll.VacManque_HorRech(No) Then
                If KlsYll.NoVADForAll(VacApt) Then
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                Else
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v3_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                End If
            Else
                LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormYNTExced
                LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTExced
                LblVAPourv(No).Text = (-v).ToString & LBase.FormDGT_LblVAPourv_v1_Txt
            End If
        Else 'Déséquilibre en cours.
            If v > 0 Then
                LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormYNTPourv
                LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTPourv
                LblVAPourv(No).Text = v.ToString & LBase.FormDGT_LblVAPourv_v2_Txt
            Else
                If KlsYll.VacManque_HorRech(No) Then
                    If KlsYll.NoVADForAll(VacApt) Then
                        LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                        LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    Else
                        LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v3_Txt
                        LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                        LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                    End If
                Else
                    ' Balanced with nothing missing: the v5 text if NoVADForAll holds, otherwise
                    ' the v4 "sufficient" text.
                    If KlsYll.NoVADForAll(VacApt) Then
                        LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                        LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                    Else
                        LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYSuffis
                        LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYSuffis
                        LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v4_Txt
                    End If
                End If
            End If
        End If
        SaisieActive = True
    End Sub 'Rafraichir_LblAPourv(ByVal No As Integer)


    ''' <summary>
    ''' Stores the spinner value as the Dgt's MaxAptParCyc, recomputes the cycle requirements and
    ''' saves the Dgt. Only after that does it refresh the labels that read those requirements.
    ''' Swapping these steps would display counts from the previous value.
    ''' </summary>
    Private Sub Change_UpDoMAD(ByVal No As Integer, ByVal Lin As Integer)
        Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).VakApt(No).MaxAptParCyc = UpDoMAD(No, Lin).Value
        KlsYll.INIT_AllReqPourCyc()
        Klsdgt.Enreg_EltDgt(KlsYll.IdDgt_Lin(Lin))

        Rafraichir_CptMaxADispo(No, Lin)
        Rafraichir_LblAPourv(No)
        Rafraichir_VAttrib(No, Lin)
        Colorer_UpDoMAD(Lin, No)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        Rafraichir_ParfaitEcart()
        If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
        If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_GroupeMAD()
    End Sub 'Change_UpDoMAD

    Private Sub UpDoMAD_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        'Recherche de l'objet qui a changé et appel de la mise à jour.
        Dim Index As Integer

        If SaisieActive Then
            Index = Index_UpDoMAD(sender)
            If Index > -1 Then
                For Lin As Integer = 0 To LiDYllMax - 1
                    For No As Integer = 0 To Klsvac.RangDerAct
                        If Index = Lin * (Klsvac.RangDerAct + 1) + No Then
                            If Klsdgt.Dgt_ExisteDansLst(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))) Then
                                ' Whatever ModAll is, this condition holds exactly when
                                ' KlsYll.TachEnCours does; while it holds the spinner is disabled
                                ' and the value is not stored.
                                If (KlsYll.TachEnCours And ModAll) Or (KlsYll.TachEnCours And Not ModAll) Then
                                    UpDoMAD(No, Lin).Enabled = False
                                Else
                                    Change_UpDoMAD(No, Lin)
                                End If
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        End If
    End Sub 'UpDoMAD_Change(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Returns Lin * (RangDerAct + 1) + No for the spinner whose stored name equals the sender's
    ''' Name, or -1 if none matches; Name is read late bound.
    ''' </summary>
    Private Function Index_UpDoMAD(ByRef Sender As Object) As Integer

        For Lin As Integer = 0 To LiDYllMax - 1
            For No As Integer = 0 To Klsvac.RangDerAct
                If UpDoMAD_Name(No, Lin) = Sender.name Then Return Lin * (Klsvac.RangDerAct + 1) + No
            Next
        Next

        Return -1
    End Function 'Index_UpDoMAD

    ''' <summary>
    ''' Enables or disables BttnCalerVAD, the lock buttons, the first-name buttons and all spinners,
    ''' only when Verrou differs from the current state. First-name buttons stay disabled on held
    ''' lines even when unlocking.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        'Code Risqué.
        If Verrouilled = False And Verrou = True Or Verrouilled = True And Verrou = False Then
            BttnCalerVAD.Enabled = Not Verrou
            For Lin As Integer = 0 To LiDYllMax - 1
                Bttn_BloqLin(Lin).Enabled = Not Verrou
                Bttn_Pre(Lin).Enabled = Not Verrou And KlsYll.DgtLib(Lin)
                For No As Integer = 0 To Klsvac.RangDerAct
                    UpDoMAD(No, Lin).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub 'Verrouillage
#End Region

    ''' <summary>
    ''' Re-reads name and first name for each line from the Dgt referenced by IdDgt_Lin.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()

        For v = 0 To LiDYllMax - 1
            Bttn_Nom(v).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(v)).NomDgt
            Bttn_Pre(v).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(v)).PrenomDgt
        Next
    End Sub 'Rafraichir_NomsPrenoms

    ''' <summary>
    ''' Shows the count attributed to column No on line Lin, the retained count in a partial cycle.
    ''' A zero count is left blank. An acquired column gets a suffix comparing it with MaxAptParCyc,
    ''' so 4 against a maximum of 5 shows "4 &lt;" and 5 shows "5 =". A column not acquired shows
    ''' red on white.
    ''' </summary>
    Public Sub Rafraichir_VAttrib(ByVal No As Integer, ByVal Lin As Integer)
        'Cette procedure colorie la case à cocheren fonction de la vacation en Lin(Idp) et No et de l'état de la vacation.
        Dim Temp As Integer

        With LblVacRep(No, Lin)
            If KlsYll.CyclePartiel Then
                Temp = KlsYll.VAttrib_SurCycRet(Lin, Klsvac.IdAptDansLstVak(No))
            Else
                Temp = KlsYll.VAttrib_SurCyc(Lin, Klsvac.IdAptDansLstVak(No))
            End If
            If Temp = 0 Then
                LblVacRep(No, Lin).Text = ""
                LblVacRep(No, Lin).BackColor = Color.Transparent
                LblVacRep(No, Lin).ForeColor = Me.ForeColor
            Else
                LblVacRep(No, Lin).Text = Temp.ToString
                With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                    If .VakApt(No).AcqPourCyc Then
                        If Temp = .VakApt(No).MaxAptParCyc Then
                            LblVacRep(No, Lin).BackColor = Color.White
                            LblVacRep(No, Lin).ForeColor = Color.Black
                            LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " ="
                        Else
                            ' Off-target counts borrow BttnCalerVAD colours, so they follow the
                            ' cycle-mode colouring.
                            LblVacRep(No, Lin).ForeColor = Me.BttnCalerVAD.ForeColor
                            LblVacRep(No, Lin).BackColor = Me.BttnCalerVAD.BackColor
                            If Temp < .VakApt(No).MaxAptParCyc Then
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " <"
                            Else
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " >"
                            End If
                        End If
                    Else
                        LblVacRep(No, Lin).BackColor = Color.White
                        LblVacRep(No, Lin).ForeColor = Color.Red
                    End If
                End With
            End If
        End With
    End Sub 'Rafraichir_VAttrib

    ''' <summary>
    ''' Refreshes every column of one line, then Rafraichir_GroupAttrib does it for every line.
    ''' </summary>
    Public Sub Rafraichir_LinAttrib(ByVal Lin As Integer)

        For c = 0 To Klsvac.RangDerAct
            Rafraichir_VAttrib(c, Lin)
        Next
    End Sub 'Rafraichir_LinAttrib

    Public Sub Rafraichir_GroupAttrib()

        For r = 0 To LiDYllMax - 1
            Rafraichir_LinAttrib(r)
        Next
    End Sub 'Rafraichir_GroupAttrib()

    ''' <summary>
    ''' Button text follows KlsYll.CyclePartiel.
    ''' </summary>
    Private Sub Rafraichir_BttnCalerVAD()

        If KlsYll.CyclePartiel Then
            BttnCalerVAD.Text = LBase.MorfDGT_CalerVAD_CyclePartiel_Txt
        Else
            BttnCalerVAD.Text = LBase.MorfDGT_CalerVAD_Sem_Txt
        End If
    End Sub 'Rafraichir_BttnCalerVAD

    ''' <summary>
    ''' Sets language-dependent texts: the first two context menu items, the window title,
    ''' BttnCalerVAD and LblProjections. LblProjections must already exist.
    ''' </summary>
    Public Sub IniLang()
        'Initialisation pour le context menu strip.
        Me.ContextMS_DYS.Items(0).Text = LBase.COMForm_Palette1_Txt
        Me.ContextMS_DYS.Items(1).Text = LBase.COMForm_Palette2_Txt
        ' With MorfDAS open, both titles carry their mode tag, so the two windows can be told
        ' apart.
        If MorfDAS Is Nothing Then
            If ModAll Then
                Me.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
            Else
                Me.Text = " " & LBase.FormDAS_MainTit_Txt & "."
            End If
        Else
            Me.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
            MorfDAS.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        LblProjections.Text = LBase.ComFORM_Prévisions_Txt
    End Sub 'IniLang

    ''' <summary>
    ''' A reinforcement Dgt gets its own colour pair, otherwise the normal name-button pair.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        With Bttn_Nom(iLin)
            If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End With
    End Sub 'Colorer_Bttn_Nom

    Public Sub Colorall_BttnNom()
        For Lin As Integer = 0 To LiDYllMax - 1
            Colorer_Bttn_Nom(Lin)
        Next
    End Sub 'Colorall_BttnNom

    ''' <summary>
    ''' Uses a stretched background image only when WhitBG is on and ExceptDistrib off, otherwise
    ''' the theme colours. Rafraichir_GroupAttrib follows because blank count labels take
    ''' Me.ForeColor.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            BackgroundImage = BGList(My.Settings.NoBGy)
            BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Else
            BackgroundImage = Nothing
            With Me
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY
            End With
        End If
        Rafraichir_GroupAttrib()
    End Sub 'Colorer_Me()

    ''' <summary>
    ''' Re-applies every colour rule of the form from the current theme; it is called at the end of
    ''' Construire.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        '--------------------------------------
        '--Options de base
        'Initialisation des éléments de la forme.
        Colorer_Me()
        Colorer_BttnCalerVAD()
        Colorall_BttnNom()
        Colorall_BttnPre()
        Colorall_LblVADVisOtt()
        ColorAll_LblMADCycle()
        ColorAll_LblParfEcart_X()
        Colorer_LblProjections()
        ' Lbl_ParfEcart exists only when there is at least one line.
        If LiDYllMax > 0 Then Colorer_LblParfEcart()
    End Sub 'Rafraichir_Thème


    ''' <summary>
    ''' Copies column visibility from KlsYll.PEC_VakApt; Construire calls it before building, since
    ''' every X position depends on it.
    ''' </summary>
    Public Sub INIT_PECVacRep()

        For v = 0 To Klsvac.RangDerAct
            PECVacRep(v) = KlsYll.PEC_VakApt(v)
        Next
    End Sub 'INIT_PECVacRep()

    ''' <summary>
    ''' True as soon as one column's visibility differs from KlsYll.PEC_VakApt, so a caller can tell
    ''' that the grid built by Construire no longer matches.
    ''' </summary>
    Public Function PECVacRep_Changed() As Boolean

        For v = 0 To Klsvac.RangDerAct
            If PECVacRep(v) <> KlsYll.PEC_VakApt(v) Then Return True
        Next
        Return False
    End Function 'PECVacRep_Changed()

    ''' <summary>
    ''' Sizes the window. The extended view, with at least one column, spans the columns and the
    ''' three summary labels; the collapsed view stops just past the name block. Height depends on
    ''' whether there are lines and on the OptyVAD and FlexInOne settings. The border is switched to
    ''' sizable while the size is set, then back to fixed.
    ''' </summary>
    Public Sub Dimensionner()
        Dim hm As Integer
        Dim larm As Integer

        If DYSExtens And Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            ' With coefficient 1 and 3 visible columns, the width is LocX_LblTitVac + 3 * 153 +
            ' 180 + 6 + 31.
            larm = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + (3 * Lar_Lbl_MADCycle) + Ecart_LblProjections + 31
        Else
            BttnExtens.ImageIndex = 1
            If CoeffDistAff > 1 Then
                larm = LocX_LblTitVac + 15
            Else
                larm = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If
        If LiDYllMax > 0 Then
            If My_Settings_OptyVAD Then
                If KlsYll.FlexInOne Then
                    hm = LocY_LblVaPourv + 35
                Else
                    hm = LocY_LblVaPourv + Hau_UpDoV + 45
                End If
            Else
                hm = LocY_LblVaPourv + 35
            End If
        Else
            ' With no lines, the height only leaves room for the button row plus 60.
            hm = Me.BttnCalerVAD.Location.Y + Me.BttnCalerVAD.Height + 60
        End If

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New Size(larm, hm)
        Me.Size = New System.Drawing.Size(larm, hm)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub 'Dimensionner


    ''' <summary>
    ''' Builds the whole grid in a fixed order: visibility, column titles, rows, BttnExtens, texts,
    ''' overall perfect-gap label and tooltips, colours, size, then position. SaisieActive stays
    ''' False throughout so no ValueChanged raised during construction is stored.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False

        ' Column visibility is fixed from PEC_VakApt before any control is built, because all X
        ' positions are computed from it.
        INIT_PECVacRep()
        Creer_TitrEtVAcRep()
        ColorAll_TitVacRep()
        For Lin = 0 To LiDYllMax - 1 'Construction des labels pour chaque Doc
            Creer_LinRepart(Lin)
        Next

        ' BttnExtens sits just left of the gap before the first column title, on the BttnCalerVAD
        ' row.
        BttnExtens.Location = New System.Drawing.Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width, Me.BttnCalerVAD.Location.Y)
        '---
        IniLang()
        '----------------------------------
        '--Lancement des modules spécifiques

        If LiDYllMax > 0 Then
            Creer_Lbl_ParfEcart()
            If My.Settings.InfoBulles Then BullAide_init()
        End If

        Rafraichir_Thème()
        Dimensionner()
        ' Without MorfDAS, or when not ModAll, the form goes back to the remembered position.
        ' MorfDAS is then placed directly below it.
        If MorfDAS Is Nothing Then
            ' Without MorfDAS the form reopens at the position remembered by BttnExtens_Click.
            Me.Location = New System.Drawing.Point(MemDYSLocX, MemDYSLocY)
        Else
            If ModAll Then
                ' In ModAll with MorfDAS open, this form docks directly under MorfDAS.
                Me.Location = New System.Drawing.Point(MorfDAS.Location.X, MorfDAS.Location.Y + MorfDAS.Size.Height)
            Else
                Me.Location = New System.Drawing.Point(MemDYSLocX, MemDYSLocY)
                MorfDAS.Location = New System.Drawing.Point(Me.Location.X, Me.Location.Y + Me.Size.Height)
                MorfDAS.Show()
            End If
        End If
        SaisieActive = True
    End Sub 'Construire

    ''' <summary>
    ''' Writes MaxAptParCyc into the spinners of acquired columns only; callers clear SaisieActive
    ''' first, and the value must be within 0 to 99.
    ''' </summary>
    Private Sub Rafraichir_UpDoMAD(ByVal Lin As Integer)

        For No = 0 To Klsvac.RangDerAct
            With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                If .VakApt(No).AcqPourCyc Then UpDoMAD(No, Lin).Value = .VakApt(No).MaxAptParCyc
            End With
        Next
    End Sub 'Rafraichir_UpDoMAD(ByVal Lin As Integer)
    ''#I###############################################################

    Private Sub Rafraichir_CptMaxADispo(ByVal No As Integer, ByVal Lin As Integer)

        With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
            If .VakApt(No).AcqPourCyc Then
                ' A maximum of 3 with an HTCompta of 420 passes 1260 to MnsEnString; columns not
                ' acquired keep their old text.
                CptMaxADispo(No, Lin).Text = MnsEnString(.VakApt(No).MaxAptParCyc * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta)
            End If
        End With
    End Sub '#I###############################################################

    Private Sub Rafraichir_LinCptMaxADispo(ByVal Lin As Integer)

        For c = 0 To Klsvac.RangDerAct
            Rafraichir_CptMaxADispo(c, Lin)
        Next
    End Sub '#I###############################################################

    ''' <summary>
    ''' Finds the first free line. Only if KlsYll.PilAPourv is set does it write KlsYll.ParfaitEcart
    ''' and show the label when KlsYll.FullVAD holds. With no free line, or PilAPourv unset, the
    ''' label is hidden and keeps its previous text.
    ''' </summary>
    Public Sub Rafraichir_ParfaitEcart()
        Dim Affich As Boolean

        Affich = False
        For v = 0 To LiDYllMax - 1
            If KlsYll.DgtLib(v) Then
                If KlsYll.PilAPourv Then
                    Lbl_ParfEcart.Text = MnsEnString(KlsYll.ParfaitEcart)
                    Affich = KlsYll.FullVAD
                End If
                Exit For
            End If
        Next
        ' Lbl_ParfEcart is only created when there are lines, hence the guard.
        If LiDYllMax > 0 Then Lbl_ParfEcart.Visible = Affich
    End Sub 'Rafraichir_ParfaitEcart()

    Public Sub Rafraichir_LblParfEcar_X(ByVal Lin As Integer)

        ' In FlexInOne mode there is no per-line figure, so "~" is shown instead.
        If KlsYll.FlexInOne Then
            Lbl_ParfEcar_X(Lin).Text = "~"
        Else
            Lbl_ParfEcar_X(Lin).Text = MnsEnString(KlsYll.ParfEcar_X(Lin))
        End If
    End Sub 'Rafraichir_LblParfEcar_X()

    ''' <summary>
    ''' Same rule as Rafraichir_LblParfEcar_X, with the mode tested once for all lines.
    ''' </summary>
    Public Sub Rafraichir_AllLblParfEcar_X()

        If KlsYll.FlexInOne Then
            For Lin = 0 To LiDYllMax - 1
                Lbl_ParfEcar_X(Lin).Text = "~"
            Next
        Else
            For Lin = 0 To LiDYllMax - 1
                Lbl_ParfEcar_X(Lin).Text = MnsEnString(KlsYll.ParfEcar_X(Lin))
            Next
        End If
    End Sub 'Rafraichir_AllLblParfEcar_X()

    ''' <summary>
    ''' Fills the cycle counter by mode (partial cycle: per line; otherwise: per Dgt) and the zone
    ''' counter of line Lin.
    ''' </summary>
    Private Sub Rafraichir_LblVADVisOtt(ByVal Lin As Integer)

        If KlsYll.CyclePartiel Then
            Lbl_MADCycle(Lin).Text = MnsEnString(KlsYll.Compt_VADVisOttiel(Lin))
        Else
            Lbl_MADCycle(Lin).Text = MnsEnString(KlsYll.Compt_VADVisOtt_ParDgt(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))))
        End If
        Lbl_VADDisZon(Lin).Text = MnsEnString(KlsYll.Compt_VADDisZon(Lin))
    End Sub 'Rafraichir_LblVADVisOtt(ByVal Lin As Integer)

    Private Sub Rafraichir_AllLblVADVisOtt()

        For Lin = 0 To LiDYllMax - 1
            Rafraichir_LblVADVisOtt(Lin)
        Next
    End Sub 'Rafraichir_AllLblVADVisOtt()


    ''' <summary>
    ''' Colours the first-name button by KlsYll.VADonc and enables it only on a free line while the
    ''' form is unlocked.
    ''' </summary>
    Public Sub Colorer_BttnPre(ByVal Lin As Integer)
        With Me.Bttn_Pre(Lin)
            ' The first-name button is usable only on a free line while the form is not locked.
            .Enabled = KlsYll.DgtLib(Lin) And Not Verrouilled
            If KlsYll.VADonc(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
            End If
        End With
    End Sub 'Colorer_BttnPre(ByVal Lin As Integer)

    Public Sub Colorall_BttnPre()

        For v = 0 To LiDYllMax - 1
            Colorer_BttnPre(v)
        Next
    End Sub 'Colorall_BttnPre()

    ''' <summary>
    ''' Shows the spinner and total of a column only when the line is free, VADonc is set and the
    ''' column is acquired for the Dgt. The three summary labels are shown as soon as any column of
    ''' the line is visible. A held or non-VADonc line therefore hides all of them.
    ''' </summary>
    Public Sub Montrer_UpDoV(ByVal Lin As Integer)
        'Colorie l'ensemble des UpDown relatifs aux vacations associées à la ligne Lin en fonction de l'état associé à l'utilisation de la vacation. 
        'Laisse l'utilisateur choisir le nombre de vacation de chaque type dans la limite des maxima autorisés
        Dim Visib As Boolean
        Dim Visib_LblDisponib As Boolean
        Dim VisibDgt As Boolean

        Visib = False
        Visib_LblDisponib = False
        With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
            VisibDgt = KlsYll.DgtLib(Lin) And KlsYll.VADonc(Lin)
            For No = 0 To Klsvac.RangDerAct
                If VisibDgt Then Visib = .VakApt(No).AcqPourCyc
                UpDoMAD(No, Lin).Visible = Visib
                CptMaxADispo(No, Lin).Visible = Visib
                If Not Visib_LblDisponib Then Visib_LblDisponib = Visib
            Next 'No
        End With
        Lbl_VADDisZon(Lin).Visible = Visib_LblDisponib
        Lbl_MADCycle(Lin).Visible = Visib_LblDisponib
        Lbl_ParfEcar_X(Lin).Visible = Visib_LblDisponib
    End Sub 'Montrer_UpDoV(ByVal Lin As Integer)
    ''#II###############################################################

    Public Sub Montrer_AllUpDoV()

        For v = 0 To LiDYllMax - 1
            Montrer_UpDoV(v)
        Next
    End Sub 'Montrer_AllUpDoV()
    ''#III###############################################################

    Public Sub Montrer_AllLblVAPourv()
        Dim Visib As Boolean
        Dim Visib_LblDisponib As Boolean

        For No = 0 To Klsvac.RangDerAct
            Visib = False
            Visib_LblDisponib = False
            For Lin = 0 To LiDYllMax - 1
                With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                    If KlsYll.DgtLib(Lin) And KlsYll.VADonc(Lin) Then Visib = .VakApt(No).AcqPourCyc
                    If Not Visib_LblDisponib Then Visib_LblDisponib = Visib
                End With
            Next 'Lin
            LblVAPourv(No).Visible = Visib_LblDisponib
        Next 'No
    End Sub 'Montrer_AllLblVAPourv()

    ''' <summary>
    ''' Refreshes spinners, totals, colours and counters of one line with SaisieActive False, so the
    ''' spinner writes are not taken as edits.
    ''' </summary>
    Public Sub Rafraichir_LinMAD(ByVal Lin As Integer)

        SaisieActive = False

        Rafraichir_UpDoMAD(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        ColorLin_UpDoMAD(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        SaisieActive = True
    End Sub 'Rafraichir_LinMAD(ByVal Lin As Integer) ''#II-B###############################################################

    ''' <summary>
    ''' Recomputes the cycle requirements once, then redraws every column's to-fill label from them.
    ''' </summary>
    Public Sub Rafraichir_AllLblAPourv()
        Dim v As Integer

        KlsYll.INIT_AllReqPourCyc()
        '--
        For v = 0 To Klsvac.RangDerAct
            Rafraichir_LblAPourv(v)
        Next
    End Sub 'Rafraichir_AllLblAPourv()

    ''' <summary>
    ''' Rows first, then the column labels and the overall gap, which read the freshly recomputed
    ''' requirements.
    ''' </summary>
    Public Sub Rafraichir_GroupeMAD()

        For v = 0 To LiDYllMax - 1
            Rafraichir_LinMAD(v)
        Next
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'Rafraichir_GroupeMAD()

    ''' <summary>
    ''' Used when the visible counts changed but the maxima did not: recolours and recounts without
    ''' touching spinner values.
    ''' </summary>
    Public Sub Rafraichir_GroupeVADVisOtt()

        ColorAll_UpDoMAD()
        Rafraichir_AllLblVADVisOtt()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'Rafraichir_GroupeVADVisOtt()

    ''' <summary>
    ''' Refreshes values before visibility, so controls appear already filled.
    ''' </summary>
    Public Sub Montrer_GroupeMAD()
        Rafraichir_GroupeMAD()
        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
    End Sub 'Montrer_GroupeMAD

    ''' <summary>
    ''' Shows or hides the row's spinners, then refreshes every column label and the overall gap,
    ''' since one line's state feeds all of them.
    ''' </summary>
    Public Sub Actua_BloqLin(ByVal Lin As Integer)

        Montrer_UpDoV(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'Actua_BloqLin(ByVal Lin as Integer)

    Public Sub Vaptitudes()
        Rafraichir_GroupAttrib() 'Attribution des vacations.
        Rafraichir_BttnCalerVAD() 'Affichage du bouton calerVAD.
        Rafraichir_GroupeMAD() 'Distribution.
    End Sub 'Vaptitudes()


    ''' <summary>
    ''' Full redraw. If a task is running it locks the form first; it never unlocks here. Spinner
    ''' writes happen with SaisieActive False, and Rafraichir_AllLblAPourv sets it back to True at
    ''' the end.
    ''' </summary>
    Public Sub Rafraichir()
        SaisieActive = False
        If KlsYll.TachEnCours And Not Verrouilled Then Verrouillage(True)
        Colorall_BttnPre()
        For v = 0 To LiDYllMax - 1
            Dessin_BttnBloqLin(v)
        Next
        Rafraichir_GroupAttrib()
        Rafraichir_BttnCalerVAD()
        For Lin = 0 To LiDYllMax - 1
            Rafraichir_UpDoMAD(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            ColorLin_UpDoMAD(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LblParfEcar_X(Lin)
        Next
        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'Rafraichir()

    ''' <summary>
    ''' Sets every acquired column's maximum to the retained attributed count and every other
    ''' column's maximum to 0, mirrors them into the spinners, saves all Dgt, then refreshes this
    ''' form and MorfDgt or MorfYnt. Retained counts must fit the spinner's 0 to 99 range.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        Dim Idp As Integer


        SaisieActive = False
        For Lin = 0 To LiDYllMax - 1
            With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin))
                For No = 0 To Klsvac.RangDerAct
                    Idp = Klsvac.IdAptDansLstVak(No)
                    If .VakApt(No).AcqPourCyc Then
                        .VakApt(No).MaxAptParCyc = KlsYll.VAttrib_SurCycRet(Lin, Idp)
                        UpDoMAD(No, Lin).Value = .VakApt(No).MaxAptParCyc
                    Else
                        .VakApt(No).MaxAptParCyc = 0
                        UpDoMAD(No, Lin).Value = 0
                    End If
                Next
            End With
        Next
        ' MaxDesCorr is cleared once all maxima have been aligned.
        MaxDesCorr = False
        Klsdgt.Enreg_FiDgt()
        Vaptitudes()
        If MorfDgt Is Nothing Then
            If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
        Else
            MorfDgt.Rafraichir_GroupeMAD()
            MorfDgt.Rafraichir_BttnImporDuModèle()
        End If
        SaisieActive = True
    End Sub 'BttnCalerVAD_Click()


    ''' <summary>
    ''' Refresh of one line after a check change: visibility, counts, totals and row counters, then
    ''' the column-wide labels and the overall gap.
    ''' </summary>
    Public Sub RafraichirLin_ForCheckV(ByVal Lin As Integer)
        Montrer_UpDoV(Lin)
        Rafraichir_LinAttrib(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'RafraichirLin_ForCheckV(ByVal Lin As Integer)


    ''' <summary>
    ''' Same sequence for every line, with the column-wide steps done once at the end.
    ''' </summary>
    Public Sub RafraichirAll_ForCheckV()

        For Lin = 0 To LiDYllMax - 1
            Montrer_UpDoV(Lin)
            Rafraichir_LinAttrib(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LblParfEcar_X(Lin)
        Next
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub 'RafraichirAll_ForCheckV()

    ''' <summary>
    ''' Toggles the extended view, remembers the current position for Construire, and asks Form_AIN
    ''' to reopen the form.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click
        DYSExtens = Not DYSExtens
        MemDYSLocX = Me.Location.X
        MemDYSLocY = Me.Location.Y
        Form_AIN.Ouvrir_DYS()
    End Sub 'BttnExtens_Click()

    ''' <summary>
    ''' Clears the global MorfDYS reference and releases the tooltip with the form.
    ''' </summary>
    Private Sub Morf_DYS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MorfDYS = Nothing 'Noter que cet appel est superflux
        If BullAide IsNot Nothing Then BullAide.Dispose()
    End Sub

    ''' <summary>
    ''' Stores MonThème at the current theme index and saves it, then recolours this form and the
    ''' related open forms if the form itself was clicked. ControlNameSelected is cleared so the
    ''' next palette choice needs a new click.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        '---
        Select Case ControlNameSelected
            Case "Morf_DYS"
                Colorer_Me()
                If Not MorfDgt Is Nothing Then MorfDgt.Colorer_Me()
                If Not MorfQYS Is Nothing Then MorfQYS.Colorer_Me()
                If Not MorfRYS Is Nothing Then MorfRYS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Refresh()
    End Sub 'MAJ_Thème

    ''' <summary>
    ''' CoulForB chooses whether the chosen colour becomes the background or the foreground of the
    ''' form's theme pair; nothing happens if the palette dialog was not confirmed.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_DYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_DYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub 'PAL1_TSMI_Click

    ''' <summary>
    ''' Same as PAL1_TSMI_Click, with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_DYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_DYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub 'PAL2_TSMI_Click

    ''' <summary>
    ''' Records that the form itself was clicked, so the palette handlers apply to it.
    ''' </summary>
    Private Sub Morf_DYS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Morf_DYS"
    End Sub

    ''' <summary>
    ''' No work is done at load; the grid is built only when Construire is called.
    ''' </summary>
    Private Sub Morf_DYS_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
