Imports WindowsApplication

''' <summary>
''' Planning > Distribution (the planning's distribution window) opened from the model view.
''' </summary>
Public Class DistributionTests
    ''' <summary>
    ''' With a staff member on the planning, the session reopened on its model view (as Session >
    ''' Open model does, the planning not built): Planning > Distribution opens the window.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PlanningDistribution_FromTheReopenedModelView_Opens(Hebdo As Boolean)
        Dim Ouverte As Boolean
        Ui.Run(Sub()
                   ExampleTests.Préparer("21Distrib" & Hebdo.ToString, Hebdo)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   If Hebdo Then Main.ModelMORFImport(0) : Main.Ouvrir_MorfDgt(0) Else Main.ModelFORMImport(0) : Main.Ouvrir_FormDgt(0)
                   Ui.Appel(If(Hebdo, CType(BBase.MorfDgt, Form), OBase.FormDgt), "BttnIntegrer_Click", Nothing, EventArgs.Empty)
                   Ui.Appel(Main, "INIT_TYPE_SESSION")
                   Main.Ouvrir_Modèle(False)
                   Assert.False(OBase.ModAll)
                   Ui.Menu("TSMI_DistributAll_Click")
                   Ouverte = If(Hebdo, CType(BBase.MorfDAS, Form), OBase.FormDAS) IsNot Nothing
               End Sub)
        Assert.True(Ouverte)
    End Sub
End Class
