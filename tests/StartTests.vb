Imports WindowsApplication

Public Class StartTests
    ''' <summary>
    ''' The start makes Form_AIN the main window; the expiry notice shows first, and without a
    ''' licence the session menus stay locked.
    ''' </summary>
    <Fact>
    Public Sub Start_ShowsExpiryNotice_AndLocksSessionMenus()
        Ui.Run(Sub()
                   Dim Main = TryCast(OBase.FormParent, Form_AIN)
                   Assert.NotNull(Main)
                   Assert.True(Main.Visible)
                   Assert.False(Main.TSMI_CréerSession.Enabled)
                   Assert.False(Main.TSMI_ImportExemple.Enabled)
               End Sub)
        Assert.Contains(Ui.Vus, Function(V) V.Contains(LBase.Expiration_Txt))
    End Sub

    ''' <summary>Session > Exit closes the program, and the settings are written.</summary>
    <Fact>
    Public Sub Exit_ClosesTheProgram_AndWritesTheSettings()
        Ui.Run(Sub() CType(OBase.FormParent, Form_AIN).TSMI_Exit.PerformClick())
        Assert.True(Ui.Fermé.WaitOne(60000), String.Join(" ; ", Ui.Vus))
        ' The tests run with a home of their own, so any settings file in it was written by this exit.
        Assert.NotEmpty(Directory.GetFiles(Environ("HOME"), "user.config", SearchOption.AllDirectories))
    End Sub
End Class
