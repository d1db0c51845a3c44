' Builds the form's top strip of command buttons, reacts to the per-row toggle buttons and numeric
' limit boxes, and lays out each row's option controls. Every row index lin runs from 0 to
' LiDYllMax - 1 and is mapped to its record in Klsdgt.lstDgt through KlsYll.IdDgt_Lin(lin). The
' three limits shown per row (MyxDeTouVa, MyxVaConsec, MyxAmplit) are copied between those records
' and the up-down controls. The shared flag SaisieActive is switched off while the refresh
' routines assign values, so the change handlers only write user edits back to the records.
Imports WindowsApplication.BBase
Imports System.Media

Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chains the visible buttons left to right, each starting 1 pixel after the previous one's
    ''' right edge. For example, with BttnHaut_Lar = 40: Reset at x 1 and width 42, first Mémo at 44
    ''' and width 46, Chercher at 91 and width 54, second Mémo at 146 and width 46, and the delete
    ''' button at 193.
    ''' </summary>
    Private Sub Creer_GroupHaut()
        Dim Lin As Integer
        '#########################################
        'onglet
        '#########################################
        Bttn_Res = New System.Windows.Forms.Button()
        With Bttn_Res
            .Location = New System.Drawing.Point(1, 1)
            .Size = New System.Drawing.Size(BttnHaut_Lar + 2, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Res" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            ' Reset and Chercher are shown only when there is at least one row; with LiDYllMax = 0
            ' they stay hidden.
            .Text = "Reset" : .TextAlign = System.Drawing.ContentAlignment.MiddleCenter : .Visible = (LiDYllMax > 0)
            .ContextMenuStrip = Me.ContextMS_YNT
        End With
        AddHandler Bttn_Res.MouseDown, AddressOf Bttn_Res_MouseDown
        AddHandler Bttn_Res.MouseClick, AddressOf Bttn_Res_Clicked
        AddHandler Bttn_Res.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Res)

        Bttn_BackUpPrec = New System.Windows.Forms.Button
        With Bttn_BackUpPrec
            .Location = New System.Drawing.Point(Bttn_Res.Location.X + Bttn_Res.Size.Width + 1, 1)
            .Size = New System.Drawing.Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "KeepSol" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Mémo" : .TextAlign = System.Drawing.ContentAlignment.MiddleRight
            .ImageList = Me.LstIcones : .ImageIndex = 2 : .ImageAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.White
            ' Both Mémo buttons and the delete button start hidden, and nothing in this method
            ' shows them.
            .Visible = False
        End With
        AddHandler Bttn_BackUpPrec.MouseClick, AddressOf Bttn_BackUpPrec_Clicked
        AddHandler Bttn_BackUpPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BackUpPrec)

        Bttn_Che = New System.Windows.Forms.Button()
        With Bttn_Che
            .Location = New System.Drawing.Point(Bttn_BackUpPrec.Location.X + Bttn_BackUpPrec.Size.Width + 1, 1)
            .Size = New System.Drawing.Size(BttnHaut_Lar + 14, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Che" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Chercher" : .TextAlign = System.Drawing.ContentAlignment.MiddleCenter : .Visible = (LiDYllMax > 0)
            .ContextMenuStrip = Me.ContextMS_YNT
        End With
        AddHandler Bttn_Che.MouseDown, AddressOf Bttn_Che_MouseDown
        AddHandler Bttn_Che.MouseClick, AddressOf Bttn_Che_Clicked
        AddHandler Bttn_Che.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Che)

        Bttn_BackUpSuiv = New System.Windows.Forms.Button()
        With Bttn_BackUpSuiv
            .Location = New System.Drawing.Point(Bttn_Che.Location.X + Bttn_Che.Size.Width + 1, 1)
            .Size = New System.Drawing.Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "RestitSol" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Mémo" : .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            .ImageList = Me.LstIcones : .ImageIndex = 3 : .ImageAlign = ContentAlignment.MiddleRight
            .BackColor = Color.White
            .Visible = False
        End With
        AddHandler Bttn_BackUpSuiv.MouseClick, AddressOf Bttn_BackUpSuiv_Clicked
        AddHandler Bttn_BackUpSuiv.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BackUpSuiv)

        Bttn_SupprBackUp = New System.Windows.Forms.Button()
        With Bttn_SupprBackUp
            .Location = New System.Drawing.Point(Bttn_BackUpSuiv.Location.X + Bttn_BackUpSuiv.Size.Width + 1, 1)
            ' The last button takes whatever width remains up to LarFormANT minus MargEmpir, so
            ' its width depends on the buttons before it.
            .Size = New System.Drawing.Size(LarFormANT - .Location.X - MargEmpir, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "SupprSol" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = Me.LstIcones : .ImageIndex = 4 : .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = False
        End With
        AddHandler Bttn_SupprBackUp.MouseClick, AddressOf Bttn_SupprBackUp_Clicked
        AddHandler Bttn_SupprBackUp.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SupprBackUp)

        '########################################
        'en réserve
        '########################################
        Bttn_Fin = New System.Windows.Forms.Button() 'créé en réserve
        ' Bttn_Fin shares the Reset button's position (1, 1) and is created hidden, so the two
        ' occupy the same spot.
        With Bttn_Fin
            .Location = New System.Drawing.Point(1, 1)
            .Size = New System.Drawing.Size(BttnHaut_Lar, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Fin" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Arrêt" : .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .ForeColor = System.Drawing.Color.White
            .BackColor = System.Drawing.Color.Red
            .Visible = False
        End With
        AddHandler Bttn_Fin.MouseClick, AddressOf Bttn_Fin_Clicked
        AddHandler Bttn_Fin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Fin)

        Lin = CInt((EcarUtil - 2 - BttnHaut_Lar) / 2)
        Bttn_Blo = New System.Windows.Forms.Button()
        With Bttn_Blo
            ' Bttn_Blo starts right at Reset's right edge, with no 1-pixel gap, and stretches to
            ' the form width minus MargEmpir, covering the area of the middle buttons. It is
            ' created hidden.
            .Location = New System.Drawing.Point(Bttn_Res.Location.X + Bttn_Res.Size.Width, 1)
            .Size = New System.Drawing.Size((LarFormANT - 2 - MargEmpir) - Bttn_Res.Size.Width, LblOtt_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_Blo" : .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Informations" : .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .ForeColor = System.Drawing.Color.Black
            .BackColor = System.Drawing.Color.LightSteelBlue
            .Visible = False
        End With
        AddHandler Bttn_Blo.MouseClick, AddressOf Bttn_Blo_Clicked
        AddHandler Bttn_Blo.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Blo)
    End Sub


