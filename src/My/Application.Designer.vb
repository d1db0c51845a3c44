Namespace My

    ' The start: Form_AIN is the main window, and My.Settings are written when the program exits.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            ' On first start the session and back-up folders are the user's own, with no drive letter.
            ' This runs before OBase and BBase are first used, since their data objects open the
            ' session that FicDeLastSess names.
            If My.Settings.FirstStart Then
                My.Settings.RepParDef = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "2LPlan") & IO.Path.DirectorySeparatorChar
                My.Settings.RepBackUp = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "2LBackUp") & IO.Path.DirectorySeparatorChar
                My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & OBase.Extens_Fi0Gnt
            End If
            Me.MainForm = Global.WindowsApplication.Form_AIN
        End Sub
    End Class
End Namespace
