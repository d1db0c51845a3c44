' Builds and runs the option controls of Form_ANT: a header row of five flat buttons, and for each
' planning line a set of up-down fields and labels that edit limits stored on the records of
' OBase.ClsDgt.lstDgt. A line index is mapped to its record through OBase.ClsAll.IdDgt_Lin. Each
' Change handler finds its line by matching the sender's name against a per-field name array. The
' shared SaisieActive flag separates user edits from refreshes: the two public refresh methods
' clear it while they clamp stored values into each control's Minimum..Maximum and copy them into
' Value, so the Change handlers do not write back. After a stored value changes, any open
' companion forms reached through OBase are told to recolour or refresh.
Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form

#Region "Déclaration Button et Label Nom, Prénom et écart de visibilité et zone employé"

#End Region 'Déclaration Button et Label Nom, Prénom et écart de visibilité et zone employé

#Region "Déclaration Button et Label Options"

    '
    '

#End Region 'Déclaration Button et Label Options

#Region "Variables"

    'Largeur des Buttons et labels concernant l'option EcarDeVis.
    '
    '
    'Nom du control sélectionné.

    'Taille de la Font pour la forme AllPlanning

#End Region 'Variables

#Region "Creer Group"

    ''' <summary>
    ''' Creates the header buttons on one row just below the top margin. Each is hidden while
    ''' LiDAllMax is 0, draws through Bttn_Paint3D, and is added to the form's Controls so it shows
    ''' and receives its MouseDown and MouseClick handlers.
    ''' </summary>
    Private Sub Creer_GroupAff()
        Bttn_TypCpt = New System.Windows.Forms.Button
        With Bttn_TypCpt
            .Location = New System.Drawing.Point(1, OBase.HMrg_Bord_LblJrs + 1)
            .Size = New System.Drawing.Size(BttnInterm1_Lar + 16, OBase.LblJrs_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Rel"

            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = OBase.LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_TypCpt.MouseDown, New MouseEventHandler(AddressOf TypCpt_MouseDown)
        AddHandler Bttn_TypCpt.MouseClick, AddressOf Bttn_TypCpt_Clicked
        AddHandler Bttn_TypCpt.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        Me.Controls.Add(Bttn_TypCpt)

        Bttn_CptN = New System.Windows.Forms.Button
        With Bttn_CptN
            ' Placed one pixel right of Bttn_TypCpt, so Bttn_TypCpt's location and size must be
            ' set first. Bttn_CptJ chains the same way off this button.
            .Location = New System.Drawing.Point(Bttn_TypCpt.Location.X + Bttn_TypCpt.Size.Width + 1, Bttn_TypCpt.Location.Y)
            .Size = New System.Drawing.Size(BttnInterm1_Lar - 8, OBase.LblJrs_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_CptN"
            .Font = New Font("Courier New", TailleFont7, FontStyle.Regular)
            .Visible = OBase.LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_CptN.MouseDown, New MouseEventHandler(AddressOf Bttn_CptN_MouseDown)
        AddHandler Bttn_CptN.MouseClick, AddressOf Bttn_CptN_Clicked
        AddHandler Bttn_CptN.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        Me.Controls.Add(Bttn_CptN)

        Bttn_CptJ = New System.Windows.Forms.Button
        With Bttn_CptJ
            .Location = New System.Drawing.Point(Bttn_CptN.Location.X + Bttn_CptN.Size.Width + 1, Bttn_TypCpt.Location.Y)
            .Size = New System.Drawing.Size(BttnInterm1_Lar - 8, OBase.LblJrs_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Bttn_CptJ"
            .Font = New Font("Courier New", TailleFont7, FontStyle.Regular)
            .Visible = OBase.LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_CptJ.MouseDown, New MouseEventHandler(AddressOf Bttn_CptJ_MouseDown)
        AddHandler Bttn_CptJ.MouseClick, AddressOf Bttn_CptJ_Clicked
        AddHandler Bttn_CptJ.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        Me.Controls.Add(Bttn_CptJ)

        Bttn_AffichExt = New System.Windows.Forms.Button
        With Bttn_AffichExt
            ' Not chained to the previous buttons. Its X comes from the widths of the SubRes and
            ' Pre columns, so it lines up with the column that starts after them.
            .Location = New System.Drawing.Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_TypCpt.Location.Y)
            .Size = New System.Drawing.Size(Bttn_AffichExt_Lar, OBase.LblJrs_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Exter"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = OBase.LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_AffichExt.MouseDown, New MouseEventHandler(AddressOf Bttn_AffichExt_MouseDown)
        AddHandler Bttn_AffichExt.MouseClick, AddressOf Bttn_AffichExt_Clicked
        AddHandler Bttn_AffichExt.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        Me.Controls.Add(Bttn_AffichExt)

        Bttn_AfficheCP = New Button
        With Bttn_AfficheCP
            ' Starts BttnNom_Lar minus Bttn_AffichExt's width beyond Bttn_AffichExt's left edge,
            ' so Bttn_AffichExt must be sized first. With BttnNom_Lar 120 and a 40-wide
            ' Bttn_AffichExt, it begins 80 pixels to its right.
            .Location = New System.Drawing.Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar - Bttn_AffichExt.Size.Width, Bttn_TypCpt.Location.Y)
            ' Width runs from the computed left edge to the form width less MargEmpir, so the
            ' button stretches to the right margin.
            .Size = New System.Drawing.Size(OBase.LarFormANT - .Location.X - OBase.MargEmpir, OBase.LblJrs_Hau)
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Name = "Ind"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            ' Unlike the other four buttons, this one is given no ContextMenuStrip.
            .Visible = OBase.LiDAllMax > 0
        End With
        AddHandler Bttn_AfficheCP.MouseDown, New MouseEventHandler(AddressOf Bttn_AfficheCP_MouseDown)
        AddHandler Bttn_AfficheCP.MouseClick, AddressOf Bttn_AfficheCP_Clicked
        AddHandler Bttn_AfficheCP.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        Me.Controls.Add(Bttn_AfficheCP)

    End Sub

#End Region 'Creer Group

#Region "Actu control Options"

#Region "Panel DgtSélect"

#Region "UpDo_HrConsec"

    Private Function Index_UpDo_HrConsec(ByRef Sender As Object) As Integer
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If UpDo_HrConsec_Name(x1) = Sender.name Then Return x1
        Next
        Return -1
    End Function

    Private Sub UpDo_HrConsec_Change(sender As Object, e As System.EventArgs)
        ' SaisieActive is False while refresh code sets Value, so programmatic changes are not
        ' written back to the record.
        If SaisieActive = False Then Exit Sub
        Dim Ind As Integer = Index_UpDo_HrConsec(sender)
        If Ind <= -1 Then Exit Sub
        ' The control shows hours while the record keeps minutes, so a value of 3 is stored as 180
        ' through Modiff_MaxMnsConsec on the record mapped from the line by IdDgt_Lin.
        OBase.ClsDgt.Modiff_MaxMnsConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Ind)), UpDo_HrConsec(Ind).Value * 60)
        ' Lets the planning form recheck this line against the new limit, when that form is open.
        If OBase.FormAll IsNot Nothing Then OBase.FormAll.ContrôlLin_IFnoSel(Ind)
    End Sub

#End Region 'UpDo_HrConsec

#Region "UpDo_MaxDeWET"

    ''' <summary>
    ''' Same name lookup as Index_UpDo_HrConsec, over the MaxDeWET name array.
    ''' </summary>
    Private Function Index_UpDo_MaxDeWET(ByRef Sender As Object) As Integer
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If UpDo_MaxDeWET_Name(x1) = Sender.name Then Return x1
        Next
        Return -1
    End Function

    Private Sub UpDo_MaxDeWET_Change(sender As Object, e As System.EventArgs)
        If SaisieActive = False Then Exit Sub
        Dim Ind As Integer = Index_UpDo_MaxDeWET(sender)
        If Ind <= -1 Then Exit Sub
        ' Stores the value as is. Unlike the other three handlers, it does not ask FormAll to
        ' recheck the line.
        OBase.ClsDgt.Modiff_MaxDeWET(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Ind)), UpDo_MaxDeWET(Ind).Value)
    End Sub

