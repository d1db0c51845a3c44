Imports System.Reflection
Imports WindowsApplication

Public Class ExportTests
    Private Shared Sub Appeler(Nom As String)
        Dim F = OBase.FormParent
        F.GetType().GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, Nothing)
    End Sub

    Private Shared Sub Cliquer(Nom As String)
        Dim F = OBase.FormParent
        F.GetType().GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Planning > Excel and Planning > PDF on a new monthly session with its plan open: each
    ''' export writes its file under the name the program proposes, in the session's own folder.
    ''' </summary>
    <Fact>
    Public Sub PlanExports_WriteTheExcelCellsAndAPdf()
        Dim Dossier = Path.Combine(Path.GetTempPath(), "Export_" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Dim Excel As String = Nothing, Pdf As String = Nothing, Jour As String = Nothing, Équipe As String = Nothing
        Ui.Run(Sub()
                   ' The session is made by the steps of Créer_Session_Click past its dialog.
                   WindowsApplication.My.MySettings.Default.FicDeLastSess = Path.Combine(Dossier, "Essai" & OBase.Extens_Fi0Gnt)
                   ' MainBase chooses a monthly session, whatever mode an earlier test left.
                   WindowsApplication.My.MySettings.Default.MainBase = True
                   Appeler("INIT_TYPE_SESSION")
                   Appeler("Créer_Planning_Form")
                   Cliquer("TSMI_PlanningEnCours_Click")
                   Assert.NotNull(OBase.FormAll)
                   Ui.Fichier = ""
                   Cliquer("TSMI_PlannVersExcel_Click")
                   Ui.Fichier = ""
                   Cliquer("TSMI_PlanVersPDF_Click")
                   Excel = OBase.RepDeDocExcel : Pdf = OBase.RepDeDocPDF
                   ' Without "select all", the export starts at the first column of the selected zone.
                   With OBase.ClsAll
                       Jour = .JrsPln(OBase.PremKoall).ToString("dd MMM")
                       Équipe = OBase.ClsGnt.lstGnt(.IdGnt_Col(OBase.PremKoall)).NomGnt.Substring(0, 2)
                   End With
               End Sub)
        ' The Excel sheet: the session's name on top, then the team initials and the date of each day.
        Dim Feuille = File.ReadAllLines(Directory.GetFiles(Excel, "Form_*").Single())
        Assert.Equal("Essai", Feuille(0).Split(ControlChars.Tab)(0))
        Assert.Contains(Équipe, Feuille(0).Split(ControlChars.Tab))
        Assert.Contains(Jour, Feuille(1).Split(ControlChars.Tab))
        ' The PDF: a document with one page at least.
        Dim Document = File.ReadAllText(Directory.GetFiles(Pdf, "Form_*.pdf").Single(), Text.Encoding.ASCII)
        Assert.StartsWith("%PDF", Document)
        Assert.Contains("/Type/Page", Document)
    End Sub

    ''' <summary>
    ''' Model > Excel on the monthly example session with its model open, for a worker entered
    ''' without a first name: the sheet is written and holds his name.
    ''' </summary>
    <Fact>
    Public Sub ModelExcel_WorkerWithoutFirstName_IsWritten()
        Dim Feuille As String = Nothing
        Ui.Run(Sub()
                   ExampleTests.Préparer("ExportSansPrénom", False)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelFORMImport(0)
                   Main.Ouvrir_Modèle_Form(False)
                   Dim I = OBase.ClsDgt.lstDgt.FindIndex(Function(D) D.NomDgt.Trim() = "BERNARD")
                   Dim Sans = OBase.ClsDgt.lstDgt(I) : Sans.PrenomDgt = "" : OBase.ClsDgt.lstDgt(I) = Sans
                   Directory.CreateDirectory(OBase.RepDeDocExcel)
                   Dim Avant = Directory.GetFiles(OBase.RepDeDocExcel)
                   Ui.Fichier = ""
                   Cliquer("TSMI_ModVersExcel_Click")
                   Feuille = File.ReadAllText(Directory.GetFiles(OBase.RepDeDocExcel).Except(Avant).Single())
               End Sub)
        Assert.Contains(Feuille.Split({ControlChars.Tab, ControlChars.Lf, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries),
                        Function(C) C.Trim().EndsWith("BERNARD"))
    End Sub

    ''' <summary>
    ''' The workbook of Excel cell types: with its folder dialog cancelled it is not saved in the drive root, and a
    ''' save into a folder that is gone shows the error dialog.
    ''' </summary>
    <Fact>
    Public Sub CellTypesWorkbook_CancelledOrFailedSave_IsNotSaved()
        Const Racine = "C:\\Types Cellules Excel.xlsx"
        Ui.Run(Sub()
                   If File.Exists(Racine) Then File.Delete(Racine)
                   ' Posted now, this runs in the folder dialog's own loop, before Ui answers it.
                   OBase.FormParent.BeginInvoke(Sub() Application.OpenForms.Cast(Of Form).Last(Function(F) F.Modal).DialogResult = DialogResult.Cancel)
                   Cliquer("Cellules_Excel_TSMI_Click")
                   Assert.False(File.Exists(Racine))
                   Ui.Vus.Clear()
                   Ui.Fichier = Path.Combine(Path.GetTempPath(), "Parti_" & Guid.NewGuid().ToString("N").Substring(0, 6))
                   Cliquer("Cellules_Excel_TSMI_Click")
                   Assert.Contains(Ui.Vus, Function(V) V.StartsWith(LBase.FormANT_Bttn_Che_v1_Txt & "."))
               End Sub)
    End Sub
End Class
