' Builds the form's top rows of buttons and handles their clicks, colours and spin-box changes.
' Creer_GroupHaut, Creer_GroupSol and Creer_GroupAff each create their buttons and set size, font,
' image and visibility. They wire MouseDown, MouseClick and Paint handlers and add each button to
' Me.Controls. Within a row, most buttons take their X from the previous button's Location.X plus
' Width plus 1, so creation order inside each routine matters, and the row's last button stretches
' to LarFormANT minus MargEmpir. Many buttons are shown only when LiDAllMax > 0, and the MouseDown
' handlers store a name in ControlNameSelected for buttons that share ContextMS_ANT. Click and
' change handlers write shared state on BBase and then refresh MorfAll and whichever other forms
' are not Nothing.
Partial Public Class Morf_ANT
    Inherits Form

    'Panels centraux
    'Groupe Haut (ligne resumé et contrôles de bases des moyenLlc )
    Private Sub Creer_GroupHaut()
        'Bttn_Resume                               '******** Bouton à supprimer *******
        Bttn_Res = New Button
        ' Bttn_Res sits at the top-left corner and is two pixels wider than BttnHaut_Lar; every
        ' other button in this row, except Bttn_Fin, is positioned from its right edge.
        With Bttn_Res
            .Location = New Point(1, 1)
            .Size = New Size(BttnHaut_Lar + 2, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Res"
            .Font = New System.Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDAllMax > 0)
            .ContextMenuStrip = ContextMS_ANT
        End With
        ' MouseDown, MouseClick and Paint are wired separately; Bttn_Paint3D is the paint routine
        ' for every button here except Bttn_Sol.
        AddHandler Bttn_Res.MouseDown, AddressOf Bttn_Res_MouseDown
        AddHandler Bttn_Res.MouseClick, AddressOf Bttn_Res_Clicked
        AddHandler Bttn_Res.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_Res)

        'Bttn après ToBttn_Res
        Bttn_BackUpPrec = New Button
        With Bttn_BackUpPrec
            ' Chained one pixel after Bttn_Res; if BttnHaut_Lar were 40, Bttn_Res would span X 1
            ' to 42 and this button would start at 1 + 42 + 1 = 44.
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "KeepSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            ' Text is right-aligned and the icon left-aligned so both fit in the same button.
            .TextAlign = ContentAlignment.MiddleRight
            .ImageList = LstIcones
            .ImageIndex = 2
            .ImageAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.White
            ' Starts hidden whatever LiDAllMax is, unlike Bttn_Res and Bttn_Che.
            .Visible = False
        End With
        AddHandler Bttn_BackUpPrec.MouseClick, AddressOf Bttn_BackUpPrec_Clicked
        AddHandler Bttn_BackUpPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BackUpPrec)

        'Bttn après Bttn_KeepSol
        Bttn_Che = New Button
        With Bttn_Che
            ' Same one-pixel chaining, and eight pixels wider than the two buttons around it.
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

        'Bttn après ToBttn_Che
        Bttn_BackUpSuiv = New Button
        With Bttn_BackUpSuiv
            .Location = New Point(Bttn_Che.Location.X + Bttn_Che.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "RestitSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            ' Mirrors Bttn_BackUpPrec: text on the left, icon on the right.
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


        'Bouton clear pour la modif de maxDVA
        Bttn_SupprBackUp = New Button
        With Bttn_SupprBackUp
            .Location = New Point(Bttn_BackUpSuiv.Location.X + Bttn_BackUpSuiv.Size.Width + 1, 1)
            ' Takes the rest of the row. .Location.X is read inside the With block, so Location
            ' must be set before Size. For example, with LarFormANT 300, X 200 and MargEmpir 5,
            ' the width is 95.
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

        'Fin De Cycle 
        Bttn_Fin = New Button
        With Bttn_Fin
            ' Uses the same origin and height as Bttn_Res, in white on red, and starts hidden.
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

        'Bouton Replier
        Dim BttnBlo_DecalY As Integer
        BttnBlo_DecalY = CInt((EcarUtil - 2 - BttnHaut_Lar) / 2)

        'Deplacer_Bttn
        Bttn_Blo = New Button
        With Bttn_Blo
            ' Starts exactly at Bttn_Res's right edge with no gap. Its width is LarFormANT - 2 -
            ' MargEmpir minus Bttn_Res's width, so it spans the area of the buttons chained after
            ' Bttn_Res.
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width, 1)
            .Size = New Size((LarFormANT - 2 - MargEmpir) - Bttn_Res.Size.Width, LblOtt_Hau)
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

    'Bttn_Sol
    Private Sub Bttn_Sol_AuMax(ByVal NbrSol As Integer)
        ' Resizes and moves Bttn_Sol according to NbrSol, always keeping Bttn_SolPrec's Y and
        ' Bttn_Sol's current height. It needs Creer_GroupSol to have run first. Only Bttn_Sol
        ' moves; Bttn_SolSuiv and Bttn_CopiSol keep their places.
        With Bttn_Sol
            ' Above 1: default width, just after Bttn_SolPrec. With BttnDirSol_Lar = 20 that puts
            ' it at X 22.
            If NbrSol > 1 Then
                .Size = New Size(Bttn_Sol_Lar, Bttn_Sol.Size.Height)
                .Location = New Point(Bttn_SolPrec.Location.X + Bttn_SolPrec.Size.Width + 1, Bttn_SolPrec.Location.Y)
            ElseIf NbrSol > 0 Then
                ' Exactly 1: narrower by one direction button plus a gap, and placed after
                ' Bttn_FullCell. With BttnDirSol_Lar = 20, Bttn_FullCell ends at 63, so this X is
                ' 64.
                .Size = New Size(Bttn_Sol_Lar - 1 - BttnDirSol_Lar, Bttn_Sol.Size.Height)
                .Location = New Point(Bttn_FullCell.Location.X + Bttn_FullCell.Size.Width + 1, Bttn_SolPrec.Location.Y)
            Else
                ' Zero or negative: width EcarUtil, starting at the left edge.
                .Size = New Size(EcarUtil, Bttn_Sol.Size.Height)
                .Location = New Point(1, Bttn_SolPrec.Location.Y)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Records the pressed control's name before any click handling; Bttn_Sol shares ContextMS_ANT
    ''' with other buttons.
    ''' </summary>
    Private Sub Bttn_Sol_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "Bttn_Sol"
    End Sub
    Private Sub Creer_GroupSol()

        'Section Cellule Options

        'Bttn_SolPrec
        Bttn_SolPrec = New Button
        With Bttn_SolPrec
            ' Every button in this group takes its Y from Bttn_SolPrec, so it must be created
            ' first.
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "Bttn_Prec"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .Text = "-"
            .TextAlign = ContentAlignment.TopCenter
            ' Colours come from the current theme, QlsClr.ThèmEnCours, once at creation.
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
            .FlatStyle = FlatStyle.Flat
            .Visible = False
        End With
        AddHandler Bttn_SolPrec.MouseClick, AddressOf Bttn_SolPrec_Clicked
        AddHandler Bttn_SolPrec.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_SolPrec)

        'Bttn_Sol 
        Bttn_Sol = New Button
        With Bttn_Sol
            .AutoSize = False
            .FlatStyle = FlatStyle.Flat
            ' Its starting X is one pixel after Bttn_SolPrec; Bttn_Sol_AuMax can change it later.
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
        ' The only button here painted flat instead of with Bttn_Paint3D.
        AddHandler Bttn_Sol.Paint, AddressOf Bttn_PaintFlat
        Me.Controls.Add(Bttn_Sol)

        'Bttn_SolSuiv
        Bttn_SolSuiv = New Button
        With Bttn_SolSuiv
            ' Placed from Bttn_Sol's creation-time width, Bttn_Sol_Lar.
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

        'Bttn_CopiSol
        Bttn_CopiSol = New Button
        With Bttn_CopiSol
            .Location = New Point(Bttn_SolSuiv.Location.X + Bttn_SolSuiv.Size.Width + 1, Bttn_SolPrec.Location.Y)
            ' Stretches to the right margin, like Bttn_SupprBackUp in the top row.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "CopiSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 8
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDAllMax > 0
        End With
        AddHandler Bttn_CopiSol.MouseClick, AddressOf Bttn_copisol_Clicked
        AddHandler Bttn_CopiSol.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CopiSol)

        'Bouton Bloqué (cadenas)
        Bttn_BloqAll = New Button
        With Bttn_BloqAll
            ' Three fixed slots of width BttnDirSol_Lar with one-pixel gaps. With BttnDirSol_Lar =
            ' 20 they sit at X 1, 22 and 43. This button shares X 1 with Bttn_SolPrec.
            .Location = New Point(1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "BloqAll"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            ' A form field rather than a button property; it is reset to False each time this
            ' group is built.
            Bttn_BloqAll_Lock = False
            ' All three slot buttons start with LstGrosCad image 0, stretched, with transparent
            ' colours and no border.
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDAllMax > 0
        End With
        AddHandler Bttn_BloqAll.MouseClick, AddressOf Bttn_BloqAll_Clicked
        AddHandler Bttn_BloqAll.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqAll)

        'Bouton Cellule Libre
        Bttn_FreeCell = New Button
        With Bttn_FreeCell
            .Location = New Point(1 + BttnDirSol_Lar + 1, Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFree"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDAllMax > 0
        End With
        AddHandler Bttn_FreeCell.MouseClick, AddressOf Bttn_FreeCell_Clicked
        AddHandler Bttn_FreeCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FreeCell)

        'Bouton Cellule Remplie
        Bttn_FullCell = New Button
        With Bttn_FullCell
            .Location = New Point(1 + (2 * (BttnDirSol_Lar + 1)), Bttn_SolPrec.Location.Y)
            .Size = New Size(BttnDirSol_Lar, LblJrs_Hau)
            .Name = "CellFull"
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackgroundImage = LstGrosCad.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
            .Visible = LiDAllMax > 0
        End With
        AddHandler Bttn_FullCell.MouseClick, AddressOf Bttn_FullCell_Clicked
        AddHandler Bttn_FullCell.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_FullCell)

    End Sub

    'Bttn Option
    Public Sub Actu_BttnTypeCpt()
        ' Maps TypeCompt values 1 to 4 to a label. Any other value leaves the button text as it
        ' was.
        Select Case BBase.MorfAll.TypeCompt
            Case 1 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v0M_Txt
            Case 2 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v1M_Txt
            Case 3 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v2M_Txt
            Case 4 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v5M_Txt
        End Select
    End Sub
    Private Sub Bttn_TypCpt_Clicked()
        ' Cycles 1, 2, 3, 4 and back to 1; any value of 4 or more resets to 1. For example, 4
        ' becomes 1 and 0 becomes 1.
        If BBase.MorfAll.TypeCompt < 4 Then : BBase.MorfAll.TypeCompt += 1
        Else : BBase.MorfAll.TypeCompt = 1
        End If
        ' Updates the label first, then recolours the LLc and Tot labels, then refreshes the
        ' counters. Rafraichir_ComptTry runs while TachEnCours is True; otherwise
        ' Rafraichir_Compteurs runs.
        Actu_BttnTypeCpt()
        BBase.MorfAll.ColorAll_LblLLc()
        BBase.MorfAll.ColorAll_LblTot()
        If BBase.KlsAll.TachEnCours = True Then : BBase.MorfAll.Rafraichir_ComptTry()
        Else : BBase.MorfAll.Rafraichir_Compteurs()
        End If
    End Sub

    Private Sub TypCpt_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "TypCpt"
    End Sub
    Public Sub Colorer_Bttn_AffichExt()
        ' Chooses between two theme colour pairs from the shared flag BBase.KlsAll.AffichExt.
        If BBase.KlsAll.AffichExt = True Then
            Bttn_AffichExt.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            Bttn_AffichExt.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
        Else
            Bttn_AffichExt.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
            Bttn_AffichExt.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
        End If
    End Sub
    Private Sub Bttn_AffichExt_Clicked()
        ' Toggles the flag and recolours the button before anything is recomputed.
        BBase.KlsAll.AffichExt = Not BBase.KlsAll.AffichExt
        Colorer_Bttn_AffichExt()
        ' In shared mode, CptVisOtt_EstCptShared runs before MorfAll's counters are refreshed.
        If BBase.KlsAll.ModShared = True Then : BBase.KlsAll.CptVisOtt_EstCptShared()
        End If
        BBase.MorfAll.Rafraichir_Compteurs()
        AllRefresh()
        ' Each dependent form is refreshed only if it exists. For MorfSta, MAJZon_Compt runs
        ' before Rafraichir_AllCptApt.
        If BBase.MorfAtt IsNot Nothing Then : BBase.MorfAtt.AllRefresh()
        End If
        If BBase.MorfDgt IsNot Nothing Then : BBase.MorfDgt.Rafraichir_ComptTotaux()
        End If
        If BBase.MorfSta IsNot Nothing Then
            BBase.KlsAll.MAJZon_Compt()
            BBase.MorfSta.Rafraichir_AllCptApt()
        End If
        If BBase.MorfLLa IsNot Nothing Then : BBase.MorfLLa.Rafraichir_HourPanels()
        End If
        If BBase.MorfPar IsNot Nothing Then : BBase.MorfPar.Rafraichir_BilanCours(False)
        End If
    End Sub
    Private Sub Bttn_AffichExt_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "BttnExt"
    End Sub
    Private Sub Bttn_AfficheCP_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "BttnInd"
    End Sub

    Private Sub Creer_GroupAff()

        'Bouton Relevé de Présence  
        Bttn_TypCpt = New Button
        With Bttn_TypCpt
            ' The width BttnSubRes_Lar + BttnPre_Lar + 1 means this button ends at X
            ' BttnSubRes_Lar + BttnPre_Lar + 2.
            .Location = New Point(1, HMrg_Bord_LblJrs + 1)
            .Size = New Size(BttnSubRes_Lar + BttnPre_Lar + 1, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Rel"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_TypCpt.MouseDown, AddressOf TypCpt_MouseDown
        AddHandler Bttn_TypCpt.MouseClick, AddressOf Bttn_TypCpt_Clicked
        AddHandler Bttn_TypCpt.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_TypCpt)

        'Affichage Externe 
        Bttn_AffichExt = New Button
        With Bttn_AffichExt
            ' Starts at BttnSubRes_Lar + BttnPre_Lar + 3, one pixel after Bttn_TypCpt.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_TypCpt.Location.Y)
            .Size = New Size(BttnInterm2_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Exter"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Visible = LiDAllMax > 0
            .ContextMenuStrip = ContextMS_ANT
        End With
        AddHandler Bttn_AffichExt.MouseDown, AddressOf Bttn_AffichExt_MouseDown
        AddHandler Bttn_AffichExt.MouseClick, AddressOf Bttn_AffichExt_Clicked
        AddHandler Bttn_AffichExt.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_AffichExt)

        'Affichage Commentaires ou Personels 
        Bttn_AfficheCP = New Button
        With Bttn_AfficheCP
            ' Offset from Bttn_AffichExt's X by BttnNom_Lar - BttnInterm2_Lar, not by
            ' Bttn_AffichExt's width. With BttnNom_Lar 100 and BttnInterm2_Lar 40 it starts 60
            ' pixels after Bttn_AffichExt's X, leaving a 20-pixel gap.
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar - BttnInterm2_Lar, Bttn_TypCpt.Location.Y)
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Ind"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            ' Unlike the other two buttons in this group, no ContextMenuStrip is assigned, though
            ' MouseDown still records "BttnInd".
            .Visible = LiDAllMax > 0
        End With
        AddHandler Bttn_AfficheCP.MouseDown, AddressOf Bttn_AfficheCP_MouseDown
        AddHandler Bttn_AfficheCP.MouseClick, AddressOf Bttn_AfficheCP_Clicked
        AddHandler Bttn_AfficheCP.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_AfficheCP)

    End Sub

    'Groupe MaxVac
    Private Sub Colorer_MaxDeTouVa(ByVal Lin As Integer)
        ' Gives the spin box and the label on line Lin the same theme pair. Lin must be a valid
        ' index into both arrays.
        With UpDo_MaxDeTouVa(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
        End With
        With Lbl_MaxDeTouVa(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
        End With
    End Sub
    Public Sub ColorAll_MaxDeTouVa()
        Dim i As Integer
        For i = 0 To LiDAllMax - 1
            Colorer_MaxDeTouVa(i)
        Next
    End Sub
    ''' <summary>
    ''' Linear search comparing Sender.name with UpDo_MaxDeTouVa_Name. It returns the first matching
    ''' line, or -1 when none match. Sender is untyped, so .name is resolved at run time.
    ''' </summary>
    Private Function Index_UpDo_MaxDeTouVa(ByRef Sender) As Integer
        Dim i As Integer
        For i = 0 To LiDAllMax - 1
            If UpDo_MaxDeTouVa_Name(i) = Sender.name Then
                Return (i)
            End If
        Next
        Return (-1)
    End Function
    Private Sub UpDo_MaxDeTouVa_Change(ByVal sender As Object, ByVal e As EventArgs)
        Dim Lin As Integer
        ' Value changes made while SaisieActive is False are not passed on to BBase.Klsdgt.
        If SaisieActive = True Then
            Lin = Index_UpDo_MaxDeTouVa(sender)
            If Lin > -1 Then
                ' Converts the form line into an item through IdDgt_Lin and lstDgt. CInt rounds a
                ' fractional value to the nearest integer, ties to even, so 2.5 gives 2.
                BBase.Klsdgt.Modiff_MaxDeTouVa(BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)), CInt(UpDo_MaxDeTouVa(Lin).Value))
                ' Runs ContrôlLin_IFnoSel on the same line, only if MorfAll exists.
                If BBase.MorfAll IsNot Nothing Then : BBase.MorfAll.ContrôlLin_IFnoSel(Lin)
                End If
            End If
        End If
    End Sub

    'Groupe MaxAmplit
    Private Sub Colorer_MaxAmplit(ByVal Lin As Integer)
        ' Same pattern as Colorer_MaxDeTouVa, using the WECT theme colour pair.
        With UpDo_MaxAmplit(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
        End With
        With Lbl_MaxAmplit(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
        End With
    End Sub
    Public Sub ColorAll_MaxAmplit()
        Dim i As Integer
        For i = 0 To LiDAllMax - 1
            Colorer_MaxAmplit(i)
        Next
    End Sub

    ''' <summary>
    ''' Same name search as Index_UpDo_MaxDeTouVa, against UpDo_MaxAmplit_Name; returns -1 if there
    ''' is no match.
    ''' </summary>
    Private Function Index_UpDo_MaxAmplit(ByRef Sender) As Integer
        Dim i As Integer
        For i = 0 To LiDAllMax - 1
            If UpDo_MaxAmplit_Name(i) = Sender.name Then
                Return (i)
            End If
        Next
        Return (-1)
    End Function
    ''' <summary>
    ''' Same flow as UpDo_MaxDeTouVa_Change: guard on SaisieActive, find the line, write the rounded
    ''' value, then check that line in MorfAll.
    ''' </summary>
    Private Sub UpDo_MaxAmplit_Change(ByVal sender As Object, ByVal e As EventArgs)
        Dim Lin As Integer
        If SaisieActive = True Then
            Lin = Index_UpDo_MaxAmplit(sender)
            If Lin > -1 Then
                BBase.Klsdgt.Modiff_MaxAmplit(BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)), CInt(UpDo_MaxAmplit(Lin).Value))
                If BBase.MorfAll IsNot Nothing Then : BBase.MorfAll.ContrôlLin_IFnoSel(Lin)
                End If
            End If
        End If
    End Sub

    'index des Up_vacConsec
    Private Function Index_UpDo_VacConsec(ByRef Sender) As Integer
        ' Same first-match search against UpDo_VacConsec_Name, returning -1 when the sender's name
        ' is not found.
        Dim i As Integer
        For i = 0 To LiDAllMax - 1
            If UpDo_VacConsec_Name(i) = Sender.name Then
                Return (i)
            End If
        Next
        Return (-1)
    End Function

End Class
