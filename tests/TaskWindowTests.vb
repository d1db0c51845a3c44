Imports WindowsApplication

''' <summary>
''' The tasks window (Windows > Tasks) through its own name box and buttons, in both modes, and
''' Options > common slots of the weekly-cycle mode, which rebuilds that window.
''' </summary>
Public Class TaskWindowTests
    ' Attend la fin de l'analyse de la fenêtre des normes (les boutons la refusent pendant), tape
    ' Nom dans la boîte des noms de la fenêtre puis presse son bouton Bouton (s'il y en a un).
    Private Shared Sub Saisir(Fenêtre As Form, Nom As String, Optional Bouton As String = Nothing)
        Dim Fin = Now.AddSeconds(30)
        Do While If(BBase.MorfGnt?.TestEnCours, False) Or If(OBase.FormGnt?.TestEnCours, False)
            If Now > Fin Then Throw New TimeoutException()
            Application.DoEvents()
        Loop
        Fenêtre.Controls.Find("ComboVac", True).Single().Text = Nom
        If Bouton Is Nothing Then Return
        Dim B = CType(Fenêtre.Controls.Find(Bouton, True).Single(), Button)
        Assert.True(B.Visible, Bouton)
        B.PerformClick()
    End Sub

    ' Les noms de la liste des tâches, et le fichier des tâches lu en texte.
    Private Shared Function Liste(Hebdo As Boolean) As String()
        If Hebdo Then Return BBase.Klsvac.LstVak.Select(Function(V) V.NomVac.Trim()).ToArray()
        Return OBase.ClsVac.lstVac.Select(Function(V) V.NomVac.Trim()).ToArray()
    End Function

    Private Shared Function Fichier(Hebdo As Boolean) As String
        Return Text.Encoding.ASCII.GetString(File.ReadAllBytes(If(Hebdo, BBase.Klsvac.Nom_FiVac, OBase.ClsVac.Nom_FiVac)))
    End Function

    ' La fenêtre des tâches (menu Tâches) sur la session exemple importée sous le nom Nom.
    Private Shared Function Exemple(Nom As String, Hebdo As Boolean) As Form
        ExampleTests.Préparer(Nom & If(Hebdo, "H", "M"), Hebdo)
        Dim Main = CType(OBase.FormParent, Form_AIN)
        If Hebdo Then Main.ModelMORFImport(0) Else Main.ModelFORMImport(0)
        Ui.Menu("TSMI_Tâches_Click")
        Return If(Hebdo, CType(BBase.MorfVac, Form), OBase.FormVac)
    End Function

    ''' <summary>
    ''' On the imported example session, a task typed in the window and added with its add button is in the task list and its
    ''' file; renamed, then removed with the window's buttons, the list and the file follow, and
    ''' each button returns (the font fitting that follows them used to spin for good).
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub AddRenameRemove_ThroughTheTasksWindow_ReachTheListAndItsFile(Hebdo As Boolean)
        Ui.Run(Sub()
                   Dim Fenêtre = Exemple("H13Taches", Hebdo)
                   Saisir(Fenêtre, "H13Garde", "BttnAjoutVac")
                   Assert.Contains("H13Garde", Liste(Hebdo))
                   Assert.Contains("H13Garde  ", Fichier(Hebdo))
                   Saisir(Fenêtre, "H13Garde")
                   Saisir(Fenêtre, "H13Veille", "BttnRenomVac")
                   Assert.Contains("H13Veille", Liste(Hebdo))
                   Assert.DoesNotContain("H13Garde", Liste(Hebdo))
                   Assert.Contains("H13Veille ", Fichier(Hebdo))
                   Saisir(Fenêtre, "H13Veille", "BttnSupprVac")
                   Assert.DoesNotContain("H13Veille", Liste(Hebdo))
                   Assert.DoesNotContain("H13Veille", Fichier(Hebdo))
               End Sub)
    End Sub

    ''' <summary>
    ''' In both modes, on the imported example session, three tasks added in the tasks window; A26
    ''' then C26 given B26 as the first exclusion of their first band row: B26 takes both back,
    ''' C26 in its second band row, and both are in B26's exclusion list (the band level that the
    ''' save's band filtering recomputed was lost with a copy of the task, and C26 was left out).
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub TwoTasksExcludingAThird_ThroughTheBandBoxes_AreBothInItsExclusions(Hebdo As Boolean)
        Ui.Run(Sub()
                   Dim Fenêtre = Exemple("H26Bandes", Hebdo)
                   For Each Nom In {"A26", "B26", "C26"}
                       Saisir(Fenêtre, Nom, "BttnAjoutVac")
                   Next
                   For Each Nom In {"A26", "C26"}
                       Saisir(Fenêtre, Nom)
                       Ui.Champ(Of ComboBox(,))(Fenêtre, "ComboBan")(0, 0).Text = "B26"
                   Next
                   Dim Exclues As Integer()
                   If Hebdo Then
                       Exclues = BBase.Klsvac.RightExc(BBase.Klsvac.Index_LstVak("B26")).Select(Function(E) E.VidExc).ToArray()
                   Else
                       Exclues = OBase.ClsVac.RightExc(OBase.ClsVac.Index_LstVac("B26")).Select(Function(E) E.VidExc).ToArray()
                   End If
                   Assert.Equal({"A26", "C26"}, Exclues.Select(Function(I) Liste(Hebdo)(I)).ToArray())
               End Sub)
    End Sub

    ''' <summary>
    ''' In both modes, on the imported example session (planning view), the task N renamed in the
    ''' tasks window to a name far longer than the others: the window fits the model's cell font
    ''' again, so that this name fits the model cell width, and the cell height is one line at that
    ''' font (the fitting read the stale Size of its hidden button: the weekly mode fitted the first
    ''' name, the monthly mode kept the old height).
    ''' </summary>
    <Fact>
    Public Sub LongTaskName_ThroughTheTasksWindow_RefitsTheModelCells()
        Ui.Run(Sub()
                   For Each Hebdo In {False, True}
                       Dim Fenêtre = Exemple("H20Cellule", Hebdo)
                       Saisir(Fenêtre, "N")
                       Saisir(Fenêtre, "Veille", "BttnRenomVac")
                       ' Measured as the window measures: a flat button that fits its text.
                       Dim Mesure As New Button With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlatStyle = FlatStyle.Flat,
                           .Text = "Veille", .Font = New Drawing.Font("century", OBase.TailleFontYllBttnLLc)}
                       Assert.InRange(Mesure.PreferredSize.Width, 1, OBase.BttnYllLLc_Lar)
                       Mesure.Text = "A"
                       Assert.Equal(Mesure.PreferredSize.Height, OBase.BttnYllLLc_Hau)
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Weekly-cycle mode, on the imported example session, Options > common slots ticked then
    ''' unticked: the setting follows and the rebuilt tasks window is shown each time.
    ''' </summary>
    <Fact>
    Public Sub CommonSlots_ToggledTwice_LeavesTheTasksWindowShown()
        Ui.Run(Sub()
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Dim Avant = WindowsApplication.My.Settings.CrenEnCom
                   Try
                       ExampleTests.Préparer("H13Creneaux", True)
                       Main.ModelMORFImport(0)
                       For Each Coché In {Not Avant, Avant}
                           Main.TSMI_CrenEnCom.Checked = Coché
                           Ui.Menu("TSMI_CrenEnCom_Click")
                           Assert.Equal(Coché, WindowsApplication.My.Settings.CrenEnCom)
                           Assert.True(BBase.MorfVac.Visible)
                       Next
                   Finally
                       If BBase.MorfVac IsNot Nothing Then BBase.MorfVac.Close()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Weekly-cycle mode, the example session's model: a skill ticked in the staff window is
    ''' stored, and the hours chart redrawn after it takes the example tasks' durations, which
    ''' their slot hours hold (a duration longer than its slot hours threw there).
    ''' </summary>
    <Fact>
    Public Sub WeeklyStaffWindow_SkillTickedOnTheExample_IsStored()
        Ui.Run(Sub()
                   ExampleTests.Préparer("H13Competence", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelMORFImport(0)
                   Main.Ouvrir_Modèle_Morf(False)
                   Ui.Menu("TSMI_Personnel_Click")
                   Dim Id = BBase.Klsdgt.lstDgt.FindIndex(Function(D) D.NomDgt.Trim() = "BERNARD")
                   BBase.MorfDgt.Montrer_Fiche(Id)
                   Assert.False(BBase.MorfDgt.CheckV(0).Checked)
                   BBase.MorfDgt.CheckV(0).Checked = True
                   Assert.True(BBase.Klsdgt.lstDgt(Id).VakApt(0).AcqPourCyc)
               End Sub)
    End Sub

    ''' <summary>
    ''' Weekly-cycle mode, the example session's model: seventeen tasks added and activated in the
    ''' tasks window make twenty active tasks; BERNARD ticked for all twenty in the staff window,
    ''' then that window shown with its task lists (FDgtPrime off) lists twenty tasks, one a row.
    ''' </summary>
    <Fact>
    Public Sub WeeklyStaffWindow_AllTwentyTasksHeld_IsShownWithTheTaskLists()
        Dim Tenues As Integer, Listées As String() = Nothing
        Ui.Run(Sub()
                   Dim Prime = WindowsApplication.My.Settings.FDgtPrime
                   Try
                       Dim Fenêtre = Exemple("H24Vingt", True)
                       For k = 1 To 17
                           Saisir(Fenêtre, "T" & k.ToString("00"), "BttnAjoutVac")
                           Do While BBase.MorfGnt IsNot Nothing AndAlso BBase.MorfGnt.TestEnCours
                               Application.DoEvents()
                           Loop
                           Ui.Appel(Fenêtre, "BttnActiver_Click", Nothing, EventArgs.Empty)
                       Next
                       Assert.Equal(19, BBase.Klsvac.RangDerAct)
                       CType(OBase.FormParent, Form_AIN).Ouvrir_Modèle_Morf(False)
                       WindowsApplication.My.Settings.FDgtPrime = True
                       Ui.Menu("TSMI_Personnel_Click")
                       Dim Id = BBase.Klsdgt.lstDgt.FindIndex(Function(D) D.NomDgt.Trim() = "BERNARD")
                       BBase.MorfDgt.Montrer_Fiche(Id)
                       For i = 0 To 19
                           BBase.MorfDgt.CheckV(i).Focus()
                           BBase.MorfDgt.CheckV(i).Checked = True
                       Next
                       Tenues = BBase.Klsdgt.lstDgt(Id).Nbr_AcqCyc
                       BBase.MorfDgt.Close()
                       WindowsApplication.My.Settings.FDgtPrime = False
                       Ui.Menu("TSMI_Personnel_Click")
                       BBase.MorfDgt.Montrer_Fiche(Id)
                       Dim Listes = Ui.Champ(Of ComboBox())(BBase.MorfDgt, "ComboAcq")
                       Listées = Listes.Select(Function(C) C.Text.Trim()).ToArray()
                   Finally
                       If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Close()
                       WindowsApplication.My.Settings.FDgtPrime = Prime
                   End Try
               End Sub)
        Assert.Equal(20, Tenues)
        Assert.Equal(20, Listées.Count(Function(T) T <> "" And T <> "..."))
    End Sub
End Class
