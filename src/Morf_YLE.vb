' Builds a narrow fixed-size form that shows one column of labels for the LiDYllMax lines. Each
' line has a bold label with NomDgt and, below it, a label with PrenomDgt, both read from
' Klsdgt.lstDgt through KlsYll.IdDgt_Lin. Construire must run once to create every label.
' Repeindre then rewrites their texts and colours and shows the form. When MorfYnt exists, the top
' label copies part of its Bttn_Sol text, and the bottom label shows a summed deviation. Closing
' the form clears the shared MorfYLE reference.
Partial Public Class Morf_YLE
    ''' <summary>
    ''' One slot per line, indexed 0 to LiDYllMax - 1. Repeindre and the Colorer_ methods expect
    ''' every slot to be filled, so Construire must have run first.
    ''' </summary>
    Public LblNom(LiDYllMax - 1) As Label
    Public LBlqre(LiDYllMax - 1) As Label

    Public Lbl_Sol As Label

    Private Bttn_TitrEcarTot As Label
    Private Lbl_EcarTot As Label

    ''' <summary>
    ''' Left offset shared by every label; 1 pixel plus a 100-pixel label width fits inside the
    ''' 102-pixel form.
    ''' </summary>
    Private Inters As Integer = 1
    ''' <summary>
    ''' Uses either the tiled image from BGList at index NoBGy or the current theme's colours.
    ''' Clearing BackgroundImage in the theme branch keeps an earlier image from covering BackColor.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormYll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
        End If
    End Sub

    Public Sub New()
        ' cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initalisation quelconque après l'appel InitializeComponent().
        ReDim LblNom(LiDYllMax - 1)
        ReDim LBlqre(LiDYllMax - 1)
        ' Runs before Construire, so the bottom title label later copies the form's BackColor as
        ' set here.
        Colorer_Me()
    End Sub

    Private Sub Creer_Lbl_Sol()
        Lbl_Sol = New Label
        With Lbl_Sol
            .Location = New Point(Inters, Hmrg_Bord_BttnPrs)
            .Name = "Lbl_Sol"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, LblJrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter

            .BackColor = Color.Chocolate
            .ForeColor = Color.LightYellow
        End With
        Controls.Add(Lbl_Sol)
    End Sub

    Private Sub Colorer_LBlqre(ByVal iLin As Integer)
        With LBlqre(iLin)
            ' A line whose entry has YRenfort set uses the shared Renfort colours; otherwise it
            ' uses the colours kept for this label kind.
            If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
            End If
        End With
    End Sub

    Private Sub Creer_LBlqre(ByVal Lin As Integer)
        LBlqre(Lin) = New Label
        With LBlqre(Lin)
            ' Each line takes BttnYllLLc_Hau + SautLblYll pixels of height, and this label sits
            ' just under that line's name label. For Lin = 2, y = HMrg_Bord_Pln + BttnYllLLc_Hau +
            ' 2 * (BttnYllLLc_Hau + SautLblYll).
            .Location = New Point(Inters, HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(100, LblLLC_Hau)
            .Name = "Pre" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = (Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).PrenomDgt)
            Colorer_LBlqre(Lin)
        End With
        Controls.Add(LBlqre(Lin))
    End Sub

    Private Sub Colorer_LblNom(ByVal iLin As Integer)
        With LblNom(iLin)
            If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If

        End With
    End Sub

    Private Sub Creer_LblNom(ByVal Lin As Integer)
        LblNom(Lin) = New Label
        With LblNom(Lin)
            .Location = New Point(Inters, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Name = "Nom" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Bold)
            .Size = New Size(100, BttnYllLLc_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = (Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).NomDgt)
        End With
        Colorer_LblNom(Lin)
        Controls.Add(LblNom(Lin))
    End Sub

    Private Sub Creer_GroupeBas()
        Bttn_TitrEcarTot = New Label
        With Bttn_TitrEcarTot
            ' Placed 4 pixels into the slot that would belong to line index LiDYllMax, which is
            ' just past the last line.
            .Location = New Point(Inters, 4 + HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Name = "TitrEcarTot"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, LblLLC_Hau + 6)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = EcarTot_Txt
            ' Copies the form's colour only once, at creation. Repeindre does not update it.
            .BackColor = BackColor
            .ForeColor = Color.Black
        End With
        Controls.Add(Bttn_TitrEcarTot)

        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            ' Stacked 4 pixels below the bottom edge of the title label.
            .Location = New Point(Inters, Bttn_TitrEcarTot.Location.Y + Bttn_TitrEcarTot.Size.Height + 4)
            .Name = "EcarTot"
            .Size = New Size(100, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
        End With
        Controls.Add(Lbl_EcarTot)
    End Sub

    ''' <summary>
    ''' Refreshes the existing labels in place and adds none, so the form's layout stays as
    ''' Construire built it.
    ''' </summary>
    Public Sub Repeindre()
        Location = New Point(0, 0)
        For i = 0 To LiDYllMax - 1
            LblNom(i).Text = (Klsdgt.lstDgt(KlsYll.IdDgt_Lin(i)).NomDgt)
            Colorer_LblNom(i)
            LBlqre(i).Text = (Klsdgt.lstDgt(KlsYll.IdDgt_Lin(i)).PrenomDgt)
            Colorer_LBlqre(i)
        Next
        Dim EcarTot As Integer
        If MorfYnt IsNot Nothing Then
            Lbl_Sol.Visible = KlsYll.LstSol.Count > 0
            ' Strips the first 12 characters only when the text is at least that long, because
            ' Remove(0, 12) on a shorter string throws. With exactly 12 characters the label
            ' becomes empty. With fewer, it keeps its earlier text.
            If Not (MorfYnt.Bttn_Sol.Text.Length < 12) Then
                Lbl_Sol.Text = MorfYnt.Bttn_Sol.Text.Remove(0, 12)
            End If
            For i = 0 To LiDYllMax - 1
                If Not KlsYll.DgtRen(i) Then
                    ' Lines flagged by DgtRen are skipped. For example, deviations 3, -5 and 2
                    ' with the third flagged give 3 + 5 = 8.
                    EcarTot += Math.Abs(KlsYll.EcarDe_VisOtt(i))
                End If
            Next
            ' With no lines, the label is left blank instead of showing a formatted zero.
            If LiDYllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(EcarTot)
            Else
                Lbl_EcarTot.Text = ""
            End If

        End If
        Show()
        Refresh()
    End Sub

    Public Sub Construire()
        ' Setting the minimum and maximum to the same size as the form stops the user from
        ' resizing it.
        Size = New Size(102, HauFormYLL)
        MaximumSize = New Size(102, HauFormYLL)
        MinimumSize = New Size(102, HauFormYLL)

        Text = NomSessEnCours
        Location = New Point(0, 0)

        ' All labels must exist before the MorfYnt block below writes into Lbl_Sol and
        ' Lbl_EcarTot.
        Creer_Lbl_Sol()
        For lignum = 0 To LiDYllMax - 1
            Creer_LBlqre(lignum)
            Creer_LblNom(lignum)
        Next
        Creer_GroupeBas()

        ' Does the same work as Repeindre's MorfYnt block but does not call Show.
        If MorfYnt IsNot Nothing Then
            Lbl_Sol.Visible = KlsYll.LstSol.Count > 0
            If Not (MorfYnt.Bttn_Sol.Text.Length < 12) Then
                Lbl_Sol.Text = MorfYnt.Bttn_Sol.Text.Remove(0, 12)
            End If
            Dim EcarTot As Integer
            For i = 0 To LiDYllMax - 1
                If Not KlsYll.DgtRen(i) Then
                    EcarTot += Math.Abs(KlsYll.EcarDe_VisOtt(i))
                End If

            Next

            If LiDYllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(EcarTot)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If

        Refresh()

    End Sub

    Private Sub Form_YLE_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared reference so other code can tell that this form is gone and create a
        ' new one.
        MorfYLE = Nothing
    End Sub

    Private Sub Form_YLE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
