Imports WindowsApplication
Imports System.Reflection

''' <summary>
''' The monthly mode's session jobs, behind the expiry gate: the Session menu's own handlers
''' create and open sessions, the task and staff lists are filled through the routines their
''' windows call, and the planning rules are run on the data so made.
''' </summary>
Public Class MonthlySessionTests
    Private Const Priv As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ' Runs a Session menu handler of the main window, the file dialog answered with Nom.
    Private Shared Sub Menu(Handler As String, Nom As String)
        Ui.Fichier = Nom
        OBase.FormParent.GetType().GetMethod(Handler, Priv).Invoke(OBase.FormParent, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Tâche(Nom As String) As Stc_Vac
        Dim V As New Stc_Vac
        V.NomVac = Nom
        Return V
    End Function

    Private Shared Function Agent(Nom As String, Prénom As String) As Stc_Dgt
        Dim D As New Stc_Dgt
        D.Init()
        D.NomDgt = Nom : D.PrenomDgt = Prénom
        Return D
    End Function

    ''' <summary>Session > Create makes the session's files in the data folder and puts it in use.</summary>
    <Fact>
    Public Sub CreateSession_MakesTheSessionFiles_AndPutsItInUse()
        Dim Dossier As String = Nothing
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "Creation")
                   Dossier = OBase.Rep_RePlan.TrimEnd("\"c, "/"c)
                   Assert.Equal("Creation", OBase.NomSessEnCours)
                   Assert.False(OBase.CycleHebdo)
               End Sub)
        Assert.True(File.Exists(Path.Combine(Dossier, "Creation.zoz")))
        For Each Ext In {".dgt", ".blp", ".byc", ".qta", ".qty", ".clr"}
            Assert.True(File.Exists(Path.Combine(Dossier, "Creation", "Creation" & Ext)), Ext)
        Next
        Assert.True(File.Exists(Path.Combine(Dossier, "TList2L.vac")))
    End Sub

    ''' <summary>A name already used is refused with the program's own message, and the session in use stays.</summary>
    <Fact>
    Public Sub CreateSession_WithAUsedName_IsRefused()
        Dim Avant As Integer
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "Doublon")
                   Menu("Créer_Session_Click", "Autre")
                   Avant = Ui.Vus.Count
                   Menu("Créer_Session_Click", "Doublon")
                   Assert.Equal("Autre", OBase.NomSessEnCours)
               End Sub)
        Assert.Contains(Ui.Vus.Skip(Avant), Function(V) V.Contains(LBase.Cette_session_existe_Txt))
    End Sub

    ''' <summary>
    ''' A task and a staff member added as their windows add them are written to the files: the
    ''' staff member stays with his session, and both come back when it is opened again.
    ''' </summary>
    <Fact>
    Public Sub AddedTaskAndStaff_ComeBackWhenTheSessionIsOpenedAgain()
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "Equipe")
                   OBase.ClsVac.AjoutVac(Tâche("MAT"))
                   OBase.ClsDgt.AjoutDgt(Agent("MARTIN", "Paul"), True)
                   Dim Chemin = WindowsApplication.My.Settings.FicDeLastSess
                   Menu("Créer_Session_Click", "Voisine")
                   Assert.Equal(-1, OBase.ClsDgt.Index_LstDgt("MARTIN", "Paul"))
                   Menu("Ouvrir_SessionPlanning_Click", Chemin)
                   Assert.Equal("Equipe", OBase.NomSessEnCours)
                   Assert.True(OBase.ClsDgt.Index_LstDgt("MARTIN", "Paul") >= 0)
                   Assert.True(OBase.ClsVac.Index_LstVac("MAT") >= 0)
               End Sub)
    End Sub

    ''' <summary>
    ''' The planning cell rule: a task the staff member does not hold is announced as not suiting
    ''' him and is kept only once forced (answered yes here), forced in the block file; clearing
    ''' the cell passes no rule and unforces it.
    ''' </summary>
    <Fact>
    Public Sub PlacingATask_TheStaffLacks_IsAnnouncedAndOnlyForced_ClearingPassesNoRule()
        Dim Avant, Après As Integer
        Dim Posé, Vidé, ForcéLu, ForcéVidé As Boolean
        Dim TâcheLue As String = Nothing
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "Regles")
                   OBase.ClsVac.AjoutVac(Tâche("SOIR"))
                   OBase.ClsDgt.AjoutDgt(Agent("BERNARD", "Luc"), True)
                   With OBase.ClsAll
                       .IdDgt_Lin(0) = OBase.ClsDgt.Index_LstDgt("BERNARD", "Luc")
                       ' Row 0 of the grid's first week stands for row 0 of the session's first block.
                       For Jour = 0 To 6 : .LLcPln(Jour, 0).RefCll.Init(Jour, 0, 1) : Next
                       .LLcPln(5, 0).IdTask = OBase.ClsVac.Id_TouVa
                       .LLcPln(5, 0).DDispo = True
                       .LLcPln(5, 0).CRespect = True
                       .LLcPln(5, 0).LLcMaxMns = 24 * 60
                       Avant = Ui.Vus.Count
                       Posé = .MAJ_LLCLL(5, 0, OBase.ClsVac.Index_LstVac("SOIR"), False)
                       ' Read back from the session's block file.
                       Dim Lu = New Cls_BLC(OBase.ClsBlp.Nom_FiBlc, True).TabBlc(1).TabCll(5, 0)
                       TâcheLue = Lu.NomVac.Trim : ForcéLu = Lu.CllForcée
                       Après = Ui.Vus.Count
                       Vidé = .MAJ_LLCLL(5, 0, OBase.ClsVac.Id_TouVa, False)
                       ForcéVidé = .LLcPln(5, 0).Forced
                   End With
               End Sub)
        Dim Vus = Ui.Vus.Skip(Avant).Take(Après - Avant).ToList()
        Assert.Contains(Vus, Function(V) V.Contains("[ SOIR ] " & LBase.Ne_convient_pas_pour_Txt & "Luc BERNARD."))
        Assert.Contains(Vus, Function(V) V.Contains(LBase.VoulezVous_Forcer_Txt))
        Assert.True(Posé)
        Assert.Equal("SOIR", TâcheLue)
        Assert.True(ForcéLu)
        Assert.True(Vidé)
        Assert.False(ForcéVidé)
        Assert.Equal(Après, Ui.Vus.Count)
    End Sub

    ' Writes the file anew with records of an earlier version's layout, as that version left it.
    Private Shared Sub ÉcrireAncien(Chemin As String, Records As IEnumerable(Of ValueType))
        File.Delete(Chemin)
        Dim N = FreeFile()
        FileOpen(N, Chemin, OpenMode.Binary)
        For Each R In Records : FilePut(N, R) : Next
        FileClose(N)
    End Sub

    ''' <summary>
    ''' Opening a session whose staff file is still in the old layout converts it, and leaves the
    ''' staff files of the other sessions, already in the current layout, as they are.
    ''' </summary>
    <Fact>
    Public Sub OpeningASessionWithAnOldStaffFile_KeepsTheOtherSessionsStaff()
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "i24DgtAncien")
                   Dim Ancienne = WindowsApplication.My.Settings.FicDeLastSess
                   Dim FiDgt = OBase.ClsDgt.Nom_FiDgt
                   Menu("Créer_Session_Click", "i24DgtGarde")
                   OBase.ClsDgt.AjoutDgt(Agent("MARTIN", "Paul"), True)
                   Dim Gardée = WindowsApplication.My.Settings.FicDeLastSess
                   Dim Old As New Stc_OldDgt
                   Old.Init()
                   Old.NomDgt = "ANCIEN" : Old.PrenomDgt = "Jean"
                   ÉcrireAncien(FiDgt, {Old})
                   Menu("Ouvrir_SessionPlanning_Click", Ancienne)
                   Menu("Ouvrir_SessionPlanning_Click", Gardée)
                   Assert.Equal("i24DgtGarde", OBase.NomSessEnCours)
                   Assert.True(OBase.ClsDgt.Index_LstDgt("MARTIN", "Paul") >= 0)
               End Sub)
    End Sub

    ''' <summary>
    ''' Opening a session whose service file is still in the old layout converts it, and leaves the
    ''' service files of the other sessions, already in the current layout, as they are.
    ''' </summary>
    <Fact>
    Public Sub OpeningASessionWithAnOldServiceFile_KeepsTheOtherSessionsServices()
        Dim Avant As String() = Nothing, Après As String() = Nothing
        Ui.Run(Sub()
                   Menu("Créer_Session_Click", "i24GntAncien")
                   Dim Ancienne = WindowsApplication.My.Settings.FicDeLastSess
                   Menu("Créer_Session_Click", "i24GntGarde")
                   Dim Gardée = WindowsApplication.My.Settings.FicDeLastSess
                   Avant = OBase.ClsGnt.lstGnt.Select(Function(G) G.NomGnt.Trim()).ToArray()
                   Dim Olds As New List(Of ValueType)
                   For I = 0 To 9
                       Dim Old As New Stc_OldGnt
                       Old.Init("Ancien" & I)
                       Olds.Add(Old)
                   Next
                   ÉcrireAncien(Ancienne, Olds)
                   Menu("Ouvrir_SessionPlanning_Click", Ancienne)
                   Menu("Ouvrir_SessionPlanning_Click", Gardée)
                   Assert.Equal("i24GntGarde", OBase.NomSessEnCours)
                   Après = OBase.ClsGnt.lstGnt.Select(Function(G) G.NomGnt.Trim()).ToArray()
               End Sub)
        Assert.Equal(Avant, Après)
    End Sub
End Class
