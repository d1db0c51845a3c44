Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' The windows that the Planning, Model and Windows menus open over a session: distribution,
''' quotas, competences and the cell windows, in both modes, each opened by its menu's handler.
''' </summary>
Public Class WindowTests
    Private Const Priv As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared Function Selon(Hebdo As Boolean, Mensuelle As Form, Hebdomadaire As Form) As Form
        Return If(Hebdo, Hebdomadaire, Mensuelle)
    End Function

    Private Shared Function Textes(F As Form) As HashSet(Of String)
        Return Ui.Tous(F).Select(Function(C) C.Text.Trim()).ToHashSet()
    End Function

    ' A click of the mouse on a control, as the window's MouseClick or MouseDown handlers get it.
    Private Shared Sub Souris(C As Control, Evt As String, Bouton As MouseButtons)
        GetType(Control).GetMethod(Evt, Priv).Invoke(C, {New MouseEventArgs(Bouton, 1, 3, 3, 0)})
    End Sub

    Private Shared Sub Compétence(Fenêtre As Form)
        Souris(Fenêtre.Controls.Find("BttnMAD_0_0", False).Single(), "OnMouseClick", MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' Session > Create in the chosen mode, the example imported (its three staff members are in
    ''' the model) and BERNARD put on the planning by the staff window's Integrer button; the
    ''' planning view is shown.
    ''' </summary>
    Private Shared Sub Session(Nom As String, Hebdo As Boolean)
        WindowsApplication.My.Settings.MainBase = Not Hebdo
        Ui.Fichier = Nom
        Ui.Menu("Créer_Session_Click")
        Assert.Equal(Hebdo, OBase.CycleHebdo)
        ' Create shows the mission window in both modes.
        Assert.True(Selon(Hebdo, OBase.FormGnt, BBase.MorfGnt).Visible)
        Dim Main = CType(OBase.FormParent, Form_AIN)
        If Hebdo Then Main.ModelMORFImport(0) Else Main.ModelFORMImport(0)
        Dim Fiche = Selon(Hebdo, OBase.FormDgt, BBase.MorfDgt)
        Ui.Appel(Fiche, "Montrer_Fiche", 0)
        Ui.Appel(Fiche, "BttnIntegrer_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1, OBase.LiDAllMax)
        Assert.True(OBase.ModAll)
    End Sub

    ' Runs the job over a new session of each mode; then the windows it opened are closed.
    Private Shared Sub DeuxModes(Nom As String, Job As Action(Of Boolean))
        Ui.Run(Sub()
                   ' The main window fills the screen, as a window manager maximises it (Xvfb has none).
                   Dim Place = OBase.FormParent.Bounds
                   OBase.FormParent.Bounds = Screen.PrimaryScreen.WorkingArea
                   Try
                       For Each Hebdo In {False, True}
                           Session(Nom & Hebdo.ToString(), Hebdo)
                           Job(Hebdo)
                       Next
                   Finally
                       OBase.FormParent.Bounds = Place
                       For Each F In Application.OpenForms.Cast(Of Form).Where(Function(W) {"_DAS", "_DYS", "_QAS", "_QYS", "_RAS", "_RYS"}.Any(Function(S) W.Name.EndsWith(S))).ToList()
                           F.Close()
                       Next
                   End Try
               End Sub)
    End Sub

    ' The planning's window is shown with the staff member on the planning, the model's window with
    ' the model's three.
    Private Shared Sub Vus(Planning As Form, Modèle As Form)
        Assert.True(Planning.Visible, Planning.Name)
        Assert.Contains("BERNARD", Textes(Planning))
        Assert.True(Modèle.Visible, Modèle.Name)
        Assert.Subset(Textes(Modèle), {"BERNARD", "MARTIN", "PETIT"}.ToHashSet())
    End Sub

    ''' <summary>
    ''' Planning > Distribution and Model > Distribution from the planning view open their windows
    ''' shown, with the session's staff; the model's columns are built for the model window.
    ''' </summary>
    <Fact>
    Public Sub Distribution_FromThePlanningView_ShowsBothWindowsWithTheStaff()
        DeuxModes("W12Distrib", Sub(Hebdo)
                                    Ui.Menu("TSMI_DistributAll_Click")
                                    Ui.Menu("TSMI_DistributYll_Click")
                                    Vus(Selon(Hebdo, OBase.FormDAS, BBase.MorfDAS), Selon(Hebdo, OBase.FormDYS, BBase.MorfDYS))
                                End Sub)
    End Sub

    ''' <summary>Planning > Quotas and Model > Quotas open their windows shown, over the session's tasks.</summary>
    <Fact>
    Public Sub Quotas_ShowBothWindowsWithTheTasks()
        DeuxModes("W12Quotas", Sub(Hebdo)
                                   Ui.Menu("TSMI_Quotas_Click")
                                   Ui.Menu("TSMI_Quotys_Click")
                                   For Each F In {Selon(Hebdo, OBase.FormQAS, BBase.MorfQAS), Selon(Hebdo, OBase.FormQYS, BBase.MorfQYS)}
                                       Assert.True(F.Visible, F.Name)
                                       Assert.Subset(Textes(F), {"M", "N", "S"}.ToHashSet())
                                   Next
                               End Sub)
    End Sub

    ' The first competence of the first line, for the planning and for the model, read back from the
    ' session's staff file.
    Private Shared Function Stockées(Hebdo As Boolean) As Boolean()
        If Hebdo Then
            Dim Lu = New BBase.Kls_dgt(OBase.NomSessEnCours)
            Return {Lu.lstDgt(BBase.KlsAll.IdDgt_Lin(0)).VakApt(0).AcqPourPln, Lu.lstDgt(BBase.KlsYll.IdDgt_Lin(0)).VakApt(0).AcqPourCyc}
        End If
        Dim Lus = New OBase.Cls_Dgt(OBase.NomSessEnCours)
        Return {Lus.lstDgt(OBase.ClsAll.IdDgt_Lin(0)).VacApt(0).AcqPourPln, Lus.lstDgt(OBase.ClsYll.IdDgt_Lin(0)).VacApt(0).AcqPourCyc}
    End Function

    ''' <summary>
    ''' The competence windows open shown with the staff, and a click on a competence button
    ''' changes the competence stored in the staff file: for the planning, then for the model.
    ''' </summary>
    <Fact>
    Public Sub Competences_AClickChangesTheStoredCompetence()
        DeuxModes("W12Compet", Sub(Hebdo)
                                   Ui.Menu("TSMI_Competas_Click")
                                   Ui.Menu("TSMI_CompetYll_Click")
                                   Dim Planning = Selon(Hebdo, OBase.FormRAS, BBase.MorfRAS)
                                   Dim Modèle = Selon(Hebdo, OBase.FormRYS, BBase.MorfRYS)
                                   Vus(Planning, Modèle)
                                   Assert.Equal({False, False}, Stockées(Hebdo))
                                   ' The weekly staff window is closed: with the example's tasks (8 h
                                   ' long in a 1 h slot) its chart of acquired tasks throws once one
                                   ' is acquired.
                                   If Hebdo Then BBase.MorfDgt.Close()
                                   Compétence(Planning)
                                   Compétence(Modèle)
                                   Assert.Equal({True, True}, Stockées(Hebdo))
                               End Sub)
    End Sub

    Private Shared Function Cellule(Grille As Form, Col As Integer) As Button
        Return Ui.Champ(Of Button(,))(Grille, "BttnLLC")(Col, 0)
    End Function

    ' A click on the grid's cell (Col, 0) as the grid's MouseDown handler gets it: the clicked cell
    ' has the focus. The right button, which starts no drag.
    Private Shared Sub Cliquer(Grille As Form, Col As Integer)
        Cellule(Grille, Col).Focus()
        Souris(Cellule(Grille, Col), "OnMouseDown", MouseButtons.Right)
    End Sub

    ' The window lies within the screen, where the user sees it.
    Private Shared Sub ÀLÉcran(Fenêtre As Form)
        Dim Place = Fenêtre.Parent.RectangleToScreen(Fenêtre.Bounds)
        Assert.True(Screen.PrimaryScreen.Bounds.Contains(Place), Fenêtre.Name & " " & Place.ToString())
    End Sub

    ''' <summary>
    ''' A first click on a planning cell shows the planning's cell window, where the cell is made
    ''' unavailable and a task chosen in its list lands in the cell. A first click on a model cell
    ''' shows the model's cell window; in the monthly mode, once the day asks for M (mission window)
    ''' and the staff member holds M (competence window), M chosen there lands in the cell. (The
    ''' weekly mission window throws when a requirement is set, the example's tasks lasting 8 h in
    ''' a 1 h slot.)
    ''' </summary>
    <Fact>
    Public Sub CellWindows_AFirstClickShowsThem_AndATaskChosenThereLandsInTheCell()
        DeuxModes("W12Cellule", Sub(Hebdo)
                                    Dim Col = OBase.ColCellEC
                                    Dim Grille = Selon(Hebdo, OBase.FormAll, BBase.MorfAll)
                                    Cliquer(Grille, Col)
                                    Dim Fenêtre = Selon(Hebdo, OBase.FormLLa, BBase.MorfLLa)
                                    Assert.True(Fenêtre.Visible)
                                    ÀLÉcran(Fenêtre)
                                    CType(Fenêtre.Controls.Find("CheckDDispo", True).Single(), CheckBox).Checked = False
                                    Dim Liste = CType(Fenêtre.Controls.Find("ComboVac", True).Single(), ComboBox)
                                    Liste.SelectedIndex = Liste.Items.Cast(Of String).ToList().FindIndex(Function(T) T.Split("="c).Any(Function(P) P.Trim() = "M"))
                                    Assert.Equal("M", Cellule(Grille, Col).Text.Trim())

                                    Ui.Menu("TSMI_CycleEnCours_Click")
                                    Col = OBase.ColCellEC
                                    Grille = Selon(Hebdo, OBase.FormYll, BBase.MorfYll)
                                    If Not Hebdo Then
                                        Ui.Menu("TSMI_Prestations_Click")
                                        OBase.FormGnt.Montrer_Fiche(OBase.ClsYll.IdGnt_Col(Col))
                                        Dim Requis As Array = Ui.Champ(Of Object)(OBase.FormGnt, "GntId").VacPrs
                                        OBase.FormGnt.UpDoV(Enumerable.Range(0, Requis.Length).First(Function(I) Requis.GetValue(I).NomPrs.Trim() = "M")).Value = 1
                                        Ui.Menu("TSMI_CompetYll_Click")
                                        Compétence(OBase.FormRYS)
                                    End If
                                    Cliquer(Grille, Col)
                                    Fenêtre = Selon(Hebdo, OBase.FormLLy, BBase.MorfLLy)
                                    Assert.True(Fenêtre.Visible)
                                    ÀLÉcran(Fenêtre)
                                    If Not Hebdo Then
                                        Dim Choix = Ui.Tous(Fenêtre).OfType(Of Button).Single(Function(B) B.Name.StartsWith("Bttn_") AndAlso B.Visible AndAlso B.Text.Trim() = "M")
                                        Choix.Focus()
                                        Choix.PerformClick()
                                        Assert.Equal("M", Cellule(Grille, Col).Text.Trim())
                                    End If
                                End Sub)
    End Sub

    ''' <summary>
    ''' Planning > General planning with a team of a hundred, as the staff window adds them: the
    ''' settings window opens shown on its page, one row per staff member up to its 99 rows.
    ''' </summary>
    <Fact>
    Public Sub GeneralPlanning_WithAHundredStaff_OpensItsPage()
        DeuxModes("W12Cent", Sub(Hebdo)
                                 For N = 1 To 100 - If(Hebdo, BBase.Klsdgt.lstDgt.Count, OBase.ClsDgt.lstDgt.Count)
                                     If Hebdo Then
                                         Dim D As New Stk_Dgt
                                         D.Init() : D.NomDgt = "AGENT" & N.ToString("000")
                                         BBase.Klsdgt.AjoutDgt(D, True)
                                     Else
                                         Dim D As New Stc_Dgt
                                         D.Init() : D.NomDgt = "AGENT" & N.ToString("000")
                                         OBase.ClsDgt.AjoutDgt(D, True)
                                     End If
                                 Next
                                 Ui.Menu("TSMI_ProlongePlanif_Click")
                                 Dim Page = Selon(Hebdo, OBase.FormPar, BBase.MorfPar)
                                 Assert.True(Page IsNot Nothing AndAlso Page.Visible)
                                 Assert.Equal(99, Ui.Champ(Of Button())(Page, "BttnAll_planif").Count(Function(B) B IsNot Nothing AndAlso B.Visible))
                                 Page.Close()
                             End Sub)
    End Sub

    ''' <summary>
    ''' A day header of the planning grid, then of the model grid, clicked from the keyboard (the
    ''' focused header's click with no mouse, as Space gives it) selects its column.
    ''' </summary>
    <Fact>
    Public Sub GridDayHeaders_AKeyboardClick_SelectsTheColumn()
        DeuxModes("W12Entete", Sub(Hebdo)
                                   Dim Cliquer = Function(Grille As Form, C As Integer) As Integer
                                                     Dim Entête = Ui.Champ(Of Button())(Grille, "BttnPrs")(C)
                                                     Entête.Focus()
                                                     Entête.PerformClick()
                                                     Return C
                                                 End Function
                                   Dim Col = Cliquer(Selon(Hebdo, OBase.FormAll, BBase.MorfAll), Math.Max(OBase.DebColAll, If(Hebdo, BBase.KlsAll.PreColRet, OBase.ClsAll.PreColRet)) + 1)
                                   Assert.Equal({Col, Col}, {OBase.PremKoall, OBase.DernKoall})
                                   Ui.Menu("TSMI_CycleEnCours_Click")
                                   Col = Cliquer(Selon(Hebdo, OBase.FormYll, BBase.MorfYll), Math.Max(OBase.DebColYll, If(Hebdo, BBase.KlsYll.PreColRet, OBase.ClsYll.PreColRet)) + 1)
                                   Assert.Equal({Col, Col}, {OBase.PremKoyll, OBase.DernKoyll})
                               End Sub)
    End Sub

    ''' <summary>
    ''' Planning > Quotas: the maximum set for M on a day that asks for M is brought back to 0 once
    ''' the day no longer asks for it, and that 0 is stored in the session's quota file.
    ''' </summary>
    <Fact>
    Public Sub Quotas_AMaximumBroughtBackByTheMission_IsStored()
        Dim Avant, Stocké As Integer
        Ui.Run(Sub()
                   Dim Main = ModelGridTests.Session("W12QuoMax", False)
                   Dim M = OBase.ClsVac.Index_LstVac("M"), RangM = Array.IndexOf(OBase.ClsVac.IdAptDansLstVac, M)
                   Main.Ouvrir_FormGnt(OBase.ClsAll.IdGnt_Col(OBase.PremKoall))
                   OBase.FormGnt.UpDoV(RangM).Value = 1
                   Ui.Menu("TSMI_Quotas_Click")
                   Ui.Champ(Of NumericUpDown())(OBase.FormQAS, "UpDoQuotaMax")(RangM).Value = 1
                   Dim Lu = Function() New OBase.Cls_Quo(OBase.NomSessEnCours, True).LstQuo(M).QuotaMax(OBase.DernKoall - OBase.PremKoall)
                   Avant = Lu()
                   OBase.FormGnt.UpDoV(RangM).Value = 0
                   Stocké = Lu()
                   OBase.FormQAS.Close()
               End Sub)
        Assert.Equal(1, Avant)
        Assert.Equal(0, Stocké)
    End Sub
End Class
