' Builds, lays out and handles the per-line controls of the form: for each line index Lin from 0
' to LiDYllMax - 1 there is a renfort toggle button, six NumericUpDown option fields with seven
' hidden labels, a lock button and a Bttn_Pre button. The creation routines size each control, add
' it to Me.Controls and hook its handlers. Positions are computed from the line index, so every
' row uses the same vertical pitch. The click handlers find their row by scanning for the focused
' button and update the state held in ClsYll. They then redraw this form and push refreshes to
' whichever companion forms (FormDgt, FormDYS, FormRYS, FormYTT, FormYll) are open.
Imports System.CodeDom
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsApplication.Form_YNT

Partial Public Class Form_YNT
    Inherits Form

    ''' <summary>
    ''' Hooked to every row's MouseClick through a relaxed delegate, so it takes no arguments. The
    ''' clicked row is the one whose button holds focus, which a click gives it. The new DgtRen is
    ''' the negation of the YRenfort flag of the lstDgt entry that IdDgt_Lin maps the row to, so the
    ''' row flips relative to the stored entry, not to its own previous DgtRen. Init_Renf then
    ''' applies that value to the entry, and Enreg_EltDgt is called for the same index before any
    ''' repainting.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_Clicked()
        '---------------------------------------------
        ' Permet gérer le changement de DgtRen(Lin). |
        '---------------------------------------------

        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1 Step 1
            If Bttn_EcarDeVis(Lin).Focused Then
                ' FormDgt is notified before the flag changes, and its ParfaitEcart view is
                ' refreshed again at the end, once the new value is in place.
                If FormDgt IsNot Nothing Then
                    FormDgt.ACTU_CheckRenfort(ClsYll.IdDgt_Lin(Lin))
                End If
                ClsYll.DgtRen(Lin) = Not ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin)).YRenfort
                ClsDgt.Init_Renf(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin)), ClsYll.DgtRen(Lin))
                ClsDgt.Enreg_EltDgt(ClsYll.IdDgt_Lin(Lin))
                ' Repainting comes after the state change, so the name button, the FormYll
                ' counters and line colour, the EcarDeVisOtt display, this button and its help
                ' text all read the updated DgtRen.
                Colorer_Bttn_Nom(Lin)
                FormYll.Afficher_Compteurs()
                FormYll.ColorLin_LblLLc(Lin)
                Colorer_Bttn_Nom(Lin)
                Rafraichir_EcarDeVisOtt()
                Colorer_Bttn_EcarDeVis(Lin)
                BullAide_BttnEcarDeVis()
                ' Each companion form is refreshed only when it exists; the null checks cover
                ' forms that have not been opened.
                If FormYTT IsNot Nothing Then
                    FormYTT.Colorer_CptVis(Lin)
                    FormYTT.Colorer_CptAtt(Lin)
                End If
                If FormDYS IsNot Nothing Then
                    FormDYS.ColorAll_LblParfEcart_X()
                    FormDYS.Rafraichir_ParfaitEcart()
                    FormDYS.Colorer_Bttn_Nom(Lin)
                End If
                If FormRYS IsNot Nothing Then
                    FormRYS.Colorer_Bttn_Nom(Lin)
                End If
                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_ParfaitEcart()
                End If
            End If
        Next Lin
    End Sub

    ''' <summary>
    ''' MouseDown fires before MouseClick, so ControlNameSelected records which kind of row control
    ''' was pressed last; the value stays until another MouseDown handler overwrites it.
    ''' </summary>
    Private Sub Bttn_EcarDeVis_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "EcarDeVis"
    End Sub
    Private Sub Bttn_EcarDeZon_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "EcarDeZon"
    End Sub
    ''' <summary>
    ''' The vertical offset px1 adds Inter_V, the top margin and one row height, then Lin full
    ''' pitches of BttnYllLLc_Hau + SautLblYll. With illustrative values Inter_V = 0, HMrg_Bord_Pln
    ''' = 4, BttnYllLLc_Hau = 20, SautLblYll = 2 and Lin = 2, px1 = 0 + 4 + 20 + 2 * 22 = 68. The
    ''' controls must already have their final Size, because each X is the previous control's right
    ''' edge plus one pixel.
    ''' </summary>
    Private Sub Positionner_GroupOpt(Lin As Integer)
        '===============================================
        ' un bonne bouillie inutile pour positionnement.|
        '.............................................__
        Dim px1 As Integer
        px1 = Inter_V + HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll)
        Bttn_EcarDeVis(Lin).Location = New Point(1, px1 - 2)
        ' The up-downs are chained left to right in the order VacConsec, WET, WECT, WELC, TouVa,
        ' HrConsec. Each statement reads the Location set by the one before, so reordering these
        ' lines would place controls from stale coordinates.
        UpDo_VacConsec(Lin).Location = New Point(Bttn_EcarDeVis(Lin).Location.X + Bttn_EcarDeVis(Lin).Size.Width + 1, px1)
        UpDo_MyxDeWET(Lin).Location = New Point(UpDo_VacConsec(Lin).Location.X + UpDo_VacConsec(Lin).Size.Width + 1, px1)
        UpDo_MyxDeWECT(Lin).Location = New Point(UpDo_MyxDeWET(Lin).Location.X + UpDo_MyxDeWET(Lin).Size.Width + 1, px1)
        UpDo_MyxDeWELC(Lin).Location = New Point(UpDo_MyxDeWECT(Lin).Location.X + UpDo_MyxDeWECT(Lin).Size.Width + 1, px1)
        UpDo_MyxDeTouVa(Lin).Location = New Point(UpDo_MyxDeWELC(Lin).Location.X + UpDo_MyxDeWELC(Lin).Size.Width + 1, px1)
        UpDo_HrConsec(Lin).Location = New Point(UpDo_MyxDeTouVa(Lin).Location.X + UpDo_MyxDeTouVa(Lin).Size.Width + 1, px1)

        ' The labels follow the same chain, starting 2 pixels inside the button. Lbl_MinHeb is as
        ' wide as the button, but most later labels are 6 pixels narrower than their up-downs, so
        ' each successive label starts further left of its up-down than the one before it.
        Lbl_MinHeb(Lin).Location = New Point(Bttn_EcarDeVis(Lin).Location.X + 2, px1)
        Lbl_VacConsec(Lin).Location = New Point(Lbl_MinHeb(Lin).Location.X + Lbl_MinHeb(Lin).Size.Width + 1, px1)
        Lbl_MyxDeWET(Lin).Location = New Point(Lbl_VacConsec(Lin).Location.X + Lbl_VacConsec(Lin).Size.Width + 1, px1)
        Lbl_MyxDeWECT(Lin).Location = New Point(Lbl_MyxDeWET(Lin).Location.X + Lbl_MyxDeWET(Lin).Size.Width + 1, px1)
        Lbl_MyxDeWELC(Lin).Location = New Point(Lbl_MyxDeWECT(Lin).Location.X + Lbl_MyxDeWECT(Lin).Size.Width + 1, px1)
        Lbl_MyxDeTouVa(Lin).Location = New Point(Lbl_MyxDeWELC(Lin).Location.X + Lbl_MyxDeWELC(Lin).Size.Width + 1, px1)
        Lbl_HrConsec(Lin).Location = New Point(Lbl_MyxDeTouVa(Lin).Location.X + Lbl_MyxDeTouVa(Lin).Size.Width + 1, px1)
    End Sub
    ''' <summary>
    ''' Creates one row's renfort button, six NumericUpDown fields and seven labels, adds each to
    ''' Me.Controls, then calls Positionner_GroupOpt, which relies on the sizes set here. The arrays
    ''' at index Lin are overwritten, so calling this twice for the same Lin leaves the earlier
    ''' controls in Me.Controls.
    ''' </summary>
    Private Sub Creer_GroupOpt(Lin As Integer)
        '==========================================
        ' Création dynamique des circules Options. |
        ' Les Max sont des valeurs arbitraires.    |
        '.........................................._

        Bttn_EcarDeVis(Lin) = New Button
        With Bttn_EcarDeVis(Lin)
            .AutoSize = False
            .Size = New Size(EcartDe_Lar, LblLLC_Hau + 4)
            .Name = "Bttn_EcarDeVis" & CStr(Lin)
            .FlatStyle = FlatStyle.Flat
            ' When CoeffTeamAff is above 1, the button uses a fixed 9-point font instead of the
            ' computed TailleFont9.
            If CoeffTeamAff > 1 Then
                .Font = New Font("Arial Unicode MS", 9, FontStyle.Regular)
            Else
                .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            End If

            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_YNT
        End With
        Me.Controls.Add(Bttn_EcarDeVis(Lin))
        ' Both handlers are attached to each button: MouseDown records the control kind before
        ' MouseClick runs the toggle.
        AddHandler Bttn_EcarDeVis(Lin).MouseDown, AddressOf Bttn_EcarDeVis_MouseDown
        AddHandler Bttn_EcarDeVis(Lin).MouseClick, AddressOf Bttn_EcarDeVis_Clicked

        UpDo_MyxDeWECT(Lin) = New NumericUpDown
        With UpDo_MyxDeWECT(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 1, LblLLC_Hau + 4)
            .Name = "UpDo_MyxDeWECT" & CStr(Lin)
            ' The generated name is copied into the parallel array UpDo_MyxDeWECT_Name at the same
            ' index. WELC, HrConsec, TouVa, VacConsec and WET do the same below; the renfort
            ' button has no such array.
            UpDo_MyxDeWECT_Name(Lin) = .Name
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            ' Ranges are 0 to SemParCyc for WECT, WELC and WET, 0 to 72 for HrConsec, 0 to 10 for
            ' TouVa and 0 to 9 for VacConsec. Setting Value from code outside these bounds raises
            ' ArgumentOutOfRangeException, so any code that loads these fields must respect the
            ' same limits.
            .Maximum = SemParCyc
            .Minimum = 0
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_MyxDeWECT(Lin))
        AddHandler UpDo_MyxDeWECT(Lin).ValueChanged, AddressOf UpDo_MyxDeWECT_Change

        UpDo_MyxDeWELC(Lin) = New NumericUpDown
        With UpDo_MyxDeWELC(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 1, LblLLC_Hau + 4)
            .Name = "UpDo_MyxDeWELC" & CStr(Lin)
            UpDo_MyxDeWELC_Name(Lin) = .Name
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Maximum = SemParCyc
            .Minimum = 0
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_MyxDeWELC(Lin))
        AddHandler UpDo_MyxDeWELC(Lin).ValueChanged, AddressOf UpDo_MyxDeWELC_Change

        UpDo_HrConsec(Lin) = New NumericUpDown
        With UpDo_HrConsec(Lin)
            .AutoSize = False
            ' HrConsec, the last field in the row, takes its width from LargeuRest_UpDo instead of
            ' UpDo_Lar - 1; its label uses LargeuRest_Lbl.
            .Size = New Size(LargeuRest_UpDo, LblLLC_Hau + 4)
            .Name = "UpDo_HrConsec" & CStr(Lin)
            UpDo_HrConsec_Name(Lin) = .Name
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Maximum = 72
            .Minimum = 0
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_HrConsec(Lin))
        AddHandler UpDo_HrConsec(Lin).ValueChanged, AddressOf UpDo_HrConsec_Change

        UpDo_MyxDeTouVa(Lin) = New NumericUpDown
        With UpDo_MyxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 1, LblLLC_Hau + 4)
            .Name = "UpDo_MyxDeTouVa" & CStr(Lin)
            UpDo_MyxDeTouVa_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.FixedSingle
            .Minimum = 0
            .Maximum = 10
        End With
        Me.Controls.Add(UpDo_MyxDeTouVa(Lin))
        AddHandler UpDo_MyxDeTouVa(Lin).ValueChanged, AddressOf UpDo_MyxDeTouVa_Change

        UpDo_VacConsec(Lin) = New NumericUpDown
        With UpDo_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 1, LblLLC_Hau + 4)
            .Name = "UpDo_VaConsec" & CStr(Lin)
            UpDo_VacConsec_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.FixedSingle
            .Minimum = 0
            .Maximum = 9
        End With
        Me.Controls.Add(UpDo_VacConsec(Lin))
        AddHandler UpDo_VacConsec(Lin).ValueChanged, AddressOf UpDo_VacConsec_Change

        UpDo_MyxDeWET(Lin) = New NumericUpDown
        With UpDo_MyxDeWET(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 1, LblLLC_Hau + 4)
            .Name = "UpDo_MyxDeWET" & CStr(Lin)
            UpDo_MyxDeWET_Name(Lin) = .Name
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.FixedSingle
            .Maximum = SemParCyc
            .Minimum = 0
            .Increment = 1
        End With
        Me.Controls.Add(UpDo_MyxDeWET(Lin))
        AddHandler UpDo_MyxDeWET(Lin).ValueChanged, AddressOf UpDo_MyxDeWET_Change

        '-------------------------
        ' Creation des hauteurs. |
        '.......................__
        Lbl_MinHeb(Lin) = New Label
        ' Every label starts hidden, and Montrer_LigneVisée does not change their visibility.
        With Lbl_MinHeb(Lin)
            .AutoSize = False
            .Size = New Size(EcartDe_Lar, LblLLC_Hau + 2)
            .Name = "LblMinHeb" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MinHeb(Lin))

        Lbl_MyxDeWECT(Lin) = New Label
        With Lbl_MyxDeWECT(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 7, LblLLC_Hau + 2)
            .Name = "LblMaxDeWEL" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MyxDeWECT(Lin))

        Lbl_MyxDeWELC(Lin) = New Label
        With Lbl_MyxDeWELC(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 7, LblLLC_Hau + 2)
            .Name = "LblMaxDeWEL" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MyxDeWELC(Lin))

        Lbl_HrConsec(Lin) = New Label
        With Lbl_HrConsec(Lin)
            .AutoSize = False
            .Size = New Size(LargeuRest_Lbl, LblLLC_Hau + 2)
            .Name = "LblHrConsec" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_HrConsec(Lin))

        Lbl_MyxDeTouVa(Lin) = New Label
        With Lbl_MyxDeTouVa(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 6, LblLLC_Hau + 2)
            .Name = "LblMaxDeTouVa" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MyxDeTouVa(Lin))

        Lbl_VacConsec(Lin) = New Label
        With Lbl_VacConsec(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 7, LblLLC_Hau + 2)
            .Name = "LblMaxVaCons" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_VacConsec(Lin))

        Lbl_MyxDeWET(Lin) = New Label
        With Lbl_MyxDeWET(Lin)
            .AutoSize = False
            .Size = New Size(UpDo_Lar - 7, LblLLC_Hau + 2)
            .Name = "LblMaxDeWET" & CStr(Lin)
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .Visible = False
        End With
        Me.Controls.Add(Lbl_MyxDeWET(Lin))

        ' Positioning runs last because every X coordinate depends on the sizes assigned above.
        Positionner_GroupOpt(Lin)
    End Sub

    '================================
    ' Controles pour ouvrir sol-Yll |
    '................................
    Private Sub Effacer_GrpSol() 'Ne pas confondre avec sol samContr
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_Sol.Visible = False
    End Sub

    ''' <summary>
    ''' Redraws the row's lock icon and sets each up-down's visibility. A field shows only when
    ''' AfficheStat is False, the row's DgtLib is True and the FormYllReduct setting is off; TouVa,
    ''' WET, WELC and WECT also need their own option flag. For example, with AfficheStat False,
    ''' DgtLib True, FormYllReduct False and OptyMaxDeWET False, every field except WET is shown.
    ''' The renfort button and the labels are left unchanged.
    ''' </summary>
    Public Sub Montrer_LigneVisée(ByVal Lin As Integer)
        Dessin_BttnBloqLin(Lin)
        UpDo_HrConsec(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And Not My.Settings.FormYllReduct
        UpDo_MyxDeTouVa(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And My_Settings_OptyMaxDeTouVa And Not My.Settings.FormYllReduct
        UpDo_VacConsec(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And Not My.Settings.FormYllReduct
        UpDo_MyxDeWET(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And My_Settings_OptyMaxDeWET And Not My.Settings.FormYllReduct
        UpDo_MyxDeWELC(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And My_Settings_OptyMaxDeWELC And Not My.Settings.FormYllReduct
        UpDo_MyxDeWECT(Lin).Visible = Not (AfficheStat) And ClsYll.DgtLib(Lin) And My.Settings.OptyMaxDeWECT And Not My.Settings.FormYllReduct
    End Sub
    ''' <summary>
    ''' Image 1 is used only when both BloqLin_Lib and DgtLib are True for the row; every other
    ''' combination shows image 0.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        With Bttn_BloqLin(Lin)
            If ClsYll.BloqLin_Lib(Lin) And ClsYll.DgtLib(Lin) Then .BackgroundImage = LstIcones.Images(1) Else .BackgroundImage = LstIcones.Images(0)
        End With
    End Sub
    ''' <summary>
    ''' Runs the per-row routine for each index from 0 to LiDYllMax - 1. Montrer_AllLin below does
    ''' the same and also redraws the icons, through Montrer_LigneVisée.
    ''' </summary>
    Public Sub Dessin_AllBttnBloqLin()
        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next Lin
    End Sub
    Public Sub Montrer_AllLin()
        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1
            Montrer_LigneVisée(Lin)
        Next Lin
    End Sub

    Private Sub Colorer_Bttn_freeCell()
        With Bttn_FreeCell
            ' LstGrosCad images 2 and 3 follow FreeCell_Lock True and False; FullCell uses images
            ' 4 and 5 in the same way.
            If ClsYll.FreeCell_Lock Then .BackgroundImage = LstGrosCad.Images(2) Else .BackgroundImage = LstGrosCad.Images(3)
        End With
    End Sub
    ''' <summary>
    ''' The two cell-lock toggles are coupled: turning one off forces the other on and repaints it,
    ''' so after any click on either button at least one of FreeCell_Lock and FullCell_Lock is True.
    ''' Example: with both True, a FreeCell click leaves Free False and Full True; a FullCell click
    ''' next sets Full False and forces Free back to True.
    ''' </summary>
    Private Sub Bttn_FreeCell_Clicked(sender As Object, e As EventArgs)
        ClsYll.FreeCell_Lock = Not (ClsYll.FreeCell_Lock)
        If Not (ClsYll.FreeCell_Lock) Then
            ClsYll.FullCell_Lock = True
            Colorer_Bttn_FullCell()
        End If
        Colorer_Bttn_freeCell()
        Bullaide_Blocage()
    End Sub
    Private Sub Colorer_Bttn_FullCell()
        With Bttn_FullCell
            If ClsYll.FullCell_Lock Then .BackgroundImage = LstGrosCad.Images(4) Else .BackgroundImage = LstGrosCad.Images(5)
        End With
    End Sub
    Private Sub Bttn_FullCell_Clicked(sender As Object, e As EventArgs)
        ClsYll.FullCell_Lock = Not (ClsYll.FullCell_Lock)
        If Not (ClsYll.FullCell_Lock) Then
            ClsYll.FreeCell_Lock = True
            Colorer_Bttn_freeCell()
        End If
        Colorer_Bttn_FullCell()
        Bullaide_Blocage()
    End Sub

    ''' <summary>
    ''' The image is chosen from the old Bttn_BloqAll_Lock value before the flip, so Lock True shows
    ''' image 0 and then becomes False. After the flip, Lock True clears BloqLin_Lib on every row
    ''' and Lock False sets it, so all rows end with the same value whatever their prior state.
    ''' </summary>
    Private Sub Bttn_BloqAll_Clicked(sender As Object, e As EventArgs)
        Dim CheckIfRafraichDgt As Boolean = False
        Dim Ancien_BloqAllLib As Boolean
        ':::::::::::::::::::::::::::::::
        If Bttn_BloqAll_Lock Then Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(0) Else Bttn_BloqAll.BackgroundImage = LstGrosCad.Images(1)
        Bttn_BloqAll_Lock = Not Bttn_BloqAll_Lock
        ':::::::::::::::::::::::::::::::
        With ClsYll
            ' For each row, the line flag is pushed to every cell from DebColYll to FinColYll,
            ' then DgtLib is recomputed from LinBloqued. Only rows whose DgtLib actually changed
            ' are redisplayed and set CheckIfRafraichDgt.
            Dim Lin As Integer
            For Lin = 0 To LiDYllMax - 1
                If Bttn_BloqAll_Lock Then
                    If .BloqLin_Lib(Lin) Then .BloqLin_Lib(Lin) = False
                Else
                    If Not (.BloqLin_Lib(Lin)) Then .BloqLin_Lib(Lin) = True
                End If
                Dessin_BttnBloqLin(Lin)
                Dim Col As Integer
                For Col = DebColYll To FinColYll
                    .DebloqBloq_Cellule(Col, Lin, .BloqLin_Lib(Lin))
                Next Col
                Ancien_BloqAllLib = .DgtLib(Lin)
                .DgtLib(Lin) = Not (.LinBloqued(Lin))
                If Ancien_BloqAllLib <> .DgtLib(Lin) Then
                    Montrer_LigneVisée(Lin)
                    CheckIfRafraichDgt = True
                End If
            Next Lin

            ' Counters and companion forms are refreshed once, after the loop, and only if at
            ' least one row changed DgtLib. Otherwise icons and cell locks are still updated, but
            ' no other form is notified.
            If CheckIfRafraichDgt Then
                ' In ModShared mode, the shared counter state is recomputed before FormYTT and
                ' this form redraw the EcarDeVisOtt values from it.
                If .ModShared Then
                    .CptVisOtt_EstCptShared() 'Pour le EstSt du compteur
                    If FormYTT IsNot Nothing Then FormYTT.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                If FormDgt IsNot Nothing Then
                    FormDgt.Actua_BloqLin()
                End If
                If FormDYS IsNot Nothing Then
                    FormDYS.BloqAll_FromEx()
                End If
                If FormRYS IsNot Nothing Then
                    FormRYS.BloqAll_FromEx()
                End If
                Colorer_Bttn_Che()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The row is the index whose lock button has focus; if none has focus, Lin keeps its default
    ''' of 0 and row 0 is toggled. Unlike Bttn_BloqAll_Clicked, this flips the row's BloqLin_Lib
    ''' relative to its own current value and reports only this row to FormDYS and FormRYS.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim Lin As Integer
        Dim Num As Integer
        With ClsYll
            'Identifer le bouton : on aurait pu utiliser sender.name ou la classe Mouse
            For Num = 0 To LiDYllMax - 1
                If Bttn_BloqLin(Num).Focused Then Lin = Num
            Next Num
            ':::::::::::::::::::::::::::::::
            .BloqLin_Lib(Lin) = Not (.BloqLin_Lib(Lin))
            Dessin_BttnBloqLin(Lin)
            ':::::::::::::::::::::::::::::::
            For Col As Integer = DebColYll To FinColYll
                .DebloqBloq_Cellule(Col, Lin, .BloqLin_Lib(Lin))
            Next Col
            ':::::::::::::::::::::::::::::::
            Dim Ancien_BloqAllLib = .DgtLib(Lin)
            .DgtLib(Lin) = Not (.LinBloqued(Lin))
            If .DgtLib(Lin) <> Ancien_BloqAllLib Then
                Montrer_LigneVisée(Lin)
                ':::::::::::::::::::::::::::::::
                If .ModShared Then
                    .CptVisOtt_EstCptShared() 'Pour le EstSt du compteur
                    If FormYTT IsNot Nothing Then FormYTT.Rafraichir_CptVisOtt()
                    Rafraichir_EcarDeVisOtt()
                End If
                If FormDgt IsNot Nothing Then
                    FormDgt.Actua_BloqLin()
                End If
                If FormDYS IsNot Nothing Then
                    FormDYS.BloqLin_FromEx(Lin)
                End If
                If FormRYS IsNot Nothing Then
                    FormRYS.BloqLin_FromEx(Lin)
                End If
                Colorer_Bttn_Che()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The lock button starts with image 1 and uses the same row pitch, BttnYllLLc_Hau +
    ''' SautLblYll, as Positionner_GroupOpt, so lock buttons and option rows stay aligned by index.
    ''' Its Y is Inter_V + BttnYllLLc_Hau less than that row's px1. The white mouse-down and
    ''' mouse-over colours match BackColor, so the flat button does not change shade, and
    ''' Bttn_Paint3D handles its Paint event.
    ''' </summary>
    Private Sub Creer_Bttn_BloqLin(Lin As Integer)
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            .Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(BttnSubRes_Lar, BttnYllLLc_Hau)
            .Name = "Blo_" & CStr(Lin)
            .FlatStyle = FlatStyle.Flat
            .BackgroundImageLayout = ImageLayout.Center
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

    ''' <summary>
    ''' The colours come from the active theme, QlsClr.ThèmEnCours; ColorAll_Bttn_Pre reapplies them
    ''' to every row.
    ''' </summary>
    Public Sub Colorer_Bttn_Pre(Lin As Integer)
        With Bttn_Pre(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
        End With
    End Sub
    Public Sub ColorAll_Bttn_Pre()
        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1
            Colorer_Bttn_Pre(Lin)
        Next Lin
    End Sub
    ''' <summary>
    ''' Refused while ClsYll.PremKoyllBack holds any entry: a dialog reports the cancellation and
    ''' nothing changes. Otherwise the focused Bttn_Pre row toggles SubReset. When SubReset becomes
    ''' True, LignATouVa is applied to the row over PremKoyll to DernKoyll; when it becomes False,
    ''' MisEnLignYll is. CLin always equals Lin here.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()
        '----------------------------------------------
        '           Action ds Subang
        ' PremKoyllBack : Kesstion d'Enreg de ss Yll ,
        '-----------------------------------------------
        '::::::::::::::::::::::::::::::::::::::::::::::
        If ClsYll.PremKoyllBack.Count > 0 Then
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
            Exit Sub
        End If
        'Sinon ok.
        '::::::::::::::::::::::::::::::::::::::::::::::
        Dim Lin, CLin As Integer
        For Lin = 0 To LiDYllMax - 1
            If Bttn_Pre(Lin).Focused Then
                CLin = Lin
                With ClsYll
                    .SubReset(Lin) = Not (.SubReset(Lin))
                    'Une ligne restxer vaccon. Elle sera donc complétée Par Avrii,Mai,Juin,Juil... etc.
                    If .SubReset(Lin) Then
                        .LignATouVa(PremKoyll, DernKoyll, CLin)
                    Else
                        .MisEnLignYll(PremKoyll, DernKoyll, Lin)
                    End If
                End With
            End If
        Next Lin
        ' The refreshes run whether or not a button had focus. FormYll repaints columns 0 to
        ' ColMaxYll first, then this form and the other open forms update.
        If FormYll IsNot Nothing Then
            FormYll.AllRefresh(0, ColMaxYll, False)
        End If
        AllRefresh()
        If FormYTT IsNot Nothing Then FormYTT.AllRefresh()
        ' on doituniquement réafficher dg la mesure exsitante.
        If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDYS IsNot Nothing Then FormDYS.Vaptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub

    ''' <summary>
    ''' Finds the largest Courier New size at which the hidden reference button, holding a
    ''' 13-character sample text, still fits within BttnPre_Lar by BttnYllLLc_Hau. The text must be
    ''' set first because PreferredSize depends on it. The size grows by 1 from 2 until either bound
    ''' is exceeded, then steps back one: if 9 fits and 10 is too wide, the loop exits at 10 and the
    ''' result is 9. If even size 2 overflows, the result is 1.
    ''' </summary>
    Public Sub IniTFont_Bttn_Pre()
        TailleFontYllBttn_Pre = 2
        With Bttn_PreDeRef
            .Visible = False
            .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyle.Regular)
            .Text = "Abcdefghijklm"
            '_____________
            While .PreferredSize.Width <= BttnPre_Lar And .PreferredSize.Height <= BttnYllLLc_Hau
                TailleFontYllBttn_Pre += 1
                .Font = New Font("Courier New", TailleFontYllBttn_Pre, FontStyle.Regular)
            End While
            TailleFontYllBttn_Pre -= 1
        End With
    End Sub

    ''' <summary>
    ''' Records "Bttn_Pre" in ControlNameSelected, as the other row controls' MouseDown handlers do
    ''' for their own kind.
    ''' </summary>
    Private Sub Bttn_Pre_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Bttn_Pre"
    End Sub


End Class
