Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' Session > Import example: the example sessions shipped in the resources are written over the
''' session's files, then the session reopens on them.
''' </summary>
Public Class ExampleTests
    Private Shared Sub Appel(Nom As String)
        OBase.FormParent.GetType().GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(OBase.FormParent, Nothing)
    End Sub

    ' Prépare une session du mode choisi comme Session > Créer le fait (mode réglé comme Form_PAR.BttnLongOk).
    Friend Shared Sub Préparer(Nom As String, Hebdo As Boolean)
        WindowsApplication.My.Settings.MainBase = Not Hebdo
        WindowsApplication.My.Settings.FicDeLastSess = OBase.Rep_RePlan & Nom & If(Hebdo, OBase.Extens_FiTng, OBase.Extens_FiGnt)
        Appel("INIT_TYPE_SESSION")
        If Hebdo Then
            BBase.Klsvac = New BBase.Kls_Vac
            Appel("PREPARER_SESSION_MORF")
        Else
            OBase.ClsVac = New OBase.Cls_Vac
            Appel("PREPARER_SESSION_FORM")
        End If
    End Sub

    <Fact>
    Public Sub ImportExample_Monthly_OpensTheExampleSession()
        Ui.Run(Sub()
                   Préparer("ExMens", False)
                   ' Le thème de la session vient de la ressource Thèmes.
                   Assert.NotEmpty(OBase.QlsClr.lstClr)
                   CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
                   For Each T In {"M", "S", "N"}
                       Assert.Contains(OBase.ClsVac.lstVac, Function(V) V.NomVac.Trim() = T)
                   Next
                   ' The example's three tasks are active in the session that imported them.
                   Assert.Equal(2, OBase.ClsVac.RangDerAct)
                   Assert.Equal({"BERNARD", "MARTIN", "PETIT"}, OBase.ClsDgt.lstDgt.Select(Function(D) D.NomDgt.Trim()).OrderBy(Function(N) N))
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportExample_Weekly_OpensTheExampleSession()
        Ui.Run(Sub()
                   Préparer("ExHebdo", True)
                   Assert.True(OBase.CycleHebdo)
                   CType(OBase.FormParent, Form_AIN).ModelMORFImport(0)
                   For Each T In {"M", "S", "N"}
                       Assert.Contains(BBase.Klsvac.LstVak, Function(V) V.NomVac.Trim() = T)
                   Next
                   Assert.Equal(2, BBase.Klsvac.RangDerAct)
                   Assert.Equal({"BERNARD", "MARTIN", "PETIT"}, BBase.Klsdgt.lstDgt.Select(Function(D) D.NomDgt.Trim()).OrderBy(Function(N) N))
               End Sub)
    End Sub
End Class
