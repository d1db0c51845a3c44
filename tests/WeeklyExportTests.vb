Imports System.Reflection
Imports WindowsApplication

Public Class WeeklyExportTests
    ''' <summary>
    ''' Invokes a private menu handler of the main window by name, with a null sender and empty
    ''' arguments, as its menu item would.
    ''' </summary>
    Private Shared Sub Cliquer(Nom As String)
        Dim F = OBase.FormParent
        F.GetType().GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {Nothing, EventArgs.Empty})
    End Sub

    ' Les fichiers apparus dans un dossier pendant l'appel.
    Private Shared Function Nouveaux(Dossier As String, Avant As String()) As String()
        ' Files present before the call are dropped by full path, so only files the export created
        ' remain; a file it overwrote would not appear.
        Return Directory.GetFiles(Dossier).Except(Avant).ToArray()
    End Function

    ''' <summary>
    ''' Model > Excel and Model > PDF on the weekly example session with its cycle model open:
    ''' the sheet holds the staff's names and the PDF is a document with a page.
    ''' </summary>
    <Fact>
    Public Sub ModelExports_WriteTheStaffToExcelAndAPdf()
        ' Filled on the window thread inside Ui.Run and checked after it returns, so assertion
        ' failures surface on the test thread.
        Dim Feuille As String = Nothing, Document As String = Nothing
        Ui.Run(Sub()
                   ExampleTests.Préparer("ExportHebdo", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelMORFImport(0)
                   Main.Ouvrir_Modèle_Morf(False)
                   Directory.CreateDirectory(OBase.RepDeDocExcel) : Directory.CreateDirectory(OBase.RepDeDocPDF)
                   Dim AvantX = Directory.GetFiles(OBase.RepDeDocExcel), AvantP = Directory.GetFiles(OBase.RepDeDocPDF)
                   ' An empty name keeps the file name the program proposes when the file dialog
                   ' is answered.
                   Ui.Fichier = ""
                   Cliquer("TSMI_ModVersExcel_Click")
                   Ui.Fichier = ""
                   Cliquer("TSMI_ModVersPDF_Click")
                   ' Single requires exactly one new non-PDF file in the Excel folder, read as
                   ' text.
                   Feuille = File.ReadAllText(Nouveaux(OBase.RepDeDocExcel, AvantX).Single(Function(N) Not N.EndsWith(".pdf")))
                   ' Read as ASCII so the PDF's header and page markers compare as plain text.
                   Document = File.ReadAllText(Nouveaux(OBase.RepDeDocPDF, AvantP).Single(Function(N) N.EndsWith(".pdf")), Text.Encoding.ASCII)
               End Sub)
        ' Cells are split on tabs and line breaks, with empty entries dropped, then trimmed.
        Dim Cellules = Feuille.Split({ControlChars.Tab, ControlChars.Lf, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries).Select(Function(C) C.Trim())
        For Each Nom In {"BERNARD", "MARTIN", "PETIT"}
            Assert.Contains(Cellules, Function(C) C.EndsWith(". " & Nom))
        Next
        Assert.StartsWith("%PDF", Document)
        Assert.Contains("/Type/Page", Document)
    End Sub
End Class
