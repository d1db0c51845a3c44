' Event handlers for a settings form that copy each control's value into My.Settings and then make
' any related forms or objects that exist redraw or recompute. The shared flag SaisieActive must
' be True for a handler to act. The code sets it False around its own changes to controls, so
' those changes do not trigger handlers guarded by it. ModAll chooses whether the A or the Y
' variant of a setting is written and which set of items is refreshed. ParEnCours decides what the
' five radio buttons write.
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores the default Excel cell width, cell height and font size, then moves the trackbars
    ''' to match while SaisieActive is False, so handlers guarded by it ignore these changes made by
    ''' code.
    ''' </summary>
    Private Sub BttnDéfExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnDéfExcel.Click
        With My.Settings
            .LarCellExcel = 15
            .HauCellExcel = 15
            .TFontExcel = 5
            ' The font adjustment is derived from the stored size: with the default of 5 it
            ' becomes 2.
            AjustFontExcel = .TFontExcel - 3
        End With
        SaisieActive = False
        TBarLarCellExcell.Value = My.Settings.LarCellExcel
        ' The label shows the offset from the trackbar's Minimum, not the raw value; for example,
        ' a Minimum of 10 with a value of 15 shows "5".
        LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString
        TBarHauCellExcell.Value = My.Settings.HauCellExcel
        LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString
        TBarTailleFont.Value = My.Settings.TFontExcel
        LblTailleFont.Text = TBarTailleFont.Value.ToString
        SaisieActive = True
        ' Runs after SaisieActive is restored, once the font trackbar and its label hold the
        ' default.
        Colorer_LblTailleFont()
    End Sub

    Private Sub CheckRépartExcel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLightExcel.CheckedChanged
        ' The setting is stored inverted: checking the "light" box makes FullExcel False.
        If SaisieActive Then My.Settings.FullExcel = Not CheckLightExcel.Checked
    End Sub

    Private Sub CheckCoulBord_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCoulBord.CheckedChanged
        If SaisieActive = True Then
            ' ModAll picks which of the two border settings, A or Y, receives the checkbox state.
            If ModAll = True Then
                My.Settings.ClairBordA = CheckCoulBord.Checked
            Else
                My.Settings.ClairBordY = CheckCoulBord.Checked
            End If
            ' Element 4 is repainted only if it has been created.
            If ModBttnLLC(4) IsNot Nothing Then ModBttnLLC(4).Invalidate()
            Form_AIN.BordureCell_3D()
        End If
    End Sub

    Private Sub TrackBarEtirCell_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarEtirCell.ValueChanged
        If SaisieActive = True Then
            ' New width = base + round(value percent of base) + 2; for example, a base of 100 at
            ' value 25 gives 100 + 25 + 2 = 127.
            BttnLLcDeRefVis.Size = New Size(CInt(Largeur_BttnDeRef + Math.Round((TrackBarEtirCell.Value * Largeur_BttnDeRef) / 100) + 2), BttnLLcDeRefVis.Size.Height)
            Colorer_BttnLLcDeRefVis()
        End If
    End Sub


    ''' <summary>
    ''' Stores the objective as total minutes and pushes it to Klsdgt, then recomputes every item of
    ''' the active set (All or Yll) and refreshes whichever of its forms are open.
    ''' </summary>
    Private Sub Actualisation_Objectifs()

        If SaisieActive = True Then

            ' Hours and minutes become one count of minutes; for example, 2 h 30 gives 150.
            My.Settings.MnsDurLeg = UpDoHrBasObj.Value * 60 + UpDoMnBasObj.Value
            Klsdgt.MajObj_FiDgt(My.Settings.MnsDurLeg)

            If ModAll = True Then
                ' Recomputes indexes 0 to LiDAllMax - 1; the Yll branch does the same up to
                ' LiDYllMax - 1.
                For i As Integer = 0 To LiDAllMax - 1
                    KlsAll.CptVisOtt_EstCompOtt(i)
                Next
                If MorfAtt IsNot Nothing Then MorfAtt.AllShow()
                If MorfAnt IsNot Nothing Then MorfAnt.AllRefresh()
            Else
                For i As Integer = 0 To LiDYllMax - 1
                    KlsYll.CptVisOtt_EstCompOtt(i)
                Next
                If MorfYtt IsNot Nothing Then MorfYtt.AllShow()
                If MorfYnt IsNot Nothing Then MorfYnt.AllRefresh()
            End If

            ' Shows the record again with the updated objective, if that form is open.
            If MorfDgt IsNot Nothing Then MorfDgt.Montrer_Fiche(Klsdgt.Id_Dgt)

        End If

    End Sub

    Private Sub UpDoHrBasObj_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoHrBasObj.ValueChanged
        If SaisieActive = True Then
            ' Caps the total at 72 h (4320 minutes); for example, 72 h 15 becomes 72 h 00.
            ' SaisieActive is cleared so that setting both controls does not re-enter this handler
            ' or the minutes handler.
            If (UpDoHrBasObj.Value * 60 + UpDoMnBasObj.Value) >= 60 * 72 Then
                SaisieActive = False
                UpDoHrBasObj.Value = 72
                UpDoMnBasObj.Value = 0
                SaisieActive = True
            End If
            ' Resets both controls to a white background, whatever colour they had before this
            ' edit.
            UpDoHrBasObj.BackColor = Color.White
            UpDoMnBasObj.BackColor = Color.White
            Actualisation_Objectifs()
        End If
    End Sub

    Private Sub UpDoMnBasObj_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoMnBasObj.ValueChanged
        If SaisieActive = True Then
            ' Applies the same cap as the hours handler, because a change to either control can
            ' push the total past 72 h.
            If (UpDoHrBasObj.Value * 60 + UpDoMnBasObj.Value) >= 60 * 72 Then
                SaisieActive = False
                UpDoHrBasObj.Value = 72
                UpDoMnBasObj.Value = 0
                SaisieActive = True
            End If
            UpDoHrBasObj.BackColor = Color.White
            UpDoMnBasObj.BackColor = Color.White
            Actualisation_Objectifs()
        End If
    End Sub

    Private Sub BttnSelecThèmes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnSelecThèmes.Click
        Ouvrir_FormPAL()
    End Sub

    Private Sub CheckBGAlea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBGAlea.CheckedChanged
        If SaisieActive = True Then
            ' Random backgrounds can be turned on only when at least one theme is selected;
            ' otherwise a message is shown and the theme selection form is opened.
            If My.Settings.ThèmesSelect > 0 Then
                My.Settings.BGAlea = CheckBGAlea.Checked
                ' The background combo is usable only when WhitBG is set and random backgrounds
                ' are off.
                ComboBG.Enabled = My.Settings.WhitBG And Not My.Settings.BGAlea
                UpDoBGAlea.Enabled = My.Settings.BGAlea
                Form_AIN.TimThèmes_Action()
            Else
                ' Message shown when no theme is selected, before the theme selection form is
                ' opened.
                MonDial_Ok("", FormPAR_Selection_Non_Vide_Txt, "", Ico_Finger)
                Ouvrir_FormPAL()
            End If
        End If
    End Sub

    Private Sub CheckSaufControl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSaufControl.CheckedChanged
        If SaisieActive = True Then
            My.Settings.ExceptControl = CheckSaufControl.Checked
            ' Refreshes the theme of the form that exists, so the new exception takes effect at
            ' once.
            If FormMES IsNot Nothing Then FormMES.Rafraichir_Thème()
        End If
    End Sub

    Private Sub CheckSaufDistrib_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckSaufDistrib.CheckedChanged
        If SaisieActive = True Then
            My.Settings.ExceptDistrib = CheckSaufDistrib.Checked
            ' Each dependent form is refreshed or recoloured only if it exists.
            If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir_Thème()
            If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir_Thème()
            If MorfQAS IsNot Nothing Then MorfQAS.Colorer_Me()
            If MorfQYS IsNot Nothing Then MorfQYS.Colorer_Me()
            If MorfRAS IsNot Nothing Then MorfRAS.Colorer_Me()
            If MorfRYS IsNot Nothing Then MorfRYS.Colorer_Me()
        End If
    End Sub

    Private Sub LblAperçuMod_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblAperçuMod.MouseDown
        ' Records which control the mouse was pressed on.
        ControlNameSelected = "Form_PAR3"
    End Sub

    Private Sub BttnZoomModOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnZoomModOk.Click
        ' Each trackbar percentage becomes a factor; for example, 150 / 100 = 1.5. All seven
        ' factors are set before they are applied and the form closes.
        CoeffParamAff = TrackBarZoomMod(0).Value / 100
        CoeffTeamAff = TrackBarZoomMod(1).Value / 100
        CoeffMissAff = TrackBarZoomMod(2).Value / 100
        CoeffPersAff = TrackBarZoomMod(3).Value / 100
        CoeffCellAff = TrackBarZoomMod(4).Value / 100
        CoeffTaskAff = TrackBarZoomMod(5).Value / 100
        CoeffDistAff = TrackBarZoomMod(6).Value / 100
        AppliquerZoomMod()
        Close()
    End Sub

    Private Sub UpDoMnDebAM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoMnDebAM.ValueChanged
        If SaisieActive = True Then
            LblMnFinAM.Text = ": " & UpDoMnDebAM.Value.ToString
            ' Index 0 is the AM start and index 1 the PM start.
            Klsgnt.InitMinutPrim(0, UpDoMnDebAM.Value)
        End If
    End Sub

    Private Sub UpDoMnDebPM_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoMnDebPM.ValueChanged
        If SaisieActive = True Then
            ' Minutes are accepted only while the end hour is below its maximum. At the maximum
            ' hour they are forced back to 0, with the guard cleared so this handler does not run
            ' again.
            If UpDoHrFinPM.Value < UpDoHrFinPM.Maximum Then
                LblMnFinPM.Text = ": " & UpDoMnDebPM.Value.ToString
                Klsgnt.InitMinutPrim(1, UpDoMnDebPM.Value)
            Else
                SaisieActive = False
                UpDoMnDebPM.Value = 0
                SaisieActive = True
            End If

            ' When My_Settings_PremCren is 12, the AM minutes copy the PM minutes. The AM control
            ' is set with the guard cleared, so its label and InitMinutPrim are updated here
            ' directly.
            If My_Settings_PremCren = 12 Then
                SaisieActive = False
                UpDoMnDebAM.Value = UpDoMnDebPM.Value
                SaisieActive = True
                LblMnFinAM.Text = ": " & UpDoMnDebAM.Value.ToString
                Klsgnt.InitMinutPrim(0, UpDoMnDebAM.Value)
            End If
        End If
    End Sub

    Private Sub BttnProlongOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnProlongOk.Click
        ' Extends the planning on the main form, then closes this one.
        Form_AIN.Prolonger_Planif()
        Close()
    End Sub

    Private Sub UpDoTaillePage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoTaillePage.ValueChanged
        If SaisieActive = True Then
            ' The decimal value of the NumericUpDown is converted to Integer for the setting.
            My.Settings.TaillePageMorf = CInt(UpDoTaillePage.Value)
        End If
    End Sub

    Private Sub UpDoTransPage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoTransPage.ValueChanged
        If SaisieActive = True Then
            My.Settings.TransPageMorf = CInt(UpDoTransPage.Value)
        End If
    End Sub

    Private Sub BttnRad_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRad_1.CheckedChanged
        If SaisieActive = True Then
            ' ParEnCours decides what this button means. On 24 it sets MicroArchives (buttons 1 to
            ' 5 give 35, 42, 63, 119, 385). On 34 it sets the 3D style to 0 to 4. Any other value
            ' does nothing.
            If ParEnCours = 24 Then My.Settings.MicroArchives = 35
            If ParEnCours = 34 Then
                If ModAll = True Then
                    My.Settings.Style3DA = 0
                Else
                    My.Settings.Style3DY = 0
                End If
                ' The border colour checkbox is shown only for style 4, which only BttnRad_5 sets.
                CheckCoulBord.Visible = False
                Form_AIN.BordureCell_3D()
            End If
        End If
    End Sub

    Private Sub BttnRad_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRad_2.CheckedChanged
        If SaisieActive = True Then
            If ParEnCours = 24 Then My.Settings.MicroArchives = 42
            If ParEnCours = 34 Then
                If ModAll = True Then
                    My.Settings.Style3DA = 1
                Else
                    My.Settings.Style3DY = 1
                End If
                CheckCoulBord.Visible = False
                Form_AIN.BordureCell_3D()
            End If
        End If
    End Sub

    Private Sub BttnRad_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRad_3.CheckedChanged
        If SaisieActive = True Then
            If ParEnCours = 24 Then My.Settings.MicroArchives = 63
            If ParEnCours = 34 Then
                If ModAll = True Then
                    My.Settings.Style3DA = 2
                Else
                    My.Settings.Style3DY = 2
                End If
                CheckCoulBord.Visible = False
                Form_AIN.BordureCell_3D()
            End If
        End If
    End Sub

    Private Sub BttnRad_4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRad_4.CheckedChanged
        If SaisieActive = True Then
            If ParEnCours = 24 Then My.Settings.MicroArchives = 119
            If ParEnCours = 34 Then
                If ModAll = True Then
                    My.Settings.Style3DA = 3
                Else
                    My.Settings.Style3DY = 3
                End If
                CheckCoulBord.Visible = False
                Form_AIN.BordureCell_3D()
            End If
        End If
    End Sub

    Private Sub BttnRad_5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnRad_5.CheckedChanged
        If SaisieActive = True Then
            If ParEnCours = 24 Then My.Settings.MicroArchives = 385
            If ParEnCours = 34 Then
                If ModAll = True Then
                    My.Settings.Style3DA = 4
                Else
                    My.Settings.Style3DY = 4
                End If
                ' Style 4 is the only style that uses the light-border option, so its checkbox
                ' becomes visible here.
                CheckCoulBord.Visible = True
                Form_AIN.BordureCell_3D()
            End If
        End If
    End Sub

End Class
