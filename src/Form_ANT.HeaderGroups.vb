' Builds the two top rows of buttons on this form and handles the toggles and counter-type
' selector placed near them. Creer_GroupHaut and Creer_GroupSol create each button and set its
' place from the right edge of the button created before it, so creation order must be kept.
' Bttn_Sol_AuMax later moves and resizes only the solution button. Toggle handlers flip a shared
' flag on ClsAll or FormAll, recolour their button from QlsClr.ThèmEnCours, then refresh FormAll's
' counters and each other form that is not Nothing. MouseDown handlers store a fixed name in
' ControlNameSelected, because WinForms raises MouseDown before MouseClick and before a
' right-click opens the ContextMenuStrip.
Partial Class Form_ANT
    Inherits System.Windows.Forms.Form

#Region "Déclaration des variables"
#End Region

#Region "Initialiser_Composants > Creer_GroupHaut"
    ''' <summary>
    ''' Before Phase_II this button shows no program information. It only opens an OK dialog built
    ''' from the search-preparation title, an arrow prefix, NoBloc_Txt and the finger icon.
    ''' </summary>
    Private Sub Bttn_Blo_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            If .Phase_II Then
                .Montrer_InfoProg()
            Else
                Call MonDial_Ok_Sign("", Titr_Préparation_recherche_Txt & ".", "➥ ", NoBloc_Txt, Ico_Finger)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Derives the colours from ClsAll.AfficheCP alone, so it must run after every change to that
    ''' flag. On uses the "Indispo" pair and off uses the "LLibre" pair, both from the current
    ''' theme.
    ''' </summary>
    Sub Colorer_Bttn_AfficheCP()
        With ClsAll
            If .AfficheCP Then
                Bttn_AfficheCP.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                Bttn_AfficheCP.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            Else
                Bttn_AfficheCP.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                Bttn_AfficheCP.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End If
        End With
    End Sub

    ''' <summary>
    ''' The flag is flipped and recoloured first, so every refresh below reads the new value. While
    ''' TachEnCours is set, only the search preview is rebuilt. Otherwise the full cascade of
    ''' counter and form refreshes runs.
    ''' </summary>
    Private Sub Bttn_AfficheCP_Clicked()
        ClsAll.AfficheCP = Not ClsAll.AfficheCP
        Call Colorer_Bttn_AfficheCP()
        With FormAll
            If ClsAll.TachEnCours Then
                Call ClsAll.Aperçu_Recherche()
            Else
                ' Shared-mode counts are recomputed before any counter is redrawn, so the
                ' refreshes below show the shared values.
                If ClsAll.ModShared Then Call ClsAll.CptVisOtt_EstCptShared()
                ' Zone totals only feed counter types 2 and 3, so the other types skip this
                ' recomputation.
                If .TypeCompt = 2 Or .TypeCompt = 3 Then Call ClsAll.MAJZon_ComptAll()

                Call .Rafraichir_Compteurs()
                ' This form's own refresh comes after FormAll's counters. The optional forms
                ' follow, each guarded against Nothing so that a closed form is simply skipped.
                Call AllRefresh()
                If FormATT IsNot Nothing Then Call FormATT.AllRefresh()
                If FormDgt IsNot Nothing Then Call FormDgt.Rafraichir_ComptTotaux()
                If FormSta IsNot Nothing Then
                    ' MAJZon_Compt is called only when FormSta is open, just before that form
                    ' redraws its per-item counters from it.
                    Call ClsAll.MAJZon_Compt()
                    Call FormSta.Rafraichir_AllCptApt()
                End If
                If FormLLa IsNot Nothing Then Call FormLLa.Rafraichir_HourPanels()
                ' False is passed on every call from this file, including the two total toggles
                ' further down.
                If FormPar IsNot Nothing Then Call FormPar.Rafraichir_BilanCours(False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lays out the top row at y = 1 with height LblOtt_Hau, left to right: result, previous
    ''' backup, check, next backup and delete backup. The end and block buttons are laid over this
    ''' row. Example with BttnHaut_Lar = 40: Bttn_Res covers x 1–42 (width 42), KeepSol starts at 44
    ''' (width 46), Bttn_Che at 91 (width 54) and RestitSol at 146.
    ''' </summary>
    Private Sub Creer_GroupHaut()
        Dim VDec As Integer

        '# Résultat #

        Bttn_Res = New System.Windows.Forms.Button
        With Bttn_Res
            .Location = New Point(1, 1)
            .Size = New Size(BttnHaut_Lar + 2, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Res"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' The result button appears at creation only when LiDAllMax > 0. With zero it stays
            ' hidden like the backup buttons, which all start hidden.
            .Visible = (LiDAllMax > 0)
            ' Right-clicking this button opens the form's shared ContextMS_ANT menu, as it does
            ' for Bttn_Che and Bttn_Sol.
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_Res.MouseDown, AddressOf Bttn_Res_MouseDown
        AddHandler Bttn_Res.MouseClick, AddressOf Bttn_Res_Clicked
        AddHandler Bttn_Res.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Res)

        #Region "Keep_Restit"
        Bttn_BackUpPrec = New System.Windows.Forms.Button
        With Bttn_BackUpPrec
            ' The 1-pixel gap after Bttn_Res is repeated between each pair of chained buttons in
            ' this row.
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width + 1, 1) 'KeepSol
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "KeepSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleRight
            .ImageList = LstIcones
            ' Icons are chosen by position in LstIcones (2, 3, 4, and 8 further down). Reordering
            ' that list changes every icon here.
            .ImageIndex = 2
            .ImageAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.White
            .Visible = False
        End With
        AddHandler Bttn_BackUpPrec.MouseClick, AddressOf Bttn_BackUpPrec_Clicked
        AddHandler Bttn_BackUpPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BackUpPrec)
        #End Region

        '#Check#
        Bttn_Che = New System.Windows.Forms.Button
        With Bttn_Che
            ' Reads KeepSol's final place and size, so KeepSol must be fully set before this line
            ' runs.
            .Location = New Point(Bttn_BackUpPrec.Location.X + Bttn_BackUpPrec.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 14, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Che"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDAllMax > 0)
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_Che.MouseDown, AddressOf Bttn_Che_MouseDown
        AddHandler Bttn_Che.MouseClick, AddressOf Bttn_Che_Clicked
        AddHandler Bttn_Che.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Che)

        #Region "Restit_Sol"
        Bttn_BackUpSuiv = New System.Windows.Forms.Button
        With Bttn_BackUpSuiv
            .Location = New Point(Bttn_Che.Location.X + Bttn_Che.Size.Width + 1, 1) 'RestitSol
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "RestitSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleLeft
            .ImageList = LstIcones
            .ImageIndex = 3
            .ImageAlign = ContentAlignment.MiddleRight
            .BackColor = Color.White
            .Visible = False
        End With
        AddHandler Bttn_BackUpSuiv.MouseClick, AddressOf Bttn_BackUpSuiv_Clicked
        AddHandler Bttn_BackUpSuiv.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BackUpSuiv)
        #End Region

        #Region "Suppr_Sol"
        Bttn_SupprBackUp = New System.Windows.Forms.Button
        With Bttn_SupprBackUp
            .Location = New Point(Bttn_BackUpSuiv.Location.X + Bttn_BackUpSuiv.Size.Width + 1, 1) 'SupprSol
            ' Location is assigned just above inside the same With, so .Location.X is already the
            ' new value here. The button therefore stretches to LarFormANT − MargEmpir. Swapping
            ' these two lines would size it from (0,0).
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "SupprSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 4
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = False
        End With
        AddHandler Bttn_SupprBackUp.MouseClick, AddressOf Bttn_SupprBackUp_Clicked
        AddHandler Bttn_SupprBackUp.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SupprBackUp)
        #End Region

        '# Fin *#
        Bttn_Fin = New System.Windows.Forms.Button
        With Bttn_Fin
            ' Occupies the same place as Bttn_Res at (1,1) with a 2-pixel narrower width. It is
            ' created hidden, so the result button shows until this one is made visible.
            .Location = New Point(1, 1)
            .Size = New Size(BttnHaut_Lar, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Fin"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.White
            .BackColor = Color.Red
            .Visible = False
        End With
        AddHandler Bttn_Fin.MouseClick, AddressOf Bttn_Fin_Clicked
        AddHandler Bttn_Fin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Fin)

        '# Bloc #
        VDec = CInt((EcarUtil - 2 - BttnHaut_Lar) / 2)

        Bttn_Blo = New System.Windows.Forms.Button
        With Bttn_Blo
            ' Starts flush against Bttn_Res with no gap. Its width LarFormANT − 2 − MargEmpir −
            ' Bttn_Res width makes it cover the backup, check and delete buttons. Example with
            ' LarFormANT = 300, MargEmpir = 5 and Bttn_Res width 42: it starts at x = 43, is 251
            ' wide and ends at 294.
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width, 1)
            .Size = New Size(LarFormANT - 2 - MargEmpir - Bttn_Res.Size.Width, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Blo"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.Black
            .BackColor = Color.LightSteelBlue
            .Visible = False
        End With
        AddHandler Bttn_Blo.MouseClick, AddressOf Bttn_Blo_Clicked
        AddHandler Bttn_Blo.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Blo)
    End Sub

