Imports WindowsApplication

''' <summary>
''' The monthly planning's windows and menus, each through its own handler on the example
''' session: staff and services windows, periods, the cell window, copies and imports, zone
''' editing, summaries, statistics and display.
''' </summary>
Public Class PlanningGridTests
    Private Shared Sub Clic(Cible As Object, Nom As String)
        Ui.Appel(Cible, Nom, Nothing, EventArgs.Empty)
    End Sub

    ' La session d'exemple, ses Agents premiers agents intégrés au planning par la fenêtre du personnel.
    Private Shared Sub Ouvrir(Nom As String, Agents As Integer)
        ExampleTests.Préparer(Nom, False)
        CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
        For i = 0 To Agents - 1
            OBase.FormDgt.Montrer_Fiche(i)
            Clic(OBase.FormDgt, "BttnIntegrer_Click")
        Next
    End Sub

    ' Le jour de semaine de la colonne Col requiert N fois la tâche M, réglé dans la fenêtre des prestations.
    Private Shared Sub Exiger(Col As Integer, N As Integer)
        CType(OBase.FormParent, Form_AIN).TSMI_Prestations_Click(Nothing, EventArgs.Empty)
        Dim Id = OBase.ClsAll.IdGnt_Col(Col)
        OBase.FormGnt.Montrer_Fiche(Id)
        OBase.FormGnt.UpDoV(Array.FindIndex(OBase.ClsGnt.lstGnt(Id).VacPrs, Function(P) P.NomPrs.Trim = "M")).Value = N
        OBase.FormGnt.Close()
    End Sub

    ' Pose une tâche comme un dépôt sur la grille; Externe comme un dépôt venu d'une cellule externe.
    Private Shared Sub Poser(Col As Integer, Lin As Integer, Nom As String, Externe As Boolean)
        OBase.ClsAll.MAJ_LLCLL(Col, Lin, OBase.ClsVac.Index_LstVac(Nom), Externe)
    End Sub

    Private Shared Function Lu(Col As Integer, Lin As Integer) As String
        Return OBase.ClsVac.lstVac(OBase.ClsAll.LLcPln(Col, Lin).IdTask).NomVac.Trim
    End Function

    ''' <summary>
    ''' The staff window adds, renames and removes a staff member through its name fields and
    ''' buttons, and refuses an empty name.
    ''' </summary>
    <Fact>
    Public Sub StaffWindow_AddsRenamesRemoves_AndRefusesAnEmptyName()
        Dim Avant As Integer
        Ui.Run(Sub()
                   Ouvrir("H17bDgt", 0)
                   Dim F = OBase.FormDgt
                   F.ComboNomDgt.Text = "DURAND" : F.TxtPrenomDgt.Text = "Léa"
                   Clic(F, "BttnAjoutDgt_Click")
                   Assert.True(OBase.ClsDgt.Index_LstDgt("DURAND", "Léa") >= 0)
                   Assert.Contains("DURAND", F.ComboNomDgt.Items.Cast(Of Object).Select(Function(I) I.ToString.Trim))
                   F.ComboNomDgt.Text = "DUPONT"
                   Clic(F, "BttnRenomDgt_Click")
                   Assert.Equal(-1, OBase.ClsDgt.Index_LstDgt("DURAND", "Léa"))
                   Assert.True(OBase.ClsDgt.Index_LstDgt("DUPONT", "Léa") >= 0)
                   Clic(F, "BttnSupprDgt_Click")
                   Assert.Equal(-1, OBase.ClsDgt.Index_LstDgt("DUPONT", "Léa"))
                   Assert.Equal(3, New Cls_Dgt(OBase.NomSessEnCours).lstDgt.Count)
                   Avant = Ui.Vus.Count
                   F.ComboNomDgt.Text = "" : F.TxtPrenomDgt.Text = ""
                   Clic(F, "BttnAjoutDgt_Click")
                   Assert.Equal(3, OBase.ClsDgt.lstDgt.Count)
               End Sub)
        Assert.Contains(Ui.Vus.Skip(Avant), Function(V) V.Contains(LBase.FormDGT_Merci_de_renseigner_Txt))
    End Sub

    ''' <summary>The services window adds a service through its name field and button, then deletes it.</summary>
    <Fact>
    Public Sub ServicesWindow_AddsAndDeletesAService()
        Ui.Run(Sub()
                   Ouvrir("H17bGnt", 0)
                   CType(OBase.FormParent, Form_AIN).TSMI_Prestations_Click(Nothing, EventArgs.Empty)
                   Dim F = OBase.FormGnt
                   F.ComboGnt.Text = "Renfort"
                   Clic(F, "BttnAjoutGNT_Click")
                   Assert.True(OBase.ClsGnt.Index_LstGnt("Renfort") >= 0)
                   Assert.Contains("Renfort", F.ComboGnt.Items.Cast(Of Object).Select(Function(I) I.ToString.Trim))
                   F.ComboGnt.Text = "Renfort"
                   Clic(F, "BttnSupprGNT_Click")
                   Assert.Equal(-1, OBase.ClsGnt.Index_LstGnt("Renfort"))
                   F.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Next and previous period move the grid's first day by one period and back; the period
    ''' page moves it to the period chosen in its list.
    ''' </summary>
    <Fact>
    Public Sub Periods_MoveTheGridsFirstDay_AndBack()
        Ui.Run(Sub()
                   Ouvrir("H17bPer", 0)
                   Dim Main = OBase.FormParent
                   Dim Premier = Function() OBase.ClsAll.JrsPln(OBase.ClsBlp.PreColOtt)
                   Dim Début = Premier()
                   Clic(Main, "TSMI_PeriodSuiv_Click")
                   Dim Suivant = Premier()
                   Assert.True(Suivant > Début)
                   Clic(Main, "TSMI_PeriodPréc_Click")
                   Assert.Equal(Début, Premier())
                   Clic(Main, "TSMI_ChangerDePériode_Click")
                   OBase.FormPar.ComboCyclOtt.Text = OBase.FormPar.ComboCyclOtt.Items(OBase.ClsBlp.IdCombOttEnCours).ToString
                   Clic(OBase.FormPar, "BttnCycOk_Click")
                   Assert.Equal(Suivant, Premier())
                   Clic(Main, "TSMI_PeriodPréc_Click")
               End Sub)
    End Sub

    ''' <summary>
    ''' A task chosen in the cell window of a planning cell is placed, saved by Planning > Save and
    ''' back when the session is opened again.
    ''' </summary>
    <Fact>
    Public Sub CellWindow_PlacesATask_SavedAndBackAfterReopening()
        Ui.Run(Sub()
                   Ouvrir("H17bLLa", 1)
                   Dim Col = OBase.ClsBlp.PreColOtt + 1
                   Exiger(Col, 1)
                   OBase.ColCellEC = Col : OBase.LinCellEC = 0
                   Ui.Appel(OBase.FormAll, "Voir_FormLLa")
                   Dim F = OBase.FormLLa
                   ' "Polyvalent": the cell offers every required task.
                   F.CheckPolyvac.Checked = True
                   Dim No = Array.FindIndex(F.BttnApt, Function(B) B.Text.Trim = "M")
                   Assert.True(No > 0)
                   Ui.Appel(F, "BttnApt_Clicked", No)
                   Assert.Equal("M", Lu(Col, 0))
                   Assert.Equal("M", Ui.Champ(Of Button(,))(OBase.FormAll, "BttnLLC")(Col, 0).Text.Trim)
                   Clic(OBase.FormParent, "TSMI_EnregistrerLePlann_Click")
                   Dim Chemin = WindowsApplication.My.Settings.FicDeLastSess
                   Ui.Fichier = "H17bLLb"
                   Clic(OBase.FormParent, "Créer_Session_Click")
                   Assert.Equal(0, OBase.LiDAllMax)
                   Ui.Fichier = Chemin
                   Clic(OBase.FormParent, "Ouvrir_SessionPlanning_Click")
                   Assert.Equal("H17bLLa", OBase.NomSessEnCours)
                   Assert.Equal("M", Lu(Col, 0))
                   OBase.FormLLa?.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Planning > Make a copy writes the planning under the name typed; after the cells are
    ''' changed, Import brings them back, and the partial import only inside the selected zone.
    ''' </summary>
    <Fact>
    Public Sub CopyAndImport_BringTheCellsBack_PartialOnlyInsideTheZone()
        Ui.Run(Sub()
                   Ouvrir("H17bCop", 1)
                   Dim Main = OBase.FormParent
                   Dim Col = OBase.ClsBlp.PreColOtt
                   Poser(Col, 0, "M", True) : Poser(Col + 1, 0, "N", True)
                   Ui.ATaper = "H17bCopie"
                   Clic(Main, "FaireUneCopiePlanning_TSMI_Click")
                   Dim Vider = Sub()
                                   Poser(Col, 0, "...", False) : Poser(Col + 1, 0, "...", 0)
                                   Assert.Equal("...", Lu(Col, 0))
                               End Sub
                   Dim Importer = Sub(Handler As String)
                                      Vider()
                                      Clic(Main, Handler)
                                      With OBase.FormIMP.ListBoxImport
                                          .SelectedIndex = .Items.Cast(Of Object).Select(Function(I) I.ToString.Trim).ToList.IndexOf("H17bCopie")
                                      End With
                                  End Sub
                   Importer("TSMI_ImporterUnPlanning_Click")
                   Assert.Equal({"M", "N"}, {Lu(Col, 0), Lu(Col + 1, 0)})
                   OBase.PremKoall = Col : OBase.DernKoall = Col
                   Importer("TSMI_Import_Partiel_Click")
                   Assert.Equal({"M", "..."}, {Lu(Col, 0), Lu(Col + 1, 0)})
                   OBase.FormIMP.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Import opened on a planning with no staff line yet (nothing to load): its filter boxes
    ''' still set the import filter.
    ''' </summary>
    <Fact>
    Public Sub Import_OnAPlanningWithNoStaffYet_TheFilterBoxesStillSetTheFilter()
        Dim Avant, Après As Boolean, Lignes As Integer
        Ui.Run(Sub()
                   Ouvrir("H17bFil", 0)
                   Lignes = OBase.LiDAllMax
                   Clic(OBase.FormParent, "TSMI_ImporterUnPlanning_Click")
                   Avant = OBase.ClsAll.SaufBloqued
                   Dim Filtre = Ui.Champ(Of CheckBox)(OBase.FormIMP, "CheckSaufBloqued")
                   Filtre.Checked = Not Filtre.Checked
                   Après = OBase.ClsAll.SaufBloqued
                   OBase.FormIMP.Close()
               End Sub)
        Assert.Equal(0, Lignes)
        Assert.NotEqual(Avant, Après)
    End Sub

    ''' <summary>
    ''' Menu Modifier on a selected zone: copy then paste elsewhere brings both cells; a cut with
    ''' "except external" leaves the external cell; line permutation swaps two lines; erase
    ''' empties the zone.
    ''' </summary>
    <Fact>
    Public Sub ZoneEditing_CopyPasteCutExceptExternal_PermuteAndErase()
        Ui.Run(Sub()
                   Ouvrir("H17bZon", 2)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Dim Col = OBase.ClsBlp.PreColOtt, Dest = Col + 7
                   Exiger(Col, 2)
                   Poser(Col, 0, "M", False) : Poser(Col, 1, "N", True)
                   Assert.False(OBase.ClsAll.LLcPln(Col, 0).Externe)
                   Dim Zone = Sub(C As Integer)
                                  OBase.PremKoall = C : OBase.DernKoall = C
                              End Sub
                   Zone(Col) : Clic(Main, "TSMI_CopierZone_Click")
                   Zone(Dest) : Clic(Main, "TSMI_CollerZone_Click")
                   Assert.Equal({"M", "N"}, {Lu(Dest, 0), Lu(Dest, 1)})
                   Try
                       Main.TSMI_SaufExternes.Checked = True : Clic(Main, "TSMI_SaufExternes_Click")
                       Zone(Col) : Clic(Main, "TSMI_CouperZone_Click")
                       Assert.Equal({"...", "N"}, {Lu(Col, 0), Lu(Col, 1)})
                   Finally
                       Main.TSMI_SaufExternes.Checked = False : Clic(Main, "TSMI_SaufExternes_Click")
                   End Try
                   Clic(Main, "TSMI_PlannPermutLin_Click")
                   With OBase.FormPar
                       .RadioPermutSurCyc.Checked = True : .CheckSaufExt.Checked = False
                       .ComboDgt1.SelectedIndex = 0 : .ComboDgt2.SelectedIndex = 1
                       Clic(OBase.FormPar, "BttnPermut_Click")
                       .Close()
                   End With
                   Assert.Equal({"N", "M"}, {Lu(Dest, 0), Lu(Dest, 1)})
                   Zone(Dest) : Clic(Main, "TSMI_EffacerZonPlanning_Click")
                   Assert.Equal({"...", "..."}, {Lu(Dest, 0), Lu(Dest, 1)})
               End Sub)
    End Sub

    ''' <summary>
    ''' Bilan > cycle synthesis counts each line's placed cells per task; the zone synthesis only
    ''' those inside the selected zone.
    ''' </summary>
    <Fact>
    Public Sub Summaries_CountThePlacedCellsPerTask_OnTheCycleAndTheZone()
        Ui.Run(Sub()
                   Ouvrir("H17bBil", 1)
                   Dim Col = OBase.ClsBlp.PreColOtt
                   Exiger(Col, 1) : Exiger(Col + 1, 1)
                   Poser(Col, 0, "M", False) : Poser(Col + 1, 0, "M", 0)
                   Dim M = OBase.ClsVac.RangAptDeTask(OBase.ClsVac.Index_LstVac("M"))
                   Dim Compte = Function() Ui.Champ(Of Label(,))(OBase.FormPar, "LblRepDeTask")(M, 0).Text
                   Clic(OBase.FormParent, "TSMI_SynthèCyc_Click")
                   Assert.Equal("2", Compte())
                   Assert.Equal("2", Ui.Champ(Of Label())(OBase.FormPar, "LblVacTot")(M).Text)
                   OBase.PremKoall = Col : OBase.DernKoall = Col
                   Clic(OBase.FormParent, "TSMI_SynthèZon_Click")
                   Assert.Equal("1", Compte())
                   OBase.FormPar.Close()
               End Sub)
    End Sub

    ''' <summary>Statistics: the hours shown for a task are its placed cells times its duration.</summary>
    <Fact>
    Public Sub Statistics_ShowTheHoursOfThePlacedCellsPerTask()
        Ui.Run(Sub()
                   Ouvrir("H17bSta", 1)
                   Dim Col = OBase.ClsBlp.PreColOtt
                   Dim Lin = Array.IndexOf(OBase.ClsAll.IdDgt_Lin, OBase.ClsDgt.Id_Dgt)
                   Exiger(Col, 1) : Exiger(Col + 1, 1)
                   Poser(Col, Lin, "M", False) : Poser(Col + 1, Lin, "M", 0)
                   Clic(OBase.FormParent, "TSMI_Stats_Click")
                   Dim F = OBase.FormSta
                   Dim No = Array.FindIndex(Ui.Champ(Of Label())(F, "LblVac"), Function(L) L.Text.Trim = "M")
                   Dim Attendu = OBase.MnsEnString(2 * OBase.ClsVac.RefVac("M").HTGlobal)
                   Assert.Equal(Attendu, Ui.Champ(Of Label())(F, "LblCptApt")(No).Text)
                   F.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Display: the cell size page widens the grid's cells; next and previous page move the
    ''' first column shown and back.
    ''' </summary>
    <Fact>
    Public Sub Display_CellSizeWidensTheCells_PagesMoveTheFirstColumn()
        Ui.Run(Sub()
                   Dim Largeur = WindowsApplication.My.Settings.LarBttnFormAll, Étirer = WindowsApplication.My.Settings.EtirCellA
                   Dim Taille = OBase.BttnAllLLc_Lar, Police = OBase.TailleFontAllBttnLLc
                   Ouvrir("H17bAff", 1)
                   Dim Main = OBase.FormParent
                   Dim Cellule = Function() Ui.Champ(Of Button(,))(OBase.FormAll, "BttnLLC")(OBase.DebColAll + 2, 0).Width
                   Dim Avant = Cellule()
                   Try
                       Clic(Main, "TSMI_TailleCellule_Click")
                       With OBase.FormPar.TrackBarZoomCell
                           .Value = Math.Min(.Maximum, .Value + 20)
                       End With
                       Clic(OBase.FormPar, "BttnZoomCellOk_Click")
                       Assert.True(Cellule() > Avant)
                   Finally
                       WindowsApplication.My.Settings.LarBttnFormAll = Largeur : WindowsApplication.My.Settings.EtirCellA = Étirer
                       OBase.BttnAllLLc_Lar = Taille : OBase.TailleFontAllBttnLLc = Police
                   End Try
                   Dim Première = OBase.DebColAll
                   Clic(Main, "TSMI_PageSuiv_Click")
                   Assert.True(OBase.DebColAll > Première)
                   Clic(Main, "TSMI_PagePréc_Click")
                   Assert.Equal(Première, OBase.DebColAll)
               End Sub)
    End Sub
End Class
