' Lays out a group of floating forms around FormCop and builds the week blocks used as data. The
' two progression bars, BarreProAll and BarreProYll, are titled and sized, then stacked between an
' anchor form and FormCop. The anchor is FormAll when ModAll is True and FormYll otherwise.
' ProgressAll and ProgressYll are placed beside FormCop. PosiForm then places FormDgt, FormVac,
' FormGnt and FormLLa or FormLLy, moving only the forms whose Recal flags are set and clearing
' those flags at the end; PosiFormPlus sets every flag first, after Placer_FormCop has chosen
' FormCop's height on screen. The two structures hold a 7 by 33 grid of cells for one week, and
' derive a year, cycle and week from either a rank or a date counted from DatInitOtt.
Imports System.Windows.Forms
Imports System.Drawing

Partial Module OBase

#Region "Variables form"

#End Region




    'Creer juste pour remplacer ls Form Dgt sur le Bttn E0 de la barre de progression
    Public Hau_FormPro As Integer
    ''' <summary>
    ''' Used as both width and height of the square buttons BttnE0, BttnE1 and BttnE2 in
    ''' TailleForm_ProCop, and subtracted from the bar width to find where the buttons start.
    ''' </summary>
    Public Lar_BttnE0 As Integer
    ''' <summary>
    ''' Margin kept between the buttons and the right edge of a bar: PosX = bar width - Ecar_BttnE0
    ''' - Lar_BttnE0.
    ''' </summary>
    Public Ecar_BttnE0 As Integer
    ''' <summary>
    ''' Subtracted from PosX to get the ProBar width. Example: bar width 800, Ecar_BttnE0 10 and
    ''' Lar_BttnE0 30 give PosX 760; Ecar_ProBar 20 then gives a ProBar 740 wide, starting at X 4
    ''' and ending at 744.
    ''' </summary>
    Public Ecar_ProBar As Integer


    ''' <summary>
    ''' Sets the title of each bar that exists, choosing the "progression" title when its class is
    ''' in Phase_II and the "préparation" title otherwise. A bar that is alone gets a plain "."
    ''' suffix only when it belongs to the active mode: BarreProAll when ModAll is True, BarreProYll
    ''' when ModAll is False. A lone bar of the other mode, or any bar when both exist, gets a
    ''' bracketed menu label instead: Planning for BarreProAll and Modèle for BarreProYll.
    ''' </summary>
    Public Sub IniLang_FormProCop()

        If ModAll = True Then
            ' Mode All with no BarreProAll: a lone BarreProYll still gets the bracketed Modèle
            ' label, not the "." suffix.
            If BarreProAll Is Nothing = True Then
                If BarreProYll Is Nothing = False Then
                    If ClsYll.Phase_II = True Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    End If
                End If
            Else
                If BarreProYll Is Nothing = True Then
                    If ClsAll.Phase_II = True Then
                        BarreProAll.Text = Titr_Progression_recherche_Txt + "."
                    Else
                        BarreProAll.Text = Titr_Préparation_recherche_Txt + "."
                    End If

                Else
                    If ClsYll.Phase_II = True Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    End If
                    If ClsAll.Phase_II = True Then
                        BarreProAll.Text = Titr_Progression_recherche_Txt + " [ " + Form_AIN_MenuPlanning_txt + " ]"
                    Else
                        BarreProAll.Text = Titr_Préparation_recherche_Txt + " [ " + Form_AIN_MenuPlanning_txt + " ]"
                    End If
                End If
            End If
        Else
            ' Mode Yll mirrors the branch above: a lone BarreProYll gets ".", while BarreProAll
            ' always gets its Planning bracket, whether or not BarreProYll exists.
            If BarreProAll Is Nothing = True Then
                If BarreProYll Is Nothing = False Then
                    If ClsYll.Phase_II = True Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt + "."
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt + "."
                    End If
                End If
            Else
                If ClsAll.Phase_II = True Then
                    BarreProAll.Text = Titr_Progression_recherche_Txt + " [ " + Form_AIN_MenuPlanning_txt + " ]"
                Else
                    BarreProAll.Text = Titr_Préparation_recherche_Txt + " [ " + Form_AIN_MenuPlanning_txt + " ]"
                End If

                If BarreProYll Is Nothing = False Then
                    If ClsYll.Phase_II = True Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt + " [ " + Form_AIN_MenuModèle_txt + " ]"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads FormCop.Size.Width without a check, so FormCop must exist; PosiForm_BarreCop calls
    ''' this only under that condition. Each bar becomes as wide as FormCop and Hau_FormPro high.
    ''' Its ProBar sits at (4, 5) and ends Ecar_ProBar before the buttons. All three buttons get the
    ''' same square and the same location at the top right, and Montrer_BttnEuréka is called only
    ''' after they are placed.
    ''' </summary>
    Public Sub TailleForm_ProCop()
        Dim PosX As Integer

        ' Both outer branches apply the same layout to BarreProYll, so it is sized whether or not
        ' BarreProAll exists.
        If BarreProAll Is Nothing = False Then
            With BarreProAll
                .Size = New Size(FormCop.Size.Width, Hau_FormPro)
                PosX = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                .ProBar.Location = New Point(4, 5)
                ' Integer division sets the ProBar to a quarter of the bar height, rounded down: a
                ' bar 42 high gives a ProBar 10 high.
                .ProBar.Size = New Size(PosX - Ecar_ProBar, .Size.Height \ 4)
                ' TopMost is set again on every resize, so the bar stays above FormCop and the
                ' other forms it overlaps.
                .TopMost = True
                .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                .BttnE0.Location = New Point(PosX, 0)

                .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                ' BttnE1 and BttnE2 take BttnE0's Y, so they occupy exactly the same square as
                ' BttnE0.
                .BttnE1.Location = New Point(PosX, .BttnE0.Location.Y)
                .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                .BttnE2.Location = New Point(PosX, .BttnE0.Location.Y)
                .Montrer_BttnEuréka()
            End With
            If BarreProYll Is Nothing = False Then
                With BarreProYll
                    .Size = New Size(FormCop.Size.Width, Hau_FormPro)
                    PosX = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                    .ProBar.Location = New Point(4, 5)
                    .ProBar.Size = New Size(PosX - Ecar_ProBar, .Size.Height \ 4)
                    .TopMost = True
                    .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE0.Location = New Point(PosX, 0)

                    .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE1.Location = New Point(PosX, .BttnE0.Location.Y)
                    .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE2.Location = New Point(PosX, .BttnE0.Location.Y)
                    .Montrer_BttnEuréka()

                End With
            End If
        Else
            If BarreProYll Is Nothing = False Then
                With BarreProYll
                    .Size = New Size(FormCop.Size.Width, Hau_FormPro)
                    PosX = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                    .ProBar.Location = New Point(4, 5)
                    .ProBar.Size = New Size(PosX - Ecar_ProBar, .Size.Height \ 4)
                    .TopMost = True
                    .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE0.Location = New Point(PosX, 0)
                    .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE1.Location = New Point(PosX, .BttnE0.Location.Y)
                    .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE2.Location = New Point(PosX, .BttnE0.Location.Y)
                    .Montrer_BttnEuréka()
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stacks the bars that are marked visible, with FormAll as anchor in mode All and FormYll in
    ''' mode Yll. The anchor is read without a null check, so it must exist whenever a visible bar
    ''' exists. When FormCop exists, FormCop is pushed down by the total height of the visible bars
    ''' plus 10. BarreProAll is then put directly above FormCop and BarreProYll above BarreProAll.
    ''' Without FormCop the bars start at X 0, 10 below the anchor.
    ''' </summary>
    Public Sub PosiForm_BarreCop()

        'arrangement des différentes barre de progression en fonction des frmes actives et des cocher 'visible'
        If FormCop Is Nothing = False Then
            ' Sizing runs first because every location below is computed from the bars' current
            ' heights.
            TailleForm_ProCop()
        End If
        If ModAll = True Then

            If BarreProAll Is Nothing = False And BarreProAllVis = True Then
                If BarreProYll Is Nothing = False And BarreProYllVis = True Then
                    If FormCop Is Nothing = False Then
                        ' Example: FormAll at Y 0 and 300 high with two 40 high bars puts FormCop at
                        ' Y 390 and the bars at 350 and 310, leaving a 10 px gap under FormAll.
                        FormCop.Location = New Point(FormCop.Location.X, FormAll.Location.Y + FormAll.Size.Height + BarreProAll.Size.Height + BarreProYll.Size.Height + 10)
                        BarreProAll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProAll.Size.Height)

                        BarreProYll.Location = New Point(FormCop.Location.X, BarreProAll.Location.Y - BarreProYll.Size.Height)
                    Else
                        ' Without FormCop the order is reversed: BarreProYll sits on top, just
                        ' under FormAll, and BarreProAll directly below it.
                        BarreProYll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                        BarreProAll.Location = New Point(0, BarreProYll.Location.Y + BarreProYll.Size.Height)
                    End If
                Else
                    If FormCop Is Nothing = False Then
                        FormCop.Location = New Point(FormCop.Location.X, FormAll.Location.Y + FormAll.Size.Height + BarreProAll.Size.Height + 10)
                        BarreProAll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProAll.Size.Height)
                    Else
                        BarreProAll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                    End If
                End If
            Else
                ' Only BarreProYll is shown here, so FormCop moves down by that bar's height
                ' alone.
                If BarreProYll Is Nothing = False And BarreProYllVis = True Then
                    If FormCop Is Nothing = False Then
                        FormCop.Location = New Point(FormCop.Location.X, FormAll.Location.Y + FormAll.Size.Height + BarreProYll.Size.Height + 10)
                        BarreProYll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProYll.Size.Height)
                    Else
                        BarreProYll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                    End If
                End If
            End If
        Else
            ' Mode Yll repeats the mode All layout, with FormYll as the anchor in place of
            ' FormAll.
            If BarreProAll Is Nothing = False And BarreProAllVis = True Then
                If BarreProYll Is Nothing = False And BarreProYllVis = True Then
                    If FormCop Is Nothing = False Then
                        FormCop.Location = New Point(FormCop.Location.X, FormYll.Location.Y + FormYll.Size.Height + BarreProAll.Size.Height + BarreProYll.Size.Height + 10)
                        BarreProAll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProAll.Size.Height)
                        BarreProYll.Location = New Point(FormCop.Location.X, BarreProAll.Location.Y - BarreProYll.Size.Height)
                    Else
                        BarreProYll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                        BarreProAll.Location = New Point(0, BarreProYll.Location.Y + BarreProYll.Size.Height)
                    End If
                Else
                    If FormCop Is Nothing = False Then
                        FormCop.Location = New Point(FormCop.Location.X, FormYll.Location.Y + FormYll.Size.Height + BarreProAll.Size.Height + 10)
                        BarreProAll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProAll.Size.Height)
                    Else
                        BarreProAll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                    End If
                End If
            Else
                If BarreProYll Is Nothing = False And BarreProYllVis = True Then
                    If FormCop Is Nothing = False Then
                        FormCop.Location = New Point(FormCop.Location.X, FormYll.Location.Y + FormYll.Size.Height + BarreProYll.Size.Height + 10)
                        BarreProYll.Location = New Point(FormCop.Location.X, FormCop.Location.Y - BarreProYll.Size.Height)
                    Else
                        BarreProYll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the info forms ProgressAll and ProgressYll, but each one only when its bar is not
    ''' marked visible. Before FormCop exists they stack at X 0 under the anchor, with ProgressYll
    ''' above ProgressAll. Once FormCop exists they sit to the right of FormCop with their bottom
    ''' edges level with FormCop's bottom, and ProgressYll goes right of ProgressAll.
    ''' </summary>
    Public Sub PosiForm_InfoCop()
        'placement de la form qui donne des infos sur l'état d'avancemnt de la copie
        If ModAll = True Then
            If ProgressAll Is Nothing = False And BarreProAllVis = False Then
                If ProgressYll Is Nothing = False And BarreProYllVis = False Then
                    If FormCop Is Nothing = True Then
                        'N'a pas encore lancer la séquence
                        ProgressYll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                        ProgressAll.Location = New Point(0, ProgressYll.Location.Y + ProgressYll.Size.Height)
                    Else
                        ' Example: FormCop at (0, 400) and 600 by 200, ProgressAll 150 by 60 and
                        ' ProgressYll 150 by 80 give ProgressAll at (600, 540) and ProgressYll at
                        ' (750, 520).
                        ProgressAll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressAll.Size.Height)
                        ProgressYll.Location = New Point(ProgressAll.Location.X + ProgressAll.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressYll.Size.Height)
                    End If
                Else
                    If FormCop Is Nothing = True Then
                        ProgressAll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                    Else
                        ProgressAll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressAll.Size.Height)
                    End If
                End If
            Else
                ' ProgressAll is absent or its bar is shown, so ProgressYll takes the first slot:
                ' straight under the anchor, or directly right of FormCop.
                If ProgressYll Is Nothing = False And BarreProYllVis = False Then
                    If FormCop Is Nothing = True Then
                        ProgressYll.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                    Else
                        ProgressYll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressYll.Size.Height)
                    End If
                End If
            End If
        Else
            If ProgressAll Is Nothing = False And BarreProAllVis = False Then
                If ProgressYll Is Nothing = False And BarreProYllVis = False Then
                    If FormCop Is Nothing = True Then
                        'N'a pas encore lancer la séquence
                        ProgressYll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                        ProgressAll.Location = New Point(0, ProgressYll.Location.Y + ProgressYll.Size.Height)
                    Else
                        ProgressAll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressAll.Size.Height)
                        ProgressYll.Location = New Point(ProgressAll.Location.X + ProgressAll.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressYll.Size.Height)
                    End If
                Else
                    If FormCop Is Nothing = True Then
                        ProgressAll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                    Else
                        ProgressAll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressAll.Size.Height)
                    End If
                End If
            Else
                If ProgressYll Is Nothing = False And BarreProYllVis = False Then
                    If FormCop Is Nothing = True Then
                        ProgressYll.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                    Else
                        ProgressYll.Location = New Point(FormCop.Location.X + FormCop.Size.Width, FormCop.Location.Y + FormCop.Size.Height - ProgressYll.Size.Height)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Calls Focus on each existing form in a fixed order: FormPar, then this mode's forms, then
    ''' FormCop and its visible bars, then FormAID. A later call can take the focus from an earlier
    ''' one, so this order decides which form ends up in front, and FormAID comes last whenever it
    ''' exists.
    ''' </summary>
    Public Sub Focus_Formodulus()
        'met le chargement au premier plan si existe
        If FormPar Is Nothing = False Then
            FormPar.Focus()
        End If

        If ModAll = True Then 'Si modèle de tournée
            If FormDAS Is Nothing = False Then
                FormDAS.Focus()
            End If
            If FormLLa Is Nothing = False Then
                FormLLa.Focus()
            End If
        Else
            If FormDYS Is Nothing = False Then
                FormDYS.Focus()
            End If
            If FormLLy Is Nothing = False Then
                FormLLy.Focus()
            End If
        End If

        If FormCop Is Nothing = False Then
            ' Focus has no effect on a hidden control, so FormCop is made visible first.
            FormCop.Visible = True
            FormCop.Focus()

            If BarreProAll Is Nothing = False And BarreProAllVis = True Then
                BarreProAll.Focus()
            End If
            If BarreProYll Is Nothing = False And BarreProYllVis = True Then
                BarreProYll.Focus()
            End If
        End If
        If FormAID Is Nothing = False Then
            FormAID.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Main layout pass. It first repositions the bars and info forms while a task is running. It
    ''' then computes reference coordinates from FormCop if it exists, otherwise from FormVac and
    ''' the anchor form. It places the forms whose Recal flags are set, clears those flags and sets
    ''' PosiProCop. Finally it shows the main forms for the mode, positions FormMES and refreshes
    ''' the focus order.
    ''' </summary>
    Public Sub PosiForm()

        Dim PosiForm_DgtX As Integer
        Dim PosiForm_DgtY As Integer
        Dim PosiForm_VacY As Integer
        Dim PosiForm_GntY As Integer
        ' Visibility is read at entry because the placement below may hide FormDgt; the later
        ' checks must use its state before this pass.
        Dim VisiFormDgt As Boolean

        VisiFormDgt = False
        If FormDgt Is Nothing = False Then
            VisiFormDgt = FormDgt.Visible
        End If

        ' PosiProCop is set True at the end of every PosiForm call, so from then on the bars and
        ' info forms are rearranged whenever ClsAll or ClsYll has a task in progress.
        If PosiProCop = True Then
            If ClsAll.TachEnCours = True Or ClsYll.TachEnCours = True Then
                PosiForm_BarreCop()
                PosiForm_InfoCop()
            End If
        End If

        If FormCop Is Nothing = False Then
            ' FormCop is pinned to X 0 and keeps its Y, so every X derived from it starts at
            ' FormCop's width. Example: FormCop 600 wide and 200 high at Y 350 gives DgtX 610,
            ' DgtY 350, and VacY and GntY 560.
            FormCop.Location = New Point(0, FormCop.Location.Y)

            PosiForm_DgtX = FormCop.Location.X + FormCop.Size.Width + 10
            PosiForm_DgtY = FormCop.Location.Y

            PosiForm_VacY = FormCop.Location.Y + FormCop.Size.Height + 10
            PosiForm_GntY = FormCop.Location.Y + FormCop.Size.Height + 10
        Else
            'la position x est tjr la meme 
            If FormVac Is Nothing = True Then
                PosiForm_DgtX = 0
            Else
                PosiForm_DgtX = FormVac.Location.X + FormVac.Size.Width + 10
            End If
            ' If the anchor form is Nothing, the three Y values keep their default 0 and the forms
            ' placed with them go to the top.
            If ModAll = True Then
                If FormAll Is Nothing = False Then
                    PosiForm_DgtY = FormAll.Location.Y + FormAll.Size.Height + 10

                    PosiForm_VacY = FormAll.Location.Y + FormAll.Size.Height + 10
                    PosiForm_GntY = FormAll.Location.Y + FormAll.Size.Height + 10
                End If


            Else
                If FormYll Is Nothing = False Then
                    PosiForm_DgtY = FormYll.Location.Y + FormYll.Size.Height + 10

                    PosiForm_VacY = FormYll.Location.Y + FormYll.Size.Height + 10
                    PosiForm_GntY = FormYll.Location.Y + FormYll.Size.Height + 10
                End If

            End If

        End If
        ' GntY is lowered only when the bottom of a visible FormDgt is further down. Example: GntY
        ' 320 and FormDgt at Y 200 and 300 high give GntY 510.
        If VisiFormDgt = True Then
            If FormDgt.Location.Y + FormDgt.Size.Height + 10 > PosiForm_GntY Then
                PosiForm_GntY = FormDgt.Location.Y + FormDgt.Size.Height + 10
            End If
        End If

        If ModAll = True Then

            ' Mode All with FormDgt to be recalculated. There are three cases: no FormVac and no
            ' FormLLa; no FormVac but FormLLa present; or FormVac present.
            If RecalFormDgt = True And FormDgt Is Nothing = False Then

                'positionnee à la bonne place en fonctionde la visibilité de la form de l'agenda
                If FormVac Is Nothing = True Then
                    'Pas encore remplie on positionne à fgauche sous la FormANT
                    If FormLLa Is Nothing = True Then
                        'Pas d'infos en ATT donc reste à sa place
                        'Me justifie pas gere ca dans form PrintsFormDgt On positionne la FormDgt
                        FormDgt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(PosiForm_DgtX + FormDgt.Size.Width + 10, PosiForm_DgtY)
                        End If

                    Else

                        'on la positionn au milieu de FormANT et FormATT
                        Dim PosiX As Integer

                        ' When LiDAllMax is positive, FormLLa is right-aligned with FormATT, which
                        ' must exist here, and FormDgt is centred in the gap between DgtX - 10 and
                        ' FormLLa's left edge. Otherwise FormDgt gets a fixed offset of 10.
                        If LiDAllMax > 0 Then
                            If RecalFormLLa = True And FormLLa Is Nothing = False Then
                                FormLLa.Location = New Point(FormATT.Location.X + FormATT.Size.Width - FormLLa.Size.Width, PosiForm_DgtY)
                            End If
                            ' Half the free width left after FormDgt; "/" gives a Double and CInt
                            ' rounds it half to even. Example: DgtX 0, FormLLa at X 900 and
                            ' FormDgt 300 wide give PosiX (900 + 10 - 300) / 2 = 305 and FormDgt
                            ' at X 295, leaving 295 px on its left and 305 on its right.
                            PosiX = CInt((FormLLa.Location.X - (PosiForm_DgtX - 10) - FormDgt.Size.Width) / 2)
                        Else
                            PosiX = 10

                        End If

                        ' Math.Abs turns a negative X into its positive mirror, so an X of -40
                        ' becomes 40.
                        FormDgt.Location = New Point(Math.Abs(PosiForm_DgtX - 10 + PosiX), PosiForm_DgtY)
                        If VisiFormDgt = False Then
                            'je la registre disparaitre mais sur lla Form Gnt elle ne dpivent pas disparaitre car à coté de pgm de l'utilisateur
                            FormDgt.Visible = False
                        End If
                        ' Here FormGnt goes to the left edge below the reference form, not beside
                        ' FormDgt.
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(0, PosiForm_VacY)
                        End If

                    End If
                Else
                    'Position en tenant compte de FormVac et de FormANT ou FormATT
                    FormVac.Location = New Point(0, PosiForm_VacY)
                    ' With FormVac present, FormVac goes to X 0 under the reference form and
                    ' FormDgt to the computed reference point.
                    FormDgt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)
                    If RecalFormGnt = True And FormGnt Is Nothing = False Then
                        ' FormGnt's Y is the lower of FormDgt's bottom + 10 and FormVac's top. Its
                        ' X is FormDgt's X when FormCop is absent, or 10 right of FormVac
                        ' otherwise.
                        Dim PosiYminiTmp As Integer = FormDgt.Location.Y + FormDgt.Size.Height + 10
                        If FormVac.Location.Y > PosiYminiTmp Then
                            PosiYminiTmp = FormVac.Location.Y
                        End If
                        If FormCop Is Nothing = True Then
                            FormGnt.Location = New Point(FormDgt.Location.X, PosiYminiTmp)
                        Else
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiYminiTmp)
                        End If

                    End If
                End If
            Else
                ' FormDgt is not recalculated here, so FormGnt is placed from FormDgt's current
                ' location and only when FormDgt was visible at entry.
                If VisiFormDgt = True Then
                    If FormVac Is Nothing = True Then
                        If FormLLa Is Nothing = True Then
                            If RecalFormGnt = True And FormGnt Is Nothing = False Then
                                FormGnt.Location = New Point(FormDgt.Location.X + FormDgt.Size.Width + 10, PosiForm_DgtY)
                            End If
                        Else
                            If RecalFormGnt = True And FormGnt Is Nothing = False Then
                                FormGnt.Location = New Point(0, PosiForm_VacY)
                            End If
                        End If
                    Else
                        If RecalFormVac = True Then
                            FormVac.Location = New Point(0, PosiForm_VacY)
                        End If
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            ' Uses GntY, which may already have been lowered below FormDgt; the
                            ' branch for a hidden FormDgt uses VacY instead.
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiForm_GntY)
                        End If
                    End If
                Else
                    If FormVac Is Nothing = True Then
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)
                        End If
                    Else
                        If RecalFormVac = True Then
                            FormVac.Location = New Point(0, PosiForm_VacY)
                        End If
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiForm_VacY)
                        End If
                    End If
                End If
            End If
            'position right la fpermier affiché
            If RecalFormLLa = True Then
                ' Whenever FormLLa is recalculated, it is right-aligned with FormATT at DgtY;
                ' FormATT must exist when FormLLa does.
                If FormLLa Is Nothing = False Then
                    FormLLa.Location = New Point(FormATT.Location.X + FormATT.Size.Width - FormLLa.Size.Width, PosiForm_DgtY)
                End If
            End If

        Else


            ' Mode Yll follows the mode All rules with FormLLy, FormYTT, LiDYllMax and
            ' RecalFormLLy. One difference: this branch never hides FormDgt.
            If RecalFormDgt = True And FormDgt Is Nothing = False Then
                'positionnee à la bonne place en fonctionde la visibilité de la form de l'agenda
                If FormVac Is Nothing = True Then
                    'Pas encore remplie on positionne à fgauche sous la FormANT
                    If FormLLy Is Nothing = True Then
                        'Pas d'infos en ATT donc reste à sa place
                        FormDgt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(PosiForm_DgtX + FormDgt.Size.Width + 10, PosiForm_DgtY)
                        End If
                    Else
                        Dim PosiX As Integer
                        If LiDYllMax > 0 Then
                            If RecalFormLLy = True Then
                                ' Right-aligns FormLLy with FormYTT before PosiX is measured from
                                ' FormLLy's left edge, so the centring uses its new location.
                                FormLLy.Location = New Point(FormYTT.Location.X + FormYTT.Size.Width - FormLLy.Size.Width, PosiForm_DgtY)
                            End If
                            PosiX = CInt((FormLLy.Location.X - (PosiForm_DgtX - 10) - FormDgt.Size.Width) / 2)
                        Else
                            PosiX = 10
                        End If

                        ' Same centring as in mode All, with Math.Abs keeping the X non-negative.
                        FormDgt.Location = New Point(Math.Abs(PosiForm_DgtX - 10 + PosiX), PosiForm_DgtY)

                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(0, PosiForm_VacY)
                        End If
                    End If
                Else
                    'Position en tenant compte de FormGnt et FormATT
                    FormVac.Location = New Point(0, PosiForm_VacY)
                    ' FormVac goes to X 0 under the reference form and FormDgt to the computed
                    ' reference point, as in mode All.
                    FormDgt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)

                    If RecalFormGnt = True And FormGnt Is Nothing = False Then
                        Dim PosiYminiTmp As Integer = FormDgt.Location.Y + FormDgt.Size.Height + 10
                        If FormVac.Location.Y > PosiYminiTmp Then
                            PosiYminiTmp = FormVac.Location.Y
                        End If
                        If FormCop Is Nothing = True Then
                            FormGnt.Location = New Point(FormDgt.Location.X, PosiYminiTmp)
                        Else
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiYminiTmp)
                        End If
                    End If
                End If
            Else
                If VisiFormDgt = True Then
                    If FormVac Is Nothing = True Then
                        If FormLLy Is Nothing = True Then
                            If RecalFormGnt = True And FormGnt Is Nothing = False Then
                                FormGnt.Location = New Point(FormDgt.Location.X + FormDgt.Size.Width + 10, PosiForm_DgtY)
                            End If
                        Else
                            If RecalFormGnt = True And FormGnt Is Nothing = False Then
                                FormGnt.Location = New Point(0, PosiForm_VacY)
                            End If
                        End If
                    Else
                        If RecalFormVac = True Then
                            FormVac.Location = New Point(0, PosiForm_VacY)
                        End If

                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiForm_GntY)
                        End If
                    End If
                Else
                    If FormVac Is Nothing = True Then
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(PosiForm_DgtX, PosiForm_DgtY)
                        End If
                    Else
                        If RecalFormVac = True Then
                            FormVac.Location = New Point(0, PosiForm_VacY)
                        End If
                        If RecalFormGnt = True And FormGnt Is Nothing = False Then
                            FormGnt.Location = New Point(FormVac.Location.X + FormVac.Size.Width + 10, PosiForm_VacY)
                        End If
                    End If
                End If
            End If
            'position right la fpermier affiché
            If RecalFormLLy = True Then
                If FormLLy Is Nothing = False Then
                    ' Right-aligns FormLLy with FormYTT at DgtY; FormYTT must exist when FormLLy
                    ' does.
                    FormLLy.Location = New Point(FormYTT.Location.X + FormYTT.Size.Width - FormLLy.Size.Width, PosiForm_DgtY)
                End If

            End If
        End If

        ' The flags are still the caller's here, because they are cleared only afterwards. When
        ' the caller did not ask for FormGnt to be recalculated, FormGnt returns to the location
        ' saved in ClsGnt.
        If FormGnt Is Nothing = False And RecalFormGnt = False Then    'appeler par form gnt après affichage de SousFormGnt
            'fait un scrool down pour si posi swuis beaucp vers le bas
            FormGnt.Location = New Point(ClsGnt.OldFormPosX, ClsGnt.OldFormPosY)
        End If

        ' Cleared so that the next PosiForm call moves these forms only if a caller sets the flags
        ' again.
        RecalFormDgt = False
        RecalFormGnt = False
        RecalFormVac = False
        PosiProCop = True

        ' Only the active mode's LLa or LLy flag is cleared; the other mode's flag keeps its value
        ' for a later pass.
        If ModAll = True Then
            RecalFormLLa = False
        Else
            RecalFormLLy = False
        End If

        ' The main forms are shown only after every location is set, so each appears in its final
        ' place.
        If ModAll = True Then
            If FormAll Is Nothing = False Then
                FormAll.Visible = True
            End If
            If FormANT Is Nothing = False Then
                FormANT.Visible = True
            End If
            If FormATT Is Nothing = False Then
                FormATT.Visible = True
            End If
        Else
            If FormYll Is Nothing = False Then
                FormYll.Visible = True
            End If

            If FormYNT Is Nothing = False Then
                FormYNT.Visible = True
            End If

            If FormYTT Is Nothing = False Then
                FormYTT.Visible = True
            End If

        End If

        If FormCop Is Nothing = False Then
            FormCop.Visible = True
        End If
        ' Focus_Formodulus runs last, so its focus order applies after all forms have moved and
        ' been shown.
        Positionner_FormMES(True)

        Focus_Formodulus()


    End Sub

    ''' <summary>
    ''' Chooses FormCop's Y. BAgencer is recomputed only while FormCop sits at Y 0, and otherwise
    ''' keeps its previous value. When BAgencer is True, FormCop goes 10 under the anchor. When it
    ''' is False, the bottom margin becomes the height of FormLLa or FormLLy plus 84 if that form
    ''' exists, and FormCop is raised to FormParent height minus that margin when it is lower than
    ''' that or still at Y 0.
    ''' </summary>
    Public Sub Placer_FormCop()

        'si FormCop est visible replace totu le monde
        Dim PosiYmini As Integer


        ' Default margin: the anchor's bottom plus 180 must stay above FormParent's height for
        ' FormCop to go directly under the anchor.
        PosiYmini = 180

        If FormCop Is Nothing = False Then
            'Verif que pas trop
            If ModAll = True Then
                If FormAll Is Nothing = False Then
                    If FormCop.Location.Y = 0 Then
                        ' Example: FormParent 900 high and FormAll at Y 0 and 750 high give 930,
                        ' which is not below 900, so BAgencer is False. With FormLLa 200 high the
                        ' margin becomes 284, and FormCop goes to Y 616.
                        BAgencer = (FormAll.Location.Y + FormAll.Size.Height + PosiYmini) < FormParent.Size.Height
                    End If
                    If BAgencer = True Then 'REtourne True si bien aggencer
                        FormCop.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
                    Else
                        If FormLLa Is Nothing = False Then
                            PosiYmini = FormLLa.Size.Height + 84
                        End If
                        ' A Y of 0 also forces the move, so FormCop never stays pinned to the top
                        ' when the arrangement does not fit.
                        If FormCop.Location.Y > FormParent.Size.Height - PosiYmini Or FormCop.Location.Y = 0 Then
                            FormCop.Location = New Point(0, FormParent.Size.Height - PosiYmini)
                        End If
                    End If
                End If
            Else
                If FormYll Is Nothing = False Then
                    If FormCop.Location.Y = 0 Then
                        BAgencer = (FormYll.Location.Y + FormYll.Size.Height + PosiYmini) < FormParent.Size.Height
                    End If
                    If BAgencer = True Then 'REtourne True si bien aggencer
                        FormCop.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
                    Else
                        If FormLLy Is Nothing = False Then
                            PosiYmini = FormLLy.Size.Height + 84
                        End If
                        If FormCop.Location.Y > FormParent.Size.Height - PosiYmini Or FormCop.Location.Y = 0 Then
                            FormCop.Location = New Point(0, FormParent.Size.Height - PosiYmini)
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Full relayout. Placer_FormCop runs first because PosiForm takes its reference coordinates
    ''' from FormCop's location. Every Recal flag is then set so that PosiForm moves all forms, and
    ''' PosiForm clears the flags again.
    ''' </summary>
    Public Sub PosiFormPlus()

        Placer_FormCop()

        RecalFormDgt = True
        RecalFormGnt = True
        RecalFormVac = True
        RecalFormLLa = True
        RecalFormLLy = True

        PosiForm()

    End Sub

    Public Sub main()

    End Sub

#Region "Stucture secondaire"

    Public Structure Stc_OldBlc
        <VBFixedString(19)> Public NomBlc As String    'Nom du blc [A0C0S1]
        <VBFixedArray(6, 32)> Public TabCll(,) As Stc_OldCll
        <VBFixedArray(32)> Public MinMnsHebdom() As Integer
        <VBFixedArray(32)> Public MaxMnsHebdom() As Integer
        Public NbrDeDgt As Integer
        Public YearOtt As Integer
        Public CyclOtt As Integer
        Public WeekOtt As Integer
        Public RanBlot As Integer
        Public DayBlot As Date


        ''' <summary>
        ''' Tries day offsets 1, 2, 3 and so on. For each offset it recomputes YearOtt, CyclOtt and
        ''' WeekOtt, and stops at the first one whose rank formula equals Rang. Then RanBlot is Rang
        ''' and DayBlot is DatInitOtt plus 7 days per rank. Example, with JrsParCyc 28 and SemParCyc
        ''' 4: offset 35 gives cycle 2 and week 2, hence rank 4 + 1 = 5.
        ''' </summary>
        Public Sub InitParRang(ByVal Rang As Integer)
            Dim I As Integer
            Dim Trv As Boolean
            I = 0
            Trv = True
            Do While Trv = True
                I += 1
                ' A year is counted as 364 days, and the first year is numbered one above
                ' DatInitOtt's year.
                YearOtt = DatInitOtt.Year + 1 + I \ 364
                CyclOtt = 1 + (I Mod 364) \ JrsParCyc
                WeekOtt = 1 + ((I Mod 364) Mod JrsParCyc) \ 7
                ' Rank = years since the first × 52 + completed cycles × SemParCyc + completed
                ' weeks in the cycle.
                If Rang = ((YearOtt - DatInitOtt.Year - 1) * 52 + (CyclOtt - 1) * SemParCyc + (WeekOtt - 1)) Then
                    Trv = False
                End If
            Loop
            RanBlot = Rang
            DayBlot = DatInitOtt.AddDays(RanBlot * 7)
            ' Name has the form "A" + year + "C" + cycle + "S" + week, matching the pattern in
            ' NomBlc's declaration comment.
            NomBlc = "A" + YearOtt.ToString + "C" + CyclOtt.ToString + "S" + WeekOtt.ToString
            NomBlc = NomBlc.Trim(" "c)
        End Sub

        ''' <summary>
        ''' Reallocates the arrays and derives the week fields from RanBlc. Every cell is
        ''' initialised with its block id, column and line, empty texts, its day index and its date.
        ''' The date advances one day per column, so column j holds DayBlot + j days.
        ''' </summary>
        Public Sub Init(ByVal RanBlc As Integer, ByVal Id_Blc As Integer)
            Dim Jour As Integer

            Dim Coord As Stc_Coo

            Dim Day As Date
            Dim UneJr As TimeSpan = TimeSpan.FromDays(1)

            ReDim TabCll(6, 32)
            ReDim MinMnsHebdom(32)
            ReDim MaxMnsHebdom(32)
            ' Must run before Day is read, because it sets DayBlot.
            InitParRang(RanBlc)
            Day = DayBlot
            NbrDeDgt = 0
            Coord.IdBlc = Id_Blc
            For Jour = 0 To 6
                Coord.IdCol = Jour
                For xCll As Integer = 0 To 32
                    Coord.IdLin = xCll
                    TabCll(Jour, xCll).Init(Coord, "", "", Jour, Day)
                Next
                Day = Day.Add(UneJr)
            Next

            For xCll As Integer = 0 To 32
                MinMnsHebdom(xCll) = 0
                ' The setting is multiplied by 60 to give minutes: a value of 35 gives a weekly
                ' maximum of 2100.
                MaxMnsHebdom(xCll) = My.Settings.MaxHebdoParDef * 60
            Next

        End Sub

    End Structure

    Partial Public Structure Stc_Blc
        ''' <summary>
        ''' Same layout as Stc_OldBlc, but its grid holds Stc_Cll cells.
        ''' </summary>
        <VBFixedString(19)> Public NomBlc As String    'Nom du blc [A0C0S1]
        <VBFixedArray(6, 32)> Public TabCll(,) As Stc_Cll
        <VBFixedArray(32)> Public MinMnsHebdom() As Integer
        <VBFixedArray(32)> Public MaxMnsHebdom() As Integer
        Public NbrDeDgt As Integer
        Public YearOtt As Integer
        Public CyclOtt As Integer
        Public WeekOtt As Integer
        Public RanBlot As Integer
        Public DayBlot As Date

        ''' <summary>
        ''' Same steps as Stc_OldBlc.Init: date fields from the rank, one day per column, and
        ''' default weekly limits for each line.
        ''' </summary>
        Public Sub Init(ByVal RanBlc As Integer, ByVal Id_Blc As Integer)
            Dim Jour As Integer

            Dim Coord As Stc_Coo

            Dim Day As Date
            Dim UneJr As TimeSpan = TimeSpan.FromDays(1)

            ReDim TabCll(6, 32)
            ReDim MinMnsHebdom(32)
            ReDim MaxMnsHebdom(32)
            InitParRang(RanBlc)
            Day = DayBlot
            NbrDeDgt = 0
            Coord.IdBlc = Id_Blc
            For Jour = 0 To 6
                Coord.IdCol = Jour
                For xCll As Integer = 0 To 32
                    Coord.IdLin = xCll
                    TabCll(Jour, xCll).Init(Coord, "", "", Jour, Day)
                Next
                Day = Day.Add(UneJr)
            Next

            For xCll As Integer = 0 To 32
                MinMnsHebdom(xCll) = 0
                MaxMnsHebdom(xCll) = My.Settings.MaxHebdoParDef * 60
            Next
        End Sub

        ''' <summary>
        ''' Builds this block from an Stc_OldBlc: the name is trimmed of the spaces a fixed-length
        ''' string can carry, each cell is converted with Init_ParOldCll, and the weekly limits,
        ''' counter and date fields are copied as they are.
        ''' </summary>
        Public Sub Init_ParOld(ByVal Old_Blc As Stc_OldBlc)
            Dim Coord As Stc_Coo

            ReDim TabCll(6, 32)
            ReDim MinMnsHebdom(32)
            ReDim MaxMnsHebdom(32)

            NomBlc = Old_Blc.NomBlc.Trim(" "c)

            For Jour As Integer = 0 To 6
                For xCll As Integer = 0 To 32
                    TabCll(Jour, xCll).Init_ParOldCll(Old_Blc.TabCll(Jour, xCll))
                Next
            Next

            For xCll As Integer = 0 To 32
                MinMnsHebdom(xCll) = Old_Blc.MinMnsHebdom(xCll)
                MaxMnsHebdom(xCll) = Old_Blc.MaxMnsHebdom(xCll)
            Next

            NbrDeDgt = Old_Blc.NbrDeDgt
            YearOtt = Old_Blc.YearOtt
            CyclOtt = Old_Blc.CyclOtt
            WeekOtt = Old_Blc.WeekOtt
            DayBlot = Old_Blc.DayBlot
            RanBlot = Old_Blc.RanBlot

            Coord.IdBlc = Old_Blc.TabCll(0, 0).Coord.IdBlc
            'Init des ligne qui sont rajouter 
            For XCll As Integer = 33 To 32
                Coord.IdLin = XCll
                For JCll As Integer = 0 To 6
                    Coord.IdCol = JCll
                    TabCll(JCll, XCll).Init(Coord, "", "", JCll, Old_Blc.TabCll(JCll, 0).jour)
                Next
            Next

            For xCll As Integer = 33 To 32
                MinMnsHebdom(xCll) = 0
                MaxMnsHebdom(xCll) = My.Settings.MaxHebdoParDef * 60
            Next


        End Sub

        ''' <summary>
        ''' Sets the week fields from a date rather than a rank. DateDiff in days gives the offset
        ''' from DatInitOtt; the week and year arguments do not affect a day interval. Year, cycle
        ''' and week are derived as in the rank search, and DayBlot becomes DatInitOtt plus 7 days
        ''' per rank. Example, with JrsParCyc 28 and SemParCyc 4: a date 10 days after DatInitOtt
        ''' gives cycle 1, week 2, rank 1 and DayBlot DatInitOtt + 7.
        ''' </summary>
        Public Sub InitParJour(ByVal CeJour As Date)
            Dim UneDiff As Integer
            UneDiff = CInt(DateDiff(DateInterval.Day, DatInitOtt, CeJour, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
            YearOtt = DatInitOtt.Year + 1 + UneDiff \ 364
            CyclOtt = 1 + (UneDiff Mod 364) \ JrsParCyc
            WeekOtt = 1 + ((UneDiff Mod 364) Mod JrsParCyc) \ 7
            ' When JrsParCyc equals 7 × SemParCyc, this rank equals the day offset divided by 7,
            ' because 364 is 52 × 7.
            RanBlot = (YearOtt - DatInitOtt.Year - 1) * 52 + (CyclOtt - 1) * SemParCyc + (WeekOtt - 1)
            DayBlot = DatInitOtt.AddDays(RanBlot * 7)
            NomBlc = "A" + YearOtt.ToString + "C" + CyclOtt.ToString + "S" + WeekOtt.ToString
            NomBlc = NomBlc.Trim(" "c)
        End Sub


    End Structure

#End Region

End Module
