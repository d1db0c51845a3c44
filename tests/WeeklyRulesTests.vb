Imports WindowsApplication

''' <summary>
''' The weekly model grid's cell rule (Kls_Yll.MAJ_LLCLL), which Morf_YLL runs when a task is
''' dropped on a cell, on the weekly example session opened as its model.
''' </summary>
Public Class WeeklyRulesTests
    ' Le jour de la colonne Col requiert la tâche Nom, puis la liste des requises est refaite.
    Private Shared Sub Exiger(Col As Integer, Nom As String)
        Dim Id = BBase.KlsYll.IdGnt_Col(Col)
        Dim G = BBase.Klsgnt.lstGnt(Id)
        G.PrsReq(G.NbrDeReq).NomReq = Nom
        G.NbrDeReq += 1
        BBase.Klsgnt.lstGnt(Id) = G
        BBase.KlsYll.ACTU_PrsPln(Col)
    End Sub

    ''' <summary>
    ''' A required task the staff member holds for the cycle is accepted with no message, written
    ''' in the model cell and counted on his line.
    ''' </summary>
    <Fact>
    Public Sub PlacingAHeldRequiredTask_IsAcceptedSilentlyAndCounted()
        Dim Posé As Boolean, Tâche, TotalAvant, TotalAprès, Avant, Après, M As Integer
        Ui.Run(Sub()
                   ExampleTests.Préparer("RegSem", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelMORFImport(0)
                   Main.Ouvrir_Modèle_Morf(False)
                   Dim Lin = Enumerable.Range(0, OBase.LiDYllMax).First(Function(L) BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(L)).NomDgt.Trim = "BERNARD")
                   Dim Col = BBase.EcarKren
                   M = BBase.Klsvac.Index_LstVak("M")
                   ' BERNARD reçoit l'aptitude M pour le cycle.
                   Dim D = BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(Lin))
                   D.AcqForCyc(D.Nbr_AcqCyc).NomAcq = BBase.Klsvac.LstVak(M).NomVac
                   D.Nbr_AcqCyc += 1
                   BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(Lin)) = D
                   Exiger(Col, "M")
                   With BBase.KlsYll
                       TotalAvant = .LLcPln(OBase.ColMaxYll, Lin).ComptT
                       Avant = Ui.Vus.Count
                       Posé = .MAJ_LLCLL(Col, Lin, M)
                       Tâche = .LLcPln(Col, Lin).IdTask
                       .MAJALL_Compt()
                       TotalAprès = .LLcPln(OBase.ColMaxYll, Lin).ComptT
                       Après = Ui.Vus.Count
                   End With
               End Sub)
        Assert.True(Posé)
        Assert.Equal(M, Tâche)
        Assert.Equal(TotalAvant + 60, TotalAprès)
        Assert.Equal(Avant, Après)
    End Sub
End Class
