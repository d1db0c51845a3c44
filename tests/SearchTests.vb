Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' The general search (Planification générale): on the monthly example session, Monday requires
''' M and S, BERNARD holds M, MARTIN S and PETIT N only. The search window's own button, run over
''' the whole cycle, must end with the one solution those rules allow: every Monday M on BERNARD
''' and S on MARTIN, every other cell empty.
''' </summary>
Public Class SearchTests
    Private Const Priv As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Sub Appel(Cible As Object, Nom As String, ParamArray Args() As Object)
        Cible.GetType().GetMethod(Nom, Priv).Invoke(Cible, If(Args.Length = 0, Nothing, Args))
    End Sub

    ' Monday's norm (Prime0) requires M and S, as the services window sets it.
    Private Shared Sub ExigerLundi()
        Dim G = OBase.ClsGnt.lstGnt(0)
        For k = 0 To G.VacPrs.Length - 1
            If G.VacPrs(k).NomPrs.Trim = "M" OrElse G.VacPrs(k).NomPrs.Trim = "S" Then G.VacPrs(k).Requis = 1
        Next
        G.MisEnReq()
        OBase.ClsGnt.lstGnt(0) = G
        OBase.ClsGnt.Enreg_EltGnt(0)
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
        ExigerLundi()
        Doter("BERNARD", "M", PourPlanning) : Doter("MARTIN", "S", PourPlanning) : Doter("PETIT", "N", PourPlanning)
    End Sub

    ' Runs the search window's button and lets the window thread run until the search has ended.
    Private Shared Sub Chercher(Fenêtre As Form, Finie As Func(Of Boolean))
        Appel(Fenêtre, "Bttn_Che_Clicked", Nothing, EventArgs.Empty)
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

    <Fact>
    Public Sub ModelSearch_EndsWithTheSolutionTheDemandAndSkillsAllow()
        Dim Trouvées As Long, Jours As Integer, Vu As List(Of String) = Nothing
        Ui.Run(Sub()
                   Préparer("H16Modele", False)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.Ouvrir_Modèle_Form(False)
                   ' Modèle > Planification générale: the three staff stay planned in the model.
                   Appel(Main, "TSMI_Planif_ModGénéral_Click", Nothing, EventArgs.Empty)
                   Appel(OBase.FormPar, "BttnProlongOk_Click", Nothing, EventArgs.Empty)
                   Appel(OBase.FormYTT, "BttnSelecTout_Clicked")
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

    <Fact>
    Public Sub PlanningSearch_EndsWithTheSolutionTheDemandAndSkillsAllow()
        Dim Trouvées As Long, Lignes As Integer, Vu As List(Of String) = Nothing
        Ui.Run(Sub()
                   Préparer("H16Planning", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   ' Planning > Planification générale: each staff member's button, then OK.
                   Appel(Main, "TSMI_ProlongePlanif_Click", Nothing, EventArgs.Empty)
                   Dim Boutons = CType(GetType(Form_PAR).GetField("BttnAll_planif", Priv).GetValue(OBase.FormPar), Button())
                   For i = 0 To OBase.ClsDgt.lstDgt.Count - 1
                       Appel(OBase.FormPar, "BttnAllPlanif_Clicked", Boutons(i), EventArgs.Empty)
                   Next
                   Appel(OBase.FormPar, "BttnProlongOk_Click", Nothing, EventArgs.Empty)
                   Lignes = OBase.LiDAllMax
                   Appel(OBase.FormATT, "BttnSelecTout_Clicked")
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
End Class