#End Region 'UpDo_MaxDeWET

#Region "UpDo_MaxDeTouVa"

    ''' <summary>
    ''' A stored value above 9 gets the same back and fore colour, which hides the number in the
    ''' up-down; 9 or less uses the theme's MaxDeTouVa colours. So 10 is hidden and 9 is shown. The
    ''' label always takes the theme colours.
    ''' </summary>
    Private Sub Colorer_MaxDeTouVa(Lin As Integer)
        If OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Lin)).MaxDeTouVa > 9 Then
            With UpDo_MaxDeTouVa(Lin)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
            End With
        Else
            With UpDo_MaxDeTouVa(Lin)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
            End With
        End If
        With Lbl_MaxDeTouVa(Lin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
        End With
    End Sub

    Private Function Index_UpDo_MaxDeTouVa(ByRef Sender As Object) As Integer
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If UpDo_MaxDeTouVa_Name(x1) = Sender.name Then Return x1
        Next
        Return -1
    End Function

    Private Sub UpDo_MaxDeTouVa_Change(sender As Object, e As System.EventArgs)
        If SaisieActive = False Then Exit Sub
        Dim Ind As Integer = Index_UpDo_MaxDeTouVa(sender)
        If Ind <= -1 Then Exit Sub
        OBase.ClsDgt.Modiff_MaxDeTouVa(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Ind)), UpDo_MaxDeTouVa(Ind).Value)
        If OBase.FormAll IsNot Nothing Then OBase.FormAll.ContrôlLin_IFnoSel(Ind)
        ' Called after Modiff_MaxDeTouVa because Colorer_MaxDeTouVa reads the stored record value,
        ' not the control.
        Colorer_MaxDeTouVa(Ind)
    End Sub

#End Region 'UpDo_MaxDeTouVa

#Region "UpDo_VacConsec"

    Private Function Index_UpDo_VacConsec(ByRef Sender As Object) As Integer
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If UpDo_VacConsec_Name(x1) = Sender.name Then Return x1
        Next
        Return -1
    End Function

    Private Sub UpDo_VacConsec_Change(sender As Object, e As System.EventArgs)
        If SaisieActive = False Then Exit Sub
        Dim Ind As Integer = Index_UpDo_VacConsec(sender)
        If Ind <= -1 Then Exit Sub
        OBase.ClsDgt.Modiff_MaxVaConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Ind)), UpDo_VacConsec(Ind).Value)
        If OBase.FormAll IsNot Nothing Then OBase.FormAll.ContrôlLin_IFnoSel(Ind)
    End Sub

#End Region 'UpDo_VacConsec

#End Region 'Panel DgtSélect

#Region "Rafraichir"

    ''' <summary>
    ''' Resyncs every line's MaxDeTouVa up-down from the records with input handling off, then turns
    ''' it back on. The field is visible only when stats are hidden, the option setting is on, the
    ''' line's DgtLib flag is set and the reduced FormAll setting is off.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MaxDeTouVa()
        SaisieActive = False
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            UpDo_MaxDeTouVa(x1).Visible = (Not AfficheStat) And OBase.My_Settings_OptaMaxDeTouVa And OBase.ClsAll.DgtLib(x1) And Not My.Settings.FormAllReduct
            With OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1))
                ' Clamps the stored value into the control's range first, writing the clamped
                ' value back to the record, so the Value assignment below stays within
                ' Minimum..Maximum. With Maximum 12, a stored 15 becomes 12 on the record too.
                If UpDo_MaxDeTouVa(x1).Minimum > .MaxDeTouVa Then OBase.ClsDgt.Modiff_MaxDeTouVa(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeTouVa(x1).Minimum)
                If UpDo_MaxDeTouVa(x1).Maximum < .MaxDeTouVa Then OBase.ClsDgt.Modiff_MaxDeTouVa(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeTouVa(x1).Maximum)
                ' Re-reads through lstDgt because the clamp above may have just changed the
                ' record.
                UpDo_MaxDeTouVa(x1).Value = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)).MaxDeTouVa
                Colorer_MaxDeTouVa(x1)
            End With
        Next x1
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same sequence as Rafraichir_UpDo_MaxDeTouVa, applied to MaxDeWET, without recolouring.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MaxDeWET()
        SaisieActive = False
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            UpDo_MaxDeWET(x1).Visible = (Not AfficheStat) And OBase.My_Settings_OptaMaxDeWET And OBase.ClsAll.DgtLib(x1) And Not My.Settings.FormAllReduct
            With OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1))
                If UpDo_MaxDeWET(x1).Minimum > .MaxDeWET Then OBase.ClsDgt.Modiff_MaxDeWET(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeWET(x1).Minimum)
                If UpDo_MaxDeWET(x1).Maximum < .MaxDeWET Then OBase.ClsDgt.Modiff_MaxDeWET(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeWET(x1).Maximum)
                UpDo_MaxDeWET(x1).Value = OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)).MaxDeWET
            End With
        Next x1
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Makes two passes over all lines. The first clamps every stored limit into its control's
    ''' range and updates the records; the second copies the values into the controls and recolours.
    ''' Unlike the two public refresh methods, it leaves SaisieActive as it finds it, so the Change
    ''' handlers run on these assignments whenever it is True.
    ''' </summary>
    Private Sub Rafraichir_AllUpDo()
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            With OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1))
                ' Hours are compared by integer division, so 150 minutes reads as 2. A value below
                ' Minimum is stored back as Minimum * 60 minutes.
                If UpDo_HrConsec(x1).Minimum > .MaxMnsConsec \ 60 Then OBase.ClsDgt.Modiff_MaxMnsConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_HrConsec(x1).Minimum * 60)
                If UpDo_HrConsec(x1).Maximum < .MaxMnsConsec \ 60 Then OBase.ClsDgt.Modiff_MaxMnsConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_HrConsec(x1).Maximum * 60)
                If UpDo_VacConsec(x1).Minimum > .MaxVaConsec Then OBase.ClsDgt.Modiff_MaxVaConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_VacConsec(x1).Minimum)
                If UpDo_VacConsec(x1).Maximum < .MaxVaConsec Then OBase.ClsDgt.Modiff_MaxVaConsec(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_VacConsec(x1).Maximum)
                If UpDo_MaxDeTouVa(x1).Minimum > .MaxDeTouVa Then OBase.ClsDgt.Modiff_MaxDeTouVa(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeTouVa(x1).Minimum)
                If UpDo_MaxDeTouVa(x1).Maximum < .MaxDeTouVa Then OBase.ClsDgt.Modiff_MaxDeTouVa(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeTouVa(x1).Maximum)
                If UpDo_MaxDeWET(x1).Minimum > .MaxDeWET Then OBase.ClsDgt.Modiff_MaxDeWET(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeWET(x1).Minimum)
                If UpDo_MaxDeWET(x1).Maximum < .MaxDeWET Then OBase.ClsDgt.Modiff_MaxDeWET(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), UpDo_MaxDeWET(x1).Maximum)
            End With
        Next x1
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            With OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1))
                ' Leftover minutes are dropped here: 150 minutes shows as 2.
                UpDo_HrConsec(x1).Value = .MaxMnsConsec \ 60
                UpDo_VacConsec(x1).Value = .MaxVaConsec
                UpDo_MaxDeTouVa(x1).Value = .MaxDeTouVa
                UpDo_MaxDeWET(x1).Value = .MaxDeWET
                Colorer_MaxDeTouVa(x1)
            End With
        Next x1
    End Sub

#End Region 'Rafraichir

    ''' <summary>
    ''' Acts on the line whose EcarDeVis button has focus. It flips that line's reinforcement flag,
    ''' reinitialises and saves the record, recolours this form, and asks each open companion form
    ''' to recolour or recompute. If no button has focus, nothing changes.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_Clicked()
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If Bttn_EcarDeVis(x1).Focused Then
                If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.ACTU_CheckRenfort(OBase.ClsAll.IdDgt_Lin(x1))
                ' DgtRen becomes the opposite of the record's current ARenfort. Init_Renf then
                ' applies it to the record, and Enreg_EltDgt saves it.
                OBase.ClsAll.DgtRen(x1) = Not OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)).ARenfort
                OBase.ClsDgt.Init_Renf(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(x1)), OBase.ClsAll.DgtRen(x1))
                OBase.ClsDgt.Enreg_EltDgt(OBase.ClsAll.IdDgt_Lin(x1))
                Colorer_Bttn_Nom(x1)

                If OBase.FormAll IsNot Nothing Then OBase.FormAll.Afficher_Compteurs()
                If OBase.FormAll IsNot Nothing Then OBase.FormAll.ColorLin_LblLLc(x1)
                Colorer_Bttn_Nom(x1)
                Rafraichir_EcarDeVisOtt()
                Colorer_Bttn_EcarDeVis(x1)
                BullAide_BttnEcarDeVis()
                If OBase.FormATT IsNot Nothing Then
                    OBase.FormATT.Colorer_CptVis(x1)
                    OBase.FormATT.Colorer_CptAtt(x1)
                End If
                If OBase.FormDAS IsNot Nothing Then
                    OBase.FormDAS.ColorAll_LblParfEcart_X()
                    OBase.FormDAS.Rafraichir_ParfaitEcart()
                    OBase.FormDAS.Colorer_Bttn_Nom(x1)
                End If
                If OBase.FormRAS IsNot Nothing Then
                    OBase.FormRAS.Colorer_Bttn_Nom(x1)
                End If
                If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Rafraichir_ParfaitEcart()

            End If
        Next x1
    End Sub

    ''' <summary>
    ''' These MouseDown handlers only record, in ControlNameSelected, which kind of control was
    ''' pressed, for code that reads it later.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "EcarDeVis"
    End Sub

    Private Sub Bttn_EcarDeZon_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "EcarDeZon"
    End Sub

    ''' <summary>
    ''' Refused with a dialog while PremKoallBack holds entries. Otherwise it toggles SubReset for
    ''' the focused line and rebuilds that line over PremKoall..DernKoall: LignATouVa when the flag
    ''' is now set, MisEnLignAll when it is cleared. It then refreshes this form and every open
    ''' companion form, even if no Pre button had focus.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()
        If OBase.ClsAll.PremKoallBack.Count > 0 Then
            OBase.MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.SolEnCours_Txt, "", OBase.Ico_Affichage)
            Exit Sub
        End If
        Dim x3 As Integer
        For x1 As Integer = 0 To OBase.LiDAllMax - 1
            If Bttn_Pre(x1).Focused Then
                x3 = x1
                OBase.ClsAll.SubReset(x1) = Not OBase.ClsAll.SubReset(x1)
                If OBase.ClsAll.SubReset(x1) Then
                    OBase.ClsAll.LignATouVa(OBase.PremKoall, OBase.DernKoall, x1)
                Else
                    OBase.ClsAll.MisEnLignAll(OBase.PremKoall, OBase.DernKoall, x1)
                End If
            End If
        Next x1
        If OBase.FormAll IsNot Nothing Then OBase.FormAll.AllRefresh(0, OBase.ColMaxAll, False)
        AllRefresh()
        If OBase.FormATT IsNot Nothing Then OBase.FormATT.AllRefresh()
        If OBase.FormLLa IsNot Nothing Then OBase.FormLLa.Rafraichir()
        If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.VAptitudes()
        If OBase.FormDAS IsNot Nothing Then OBase.FormDAS.Vaptitudes()
        If OBase.FormSta IsNot Nothing Then OBase.FormSta.Rafraichir_FromALL(OBase.PremKoall, OBase.DernKoall)
        If OBase.FormPar IsNot Nothing Then OBase.FormPar.Rafraichir_BilanCours(False)
    End Sub


    ''' <summary>
    ''' Same pattern as the button handlers, recording the label's own name.
    ''' </summary>
    Private Sub Lbl_MaxDeWECTMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Lbl_MaxDeWECT"
    End Sub

