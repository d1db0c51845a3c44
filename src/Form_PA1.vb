''' <summary>
''' Shows a color palette dialog. The constructor creates 280 flat swatch buttons in 16 columns and
''' colors them with a 6×6×6 cube followed by grey, red, green and blue ramps. It then fits the
''' toggle, OK and Cancel buttons into the two empty rows under the last four columns. Clicking a
''' swatch copies its BackColor into the public CoulEnCours, and the toggle flips the public
''' CoulForBack and its caption. OK and Cancel set DialogResult and close.
''' </summary>
Public Class Form_PA1

    ''' <summary>
    ''' Highest index, so 280 buttons. It must match the sum of BttnCoul_ParCol and the count of
    ''' colors AttriCoul_ABttn assigns (216 + 4×16).
    ''' </summary>
    Private Const BttnCoulMax = 279
    Private BttnCoul(BttnCoulMax) As Button
    Private Const MaxLin_pourCoul = 18
    Private Const MaxCol_pourCoul = 16
    ''' <summary>
    ''' Swatches per column, filled in the constructor: 12 columns of 18 and 4 of 16, 280 in all.
    ''' </summary>
    Private BttnCoul_ParCol(MaxCol_pourCoul - 1) As Integer

    ''' <summary>
    ''' Flipped by BttnForeBack; selects which LBase caption the toggle shows.
    ''' </summary>
    Public CoulForBack As Boolean = True
    Public CoulEnCours As Color
    Private Lar_BttnCoul As Integer = 48
    Private Hau_BttnCoul As Integer = 15
    Private Inter As Integer = 5

    ''' <summary>
    ''' Shared Paint handler for the three command buttons that draws a raised border over the whole
    ''' button after its own painting. Width and Height are read from sender late bound.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        'trace la bordure 3D
        ControlPaint.DrawBorder3D( _
        e.Graphics, New Rectangle(0, 0, sender.Width, _
        sender.Height), Border3DStyle.Raised)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Takes no parameters and relies on relaxed delegate matching for MouseClick. A clicked button
    ''' takes focus, so the focused swatch is the clicked one. If none is focused, index 0 is used.
    ''' </summary>
    Private Sub BttnCoul_Clicked()
        Dim BttnClick_seq As Integer
        For k = 0 To BttnCoulMax
            If BttnCoul(k).Focused Then
                BttnClick_seq = k
                Exit For
            End If
        Next
        CoulEnCours = BttnCoul(BttnClick_seq).BackColor
    End Sub


    Private Sub Creer_BttnCoul(i As Integer)
        Dim i_seq As Integer
        Dim k As Integer
        BttnCoul(i) = New Button
        i_seq = 0
        With BttnCoul(i)
            ' i_seq holds the first index of column k, and the column whose range holds i gives x
            ' = 10 + k*53 and y = 10 + row*20. Example: i = 20 falls in column 1 (18..35) at row
            ' 2, so (63, 50).
            For k = 0 To MaxCol_pourCoul - 1
                If i >= i_seq And i < (i_seq + BttnCoul_ParCol(k)) Then
                    .Location = New Point(10 + k * (Lar_BttnCoul + Inter), 10 + (i - i_seq) * (Hau_BttnCoul + Inter))
                End If
                i_seq += BttnCoul_ParCol(k)
            Next
            .Size = New Size(Lar_BttnCoul, Hau_BttnCoul)
            .Name = "Coul_" & i
            .FlatStyle = FlatStyle.Flat
        End With
        Me.Controls.Add(BttnCoul(i))
        AddHandler BttnCoul(i).MouseClick, AddressOf BttnCoul_Clicked
    End Sub

    Private Sub AttriCoul_ABttn()
        Dim Rouge As Byte
        Dim Vert As Byte
        Dim Bleu As Byte
        Dim v, r, b As Integer
        v = 0 : b = 0
        ' Six levels per channel (0, 51, ..., 255). The outer loop sets green, the middle red and
        ' the inner blue, so index = g*36 + r*6 + b, and the 216 entries fill the first 12 columns
        ' exactly.
        For r = 0 To 5
            Vert = r * 51
            For b = 0 To 5
                Rouge = b * 51
                For bb = 0 To 5
                    Bleu = bb * 51
                    BttnCoul(v).BackColor = Color.FromArgb(255, Rouge, Vert, Bleu)
                    v += 1
                Next
            Next
        Next
        ' Four ramps of 16 steps (0, 17, ..., 255) cover indices 216..279, giving grey, red, green
        ' and blue, one per last column.
        For r = 0 To 255 Step 17
            BttnCoul(v).BackColor = Color.FromArgb(255, r, r, r)
            v += 1
        Next
        For r = 0 To 255 Step 17
            BttnCoul(v).BackColor = Color.FromArgb(255, r, 0, 0)
            v += 1
        Next
        For r = 0 To 255 Step 17
            BttnCoul(v).BackColor = Color.FromArgb(255, 0, r, 0)
            v += 1
        Next
        For r = 0 To 255 Step 17
            BttnCoul(v).BackColor = Color.FromArgb(255, 0, 0, r)
            v += 1
        Next
    End Sub

    Private Sub Affiche_BttnForeBack()
        If CoulForBack Then
            BttnForeBack.Text = LBase.Form_AIN_Fond_Txt
        Else
            BttnForeBack.Text = LBase.Form_AIN_Texte_Txt
        End If
    End Sub

    Private Sub BttnForeBack_Click(sender As Object, e As EventArgs) Handles BttnForeBack.Click
        CoulForBack = Not CoulForBack
        Affiche_BttnForeBack()
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Dim Larg_PnlCoul, Haut_PnlCoul As Integer
        Dim Larg_Bt_Fond As Integer
        Dim Haut_Bt_Fond As Integer
        Dim i As Integer
        BttnCoul_ParCol(0) = MaxLin_pourCoul
        BttnCoul_ParCol(1) = MaxLin_pourCoul
        BttnCoul_ParCol(2) = MaxLin_pourCoul
        BttnCoul_ParCol(3) = MaxLin_pourCoul
        BttnCoul_ParCol(4) = MaxLin_pourCoul
        BttnCoul_ParCol(5) = MaxLin_pourCoul
        BttnCoul_ParCol(6) = MaxLin_pourCoul
        BttnCoul_ParCol(7) = MaxLin_pourCoul
        BttnCoul_ParCol(8) = MaxLin_pourCoul
        BttnCoul_ParCol(9) = MaxLin_pourCoul
        BttnCoul_ParCol(10) = MaxLin_pourCoul
        BttnCoul_ParCol(11) = MaxLin_pourCoul
        BttnCoul_ParCol(12) = 16
        BttnCoul_ParCol(13) = 16
        BttnCoul_ParCol(14) = 16
        BttnCoul_ParCol(15) = 16
        AddHandler OK_Button.Paint, AddressOf Bttn_Paint3D
        AddHandler Cancel_Button.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnForeBack.Paint, AddressOf Bttn_Paint3D
        Larg_PnlCoul = (Lar_BttnCoul + Inter) * MaxCol_pourCoul
        Haut_PnlCoul = (Hau_BttnCoul + Inter) * MaxLin_pourCoul
        For i = 0 To BttnCoulMax
            Creer_BttnCoul(i)
        Next
        ' Four swatch widths plus 3 gaps (207) by two rows plus a gap (35): the space left under
        ' the 16-swatch columns.
        Larg_Bt_Fond = 4 * Lar_BttnCoul + 3 * Inter
        Haut_Bt_Fond = 2 * Hau_BttnCoul + Inter
        With PanelOk
            ' Gives (646, 330), which is column 12's x and row 16's y, so the panel fills exactly
            ' that gap.
            .Location = New Point(Larg_PnlCoul + Inter - Larg_Bt_Fond, Haut_PnlCoul + Inter - Haut_Bt_Fond)
            .Size = New Size(Larg_Bt_Fond, Haut_Bt_Fond)
        End With
        ' Splits the panel into 16 units (CInt(203/16) = 13): 7 go to the toggle and 3 to OK, and
        ' Cancel takes the rest (207 - 134 = 73).
        Dim larg_Bt As Integer = CInt((Larg_Bt_Fond - 4) / 16)
        With BttnForeBack
            .Location = New Point(0, 4)
            .Size = New Size(7 * larg_Bt, Haut_Bt_Fond - 8)
        End With
        With OK_Button
            .Location = New Point(BttnForeBack.Location.X + BttnForeBack.Size.Width + 2, 4)
            .Size = New Size(3 * larg_Bt, Haut_Bt_Fond - 8)
        End With
        With Cancel_Button
            .Location = New Point(OK_Button.Location.X + OK_Button.Size.Width + 2, 4)
            .Size = New Size(Larg_Bt_Fond - .Location.X, Haut_Bt_Fond - 8)
            .Text = LBase.COMForm_BttnAnnul_Txt
        End With

        Me.Size = New Size(Larg_PnlCoul + 15, Haut_PnlCoul + 15)

        ' Must follow button creation, since it writes to every array entry. The initial choice is
        ' button 0, which is black.
        AttriCoul_ABttn()
        CoulEnCours = BttnCoul(0).BackColor
        Affiche_BttnForeBack()

    End Sub

End Class