#Region "bttn_EcartDeVis"


    ''' <summary>
    ''' Takes no arguments and finds its row by scanning for the EcarDeVis button that has focus.
    ''' For that row it flips the record's YRenfort state, applies it with Init_Renf, saves it with
    ''' Enreg_EltDgt, and then recolours the dependent controls on every open form.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_Clicked()
        Dim lin As Integer
        For lin = 0 To LiDYllMax - 1
            If Bttn_EcarDeVis(lin).Focused Then
                ' MorfDgt is notified before the toggle, so it sees the record still in its
                ' previous state.
                If MorfDgt IsNot Nothing Then MorfDgt.ACTU_CheckRenfort(KlsYll.IdDgt_Lin(lin))

                ' The new row flag is the negation of the record's current YRenfort, so each click
                ' switches between the two states.
                KlsYll.DgtRen(lin) = Not Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)).YRenfort
                Klsdgt.Init_Renf(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), KlsYll.DgtRen(lin))
                Klsdgt.Enreg_EltDgt(KlsYll.IdDgt_Lin(lin))
                Colorer_Bttn_Nom(lin)
                MorfYll.Afficher_Compteurs()
                MorfYll.ColorLin_LblLLc(lin)
                Colorer_Bttn_Nom(lin)

                Rafraichir_EcarDeVisOtt()
                Colorer_Bttn_EcarDeVis(lin)
                BullAide_BttnEcarDeVis()

                ' In a single-line If, both calls after Then depend on the condition, so neither
                ' runs when MorfYtt is Nothing.
                If MorfYtt IsNot Nothing Then MorfYtt.Colorer_CptVis(lin) : MorfYtt.Colorer_CptAtt(lin)
                If MorfDYS IsNot Nothing Then
                    MorfDYS.ColorAll_LBlParfEcart_X()
                    MorfDYS.Rafraichir_ParfaitEcart()
                    MorfDYS.Colorer_Bttn_Nom(lin)
                End If
                If MorfRYS IsNot Nothing Then MorfRYS.Colorer_Bttn_Nom(lin)
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_ParfaitEcart()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Records in the shared ControlNameSelected field which kind of control last received a mouse
    ''' press.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "EcarDeVis"
    End Sub

    Private Sub Bttn_EcarDeZon_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "EcarDeZon"
    End Sub

#End Region

#Region "UpDo"

    ''' <summary>
    ''' Sender.name is resolved at run time and compared with each row's stored up-down name. The
    ''' first match gives the row index, and -1 means no row has that name.
    ''' </summary>
    Private Function Index_UpDo_MaxDeTouVa(ByRef Sender As Object) As Integer
        Dim yll As Integer
        For yll = 0 To LiDYllMax - 1
            If UpDo_MaxDeTouVa_Name(yll) = Sender.name Then Return yll
        Next
        Return -1
    End Function
    Private Sub UpDo_MaxDeTouVa_Change(sender As Object, e As EventArgs)
        ' When a refresh routine assigns Value, SaisieActive is False, so the handler does not
        ' write the value back into the record it was just read from.
        If SaisieActive Then
            Dim lin As Integer = Index_UpDo_MaxDeTouVa(sender)
            If lin > -1 Then
                ' Stores the box's current value in the row's record, then asks MorfYll to check
                ' that row again.
                Klsdgt.Modiff_MyxDeTouVa(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxDeTouVa(lin).Value))
                If MorfYll IsNot Nothing Then MorfYll.ContrôlLin_IFnoSel(lin)
            End If
        End If
    End Sub
    Private Function Index_UpDo_VacConsec(ByRef Sender As Object) As Integer
        Dim yll As Integer
        For yll = 0 To LiDYllMax - 1
            If UpDo_VacConsec_Name(yll) = Sender.name Then Return yll
        Next
        Return -1
    End Function
    Private Sub UpDo_VacConsec_Change(sender As Object, e As EventArgs)
        If SaisieActive Then
            Dim lin As Integer = Index_UpDo_VacConsec(sender)
            If lin > -1 Then
                Klsdgt.Modiff_MyxVaConsec(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_VacConsec(lin).Value))
                If MorfYll IsNot Nothing Then MorfYll.ContrôlLin_IFnoSel(lin)
            End If
        End If
    End Sub
    ''' <summary>
    ''' For every row, sets visibility, forces the record's MyxVaConsec into the control's
    ''' Minimum..Maximum range, and then shows it. A NumericUpDown rejects a Value outside that
    ''' range, hence the clamp. For example, with Minimum 1, Maximum 10 and a stored 0, the record
    ''' is rewritten to 1 and the box shows 1.
    ''' </summary>
    Public Sub Rafraichir_UpDo_VaConsec()
        SaisieActive = False
        For lin As Integer = 0 To LiDYllMax - 1
            ' The box shows only when statistics are not displayed, the consecutive option is on,
            ' the row flag DgtLib is set, and the form is not reduced. These Boolean And operands
            ' are all evaluated.
            UpDo_VacConsec(lin).Visible = (Not AfficheStat And My_Settings_OptyCrenConsec And KlsYll.DgtLib(lin) And Not My.Settings.FormYllReduct)
            Dim DgtL As Stk_Dgt = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin))
            If UpDo_VacConsec(lin).Minimum > DgtL.MyxVaConsec Then Klsdgt.Modiff_MyxVaConsec(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_VacConsec(lin).Minimum))
            If UpDo_VacConsec(lin).Maximum < DgtL.MyxVaConsec Then Klsdgt.Modiff_MyxVaConsec(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_VacConsec(lin).Maximum))
            ' The record is read again from the list after any clamp, so the box receives the
            ' value that was just written.
            UpDo_VacConsec(lin).Value = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)).MyxVaConsec
            DgtL = Nothing
        Next
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_UpDo_MaxDeTouVa()
        SaisieActive = False
        For lin As Integer = 0 To LiDYllMax - 1
            ' Visible when either the max option or the strict option is on, under the same row
            ' and display conditions as the other boxes.
            UpDo_MaxDeTouVa(lin).Visible = (Not AfficheStat And (My_Settings_OptyMaxDeTouVa Or My_Settings_OptyStricDeTouVa) And KlsYll.DgtLib(lin) And Not My.Settings.FormYllReduct)
            Dim DgtL As Stk_Dgt = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin))
            If UpDo_MaxDeTouVa(lin).Minimum > DgtL.MyxDeTouVa Then Klsdgt.Modiff_MyxDeTouVa(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxDeTouVa(lin).Minimum))
            If UpDo_MaxDeTouVa(lin).Maximum < DgtL.MyxDeTouVa Then Klsdgt.Modiff_MyxDeTouVa(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxDeTouVa(lin).Maximum))
            UpDo_MaxDeTouVa(lin).Value = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)).MyxDeTouVa
            DgtL = Nothing
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the two routines above, applied to MyxAmplit and UpDo_MaxAmplit.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MaxAmplit()
        SaisieActive = False
        For lin As Integer = 0 To LiDYllMax - 1
            UpDo_MaxAmplit(lin).Visible = (Not AfficheStat And My_Settings_OptyMaxAmplit And KlsYll.DgtLib(lin) And Not My.Settings.FormYllReduct)
            Dim DgtL As Stk_Dgt = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin))
            If UpDo_MaxAmplit(lin).Minimum > DgtL.MyxAmplit Then Klsdgt.Modiff_MyxAmplit(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxAmplit(lin).Minimum))
            If UpDo_MaxAmplit(lin).Maximum < DgtL.MyxAmplit Then Klsdgt.Modiff_MyxAmplit(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxAmplit(lin).Maximum))
            UpDo_MaxAmplit(lin).Value = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)).MyxAmplit
            DgtL = Nothing
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Refreshes all three limits per row without changing visibility. The first pass clamps every
    ''' record into its boxes' ranges. The second pass assigns the values, so each Value assignment
    ''' is already within range.
    ''' </summary>
    Public Sub Rafraichir_AllUpDo()
        SaisieActive = False
        Dim lin As Integer
        Dim DgtL As Stk_Dgt

        For lin = 0 To LiDYllMax - 1
            DgtL = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin))
            If UpDo_MaxDeTouVa(lin).Minimum > DgtL.MyxDeTouVa Then Klsdgt.Modiff_MyxDeTouVa(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxDeTouVa(lin).Minimum))
            If UpDo_MaxDeTouVa(lin).Maximum < DgtL.MyxDeTouVa Then Klsdgt.Modiff_MyxDeTouVa(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxDeTouVa(lin).Maximum))
            If UpDo_VacConsec(lin).Minimum > DgtL.MyxVaConsec Then Klsdgt.Modiff_MyxVaConsec(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_VacConsec(lin).Minimum))
            If UpDo_VacConsec(lin).Maximum < DgtL.MyxVaConsec Then Klsdgt.Modiff_MyxVaConsec(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_VacConsec(lin).Maximum))
            If UpDo_MaxAmplit(lin).Minimum > DgtL.MyxAmplit Then Klsdgt.Modiff_MyxAmplit(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxAmplit(lin).Minimum))
            If UpDo_MaxAmplit(lin).Maximum < DgtL.MyxAmplit Then Klsdgt.Modiff_MyxAmplit(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin)), CInt(UpDo_MaxAmplit(lin).Maximum))
            DgtL = Nothing
        Next
        For lin = 0 To LiDYllMax - 1
            ' Fetched again after the clamping pass, so it reflects any rewritten limits.
            DgtL = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(lin))
            UpDo_MaxDeTouVa(lin).Value = DgtL.MyxDeTouVa
            UpDo_VacConsec(lin).Value = DgtL.MyxVaConsec
            UpDo_MaxAmplit(lin).Value = DgtL.MyxAmplit
            DgtL = Nothing
        Next
        SaisieActive = True
    End Sub
