' Handles the main window's menu actions for printing, capturing, copying and importing plannings
' and cycle models, opening child windows, and building an Excel reference workbook. Two shared
' flags steer most handlers: CycleHebdo picks the Morf/Kls set of objects over the Form/Cls set,
' and ModAll picks the planning (All) objects over the model (Yll) ones. Printing runs in two
' steps: a capture routine runs first, then PrinDoc's PrintPage handler draws the image found at
' ImaChem, and the file is deleted afterwards. Each ImporterUn… routine loads a file into one data
' object and then refreshes every open window that shows it.
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

    Private Sub ParamètresDeRecherche_Click(sender As System.Object, e As System.EventArgs)

        ' VB's And binds tighter than Or, so this reads (ModAll and FormAll open) or (not ModAll
        ' and FormYll open). The search-parameter window opens only when the main window of the
        ' active mode exists.
        If ModAll And FormAll IsNot Nothing Or Not ModAll And FormYll IsNot Nothing Then
            ' Form_COP is created, built and placed only once; later clicks reuse the existing
            ' instance.
            If FormCop Is Nothing Then
                FormCop = New Form_COP
                FormCop.MdiParent = Me
                FormCop.construire()
                If ModAll Then
                    If FormAll IsNot Nothing Then
                        ' Placed at the left edge just below the main window, using its height as
                        ' the top offset: a 400-pixel-high FormAll puts FormCop at (0, 400).
                        FormCop.Location = New Point(0, FormAll.Size.Height)
                    Else
                        FormCop.Location = New Point(0, 10)
                    End If
                Else
                    If FormYll IsNot Nothing Then
                        FormCop.Location = New Point(0, FormYll.Size.Height)
                    Else
                        FormCop.Location = New Point(0, 10)
                    End If
                End If
            End If
            ' Runs on every click, so a second click refreshes the content instead of rebuilding
            ' the window.
            FormCop.Rafraichir()
        End If

    End Sub


    Private Sub prntDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrinDoc.PrintPage
        ' A missing capture file leaves the page blank rather than raising an error. HasMorePages
        ' is never set, so each print job is one page.
        If My.Computer.FileSystem.FileExists(ImaChem) Then
            ' The image is loaded through Stc_Capt.CheminGdi rather than straight from ImaChem. It
            ' is then turned a quarter turn clockwise, which swaps its width and height before
            ' drawing.
            PBoxForm.Image = Image.FromFile(Stc_Capt.CheminGdi(ImaChem))
            PBoxForm.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
            PBoxForm.Size = New Size(290, 200)
            PBoxForm.SizeMode = PictureBoxSizeMode.StretchImage
            ' Draws the image at its own size from the page origin; nothing here scales it to the
            ' page or its margins.
            e.Graphics.DrawImage(PBoxForm.Image, 0, 0)
        End If

    End Sub
    Private Sub TSMI_Print_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_Print.Click

        ' Nothing is captured or printed unless the user confirms the print dialog.
        Dim posiImpression As New PrintDialog
        Dim Rep As DialogResult
        Rep = posiImpression.ShowDialog
        If Rep = DialogResult.OK Then
            ' The capture step runs before Print because PrintPage only draws when a file exists
            ' at ImaChem. Every variant here is called with both arguments True.
            If CycleHebdo Then
                If ModAll Then
                    CaptAll.Edit_MORFAll(True, True)
                Else
                    CaptYll.Edit_MORFYLL(True, True)
                End If
            Else
                If ModAll Then
                    CaptAll.Edit_FORMAll(True, True)
                Else
                    CaptYll.Edit_FORMYll(True, True)
                End If

            End If

            ' Print runs the page events before it returns, so the file is removed only after it
            ' has been drawn. A later print with no fresh capture then gets a blank page, not an
            ' old image.
            PrinDoc.Print()
            If My.Computer.FileSystem.FileExists(ImaChem) Then
                My.Computer.FileSystem.DeleteFile(ImaChem)
            End If
        End If


    End Sub

    Private Sub TSMI_About_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_About.Click

        ' The About window is a single lazily created MDI child of this form. Construire runs only
        ' at creation, and later clicks just make the window visible again.
        If FormABO Is Nothing Then
            FormABO = New Form_ABO
            FormABO.MdiParent = Me
            FormABO.Construire()
        End If
        FormABO.Visible = True

    End Sub

    Private Sub Form_AIN_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        ' While ImNotReady is set, any resize or restore is undone by forcing the window back to
        ' maximized.
        If ImNotReady Then WindowState = FormWindowState.Maximized


    End Sub

    Private Sub TSMI_Aide_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_Aide.Click

        ' The help window is parented to FormParent, not to this form, and is reused across
        ' clicks. Voir_Aide(1) is called on every click.
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(1)

    End Sub

    Private Sub FaireUneCopiePlanning_TSMI_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_FaireUneCopiePlann.Click
        If CycleHebdo Then
            KlsAll.CopiePlan()
        Else
            ClsAll.CopiePlan()
        End If
    End Sub

    Sub ImporterUnPlanning_FORM(ByVal FileName As String)
        ' The file is loaded into ClsAll first, then each window showing its data is refreshed.
        ' The Nothing tests skip closed windows, so no window is created as a side effect.
        ClsAll.Import_Prod(FileName)
        If FormAll IsNot Nothing Then FormAll.Rafraichir_Session(False)
        If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDAS IsNot Nothing Then FormDAS.Vaptitudes()
        If FormANT IsNot Nothing Then
            FormANT.Montrer_AllLin()
            FormANT.Colorer_Bttn_Che()
        End If

        ' The statistics window gets the column range from ClsBlp.PreColOtt to DerColOtt, read
        ' after the import has run.
        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)

    End Sub
    Sub ImporterUnPlanning_MORF(ByVal FileName As String)
        ' Mirrors ImporterUnPlanning_FORM for the CycleHebdo set: it fills KlsAll and refreshes
        ' the Morf windows. Here the column range is taken from KlsAll itself.
        KlsAll.Import_Prod(FileName)
        If MorfAll IsNot Nothing Then MorfAll.Rafraichir_Session(False)
        If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes()
        If MorfAnt IsNot Nothing Then
            MorfAnt.Montrer_AllLin()
            MorfAnt.Colorer_Bttn_Che()
        End If
        If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(KlsAll.PreColOtt, KlsAll.DerColOtt)
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

    End Sub

    Sub Ouvrir_FormIMP(ByVal TypImport As Integer)
        ' The import window is silently refused while the active object reports a task in
        ' progress. That object is ClsAll when ModAll is set and ClsYll otherwise.
        If Not (ModAll And ClsAll.TachEnCours Or Not ModAll And ClsYll.TachEnCours) Then
            If FormIMP Is Nothing Then
                FormIMP = New Form_IMP
                FormIMP.MdiParent = Me
            End If
            ' Construire runs on every opening, so the window is rebuilt for the requested type.
            ' The menus pass 1 for a planning or model import and 2 for a partial import.
            FormIMP.Construire(TypImport)
            FormIMP.Activate()
            FormIMP.Show()
        End If

    End Sub


    Private Sub TSMI_ImporterUnPlanning_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_ImporterUnPlann.Click

        Ouvrir_FormIMP(1)

    End Sub
    Private Sub TSMI_Import_Partiel_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_ImportPartiel.Click


        Ouvrir_FormIMP(2)

    End Sub

    Private Sub Ouvrir_DossCapt()
        Dim ImportFichier As String = ""
        Dim d As OpenFileDialog = New OpenFileDialog
        ' The dialog starts in the capture folder only when that folder exists; otherwise the
        ' system default applies.
        If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then
            d.InitialDirectory = RepDeCaptation
        End If
        d.Filter = Form_AIN_ImageFilter_Txt
        If d.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ImportFichier = d.FileName
            Dim myProcess As System.Diagnostics.Process
            myProcess = New System.Diagnostics.Process
            Try
                ' Process.Start on a file path opens the file with the application associated with
                ' its extension. If the launch fails, an error dialog is shown and no exception
                ' escapes the menu handler.
                System.Diagnostics.Process.Start(ImportFichier)
            Catch ex As Exception
                MonDial_Ok(Form_AIN_EchecOuverture_Txt, Form_AIN_AppliManquante_Txt, "", Ico_Interdiction)
            End Try
        End If


    End Sub
    Private Sub TSMI_CapturPlann_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_CapturPlann.Click
        If CycleHebdo Then
            ' Captures with False as the first argument, where printing passes True. The user then
            ' picks a file to open from the capture folder.
            CaptAll.Edit_MORFAll(False, True)
        Else
            CaptAll.Edit_FORMAll(False, True)
        End If
        Ouvrir_DossCapt()

    End Sub
    Private Sub TSMI_CapturCycle_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_CapturCycle.Click
        If CycleHebdo Then
            ' Same flow as the planning capture, but it goes through CaptYll for the cycle model.
            CaptYll.Edit_MORFYLL(False, True)
        Else
            CaptYll.Edit_FORMYll(False, True)
        End If
        Ouvrir_DossCapt()

    End Sub

    Private Sub TSMI_FaireUneCopieCycle_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_FaireUneCopieModèle.Click
        If CycleHebdo Then
            ' Copies the model object of the active set, in the same way the planning copy uses
            ' KlsAll or ClsAll.
            KlsYll.CopiePlan()
        Else
            ClsYll.CopiePlan()
        End If

    End Sub

    Sub ImporterUnModèle_MORF(ByVal FileName As String)
        ' Loads the file into KlsYll and refreshes only the open Morf model windows. MorfDgt is
        ' refreshed by both the planning and model imports, and no statistics window is refreshed
        ' here.
        KlsYll.Import_Prod(FileName)
        If MorfYll IsNot Nothing Then MorfYll.Rafraichir_Session(False)
        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
        If MorfYnt IsNot Nothing Then
            MorfYnt.Montrer_AllLin()
            MorfYnt.Colorer_Bttn_Che()
        End If

        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

    End Sub
    Sub ImporterUnModèle_FORM(ByVal FileName As String)
        ' The Form counterpart of ImporterUnModèle_MORF: it fills ClsYll and refreshes the Form
        ' model windows and FormPar.
        ClsYll.Import_Prod(FileName)
        If FormYll IsNot Nothing Then FormYll.Rafraichir_Session(False)
        If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDYS IsNot Nothing Then FormDYS.Vaptitudes()
        If FormYNT IsNot Nothing Then
            FormYNT.Montrer_AllLin()
            FormYNT.Colorer_Bttn_Che()
        End If

        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)

    End Sub

    Private Sub TSMI_ImporterUnModèle_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_ImporterUnModèle.Click
        ' Uses the same import type 1 as the planning menu.
        Ouvrir_FormIMP(1)
    End Sub
    Private Sub Type_Cellules_Excel()

        ' Starts a hidden Excel instance through COM and builds a reference of cell formatting
        ' codes on the active sheet. The workbook is saved in a folder the user chooses.
        Dim XApp As New Excel.Application
        Dim NomDuFichier As String
        Dim DossDep As String = "C:\"
        NomDuFichier = "Types Cellules Excel"
        XApp.Workbooks.Add()
        ' Alerts are turned off so Excel raises no prompts, including when the workbook is closed
        ' unsaved further down.
        XApp.Application.DisplayAlerts = False
        XApp.Visible = False
        'Les mains dans le cambouis...
        XApp.Columns(1).ColumnWidth = 20
        XApp.Cells(1, 1) = "Interior.colorIndex"
        With XApp.Cells(1, 1)
            .HorizontalAlignment = 3
            .VerticalAlignment = 2
        End With

        ' Each value X uses two rows: the swatch on row 2X, 40 points high, and its number on row
        ' 2X+1, 20 points high. For example, X = 3 colours row 6 and labels row 7. The 56 steps
        ' cover Excel's ColorIndex palette.
        For X = 1 To 56
            XApp.Rows(2 * X).rowheight = 40
            XApp.Rows(2 * X + 1).rowheight = 20
            XApp.Cells(2 * X, 1).Interior.ColorIndex = X
            XApp.Cells(2 * X + 1, 1) = X.ToString
            With XApp.Cells(2 * X + 1, 1)
                .HorizontalAlignment = 3
                .VerticalAlignment = 1
            End With
        Next


        XApp.Columns(3).ColumnWidth = 20
        XApp.Cells(1, 3) = "Interior.pattern"

        With XApp.Cells(1, 3)
            .HorizontalAlignment = 3
            .VerticalAlignment = 2
        End With

        ' Uses the same two-row layout in column 3 for pattern values 1 to 18. Row heights are not
        ' set again, so the whole-row heights from column 1 apply.
        For X = 1 To 18
            XApp.Cells(2 * X, 3).Interior.pattern = X
            XApp.Cells(2 * X + 1, 3) = X.ToString
            With XApp.Cells(2 * X + 1, 3)
                .HorizontalAlignment = 3
                .VerticalAlignment = 1
            End With

        Next


        XApp.Columns(5).ColumnWidth = 20
        XApp.Cells(1, 5) = "borders.linestyle"
        With XApp.Cells(1, 5)
            .HorizontalAlignment = 3
            .VerticalAlignment = 2
        End With

        ' Line styles 1 to 13 go in column 5, applied to the border collection of each sample
        ' cell.
        For X = 1 To 13
            XApp.Cells(2 * X, 5).borders.linestyle = X
            XApp.Cells(2 * X + 1, 5) = X.ToString
            With XApp.Cells(2 * X + 1, 5)
                .HorizontalAlignment = 3
                .VerticalAlignment = 1
            End With

        Next


        XApp.Columns(7).ColumnWidth = 30
        ' Column 7 shows alignment combinations, one bordered cell on each even row from 2 to 18.
        ' Each cell's text names the horizontal and vertical values applied to it.
        XApp.Cells(2, 7) = "Horiz (1) - Verti (1)"
        XApp.Cells(2, 7).borders.linestyle = 1
        With XApp.Cells(2, 7)
            .HorizontalAlignment = 1
            .VerticalAlignment = 1
        End With
        XApp.Cells(4, 7) = "Horiz (1) - Verti (2)"
        XApp.Cells(4, 7).borders.linestyle = 1
        With XApp.Cells(4, 7)
            .HorizontalAlignment = 1
            .VerticalAlignment = 2
        End With

        XApp.Cells(6, 7) = "Horiz (1) - Verti (3)"
        XApp.Cells(6, 7).borders.linestyle = 1
        With XApp.Cells(6, 7)
            .HorizontalAlignment = 1
            .VerticalAlignment = 3
        End With

        XApp.Cells(8, 7) = "Horiz (3) - Verti (1)"
        XApp.Cells(8, 7).borders.linestyle = 1
        With XApp.Cells(8, 7)
            .HorizontalAlignment = 3
            .VerticalAlignment = 1
        End With

        XApp.Cells(10, 7) = "Horiz (3) - Verti (2)"
        XApp.Cells(10, 7).borders.linestyle = 1
        With XApp.Cells(10, 7)
            .HorizontalAlignment = 3
            .VerticalAlignment = 2
        End With

        XApp.Cells(12, 7) = "Horiz (3) - Verti (3)"
        XApp.Cells(12, 7).borders.linestyle = 1
        With XApp.Cells(12, 7)
            .HorizontalAlignment = 3
            .VerticalAlignment = 3
        End With

        XApp.Cells(14, 7) = "Horiz (4) - Verti (1)"
        XApp.Cells(14, 7).borders.linestyle = 1
        With XApp.Cells(14, 7)
            .HorizontalAlignment = 4
            .VerticalAlignment = 1
        End With

        XApp.Cells(16, 7) = "Horiz (4) - Verti (2)"
        XApp.Cells(16, 7).borders.linestyle = 1
        With XApp.Cells(16, 7)
            .HorizontalAlignment = 4
            .VerticalAlignment = 2
        End With

        XApp.Cells(18, 7) = "Horiz (4) - Verti (3)"
        XApp.Cells(18, 7).borders.linestyle = 1
        With XApp.Cells(18, 7)
            .HorizontalAlignment = 4
            .VerticalAlignment = 3
        End With

        Dim dialog = New FolderBrowserDialog()
        Dim result = dialog.ShowDialog()
        ' Cancelling the folder dialog skips saving, but Excel is still closed further down.
        If result = DialogResult.OK Then
            DossDep = dialog.SelectedPath
            ' A failed save shows the error and Excel is still closed below.
            Try
                ' The path is the chosen folder plus the fixed name with no extension, for example
                ' D:\Exports\Types Cellules Excel.
                XApp.ActiveWorkbook.SaveAs(DossDep & "\" & NomDuFichier)
                MsgBox("Classeur enregistré dans le dossier  : " & Environment.NewLine & DossDep, MsgBoxStyle.Information, "")
            Catch ex As Exception
                MonDial_Ok(FormANT_Bttn_Che_v1_Txt + ".", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
            End Try
        Else
            MsgBox("Aucun dossier n'a été sélectionné", MsgBoxStyle.Exclamation, "")
        End If


        ' Workbooks are closed while alerts are still off, so an unsaved workbook is discarded
        ' without a save prompt. Only then are alerts restored and Excel told to quit.
        XApp.Workbooks.Close()
        XApp.Application.DisplayAlerts = True
        XApp.Visible = False
        XApp.Quit()
        XApp = Nothing

    End Sub

    Private Sub Cellules_Excel_TSMI_Click(sender As System.Object, e As System.EventArgs)

        Type_Cellules_Excel()


    End Sub

    ''' <summary>
    ''' Closes the modules of the active set, passing False. It then shows the model whose id is the
    ''' current combination held by KlsBlq or ClsBlp.
    ''' </summary>
    Private Sub TSMI_CycleEnCours_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_VoirLeModèle.Click
        If CycleHebdo Then
            FERMETURE_MODULES_MORF(False)
            ChoiDuModèle(KlsBlq.IdCombOttEnCours)
        Else
            FERMETURE_MODULES_FORM(False)
            ChoiDuModèle(ClsBlp.IdCombOttEnCours)
        End If

    End Sub
    Private Sub TSMI_PlanningEnCours_Click(sender As System.Object, e As System.EventArgs) Handles TSMI_VoirLePlann.Click
        ' Reopens the planning session of the active set in order: close the modules, start the
        ' session, reposition the windows, and retitle the copy window if it is open. The zone
        ' check then runs on the main planning window over the current column range, but only
        ' while FormMES is closed.
        If CycleHebdo Then
            FERMETURE_MODULES_MORF(False)
            SESSION_Planning_MORF()
            PosiMorfPlus()
            If MorfCop IsNot Nothing Then MorfCop.TitreFromResult()
            If MorfAll IsNot Nothing And FormMES Is Nothing Then MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
        Else

            FERMETURE_MODULES_FORM(False)
            SESSION_Planning_FORM()
            PosiFormPlus()
            If FormCop IsNot Nothing Then FormCop.TitreFromResult()
            If FormAll IsNot Nothing And FormMES Is Nothing Then FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
        End If

    End Sub

End Class