#End Region

#Region "Initialiser_Composants > Creer_GroupSol"
    ''' <summary>
    ''' Utilisée pour la réinitialisation et pour l'initialisation. ~!~ Voir l'ajustement auto de la largeur selon le % de progression planifié ou constaté.
    ''' </summary>
    ''' <param name="NbrSol">Nombre de solutions disponibles :
    ''' -1 pour laisser LiDAllDer (avec trous) ou LiDACAll d'origine (sans trou).
    ''' 0 si aucune soluce (resp trou).
    ''' 1 si il reste 1 soluce.
    ''' ≥2 si il reste 2 soluces ou + avec le max de soluce à l'écran.</param>
    ''' <remarks>Toujours voir le max de soluce à l'écran.</remarks>
    Private Sub Bttn_Sol_AuMax(NbrSol As Integer)
        ' Button is a reference type, so the local points at the same control as Bttn_Sol, and
        ' changes here move the real button. Height and Y are always kept from the current button
        ' and Bttn_SolPrec. Only width and X vary with the count.
        Dim Bttn_Sol_Ref As System.Windows.Forms.Button = Bttn_Sol

        ' With two or more solutions, the button returns to its creation slot right after
        ' Bttn_SolPrec at full width Bttn_Sol_Lar. Example with BttnDirSol_Lar = 20: x = 22.
        If NbrSol > 1 Then
            With Bttn_Sol_Ref
                .Size = New Size(Bttn_Sol_Lar, Bttn_Sol.Size.Height)
                .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            End With
        Else
            ' With exactly one solution, the button starts after Bttn_FullCell and is narrowed by
            ' one arrow button plus its gap. Example with BttnDirSol_Lar = 20: Bttn_FullCell sits
            ' at 43, so the button starts at 64 with width Bttn_Sol_Lar − 21.
            If NbrSol > 0 Then 'NbrSol = 1
                With Bttn_Sol_Ref
                    .Size = New Size(Bttn_Sol_Lar - 1 - BttnDirSol_Lar, Bttn_Sol.Size.Height)
                    .Location = New Point(Bttn_FullCell.Location.X + Bttn_FullCell.Size.Width + 1, Bttn_SolPrec.Location.Y)
                End With
            Else 'NbrSol = 0
                With Bttn_Sol_Ref
                    .Size = New Size(EcarUtil, Bttn_Sol.Size.Height) 'Depuis version 1.3.1.8 (05/11/23)
                    .Location = New Point(1, Bttn_SolPrec.Location.Y)
                End With
            End If
        End If
    End Sub
    Private Sub Bttn_Sol_MouseDown(sender As Object, e As MouseEventArgs)
        ' This string must match what later readers of ControlNameSelected compare against. It
        ' happens to equal the control's Name here, which is not true for every handler in this
        ' file.
        ControlNameSelected = "Bttn_Sol"
    End Sub

    ''' <summary>
    ''' Lays out the solution row at y = Hmrg_Bord_BttnPrs + 1 with height LblJrs_Hau: "-" arrow,
    ''' solution button, "+" arrow, then copy, which fills to the form's right margin. The three
    ''' image buttons created afterwards take slots 0, 1 and 2, each BttnDirSol_Lar + 1 wide, from x
    ''' = 1. Bttn_BloqAll therefore sits exactly on Bttn_SolPrec, and the other two overlap the
    ''' start of Bttn_Sol.
    ''' </summary>
    Private Sub Creer_GroupSol()
        '## Solutions ##

        #Region "Bttn_SolPrec"
        Bttn_SolPrec = New System.Windows.Forms.Button
        With Bttn_SolPrec
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "Bttn_Prec"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .Text = "-"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
            .FlatStyle = FlatStyle.Flat
            .Visible = False
        End With
        AddHandler Bttn_SolPrec.MouseClick, AddressOf Bttn_SolPrec_Clicked
        AddHandler Bttn_SolPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SolPrec)
        #End Region

        #Region "Bttn_Sol"
        Bttn_Sol = New System.Windows.Forms.Button
        With Bttn_Sol
            ' AutoSize off keeps the width set here and by Bttn_Sol_AuMax, so the text cannot
            ' change it.
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(Bttn_Sol_Lar, LblJrs_Hau)
            .Name = "Bttn_Sol"
            .Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_Sol.MouseDown, AddressOf Bttn_Sol_MouseDown
        AddHandler Bttn_Sol.MouseClick, AddressOf Bttn_Sol_Clicked
        ' This is the only button in the file painted with Bttn_PaintFlat. All the others use
        ' Bttn_Paint3D.
        AddHandler Bttn_Sol.Paint, AddressOf Bttn_PaintFlat
        Me.Controls.Add(Bttn_Sol)
        #End Region

        #Region "Bttn_SolSuiv"
        Bttn_SolSuiv = New System.Windows.Forms.Button
        With Bttn_SolSuiv
            ' Placed from Bttn_Sol's creation width. Bttn_Sol_AuMax moves only Bttn_Sol, so this
            ' button and the copy button keep these positions.
            .Location = New Point(Bttn_Sol.Location.X + Bttn_Sol.Size.Width + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "BttnSuiv"
            .Font = New Font("Times New Roman", TailleFont9, FontStyle.Bold)
            .Text = "+"
            .TextAlign = ContentAlignment.TopCenter
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
            .FlatStyle = FlatStyle.Flat
            .Visible = False
        End With
        AddHandler Bttn_SolSuiv.MouseClick, AddressOf Bttn_SolSuiv_Clicked
        AddHandler Bttn_SolSuiv.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SolSuiv)
        #End Region

        #Region "Bttn_CopiSol"
        Bttn_CopiSol = New System.Windows.Forms.Button
        With Bttn_CopiSol
            .Location = New Point(Bttn_SolSuiv.Location.X + Bttn_SolSuiv.Size.Width + 1, Bttn_SolPrec.Location.Y)
            ' Same fill-to-margin rule as SupprSol, and likewise relies on Location being set
            ' first inside the With.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "CopiSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 8
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_CopiSol.MouseClick, AddressOf Bttn_Copisol_Clicked
        AddHandler Bttn_CopiSol.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CopiSol)
        #End Region

        #Region "Bttn_BloqAll"
        Bttn_BloqAll = New System.Windows.Forms.Button
        With Bttn_BloqAll
            .Location = New Point(1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "BloqAll"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            ' The lock flag is reset to False whenever this row is built, matching the first
            ' background image set just below.
            Bttn_BloqAll_Lock = False
            ' Background images come from LstGrosCad by index: 0 here, 2 for free cell and 4 for
            ' full cell. A transparent colour with no border lets only the stretched image show.
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_BloqAll.MouseClick, AddressOf Bttn_BloqAll_Clicked
        AddHandler Bttn_BloqAll.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqAll)
        #End Region

        #Region "Bttn_FreeCell"
        Bttn_FreeCell = New System.Windows.Forms.Button
        With Bttn_FreeCell
            .Location = New Point(1 + BttnDirSol_Lar + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFree"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(2)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_FreeCell.MouseClick, AddressOf Bttn_FreeCell_Clicked
        AddHandler Bttn_FreeCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FreeCell)
        #End Region

        #Region "Bttn_FullCell"
        Bttn_FullCell = New System.Windows.Forms.Button
        With Bttn_FullCell
            ' Example with BttnDirSol_Lar = 20: the three slots start at x = 1, 22 and 43, each 20
            ' wide with 1-pixel gaps.
            .Location = New Point(1 + 2 * (BttnDirSol_Lar + 1), Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFull"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(4)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = (LiDAllMax > 0)
        End With
        AddHandler Bttn_FullCell.MouseClick, AddressOf Bttn_FullCell_Clicked
        AddHandler Bttn_FullCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FullCell)
        #End Region
    End Sub
