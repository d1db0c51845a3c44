''' <summary>
''' Displays a fixed 102-pixel column that pairs each planning line of OBase.ClsYll with the name
''' and first name of the lstDgt entry chosen by ClsYll.IdDgt_Lin. A pseudo-Sol label sits above the
''' lines and a total-gap title and value sit below them. New sizes the arrays and colours the form,
''' and Construire creates every control exactly once. Repeindre refreshes texts, colours and totals
''' on those same controls and shows the form. The YRenfort flag of each entry selects its Renfort
''' colours. FormClosed resets OBase.FormYLE.
''' </summary>
Public Class Form_YLE
#Region "Déclarations"

    Public Lbl_Sol As Label 'Étiquette pour le pseudo Sol du cha*g*ment de ligne
    ''' <summary>
    ''' One slot per line, indices 0 to LiDYllMax - 1, empty until Construire fills them.
    ''' </summary>
    Public LblNom(OBase.LiDYllMax - 1) As Label    'Noms des Joueurs sur les Lignes
    Public LblPre(OBase.LiDYllMax - 1) As Label     'Prénoms des Joueurs sur les Lignes
    Private Bttn_TitrEcarTot As Label
    Private Lbl_EcarTot As Label

    ''' <summary>
    ''' Common x position; 100-pixel controls inside the 102-pixel form keep a 1-pixel border on
    ''' each side.
    ''' </summary>
    Private Inters As Integer = 1

#End Region

#Region "Démarrage"

    ''' <summary>
    ''' With WhitBG on, the tiled background comes from OBase.BGList at index NoBGy and the Yll
    ''' theme colours are not applied; with it off, the image is cleared and those colours are used.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImage = Nothing
            BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
            ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
        End If
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ReDim LblNom(OBase.LiDYllMax - 1)
        ReDim LblPre(OBase.LiDYllMax - 1)

        ' Coloured before the controls exist, so Creer_GroupeBas later copies the already-themed
        ' BackColor.
        Colorer_Me()

    End Sub

    ''' <summary>
    ''' Unlike the button on the other form, this is a plain Label; its caption and visibility are
    ''' filled in later from FormYNT.
    ''' </summary>
    Private Sub Creer_Lbl_Sol()

        '/////////////////////////////////////////// Créer_Lbl_Sol ///////////////////////////////////////////

        Lbl_Sol = New Label
        With Lbl_Sol
            .Location = New Point(Inters, OBase.Hmrg_Bord_BttnPrs)
            .Name = "Lbl_Sol"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, OBase.LblJrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Chocolate
            .ForeColor = Color.LightYellow
        End With
        Controls.Add(Lbl_Sol)

        '/////////////////////////////////////////// Créer_Lbl_Sol ///////////////////////////////////////////

    End Sub

    Private Sub Colorer_LblPre(ByVal iLin As Integer)
        With LblPre(iLin)
            ' IdDgt_Lin turns the line index into a lstDgt index; YRenfort picks the Renfort pair,
            ' otherwise the first-name pair. LblPre(iLin) must already exist.
            If OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
            End If
        End With
    End Sub

    Private Sub Creer_LblPre(ByVal Lin As Integer)

        '/////////////////////////////////////////// Créer_LblPre ///////////////////////////////////////////

        LblPre(Lin) = New Label
        With LblPre(Lin)
            .Location = New Point(Inters, OBase.HMrg_Bord_Pln + OBase.BttnYllLLc_Hau + Lin * (OBase.BttnYllLLc_Hau + OBase.SautLblYll))
            .Size = New Size(100, OBase.LblLLC_Hau)
            .Name = "Pre" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).PrenomDgt
            ' Called inside the With block, which is valid only because the array slot was
            ' assigned just above.
            Colorer_LblPre(Lin)
        End With
        Controls.Add(LblPre(Lin))

        '/////////////////////////////////////////// Créer_LblPre ///////////////////////////////////////////

    End Sub

    Private Sub Colorer_LblNom(ByVal iLin As Integer)
        With LblNom(iLin)
            If OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End With
    End Sub

    Private Sub Creer_LblNom(ByVal Lin As Integer)

        '/////////////////////////////////////////// Créer_LblNom ///////////////////////////////////////////

        LblNom(Lin) = New Label
        With LblNom(Lin)
            ' Line blocks are BttnYllLLc_Hau + SautLblYll pixels tall, with the name at the top of
            ' each block.
            .Location = New Point(Inters, OBase.HMrg_Bord_Pln + Lin * (OBase.BttnYllLLc_Hau + OBase.SautLblYll))
            .Name = "Nom" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Bold)
            .Size = New Size(100, OBase.BttnYllLLc_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).NomDgt
        End With
        Colorer_LblNom(Lin)
        Controls.Add(LblNom(Lin))

        '/////////////////////////////////////////// Créer_LblNom ///////////////////////////////////////////

    End Sub

    Private Sub Creer_GroupeBas()

        '/////////////////////////////////////////// Créer_GroupeBas ///////////////////////////////////////////

        Bttn_TitrEcarTot = New Label
        With Bttn_TitrEcarTot
            ' Starts 4 pixels past the end of the last line block; with margin 10, LiDYllMax = 4,
            ' height 20 and gap 15 that is y = 154.
            .Location = New Point(Inters, 4 + OBase.HMrg_Bord_Pln + OBase.LiDYllMax * (OBase.BttnYllLLc_Hau + OBase.SautLblYll))
            .Name = "TitrEcarTot"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, OBase.LblLLC_Hau + 6)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = LBase.EcarTot_Txt
            ' Snapshot of the form colour at creation; later theme changes leave it as is.
            .BackColor = BackColor
            .ForeColor = Color.Black
        End With
        Controls.Add(Bttn_TitrEcarTot)

        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            ' Placed 4 pixels beneath the title's bottom edge.
            .Location = New Point(Inters, Bttn_TitrEcarTot.Location.Y + Bttn_TitrEcarTot.Size.Height + 4)
            .Name = "EcarTot"
            .Size = New Size(100, OBase.LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
        End With
        Controls.Add(Lbl_EcarTot)

        '/////////////////////////////////////////// Créer_GroupeBas ///////////////////////////////////////////

    End Sub

    ''' <summary>
    ''' Relies on the controls created by Construire. It refreshes every line in place so that a
    ''' remapped IdDgt_Lin or a changed YRenfort is reflected, then resets the position to the
    ''' origin.
    ''' </summary>
    Public Sub Repeindre()
        Location = New Point(0, 0)
        For I = 0 To OBase.LiDYllMax - 1
            LblNom(I).Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(I)).NomDgt
            Colorer_LblNom(I)
            LblPre(I).Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(I)).PrenomDgt
            Colorer_LblPre(I)
        Next

        If Not OBase.FormYNT Is Nothing Then
            ' Hidden when ClsYll.LstSol is empty. The caption drops the first 12 characters of
            ' FormYNT's button text and stays as before when that text is shorter.
            Lbl_Sol.Visible = OBase.ClsYll.LstSol.Count > 0
            If FormYNT.Bttn_Sol.Text.Length >= 12 Then Lbl_Sol.Text = FormYNT.Bttn_Sol.Text.Remove(0, 12)
            Dim Ecart As Integer
            For I = 0 To OBase.LiDYllMax - 1
                ' Sums absolute values so that positive and negative gaps cannot offset each
                ' other, and excludes DgtRen lines: -4, 2 and 6 with the first flagged sum to 8.
                If Not OBase.ClsYll.DgtRen(I) Then Ecart = Ecart + Math.Abs(OBase.ClsYll.EcarDe_VisOtt(I)) 'Ecart de la cible par rapport au Plan
            Next
            ' Zero lines leave the value blank rather than formatting 0.
            If OBase.LiDYllMax > 0 Then
                Lbl_EcarTot.Text = OBase.MnsEnString(Ecart)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If

        ' Makes the form visible if needed and repaints at once.
        MyBase.Show()
        Me.Refresh()
    End Sub

    Public Sub Construire()
        ' Width and height are locked by giving the same minimum and maximum size.
        Me.Size = New Size(102, OBase.HauFormYLL)
        Me.MaximumSize = New System.Drawing.Size(102, OBase.HauFormYLL)
        Me.MinimumSize = New System.Drawing.Size(102, OBase.HauFormYLL)
        Text = OBase.NomSessEnCours
        Location = New Point(0, 0)

        ' Meant to run once; repeating it would add a second set of controls.
        Creer_Lbl_Sol()
        For J = 0 To OBase.LiDYllMax - 1         ' Créer                   les Prénoms des Joueurs dans le Planning
            Creer_LblPre(J)
            Creer_LblNom(J)
        Next

        Creer_GroupeBas()

        ' Fills the Sol label and the total exactly as Repeindre does, but leaves showing the form
        ' to the caller.
        If Not OBase.FormYNT Is Nothing Then
            Lbl_Sol.Visible = OBase.ClsYll.LstSol.Count > 0
            If FormYNT.Bttn_Sol.Text.Length >= 12 Then Lbl_Sol.Text = FormYNT.Bttn_Sol.Text.Remove(0, 12)
            Dim Ecart As Integer
            For I = 0 To OBase.LiDYllMax - 1
                If Not OBase.ClsYll.DgtRen(I) Then Ecart = Ecart + Math.Abs(OBase.ClsYll.EcarDe_VisOtt(I)) 'Ecart de la cible par rapport au Plan
            Next
            If OBase.LiDYllMax > 0 Then
                Lbl_EcarTot.Text = OBase.MnsEnString(Ecart)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If

        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Resets the shared reference so that code checking OBase.FormYLE sees the form as gone.
    ''' </summary>
    Private Sub Form_YLE_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        OBase.FormYLE = Nothing
    End Sub

    Private Sub Form_YLE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
