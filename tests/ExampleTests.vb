Imports System.Reflection
Imports WindowsApplication

''' <summary>
''' Session > Import example: the example sessions shipped in the resources are written over the
''' session's files, then read back by the session's own classes.
''' </summary>
Public Class ExampleTests
    Private Shared Sub Appel(Nom As String)
        OBase.FormParent.GetType().GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(OBase.FormParent, Nothing)
    End Sub

    ' Prépare une session du mode choisi comme Session > Créer le fait (mode réglé comme Form_PAR.BttnLongOk).
    Private Shared Sub Préparer(Nom As String, Hebdo As Boolean)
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
    Public Sub ImportExample_Monthly_WritesTheFiles_AndTheSessionReadsThem()
        Ui.Run(Sub()
                   Préparer("ExMens", False)
                   ' Le thème de la session vient de la ressource Thèmes.
                   Assert.NotEmpty(OBase.QlsClr.lstClr)
                   CType(OBase.FormParent, Form_AIN).Import_ModèlMens_01()
                   Assert.True(File.Exists(OBase.ClsDgt.Nom_FiDgt & "_Back"))
                   Assert.Equal(CLng(WindowsApplication.My.Resources.RePlan4Secu1Mod1byc.Length), New FileInfo(OBase.ClsByc.Nom_FiBlc).Length)
                   OBase.ClsVac = New OBase.Cls_Vac
                   OBase.ClsDgt = New OBase.Cls_Dgt(OBase.NomSessEnCours)
                   Assert.Equal(OBase.SemParCyc, OBase.ClsVac.lstVac(0).Inactiv)
                   Assert.Contains(OBase.ClsVac.lstVac, Function(V) V.NomVac.Trim() = "M")
                   Assert.Contains(OBase.ClsDgt.lstDgt, Function(D) D.NomCoD.Trim() = "MARTIN")
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportExample_Weekly_WritesTheFiles_AndTheSessionReadsThem()
        Ui.Run(Sub()
                   Préparer("ExHebdo", True)
                   Assert.True(OBase.CycleHebdo)
                   CType(OBase.FormParent, Form_AIN).Import_ModèlEduc_01()
                   Assert.True(File.Exists(BBase.Klsdgt.Nom_FiDgt & "_Back"))
                   Assert.Equal(CLng(WindowsApplication.My.Resources.RePlanEduc1byk.Length), New FileInfo(BBase.KlsByk.Nom_FiBlc).Length)
                   BBase.Klsvac = New BBase.Kls_Vac
                   BBase.Klsdgt = New BBase.Kls_dgt(OBase.NomSessEnCours)
                   Assert.Contains(BBase.Klsvac.LstVak, Function(V) V.NomVac.Trim() = "M")
                   Assert.Contains(BBase.Klsdgt.lstDgt, Function(D) D.NomCoD.Trim() = "MARTIN")
               End Sub)
    End Sub
End Class
