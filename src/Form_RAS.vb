' Builds and runs a window with one row per index from 0 to LiDAllMax - 1. Each row holds a lock
' button, a first-name button, a name button and one image toggle per column from 0 to
' ClsVac.RangDerAct, all set under a row of column titles. Construire must run first:
' Creer_TitVacrep fills the layout fields that Creer_LinRepart, Dimensionner and the other methods
' read, and the control arrays it fills are indexed by every later refresh. A toggle click flips
' an AcqPourPln flag in ClsDgt.lstDgt, saves it, then refreshes each global form that is not
' Nothing. SaisieActive makes toggle clicks do nothing while controls are built or refreshed, and
' Verrouillage enables or disables the input buttons as a group.
Option Explicit On
Imports System.Drawing.Drawing2D

Public Class Form_RAS
    ''' <summary>
    ''' Rebuilt on each BullAide_init call, and left Nothing when the InfoBulles setting is off.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

    ''' <summary>
    ''' Fixed at 20 slots (0 to 19). Only indices 0 to ClsVac.RangDerAct are filled, so that value
    ''' must stay below 20 for Creer_TitVacrep to work.
    ''' </summary>
    Private TitVacRep(19) As Label
    ''' <summary>
    ''' The per-row arrays on this line and the next two are indexed by row number, 0 to LiDAllMax -
    ''' 1.
    ''' </summary>
    Private Bttn_BloqLin(LiDAllMax - 1) As Button
    Private Bttn_Nom(LiDAllMax - 1) As Button
    Private Bttn_Pre(LiDAllMax - 1) As Button
    ''' <summary>
    ''' The first index is the column and the second is the row, the reverse of the parameter order
    ''' of Colorer_BttnMAD and Change_BttnMAD.
    ''' </summary>
    Private BttnMAD(19, LiDAllMax) As Button
    ''' <summary>
    ''' Holds each toggle's Name so that Index_BttnMAD can find a clicked button's position by
    ''' matching names.
    ''' </summary>
    Private BttnMAD_Name(19, LiDAllMax) As String
    ''' <summary>
    ''' The public sizes on this line and the next three are pixel values scaled by CoeffDistAff in
    ''' InitDim.
    ''' </summary>
    Public BttnNom_Lar As Integer
    Public BttnPre_Lar As Integer
    Public BttnSubRes_Lar As Integer
    Public BttnNom_Hau As Integer
    Private EcarDeNom As Integer
    Private Lar_TitVacRep As Integer
    Private Ecart_LblTitVac As Integer
    Private EcartBttnMAD As Integer
    Private Lar_BttnMAD As Integer
    Private Hau_BttnMAD As Integer
    ''' <summary>
    ''' Counts the title labels placed by Creer_TitVacrep. Dimensionner reads it to widen the form
    ''' past the last title.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_BorRAS As Integer
    Private LocX_LblTitVac As Integer
    Private DebY_GroupRep As Integer
    Private LocY_BasForm As Integer
    Private InterBloqLin As Integer
    ''' <summary>
    ''' False while Construire and Rafraichir run, so BttnMAD_Cliqued ignores clicks made during
    ''' that time.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Form_RAS" by a mouse down on the form surface. The palette handlers read it and
    ''' MAJ_Thème clears it.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' Holds the last lock state applied, so Verrouillage only touches the controls when the state
    ''' changes.
    ''' </summary>
    Private Verrouilled As Boolean
    ''' <summary>
    ''' Font sizes are the nominal point size times CoeffDistAff, rounded by CInt. For example, with
    ''' CoeffDistAff 1.25, TailleFont11 = CInt(13.75) = 14.
    ''' </summary>
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    Private CoeffAff As Single
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Draws a sunken outer border around the whole client area on every repaint.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ' Uses late-bound sender.Width and sender.Height. It is attached to Paint, so the raised
        ' border is drawn over the button after its normal painting.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Paints a bevel on a button. Light gradient strips go along the top and left edges, and
    ''' darker gradient lines go along the bottom and right edges. The thickness follows the height:
    ''' 20 px or less gives 1, 21 to 40 gives 2, above 40 gives 3. For a 30 px button, the top and
    ''' left strips are 2 px, and three dark lines are drawn on the bottom and right edges, because
    ''' two lines are always drawn plus one per extra thickness step.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        ' Any drawing or late-binding exception is caught and ignored, so the button keeps
        ' whatever was already painted.
        Try
            Dim iWidth As Integer = sender.Width
            Dim iHeight As Integer = sender.Height
            Dim iEpaissCote As Integer = 1
            If iHeight > 20 Then iEpaissCote = 2
            If iHeight > 40 Then iEpaissCote = 3
            Dim g As Graphics = e.Graphics
            ' The brush spans the full button height. The top strip gets the lightest tone, and
            ' the left strip shades from white to light gray down its length.
            Using lgb As New LinearGradientBrush(New Rectangle(0, 0, iWidth, iHeight), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                g.FillRectangle(lgb, New Rectangle(0, 0, iWidth - 1, iEpaissCote))
                g.FillRectangle(lgb, New Rectangle(0, 0, iEpaissCote, iHeight - 1))
            End Using
            Using lgb As New LinearGradientBrush(New Rectangle(0, 0, iWidth, iHeight), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                Using p As New Pen(lgb)
                    g.DrawLine(p, 0, iHeight - 1, iWidth, iHeight - 1)
                    g.DrawLine(p, 1, iHeight - 2, iWidth - 1, iHeight - 2)
                    g.DrawLine(p, iWidth - 1, 0, iWidth - 1, iHeight - 1)
                    g.DrawLine(p, iWidth - 2, 1, iWidth - 2, iHeight - 2)
                    If iEpaissCote > 1 Then
                        g.DrawLine(p, 2, iHeight - 3, iWidth - 2, iHeight - 3)
                        g.DrawLine(p, iWidth - 3, 2, iWidth - 3, iHeight - 3)
                    End If
                    If iEpaissCote > 2 Then
                        g.DrawLine(p, 3, iHeight - 4, iWidth - 3, iHeight - 4)
                        g.DrawLine(p, iWidth - 4, 3, iWidth - 4, iHeight - 4)
                    End If
                    If iEpaissCote > 3 Then
                        g.DrawLine(p, 4, iHeight - 5, iWidth - 4, iHeight - 5)
                        g.DrawLine(p, iWidth - 5, 4, iWidth - 5, iHeight - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Scales every layout size by CoeffDistAff. Creer_TitVacrep and Creer_LinRepart read these
    ''' fields, so this must run before them. New calls it once.
    ''' </summary>
    Public Sub InitDim()
        ' tailles et dimensions
        BttnNom_Hau = CInt(BttnAllLLc_Hau * CoeffDistAff)
        BttnNom_Lar = CInt(BttnNom_LarDef * CoeffDistAff)
        BttnPre_Lar = CInt(BttnPre_LarDef * CoeffDistAff)
        BttnSubRes_Lar = CInt(25 * CoeffDistAff)
        EcarDeNom = CInt(11 * CoeffDistAff)
        Lar_TitVacRep = CInt(120 * CoeffDistAff)
        ' The pitch between title labels is the label width plus a 2 px gap.
        Ecart_LblTitVac = Lar_TitVacRep + 2
        ' Toggles are 4 px shorter than a row. Creer_LinRepart shifts them down 2 px so they sit
        ' centred vertically in the row.
        Hau_BttnMAD = BttnNom_Hau - 4
        Lar_BttnMAD = CInt(60 * CoeffDistAff)
        ' Centres a toggle under its title. With CoeffDistAff 1, the offset is (120 - 60) / 2 = 30
        ' px.
        EcartBttnMAD = CInt(((Lar_TitVacRep - Lar_BttnMAD) / 2))
        Lar_BorRAS = CInt(6 * CoeffDistAff)
        InterBloqLin = CInt(2 * CoeffDistAff)
        ' The width is the three left row columns combined, minus the widths of BttnExtens and
        ' Bttn_ImporDuModèle and 8 px. New sets the size of Bttn_ImporDuModèle before calling
        ' this, because its width is subtracted here.
        BttnCalerVAD.Size = New Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - Bttn_ImporDuModèle.Size.Width - 8, BttnCalerVAD.Size.Height)
        ' Reads TailleFont11, so New computes the font sizes before it calls InitDim.
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Attaches the raised 3D border painter to the three designer buttons and computes the scaled
    ''' font sizes. It then fixes the import button size before InitDim, because InitDim reads that
    ''' width.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D
        ' dimensions utilisées pour la conception
        TailleFont7 = CInt(7 * CoeffDistAff)
        TailleFont8 = CInt(8 * CoeffDistAff)
        TailleFont9 = CInt(9 * CoeffDistAff)
        TailleFont10 = CInt(10 * CoeffDistAff)
        TailleFont11 = CInt(11 * CoeffDistAff)
        TailleFont12 = CInt(12 * CoeffDistAff)
        With BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(6, 6)
        End With
        Bttn_ImporDuModèle.Size = New Size(46, 29)
        InitDim()
        ' The form starts hidden and no row controls exist yet. Construire creates them.
        Me.Visible = False
        Verrouilled = False

        ' A starting value only. Dimensionner later sets the icon from RASExtens.
        BttnExtens.ImageIndex = 0
        With Bttn_ImporDuModèle
            ' A provisional position 3 px to the right of BttnCalerVAD. Construire later recentres
            ' this button between BttnCalerVAD and BttnExtens.
            .Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 3, BttnCalerVAD.Location.Y)
            .ImageList = LstIcones_2
            .ImageIndex = 1
            .BackColor = Color.WhiteSmoke
        End With
    End Sub

    ''' <summary>
    ''' Disposes any earlier ToolTip before creating a new one, so repeated calls from IniLang do
    ''' not pile up tooltips. The row buttons must already exist, which is why IniLang calls this
    ''' only when LiDAllMax &gt; 0.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip

            With BullAide
                ' Paramétrage des délais d'affichage
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                'Affichage d'une fenêtre de style "Bulle BD"
                .IsBalloon = True

                For i As Integer = 0 To LiDAllMax - 1
                    .SetToolTip(Me.Bttn_BloqLin(i), Bttn_BloqLin_Aid)
                    .SetToolTip(Me.Bttn_Nom(i), Bttn_Nom_Aid)
                Next
                .SetToolTip(BttnCalerVAD, CaleCompet_Txt)
                .SetToolTip(Bttn_ImporDuModèle, ImporDuModèlePour_Txt)
            End With
        End If

    End Sub
    ''' <summary>
    ''' Gives title label k the colour ColorPoints(k). The labels must already exist, so
    ''' Creer_TitVacrep has to run first.
    ''' </summary>
    Public Sub ColorAll_TitVacRep()

        For iNo As Integer = 0 To ClsVac.RangDerAct
            TitVacRep(iNo).BackColor = ColorPoints(iNo)
        Next

    End Sub
    ''' <summary>
    ''' Sets the shared layout origin. Titles start to the right of the name column: Lar_BorRAS +
    ''' BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom. DebY_GroupRep and LocY_BasForm
    ''' fix where the rows begin and where the form's content ends. With CoeffDistAff 1, title k
    ''' sits at LocX_LblTitVac + 122 * k.
    ''' </summary>
    Public Sub Creer_TitVacrep()

        LocX_LblTitVac = Lar_BorRAS +
                         BttnSubRes_Lar +
                         BttnPre_Lar + 2 +
                         BttnNom_Lar +
                         EcarDeNom
        ' Reset so a rebuild starts at the first slot. After the loop it equals RangDerAct + 1, or
        ' 0 when RangDerAct is -1.
        PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10
        ' The bottom of the last row plus a 7 px margin. For example, 3 rows of height 25 with a 2
        ' px gap give DebY_GroupRep + 3 * 27 + 7 = DebY_GroupRep + 88.
        LocY_BasForm = DebY_GroupRep + LiDAllMax * (BttnNom_Hau + InterBloqLin) + 7
        For iNo As Integer = 0 To ClsVac.RangDerAct
            TitVacRep(iNo) = New Label With {
                .AutoSize = False,
                .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo,
                                      BttnCalerVAD.Location.Y + 2),
                .Size = New Size(Lar_TitVacRep, LblLLC_Hau),
                .Name = "TitRepart_" & iNo,
                .TextAlign = ContentAlignment.MiddleCenter,
                .Text = ClsVac.lstVac(ClsVac.IdAptDansLstVac(iNo)).NomVac,
                .Font = New Font("Century", TailleFont12, FontStyle.Regular),
                .ForeColor = Color.Black
            }
            Me.Controls.Add(TitVacRep(iNo))
            PosX_DerNo += 1
        Next
    End Sub

    ''' <summary>
    ''' Builds one row: the lock button, the first-name and name buttons, then one toggle per
    ''' column. Rows are stacked at a pitch of BttnNom_Hau + InterBloqLin. Toggle x positions are
    ''' taken from the TitVacRep labels, so Creer_TitVacrep must run before this.
    ''' </summary>
    Public Sub Creer_LinRepart(Lin As Integer)
        ' init des boutons bloc
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            ' For example, row 2 with height 25 and a 2 px gap sits at DebY_GroupRep + 54.
            .Location = New Point(Lar_BorRAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Size(BttnSubRes_Lar, BttnNom_Hau)
            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            ' The text is invisible, so the button shows only the icon chosen by
            ' Dessin_BttnBloqLin.
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            .ImageIndex = 1
        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Me.Bttn_BloqLin(Lin))

        ' init boutons prenom
        Bttn_Pre(Lin) = New Button With
        {
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y),
            .Size = New Size(BttnPre_Lar, BttnNom_Hau),
            .Name = "Pre" & Lin,
            .AutoEllipsis = True,
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).PrenomDgt,
            .FlatStyle = FlatStyle.Flat
        }
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Me.Bttn_Pre(Lin))

        ' init boutons nom
        Bttn_Nom(Lin) = New Button With {
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y),
            .Size = New Size(BttnNom_Lar, BttnNom_Hau),
            .FlatStyle = FlatStyle.Flat,
            .Name = "Nom" & Lin,
            .AutoEllipsis = True,
            .Font = New Font("Courier New", TailleFont10, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).NomDgt
        }
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Me.Bttn_Nom(Lin))

        For iNo As Integer = 0 To ClsVac.RangDerAct
            ' init les boutons de coche

            BttnMAD(iNo, Lin) = New Button With {
                .AutoSize = False,
                .Location = New Point(TitVacRep(iNo).Location.X + EcartBttnMAD, Bttn_BloqLin(Lin).Location.Y + 2),
                .Size = New Size(Lar_BttnMAD, Hau_BttnMAD),
                .Name = "BttnMAD_" & iNo & "_" & Lin,
                .FlatStyle = FlatStyle.Flat
            }
            ' Index_BttnMAD matches the clicked sender against this stored name.
            BttnMAD_Name(iNo, Lin) = BttnMAD(iNo, Lin).Name
            BttnMAD(iNo, Lin).FlatAppearance.BorderSize = 2
            BttnMAD(iNo, Lin).FlatAppearance.BorderColor = Color.DimGray
            BttnMAD(iNo, Lin).BackgroundImageLayout = ImageLayout.Stretch
            AddHandler BttnMAD(iNo, Lin).MouseClick, AddressOf BttnMAD_Cliqued
            AddHandler BttnMAD(iNo, Lin).Paint, AddressOf Bttn_Biseau
            Me.Controls.Add(BttnMAD(iNo, Lin))
        Next
    End Sub
    ''' <summary>
    ''' Shows icon 1 when ClsAll.DgtLib(Lin) is true and icon 0 otherwise. This is the same flag
    ''' that Bttn_BloqLin_Clicked toggles.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(Lin As Integer)
        ' init état
        If ClsAll.DgtLib(Lin) Then
            Bttn_BloqLin(Lin).ImageIndex = 1
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Only redraws the row's lock icon and first-name button and changes no data, so callers set
    ''' ClsAll.DgtLib first.
    ''' </summary>
    Public Sub BloqLin_FromEx(Idl As Integer)

        Dessin_BttnBloqLin(Idl)
        Colorer_BttnPre(Idl)

    End Sub
    ''' <summary>
    ''' The same redraw as BloqLin_FromEx, applied to every row.
    ''' </summary>
    Public Sub BloqAll_FromEx()

        For i As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(i)
            Colorer_BttnPre(i)
        Next

    End Sub
    ''' <summary>
    ''' The handler takes no arguments, so it finds the clicked row by scanning for the focused lock
    ''' button. It flips DgtLib for that row, redraws it, then updates that row's planning cells
    ''' from DebColAll to FinColAll. It only touches cells that are not Forced and are DDispo.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim vIdL As Integer
        Dim vModifPlanning As Boolean = False

        For iLin As Integer = 0 To LiDAllMax - 1
            If Bttn_BloqLin(iLin).Focused Then
                vIdL = iLin

                ClsAll.DgtLib(vIdL) = Not ClsAll.DgtLib(vIdL)
                Dessin_BttnBloqLin(vIdL)
                Colorer_BttnPre(vIdL)
            End If
        Next

        ' Mirrors the new lock state in FormDAS when that form is open.
        If FormDAS IsNot Nothing Then FormDAS.BloqLin_FromEx(vIdL)
        ' When DgtLib turns false, VADonc is set true and each eligible cell gets LLibre = False.
        ' When DgtLib turns true, eligible cells that are not Externe get LLibre = True, and
        ' Externe cells keep their value.
        If Not ClsAll.DgtLib(vIdL) Then
            ClsAll.VADonc(vIdL) = True
            Colorer_BttnPre(vIdL)
            For iCol As Integer = DebColAll To FinColAll
                If Not ClsAll.LLcPln(iCol, vIdL).Forced And ClsAll.LLcPln(iCol, vIdL).DDispo Then
                    ClsAll.LLcPln(iCol, vIdL).LLibre = False
                    ' Records whether the current cell (ColCellEC, LinCellEC) was one of the cells
                    ' handled, so FormLLa is refreshed only in that case.
                    If Not vModifPlanning Then vModifPlanning = (ColCellEC = iCol And LinCellEC = vIdL)
                    FormAll.Colorer_BttnLLc(iCol, vIdL)
                End If
            Next
        Else
            For iCol As Integer = DebColAll To FinColAll
                If Not ClsAll.LLcPln(iCol, vIdL).Forced And ClsAll.LLcPln(iCol, vIdL).DDispo Then
                    If Not ClsAll.LLcPln(iCol, vIdL).Externe Then
                        ClsAll.LLcPln(iCol, vIdL).LLibre = True
                        FormAll.Colorer_BttnLLc(iCol, vIdL)
                    End If
                    ' In this branch the flag is also set when the current cell is Externe, even
                    ' though its LLibre value was not changed.
                    If Not vModifPlanning Then vModifPlanning = (ColCellEC = iCol And LinCellEC = vIdL)
                End If
            Next
        End If
        ' In shared mode the shared counts are recomputed before the count displays in FormATT and
        ' FormANT are refreshed.
        If ClsAll.ModShared Then
            ClsAll.CptVisOtt_EstCptShared()
            If FormATT IsNot Nothing Then FormATT.Rafraichir_CptVisOtt()
            If FormANT IsNot Nothing Then FormANT.Rafraichir_EcarDeVisOtt()
        End If
        If FormDgt IsNot Nothing Then FormDgt.Actua_BloqLin()
        If FormANT IsNot Nothing Then
            FormANT.Montrer_LigneVisée(vIdL)
            FormANT.Colorer_Bttn_Che()
        End If
        If FormLLa IsNot Nothing Then
            If vModifPlanning Then FormLLa.Rafraichir()
        End If
    End Sub
    ''' <summary>
    ''' Finds the row from the focused name button, stopping at the first match. It then opens
    ''' FormDgt on that row's entry, ClsAll.IdDgt_Lin(row), and focuses it.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()

        Dim vIdL As Integer
        For iLin As Integer = 0 To LiDAllMax - 1
            If Bttn_Nom(iLin).Focused Then
                vIdL = iLin
                Exit For
            End If
        Next
        Form_AIN.Ouvrir_FormDgt(ClsAll.IdDgt_Lin(vIdL))
        FormDgt.Focus()

    End Sub
    ''' <summary>
    ''' Picks the theme colours for partial-cycle mode when ClsAll.CyclePartiel is true, and the
    ''' plain form colours otherwise.
    ''' </summary>
    Private Sub Colorer_BttnCalerVAD()

        With BttnCalerVAD
            If ClsAll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With

    End Sub
    ''' <summary>
    ''' The colour and the text both follow CyclePartiel, so calling this keeps them in step.
    ''' </summary>
    Public Sub Rafraichir_BttnCalerVAD()

        Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If ClsAll.CyclePartiel Then
                .Text = FormDGT_CalerVAD_CyclePartiel_Txt
            Else
                .Text = FormDGT_CalerVAD_Mois_Txt
            End If
        End With

    End Sub
    ''' <summary>
    ''' Redraws every toggle from the stored AcqPourPln flags without changing any data.
    ''' </summary>
    Public Sub Rafraichir_GroupeMAD()

        For iLin As Integer = 0 To LiDAllMax - 1
            ColorLin_BttnMAD(iLin)
        Next

    End Sub


    ''' <summary>
    ''' Toggles AcqDesCorr. When it turns on, each row's current flags are saved in MemDesAcq and
    ''' replaced by the AcqPourCyc flags of the matching ClsYll entry, or by False when there is no
    ''' match. When it turns off, the saved flags are written back. The whole file is saved once,
    ''' then every dependent view is refreshed.
    ''' </summary>
    Private Sub Bttn_ImporDuModèle_Click(sender As Object, e As EventArgs) Handles Bttn_ImporDuModèle.Click

        Dim DgtY As Int32

        AcqDesCorr = Not AcqDesCorr
        Rafraichir_BttnImporDuModèle()

        If AcqDesCorr Then
            ' ClsYll is set up first when it has no lines, so that the lookup below has data to
            ' search.
            If LiDYllMax = 0 Then
                ClsYll.MisEnYll()
                ClsYll.ReMiser = True
            End If

            For iLin As Int32 = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin))
                    ' Finds the matching entry by NomCoD and PrenomCoD. A result of -1 or less is
                    ' treated as no match.
                    DgtY = ClsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)

                    If DgtY > -1 Then
                        For iApt As Int32 = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).VacApt(iApt)
                                MemDesAcq(iLin, iApt) = .AcqPourPln
                                ' For example, if the match has AcqPourCyc True for column 2 and
                                ' this row had False, MemDesAcq(row, 2) keeps False and the flag
                                ' becomes True. The next click puts False back.
                                .AcqPourPln = ClsDgt.lstDgt(DgtY).VacApt(iApt).AcqPourCyc
                            End With
                        Next
                    Else
                        For iApt As Int32 = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).VacApt(iApt)
                                MemDesAcq(iLin, iApt) = .AcqPourPln
                                .AcqPourPln = False
                            End With
                        Next
                    End If
                End With
            Next
        Else
            For iLin As Int32 = 0 To LiDAllMax - 1
                For iApt As Int32 = 0 To ClsVac.RangDerAct
                    ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).VacApt(iApt).AcqPourPln = MemDesAcq(iLin, iApt)
                Next
            Next
        End If

        ' Saves the whole file once, after all rows have changed.
        ClsDgt.Enreg_FiDgt()

        Rafraichir_GroupeMAD()
        ' Revalidates the zone from PreColOtt to DerColOtt, because every row's flags may have
        ' changed.
        ClsAll.ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        If FormAll IsNot Nothing Then FormAll.ColorAll_BttnLLc()
        If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
        If FormDgt IsNot Nothing Then FormDgt.Change_AllFromTabDesComp()

        ' FormDAS is reopened when PECVacRep_Changed reports a change. Otherwise all its rows are
        ' refreshed in place.
        If FormDAS IsNot Nothing And DASExtens Then
            If FormDAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_DAS()
            Else
                FormDAS.RafraichirAll_ForCheckV()
            End If
        End If
        If FormQAS IsNot Nothing And QASExtens Then
            If FormQAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows image 1 when the flag is set and image 0 when it is not. Note the array is indexed
    ''' (No, Lin).
    ''' </summary>
    Public Sub Colorer_BttnMAD(Lin As Integer, No As Integer)
        If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No).AcqPourPln Then
            BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(1)
        Else
            BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(0)
        End If
    End Sub

    ''' <summary>
    ''' Redraws every toggle in one row.
    ''' </summary>
    Public Sub ColorLin_BttnMAD(Lin)

        For iApt As Integer = 0 To ClsVac.RangDerAct
            Colorer_BttnMAD(Lin, iApt)
        Next
    End Sub
    ''' <summary>
    ''' Flips one flag and saves only that entry's record. It revalidates only this row with
    ''' ContrôlLin, then uses row-scoped refreshes where the other forms offer them.
    ''' </summary>
    Private Sub Change_BttnMAD(No As Integer, Lin As Integer)
        With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No)
            .AcqPourPln = Not .AcqPourPln
            ClsDgt.Enreg_EltDgt(ClsAll.IdDgt_Lin(Lin))
        End With

        If FormDgt IsNot Nothing Then FormDgt.Change_FromTabDesComp(No)
        Colorer_BttnMAD(Lin, No)
        ClsAll.ContrôlLin(Lin, True)
        If FormAll IsNot Nothing Then FormAll.ColorLin_BttnLLc(Lin)
        If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
        If FormDAS IsNot Nothing And DASExtens Then
            If FormDAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_DAS()
            Else
                FormDAS.RafraichirLin_ForCheckV(Lin)
            End If
        End If
        If FormQAS IsNot Nothing And QASExtens Then
            If FormQAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If
        If FormGnt IsNot Nothing Then FormGnt.MAJ_SinceFormDgt()
        If FormPar IsNot Nothing Then
            ' FormPar is refreshed only when it is currently showing page 14.
            If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
        End If
        If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()
    End Sub
    ''' <summary>
    ''' Does nothing while SaisieActive is false. It turns the flat index back into a row and
    ''' column. For example, with 4 columns (RangDerAct 3), index 9 gives row 2, column 1. When a
    ''' task is running, it disables the clicked toggle instead of flipping it.
    ''' </summary>
    Private Sub BttnMAD_Cliqued(ByVal sender As Object, ByVal e As EventArgs)
        If SaisieActive Then
            Dim vIdBtt As Integer = Index_BttnMAD(sender)
            If vIdBtt > -1 Then
                For iLin As Integer = 0 To LiDAllMax - 1
                    For iApt As Integer = 0 To ClsVac.RangDerAct
                        If vIdBtt = (iLin * (ClsVac.RangDerAct + 1) + iApt) Then
                            ' A row whose entry is not found in the list is skipped without any
                            ' change.
                            If ClsDgt.Dgt_ExisteDansLst(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin))) Then
                                ' In VB, And binds tighter than Or, so this reads
                                ' (ClsAll.TachEnCours And ModAll) Or (ClsYll.TachEnCours And Not
                                ' ModAll).
                                If ClsAll.TachEnCours And ModAll Or ClsYll.TachEnCours And Not ModAll Then
                                    ' On empêche toute modif si une tâche est en cours
                                    BttnMAD(iApt, iLin).Enabled = False
                                Else
                                    Change_BttnMAD(iApt, iLin)
                                End If
                                ' Exits only the column loop. The row loop goes on, but no other
                                ' position can match the index.
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns row * (RangDerAct + 1) + column for the toggle whose stored name equals Sender.name,
    ''' or -1 when none matches.
    ''' </summary>
    Private Function Index_BttnMAD(ByRef Sender As Object) As Integer
        For iLin As Integer = 0 To LiDAllMax - 1

            For iApt As Integer = 0 To ClsVac.RangDerAct
                If BttnMAD_Name(iApt, iLin) = Sender.name Then
                    ' Assigning to the function name and then calling Exit Function returns this
                    ' value.
                    Index_BttnMAD = iLin * (ClsVac.RangDerAct + 1) + iApt
                    Exit Function
                End If
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The condition is true only when Verrou differs from Verrouilled, so repeated calls with the
    ''' same value change nothing. First-name buttons follow the same rule as Colorer_BttnPre:
    ''' enabled only when DgtLib is true and the form is unlocked.
    ''' </summary>
    Public Sub Verrouillage(Verrou As Boolean)

        If Verrouilled = False And Verrou = True Or Verrouilled = True And Verrou = False Then
            BttnCalerVAD.Enabled = Not Verrou
            Bttn_ImporDuModèle.Enabled = Not Verrou
            For iL As Integer = 0 To LiDAllMax - 1
                Bttn_BloqLin(iL).Enabled = Not Verrou
                Bttn_Pre(iL).Enabled = ClsAll.DgtLib(iL) And Not Verrou
                For iAp As Integer = 0 To ClsVac.RangDerAct
                    BttnMAD(iAp, iL).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou

    End Sub
    Public Sub Rafraichir_NomsPrenoms()

        For iLin As Integer = 0 To LiDAllMax - 1
            Bttn_Nom(iLin).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).NomDgt
            Bttn_Pre(iLin).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).PrenomDgt
        Next

    End Sub
    ''' <summary>
    ''' Sets the menu texts and the window title. The planning suffix is left out only when FormRYS
    ''' is Nothing and ModAll is true. When FormRYS exists, its title is set here too.
    ''' </summary>
    Public Sub IniLang()

        ContextMS_RAS.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_RAS.Items(1).Text = COMForm_Palette2_Txt

        If FormRYS Is Nothing Then
            If ModAll Then
                Text = " " & FormRAS_MainTit_Txt & "."
            Else
                Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuPlanning_txt & " ]"
            End If
        Else
            Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuPlanning_txt & " ]"
            FormRYS.Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuModèle_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        ' Tooltips are attached to the row buttons, so they are set up only when rows exist.
        If LiDAllMax > 0 Then
            BullAide_init()
        End If
    End Sub
    ''' <summary>
    ''' Uses the reinforcement colours when ARenfort is set on the row's entry, and the normal name
    ''' colours otherwise.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(iLin As Integer)
        With Bttn_Nom(iLin)
            If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With

    End Sub
    Public Sub ColorAll_BttnNom()
        For i As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_Nom(i)
        Next i
    End Sub

    Public Sub Colorer_Me()
        ' Uses the background image BGList(NoBGa) only when WhitBG is on and ExceptDistrib is off.
        ' Otherwise it clears the image and applies the theme colours.
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End If

    End Sub

    ''' <summary>
    ''' Reapplies the current theme to the form and to each button group that has theme colours.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_BttnCalerVAD()
        ColorAll_BttnNom()
        ColorAll_BttnPre()
        Rafraichir_BttnImporDuModèle()
    End Sub
    ''' <summary>
    ''' Sizes the form to fit its content. In extended mode with at least one column, the width
    ''' reaches 20 px past the last title. For example, 3 titles at a 122 px pitch give
    ''' LocX_LblTitVac + 386. Otherwise the form stops just past the name column. MaximumSize and a
    ''' fixed border keep the user from resizing it.
    ''' </summary>
    Public Sub Dimensionner()
        Dim vHau, vLar As Integer

        If RASExtens And ClsVac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            vLar = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + 20
        Else
            ' Icon 1 marks the narrow layout and icon 0 marks the extended one.
            BttnExtens.ImageIndex = 1
            If CoeffDistAff > 1 Then
                vLar = LocX_LblTitVac + 15
            Else
                vLar = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If
        If LiDAllMax > 0 Then
            vHau = LocY_BasForm + 35
        Else
            vHau = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60
        End If
        Me.Size = New Size(vLar, vHau)
        Me.MaximumSize = New Size(vLar, vHau)

        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

    End Sub
    ''' <summary>
    ''' The order matters. Creer_TitVacrep sets the geometry used by the rows. The rows must exist
    ''' before IniLang sets up tooltips. Dimensionner needs PosX_DerNo. Clicks stay blocked until
    ''' everything is built.
    ''' </summary>
    Public Sub Construire()
        Dim vEcar As Integer

        SaisieActive = False
        Creer_TitVacrep()
        ColorAll_TitVacRep()
        For i As Integer = 0 To LiDAllMax - 1

            Creer_LinRepart(i)
        Next

        BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width,
                                         BttnCalerVAD.Location.Y)

        ' Centres the 46 px import button between BttnCalerVAD and BttnExtens, with at least 1 px
        ' of space. For example, BttnExtens at x 300 with BttnCalerVAD at x 6 and 200 px wide
        ' gives (294 - 200 - 46) / 2 = 24.
        vEcar = CInt(((BttnExtens.Location.X - BttnCalerVAD.Location.X) - BttnCalerVAD.Size.Width - 46) / 2)
        If vEcar < 1 Then vEcar = 1
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + vEcar,
                                                BttnCalerVAD.Location.Y)
        IniLang()
        Rafraichir_Thème()

        Dimensionner()
        ' With FormRYS open in ModAll mode, this form goes to the saved position and FormRYS is
        ' placed directly below it. Otherwise this form stacks below FormRYS.
        If FormRYS IsNot Nothing Then
            If ModAll Then
                Me.Location = New Point(MemRASLocX, MemRASLocY)
                FormRYS.Location = New Point(MemRASLocX, MemRASLocY + Me.Size.Height)
                FormRYS.Show()
            Else
                Me.Location = New Point(FormRYS.Location.X, FormRYS.Location.Y + FormRYS.Size.Height)
            End If
        Else
            Me.Location = New Point(MemRASLocX, MemRASLocY)
        End If
        SaisieActive = True

    End Sub

    ''' <summary>
    ''' The enabled rule matches Verrouillage. The colour depends on ClsAll.VADonc for the row.
    ''' </summary>
    Public Sub Colorer_BttnPre(Lin As Integer)

        With Bttn_Pre(Lin)
            .Enabled = ClsAll.DgtLib(Lin) And Not Verrouilled
            If ClsAll.VADonc(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With


    End Sub
    Public Sub ColorAll_BttnPre()
        For i As Integer = 0 To LiDAllMax - 1
            Colorer_BttnPre(i)
        Next i
    End Sub


    ''' <summary>
    ''' Sets every row's flag to whether ClsAll.VAttrib_SurCycRet(row, id) &gt; 0, so a count of 2
    ''' sets True and 0 sets False. Columns whose id is -1 are left unchanged. The file is then
    ''' saved and the same refresh chain as the import button runs.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        Dim vIdA As Integer

        For iLin As Integer = 0 To LiDAllMax - 1
            For iAp As Integer = 0 To ClsVac.RangDerAct
                vIdA = ClsVac.IdAptDansLstVac(iAp)
                If vIdA > -1 Then
                    ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).VacApt(iAp).AcqPourPln = ClsAll.VAttrib_SurCycRet(iLin, vIdA) > 0
                End If
            Next
        Next
        ClsDgt.Enreg_FiDgt()
        ' AcqDesCorr is cleared, so the next click on the import button first saves these new
        ' flags into MemDesAcq.
        AcqDesCorr = False
        Rafraichir_BttnImporDuModèle()
        Rafraichir_GroupeMAD()
        ClsAll.ContrôlZon(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        If FormAll IsNot Nothing Then FormAll.ColorAll_BttnLLc()
        If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
        If FormDgt IsNot Nothing Then FormDgt.Change_AllFromTabDesComp()
        If FormDgt IsNot Nothing Then FormDgt.Change_AllFromTabDesComp()
        If FormDAS IsNot Nothing And DASExtens Then
            If FormDAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_DAS()
            Else
                FormDAS.RafraichirAll_ForCheckV()
            End If
        End If
        If FormQAS IsNot Nothing And QASExtens Then
            If FormQAS.PECVacRep_Changed() Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If
    End Sub

    Public Sub Rafraichir()
        SaisieActive = False
        ' Locks the form when a task is running. It never unlocks here, so unlocking is left to a
        ' later Verrouillage(False) call.
        If ClsAll.TachEnCours And Not Verrouilled Then
            Verrouillage(True)
        End If

        ColorAll_BttnPre()
        For iLin As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(iLin)
        Next

        Rafraichir_BttnCalerVAD()
        Rafraichir_GroupeMAD()
        SaisieActive = True
    End Sub

    Private Sub Form_RAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Clears the global reference, so callers that check FormRAS IsNot Nothing skip this form
        ' once it is closed.
        FormRAS = Nothing
    End Sub
    Public Sub Rafraichir_BttnImporDuModèle()
        ' Icon 0 marks the imported state and icon 1 marks the normal state.
        If AcqDesCorr Then
            Bttn_ImporDuModèle.ImageIndex = 0
        Else
            Bttn_ImporDuModèle.ImageIndex = 1
        End If
    End Sub


    ''' <summary>
    ''' Switches between the narrow and extended layouts by reopening the form through
    ''' Form_AIN.Ouvrir_RAS. The position is stored first, because Construire reads MemRASLocX and
    ''' MemRASLocY to place the form.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click

        RASExtens = Not RASExtens
        MemRASLocX = Me.Location.X
        MemRASLocY = Me.Location.Y
        Form_AIN.Ouvrir_RAS()

    End Sub

    ''' <summary>
    ''' Writes MonThème into the theme list at Id_Thème and saves it. When the form itself was the
    ''' selection, it recolours this form and the open FormDgt, FormQAS and FormDAS. The selection
    ''' is then cleared.
    ''' </summary>
    Private Sub MAJ_Thème()
        ' MAJ de la listes des couleurs pour le thème en cours
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With

        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_RAS"
                Colorer_Me()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_Me()
                If FormQAS IsNot Nothing Then FormQAS.Colorer_Me()
                If FormDAS IsNot Nothing Then FormDAS.Colorer_Me()
            Case Else
        End Select

        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' After the palette dialog is confirmed, CoulForB chooses between the back and fore colour.
    ''' Only the "Form_RAS" selection is handled, and MAJ_Thème runs only when something is
    ''' selected.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_RAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_RAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' The same as PAL1_TSMI_Click, except that it opens the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_RAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_RAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If

    End Sub

    ''' <summary>
    ''' Only presses on the form's own surface raise this event, not presses on its buttons. The
    ''' palette items therefore change colours only after the form body has been pressed.
    ''' </summary>
    Private Sub Form_RAS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_RAS"
    End Sub

End Class
