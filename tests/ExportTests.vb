Imports System.Reflection
Imports WindowsApplication

Public Class ExportTests
    Private Shared ReadOnly Journal As New List(Of String)

    ''' <summary>
    ''' Answers the program's next Save dialog before the harness does: the program's own
    ''' message loop shows each message here first. The name proposed by the program is kept and
    ''' confirmed, so the file goes to the folder the dialog opened on.
    ''' </summary>
    Private Class Enregistreur
        Implements IMessageFilter
        Public Attendus As Integer

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Attendus > 0 AndAlso F.Modal AndAlso TypeOf F.AcceptButton Is Button AndAlso F.GetType().Namespace = "System.Windows.Forms" Then
                    Attendus -= 1
                    Journal.Add(F.Text & " : " & String.Join(",", Tous(F).OfType(Of ComboBox).Select(Function(C) C.Text)))
                    CType(F.AcceptButton, Button).PerformClick()
                End If
            Next
            Return False
        End Function
    End Class

    Private Shared Function Tous(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(E) {E}.Concat(Tous(E)))
    End Function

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
        Dim Filtre As New Enregistreur
        Dim Excel As String = Nothing, Pdf As String = Nothing, Jour As String = Nothing, Équipe As String = Nothing
        Ui.Run(Sub()
                   Application.AddMessageFilter(Filtre)
                   Try
                       ' The session is made by the steps of Créer_Session_Click past its dialog.
                       WindowsApplication.My.MySettings.Default.FicDeLastSess = Path.Combine(Dossier, "Essai" & OBase.Extens_Fi0Gnt)
                       ' MainBase chooses a monthly session, whatever mode an earlier test left.
                       WindowsApplication.My.MySettings.Default.MainBase = True
                       Appeler("INIT_TYPE_SESSION")
                       Appeler("Créer_Planning_Form")
                       Cliquer("TSMI_PlanningEnCours_Click")
                       Assert.NotNull(OBase.FormAll)
                       ' The Excel folder is looked at first, as a user would; its dialog is the harness's.
                       Cliquer("TSMI_DosPlanExcel_Click")
                       Filtre.Attendus = 1
                       Cliquer("TSMI_PlannVersExcel_Click")
                       Filtre.Attendus = 1
                       Cliquer("TSMI_PlanVersPDF_Click")
                       Excel = OBase.RepDeDocExcel : Pdf = OBase.RepDeDocPDF
                       ' Without "select all", the export starts at the first column of the selected zone.
                       With OBase.ClsAll
                           Jour = .JrsPln(OBase.PremKoall).ToString("dd MMM")
                           Équipe = OBase.ClsGnt.lstGnt(.IdGnt_Col(OBase.PremKoall)).NomGnt.Substring(0, 2)
                       End With
                   Finally
                       Application.RemoveMessageFilter(Filtre)
                   End Try
               End Sub)
        Assert.True(Journal.Count = 2, String.Join(" ; ", Journal.Concat(Ui.Vus)))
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
End Class
