Imports WindowsApplication

''' <summary>
''' Options > Correspondence: each staff member of the planning beside the list of the model's lines, in both modes.
''' </summary>
Public Class CorrespondenceTests
    ''' <summary>
    ''' On the imported example session with its staff taken into the planning, the page holds each name in a label high
    ''' enough for its line: under Mono a label lower than its text draws nothing.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Correspondence_ShowsThePlanningsNames_InLabelsHighEnoughForThem(Hebdo As Boolean)
        Ui.Run(Sub()
                   ModelGridTests.Session("Corresp" & If(Hebdo, "H", "M"), Hebdo)
                   Ui.Menu("TSMI_Corresp_Click")
                   Dim Noms = Ui.Champ(Of Label())(If(Hebdo, CType(BBase.MorfPar, Form), OBase.FormPar), "LblDgtAll").Take(OBase.LiDAllMax).ToArray()
                   Assert.Equal({"BERNARD", "MARTIN", "PETIT"}, Noms.Select(Function(L) L.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Last()).OrderBy(Function(N) N))
                   Assert.All(Noms, Sub(L) Assert.InRange(L.Height, L.PreferredSize.Height, Integer.MaxValue))
               End Sub)
    End Sub
End Class