#End Region


#Region "Position"
    ''' <summary>
    ''' Places one row's option controls on the row's vertical slot. Y = Inter_V + HMrg_Bord_Pln +
    ''' BttnYllLLc_Hau + Lin × (BttnYllLLc_Hau + SautLblYll) − 2. For example, with values 2, 3, 20
    ''' and 4 and Lin = 2, Y = 2 + 3 + 20 + 2 × 24 − 2 = 71. Bttn_Nom(Lin) must already be sized and
    ''' positioned, since the other controls are placed from its edges.
    ''' </summary>
    Private Sub Positionner_GroupOpt(Lin As Integer)
        Dim Y As Integer = Inter_V + HMrg_Bord_Pln + BttnYllLLc_Hau + (Lin * (BttnYllLLc_Hau + SautLblYll)) - 2
        Bttn_EcarDeVis(Lin).Location = New Point(1, Y)
        ' The zone button sits to the right of the EcarDeVis button, at EcartDe_Lar + 5 pixels
        ' from its left edge.
        Bttn_EcarDeZon(Lin).Location = New Point(1 + EcartDe_Lar + 4 + 1, Y)
        ' The up-down boxes are aligned to the right edge of Bttn_Nom. MaxAmplit starts 3 ×
        ' UpDo_Lar + 2 pixels before that edge and MaxDeTouVa starts 2 × UpDo_Lar + 1 pixels
        ' before it. They sit 1 pixel lower than the buttons.
        UpDo_MaxAmplit(Lin).Location = New Point(Bttn_Nom(Lin).Location.X + Bttn_Nom(Lin).Size.Width - 3 * UpDo_Lar - 2, Y + 1)
        UpDo_MaxDeTouVa(Lin).Location = New Point(Bttn_Nom(Lin).Location.X + Bttn_Nom(Lin).Size.Width - 2 * UpDo_Lar - 1, Y + 1)
        ' VacConsec follows MaxDeTouVa with a 1-pixel gap, so its position depends on MaxDeTouVa's
        ' actual width.
        UpDo_VacConsec(Lin).Location = New Point(UpDo_MaxDeTouVa(Lin).Location.X + UpDo_MaxDeTouVa(Lin).Size.Width + 1, Y + 1)
        ' The labels run left to right from Bttn_Nom's left edge, each 1 pixel after the previous
        ' one's right edge.
        Lbl_MinJour(Lin).Location = New Point(Bttn_Nom(Lin).Location.X, Y + 1)
        Lbl_MaxAmplit(Lin).Location = New Point(Lbl_MinJour(Lin).Location.X + Lbl_MinJour(Lin).Size.Width + 1, Y + 1)
        Lbl_MaxDeTouVa(Lin).Location = New Point(Lbl_MaxAmplit(Lin).Location.X + Lbl_MaxAmplit(Lin).Size.Width + 1, Y + 1)
        Lbl_VacConsec(Lin).Location = New Point(Lbl_MaxDeTouVa(Lin).Location.X + Lbl_MaxDeTouVa(Lin).Size.Width + 1, Y + 1)
    End Sub


#End Region

End Class
