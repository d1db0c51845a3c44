Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

    Private Sub TSMI_CrenEnCom_Click(sender As Object, e As EventArgs) Handles TSMI_CrenEnCom.Click
        My.Settings.CrenEnCom = TSMI_CrenEnCom.Checked
        ' The new value is also copied into the cached field My_Settings_CrenEnCom, so code that
        ' reads the cache sees the change without going back to My.Settings.
        My_Settings_CrenEnCom = My.Settings.CrenEnCom

        ' Only the grid of the active variant is re-checked and refreshed, over the column range
        ' PreColOtt to DerColOtt of its Kls object. This handler uses the Morf/Kls family whatever
        ' CycleHebdo holds.
        If ModAll Then
            If MorfAll IsNot Nothing Then
                MorfAll.ContrôlZon_IFnoSel(KlsAll.PreColOtt, KlsAll.DerColOtt)
                MorfAll.Rafraichir_AllBttnLLc(KlsAll.PreColOtt, KlsAll.DerColOtt, False)
            End If
        Else
            If MorfYll IsNot Nothing Then
                MorfYll.ContrôlZon_IFnoSel(KlsYll.PreColOtt, KlsYll.DerColOtt)
                MorfYll.Rafraichir_AllBttnLLc(KlsYll.PreColOtt, KlsYll.DerColOtt, False)
            End If
        End If

        ' MorfVac is closed and rebuilt rather than refreshed. Ouvrir_MorfVac must leave MorfVac
        ' assigned, because the lines after it use MorfVac without a null check.
        If MorfVac IsNot Nothing Then MorfVac.Close() : MorfVac = Nothing
        Ouvrir_MorfVac(1)
        ' The recalculation flags are raised and PosiProCop is cleared before PosiMorf repositions
        ' the windows.
        RecalFormVac = True : RecalFormGnt = True
        PosiProCop = False
        PosiMorf()
        MorfVac.Visible = True
        MorfVac.Focus()
    End Sub

    Private Sub TSMI_ReperAxes_Click(sender As Object, e As EventArgs) Handles TSMI_ReperAxes.Click
        My.Settings.ReperAxes = TSMI_ReperAxes.Checked
        ' The axis colour item can only be used while axis marking is switched on.
        TSMI_CoulAxes.Enabled = TSMI_ReperAxes.Checked
    End Sub

    Private Sub TSMI_CoulAxes_Click(sender As Object, e As EventArgs) Handles TSMI_CoulAxes.Click
        OpenDialogPAL2()
        ' OpenDialogPAL2 reports its outcome through PaletteOk, ChoiCoul and CoulForB. If the
        ' dialog is cancelled, both stored axis colours stay as they were.
        If Not PaletteOk Then Exit Sub
        ' The chosen colour goes to BCoulAxes when CoulForB is True and to FCoulAxes otherwise.
        If CoulForB Then My.Settings.BCoulAxes = ChoiCoul Else My.Settings.FCoulAxes = ChoiCoul
    End Sub

    Private Sub TSMI_FreeMem_Click(sender As Object, e As EventArgs) Handles TSMI_FreeMem.Click
        OUVRIR_PARAMS(30)
    End Sub

    ''' <summary>
    ''' Repaints each window that is currently open and skips those that are Nothing. Only the
    ''' windows of the active family and the active All/Yll variant are touched, so the other
    ''' variant keeps its old look until the next call. The Q and R windows and FormIMP use
    ''' Colorer_Me instead of Rafraichir_Thème. FormMES and FormIMP are repainted in both branches.
    ''' </summary>
    Public Sub Rafraichir_ThèmeSession()
        If CycleHebdo Then
            If MorfVac IsNot Nothing Then MorfVac.Rafraichir_Thème()
            If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_Thème()
            If MorfGnt IsNot Nothing Then MorfGnt.Rafraichir_Thème()
            If ModAll Then
                If MorfAll IsNot Nothing Then MorfAll.Rafraichir_Thème()
                If MorfAnt IsNot Nothing Then MorfAnt.Rafraichir_Thème()
                If MorfAtt IsNot Nothing Then MorfAtt.Rafraichir_Thème()
                If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir_Thème()
            Else
                If MorfYll IsNot Nothing Then MorfYll.Rafraichir_Thème()
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_Thème()
                If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_Thème()
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir_Thème()
            End If
            If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir_Thème()
            If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir_Thème()
            If MorfQAS IsNot Nothing Then MorfQAS.Colorer_Me()
            If MorfQYS IsNot Nothing Then MorfQYS.Colorer_Me()
            If MorfRAS IsNot Nothing Then MorfRAS.Colorer_Me()
            If MorfRYS IsNot Nothing Then MorfRYS.Colorer_Me()
            If MorfCop IsNot Nothing Then MorfCop.Rafraichir_Thème()
            If FormMES IsNot Nothing Then FormMES.Rafraichir_Thème()
            If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
        Else
            If FormVac IsNot Nothing Then FormVac.Rafraichir_Thème()
            If FormDgt IsNot Nothing Then FormDgt.Rafraichir_Thème()
            If FormGnt IsNot Nothing Then FormGnt.Rafraichir_Thème()
            If ModAll Then
                If FormAll IsNot Nothing Then FormAll.Rafraichir_Thème()
                If FormANT IsNot Nothing Then FormANT.Rafraichir_Thème()
                If FormATT IsNot Nothing Then FormATT.Rafraichir_Thème()
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_Thème()
            Else
                If FormYll IsNot Nothing Then FormYll.Rafraichir_Thème()
                If FormYNT IsNot Nothing Then FormYNT.Rafraichir_Thème()
                If FormYTT IsNot Nothing Then FormYTT.Rafraichir_Thème()
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir_Thème()
            End If
            If FormDAS IsNot Nothing Then FormDAS.Rafraichir_Thème()
            If FormDYS IsNot Nothing Then FormDYS.Rafraichir_Thème()
            If FormQAS IsNot Nothing Then FormQAS.Colorer_Me()
            If FormQYS IsNot Nothing Then FormQYS.Colorer_Me()
            If FormRAS IsNot Nothing Then FormRAS.Colorer_Me()
            If FormRYS IsNot Nothing Then FormRYS.Colorer_Me()
            If FormCop IsNot Nothing Then FormCop.Rafraichir_Thème()
            If FormMES IsNot Nothing Then FormMES.Rafraichir_Thème()
            If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
        End If
    End Sub

    Public Sub TimThèmes_Action()
        ' Rotation runs only while both BGAlea and WhitBG are set. Otherwise the timer is stopped.
        If My.Settings.BGAlea And My.Settings.WhitBG Then
            ' The interval is in milliseconds, and a theme changes only on every tenth tick (see
            ' Decupleur). For example, BGLaps = 5 gives 30 000 ms per tick, so a new theme every
            ' 300 s. BGLaps must be at least 1, because Windows Forms timers reject an interval of
            ' 0.
            TimThèmes.Interval = (My.Settings.BGLaps * 6000)
            TimThèmes.Start()
        Else
            TimThèmes.Stop()
        End If
    End Sub

    Private Sub TimThèmes_Tick(sender As Object, e As EventArgs) Handles TimThèmes.Tick
        Dim Tourner As Boolean
        Dim Position As Integer

        If CycleHebdo Then
            ' Rotation pauses while the active data object (All or Yll, Kls or Cls) reports a task
            ' in progress. A busy tick does not advance Decupleur, so busy periods push the next
            ' theme change back.
            Tourner = (ModAll And Not KlsAll.TachEnCours) Or (Not ModAll And Not KlsYll.TachEnCours)
        Else
            Tourner = (ModAll And Not ClsAll.TachEnCours) Or (Not ModAll And Not ClsYll.TachEnCours)
        End If
        If Tourner Then
            ' Decupleur counts ticks from 0 to 9, and a theme is drawn only when it is 0.
            If My.Settings.BGAlea And Decupleur = 0 Then
                ' Themes are drawn without replacement, because the chosen entry is removed below.
                ' The list is refilled only once it is empty, so every entry in a filled list is
                ' used before any comes back.
                If ListOfThèmes.Count = 0 Then INIT_ListOfThèmes()
                If ListOfThèmes.Count > 0 Then
                    If ListOfThèmes.Count > 2 Then
                        ' Rnd() returns a value in [0, 1), so Position ranges from 0 to Count - 1.
                        ' For example, Count = 5 and Rnd = 0.73 give Int(3.65) = 3. With one or
                        ' two entries the first is always taken, so two remaining themes are used
                        ' in list order.
                        Position = Int(ListOfThèmes.Count * Rnd())
                    Else
                        Position = 0
                    End If
                    If ModAll Then
                        My.Settings.NoBGa = ListOfThèmes(Position)
                        ' A stored index that is not below BGList.Count falls back to theme 0.
                        If My.Settings.NoBGa >= BGList.Count Then My.Settings.NoBGa = 0
                    Else
                        My.Settings.NoBGy = ListOfThèmes(Position)
                        If My.Settings.NoBGy >= BGList.Count Then My.Settings.NoBGy = 0
                    End If
                    ListOfThèmes.RemoveAt(Position)
                    ' Duration-bar colours are set up before the windows are repainted with the
                    ' new theme.
                    IniCoul_TBarDurée()
                    Rafraichir_ThèmeSession()
                Else
                    ' If the list is still empty after a refill attempt, rotation stops until
                    ' TimThèmes_Action restarts the timer.
                    TimThèmes.Stop()
                End If
            End If
            ' Advances even when BGAlea is off, so the count of ten keeps running.
            Decupleur = (Decupleur + 1) Mod 10
        End If
    End Sub

    Private Sub TSMI_Division_Click(sender As Object, e As EventArgs) Handles TSMI_Division.Click
        ' Refreshes the parameter window only if it is currently showing page 14.
        ' TSMI_Partage_Click below does the same.
        If CycleHebdo Then
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        Else
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            End If
        End If
    End Sub

    Private Sub TSMI_Partage_Click(sender As Object, e As EventArgs) Handles TSMI_Partage.Click
        If CycleHebdo Then
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        Else
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            End If
        End If
    End Sub

    Private Sub TSMI_MaxDeComb_Click(sender As Object, e As EventArgs) Handles TSMI_MaxDeComb.Click
        OUVRIR_PARAMS(32)
    End Sub

    Private Sub TSMI_DimTabExcell_Click(sender As Object, e As EventArgs) Handles TSMI_DimPlanExcell.Click
        OUVRIR_PARAMS(33)
    End Sub

    Private Sub TSMI_DimCyclExcell_Click(sender As Object, e As EventArgs) Handles TSMI_DimCyclExcell.Click
        ' Opens the same parameter page, 33, as the item above.
        OUVRIR_PARAMS(33)
    End Sub

    ''' <summary>
    ''' Rebuilds the active grid window only when its 3D style or light-border setting differs from
    ''' the cached copy. A repeated call with unchanged settings does nothing. The cache is updated
    ''' first, then the window is closed, recreated, given its counters and repositioned.
    ''' </summary>
    Public Sub BordureCell_3D()
        If ModAll Then
            If My_Settings_Style3DA <> My.Settings.Style3DA Or My.Settings.ClairBordA <> My_Settings_ClairBordA Then
                My_Settings_Style3DA = My.Settings.Style3DA
                My_Settings_ClairBordA = My.Settings.ClairBordA
                If CycleHebdo Then
                    If MorfAll IsNot Nothing Then MorfAll.Close() : MorfAll = Nothing
                    Créer_MORFALL()
                    MorfAll.Afficher_Compteurs()
                    PosiMorfPlus()
                Else
                    If FormAll IsNot Nothing Then FormAll.Close() : FormAll = Nothing
                    Créer_FORMALL()
                    FormAll.Afficher_Compteurs()
                    PosiFormPlus()
                End If
            End If
        Else
            If My_Settings_Style3DY <> My.Settings.Style3DY Or My.Settings.ClairBordY <> My_Settings_ClairBordY Then
                My_Settings_Style3DY = My.Settings.Style3DY
                My_Settings_ClairBordY = My.Settings.ClairBordY
                If CycleHebdo Then
                    If MorfYll IsNot Nothing Then MorfYll.Close() : MorfYll = Nothing
                    Créer_MORFYLL()
                    MorfYll.Afficher_Compteurs()
                    PosiMorfPlus()
                Else
                    If FormYll IsNot Nothing Then FormYll.Close() : FormYll = Nothing
                    Créer_FORMYLL()
                    FormYll.Afficher_Compteurs()
                    PosiFormPlus()
                End If
            End If
        End If
    End Sub

    Private Sub TSMI_Effet3D_Click(sender As Object, e As EventArgs) Handles TSMI_Effet3D.Click
        OUVRIR_PARAMS(34)
    End Sub

    Private Sub Ouvrir_DossExcel()
        Dim DossDial As New OpenFileDialog
        ' The dialog starts in RepDeDocExcel only if that folder exists; otherwise the dialog uses
        ' its own default.
        If My.Computer.FileSystem.DirectoryExists(RepDeDocExcel) Then DossDial.InitialDirectory = RepDeDocExcel
        DossDial.Filter = Form_AIN_ExcelFilter_Txt
        If DossDial.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim f = DossDial.FileName
            Dim excelProcess As New Process
            Try
                ' Opens the chosen file with the program the system associates with it. Any
                ' failure is shown as a message instead of propagating.
                Process.Start(f)
            Catch Ex As Exception
                MonDial_Ok(Form_AIN_EchecOuverture_Txt, Form_AIN_AppliManquante_Txt, "", Ico_Interdiction)
            End Try
        End If
    End Sub

    Private Sub TSMI_PlannVersExcel_Click(sender As Object, e As EventArgs) Handles TSMI_PlanVersExcel.Click
        If CycleHebdo Then
            ' Exports only when the planning window of the active family exists. The folder dialog
            ' opens whether or not an export happened.
            If MorfAll IsNot Nothing Then KlsAll.Vers_Excel()
        Else
            If FormAll IsNot Nothing Then ClsAll.Vers_Excel()
        End If
        Ouvrir_DossExcel()
    End Sub

    Private Sub TSMI_ModVersExcel_Click(sender As Object, e As EventArgs) Handles TSMI_ModVersExcel.Click
        If CycleHebdo Then
            If MorfYll IsNot Nothing Then KlsYll.Vers_Excel()
        Else
            If FormYll IsNot Nothing Then ClsYll.Vers_Excel()
        End If
        Ouvrir_DossExcel()
    End Sub

    Private Sub Ouvrir_DossPdf()
        Dim pdfDossDial As New OpenFileDialog
        ' Same flow as Ouvrir_DossExcel, using the PDF folder and filter.
        If My.Computer.FileSystem.DirectoryExists(RepDeDocPDF) Then pdfDossDial.InitialDirectory = RepDeDocPDF
        pdfDossDial.Filter = Form_AIN_PdfFilter_Txt
        If pdfDossDial.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim f = pdfDossDial.FileName
            Dim excelProcess As New Process
            Try
                Process.Start(f)
            Catch Ex As Exception
                MonDial_Ok(Form_AIN_EchecOuverture_Txt, Form_AIN_AppliManquante_Txt, "", Ico_Interdiction)
            End Try
        End If
    End Sub

    Private Sub TSMI_PlanVersPDF_Click(sender As Object, e As EventArgs) Handles TSMI_PlanVersPDF.Click
        If CycleHebdo Then
            If MorfAll IsNot Nothing Then KlsAll.Vers_PDF()
        Else
            If FormAll IsNot Nothing Then ClsAll.Vers_PDF()
        End If
        Ouvrir_DossPdf()
    End Sub

    Private Sub TSMI_ModVersPDF_Click(sender As Object, e As EventArgs) Handles TSMI_ModVersPDF.Click
        If CycleHebdo Then
            If MorfYll IsNot Nothing Then KlsYll.Vers_PDF()
        Else
            If FormYll IsNot Nothing Then ClsYll.Vers_PDF()
        End If
        Ouvrir_DossPdf()
    End Sub

    Private Sub TSMI_ToujourTouPlan_Click(sender As Object, e As EventArgs) Handles TSMI_ToujourTouPlan.Click
        My.Settings.SelTout = TSMI_ToujourTouPlan.Checked
        ' The plan and model "always all" items share the single setting SelTout, so each handler
        ' keeps the other item's check mark in step.
        TSMI_ToujourtouMod.Checked = My.Settings.SelTout
    End Sub

    Private Sub TSMI_ToujourtouMod_Click(sender As Object, e As EventArgs) Handles TSMI_ToujourtouMod.Click
        My.Settings.SelTout = TSMI_ToujourtouMod.Checked
        TSMI_ToujourTouPlan.Checked = My.Settings.SelTout
    End Sub

    Private Sub TSMI_DosPlanExcel_Click(sender As Object, e As EventArgs) Handles TSMI_DosPlanExcel.Click
        Ouvrir_DossExcel()
    End Sub

    Private Sub TSMI_DosPlanPdf_Click(sender As Object, e As EventArgs) Handles TSMI_DosPlanPdf.Click
        Ouvrir_DossPdf()
    End Sub

    Private Sub TSMI_DosModExcel_Click(sender As Object, e As EventArgs) Handles TSMI_DosModExcel.Click
        Ouvrir_DossExcel()
    End Sub

    Private Sub TSMI_DosModPdf_Click(sender As Object, e As EventArgs) Handles TSMI_DosModPdf.Click
        Ouvrir_DossPdf()
    End Sub

    Private Sub TSMI_DosPlanCapt_Click(sender As Object, e As EventArgs) Handles TSMI_DosPlanCapt.Click
        Ouvrir_DossCapt()
    End Sub

    Private Sub TSMI_DosModCapt_Click(sender As Object, e As EventArgs) Handles TSMI_DosModCapt.Click
        Ouvrir_DossCapt()
    End Sub

    Private Sub TSMI_CapturCycleSR_Click(sender As Object, e As EventArgs) Handles TSMI_CapturCycleSR.Click
        ' Captures the Yll grid of the active family, then opens the captures folder so the result
        ' can be picked.
        If CycleHebdo Then CaptYll.Edit_MORFYLL(False, False) Else CaptYll.Edit_FORMYll(False, False)
        Ouvrir_DossCapt()
    End Sub

    Private Sub TSMI_CapturPlannSR_Click(sender As Object, e As EventArgs) Handles TSMI_CapturPlannSR.Click
        If CycleHebdo Then CaptAll.Edit_MORFAll(False, False) Else CaptAll.Edit_FORMAll(False, False)
        Ouvrir_DossCapt()
    End Sub

    Private Sub TSMI_ObjHebdo_Click(sender As Object, e As EventArgs) Handles TSMI_ObjHebdo.Click
        OUVRIR_PARAMS(17)
    End Sub

    Private Sub TSMI_Assist_Click(sender As Object, e As EventArgs) Handles TSMI_Assist.Click
        OUVRIR_PARAMS(10)
    End Sub

    Private Sub TSMI_Replace_Click(sender As Object, e As EventArgs) Handles TSMI_ReplaceSession.Click
        ' ImNotReady and SessionReplace stay raised for the whole replacement and are cleared at
        ' the end, whichever branch was taken.
        ImNotReady = True
        SessionReplace = True
        If CestPartiou() Then
            Dim Replace_FileDialog As New OpenFileDialog
            ' Rep_RePlan must be non-empty. Its last character, a trailing separator, is dropped
            ' both for the message and for InitialDirectory.
            MonDial_Ok("", Form_AIN_SelectNewSess_Txt, FormPAR_LblInfoMod1_Txt & " " & FormPAR_LblInfoMod2_Txt & "..." & vbCrLf & vbCrLf & Rep_RePlan.Substring(0, Rep_RePlan.Count - 1), Ico_ExclamOrange)
            With Replace_FileDialog
                .InitialDirectory = Rep_RePlan.Remove(Rep_RePlan.Length - 1, 1)
                ' MainBase chooses which session file type the dialog lists.
                If My.Settings.MainBase Then
                    .Filter = Filtre_Session_FORM_Txt
                Else
                    .Filter = Filtre_Session_MORF_Txt
                End If
                .Multiselect = False
                .CheckFileExists = True
                .CheckPathExists = True
            End With

            If Replace_FileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim FicSess As String
                FicSess = Replace_FileDialog.FileName
                ' Replacement proceeds in three cases: the file differs from the last loaded
                ' session (after trimming spaces), the program is still starting, or the main base
                ' runs four-week cycles and CycleMensuel no longer matches the saved CycleMens.
                ' For example, picking the session already loaded after startup, with no monthly
                ' change, is refused with a message.
                If FicSess.Trim(" "c) <> My.Settings.FicDeLastSess Or ProgramStart Or (My.Settings.MainBase And SemParCyc = 4 And CycleMensuel <> My.Settings.CycleMens) Then
                    If CycleHebdo Then
                        Replace_SESSION_MORF(FicSess)
                    Else
                        Replace_SESSION_FORM(FicSess)
                    End If
                Else
                    MonDial_Ok(Session_en_cours_Txt, Veuillez_Proposer_Un_Nom_Txt, "", Ico_Interdiction)
                End If
            End If
        End If
        ImNotReady = False
        SessionReplace = False
    End Sub

    Private Sub TSMI_FenContrôl_Click(sender As Object, e As EventArgs) Handles TSMI_FenContrôl.Click
        ' Only the setting is stored; no open window is refreshed here.
        My.Settings.FenContrôl = TSMI_FenContrôl.Checked
    End Sub

End Class
