Imports WindowsApplication

''' <summary>
''' The monthly mode's jobs of the Session, Options, Initialisations and Help menus, behind the
''' expiry gate: each runs through the main window's own menu handler, its dialogs answered.
''' </summary>
Public Class SessionJobTests
    ' Runs a menu handler of the main window, the next file or folder dialog answered with Nom.
    Private Shared Sub Menu(Handler As String, Optional Nom As String = Nothing)
        Ui.Fichier = Nom
        Ui.Menu(Handler)
    End Sub

    ' A session of its own made by Session > Create, with one staff member added as the staff window adds him.
    Private Shared Function Session(Nom As String, NomDgt As String) As String
        Menu("Créer_Session_Click", Nom)
        Dim D As New Stc_Dgt
        D.Init()
        D.NomDgt = NomDgt : D.PrenomDgt = "Léa"
        OBase.ClsDgt.AjoutDgt(D, True)
        Return WindowsApplication.My.Settings.FicDeLastSess
    End Function

    Private Shared Function Présent(NomDgt As String) As Boolean
        Return OBase.ClsDgt.Index_LstDgt(NomDgt, "Léa") >= 0
    End Function

    ' The links of the session's staff member MERCIER to other sessions.
    Private Shared Function Liens() As Stc_Aff()
        Return OBase.ClsDgt.lstDgt(OBase.ClsDgt.Index_LstDgt("MERCIER", "Léa")).Depend
    End Function

    ' The task of a planning cell as the session's block file holds it.
    Private Shared Function Cellule() As String
        Return New Cls_BLC(OBase.ClsBlp.Nom_FiBlc, True).TabBlc(1).TabCll(5, 0).NomVac.Trim()
    End Function

    ' A cell of MERCIER's planning line (the first) holding the task CP as an external cell.
    Private Shared Function Lié() As Boolean
        Return Enumerable.Range(0, OBase.ColMaxAll + 1).Any(Function(C) OBase.ClsAll.LLcPln(C, 0).Externe AndAlso OBase.ClsAll.LLcPln(C, 0).IdTask = OBase.ClsVac.Index_LstVac("CP"))
    End Function

    ''' <summary>
    ''' Session > Clone planned, linked and unplanned: each clone is put in use under its name with
    ''' the session's staff; the planned and linked clones hold its cells, the linked clone's staff
    ''' are linked to the session cloned, the unplanned clone holds no cell and no link.
    ''' </summary>
    <Fact>
    Public Sub Clone_HoldsTheStaff_AndWhenPlannedTheCells()
        Ui.Run(Sub()
                   Session("h17aSource", "MERCIER")
                   ' MERCIER given planning lines by the staff window's Integrate button, so that the linked
                   ' clone's planning loads his linked cells.
                   CType(OBase.FormParent, Form_AIN).Ouvrir_FormDgt(OBase.ClsDgt.Index_LstDgt("MERCIER", "Léa"))
                   Ui.Appel(OBase.FormDgt, "BttnIntegrer_Click", Nothing, EventArgs.Empty)
                   ' A planning cell of the session's first block.
                   With OBase.ClsBlp
                       .TabBlc(1).TabCll(5, 0).NomVac = "CP"
                       .Enreg_Bloc(1)
                   End With
                   Menu("TMSI_ClonagePlanifiés_Click", "h17aPlanifie")
                   Assert.Equal("h17aPlanifie", OBase.NomSessEnCours)
                   Assert.True(Présent("MERCIER"))
                   Assert.Equal("CP", Cellule())
                   Menu("TMSI_ClonageLiés_Click", "h17aLie")
                   Assert.Equal("h17aLie", OBase.NomSessEnCours)
                   Assert.Equal("CP", Cellule())
                   ' The linked session's cell is shown on MERCIER's planning line as an external cell.
                   Assert.True(Lié())
                   Assert.Contains(Liens(), Function(A) A.Active AndAlso A.NomAff.Trim() = "h17aPlanifie")
                   Menu("TMSI_ClonageNonPlanifiés_Click", "h17aNonPlanifie")
                   Assert.Equal("h17aNonPlanifie", OBase.NomSessEnCours)
                   Assert.True(Présent("MERCIER"))
                   Assert.NotEqual("CP", Cellule())
                   Assert.DoesNotContain(Liens(), Function(A) A.Active)
               End Sub)
    End Sub

    ''' <summary>Session > Replace brings the chosen session's staff in under the current session's name.</summary>
    <Fact>
    Public Sub Replace_BringsTheOtherSessionsStaff_UnderTheCurrentName()
        Dim Avant As Integer
        Ui.Run(Sub()
                   Dim Autre = Session("h17aAutre", "ROUX")
                   Session("h17aCible", "BLANC")
                   Avant = Ui.Vus.Count
                   Menu("TSMI_Replace_Click", Autre)
                   Assert.Equal("h17aCible", OBase.NomSessEnCours)
                   Assert.True(Présent("ROUX"))
                   Assert.False(Présent("BLANC"))
               End Sub)
        Assert.Contains(Ui.Vus.Skip(Avant), Function(V) V.Contains(LBase.Form_AIN_EndReplace_Txt))
    End Sub

    ''' <summary>Session > Restore, after an example import, brings back the session's staff and tasks.</summary>
    <Fact>
    Public Sub Restore_AfterAnExampleImport_BringsBackTheStaffAndTasks()
        Ui.Run(Sub()
                   ' A folder of its own, so that the folder's task list is backed up by this import.
                   Dim Dossier = OBase.Rep_RePlan
                   Directory.CreateDirectory(Path.Combine(Dossier, "h17aDossier"))
                   Session(Path.Combine(Dossier, "h17aDossier", "h17aRestaurer"), "LEROY")
                   Dim T As New Stc_Vac
                   T.NomVac = "GARDE"
                   OBase.ClsVac.AjoutVac(T)
                   CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                   Assert.False(Présent("LEROY"))
                   Assert.Equal(-1, OBase.ClsVac.Index_LstVac("GARDE"))
                   Menu("TSMI_Restaurer_Click")
                   Assert.Equal("h17aRestaurer", OBase.NomSessEnCours)
                   Assert.True(Présent("LEROY"))
                   Assert.DoesNotContain(OBase.ClsDgt.lstDgt, Function(D) D.NomDgt.Trim() = "BERNARD")
                   Assert.True(OBase.ClsVac.Index_LstVac("GARDE") >= 0)
                   Menu("Créer_Session_Click", Path.Combine(Dossier, "h17aRetour"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Initialisations > Back-up folder: the folder chosen is shown and stored, and the next change
    ''' of session writes the back-up of the session left in it.
    ''' </summary>
    <Fact>
    Public Sub BackUpFolder_TheNextSessionChangeWritesItsBackUpThere()
        Dim Choisi = Path.Combine(Environ("HOME"), "h17aSauvegardes")
        Directory.CreateDirectory(Choisi)
        Dim Ancien = WindowsApplication.My.Settings.RepBackUp
        Ui.Run(Sub()
                   Try
                       Session("h17aSauve", "MOREAU")
                       Menu("TSMI_RépDuBackUp_Click")
                       Ui.Fichier = Choisi
                       OBase.FormPar.BttnRepChange.PerformClick()
                       Assert.Equal(Choisi & "\", OBase.FormPar.TextReplan.Text)
                       OBase.FormPar.Close()
                       Menu("Créer_Session_Click", "h17aApres")
                   Finally
                       WindowsApplication.My.Settings.RepBackUp = Ancien
                       OBase.Rep_RePlanBackUp = Ancien
                   End Try
               End Sub)
        Assert.NotEmpty(Directory.GetFiles(Choisi, "h17aSauve.dgt", SearchOption.AllDirectories))
    End Sub

    ''' <summary>Planning > Search parameters: ticking an option of the window changes its setting.</summary>
    <Fact>
    Public Sub SearchParameters_TickingAnOption_ChangesItsSetting()
        Ui.Run(Sub()
                   ' The window is there once the model has lines: the example's staff.
                   ExampleTests.Préparer("h17aRecherche", False)
                   CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                   CType(OBase.FormParent, Form_AIN).Ouvrir_Modèle_Form(False)
                   Menu("TSMI_ParamRec_Click")
                   Assert.True(OBase.FormCop.Visible)
                   Dim Avant = WindowsApplication.My.Settings.VariSol
                   Try
                       OBase.FormCop.CheckVariSol.Checked = Not OBase.FormCop.CheckVariSol.Checked
                       Assert.Equal(Not Avant, WindowsApplication.My.Settings.VariSol)
                   Finally
                       OBase.FormCop.CheckVariSol.Checked = Avant
                   End Try
                   ' Closed, then opened again by its first click: the window goes under the model, the main window stays.
                   Dim Principal = OBase.FormParent.Location
                   OBase.FormCop.Close()
                   Menu("ParamètresDeRecherche_Click")
                   Assert.Equal(Principal, OBase.FormParent.Location)
                   Assert.Equal(OBase.FormYll.Size.Height, OBase.FormCop.Location.Y)
               End Sub)
    End Sub

    ''' <summary>Options > Language: choosing English sets ChoixLangue to 1 and the texts are applied again.</summary>
    <Fact>
    Public Sub Language_ChoosingEnglish_SetsItAndAppliesTheTexts()
        Ui.Run(Sub()
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Try
                       Menu("TSMI_Langage_Click")
                       Main.MenuInitialisations.Text = ""
                       OBase.FormPar.ComboLangue.SelectedIndex = 1
                       Assert.Equal(1, WindowsApplication.My.Settings.ChoixLangue)
                       Assert.Equal(LBase.Form_AIN_MenuInit_txt, Main.MenuInitialisations.Text)
                   Finally
                       OBase.FormPar.ComboLangue.SelectedIndex = 0
                       OBase.FormPar.Close()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Initialisations > Weekly objective: 30:00 is stored as 1800 minutes and 72:45 is held to
    ''' 72:00; Initialisations > Admin code: two different entries are refused and no code is kept.
    ''' </summary>
    <Fact>
    Public Sub Initialisations_WeeklyObjective_AndAdminCode()
        Dim Avant As Integer
        Ui.Run(Sub()
                   Session("h17aInit", "GIRARD")
                   Dim Ancien = WindowsApplication.My.Settings.MnsDurLeg
                   Try
                       Menu("TSMI_ObjHebdo_Click")
                       With OBase.FormPar
                           .UpDoHrBasObj.Value = 30 : .UpDoMnBasObj.Value = 0
                           Assert.Equal(1800, WindowsApplication.My.Settings.MnsDurLeg)
                           .UpDoHrBasObj.Value = 72 : .UpDoMnBasObj.Value = 45
                           Assert.Equal(72 * 60, WindowsApplication.My.Settings.MnsDurLeg)
                           Assert.Equal(0D, .UpDoMnBasObj.Value)
                       End With
                   Finally
                       WindowsApplication.My.Settings.MnsDurLeg = Ancien
                   End Try
                   Menu("TSMI_CodAdmin_Click")
                   With OBase.FormPar
                       .TextMdp1.Text = "1234" : .TextMdp2.Text = "4321"
                       Avant = Ui.Vus.Count
                       .BttnMdpOk.PerformClick()
                       .Close()
                   End With
                   Assert.Equal("", OBase.ClsVac.lstVac(0).CodAdmin.Trim())
               End Sub)
        Assert.Contains(Ui.Vus.Skip(Avant), Function(V) V.Contains(LBase.Les_codes_diffèrent_Txt))
    End Sub

    ''' <summary>Help > About and Help > Help open their windows.</summary>
    <Fact>
    Public Sub AboutAndHelp_OpenTheirWindows()
        Ui.Run(Sub()
                   Menu("TSMI_About_Click")
                   Assert.True(OBase.FormABO.Visible)
                   Menu("TSMI_Aide_Click")
                   Assert.True(OBase.FormAID.Visible)
                   OBase.FormABO.Close()
                   OBase.FormAID.Close()
               End Sub)
    End Sub

    ''' <summary>At start, with "since the last session" on, the last session comes back with its staff.</summary>
    <Fact>
    Public Sub Start_OpensTheLastSession_WithItsStaff()
        Ui.Run(Sub()
                   Dim Dernière = Session("h17aDerniere", "LAMBERT")
                   Session("h17aEntre", "PERRIN")
                   Dim Ancien = WindowsApplication.My.Settings.SinceLastSess
                   Try
                       WindowsApplication.My.Settings.SinceLastSess = True
                       WindowsApplication.My.Settings.FicDeLastSess = Dernière
                       CType(OBase.FormParent, Form_AIN).AUTOSTART()
                       Assert.Equal("h17aDerniere", OBase.NomSessEnCours)
                       Assert.True(Présent("LAMBERT"))
                   Finally
                       WindowsApplication.My.Settings.SinceLastSess = Ancien
                   End Try
               End Sub)
    End Sub
End Class