#End Region

#Region "Colorer_Bttn_TypeCpt"
    ''' <summary>Afficher lblTypCpt</summary>
    ''' <remarks>Appelée lors de la création du groupe d'options T1, lors du changement de T1, lors du changement d'année et lors de l'activation et désactivation du mode tâches.</remarks>
    Sub Actu_BttnTypeCpt()
        ' Maps FormAll.TypeCompt to the label text. Under CycleMensuel, type 4 shows the type 5
        ' text. Any value outside 1–5 leaves the previous text unchanged.
        With FormAll
            Select Case .TypeCompt
                Case 1 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v1F_Txt
                Case 2 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v2F_Txt
                Case 3 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v3F_Txt
                Case 4
                    If CycleMensuel Then Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v5F_Txt Else Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v4F_Txt 'cycle mensuel
                Case 5 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v5F_Txt
            End Select
        End With
    End Sub

    Private Sub Bttn_TypCpt_Clicked()
        ' Cycles the counter type through 1 to LimC and back to 1. Without a monthly cycle it runs
        ' 1→2→3→4→5→1. With one it runs 1→2→3→4→1, and a stored 5 is above the limit, so it also
        ' returns to 1. A value of 0 or less is incremented.
        Dim LimC As Integer = 5 'sans cycle mensuel
        If CycleMensuel Then LimC = 4 'cycle mensuel

        If FormAll.TypeCompt > LimC Then
            FormAll.TypeCompt = 1
        Else
            If FormAll.TypeCompt < LimC Then
                FormAll.TypeCompt += 1
            Else
                FormAll.TypeCompt = 1
            End If
        End If
        ' The label is updated before recolouring and refreshing, so all three steps use the new
        ' type.
        Actu_BttnTypeCpt()

        Call FormAll.ColorAll_LblLLc()
        Call FormAll.ColorAll_LblTot()

        ' During a task the trial counters are refreshed instead of the normal ones, and the same
        ' choice is made by both total toggles below.
        If ClsAll.TachEnCours Then Call FormAll.Rafraichir_ComptTry() Else Call FormAll.Rafraichir_Compteurs()
    End Sub

    Private Sub TypCpt_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "TypCpt"
    End Sub
