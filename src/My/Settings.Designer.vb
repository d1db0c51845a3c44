Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2014-12-22")>  _
        Public Property DatRefOtt() As Date
            Get
                Return CType(Me("DatRefOtt"),Date)
            End Get
            Set
                Me("DatRefOtt") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("44")>  _
        Public Property MaxHebdoParDef() As Integer
            Get
                Return CType(Me("MaxHebdoParDef"),Integer)
            End Get
            Set
                Me("MaxHebdoParDef") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("c:\2LPlan\")>  _
        Public Property RepParDef() As String
            Get
                Return CType(Me("RepParDef"),String)
            End Get
            Set
                Me("RepParDef") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2100")>  _
        Public Property MnsDurLeg() As Integer
            Get
                Return CType(Me("MnsDurLeg"),Integer)
            End Get
            Set
                Me("MnsDurLeg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ChoixLangue() As Integer
            Get
                Return CType(Me("ChoixLangue"),Integer)
            End Get
            Set
                Me("ChoixLangue") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Dimanche")>  _
        Public Property Jour0() As String
            Get
                Return CType(Me("Jour0"),String)
            End Get
            Set
                Me("Jour0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Lundi")>  _
        Public Property Jour1() As String
            Get
                Return CType(Me("Jour1"),String)
            End Get
            Set
                Me("Jour1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Mardi")>  _
        Public Property Jour2() As String
            Get
                Return CType(Me("Jour2"),String)
            End Get
            Set
                Me("Jour2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Mercredi")>  _
        Public Property Jour3() As String
            Get
                Return CType(Me("Jour3"),String)
            End Get
            Set
                Me("Jour3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Jeudi")>  _
        Public Property Jour4() As String
            Get
                Return CType(Me("Jour4"),String)
            End Get
            Set
                Me("Jour4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendredi")>  _
        Public Property Jour5() As String
            Get
                Return CType(Me("Jour5"),String)
            End Get
            Set
                Me("Jour5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Samedi")>  _
        Public Property Jour6() As String
            Get
                Return CType(Me("Jour6"),String)
            End Get
            Set
                Me("Jour6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Fermé")>  _
        Public Property Jour7() As String
            Get
                Return CType(Me("Jour7"),String)
            End Get
            Set
                Me("Jour7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Férié")>  _
        Public Property Jour8() As String
            Get
                Return CType(Me("Jour8"),String)
            End Get
            Set
                Me("Jour8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Pont")>  _
        Public Property Jour9() As String
            Get
                Return CType(Me("Jour9"),String)
            End Get
            Set
                Me("Jour9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FullWE() As Boolean
            Get
                Return CType(Me("FullWE"),Boolean)
            End Get
            Set
                Me("FullWE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("21")>  _
        Public Property DebDeNuitHr() As Integer
            Get
                Return CType(Me("DebDeNuitHr"),Integer)
            End Get
            Set
                Me("DebDeNuitHr") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DebDeNuitMn() As Integer
            Get
                Return CType(Me("DebDeNuitMn"),Integer)
            End Get
            Set
                Me("DebDeNuitMn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("6")>  _
        Public Property FinDeNuitHr() As Integer
            Get
                Return CType(Me("FinDeNuitHr"),Integer)
            End Get
            Set
                Me("FinDeNuitHr") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FinDeNuitMn() As Integer
            Get
                Return CType(Me("FinDeNuitMn"),Integer)
            End Get
            Set
                Me("FinDeNuitMn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MessAttente() As Boolean
            Get
                Return CType(Me("MessAttente"),Boolean)
            End Get
            Set
                Me("MessAttente") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property InfoBulles() As Boolean
            Get
                Return CType(Me("InfoBulles"),Boolean)
            End Get
            Set
                Me("InfoBulles") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("c:\2LPlan\¹.gnt")>  _
        Public Property FicDeLastSess() As String
            Get
                Return CType(Me("FicDeLastSess"),String)
            End Get
            Set
                Me("FicDeLastSess") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SinceLastSess() As Boolean
            Get
                Return CType(Me("SinceLastSess"),Boolean)
            End Get
            Set
                Me("SinceLastSess") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("c:\2LBackUp\")>  _
        Public Property RepBackUp() As String
            Get
                Return CType(Me("RepBackUp"),String)
            End Get
            Set
                Me("RepBackUp") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FirstStart() As Boolean
            Get
                Return CType(Me("FirstStart"),Boolean)
            End Get
            Set
                Me("FirstStart") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property CalendAjust() As Integer
            Get
                Return CType(Me("CalendAjust"),Integer)
            End Get
            Set
                Me("CalendAjust") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("39")>  _
        Public Property ArchivAccess() As Integer
            Get
                Return CType(Me("ArchivAccess"),Integer)
            End Get
            Set
                Me("ArchivAccess") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FDgtPrime() As Boolean
            Get
                Return CType(Me("FDgtPrime"),Boolean)
            End Get
            Set
                Me("FDgtPrime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FGntPrime() As Boolean
            Get
                Return CType(Me("FGntPrime"),Boolean)
            End Get
            Set
                Me("FGntPrime") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property TransPage() As Integer
            Get
                Return CType(Me("TransPage"),Integer)
            End Get
            Set
                Me("TransPage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property TaillePage() As Integer
            Get
                Return CType(Me("TaillePage"),Integer)
            End Get
            Set
                Me("TaillePage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FormAllReduct() As Boolean
            Get
                Return CType(Me("FormAllReduct"),Boolean)
            End Get
            Set
                Me("FormAllReduct") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property FormYllReduct() As Boolean
            Get
                Return CType(Me("FormYllReduct"),Boolean)
            End Get
            Set
                Me("FormYllReduct") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CycleMens() As Boolean
            Get
                Return CType(Me("CycleMens"),Boolean)
            End Get
            Set
                Me("CycleMens") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ModCyclique() As Boolean
            Get
                Return CType(Me("ModCyclique"),Boolean)
            End Get
            Set
                Me("ModCyclique") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property LongDuCycle() As Integer
            Get
                Return CType(Me("LongDuCycle"),Integer)
            End Get
            Set
                Me("LongDuCycle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ColorBttn() As Boolean
            Get
                Return CType(Me("ColorBttn"),Boolean)
            End Get
            Set
                Me("ColorBttn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Violet")>  _
        Public Property Color0() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color0"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("YellowGreen")>  _
        Public Property Color1() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color1"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CornflowerBlue")>  _
        Public Property Color2() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color2"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Goldenrod")>  _
        Public Property Color3() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color3"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PowderBlue")>  _
        Public Property Color4() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color4"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("MistyRose")>  _
        Public Property Color5() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color5"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LightGreen")>  _
        Public Property Color6() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color6"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Thistle")>  _
        Public Property Color7() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color7"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color7") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("FloralWhite")>  _
        Public Property Color8() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color8"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color8") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkSalmon")>  _
        Public Property Color9() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color9"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color9") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LightSteelBlue")>  _
        Public Property Color10() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color10"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color10") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkKhaki")>  _
        Public Property Color11() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color11"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color11") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CadetBlue")>  _
        Public Property Color12() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color12"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color12") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("MediumPurple")>  _
        Public Property Color13() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color13"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color13") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("SandyBrown")>  _
        Public Property Color14() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color14"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color14") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LightSlateGray")>  _
        Public Property Color15() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color15"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color15") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LightPink")>  _
        Public Property Color16() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color16"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color16") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Lavender")>  _
        Public Property Color17() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color17"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color17") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkSeaGreen")>  _
        Public Property Color18() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color18"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color18") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PeachPuff")>  _
        Public Property Color19() As Global.System.Drawing.Color
            Get
                Return CType(Me("Color19"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Color19") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MainBase() As Boolean
            Get
                Return CType(Me("MainBase"),Boolean)
            End Get
            Set
                Me("MainBase") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("27")>  _
        Public Property MacroArchives() As Integer
            Get
                Return CType(Me("MacroArchives"),Integer)
            End Get
            Set
                Me("MacroArchives") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property MicroArchives() As Integer
            Get
                Return CType(Me("MicroArchives"),Integer)
            End Get
            Set
                Me("MicroArchives") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property TransPageMorf() As Integer
            Get
                Return CType(Me("TransPageMorf"),Integer)
            End Get
            Set
                Me("TransPageMorf") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property TaillePageMorf() As Integer
            Get
                Return CType(Me("TaillePageMorf"),Integer)
            End Get
            Set
                Me("TaillePageMorf") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ChoixThème() As Integer
            Get
                Return CType(Me("ChoixThème"),Integer)
            End Get
            Set
                Me("ChoixThème") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("45")>  _
        Public Property LarBttnFormAll() As Integer
            Get
                Return CType(Me("LarBttnFormAll"),Integer)
            End Get
            Set
                Me("LarBttnFormAll") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("45")>  _
        Public Property LarBttnFormYll() As Integer
            Get
                Return CType(Me("LarBttnFormYll"),Integer)
            End Get
            Set
                Me("LarBttnFormYll") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("45")>  _
        Public Property LarBttnMorfAll() As Integer
            Get
                Return CType(Me("LarBttnMorfAll"),Integer)
            End Get
            Set
                Me("LarBttnMorfAll") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("45")>  _
        Public Property LarBttnMorfYll() As Integer
            Get
                Return CType(Me("LarBttnMorfYll"),Integer)
            End Get
            Set
                Me("LarBttnMorfYll") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10000")>  _
        Public Property MaxSolChe() As Long
            Get
                Return CType(Me("MaxSolChe"),Long)
            End Get
            Set
                Me("MaxSolChe") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10000")>  _
        Public Property MyxSolChe() As Long
            Get
                Return CType(Me("MyxSolChe"),Long)
            End Get
            Set
                Me("MyxSolChe") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property MaxSolRet() As Integer
            Get
                Return CType(Me("MaxSolRet"),Integer)
            End Get
            Set
                Me("MaxSolRet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property MyxSolRet() As Integer
            Get
                Return CType(Me("MyxSolRet"),Integer)
            End Get
            Set
                Me("MyxSolRet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaUniWE() As Boolean
            Get
                Return CType(Me("OptaUniWE"),Boolean)
            End Get
            Set
                Me("OptaUniWE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyUniWE() As Boolean
            Get
                Return CType(Me("OptyUniWE"),Boolean)
            End Get
            Set
                Me("OptyUniWE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaVAD() As Boolean
            Get
                Return CType(Me("OptaVAD"),Boolean)
            End Get
            Set
                Me("OptaVAD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyVAD() As Boolean
            Get
                Return CType(Me("OptyVAD"),Boolean)
            End Get
            Set
                Me("OptyVAD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ModeDeepA() As Boolean
            Get
                Return CType(Me("ModeDeepA"),Boolean)
            End Get
            Set
                Me("ModeDeepA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ModeDeepY() As Boolean
            Get
                Return CType(Me("ModeDeepY"),Boolean)
            End Get
            Set
                Me("ModeDeepY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaMinARéal() As Boolean
            Get
                Return CType(Me("OptaMinARéal"),Boolean)
            End Get
            Set
                Me("OptaMinARéal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMinARéal() As Boolean
            Get
                Return CType(Me("OptyMinARéal"),Boolean)
            End Get
            Set
                Me("OptyMinARéal") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaEcarNeg() As Boolean
            Get
                Return CType(Me("OptaEcarNeg"),Boolean)
            End Get
            Set
                Me("OptaEcarNeg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyEcarNeg() As Boolean
            Get
                Return CType(Me("OptyEcarNeg"),Boolean)
            End Get
            Set
                Me("OptyEcarNeg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MaxEcarNeg() As Integer
            Get
                Return CType(Me("MaxEcarNeg"),Integer)
            End Get
            Set
                Me("MaxEcarNeg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MyxEcarNeg() As Integer
            Get
                Return CType(Me("MyxEcarNeg"),Integer)
            End Get
            Set
                Me("MyxEcarNeg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaMaxDeTouVa() As Boolean
            Get
                Return CType(Me("OptaMaxDeTouVa"),Boolean)
            End Get
            Set
                Me("OptaMaxDeTouVa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMaxDeTouVa() As Boolean
            Get
                Return CType(Me("OptyMaxDeTouVa"),Boolean)
            End Get
            Set
                Me("OptyMaxDeTouVa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaMaxDeWET() As Boolean
            Get
                Return CType(Me("OptaMaxDeWET"),Boolean)
            End Get
            Set
                Me("OptaMaxDeWET") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMaxDeWET() As Boolean
            Get
                Return CType(Me("OptyMaxDeWET"),Boolean)
            End Get
            Set
                Me("OptyMaxDeWET") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMaxDeWELC() As Boolean
            Get
                Return CType(Me("OptyMaxDeWELC"),Boolean)
            End Get
            Set
                Me("OptyMaxDeWELC") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMaxDeWECT() As Boolean
            Get
                Return CType(Me("OptyMaxDeWECT"),Boolean)
            End Get
            Set
                Me("OptyMaxDeWECT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Opt_Agrégat() As Boolean
            Get
                Return CType(Me("Opt_Agrégat"),Boolean)
            End Get
            Set
                Me("Opt_Agrégat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Opt_Mélange() As Boolean
            Get
                Return CType(Me("Opt_Mélange"),Boolean)
            End Get
            Set
                Me("Opt_Mélange") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property SeuilJrsConsec() As Integer
            Get
                Return CType(Me("SeuilJrsConsec"),Integer)
            End Get
            Set
                Me("SeuilJrsConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaCrenConsec() As Boolean
            Get
                Return CType(Me("OptaCrenConsec"),Boolean)
            End Get
            Set
                Me("OptaCrenConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyCrenConsec() As Boolean
            Get
                Return CType(Me("OptyCrenConsec"),Boolean)
            End Get
            Set
                Me("OptyCrenConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaMaxAmplit() As Boolean
            Get
                Return CType(Me("OptaMaxAmplit"),Boolean)
            End Get
            Set
                Me("OptaMaxAmplit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyMaxAmplit() As Boolean
            Get
                Return CType(Me("OptyMaxAmplit"),Boolean)
            End Get
            Set
                Me("OptyMaxAmplit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SamWorked() As Boolean
            Get
                Return CType(Me("SamWorked"),Boolean)
            End Get
            Set
                Me("SamWorked") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DimWorked() As Boolean
            Get
                Return CType(Me("DimWorked"),Boolean)
            End Get
            Set
                Me("DimWorked") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property TransPageForm() As Integer
            Get
                Return CType(Me("TransPageForm"),Integer)
            End Get
            Set
                Me("TransPageForm") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property TaillePageFormA() As Integer
            Get
                Return CType(Me("TaillePageFormA"),Integer)
            End Get
            Set
                Me("TaillePageFormA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("7")>  _
        Public Property TaillePageFormY() As Integer
            Get
                Return CType(Me("TaillePageFormY"),Integer)
            End Get
            Set
                Me("TaillePageFormY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DebAFocus() As Integer
            Get
                Return CType(Me("DebAFocus"),Integer)
            End Get
            Set
                Me("DebAFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FinAFocus() As Integer
            Get
                Return CType(Me("FinAFocus"),Integer)
            End Get
            Set
                Me("FinAFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DebYFocus() As Integer
            Get
                Return CType(Me("DebYFocus"),Integer)
            End Get
            Set
                Me("DebYFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FinYFocus() As Integer
            Get
                Return CType(Me("FinYFocus"),Integer)
            End Get
            Set
                Me("FinYFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property DebHFocus() As Integer
            Get
                Return CType(Me("DebHFocus"),Integer)
            End Get
            Set
                Me("DebHFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FinHFocus() As Integer
            Get
                Return CType(Me("FinHFocus"),Integer)
            End Get
            Set
                Me("FinHFocus") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property IDEnreg() As Integer
            Get
                Return CType(Me("IDEnreg"),Integer)
            End Get
            Set
                Me("IDEnreg") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property CODELic() As Long
            Get
                Return CType(Me("CODELic"),Long)
            End Get
            Set
                Me("CODELic") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property E_Mail() As String
            Get
                Return CType(Me("E_Mail"),String)
            End Get
            Set
                Me("E_Mail") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property MaxBackUp() As Integer
            Get
                Return CType(Me("MaxBackUp"),Integer)
            End Get
            Set
                Me("MaxBackUp") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CellAFull() As Boolean
            Get
                Return CType(Me("CellAFull"),Boolean)
            End Get
            Set
                Me("CellAFull") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CellYFull() As Boolean
            Get
                Return CType(Me("CellYFull"),Boolean)
            End Get
            Set
                Me("CellYFull") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ModEdiTeam() As Boolean
            Get
                Return CType(Me("ModEdiTeam"),Boolean)
            End Get
            Set
                Me("ModEdiTeam") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff0() As Single
            Get
                Return CType(Me("CoeffAff0"),Single)
            End Get
            Set
                Me("CoeffAff0") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff1() As Single
            Get
                Return CType(Me("CoeffAff1"),Single)
            End Get
            Set
                Me("CoeffAff1") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff2() As Single
            Get
                Return CType(Me("CoeffAff2"),Single)
            End Get
            Set
                Me("CoeffAff2") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff3() As Single
            Get
                Return CType(Me("CoeffAff3"),Single)
            End Get
            Set
                Me("CoeffAff3") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff4() As Single
            Get
                Return CType(Me("CoeffAff4"),Single)
            End Get
            Set
                Me("CoeffAff4") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DistribAStrict() As Boolean
            Get
                Return CType(Me("DistribAStrict"),Boolean)
            End Get
            Set
                Me("DistribAStrict") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property DistribYStrict() As Boolean
            Get
                Return CType(Me("DistribYStrict"),Boolean)
            End Get
            Set
                Me("DistribYStrict") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property VariSol() As Boolean
            Get
                Return CType(Me("VariSol"),Boolean)
            End Get
            Set
                Me("VariSol") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property SpeedADeep() As Integer
            Get
                Return CType(Me("SpeedADeep"),Integer)
            End Get
            Set
                Me("SpeedADeep") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property SpeedYDeep() As Integer
            Get
                Return CType(Me("SpeedYDeep"),Integer)
            End Get
            Set
                Me("SpeedYDeep") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff5() As Single
            Get
                Return CType(Me("CoeffAff5"),Single)
            End Get
            Set
                Me("CoeffAff5") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FirstRappel() As Boolean
            Get
                Return CType(Me("FirstRappel"),Boolean)
            End Get
            Set
                Me("FirstRappel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FenContrôl() As Boolean
            Get
                Return CType(Me("FenContrôl"),Boolean)
            End Get
            Set
                Me("FenContrôl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property MaxHrConsec() As Integer
            Get
                Return CType(Me("MaxHrConsec"),Integer)
            End Get
            Set
                Me("MaxHrConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property MaxDeTouVa() As Integer
            Get
                Return CType(Me("MaxDeTouVa"),Integer)
            End Get
            Set
                Me("MaxDeTouVa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property MaxVaConsec() As Integer
            Get
                Return CType(Me("MaxVaConsec"),Integer)
            End Get
            Set
                Me("MaxVaConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("9")>  _
        Public Property MhxAmplit() As Integer
            Get
                Return CType(Me("MhxAmplit"),Integer)
            End Get
            Set
                Me("MhxAmplit") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property MhxDeTouVa() As Integer
            Get
                Return CType(Me("MhxDeTouVa"),Integer)
            End Get
            Set
                Me("MhxDeTouVa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property MhxVaConsec() As Integer
            Get
                Return CType(Me("MhxVaConsec"),Integer)
            End Get
            Set
                Me("MhxVaConsec") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property NoBGa() As Integer
            Get
                Return CType(Me("NoBGa"),Integer)
            End Get
            Set
                Me("NoBGa") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property WhitBG() As Boolean
            Get
                Return CType(Me("WhitBG"),Boolean)
            End Get
            Set
                Me("WhitBG") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property NoBGy() As Integer
            Get
                Return CType(Me("NoBGy"),Integer)
            End Get
            Set
                Me("NoBGy") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExceptParam() As Boolean
            Get
                Return CType(Me("ExceptParam"),Boolean)
            End Get
            Set
                Me("ExceptParam") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExceptControl() As Boolean
            Get
                Return CType(Me("ExceptControl"),Boolean)
            End Get
            Set
                Me("ExceptControl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ExceptDistrib() As Boolean
            Get
                Return CType(Me("ExceptDistrib"),Boolean)
            End Get
            Set
                Me("ExceptDistrib") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaQuotaMax() As Boolean
            Get
                Return CType(Me("OptaQuotaMax"),Boolean)
            End Get
            Set
                Me("OptaQuotaMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptaQuotaMin() As Boolean
            Get
                Return CType(Me("OptaQuotaMin"),Boolean)
            End Get
            Set
                Me("OptaQuotaMin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyQuotaMax() As Boolean
            Get
                Return CType(Me("OptyQuotaMax"),Boolean)
            End Get
            Set
                Me("OptyQuotaMax") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OptyQuotaMin() As Boolean
            Get
                Return CType(Me("OptyQuotaMin"),Boolean)
            End Get
            Set
                Me("OptyQuotaMin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property CoeffAff6() As Single
            Get
                Return CType(Me("CoeffAff6"),Single)
            End Get
            Set
                Me("CoeffAff6") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AfficherReport() As Boolean
            Get
                Return CType(Me("AfficherReport"),Boolean)
            End Get
            Set
                Me("AfficherReport") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AutoDeep() As Boolean
            Get
                Return CType(Me("AutoDeep"),Boolean)
            End Get
            Set
                Me("AutoDeep") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property CrenEnCom() As Boolean
            Get
                Return CType(Me("CrenEnCom"),Boolean)
            End Get
            Set
                Me("CrenEnCom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property IDReset() As Integer
            Get
                Return CType(Me("IDReset"),Integer)
            End Get
            Set
                Me("IDReset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ReperAxes() As Boolean
            Get
                Return CType(Me("ReperAxes"),Boolean)
            End Get
            Set
                Me("ReperAxes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Azure")>  _
        Public Property BCoulAxes() As Global.System.Drawing.Color
            Get
                Return CType(Me("BCoulAxes"),Global.System.Drawing.Color)
            End Get
            Set
                Me("BCoulAxes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Navy")>  _
        Public Property FCoulAxes() As Global.System.Drawing.Color
            Get
                Return CType(Me("FCoulAxes"),Global.System.Drawing.Color)
            End Get
            Set
                Me("FCoulAxes") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property BifurA() As Integer
            Get
                Return CType(Me("BifurA"),Integer)
            End Get
            Set
                Me("BifurA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property BifurY() As Integer
            Get
                Return CType(Me("BifurY"),Integer)
            End Get
            Set
                Me("BifurY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property FreeMem() As Integer
            Get
                Return CType(Me("FreeMem"),Integer)
            End Get
            Set
                Me("FreeMem") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property RelanceA() As Integer
            Get
                Return CType(Me("RelanceA"),Integer)
            End Get
            Set
                Me("RelanceA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property RelanceY() As Integer
            Get
                Return CType(Me("RelanceY"),Integer)
            End Get
            Set
                Me("RelanceY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CopAFull() As Boolean
            Get
                Return CType(Me("CopAFull"),Boolean)
            End Get
            Set
                Me("CopAFull") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CopYFull() As Boolean
            Get
                Return CType(Me("CopYFull"),Boolean)
            End Get
            Set
                Me("CopYFull") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property ExtensA() As Integer
            Get
                Return CType(Me("ExtensA"),Integer)
            End Get
            Set
                Me("ExtensA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property ExtensY() As Integer
            Get
                Return CType(Me("ExtensY"),Integer)
            End Get
            Set
                Me("ExtensY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property BGAlea() As Boolean
            Get
                Return CType(Me("BGAlea"),Boolean)
            End Get
            Set
                Me("BGAlea") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property BGLaps() As Integer
            Get
                Return CType(Me("BGLaps"),Integer)
            End Get
            Set
                Me("BGLaps") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3254577646605495433")>  _
        Public Property ThèmesSelect() As ULong
            Get
                Return CType(Me("ThèmesSelect"),ULong)
            End Get
            Set
                Me("ThèmesSelect") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property MaxDeComb() As Integer
            Get
                Return CType(Me("MaxDeComb"),Integer)
            End Get
            Set
                Me("MaxDeComb") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property HauCellExcel() As Integer
            Get
                Return CType(Me("HauCellExcel"),Integer)
            End Get
            Set
                Me("HauCellExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property LarCellExcel() As Integer
            Get
                Return CType(Me("LarCellExcel"),Integer)
            End Get
            Set
                Me("LarCellExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property TFontExcel() As Integer
            Get
                Return CType(Me("TFontExcel"),Integer)
            End Get
            Set
                Me("TFontExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property FullExcel() As Boolean
            Get
                Return CType(Me("FullExcel"),Boolean)
            End Get
            Set
                Me("FullExcel") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public Property Style3DA() As Integer
            Get
                Return CType(Me("Style3DA"),Integer)
            End Get
            Set
                Me("Style3DA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("3")>  _
        Public Property Style3DY() As Integer
            Get
                Return CType(Me("Style3DY"),Integer)
            End Get
            Set
                Me("Style3DY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ClairBordA() As Boolean
            Get
                Return CType(Me("ClairBordA"),Boolean)
            End Get
            Set
                Me("ClairBordA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ClairBordY() As Boolean
            Get
                Return CType(Me("ClairBordY"),Boolean)
            End Get
            Set
                Me("ClairBordY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MaxDeTouVaStrict() As Boolean
            Get
                Return CType(Me("MaxDeTouVaStrict"),Boolean)
            End Get
            Set
                Me("MaxDeTouVaStrict") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MyxDeTouVaStrict() As Boolean
            Get
                Return CType(Me("MyxDeTouVaStrict"),Boolean)
            End Get
            Set
                Me("MyxDeTouVaStrict") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property EtirCellA() As Integer
            Get
                Return CType(Me("EtirCellA"),Integer)
            End Get
            Set
                Me("EtirCellA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property EtirCellY() As Integer
            Get
                Return CType(Me("EtirCellY"),Integer)
            End Get
            Set
                Me("EtirCellY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SelTout() As Boolean
            Get
                Return CType(Me("SelTout"),Boolean)
            End Get
            Set
                Me("SelTout") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GestionDepend() As Boolean
            Get
                Return CType(Me("GestionDepend"),Boolean)
            End Get
            Set
                Me("GestionDepend") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.WindowsApplication.My.MySettings
            Get
                Return Global.WindowsApplication.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
