Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' Initialisations > Rescue lists the session's back-ups and brings the chosen one back, in both
''' modes; Help > Licence opens its page at a fresh start, with no session open, and refuses a
''' code that does not match.
''' </summary>
Public Class RescueLicenceTests
    <Fact>
    Public Sub Rescue_ListsTheSessionsBackUps_AndBringsTheChosenOneBack()
        Ui.Run(Sub()
                   For Each Hebdo In {False, True}
                       WindowsApplication.My.Settings.MainBase = Not Hebdo
                       Ui.Fichier = "H15Secours" & If(Hebdo, "H", "M")
                       Ui.Menu("Créer_Session_Click")
                       Dim Noms As Func(Of String())
                       If Hebdo Then
                           CType(OBase.FormParent, Form_AIN).ModelMORFImport(0)
                           Ui.Appel(OBase.FormParent, "BackUpSess_MORF")
                           Dim D As New BBase.Stk_Dgt
                           D.Init() : D.NomDgt = "DURAND" : D.PrenomDgt = "Eva"
                           BBase.Klsdgt.AjoutDgt(D, True)
                           Noms = Function() BBase.Klsdgt.lstDgt.Select(Function(X) X.NomDgt.Trim()).OrderBy(Function(N) N).ToArray()
                       Else
                           CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                           Ui.Appel(OBase.FormParent, "BackUpSess_FORM")
                           Dim D As New Stc_Dgt
                           D.Init() : D.NomDgt = "DURAND" : D.PrenomDgt = "Eva"
                           OBase.ClsDgt.AjoutDgt(D, True)
                           Noms = Function() OBase.ClsDgt.lstDgt.Select(Function(X) X.NomDgt.Trim()).OrderBy(Function(N) N).ToArray()
                       End If
                       Assert.Contains("DURAND", Noms())
                       Ui.Menu("TSMI_Rescue_Click")
                       ' The page lists the one back-up of this session, by its date.
                       Dim Liste = If(Hebdo, BBase.MorfPar.ComboBackUp, OBase.FormPar.ComboBackUp)
                       Assert.Equal(1, Liste.Items.Count)
                       Liste.SelectedIndex = 0
                       If Hebdo Then BBase.MorfPar.BttnBackUpOk.PerformClick() Else OBase.FormPar.BttnBackUpOk.PerformClick()
                       Assert.Equal({"BERNARD", "MARTIN", "PETIT"}, Noms())
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Help > Licence at a fresh start, with no session open, then the cycle-length page. The
    ''' program of the other tests has opened sessions by then, so the fresh start is a process of
    ''' its own, with a new home, that runs this same test.
    ''' </summary>
    <Fact>
    Public Sub Licence_AtAFreshStart_OpensItsPage_AndRefusesAWrongCode()
        If Environ("H15_DEMARRAGE") = "" Then
            Dim Lancement As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" -noappdomain -method {2}.{3}",
                Assembly.GetEntryAssembly().Location, GetType(RescueLicenceTests).Assembly.Location,
                GetType(RescueLicenceTests).FullName, MethodBase.GetCurrentMethod().Name)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Lancement.EnvironmentVariables("HOME") = Directory.CreateDirectory(Path.Combine(Environ("HOME"), "H15Demarrage")).FullName
            Lancement.EnvironmentVariables("H15_DEMARRAGE") = "1"
            Using Fils = Process.Start(Lancement)
                Dim Sortie = Fils.StandardOutput.ReadToEndAsync()
                If Not Fils.WaitForExit(120000) Then Fils.Kill()
                ' Its verdict is its runner's summary: Mono can fail in its own teardown after that.
                Assert.Contains("Total: 1, Errors: 0, Failed: 0", Sortie.Result)
            End Using
            Return
        End If
        ' Here, in that process, the program has just started.
        Ui.Run(Sub()
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Ui.Menu("TSMI_Licence_Click")
                   Dim Par = OBase.FormPar
                   Assert.True(Par.Visible)
                   Par.TextBox_NoLic.Text = "1234567890"
                   Assert.Equal("  " & LBase.FormPAR_LicNok_Txt, Par.Text)
                   Dim Avant = Ui.Vus.Count
                   Par.BttnCan.PerformClick()
                   Assert.Contains(Ui.Vus.Skip(Avant), Function(V) V.Contains(LBase.Echec_Enreg_Txt))
                   Assert.False(OBase.LicenceOk)
                   Assert.False(Main.TSMI_CréerSession.Enabled)
                   Ui.Menu("TSMI_LongDuCycle_Click")
                   Assert.Equal(7, OBase.FormPar.ParEnCours)
                   Assert.True(OBase.FormPar.Visible)
               End Sub)
    End Sub
End Class
