Imports WindowsApplication

''' <summary>
''' The general search (Planification générale) of the monthly model (Form_YNT) and planning
''' (Form_ANT), run by the search window's own button over the whole cycle, on the example session
''' with the norms and skills set as their windows set them.
''' </summary>
Public Class SearchTests
    ' The day's norm (Prime0 is Monday's) requires each task given as many times as it is given,
    ' as the services window sets it.
    Private Shared Sub Exiger(Jour As Integer, ParamArray Tâches() As String)
        Dim G = OBase.ClsGnt.lstGnt(Jour)
        For k = 0 To G.VacPrs.Length - 1
            Dim Nom = G.VacPrs(k).NomPrs.Trim
            If Tâches.Contains(Nom) Then G.VacPrs(k).Requis = Tâches.Count(Function(T) T = Nom)
        Next
        G.MisEnReq()
        OBase.ClsGnt.lstGnt(Jour) = G
        OBase.ClsGnt.Enreg_EltGnt(Jour)
    End Sub

    ' The skill, ticked as the staff window ticks it: for the planning or for the model's cycle.
    Private Shared Sub Doter(Nom As String, Tâche As String, PourPlanning As Boolean)
        Dim Id = Enumerable.Range(0, OBase.ClsDgt.lstDgt.Count).First(Function(i) OBase.ClsDgt.lstDgt(i).NomDgt.Trim = Nom)
        Dim D = OBase.ClsDgt.lstDgt(Id)
        If PourPlanning Then D.VacApt(D.IdFromVacApt(Tâche)).AcqPourPln = True Else D.VacApt(D.IdFromVacApt(Tâche)).AcqPourCyc = True
        OBase.ClsDgt.lstDgt(Id) = D
        OBase.ClsDgt.Enreg_EltDgt(Id)
    End Sub

    Private Shared Sub Préparer(Nom As String, PourPlanning As Boolean)
        ExampleTests.Préparer(Nom, False)
        CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
        Exiger(0, "M", "S")
        Doter("BERNARD", "M", PourPlanning) : Doter("MARTIN", "S", PourPlanning) : Doter("PETIT", "N", PourPlanning)
    End Sub

    ' Planning > Planification générale: each staff member's button, then OK.
    Private Shared Sub Planifier()
        Ui.Menu("TSMI_ProlongePlanif_Click")
        Dim Boutons = Ui.Champ(Of Button())(OBase.FormPar, "BttnAll_planif")
        For i = 0 To OBase.ClsDgt.lstDgt.Count - 1
            Ui.Appel(OBase.FormPar, "BttnAllPlanif_Clicked", Boutons(i), EventArgs.Empty)
        Next
        Ui.Appel(OBase.FormPar, "BttnProlongOk_Click", Nothing, EventArgs.Empty)
    End Sub

    ' The example's model, opened with the whole cycle selected.
    Private Shared Sub OuvrirModèle()
        CType(OBase.FormParent, Form_AIN).Ouvrir_Modèle_Form(False)
        Ui.Appel(OBase.FormYTT, "BttnSelecTout_Clicked")
    End Sub

    ' Runs the search window's button and lets the window thread run until the search has ended.
    Private Shared Sub Chercher(Fenêtre As Form, Finie As Func(Of Boolean))
        Ui.Appel(Fenêtre, "Bttn_Che_Clicked", Nothing, EventArgs.Empty)
        Dim Limite = Now.AddSeconds(30)
        Do Until Finie() OrElse Now > Limite
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' The cells of the zone that differ from the one solution: M on BERNARD and S on MARTIN every
    ' Monday, nothing anywhere else.
    Private Shared Function Écarts(Prem As Integer, Dern As Integer, Lignes As Integer, Tâche As Func(Of Integer, Integer, Integer),
                                   Jour As Func(Of Integer, Date), Agent As Func(Of Integer, Integer)) As List(Of String)
        Dim Vu As New List(Of String)
        For C = Prem To Dern
            For L = 0 To Lignes - 1
                Dim Nom = OBase.ClsDgt.lstDgt(Agent(L)).NomDgt.Trim
                Dim T = Tâche(C, L)
                Dim Lue = If(T = OBase.ClsVac.Id_TouVa, "", OBase.ClsVac.lstVac(T).NomVac.Trim)
                Dim Voulue = If(Jour(C).DayOfWeek <> DayOfWeek.Monday, "", If(Nom = "BERNARD", "M", If(Nom = "MARTIN", "S", "")))
                If Lue <> Voulue Then Vu.Add(Jour(C).ToString("ddd dd/MM") & " " & Nom & " : " & Lue)
            Next
        Next
        Return Vu
    End Function

    ''' <summary>
    ''' Monday requires M and S; BERNARD holds M, MARTIN S, PETIT N: the search ends with the one
    ''' solution this allows, M on BERNARD and S on MARTIN every Monday, every other cell empty.
    ''' </summary>
    <Fact>
    Public Sub ModelSearch_EndsWithTheSolutionTheDemandAndSkillsAllow()
        Dim Trouvées As Long, Jours As Integer, Vu As List(Of String) = Nothing
        Ui.Run(Sub()
                   Préparer("H16Modele", False)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.Ouvrir_Modèle_Form(False)
                   ' Modèle > Planification générale: the three staff stay planned in the model.
                   Ui.Menu("TSMI_Planif_ModGénéral_Click")
                   Ui.Appel(OBase.FormPar, "BttnProlongOk_Click", Nothing, EventArgs.Empty)
                   Ui.Appel(OBase.FormYTT, "BttnSelecTout_Clicked")
                   Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                   Trouvées = OBase.ClsYll.NumDeSolFound
                   Jours = OBase.DernKoyll - OBase.PremKoyll + 1
                   With OBase.ClsYll
                       Vu = Écarts(OBase.PremKoyll, OBase.DernKoyll, OBase.LiDYllMax, Function(C, L) .LLcPln(C, L).IdTask, Function(C) .JrsPln(C), Function(L) .IdDgt_Lin(L))
                   End With
               End Sub)
        Assert.Equal(1L, Trouvées)
        Assert.Equal(4 * 7, Jours)
        Assert.Empty(Vu)
    End Sub

    ''' <summary>
    ''' The same search with the copy window closed by the user first: it runs all the same and ends
    ''' with that one solution.
    ''' </summary>
    <Fact>
    Public Sub ModelSearch_WithTheCopyWindowClosed_EndsWithTheSolution()
        Dim Trouvées As Long
        Ui.Run(Sub()
                   Préparer("H16SansCopie", False)
                   CType(OBase.FormParent, Form_AIN).Ouvrir_Modèle_Form(False)
                   Ui.Menu("TSMI_Planif_ModGénéral_Click")
                   Ui.Appel(OBase.FormPar, "BttnProlongOk_Click", Nothing, EventArgs.Empty)
                   Ui.Appel(OBase.FormYTT, "BttnSelecTout_Clicked")
                   OBase.FormCop.Close()
                   Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                   Trouvées = OBase.ClsYll.NumDeSolFound
               End Sub)
        Assert.Equal(1L, Trouvées)
    End Sub

    ''' <summary>
    ''' The same on the planning, once Planning > Planification générale has planned the three
    ''' staff with their planning skills.
    ''' </summary>
    <Fact>
    Public Sub PlanningSearch_EndsWithTheSolutionTheDemandAndSkillsAllow()
        Dim Trouvées As Long, Lignes As Integer, Vu As List(Of String) = Nothing
        Ui.Run(Sub()
                   Préparer("H16Planning", True)
                   Planifier()
                   Lignes = OBase.LiDAllMax
                   Ui.Appel(OBase.FormATT, "BttnSelecTout_Clicked")
                   Chercher(OBase.FormANT, Function() Not OBase.ClsAll.TachEnCours)
                   Trouvées = OBase.ClsAll.NumDeSolFound
                   With OBase.ClsAll
                       Vu = Écarts(OBase.PremKoall, OBase.DernKoall, OBase.LiDAllMax, Function(C, L) .LLcPln(C, L).IdTask, Function(C) .JrsPln(C), Function(L) .IdDgt_Lin(L))
                   End With
               End Sub)
        Assert.Equal(3, Lignes)
        Assert.Equal(1L, Trouvées)
        Assert.Empty(Vu)
    End Sub

    ''' <summary>
    ''' The same planning search with the copy window closed by the user first: it runs all the same
    ''' and ends with that one solution.
    ''' </summary>
    <Fact>
    Public Sub PlanningSearch_WithTheCopyWindowClosed_EndsWithTheSolution()
        Dim Trouvées As Long
        Ui.Run(Sub()
                   Préparer("H16PlanningSansCopie", True)
                   Planifier()
                   Ui.Appel(OBase.FormATT, "BttnSelecTout_Clicked")
                   OBase.FormCop.Close()
                   Chercher(OBase.FormANT, Function() Not OBase.ClsAll.TachEnCours)
                   Trouvées = OBase.ClsAll.NumDeSolFound
               End Sub)
        Assert.Equal(1L, Trouvées)
    End Sub

    ''' <summary>
    ''' With no solution (every day requires M, which only BERNARD holds), the search says so and,
    ''' on the run that analyses, names the rule that blocks: BERNARD's weekly maximum.
    ''' </summary>
    <Fact>
    Public Sub ModelSearch_WithNoSolution_NamesTheBlockingRule()
        Dim Trouvées As New List(Of Long), Avant As Integer
        Ui.Run(Sub()
                   Préparer("H16Blocage", False)
                   For Jour = 1 To 6 : Exiger(Jour, "M") : Next
                   OuvrirModèle()
                   Avant = Ui.Vus.Count
                   ' The analysis comes on every other run.
                   For Fois = 1 To 2
                       Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                       Trouvées.Add(OBase.ClsYll.NumDeSolFound)
                   Next
               End Sub)
        Dim Vus = Ui.Vus.Skip(Avant).Where(Function(V) V.StartsWith(LBase.FormANT_LblSol_v3_Txt & "|")).ToList()
        Assert.Equal({0L, 0L}, Trouvées)
        Assert.Equal(2, Vus.Count)
        Assert.Contains(Vus, Function(V) V.Contains(LBase.Bloc_MaxHeb_Txt) AndAlso V.Contains("BERNARD"))
    End Sub

    ''' <summary>
    ''' A planning search that ends blocked: BERNARD, the only one holding M, is on leave on the
    ''' first Monday (made unavailable in the cell window, CP chosen there), so that Monday has no
    ''' combination. The leave counted (AfficheCP) is taken off the counts while the search runs;
    ''' once it has ended blocked, the counts and the leave cell are as they were before.
    ''' </summary>
    <Fact>
    Public Sub PlanningSearch_EndingBlocked_GivesTheCountsAndTheLeaveBack()
        Dim Avant, Après As Integer(), Bloquée As Boolean, Tâche As String = Nothing
        Ui.Run(Sub()
                   Préparer("H16PlanningBloque", True)
                   Planifier()
                   With OBase.ClsAll
                       Dim L = Enumerable.Range(0, OBase.LiDAllMax).First(Function(i) OBase.ClsDgt.lstDgt(.IdDgt_Lin(i)).NomDgt.Trim = "BERNARD")
                       Dim C = Enumerable.Range(OBase.ClsBlp.PreColOtt, OBase.ClsBlp.DerColOtt - OBase.ClsBlp.PreColOtt + 1).First(Function(k) .JrsPln(k).DayOfWeek = DayOfWeek.Monday)
                       ' The cell made the current one, as a left click makes it, then a click with the
                       ' right button (which starts no drag) shows the cell window.
                       OBase.ColCellEC = C : OBase.LinCellEC = L
                       Dim Cellule = Ui.Champ(Of Button(,))(OBase.FormAll, "BttnLLC")(C, L)
                       Cellule.Focus()
                       Ui.Appel(Cellule, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 3, 3, 0))
                       Ui.Champ(Of CheckBox)(OBase.FormLLa, "CheckDDispo").Checked = False
                       Dim Liste = Ui.Champ(Of ComboBox)(OBase.FormLLa, "ComboVac")
                       Liste.SelectedIndex = Liste.Items.Cast(Of String).ToList().FindIndex(Function(T) T.Split("="c).Any(Function(P) P.Trim() = "CP"))
                       Assert.True(.AfficheCP)
                       Assert.False(.LLcPln(C, L).DDispo)
                       Avant = .CptVisOtt.Take(OBase.LiDAllMax).ToArray()
                       Ui.Appel(OBase.FormATT, "BttnSelecTout_Clicked")
                       Chercher(OBase.FormANT, Function() Not .TachEnCours)
                       Bloquée = .ColBloquée
                       Après = .CptVisOtt.Take(OBase.LiDAllMax).ToArray()
                       Tâche = OBase.ClsVac.lstVac(.LLcPln(C, L).IdTask).NomVac.Trim
                   End With
               End Sub)
        Assert.True(Bloquée)
        Assert.Equal(Avant, Après)
        Assert.Equal("CP", Tâche)
    End Sub

    ''' <summary>
    ''' The distribution: with Distribution ticked the search first asks for the counts and opens
    ''' the distribution window; its button sets each one's count of M from the cycle found, and
    ''' the search then keeps to it: of the four Mondays, BERNARD takes as many as his count.
    ''' </summary>
    <Fact>
    Public Sub ModelDistribution_TheSearchKeepsToTheCountsTheWindowSets()
        Dim Trouvées, Compte, DeBernard, Total, Avant As Integer, Ouverte As Boolean, Vus As New List(Of String)
        Ui.Run(Sub()
                   Try
                       ' Monday requires M, which BERNARD and MARTIN hold.
                       ExampleTests.Préparer("H16Distrib", False)
                       CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                       Exiger(0, "M")
                       Doter("BERNARD", "M", False) : Doter("MARTIN", "M", False)
                       OuvrirModèle()
                       Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                       OBase.FormCop.CheckVacADispo.Checked = True
                       Avant = Ui.Vus.Count
                       Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                       Vus.AddRange(Ui.Vus.Skip(Avant))
                       Ouverte = OBase.FormDYS IsNot Nothing
                       Ui.Appel(OBase.FormDYS, "BttnCalerVAD_Click", Nothing, EventArgs.Empty)
                       Dim Id = OBase.ClsDgt.lstDgt.FindIndex(Function(D) D.NomDgt.Trim = "BERNARD")
                       Compte = OBase.ClsDgt.lstDgt(Id).VacApt(OBase.ClsDgt.lstDgt(Id).IdFromVacApt("M")).MaxAptParCyc
                       Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                       Trouvées = CInt(OBase.ClsYll.NumDeSolFound)
                       With OBase.ClsYll
                           Dim M = OBase.ClsVac.Index_LstVac("M")
                           For C = OBase.PremKoyll To OBase.DernKoyll
                               For L = 0 To OBase.LiDYllMax - 1
                                   If .LLcPln(C, L).IdTask = M Then Total += 1 : If .IdDgt_Lin(L) = Id Then DeBernard += 1
                               Next
                           Next
                       End With
                   Finally
                       OBase.FormCop.CheckVacADispo.Checked = False
                   End Try
               End Sub)
        Assert.Contains(Vus, Function(V) V.Contains(LBase.Il_reste_à_pourvoir_sur_Cyc_Txt))
        Assert.True(Ouverte)
        Assert.Equal(4, Total)
        Assert.Equal(Compte, DeBernard)
        ' As many solutions as ways to choose BERNARD's Mondays among the four.
        Assert.Equal({1, 4, 6, 4, 1}(Compte), Trouvées)
    End Sub

    ''' <summary>
    ''' A flexible norm (of Monday's M and S, one or both may stay unplaced) with the quota maximum
    ''' on: the search counts each task against its quota and ends with solutions that staff each
    ''' Monday with one at most, and no other day.
    ''' </summary>
    <Fact>
    Public Sub ModelSearch_WithAFlexibleNormAndQuotas_EndsWithSolutions()
        Dim Trouvées As Long, Écarts As New List(Of String)
        Ui.Run(Sub()
                   Try
                       Préparer("H16Quotas", False)
                       Dim G = OBase.ClsGnt.lstGnt(0)
                       G.ModYVoW = True : G.FacultatiMin = 1 : G.FacultatiMax = 2
                       OBase.ClsGnt.lstGnt(0) = G
                       OBase.ClsGnt.Enreg_EltGnt(0)
                       WindowsApplication.My.Settings.OptyQuotaMax = True
                       OuvrirModèle()
                       Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                       Trouvées = OBase.ClsYll.NumDeSolFound
                       With OBase.ClsYll
                           For C = OBase.PremKoyll To OBase.DernKoyll
                               Dim Col = C
                               Dim Pris = Enumerable.Range(0, OBase.LiDYllMax).Count(Function(L) .LLcPln(Col, L).IdTask <> OBase.ClsVac.Id_TouVa)
                               Dim Lundi = .JrsPln(C).DayOfWeek = DayOfWeek.Monday
                               If Pris > If(Lundi, 1, 0) Then Écarts.Add(.JrsPln(C).ToString("ddd dd/MM") & " : " & Pris)
                           Next
                       End With
                   Finally
                       WindowsApplication.My.Settings.OptyQuotaMax = False
                   End Try
               End Sub)
        Assert.True(Trouvées > 0)
        Assert.Empty(Écarts)
    End Sub

    ''' <summary>
    ''' A task whose id is ten times M's (M is 2, X20 is 20 once the tasks window has added 16
    ''' tasks): Monday requires M twice and X20 once, exactly one of them left unplaced; BERNARD
    ''' and PETIT hold M, MARTIN X20. Each Monday has three combinations, by line (M, -, M),
    ''' (M, X20, -) and (-, X20, M), so the four Mondays give 81 solutions (with one digit per
    ''' line the first two shared the key 202 and one was dropped: 16 solutions).
    ''' </summary>
    <Fact>
    Public Sub ModelSearch_WithATaskIdTenTimesAnother_FindsEveryCombination()
        Dim Ids As Integer(), Trouvées As Long
        Ui.Run(Sub()
                   ExampleTests.Préparer("H26Cles", False)
                   CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                   ' Windows > Tasks: X05 to X20 added (the list keeps names in order), then X20
                   ' given seven hours and activated.
                   Ui.Menu("TSMI_Tâches_Click")
                   Dim Saisir = Sub(Nom As String, Bouton As String)
                                    Do While If(OBase.FormGnt?.TestEnCours, False) : Application.DoEvents() : Loop
                                    OBase.FormVac.Controls.Find("ComboVac", True).Single().Text = Nom
                                    If Bouton IsNot Nothing Then CType(OBase.FormVac.Controls.Find(Bouton, True).Single(), Button).PerformClick()
                                End Sub
                   Do While OBase.ClsVac.lstVac.Count <= 20
                       Saisir("X" & OBase.ClsVac.lstVac.Count.ToString("00"), "BttnAjoutVac")
                   Loop
                   Saisir("X20", Nothing)
                   Dim Heures = CType(OBase.FormVac.Controls.Find("CombDureeHr1", True).Single(), ComboBox)
                   Heures.SelectedIndex = Heures.FindStringExact("7")
                   Saisir("X20", "BttnActiver")
                   Ids = {OBase.ClsVac.Index_LstVac("M"), OBase.ClsVac.Index_LstVac("X20")}
                   Exiger(0, "M", "M", "X20")
                   Dim G = OBase.ClsGnt.lstGnt(0)
                   G.ModYVoW = True : G.FacultatiMin = 1 : G.FacultatiMax = 1
                   OBase.ClsGnt.lstGnt(0) = G
                   OBase.ClsGnt.Enreg_EltGnt(0)
                   Doter("BERNARD", "M", False) : Doter("MARTIN", "X20", False) : Doter("PETIT", "M", False)
                   OuvrirModèle()
                   Chercher(OBase.FormYNT, Function() Not OBase.ClsYll.TachEnCours)
                   Trouvées = OBase.ClsYll.NumDeSolFound
               End Sub)
        Assert.Equal({2, 20}, Ids)
        Assert.Equal(81L, Trouvées)
    End Sub

    ''' <summary>
    ''' The model's search zone, cyclic model, Distribution ticked: the zone button makes the zone
    ''' partial, then whole again, and the selection comes back as it was, first to last day.
    ''' </summary>
    <Fact>
    Public Sub ModelZone_PartialThenWholeAgain_GivesTheSelectionBack()
        Dim Avant, Après As Integer(), Cyclique As Boolean
        Ui.Run(Sub()
                   Cyclique = OBase.ModèleCyclique
                   Try
                       ExampleTests.Préparer("H16Zone", False)
                       CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                       OuvrirModèle()
                       OBase.ModèleCyclique = True
                       OBase.FormCop.CheckVacADispo.Checked = True
                       Avant = {OBase.PremKoyll, OBase.DernKoyll}
                       For Fois = 1 To 2
                           Ui.Appel(OBase.FormCop, "BttnDefZone_Click", Nothing, EventArgs.Empty)
                       Next
                       Après = {OBase.PremKoyll, OBase.DernKoyll}
                   Finally
                       OBase.ModèleCyclique = Cyclique
                       OBase.FormCop.CheckVacADispo.Checked = False
                   End Try
               End Sub)
        Assert.True(Avant(1) > Avant(0))
        Assert.Equal(Avant, Après)
    End Sub
End Class
