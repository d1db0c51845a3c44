Imports System.Reflection
Imports WindowsApplication

Public Class WeeklyModeTests
    ''' <summary>
    ''' In the weekly-cycle mode the cell window and the distribution window are Morf_LLy and
    ''' Morf_DYS, where the monthly mode has Form_LLy and Form_DYS, and they show the session's staff.
    ''' </summary>
    <Fact>
    Public Sub WeeklyMode_OpensMorfLLyAndMorfDys_WithTheSessionsStaff()
        Ui.Run(Sub()
                   ExampleTests.Préparer("Semaine", True)
                   Dim Main = CType(OBase.FormParent, Form_AIN)
                   Main.ModelMORFImport(0)
                   ' Session > Open model, past its file dialog.
                   Main.Ouvrir_Modèle_Morf(False)
                   Assert.True(OBase.CycleHebdo)
                   Assert.Null(OBase.FormLLy)
                   Assert.Contains(Ui.Tous(BBase.MorfLLy), Function(C) C.Text.Contains("BERNARD"))
                   ' Model > Distribution.
                   Main.GetType().GetMethod("TSMI_DistributYll_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Nothing, EventArgs.Empty})
                   Assert.Null(OBase.FormDYS)
                   Dim Textes = Ui.Tous(BBase.MorfDYS).Select(Function(C) C.Text).ToList()
                   For Each Nom In {"BERNARD", "MARTIN", "PETIT"}
                       Assert.Contains(Nom, Textes)
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' The weekly statistics window, opened by the staff window's global button: "current week"
    ''' shows this week, Monday to Sunday.
    ''' </summary>
    <Fact>
    Public Sub WeeklyStatistics_CurrentWeek_RunsFromMondayToSunday()
        Dim Du, Au As Date
        Ui.Run(Sub()
                   Dim Main = ModelGridTests.Session("Stats", True)
                   Main.Ouvrir_MorfDgt(0)
                   Ui.Appel(BBase.MorfDgt, "Bttn_Glob_Click", Nothing, EventArgs.Empty)
                   Ui.Appel(BBase.MorfSta, "Bttn_EnCours_Click", Nothing, EventArgs.Empty)
                   Du = Ui.Champ(Of DateTimePicker)(BBase.MorfSta, "DTPPeriodDeb").Value
                   Au = Ui.Champ(Of DateTimePicker)(BBase.MorfSta, "DTPPeriodFin").Value
               End Sub)
        Assert.Equal(DayOfWeek.Monday, Du.DayOfWeek)
        Assert.Equal(DayOfWeek.Sunday, Au.DayOfWeek)
        Assert.InRange(Date.Today, Du.Date, Au.Date)
    End Sub
End Class
