' Builds and maintains the per-row controls of this form. For a row index it creates buttons,
' numeric up-downs and hidden labels, sizes and names them from shared layout fields, and wires
' their events. Afterwards it keeps their images, colours and visibility in step with the lock and
' flag arrays held in KlsYll. The lock handlers flip KlsYll.BloqLin_Lib, push the new state to
' every cell column of the row and recompute KlsYll.DgtLib; only when that flag changes do they
' refresh visibility and notify the other open forms. Click handlers without parameters find their
' row by scanning for the focused button. Creer_Bttn_Pre and Creer_Bttn_Nom build their fonts from
' the sizes left by the two font-fitting routines.
Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bttn_Sol_AuMax reads this button's X, width and Y to place Bttn_Sol, and Effacer_GrpSol
    ''' hides it.
    ''' </summary>
    Dim Bttn_SolPrec As Button

    ''' <summary>
    ''' Images 0 and 1 are the two row-lock icons that Dessin_BttnBloqLin chooses between.
    ''' </summary>
    Friend WithEvents LstIcones As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Creates the seven controls of one row and stores each in its array at index Lin, so every
    ''' array must already reach index Lin. The three up-downs also copy their control names into
    ''' the parallel *_Name arrays. Sizes are set here and placement is left to Positionner_GroupOpt
    ''' at the end.
    ''' </summary>
    Private Sub Creer_GroupOpt(ByVal Lin As Integer)

        Bttn_EcarDeVis(Lin) = New Button
        With Bttn_EcarDeVis(Lin)
            .AutoSize = False
            ' The two buttons are EcartDe_Lar plus 5 and minus 5 wide, so the pair spans twice
            ' EcartDe_Lar; with EcartDe_Lar = 40 they are 45 and 35.
            .Size = New Size(EcartDe_Lar + 5, LblLLC_Hau + 4)
            .Name = "Bttn_EcarDeVis" & Lin
            .FlatStyle = FlatStyle.Flat
            ' When CoeffTeamAff is above 1 the font is pinned at 9 points instead of following
            ' TailleFont9.
            If CoeffTeamAff > 1 Then
                .Font = New Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_YNT
        End With
        Me.Controls.Add(Bttn_EcarDeVis(Lin))
        ' MouseDown and MouseClick get separate handlers, so the MouseDown handler runs before the
        ' click handler on each press.
        AddHandler Bttn_EcarDeVis(Lin).MouseDown, AddressOf Bttn_EcarDeVis_MouseDown
        AddHandler Bttn_EcarDeVis(Lin).MouseClick, AddressOf Bttn_EcarDeVis_Clicked

        Bttn_EcarDeZon(Lin) = New Button
        With Bttn_EcarDeZon(Lin)
            .AutoSize = False
            .Size = New Size(EcartDe_Lar - 5, LblLLC_Hau + 4)
            .FlatStyle = FlatStyle.Flat
            ' The control name uses the LblZon prefix, so any lookup by name must use that prefix
            ' rather than the array name.
            .Name = "LblZon" & Lin
            If CoeffTeamAff > 1 Then
                .Font = New Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_YNT
        End With
        Me.Controls.Add(Bttn_EcarDeZon(Lin))
        AddHandler Bttn_EcarDeZon(Lin).MouseDown, AddressOf Bttn_EcarDeZon_MouseDown
        AddHandler Bttn_EcarDeZon(Lin).MouseClick, AddressOf Bttn_EcarDeZon_Clicked

        ' All three up-downs share the range 0 to EcarKren, and their Value starts at 0, inside
        ' that range.
        UpDo_MaxAmplit(Lin) = New NumericUpDown
        With UpDo_MaxAmplit(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar, LblLLC_Hau + 2)
            .BorderStyle = BorderStyle.FixedSingle
            .Name = "UpDo_MaxAmplit" & Lin
            UpDo_MaxAmplit_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Minimum = 0
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_MaxAmplit(Lin))
        ' The ValueChanged handler is attached only after the range is configured, so setting
        ' Minimum and Maximum does not reach UpDo_MaxAmplit_Change during creation.
        AddHandler UpDo_MaxAmplit(Lin).ValueChanged, AddressOf UpDo_MaxAmplit_Change

        UpDo_MaxDeTouVa(Lin) = New NumericUpDown
        With UpDo_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar, LblLLC_Hau + 4)
            .Name = "UpDo_MaxDeTouVa" & Lin
            UpDo_MaxDeTouVa_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.FixedSingle
            .Minimum = 0
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_MaxDeTouVa(Lin))
        AddHandler UpDo_MaxDeTouVa(Lin).ValueChanged, AddressOf UpDo_MaxDeTouVa_Change

        UpDo_VacConsec(Lin) = New NumericUpDown
        With UpDo_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar, LblLLC_Hau + 4)
            ' The name prefix is UpDo_VaConsec, which differs from the array name;
            ' UpDo_VacConsec_Name keeps the name actually given.
            .Name = "UpDo_VaConsec" & Lin
            UpDo_VacConsec_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.FixedSingle
            .Minimum = 0
            .Maximum = EcarKren
        End With
        Me.Controls.Add(UpDo_VacConsec(Lin))
        AddHandler UpDo_VacConsec(Lin).ValueChanged, AddressOf UpDo_VacConsec_Change

        ' The four labels start hidden, and Montrer_LigneVisée does not change them; Lbl_MinJour
        ' is twice as wide as the other three.
        Lbl_MinJour(Lin) = New Label
        With Lbl_MinJour(Lin)
            .AutoSize = False
            .Size = New Size(LblMoy_Lar * 2, LblLLC_Hau + 2)
            .Name = "LblMinHeb" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MinJour(Lin))

        Lbl_MaxAmplit(Lin) = New Label
        With Lbl_MaxAmplit(Lin)
            .AutoSize = False
            .Size = New Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxAmplit" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxAmplit(Lin))

        Lbl_MaxDeTouVa(Lin) = New Label
        With Lbl_MaxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxDeTouVa" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MaxDeTouVa(Lin))

        Lbl_VacConsec(Lin) = New Label
        With Lbl_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(LblMoy_Lar, LblLLC_Hau + 2)
            .Name = "LblMaxVaCons" & Lin
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_VacConsec(Lin))

        ' Runs after every control of the row exists and has its size, so positioning can use
        ' those sizes.
        Positionner_GroupOpt(Lin)

    End Sub

    ''' <summary>
    ''' Only hides the three solution buttons; their size, position and handlers are left as they
    ''' are.
    ''' </summary>
    Private Sub Effacer_GrpSol()

        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_Sol.Visible = False

    End Sub

    ''' <summary>
    ''' Redraws the row's lock icon, then shows each up-down only when statistics are off,
    ''' KlsYll.DgtLib is true for the row, the matching option setting is on and the form is not
    ''' reduced. The operands use And/Or rather than AndAlso/OrElse, so every one of them is
    ''' evaluated.
    ''' </summary>
    Public Sub Montrer_LigneVisée(ByVal Lin As Integer)
        Dessin_BttnBloqLin(Lin)
        UpDo_MaxAmplit(Lin).Visible _
            = Not AfficheStat And _
                KlsYll.DgtLib(Lin) And _
                My_Settings_OptyMaxAmplit _
                And Not My.Settings.FormYllReduct
        ' This up-down appears if either OptyMaxDeTouVa or OptyStricDeTouVa is set.
        UpDo_MaxDeTouVa(Lin).Visible _
            = Not AfficheStat And KlsYll.DgtLib(Lin) And _
                (My_Settings_OptyMaxDeTouVa Or My_Settings_OptyStricDeTouVa) And Not My.Settings.FormYllReduct
        UpDo_VacConsec(Lin).Visible = Not AfficheStat And KlsYll.DgtLib(Lin) And My_Settings_OptyCrenConsec _
                                      And Not My.Settings.FormYllReduct
    End Sub
    ''' <summary>
    ''' Image 1 is used only when the row is both BloqLin_Lib and DgtLib; for example BloqLin_Lib
    ''' True with DgtLib False gives image 0.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        With Bttn_BloqLin(Lin)
            If KlsYll.BloqLin_Lib(Lin) And KlsYll.DgtLib(Lin) Then
                .BackgroundImage = LstIcones.Images(1)
            Else
                .BackgroundImage = LstIcones.Images(0)
            End If
        End With
    End Sub
    Public Sub Dessin_AllBttnBloqLin()
        For IdLin As Integer = 0 To LiDYllMax - 1
            Dessin_BttnBloqLin(IdLin)
        Next
    End Sub
    Public Sub Montrer_AllLin()
        For IdLin As Integer = 0 To LiDYllMax - 1
            Montrer_LigneVisée(IdLin)
        Next
    End Sub

    ''' <summary>
    ''' LstGrosCad image 2 marks FreeCell_Lock set and image 3 marks it cleared.
    ''' </summary>
    Private Sub Colorer_Bttn_freeCell()
        With Bttn_FreeCell
            If KlsYll.FreeCell_Lock Then
                .BackgroundImage = LstGrosCad.Images(2)
            Else
                .BackgroundImage = LstGrosCad.Images(3)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Toggles FreeCell_Lock. When it turns off, FullCell_Lock is forced on, so after this handler
    ''' or Bttn_FullCell_Clicked at least one of the two locks is set.
    ''' </summary>
    Private Sub Bttn_FreeCell_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        KlsYll.FreeCell_Lock = Not KlsYll.FreeCell_Lock
        If Not KlsYll.FreeCell_Lock Then
            KlsYll.FullCell_Lock = True
            Colorer_Bttn_FullCell()
        End If
        Colorer_Bttn_freeCell()
        Bullaide_Blocage()
    End Sub

    ''' <summary>
    ''' Uses LstGrosCad images 4 and 5, the counterparts of images 2 and 3 in Colorer_Bttn_freeCell.
    ''' </summary>
    Private Sub Colorer_Bttn_FullCell()
        With Bttn_FullCell
            If KlsYll.FullCell_Lock Then
                .BackgroundImage = LstGrosCad.Images(4)
            Else
                .BackgroundImage = LstGrosCad.Images(5)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of Bttn_FreeCell_Clicked: clearing FullCell_Lock forces FreeCell_Lock on and redraws
    ''' its button.
    ''' </summary>
    Private Sub Bttn_FullCell_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        KlsYll.FullCell_Lock = Not KlsYll.FullCell_Lock
        If Not KlsYll.FullCell_Lock Then
            KlsYll.FreeCell_Lock = True
            Colorer_Bttn_freeCell()
        End If
        Colorer_Bttn_FullCell()
        Bullaide_Blocage()
    End Sub

    ''' <summary>
    ''' Locks or frees every row at once. The image is chosen from the state before the toggle: a
    ''' set Bttn_BloqAll_Lock shows image 0 and then becomes False. A set Bttn_BloqAll_Lock clears
    ''' every BloqLin_Lib, and a cleared one sets them all. Cross-form notifications run once after
    ''' the loop, and only if some row's DgtLib changed.
    ''' </summary>
    Private Sub Bttn_BloqAll_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim lin_change As Boolean = False

        If Bttn_BloqAll_Lock Then
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(0)
        Else
            Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(1)
        End If
        Bttn_BloqAll_Lock = Not Bttn_BloqAll_Lock

        With KlsYll

            For iLin As Integer = 0 To LiDYllMax - 1
                If Bttn_BloqAll_Lock Then
                    If .BloqLin_Lib(iLin) Then .BloqLin_Lib(iLin) = False
                Else
                    If Not .BloqLin_Lib(iLin) Then .BloqLin_Lib(iLin) = True
                End If
                ' This draws with the old DgtLib; when DgtLib then changes, Montrer_LigneVisée
                ' redraws the icon with the new value.
                Dessin_BttnBloqLin(iLin)
                For iCol As Integer = DebColYll To FinColYll
                    ' Pushes the row's new BloqLin_Lib to every column from DebColYll to FinColYll
                    ' before LinBloqued is read below.
                    .DebloqBloq_Cellule(iCol, iLin, .BloqLin_Lib(iLin))
                Next

                ' The old value is kept so that visibility is refreshed only for rows whose DgtLib
                ' actually flips.
                Dim DgtLibOldLin As Boolean = .DgtLib(iLin)
                .DgtLib(iLin) = Not .LinBloqued(iLin)
                If Not DgtLibOldLin = .DgtLib(iLin) Then

                    Montrer_LigneVisée(iLin)

                    lin_change = True

                End If

            Next

            If lin_change Then

                ' In shared mode the counts are recomputed by CptVisOtt_EstCptShared before
                ' MorfYtt and this form redisplay them.
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If

                ' Each other form is called only when its reference is not Nothing.
                If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()

                If MorfDYS IsNot Nothing Then
                    MorfDYS.BloqAll_FromEx()
                End If

                If MorfRYS IsNot Nothing Then
                    MorfRYS.BloqAll_FromEx()
                End If

                Colorer_Bttn_Che()

            End If

        End With

    End Sub

    ''' <summary>
    ''' The handler takes no parameters, so the row is the one whose lock button has focus; if none
    ''' has focus, Lin keeps its default of 0.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()

        Dim Lin As Integer

        For ilin As Integer = 0 To LiDYllMax - 1
            If Bttn_BloqLin(ilin).Focused Then
                Lin = ilin
            End If
        Next

        With KlsYll

            ' Same sequence as one pass of Bttn_BloqAll_Clicked, but the other forms are notified
            ' for this row alone through BloqLin_FromEx(Lin).
            .BloqLin_Lib(Lin) = Not .BloqLin_Lib(Lin)
            Dessin_BttnBloqLin(Lin)
            For iCol As Integer = DebColYll To FinColYll
                .DebloqBloq_Cellule(iCol, Lin, .BloqLin_Lib(Lin))
            Next

            Dim DgtLibOldLin As Boolean = .DgtLib(Lin)
            .DgtLib(Lin) = Not .LinBloqued(Lin)
            If Not .DgtLib(Lin) = DgtLibOldLin Then
                Montrer_LigneVisée(Lin)
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()
                If MorfDYS IsNot Nothing Then MorfDYS.BloqLin_FromEx(Lin)
                If MorfRYS IsNot Nothing Then MorfRYS.BloqLin_FromEx(Lin)
                Colorer_Bttn_Che()
            End If

        End With

    End Sub
    ''' <summary>
    ''' Places the lock button at X = 1 and Y = HMrg_Bord_Pln + Lin × (BttnYllLLc_Hau + SautLblYll);
    ''' with values 10, 20 and 2, row 3 sits at Y = 76.
    ''' </summary>
    Private Sub Creer_Bttn_BloqLin(ByVal Lin As Integer)

        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            .Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(BttnSubRes_Lar, BttnYllLLc_Hau)
            .Name = "Blo_" & Lin
            .FlatStyle = FlatStyle.Flat
            .BackgroundImageLayout = ImageLayout.Center

            ' Every lock button starts on image 1 whatever the row's state; Dessin_BttnBloqLin
            ' sets the real icon.
            .BackgroundImage = LstIcones.Images(1)

            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White

            .BackColor = Color.White

            .ForeColor = Color.Transparent

        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked

        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))

    End Sub

    Public Sub Colorer_Bttn_Pre(ByVal Lin As Integer)
        With Bttn_Pre(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
        End With
    End Sub
    Public Sub ColorAll_Bttn_Pre()
        For iLin As Integer = 0 To LiDYllMax - 1
            Colorer_Bttn_Pre(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Does nothing but show a dialog while KlsYll.PremKoyllBack holds entries. Otherwise it
    ''' toggles SubReset for the focused row and then refreshes this form and each open related
    ''' form, even when no row had focus.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()

        If KlsYll.PremKoyllBack.Count > 0 Then
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
            Exit Sub
        End If

        Dim Lin As Integer

        For ilin As Integer = 0 To LiDYllMax - 1
            If Bttn_Pre(ilin).Focused Then
                Lin = ilin
                KlsYll.SubReset(ilin) = Not KlsYll.SubReset(ilin)
                ' When SubReset turns on, the row is rebuilt with LignATouVa over PremKoyll to
                ' DernKoyll; when it turns off, MisEnLignYll rebuilds it over the same range.
                If KlsYll.SubReset(ilin) Then
                    KlsYll.LignATouVa(PremKoyll, DernKoyll, Lin)
                Else
                    KlsYll.MisEnLignYll(PremKoyll, DernKoyll, ilin)
                End If
            End If
        Next

        If MorfYll IsNot Nothing Then MorfYll.AllRefresh(0, ColMaxYll, False)
        AllRefresh()
        If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

    End Sub
    ''' <summary>
    ''' Finds the largest font size at which the sample text fits the Pre button. Starting at 2, the
    ''' size grows while the hidden reference button's preferred size stays within BttnPre_Lar by
    ''' BttnYllLLc_Hau. The loop exits on the first size that does not fit, and the final decrement
    ''' steps back to the last one that did: if 9 fits and 10 does not, the result is 9. If 2
    ''' already fails, the result is 1.
    ''' </summary>
    Public Sub IniTFont_Bttn_Pre()
        TailleFontYllBttn_Pre = 2
        Dim FontStyleLoc As FontStyle = FontStyle.Regular
        With Bttn_PreDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyleLoc)
            .Text = "Abcdefghijklm"
            While .PreferredSize.Width <= BttnPre_Lar And .PreferredSize.Height <= BttnYllLLc_Hau
                TailleFontYllBttn_Pre += 1
                .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyleLoc)
            End While
            TailleFontYllBttn_Pre -= 1
        End With
    End Sub
    ''' <summary>
    ''' Records only the kind of button pressed, not its row, in ControlNameSelected.
    ''' </summary>
    Private Sub Bttn_Pre_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ControlNameSelected = "Bttn_Pre"

    End Sub
    Private Sub Creer_Bttn_Pre(ByVal Lin As Integer)

        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            ' Sits just right of the lock button, on the same row height formula as
            ' Creer_Bttn_BloqLin.
            .Location = (New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll)))
            .Size = New Size(BttnPre_Lar, BttnYllLLc_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            ' Uses the size computed by IniTFont_Bttn_Pre, and AutoEllipsis truncates a first name
            ' that still overflows.
            .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).PrenomDgt
            .ContextMenuStrip = ContextMS_YNT
            .FlatStyle = FlatStyle.Flat
        End With

        AddHandler Bttn_Pre(Lin).MouseDown, AddressOf Bttn_Pre_MouseDown
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked

        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))

    End Sub

    ''' <summary>
    ''' Same fitting as IniTFont_Bttn_Pre, with a bold font, a 15-letter uppercase sample and the
    ''' width limit BttnNom_Lar.
    ''' </summary>
    Public Sub IniTFont_Bttn_Nom()
        TailleFontYllBttn_Nom = 2
        Dim FontStyleLoc As FontStyle = FontStyle.Bold
        With Bttn_NomDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyleLoc)
            .Text = "ABCDEFGHIJKLMNO"
            While .PreferredSize.Width <= BttnNom_Lar And .PreferredSize.Height <= BttnYllLLc_Hau
                TailleFontYllBttn_Nom += 1
                .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyleLoc)
            End While
            TailleFontYllBttn_Nom -= 1
        End With
    End Sub

    ''' <summary>
    ''' Uses the first focused Nom button, defaulting to row 0, and opens MorfDgt for that row's
    ''' IdDgt_Lin entry before giving it focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Lin As Integer
        For IdLin As Integer = 0 To LiDYllMax - 1
            If Bttn_Nom(IdLin).Focused Then Lin = IdLin : Exit For
        Next
        Form_AIN.Ouvrir_MorfDgt(KlsYll.IdDgt_Lin(Lin))
        MorfDgt.Focus()
    End Sub

    ''' <summary>
    ''' Paints both name buttons of a row in the axis colours; an index outside 0 to LiDYllMax − 1,
    ''' such as −1, changes nothing.
    ''' </summary>
    Public Sub Pointer_Ligne(ByVal Lin As Integer)

        If Lin > -1 And Lin < LiDYllMax Then
            With Bttn_Nom(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With

            With Bttn_Pre(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If

    End Sub
    ''' <summary>
    ''' Restores the theme colours through Colorer_Bttn_Nom and Colorer_Bttn_Pre, so the Renfort
    ''' colouring of the name button comes back too.
    ''' </summary>
    Public Sub Dépointer_Ligne(ByVal Lin As Integer)

        If Lin > -1 And Lin < LiDYllMax Then

            Colorer_Bttn_Nom(Lin)
            Colorer_Bttn_Pre(Lin)

        End If

    End Sub

    Private Sub Bttn_Nom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ControlNameSelected = "Bttn_Nom"

    End Sub

    Private Sub Creer_Bttn_Nom(ByVal Lin As Integer)

        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            ' Location is set before Size because the width is read from .Location.X. With
            ' BttnSubRes_Lar 20 and BttnPre_Lar 80, X is 103; with LarFormANT 400 and MargEmpir 5,
            ' the width is 292. Its width therefore does not follow BttnNom_Lar, which only limits
            ' the font fitting.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, BttnYllLLc_Hau)
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFontYllBttn_Nom, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).NomDgt
            .ContextMenuStrip = ContextMS_YNT
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Nom(Lin).MouseDown, AddressOf Bttn_Nom_MouseDown
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))

    End Sub
    Public Sub ColorAll_Bttn_Nom()
        For iLin As Integer = 0 To LiDYllMax - 1
            Colorer_Bttn_Nom(iLin)
        Next
    End Sub
    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        With Bttn_Nom(iLin)
            ' Entries flagged YRenfort take the Renfort theme colours; all others take the normal
            ' name-button colours.
            If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chooses one of three layouts from NbrSol, keeping the button's height and Bttn_SolPrec's Y
    ''' each time. Above 1, it is Bttn_Sol_Lar wide, just right of Bttn_SolPrec. At exactly 1, it is
    ''' placed just right of Bttn_FullCell and loses BttnDirSol_Lar + 1: with 100 and 20, it is 79
    ''' wide. At 0 or below, it is EcarUtil wide at X = 1.
    ''' </summary>
    Private Sub Bttn_Sol_AuMax(ByVal NbrSol As Integer)
        With Bttn_Sol
            If NbrSol > 1 Then
                .Size = New Size(Bttn_Sol_Lar, Bttn_Sol.Size.Height)
                .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            Else
                If NbrSol > 0 Then
                    .Size = New Size(Bttn_Sol_Lar - 1 - BttnDirSol_Lar, Bttn_Sol.Size.Height)
                    .Location = New Point(Bttn_FullCell.Location.X + Bttn_FullCell.Size.Width + 1, Bttn_SolPrec.Location.Y)
                Else
                    .Size = New Size(EcarUtil, Bttn_Sol.Size.Height)
                    .Location = New Point(1, Bttn_SolPrec.Location.Y)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' As with the Pre and Nom buttons, only the button kind is recorded.
    ''' </summary>
    Private Sub Bttn_Sol_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ControlNameSelected = "Bttn_Sol"

    End Sub

End Class
