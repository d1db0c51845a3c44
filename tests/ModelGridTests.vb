Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' The monthly model grid (Form_YLL) and its cell window (Form_LLy), its save, and the planning
''' built from it; the weekly-cycle planning grid (Morf_ALL) and its cell window (Morf_LLa).
''' </summary>
Public Class ModelGridTests
    Private Const Priv As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Private Shared Function Rang(Tâche As Integer) As Integer
        Return Array.IndexOf(OBase.ClsVac.IdAptDansLstVac, Tâche)
    End Function

    ' Le service Gnt demande un agent pour la tâche, par la fenêtre des services.
    Private Shared Sub Demander(Gnt As Integer, Tâche As Integer)
        CType(OBase.FormParent, Form_AIN).Ouvrir_FormGnt(Gnt)
        OBase.FormGnt.UpDoV(Rang(Tâche)).Value = 1
    End Sub

    ' Mode hebdomadaire : le service IdG demande un agent pour la tâche de rang RangM, et l'agent IdD la tient pour le
    ' planning, enregistrés comme la fenêtre des services et celle des agents le font.
    Private Shared Sub DemanderEtDoterHebdo(RangM As Integer, IdG As Integer, IdD As Integer)
        Dim G = BBase.Klsgnt.lstGnt(IdG)
        G.VacPrs(RangM).Requis = 1
        G.MisEnReq()
        BBase.Klsgnt.lstGnt(IdG) = G
        BBase.Klsgnt.Enreg_EltGnt(IdG)
        Dim D = BBase.Klsdgt.lstDgt(IdD)
        D.VakApt(RangM).AcqPourPln = True
        BBase.Klsdgt.lstDgt(IdD) = D
        BBase.Klsdgt.Enreg_EltDgt(IdD)
    End Sub

    ' Prépare une session de l'exemple, du mode choisi, dont le planning tient les trois agents (bouton Intégrer de la fenêtre des agents).
    Friend Shared Function Session(Nom As String, Hebdo As Boolean) As Form_AIN
        ExampleTests.Préparer(Nom, Hebdo)
        Dim Main = CType(OBase.FormParent, Form_AIN)
        If Hebdo Then Main.ModelMORFImport(0) Else Main.ModelFORMImport(0)
        For I = 0 To If(Hebdo, BBase.Klsdgt.lstDgt.Count, OBase.ClsDgt.lstDgt.Count) - 1
            If Hebdo Then Main.Ouvrir_MorfDgt(I) Else Main.Ouvrir_FormDgt(I)
            Ui.Appel(If(Hebdo, CType(BBase.MorfDgt, Form), OBase.FormDgt), "BttnIntegrer_Click", Nothing, EventArgs.Empty)
        Next
        Return Main
    End Function

    Private Shared Function Ligne(Nom As String) As Integer
        Return Enumerable.Range(0, OBase.LiDYllMax).First(Function(L) OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(L)).NomDgt.Trim = Nom)
    End Function

    ' Clic sur une cellule du modèle. Le clic gauche lance un glisser-déposer sur la cellule même, dont le dépôt en fait la
    ' cellule en cours ; le glisser de Mono attend la souris, le dépôt est donc fait ici avant le reste du clic (Voir_FormLLy).
    Private Shared Sub Cliquer(Col As Integer, Lin As Integer)
        Dim Bttn = Ui.Champ(Of Button(,))(OBase.FormYll, "BttnLLC")(Col, Lin)
        Bttn.Focus()
        OBase.ColCellEC = Col : OBase.LinCellEC = Lin
        Ui.Appel(OBase.FormYll, "BttnLLC_MouseDown", Bttn, New MouseEventArgs(MouseButtons.None, 1, 0, 0, 0))
    End Sub

    ' Bouton de la tâche dans la fenêtre de la cellule du modèle.
    Private Shared Sub Choisir(Nom As String)
        Dim Apt = Ui.Champ(Of Button())(OBase.FormLLy, "BttnApt")
        Ui.Appel(OBase.FormLLy, "BttnApt_Clicked", Array.FindIndex(Apt, Function(B) B.Text = Nom))
    End Sub

    ''' <summary>
    ''' Model grid: with Monday's service asking for N and Tuesday's for M, and BERNARD holding
    ''' both for the cycle (ticked in the staff window), a click on his Monday cell offers N in
    ''' the cell window and N is placed, shown, saved and back after the model is reopened; M on
    ''' Tuesday breaks the rest after a night: the rule is shown, the question answered No, and
    ''' the cell stays empty.
    ''' </summary>
    <Fact>
    Public Sub ModelCell_PlacedThroughTheCellWindow_IsSaved_RestBreachAnsweredNo_LeavesItEmpty()
        Dim Avant As Integer, Offerts As String() = Nothing, Texte As String = Nothing
        Dim Placé, Refusé, Relu, ReluVide As Integer
        Dim N, M As Integer
        Ui.Run(Sub()
                   ExampleTests.Préparer("17cModele", False)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelFORMImport(0)
                   Main.Ouvrir_Modèle_Form(False)
                   N = OBase.ClsVac.Index_LstVac("N") : M = OBase.ClsVac.Index_LstVac("M")
                   Dim Lin = Ligne("BERNARD"), Col = OBase.ClsByc.PreColOtt
                   Demander(OBase.ClsYll.IdGnt_Col(Col), N)
                   Demander(OBase.ClsYll.IdGnt_Col(Col + 1), M)
                   Main.Ouvrir_FormDgt(OBase.ClsYll.IdDgt_Lin(Lin))
                   Dim CheckV = Ui.Champ(Of CheckBox())(OBase.FormDgt, "CheckV")
                   For Each T In {N, M}
                       CheckV(Rang(T)).Focus()
                       CheckV(Rang(T)).Checked = True
                   Next
                   Cliquer(Col, Lin)
                   Offerts = Ui.Champ(Of Button())(OBase.FormLLy, "BttnApt").Take(Ui.Champ(Of Integer)(OBase.FormLLy, "MaxBttnApt")).Select(Function(B) B.Text).ToArray()
                   Choisir("N")
                   Placé = OBase.ClsYll.LLcPln(Col, Lin).IdTask
                   Texte = Ui.Champ(Of Button(,))(OBase.FormYll, "BttnLLC")(Col, Lin).Text
                   Cliquer(Col + 1, Lin)
                   Avant = Ui.Vus.Count
                   Ui.Non = True
                   Choisir("M")
                   Refusé = OBase.ClsYll.LLcPln(Col + 1, Lin).IdTask
                   Ui.Menu("TSMI_EnregistrerLeCycle_Click")
                   Main.Ouvrir_Modèle_Form(False)
                   Relu = OBase.ClsYll.LLcPln(Col, Ligne("BERNARD")).IdTask
                   ReluVide = OBase.ClsYll.LLcPln(Col + 1, Ligne("BERNARD")).IdTask
               End Sub)
        Assert.Equal({"...", "N"}, Offerts)
        Assert.Equal(N, Placé)
        Assert.Equal("N", Texte.Trim)
        Dim Vus = Ui.Vus.Skip(Avant).ToList()
        Assert.Contains(Vus, Function(V) V.Contains(LBase.Le_repos_pas_respecté_Txt))
        Assert.Contains(Vus, Function(V) V.Contains(LBase.VoulezVous_Maintenir_Txt))
        Assert.Equal(0, Refusé)
        Assert.Equal(N, Relu)
        Assert.Equal(0, ReluVide)
    End Sub

    ''' <summary>
    ''' Planning from the model, zone from the model and zone from the transposed model: with
    ''' the staff paired to their model lines in the correspondence table, the planning's cells
    ''' take the model's cells, the model's first week on the planning's first week; the zone
    ''' import only inside the zone; the transposed one with the model's first day on the zone's
    ''' first day.
    ''' </summary>
    <Fact>
    Public Sub PlanningAndZones_FromTheModel_TakeTheModelsCells()
        Dim Zone, Plan, Transpo As New Dictionary(Of String, String)
        Ui.Run(Sub()
                   Dim Main = Session("17cDuModele", False)
                   Main.Ouvrir_Modèle_Form(False)
                   Dim N = OBase.ClsVac.Index_LstVac("N"), M = OBase.ClsVac.Index_LstVac("M"), S = OBase.ClsVac.Index_LstVac("S")
                   ' Deuxième semaine du cycle du modèle : BERNARD N et MARTIN M le lundi, PETIT S le mardi.
                   Dim Lundi = OBase.ClsByc.PreColOtt + 7
                   Demander(OBase.ClsYll.IdGnt_Col(Lundi), N)
                   Demander(OBase.ClsYll.IdGnt_Col(Lundi), M)
                   Demander(OBase.ClsYll.IdGnt_Col(Lundi + 1), S)
                   OBase.ClsYll.LLcPln(Lundi, Ligne("BERNARD")).IdTask = N
                   OBase.ClsYll.LLcPln(Lundi, Ligne("MARTIN")).IdTask = M
                   OBase.ClsYll.LLcPln(Lundi + 1, Ligne("PETIT")).IdTask = S
                   Ui.Menu("TSMI_EnregistrerLeCycle_Click")
                   Main.Ouvrir_Planning_Form(False, False)
                   ' Table des correspondances : chaque agent du planning sur sa ligne du modèle.
                   Ui.Menu("TSMI_Corresp_Click")
                   Dim Combos = Ui.Champ(Of ComboBox())(OBase.FormPar, "ComboDYll")
                   For A = 0 To OBase.LiDAllMax - 1
                       Dim Id = OBase.ClsAll.IdDgt_Lin(A)
                       Combos(A).SelectedIndex = 1 + Array.IndexOf(OBase.ClsYll.IdDgt_Lin, Id)
                   Next
                   ' La première semaine du modèle va sur la semaine du premier jour du planning.
                   Dim Premier = OBase.ClsBlp.PreColOtt
                   Dim LundiPlan = Premier - (OBase.ClsAll.JrsPln(Premier).DayOfWeek + 6) Mod 7 + 7
                   Dim Lire = Sub(Vu As Dictionary(Of String, String))
                                  For Lin = 0 To OBase.LiDAllMax - 1
                                      For Col = 0 To OBase.ColMaxAll
                                          If OBase.ClsAll.LLcPln(Col, Lin).IdTask <> 0 Then Vu(OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Lin)).NomDgt.Trim & (Col - LundiPlan)) = OBase.ClsVac.lstVac(OBase.ClsAll.LLcPln(Col, Lin).IdTask).NomVac.Trim
                                      Next
                                  Next
                              End Sub
                   ' Zone du lundi seul.
                   Sélectionner(LundiPlan, LundiPlan)
                   Ui.Menu("TSMI_ZonFromModèle_Click")
                   Lire(Zone)
                   Ui.Menu("TSMI_PlanFromModèle_Click")
                   Lire(Plan)
                   ' Zone de deux semaines à partir du lundi suivant : le premier jour du modèle sur ce lundi.
                   Sélectionner(LundiPlan + 7, LundiPlan + 20)
                   Ui.Menu("TSMI_ZonFromTransMod_Click")
                   Lire(Transpo)
               End Sub)
        Assert.Equal(New Dictionary(Of String, String) From {{"BERNARD0", "N"}, {"MARTIN0", "M"}}, Zone)
        Assert.Equal(New Dictionary(Of String, String) From {{"BERNARD0", "N"}, {"MARTIN0", "M"}, {"PETIT1", "S"}}, Plan)
        Assert.Equal(New Dictionary(Of String, String) From {{"BERNARD0", "N"}, {"MARTIN0", "M"}, {"PETIT1", "S"}, {"BERNARD14", "N"}, {"MARTIN14", "M"}, {"PETIT15", "S"}}, Transpo)
    End Sub

    ''' <summary>
    ''' Model copy and import back: the copy named in the dialog is chosen in the import window,
    ''' which brings its cells back into the model that was cleared and saved since.
    ''' </summary>
    <Fact>
    Public Sub ModelCopy_ImportedBack_BringsItsCellsBack()
        Dim Listée As Boolean, Vidé, Revenu As Integer, N As Integer
        Ui.Run(Sub()
                   ExampleTests.Préparer("17cCopieMod", False)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelFORMImport(0)
                   Main.Ouvrir_Modèle_Form(False)
                   N = OBase.ClsVac.Index_LstVac("N")
                   Dim Col = OBase.ClsByc.PreColOtt, Lin = Ligne("PETIT")
                   Demander(OBase.ClsYll.IdGnt_Col(Col), N)
                   OBase.ClsYll.LLcPln(Col, Lin).IdTask = N
                   Ui.ATaper = "17cCopie"
                   Ui.Menu("TSMI_FaireUneCopieCycle_Click")
                   OBase.ClsYll.LLcPln(Col, Lin).IdTask = 0
                   Ui.Menu("TSMI_EnregistrerLeCycle_Click")
                   Vidé = OBase.ClsYll.LLcPln(Col, Lin).IdTask
                   ' La fenêtre d'import charge la copie la plus récente de sa liste.
                   Ui.Menu("TSMI_ImporterUnModèle_Click")
                   Listée = Ui.Champ(Of ListBox)(OBase.FormIMP, "ListBoxImport").SelectedItem.Equals("17cCopie")
                   Revenu = OBase.ClsYll.LLcPln(Col, Lin).IdTask
               End Sub)
        Assert.True(Listée)
        Assert.Equal(0, Vidé)
        Assert.Equal(N, Revenu)
    End Sub

    ''' <summary>
    ''' Weekly model copy imported back while a line is locked: the locked line keeps its cells,
    ''' its task on the cycle's last slot too.
    ''' </summary>
    <Fact>
    Public Sub WeeklyModelCopy_ImportedBack_LeavesALockedLineWhole()
        Dim Gardé, M As Integer
        Ui.Run(Sub()
                   ExampleTests.Préparer("24CopieHebdo", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelMORFImport(0)
                   Main.Ouvrir_Modèle_Morf(False)
                   M = BBase.Klsvac.Index_LstVak("M")
                   Dim Col = BBase.KlsYll.DerColOtt, Lin = 0
                   ' The slot's service asks for M, as the services window records it.
                   Dim G = BBase.Klsgnt.lstGnt(BBase.KlsYll.IdGnt_Col(Col))
                   G.VacPrs(Array.IndexOf(BBase.Klsvac.IdAptDansLstVak, M)).Requis = 1
                   G.MisEnReq()
                   BBase.Klsgnt.lstGnt(BBase.KlsYll.IdGnt_Col(Col)) = G
                   BBase.Klsgnt.Enreg_EltGnt(BBase.KlsYll.IdGnt_Col(Col))
                   Ui.ATaper = "24CopieH"
                   Ui.Menu("TSMI_FaireUneCopieCycle_Click")
                   BBase.KlsYll.LLcPln(Col, Lin).IdTask = M
                   Ui.Menu("TSMI_EnregistrerLeCycle_Click")
                   ' The line is locked, as the distribution window's lock button leaves it.
                   BBase.KlsYll.DgtLib(Lin) = False
                   Ui.Menu("TSMI_ImporterUnModèle_Click")
                   Gardé = BBase.KlsYll.LLcPln(Col, Lin).IdTask
               End Sub)
        Assert.Equal(M, Gardé)
    End Sub

    ''' <summary>
    ''' Staff window: a competence ticked, in the planning view then in the model view, for a staff
    ''' member added by the window, with no line on the planning nor on the model, is stored.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub StaffWindow_CompetenceTicked_ForStaffWithNoLine_IsStored(Hebdo As Boolean)
        Dim Stockés As New List(Of Boolean)
        Ui.Run(Sub()
                   ExampleTests.Préparer("20Coche" & Hebdo.ToString, Hebdo)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   If Hebdo Then Main.ModelMORFImport(0) Else Main.ModelFORMImport(0)
                   Dim Fiche = Function() If(Hebdo, CType(BBase.MorfDgt, Form), OBase.FormDgt)
                   Ui.Champ(Of ComboBox)(Fiche(), "ComboNomDgt").Text = "DURAND" : Ui.Champ(Of TextBox)(Fiche(), "TxtPrenomDgt").Text = "Léa"
                   Ui.Appel(Fiche(), "BttnAjoutDgt_Click", Nothing, EventArgs.Empty)
                   Dim Id = If(Hebdo, BBase.Klsdgt.Id_Dgt, OBase.ClsDgt.Id_Dgt)
                   For Each Modèle In {False, True}
                       If Modèle Then If Hebdo Then Main.Ouvrir_Modèle_Morf(False) Else Main.Ouvrir_Modèle_Form(False)
                       If Hebdo Then Main.Ouvrir_MorfDgt(Id) Else Main.Ouvrir_FormDgt(Id)
                       Assert.Equal(Not Modèle, OBase.ModAll)
                       Dim Case0 = Ui.Champ(Of CheckBox())(Fiche(), "CheckV")(0)
                       Case0.Focus()
                       Case0.Checked = True
                       ' Read back from the session's staff file.
                       If Hebdo Then
                           With New BBase.Kls_dgt(OBase.NomSessEnCours).lstDgt(Id).VakApt(0) : Stockés.Add(If(Modèle, .AcqPourCyc, .AcqPourPln)) : End With
                       Else
                           With New OBase.Cls_Dgt(OBase.NomSessEnCours).lstDgt(Id).VacApt(0) : Stockés.Add(If(Modèle, .AcqPourCyc, .AcqPourPln)) : End With
                       End If
                   Next
               End Sub)
        Assert.Equal({True, True}, Stockés)
    End Sub

    ' Sélection des colonnes Prem à Dern du planning : clic sur l'en-tête Prem, puis Maj+clic sur l'en-tête Dern.
    Private Shared Sub Sélectionner(Prem As Integer, Dern As Integer)
        Dim Entêtes = Ui.Champ(Of Button())(OBase.FormAll, "BttnPrs")
        Entêtes(Prem).Focus()
        Ui.Appel(OBase.FormAll, "BttnPrs_Click", Entêtes(Prem), EventArgs.Empty)
        OBase.FormAll.GetType().GetField("Shift_Ok", Priv).SetValue(OBase.FormAll, True)
        Entêtes(Dern).Focus()
        Ui.Appel(OBase.FormAll, "BttnPrs_Click", Entêtes(Dern), EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Weekly-cycle planning grid (Morf_ALL) and its cell window (Morf_LLa): with Monday's first
    ''' slot asking for M and BERNARD holding M for the planning, a click on his cell offers M;
    ''' M is placed and shown, saved (Planning > Save) and back after the planning is reopened.
    ''' Next period moves the first slot a week on, where his cell is empty; previous period
    ''' brings back the first week with his M.
    ''' </summary>
    <Fact>
    Public Sub WeeklyPlanningCell_PlacedThroughMorfLLa_IsSaved_PeriodsMoveByAWeek()
        Dim Offerts As String() = Nothing, Texte As String = Nothing
        Dim Premier, Suivant, Retour As Date, Placé, Relu, Vide, Revu, M As Integer
        Ui.Run(Sub()
                   Dim Main = Session("17cSemaine", True)
                   M = BBase.Klsvac.Index_LstVak("M")
                   Dim RangM = Array.IndexOf(BBase.Klsvac.IdAptDansLstVak, M)
                   Dim Col = BBase.KlsAll.PreColOtt
                   Dim LigneB = Function() Enumerable.Range(0, OBase.LiDAllMax).First(Function(L) BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(L)).NomDgt.Trim = "BERNARD")
                   Dim Lin = LigneB(), IdD = BBase.KlsAll.IdDgt_Lin(Lin), IdG = BBase.KlsAll.IdGnt_Col(Col)
                   ' Demande et aptitude enregistrées comme la fenêtre des services et celle des agents le font
                   ' (leurs graphiques ne tiennent pas une tâche plus longue que ses créneaux, cas des tâches de l'exemple).
                   DemanderEtDoterHebdo(RangM, IdG, IdD)
                   BBase.KlsAll.ACTU_PrsPln(Col)
                   ' Clic sur la cellule (même dépôt sur elle-même que dans le modèle mensuel), puis la tâche.
                   Dim Bttn = Ui.Champ(Of Button(,))(BBase.MorfAll, "BttnLLC")(Col, Lin)
                   Bttn.Focus()
                   OBase.ColCellEC = Col : OBase.LinCellEC = Lin
                   Ui.Appel(BBase.MorfAll, "BttnLLc_MouseDown", Bttn, New MouseEventArgs(MouseButtons.None, 1, 0, 0, 0))
                   Dim Apt = Ui.Champ(Of Button())(BBase.MorfLLa, "BttnApt")
                   Offerts = Apt.Take(Ui.Champ(Of Integer)(BBase.MorfLLa, "MaxBttnApt")).Select(Function(B) B.Text).ToArray()
                   Ui.Appel(BBase.MorfLLa, "BttnApt_Clicked", Array.FindIndex(Apt, Function(B) B.Text = "M"))
                   Placé = BBase.KlsAll.LLcPln(Col, Lin).IdTask
                   Texte = Bttn.Text
                   Ui.Menu("TSMI_EnregistrerLePlann_Click")
                   Main.Ouvrir_Planning_Morf(False, False)
                   Relu = BBase.KlsAll.LLcPln(Col, LigneB()).IdTask
                   Premier = BBase.KlsAll.Hrs_Pln(BBase.KlsAll.PreColOtt)
                   Ui.Menu("TSMI_PeriodSuiv_Click")
                   Suivant = BBase.KlsAll.Hrs_Pln(BBase.KlsAll.PreColOtt)
                   Vide = BBase.KlsAll.LLcPln(Col, LigneB()).IdTask
                   Ui.Menu("TSMI_PeriodPréc_Click")
                   Retour = BBase.KlsAll.Hrs_Pln(BBase.KlsAll.PreColOtt)
                   Revu = BBase.KlsAll.LLcPln(Col, LigneB()).IdTask
               End Sub)
        Assert.Equal({"...", "M"}, Offerts)
        Assert.Equal(M, Placé)
        Assert.Equal("M", Texte.Trim)
        Assert.Equal(M, Relu)
        Assert.Equal(Premier.AddDays(7), Suivant)
        Assert.Equal(0, Vide)
        Assert.Equal(Premier, Retour)
        Assert.Equal(M, Revu)
    End Sub

    ''' <summary>
    ''' Weekly-cycle planning, Planning > partial import of a saved planning that holds fewer
    ''' records than the grid (here its first line only), with the selected zone on the first
    ''' column: a cell of a later line inside the zone is emptied, and a cell outside the zone keeps
    ''' its task (the import emptied it too).
    ''' </summary>
    <Fact>
    Public Sub WeeklyPartialImport_OfAShortFile_LeavesCellsOutsideTheZone()
        Dim M, Vacant, Dedans, Dehors As Integer
        Ui.Run(Sub()
                   Dim Main = Session("17eSousImport", True)
                   Dim K = BBase.KlsAll
                   M = BBase.Klsvac.Index_LstVak("M")
                   Vacant = BBase.Klsvac.Id_TouVa
                   Dim Col = K.PreColOtt
                   Dim Lin = Enumerable.Range(1, OBase.LiDAllMax - 1).First(Function(L) K.DgtLib(L))
                   ' Copie du planning (Planning > Faire une copie), dans le dossier des copies.
                   Directory.CreateDirectory(OBase.RepDeProduction)
                   Dim Fic = OBase.RepDeProduction & "\17eSousImport" & Now.Ticks & OBase.Extens_FiProdM
                   K.Enregistrer_Prod(Fic)
                   ' Le fichier ne garde que sa première ligne de cellules.
                   Using F As New FileStream(Fic, FileMode.Open)
                       F.SetLength(F.Length \ Math.Max(OBase.LiDAllMax, 21))
                   End Using
                   ' M demandé par le service de la colonne hors zone et tenu par l'agent de la ligne, comme le test ci-dessus.
                   Dim RangM = Array.IndexOf(BBase.Klsvac.IdAptDansLstVak, M), IdG = K.IdGnt_Col(Col + 1), IdD = K.IdDgt_Lin(Lin)
                   DemanderEtDoterHebdo(RangM, IdG, IdD)
                   K.ACTU_PrsPln(Col + 1)
                   K.LLcPln(Col, Lin).IdTask = M
                   K.LLcPln(Col + 1, Lin).IdTask = M
                   OBase.PremKoall = Col : OBase.DernKoall = Col
                   Main.IMPORT_PARTIEL_MORF(Fic)
                   Dedans = K.LLcPln(Col, Lin).IdTask
                   Dehors = K.LLcPln(Col + 1, Lin).IdTask
                   ' La copie a ouvert la fenêtre d'import : elle est refermée pour les tests suivants.
                   OBase.FormIMP?.Close()
               End Sub)
        Assert.Equal(Vacant, Dedans)
        Assert.Equal(M, Dehors)
    End Sub
End Class