#End Region

#Region "Initialiser_Composants > Creer_GrBx_CumulN_Bas"

    Private Sub Colorer_Bttn_CptJ()
        ' On and off use the theme's FormANT "On"/"Of" pairs. The next method applies the same
        ' rule to VoirTotN.
        If FormAll.VoirTotJ Then
            Bttn_CptJ.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnOn
            Bttn_CptJ.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnOn
        Else
            Bttn_CptJ.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnOf
            Bttn_CptJ.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnOf
        End If
    End Sub
    Private Sub Colorer_Bttn_CptN()
        If FormAll.VoirTotN Then
            Bttn_CptN.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnOn
            Bttn_CptN.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnOn
        Else
            Bttn_CptN.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnOf
            Bttn_CptN.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnOf
        End If
    End Sub

    Private Sub Bttn_CptJ_Clicked()
        ' Flag, colour, then counters, in that order, so the refresh reads the new VoirTotJ. The
        ' parameter sheet's balance is refreshed as well when that form is open.
        FormAll.VoirTotJ = Not FormAll.VoirTotJ
        Call Colorer_Bttn_CptJ()

        If ClsAll.TachEnCours Then Call FormAll.Rafraichir_ComptTry() Else Call FormAll.Rafraichir_Compteurs()
        If FormPar IsNot Nothing Then Call FormPar.Rafraichir_BilanCours(False)
    End Sub

    Private Sub Bttn_CptN_Clicked()
        ' Same sequence as the daily toggle, applied to VoirTotN and Bttn_CptN.
        FormAll.VoirTotN = Not FormAll.VoirTotN
        Call Colorer_Bttn_CptN()

        If ClsAll.TachEnCours Then Call FormAll.Rafraichir_ComptTry() Else Call FormAll.Rafraichir_Compteurs()
        If FormPar IsNot Nothing Then Call FormPar.Rafraichir_BilanCours(False)
    End Sub

