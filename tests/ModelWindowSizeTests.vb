Imports WindowsApplication

''' <summary>
''' Model > Distribution and Model > Competences opened from the planning view before the model view
''' has been shown. A fresh process that reopens a session with planning lines has no tasks window
''' and has never fitted the model's cells: BttnYllLLc_Hau is still 0. This test process may have
''' shown a model view in an earlier test, so the session is reopened here by the start's own
''' routine (Ouvrir_Planning, as AUTOSTART calls it) and that height is put back to 0: what is then
''' left differs from a fresh process in nothing these windows read.
''' </summary>
Public Class ModelWindowSizeTests
    ' The heights of both windows and of their staff rows, opened by their menus' handlers; then
    ' the windows are closed.
    Private Shared Function Hauteurs(Hebdo As Boolean) As Integer()
        Ui.Menu("TSMI_DistributYll_Click")
        Ui.Menu("TSMI_CompetYll_Click")
        Dim Fenêtres As Form() = If(Hebdo, {BBase.MorfDYS, BBase.MorfRYS}, {CType(OBase.FormDYS, Form), OBase.FormRYS})
        Dim Vu = Fenêtres.SelectMany(Function(F) {F.Height, Ui.Champ(Of Integer)(F, "BttnNom_Hau")}).ToArray()
        For Each F In Fenêtres : F.Close() : Next
        Return Vu
    End Function

    ''' <summary>
    ''' In both modes, over a reopened session whose planning has a line: the two windows opened from
    ''' the planning view have the heights they have when opened from the model view.
    ''' </summary>
    <Fact>
    Public Sub ModelWindows_FromThePlanningViewBeforeTheModelView_HaveTheModelViewsRows()
        Ui.Run(Sub()
                   For Each Hebdo In {False, True}
                       WindowsApplication.My.Settings.MainBase = Not Hebdo
                       Ui.Fichier = "MWS" & Hebdo.ToString()
                       Ui.Menu("Créer_Session_Click")
                       Dim Main = CType(OBase.FormParent, Form_AIN)
                       If Hebdo Then Main.ModelMORFImport(0) Else Main.ModelFORMImport(0)
                       Dim Fiche As Form = If(Hebdo, CType(BBase.MorfDgt, Form), OBase.FormDgt)
                       Ui.Appel(Fiche, "Montrer_Fiche", 0)
                       Ui.Appel(Fiche, "BttnIntegrer_Click", Nothing, EventArgs.Empty)
                       Ui.Fichier = ""
                       Ui.Menu("TSMI_EnregistrerLePlann_Click")
                       Main.Ouvrir_Planning(True, False)
                       Assert.True(OBase.ModAll)
                       Assert.Equal(1, OBase.LiDAllMax)
                       OBase.BttnYllLLc_Hau = 0
                       Dim DuPlanning = Hauteurs(Hebdo)
                       Ui.Menu("TSMI_CycleEnCours_Click")
                       Assert.Equal(Hauteurs(Hebdo), DuPlanning)
                   Next
               End Sub)
    End Sub
End Class