#End Region ' Actu control Options

#Region "Positionner"

    ''' <summary>
    ''' Places one line's option controls. y is the top of line Lin: Inter_V + HMrg_Bord_Pln +
    ''' BttnAllLLc_Hau, plus Lin rows of BttnAllLLc_Hau + SautLblAll. For example, 2 + 10 + 20 + 3 *
    ''' (20 + 4) = 104 for Lin 3.
    ''' </summary>
    Private Sub Positionner_GroupOpt(ByVal Lin As Integer)
        Dim y As Integer = OBase.Inter_V + OBase.HMrg_Bord_Pln + OBase.BttnAllLLc_Hau + Lin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll)
        ' The two EcartDe buttons sit 2 pixels above the row. Bttn_EcarDeZon starts EcartDe_Lar +
        ' 5 pixels from the left edge.
        Bttn_EcarDeVis(Lin).Location = New System.Drawing.Point(1, y - 2)
        Bttn_EcarDeZon(Lin).Location = New System.Drawing.Point(1 + EcartDe_Lar + 4 + 1, y - 2)

        ' Each up-down is placed one pixel right of the previous one, starting at the line's name
        ' button. Sizes must therefore be set beforehand, and the order of these lines must be
        ' kept.
        UpDo_VacConsec(Lin).Location = New System.Drawing.Point(Bttn_Nom(Lin).Location.X + 1, y) 'Décalage du control afin de ne pas recouvrire les contols suivant
        UpDo_MaxDeWET(Lin).Location = New System.Drawing.Point(UpDo_VacConsec(Lin).Location.X + UpDo_VacConsec(Lin).Size.Width + 1, y) 'Décalage du control afin de ne pas recouvrire les contols suivant
        UpDo_MaxDeTouVa(Lin).Location = New System.Drawing.Point(UpDo_MaxDeWET(Lin).Location.X + UpDo_MaxDeWET(Lin).Size.Width + 1, y) 'Décalage du control afin de ne pas recouvrire les contols suivant
        UpDo_HrConsec(Lin).Location = New System.Drawing.Point(UpDo_MaxDeTouVa(Lin).Location.X + UpDo_MaxDeTouVa(Lin).Size.Width + 1, y) 'Décalage du control afin de ne pas recouvrire les contols suivant

        ' The labels form a second chain at the same y, starting at Bttn_EcarDeVis's X, in the
        ' order MinHeb, MaxDeWECT, VacConsec, MaxDeWET, MaxDeTouVa, HrConsec. Each reads the
        ' previous label's location and width, so the order matters.
        Lbl_MinHeb(Lin).Location = New System.Drawing.Point(Bttn_EcarDeVis(Lin).Location.X, y) 'Décalage du control afin de ne pas recouvrire les contols suivant
        Lbl_MaxDeWECT(Lin).Location = New System.Drawing.Point(Lbl_MinHeb(Lin).Location.X + Lbl_MinHeb(Lin).Size.Width + 1, y)  'Décalage du control afin de ne pas recouvrire les contols suivant
        Lbl_VacConsec(Lin).Location = New System.Drawing.Point(Lbl_MaxDeWECT(Lin).Location.X + Lbl_MaxDeWECT(Lin).Size.Width + 1, y)   'Décalage du control afin de ne pas recouvrire les contols suivant
        Lbl_MaxDeWET(Lin).Location = New System.Drawing.Point(Lbl_VacConsec(Lin).Location.X + Lbl_VacConsec(Lin).Size.Width + 1, y)  'Décalage du control afin de ne pas recouvrire les contols suivant
        Lbl_MaxDeTouVa(Lin).Location = New System.Drawing.Point(Lbl_MaxDeWET(Lin).Location.X + Lbl_MaxDeWET(Lin).Size.Width + 1, y)  'Décalage du control afin de ne pas recouvrire les contols suivant
        Lbl_HrConsec(Lin).Location = New System.Drawing.Point(Lbl_MaxDeTouVa(Lin).Location.X + Lbl_MaxDeTouVa(Lin).Size.Width + 1, y)  'Décalage du control afin de ne pas recouvrire les contols suivant

    End Sub

#End Region 'Positionner

End Class
