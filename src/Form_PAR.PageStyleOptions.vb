' Event handlers that write page, cell and theme options from Form_PAR into My.Settings and then
' ask other forms to redraw or recompute. Most handlers return at once while SaisieActive is
' False, so control values set by code do not overwrite settings. When ModAll is True, values go
' to the A-suffixed settings, otherwise to the Y-suffixed ones. ParEnCours picks which option page
' the shared buttons and radio buttons act on.
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    Private Sub CheckCoulBord_CheckedChanged(sender As Object, e As EventArgs) Handles CheckCoulBord.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ModAll = True Then
            My.Settings.ClairBordA = CheckCoulBord.Checked
        Else
            My.Settings.ClairBordY = CheckCoulBord.Checked
        End If
        ' The element at index 4 is repainted only when it exists, then Form_AIN applies the new
        ' border choice to the cells.
        If ModBttnLLC(4) IsNot Nothing Then ModBttnLLC(4).Invalidate()
        Form_AIN.BordureCell_3D()
    End Sub

    Private Sub TrackBarEtirCell_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarEtirCell.ValueChanged
        If SaisieActive = False Then Exit Sub
        ' The new width is the reference width plus the track bar value as a percentage of it,
        ' plus 2. For example, 80 at 25 gives 80+20+2=102. Math.Round rounds halves to even, so 50
        ' at 25 gives 12.5, which becomes 12, for a width of 64. The height is kept.
        BttnLLcDeRefVis.Size = New Size(CInt(Largeur_BttnDeRef + Math.Round(TrackBarEtirCell.Value * Largeur_BttnDeRef / 100) + 2), BttnLLcDeRefVis.Size.Height)
        Colorer_BttnLLcDeRefVis()
    End Sub

    Private Sub CheckBGAlea_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBGAlea.CheckedChanged
        If SaisieActive = False Then Exit Sub
        ' Random backgrounds are stored only when a theme selection exists. Otherwise the user
        ' gets a message and the theme selection form opens.
        If My.Settings.ThèmesSelect > 0 Then
            My.Settings.BGAlea = CheckBGAlea.Checked
            ' The background list can be chosen only when WhitBG is on and random mode is off. The
            ' random interval control is usable only in random mode.
            ComboBG.Enabled = My.Settings.WhitBG = True And My.Settings.BGAlea = False
            UpDoBGAlea.Enabled = My.Settings.BGAlea = True
            Form_AIN.TimThèmes_Action()
        Else
            MonDial_Ok("", FormPAR_Selection_Non_Vide_Txt, "", Ico_Finger)
            Ouvrir_FormPAL()
        End If
    End Sub

    Private Sub BttnSelecThèmes_Click(sender As Object, e As EventArgs) Handles BttnSelecThèmes.Click
        Ouvrir_FormPAL()
    End Sub

    Private Sub Bttn_Defaut_Click(sender As Object, e As EventArgs) Handles Bttn_Defaut.Click

        ' Only pages 1 and 30 have defaults. On any other page the button does nothing. The
        ' settings are written first, then copied into the controls so they show the restored
        ' values.
        Select Case ParEnCours

            Case 1
                My.Settings.DatRefOtt = #12/22/2014#
                My.Settings.CalendAjust = 3
                DTPickRefOtt.Value = My.Settings.DatRefOtt
                UpDoCalend.Value = My.Settings.CalendAjust

            Case 30
                My.Settings.FreeMem = 30
                ' The module-level copy is updated too, so it matches the stored setting when the
                ' track bar is refreshed.
                My_Settings_FreeMem = My.Settings.FreeMem
                Rafraichir_TrackBarRessources()

        End Select
    End Sub

    Private Sub BttnMaxHrsOk_Click(sender As Object, e As EventArgs) Handles BttnValParDef_Ok.Click
        If SaisieActive = False Then Exit Sub
        ' CInt rounds the Decimal value to the nearest integer, with halves going to even.
        My.Settings.MaxHebdoParDef = CInt(UpDoMaxHrsHeb.Value)
    End Sub

    Private Sub BttnMAJForALL_Click(sender As Object, e As EventArgs) Handles BttnMAJForALL.Click
        ' The weekly maximum is applied through ClsBlp or ClsByc depending on ModAll. Then the
        ' column range PreColOtt to DerColOtt is rechecked. Each form is skipped when it is
        ' Nothing. FormDgt is refreshed in both modes.
        If ModAll = True Then
            If FormAll IsNot Nothing Then
                ClsBlp.MAJForAll_HebdoMax()
                FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            End If
            If FormLLa IsNot Nothing Then FormLLa.Rafraichir_MaxMinHeb()
        Else
            If FormYll IsNot Nothing Then
                ClsByc.MAJForAll_HebdoMax()
                FormYll.ContrôlZon_LLcPln(ClsByc.PreColOtt, ClsByc.DerColOtt)
            End If
            If FormLLy IsNot Nothing Then FormLLy.Rafraichir_MaxMinHeb()
        End If
        If FormDgt IsNot Nothing Then FormDgt.Rafraichir_GroupPlanif()
    End Sub

    Private Sub UpDoTaillePage_ValueChanged(sender As Object, e As EventArgs) Handles UpDoTaillePage.ValueChanged
        If SaisieActive = False Then Exit Sub
        If ModAll = True Then
            My.Settings.TaillePageFormA = CInt(UpDoTaillePage.Value)
        Else
            My.Settings.TaillePageFormY = CInt(UpDoTaillePage.Value)
        End If
    End Sub

    Private Sub UpDoTransPage_ValueChanged(sender As Object, e As EventArgs) Handles UpDoTransPage.ValueChanged
        If SaisieActive = False Then Exit Sub
        ' Transparency is a single setting shared by both modes, unlike the page size above.
        My.Settings.TransPageForm = CInt(UpDoTransPage.Value)
    End Sub

    ''' <summary>
    ''' The five radio buttons share this pattern. On page 24 each one stores its own MacroArchives
    ''' value. On page 34, buttons 1 to 5 store Style3D indexes 0 to 4, and only style 4 shows the
    ''' border colour checkbox.
    ''' </summary>
    Private Sub BttnRad_1_CheckedChanged(sender As Object, e As EventArgs) Handles BttnRad_1.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ParEnCours = 24 Then My.Settings.MacroArchives = 27
        If ParEnCours = 34 Then
            If ModAll = True Then
                My.Settings.Style3DA = 0
            Else
                My.Settings.Style3DY = 0
            End If
            CheckCoulBord.Visible = False
            Form_AIN.BordureCell_3D()
        End If
    End Sub

    Private Sub BttnRad_2_CheckedChanged(sender As Object, e As EventArgs) Handles BttnRad_2.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ParEnCours = 24 Then My.Settings.MacroArchives = 40
        If ParEnCours = 34 Then
            If ModAll = True Then
                My.Settings.Style3DA = 1
            Else
                My.Settings.Style3DY = 1
            End If
            CheckCoulBord.Visible = False
            Form_AIN.BordureCell_3D()
        End If
    End Sub

    Private Sub BttnRad_3_CheckedChanged(sender As Object, e As EventArgs) Handles BttnRad_3.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ParEnCours = 24 Then My.Settings.MacroArchives = 53
        If ParEnCours = 34 Then
            If ModAll = True Then
                My.Settings.Style3DA = 2
            Else
                My.Settings.Style3DY = 2
            End If
            CheckCoulBord.Visible = False
            Form_AIN.BordureCell_3D()
        End If
    End Sub

    Private Sub BttnRad_4_CheckedChanged(sender As Object, e As EventArgs) Handles BttnRad_4.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ParEnCours = 24 Then My.Settings.MacroArchives = 105
        If ParEnCours = 34 Then
            If ModAll = True Then
                My.Settings.Style3DA = 3
            Else
                My.Settings.Style3DY = 3
            End If
            CheckCoulBord.Visible = False
            Form_AIN.BordureCell_3D()
        End If
    End Sub

    Private Sub BttnRad_5_CheckedChanged(sender As Object, e As EventArgs) Handles BttnRad_5.CheckedChanged
        If SaisieActive = False Then Exit Sub
        If ParEnCours = 24 Then My.Settings.MacroArchives = 157
        If ParEnCours = 34 Then
            If ModAll = True Then
                My.Settings.Style3DA = 4
            Else
                My.Settings.Style3DY = 4
            End If
            ' Style 4 is the only style for which the border colour option is offered.
            CheckCoulBord.Visible = True
            Form_AIN.BordureCell_3D()
        End If
    End Sub

End Class
