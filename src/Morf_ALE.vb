' Builds and refreshes a narrow fixed-width side form that shows, for each of LiDAllMax lines, a
' name label with a second label under it, plus a solution label at the top and a total-gap pair
' at the bottom. Construire must run once to create the labels; Repeindre only rewrites the text
' and colours of those labels, so calling it first would hit empty array slots. Both methods take
' the label texts from the entry mapped to each line by KlsAll.IdDgt_Lin, and both copy the
' solution text from MorfAnt.Bttn_Sol and sum the gaps. Closing the form clears the shared FormALE
' reference.
Imports WindowsApplication.OBase
Imports WindowsApplication.BBase
Imports System.Drawing

Partial Public Class Morf_ALE

    ''' <summary>
    ''' Indexed by line number; slots stay Nothing until Construire fills them.
    ''' </summary>
    Public LblNom(LiDAllMax - 1) As Label
    Public LBlqre(LiDAllMax - 1) As Label
    Public Lbl_Sol As Label
    Private Bttn_TitrEcarTot As Label
    Private Lbl_EcarTot As Label
    ''' <summary>
    ''' Left x offset shared by every label; with labels 100 wide, this keeps them inside the
    ''' 102-pixel form.
    ''' </summary>
    Private Inters As Integer = 1

    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            ' The NoBGa setting picks the tiled image; otherwise the current theme colours apply.
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Tile
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Re-sizes both arrays using the value LiDAllMax has when the form is constructed.
        ReDim LblNom(LiDAllMax - 1)
        ReDim LBlqre(LiDAllMax - 1)
        Colorer_Me()

    End Sub

    Private Sub Creer_Lbl_Sol()
        Lbl_Sol = New Label()
        With Lbl_Sol
            .Location = New Point(Inters, Hmrg_Bord_BttnPrs)
            .Name = "Lbl_Sol"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, LblJrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Chocolate
            .ForeColor = Color.LightYellow
        End With
        Me.Controls.Add(Lbl_Sol)
    End Sub

    Private Sub Creer_GroupeBas()
        Bttn_TitrEcarTot = New Label()
        With Bttn_TitrEcarTot
            ' Places the title below all line rows: the margin, 4 extra pixels, then LiDAllMax row
            ' pitches, so with 3 lines it starts 4 pixels below where a fourth name label would
            ' go.
            .Location = New Point(Inters, HMrg_Bord_Pln + 4 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
            .Name = "TitrEcarTot"
            .Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            .Size = New Size(100, LblLLC_Hau + 6)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = LBase.EcarTot_Txt
            .BackColor = Me.BackColor
            .ForeColor = System.Drawing.Color.Black
        End With
        Me.Controls.Add(Bttn_TitrEcarTot)

        Lbl_EcarTot = New Label()
        With Lbl_EcarTot
            .Location = New Point(Inters, Bttn_TitrEcarTot.Location.Y + Bttn_TitrEcarTot.Size.Height + 4)
            .Name = "EcarTot"
            .Size = New Size(100, LblLLC_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
        End With
        Me.Controls.Add(Lbl_EcarTot)

    End Sub

    Private Sub Colorer_LBlqre(iLin As Integer)
        With LBlqre(iLin)
            ' An entry with ARenfort set gets the reinforcement colours, overriding the normal
            ' colours for this label.
            If Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            End If
        End With
    End Sub

    Private Sub Creer_LBlqre(Lin As Integer)
        LBlqre(Lin) = New Label()
        With LBlqre(Lin)
            ' Row top plus one name-label height, so each second label sits directly under its
            ' name label in the same row pitch.
            .Location = New Point(Inters, (HMrg_Bord_Pln + BttnAllLLc_Hau) + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(100, LblLLC_Hau)
            .Name = "Pre" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).PrenomDgt
            Colorer_LBlqre(Lin)
        End With
        Me.Controls.Add(LBlqre(Lin))
    End Sub

    Private Sub Colorer_LblNom(iLin As Integer)
        With LblNom(iLin)
            If Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With
    End Sub

    Private Sub Creer_LblNom(Lin As Integer)
        LblNom(Lin) = New Label()
        With LblNom(Lin)
            .Location = New Point(Inters, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Name = "Nom" & Lin
            .Font = New Font("Courier New", 8, FontStyle.Bold)
            .Size = New Size(100, BttnAllLLc_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(Lin)).NomDgt
        End With
        ' Colouring runs after the text is set and before the label is added to the form.
        Colorer_LblNom(Lin)
        Me.Controls.Add(LblNom(Lin))


    End Sub

    Public Sub Repeindre()
        Me.Location = New Point(0, 0)
        Dim EcarTotal As Integer
        For iLin As Integer = 0 To LiDAllMax - 1
            LblNom(iLin).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iLin)).NomDgt
            Colorer_LblNom(iLin)
            LBlqre(iLin).Text = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iLin)).PrenomDgt
            Colorer_LBlqre(iLin)
        Next iLin

        ' Without MorfAnt, the solution and total labels keep their earlier text.
        If MorfAnt Is Nothing = False Then
            ' The solution label shows only when LstSol has at least one item.
            Lbl_Sol.Visible = KlsAll.LstSol.Count > 0
            ' Strips the first 12 characters only when the text has at least 12, because Remove(0,
            ' 12) throws on shorter text; a 15-character text leaves its last 3 characters, and
            ' exactly 12 leaves an empty string.
            If MorfAnt.Bttn_Sol.Text.Length < 12 = False Then
                Lbl_Sol.Text = MorfAnt.Bttn_Sol.Text.Remove(0, 12)
            End If

            For indDgt As Integer = 0 To LiDAllMax - 1
                ' Entries whose DgtRen is True are skipped, and absolute values are added, so gaps
                ' of -5 and 3 give 8.
                If KlsAll.DgtRen(indDgt) = False Then EcarTotal += Math.Abs(KlsAll.EcarDe_VisOtt(indDgt))
            Next indDgt

            ' With no lines the label is blanked instead of showing a formatted zero.
            If LiDAllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(EcarTotal)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If
        ' Show makes the form visible if it was hidden, and Refresh then repaints the updated
        ' labels at once.
        Me.Show()
        Me.Refresh()
    End Sub

    Public Sub Construire()

        ' Equal size, minimum and maximum stop the user from resizing the form.
        Me.Size = New Size(102, HauFormALL)
        Me.MaximumSize = New Size(102, HauFormALL)
        Me.MinimumSize = New Size(102, HauFormALL)
        Me.Text = NomSessEnCours
        Me.Location = New Point(0, 0)

        ' The solution label is created first, at the top margin above the line rows.
        Creer_Lbl_Sol()

        Dim EcarTotal As Integer = 0

        For Lin As Integer = 0 To LiDAllMax - 1
            Creer_LBlqre(Lin)
            Creer_LblNom(Lin)
        Next Lin

        Creer_GroupeBas()

        If MorfAnt Is Nothing = False Then
            Lbl_Sol.Visible = (KlsAll.LstSol.Count > 0)
            If MorfAnt.Bttn_Sol.Text.Length < 12 = False Then
                Lbl_Sol.Text = MorfAnt.Bttn_Sol.Text.Remove(0, 12)
            End If

            For indDgt As Integer = 0 To LiDAllMax - 1
                If KlsAll.DgtRen(indDgt) = False Then EcarTotal += Math.Abs(KlsAll.EcarDe_VisOtt(indDgt))
            Next indDgt

            If LiDAllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(EcarTotal)
            Else
                Lbl_EcarTot.Text = ""
            End If
        End If
        Me.Refresh()
    End Sub

    Private Sub Form_ALE_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing the shared reference means code that tests FormALE sees Nothing once this form
        ' is closed.
        FormALE = Nothing
    End Sub

    Private Sub Form_ALE_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
