''' <summary>
''' Shows a narrow fixed-width column of player names and first names, one pair per line of the
''' OBase.ClsAll planning, with a top pseudo-Sol button and a bottom total-gap block. The
''' constructor sizes the label arrays and applies the background. Construire then builds every
''' control once. Repeindre later rewrites texts and colours in place and shows the form. Each line
''' index goes through ClsAll.IdDgt_Lin to pick the OBase.ClsDgt.lstDgt entry whose NomDgt,
''' PrenomDgt and ARenfort drive that line. Closing the form clears OBase.FormALE.
''' </summary>
Public Class Form_ALE

#Region "Démarrage"

    ''' <summary>
    ''' When the WhitBG setting is on, the background is the OBase.BGList image at index NoBGa,
    ''' tiled, and the theme colours are left untouched; otherwise the image is removed and the
    ''' theme's form colours are applied.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImage = Nothing
            BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
            ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
        End If
    End Sub

    ''' <summary>
    ''' Both arrays hold one slot per planning line (indices 0 to LiDAllMax - 1); they stay empty
    ''' until Construire creates the labels.
    ''' </summary>
    Public LblNom(OBase.LiDAllMax - 1) As Label    'Noms des Joueurs sur les Lignes
    Public LblPre(OBase.LiDAllMax - 1) As Label     'Prénoms des Joueurs sur les Lignes
    Public Bttn_Sol As Button 'Bouton pour le pseudo Sol du cha*g*ment de ligne
    Private Bttn_TitrEcarTot As Label
    Private Lbl_EcarTot As Label

    ''' <summary>
    ''' Left x offset shared by every control; with 100-pixel-wide controls in a 102-pixel form this
    ''' leaves 1 pixel on each side.
    ''' </summary>
    Private Inters As Integer = 1

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        ReDim LblNom(OBase.LiDAllMax - 1)
        ReDim LblPre(OBase.LiDAllMax - 1)

        ' Runs before any control exists, so the BackColor that Creer_GroupeBas later copies into
        ' the title label is already the themed one.
        Colorer_Me()

    End Sub

    ''' <summary>
    ''' The button sits at the top margin Hmrg_Bord_BttnPrs; its text and visibility are set
    ''' afterwards by Construire and Repeindre.
    ''' </summary>
    Private Sub Creer_Bttn_Sol()

        '/////////////////////////////////////////// Créer_Bttn_Sol ///////////////////////////////////////////

        Bttn_Sol = New Button
        With Bttn_Sol
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Location = New Point(Inters, OBase.Hmrg_Bord_BttnPrs)
            .Name = "Bttn_Sol"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, OBase.LblJrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Chocolate
            .ForeColor = Color.LightYellow
        End With
        Controls.Add(Bttn_Sol)

        '/////////////////////////////////////////// Créer_Bttn_Sol ///////////////////////////////////////////

    End Sub

    Private Sub Creer_GroupeBas()

        '/////////////////////////////////////////// Créer_GroupeBas ///////////////////////////////////////////

        Bttn_TitrEcarTot = New Label
        With Bttn_TitrEcarTot
            ' Places the title just below the last line: with HMrg_Bord_Pln = 10, LiDAllMax = 3,
            ' BttnAllLLc_Hau = 20 and SautLblAll = 15, y = 4 + 10 + 3 * 35 = 119.
            .Location = New Point(Inters, 4 + OBase.HMrg_Bord_Pln + OBase.LiDAllMax * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Name = "TitrEcarTot"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, OBase.LblLLC_Hau + 6)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = LBase.EcarTot_Txt
            ' Copies the form's current BackColor once, so a later theme change does not recolour
            ' this label.
            .BackColor = BackColor
            .ForeColor = Color.Black
        End With
        Controls.Add(Bttn_TitrEcarTot)

        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            ' Stacks the value 4 pixels under the title, whatever height the title gets.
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
    ''' The line index is mapped through IdDgt_Lin to a lstDgt entry; an entry with ARenfort set
    ''' gets the Renfort colours, any other gets the first-name colours. The label must already
    ''' exist.
    ''' </summary>
    Private Sub Colorer_LblPre(ByVal iLin As Integer)
        With LblPre(iLin)
            If OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            End If
        End With
    End Sub

    Private Sub Creer_LblPre(ByVal Lin As Integer)

        '/////////////////////////////////////////// Créer_LblPre ///////////////////////////////////////////

        LblPre(Lin) = New Label
        With LblPre(Lin)
            .Location = New Point(Inters, OBase.HMrg_Bord_Pln + OBase.BttnAllLLc_Hau + Lin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Size = New Size(100, OBase.LblLLC_Hau)
            .Name = "Pre" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Lin)).PrenomDgt
            ' Works only because LblPre(Lin) was assigned above, since Colorer_LblPre reads the
            ' label back from the array.
            Colorer_LblPre(Lin)
        End With
        Controls.Add(LblPre(Lin))

        '/////////////////////////////////////////// Créer_LblPre ///////////////////////////////////////////

    End Sub

    Private Sub Colorer_LblNom(ByVal iLin As Integer)
        With LblNom(iLin)
            If OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With
    End Sub

    Private Sub Creer_LblNom(ByVal Lin As Integer)

        '/////////////////////////////////////////// Créer_LblNom ///////////////////////////////////////////

        LblNom(Lin) = New Label
        With LblNom(Lin)
            ' Each line occupies BttnAllLLc_Hau + SautLblAll pixels, and the name label is at the
            ' top of that block.
            .Location = New Point(Inters, OBase.HMrg_Bord_Pln + Lin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Name = "Nom" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Bold)
            .Size = New Size(100, OBase.BttnAllLLc_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Lin)).NomDgt
        End With
        Colorer_LblNom(Lin)
        Controls.Add(LblNom(Lin))

        '/////////////////////////////////////////// Créer_LblNom ///////////////////////////////////////////

    End Sub
    ''' <summary>
    ''' Expects Construire to have run, since it only updates existing labels. It re-reads every
    ''' line so that a changed IdDgt_Lin mapping or Renfort flag shows up without recreating
    ''' controls, then moves the form back to the origin.
    ''' </summary>
    Public Sub Repeindre()
        Location = New Point(0, 0)
        For I = 0 To OBase.LiDAllMax - 1
            LblNom(I).Text = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(I)).NomDgt
            Colorer_LblNom(I)
            LblPre(I).Text = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(I)).PrenomDgt
            Colorer_LblPre(I)
        Next

        If Not OBase.FormANT Is Nothing Then
            ' Visible only when ClsAll.LstSol has entries. The text is FormANT's button text minus
            ' its first 12 characters; shorter text leaves the previous caption unchanged, and
            ' exactly 12 gives an empty caption.
            Bttn_Sol.Visible = OBase.ClsAll.LstSol.Count > 0
            If FormANT.Bttn_Sol.Text.Length >= 12 Then Bttn_Sol.Text = FormANT.Bttn_Sol.Text.Remove(0, 12)
            Dim Ecart As Integer
            For I = 0 To OBase.LiDAllMax - 1
                ' Adds absolute gaps so that early and late lines do not cancel, skipping lines
                ' where DgtRen is set: gaps -3, 5 and 7 with the third line flagged give 8.
                If Not OBase.ClsAll.DgtRen(I) Then Ecart = Ecart + Math.Abs(OBase.ClsAll.EcarDe_VisOtt(I)) 'Ecart de la cible par rapport au Plan
            Next
            ' With no lines the box stays empty instead of showing a formatted zero.
            If OBase.LiDAllMax > 0 Then
                Lbl_EcarTot.Text = OBase.MnsEnString(Ecart)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If

        ' Shows the form even if it was hidden, then forces an immediate redraw.
        MyBase.Show()
        Me.Refresh()
    End Sub

    Public Sub Construire()
        ' Equal minimum and maximum sizes stop the user from resizing the form.
        Me.Size = New Size(102, OBase.HauFormALL)
        Me.MaximumSize = New Size(102, OBase.HauFormALL)
        Me.MinimumSize = New Size(102, OBase.HauFormALL)
        Text = OBase.NomSessEnCours
        Location = New Point(0, 0)

        ' Each control is added to Controls, so a second call would stack duplicate controls.
        Creer_Bttn_Sol()
        For J = 0 To OBase.LiDAllMax - 1         ' Créer                   les Prénoms des Joueurs dans le Planning
            Creer_LblPre(J)
            Creer_LblNom(J)
        Next
        '/////////////////////////////////////////// Créer_LblPrénoms ///////////////////////////////////////////

        Creer_GroupeBas()

        ' Same gap and Sol computation as Repeindre, but without showing the form.
        If Not OBase.FormANT Is Nothing Then
            Bttn_Sol.Visible = OBase.ClsAll.LstSol.Count > 0
            If FormANT.Bttn_Sol.Text.Length >= 12 Then Bttn_Sol.Text = FormANT.Bttn_Sol.Text.Remove(0, 12)
            Dim Ecart As Integer
            For I = 0 To OBase.LiDAllMax - 1
                If Not OBase.ClsAll.DgtRen(I) Then Ecart = Ecart + Math.Abs(OBase.ClsAll.EcarDe_VisOtt(I)) 'Ecart de la cible par rapport au Plan
            Next
            If OBase.LiDAllMax > 0 Then
                Lbl_EcarTot.Text = OBase.MnsEnString(Ecart)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If
        Me.Refresh()

    End Sub

#End Region

#Region "DisposeFormVisuHisto"

    ''' <summary>
    ''' Clears the shared reference so that other code holding OBase.FormALE no longer points at a
    ''' closed form.
    ''' </summary>
    Private Sub Form_ALE_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        OBase.FormALE = Nothing
    End Sub

#End Region

    Private Sub Form_ALE_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

    End Sub

End Class
