Imports WindowsApplication

''' <summary>
''' Planning > Distribution (the planning's distribution window) opened from the model view.
''' </summary>
Public Class DistributionTests
    ''' <summary>
    ''' With the staff on the planning, the session reopened on its model view (as Session >
    ''' Open model does, the planning not built): Planning > Distribution opens the window.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PlanningDistribution_FromTheReopenedModelView_Opens(Hebdo As Boolean)
        Dim Ouverte As Boolean
        Ui.Run(Sub()
                   Dim Main = ModelGridTests.Session("21Distrib" & Hebdo.ToString, Hebdo)
                   Ui.Appel(Main, "INIT_TYPE_SESSION")
                   Main.Ouvrir_Modèle(False)
                   Assert.False(OBase.ModAll)
                   Ui.Menu("TSMI_DistributAll_Click")
                   Ouverte = If(Hebdo, CType(BBase.MorfDAS, Form), OBase.FormDAS) IsNot Nothing
               End Sub)
        Assert.True(Ouverte)
    End Sub
End Class
