Imports WindowsApplication

Public Class DialogTests
    ''' <summary>MonDial_Ok shows the program's own dialog with its title and text and returns on OK.</summary>
    <Fact>
    Public Sub MonDial_Ok_ShowsTitleAndText_AndReturnsOnOk()
        Dim Avant = Ui.Vus.Count
        Ui.Run(Sub() OBase.MonDial_Ok("Titre du test", "Première ligne", "Seconde ligne", OBase.Ico_Information))
        Assert.Contains("Titre du test|Première ligne|Seconde ligne", Ui.Vus.Skip(Avant))
    End Sub

    ''' <summary>Réponse_String hands back the text typed in the dialog, trimmed.</summary>
    <Fact>
    Public Sub Réponse_String_ReturnsTheTypedText()
        Dim Lu As String = Nothing
        Ui.ATaper = "  Session A  "
        Ui.Run(Sub() Lu = OBase.Réponse_String("Nom", "Tapez un nom"))
        Assert.Equal("Session A", Lu)
    End Sub

    ''' <summary>A yes/no question answered OK gives True.</summary>
    <Fact>
    Public Sub MonDial_OkCancel_AnsweredOk_IsTrue()
        Dim Lu As Boolean
        Ui.Run(Sub() Lu = OBase.MonDial_OkCancel("Question", "Continuer ?", "", OBase.Ico_Question))
        Assert.True(Lu)
    End Sub
End Class