#End Region

#Region "Initialiser_Composants > Creer_GroupMed"
    Sub Colorer_Bttn_AffichExt()
        With ClsAll
            ' On uses the theme's external-button colours. Off falls back to the plain label
            ' colours rather than a separate "off" pair.
            If .AffichExt Then
                Bttn_AffichExt.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                Bttn_AffichExt.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
            Else
                Bttn_AffichExt.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
                Bttn_AffichExt.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
            End If
        End With
    End Sub

    Private Sub Bttn_AffichExt_Clicked()
        ' Unlike the AfficheCP toggle, this cascade runs even while TachEnCours is set. No search
        ' preview is rebuilt here.
        ClsAll.AffichExt = Not ClsAll.AffichExt
        Call Colorer_Bttn_AffichExt()

        With FormAll
            If ClsAll.ModShared Then Call ClsAll.CptVisOtt_EstCptShared()
            If .TypeCompt = 2 Or .TypeCompt = 3 Then Call ClsAll.MAJZon_ComptAll()

            Call .Rafraichir_Compteurs()
            Call AllRefresh()
            If FormATT IsNot Nothing Then Call FormATT.AllRefresh()
            If FormDgt IsNot Nothing Then Call FormDgt.Rafraichir_ComptTotaux()
            If FormSta IsNot Nothing Then
                Call ClsAll.MAJZon_Compt()
                Call FormSta.Rafraichir_AllCptApt()
            End If
            If FormLLa IsNot Nothing Then Call FormLLa.Rafraichir_HourPanels()
            If FormPar IsNot Nothing Then Call FormPar.Rafraichir_BilanCours(False)
        End With
    End Sub

    Private Sub Bttn_AffichExt_MouseDown(sender As Object, e As MouseEventArgs)
        ' The stored names differ from the controls' Name values ("BttnExt", "BttnInd"). Code that
        ' reads ControlNameSelected must compare against these exact strings.
        ControlNameSelected = "BttnExt"
    End Sub

    Private Sub Bttn_AfficheCP_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "BttnInd"
    End Sub

    Private Sub Bttn_CptN_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "Bttn_CptN"
    End Sub

    Private Sub Bttn_CptJ_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "Bttn_CptJ"
    End Sub
#End Region

End Class
