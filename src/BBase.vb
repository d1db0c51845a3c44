' Holds the shared state for block planning: the reference day that block numbers count from, the
' slot counts derived from settings, the session-bound class instances and the form variables.
' ParamBBase_Init turns the settings into slots per day, slots per cycle and column limits. It
' needs My_Settings_PremCren and My_Settings_DernCren filled beforehand. Two parallel stopwatch
' sets time the All and Yll searches, adding up segments between Start or ReStart and Stop, and
' KhronAttendre waits on whichever one ModAll selects. The remaining subs title, size, stack and
' focus the progress windows under MorfAll or MorfYll, depending on ModAll.
Partial Module BBase

    ''' <summary>
    ''' Day zero for Rang_Du_Bloc: 1/15/2000 yields 14, and any earlier date yields a negative rank.
    ''' </summary>
    Public DateDeRef As Date = #1/1/2000#
    Public Const HrsParBloc As Integer = 24     'nombre d'heures par bloc

    ''' <summary>
    ''' Set by ParamBBase_Init as MicroArchives integer-divided by 7, so 30 gives 4, and anything
    ''' under 7 gives 0.
    ''' </summary>
    Public CyclADispPourMorf As Integer
    ''' <summary>
    ''' PremKren and DernKren are copied from the My_Settings_ values by ParamBBase_Init; they are
    ''' not read from My.Settings directly, so those two fields must be set before the init runs.
    ''' </summary>
    Public PremKren As Integer
    Public My_Settings_PremCren As Integer
    Public DernKren As Integer
    Public My_Settings_DernCren As Integer
    ''' <summary>
    ''' Slots per day, DernKren minus PremKren: a first slot of 8 and a last of 18 give 10. It is
    ''' the multiplier for CrenParCyc and every ColMax value.
    ''' </summary>
    Public EcarKren As Integer
    ''' <summary>
    ''' These flags choose the number of working days per cycle in ParamBBase_Init.
    ''' </summary>
    Public TravailSam As Boolean
    Public TravailDim As Boolean
    Private Taille_StkBan As Integer
    Private Taille_StkNewBan As Integer
    Private Taille_StkOldBan As Integer

    Public BlokCour As Stk_Blc
    Private NulReq As Stk_Prs
    Dim NulAcq As Stk_Apt

    ''' <summary>
    ''' Table counts that, multiplied by EcarKren, size ColMaxAll and ColMaxYll in weekly mode.
    ''' </summary>
    Public MaxTabBlq As Integer = 9
    Public MaxTabByk As Integer = 9
    Public AmplitudHoraireMin As Integer = 8

    Public PostCyclePourMorf As Integer = 4

    'Fichier "Planche de base" .AAA 
    Public Const ArchivA1 As Integer = 35
    Public Const ArchivA2 As Integer = 42
    Public Const ArchivA3 As Integer = 63
    Public Const ArchivA4 As Integer = 119
    Public Const ArchivA5 As Integer = 385

    Public Const ColMax_Sup As Integer = 215
    Public Const StKGntLetMax As Integer = 10 'permet de positionner le morfo qui affiche les gnt selon leur nom (Gnt_Lst ); sa largeur (largeur d'un bouton +5 au total)  => traitement REGNALPHA_br
    Public Const StkGntAffMax As Integer = 5 'permet de positionner le morfo qui affiche les gnt (Gnt_Aff ); sa largeur; (largeur d'un bouton +5 au total) => traitement REGNAFFICH_br
    Public LstVakClone As New List(Of Stk_Vak)
    'K pour la "khronologie" (utile pour l'estimation du temps de résolution
    Private KhronoAllMesure As Integer
    Private KhronoYllMesure As Integer
    Public KhronoAllQuest As Stopwatch
    Public KhronoYllQuest As Stopwatch

    Public Klsvac As New Kls_Vac
    ''' <summary>
    ''' Like the other session-bound instances here, it is built once, with the value NomSessEnCours
    ''' has when the module's fields are first initialized; a later change of session name does not
    ''' reach an instance already created.
    ''' </summary>
    Public Klsdgt As New Kls_dgt(NomSessEnCours)
    Public Klsgnt As New Kls_gnt(NomSessEnCours)

    ''' <summary>
    ''' KlsBlq and KlsByk differ only in file extension and in the Boolean passed; both paths join
    ''' RepDeSession, the session name and the extension.
    ''' </summary>
    Public KlsBlq As New Kls_Blc(RepDeSession & NomSessEnCours & Extens_FiBlq, True)
    Public KlsByk As New Kls_Blc(RepDeSession & NomSessEnCours & Extens_FiByk, False)
    '///////////////////Class_des_BLocs////////////////////////////////
    '                    Classe d'activité ;-) 
    '                    Celle qui exécute les
    '                   instruction qui suivent 
    '                   la lecture du fichier
    '                    Classe d'activité ;-) 
    '//////////////////////////////////////////////////////////////////////////
    Public KlsAll As New Kls_ALL
    Public KlsYll As New Kls_Yll

    ''' <summary>
    ''' ModAll is evaluated once, at field initialization, so KlsQta and KlsQty always receive
    ''' opposite flags, whichever mode was active then.
    ''' </summary>
    Public KlsQta As New Kls_Quo(NomSessEnCours, ModAll)
    Public KlsQty As New Kls_Quo(NomSessEnCours, Not ModAll)

    Public MorfDgt As Morf_Dgt
    Public MorfGnt As Morf_GNT

    Public MorfVac As Morf_VAC

    Public MorfLLa As Morf_LLa
    Public MorfAnt As Morf_ANT
    Public MorfAtt As Morf_ATT

    Public MorfALE As Morf_ALE
    Public MorfLLy As Morf_LLy
    Public MorfYnt As Morf_YNT
    Public MorfYtt As Morf_YTT

    Public MorfYLE As Morf_YLE
    Public MorfAll As Morf_ALL
    Public MorfYll As Morf_YLL

    Public MorfCop As Morf_COP

    Public MorfPar As Morf_PAR
    Public MorfSta As Morf_STA

    Public MorfDAS As Morf_DAS
    Public MorfDYS As Morf_DYS
    Public MorfQAS As Morf_QAS
    Public MorfQYS As Morf_QYS
    Public MorfRAS As Morf_RAS
    Public MorfRYS As Morf_RYS

    ''' <summary>
    ''' Maps block type codes 0 through 8 to their display texts; any other number, negative ones
    ''' included, returns an empty string rather than failing.
    ''' </summary>
    Public Function Mess_TypBlocHeb(No As Integer) As String
        Select Case No
            Case 0 : Return Bloc_MaxDay_Txt
            Case 1 : Return Bloc_MinDay_Txt
            Case 2 : Return Bloc_VaConsHeb_Txt
            Case 3 : Return Bloc_Ampli_Txt
            Case 4 : Return Bloc_TouVaHeb_Txt
            Case 5 : Return Bloc_QuoMax_Txt
            Case 6 : Return Bloc_QuoMin_Txt
            Case 7 : Return Bloc_VAD_Txt
            Case 8 : Return Bloc_EcarNeg_Txt
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Must run after the My_Settings_ fields are loaded and before anything reads CrenParCyc or
    ''' the ColMax values.
    ''' </summary>
    Public Sub ParamBBase_Init()
        ' A maximum option counts as on only when its strict variant is off: option on and strict
        ' on gives False.
        My_Settings_OptaMaxDeTouVa = My.Settings.OptaMaxDeTouVa And Not My.Settings.MaxDeTouVaStrict
        My_Settings_OptyMaxDeTouVa = My.Settings.OptyMaxDeTouVa And Not My.Settings.MyxDeTouVaStrict
        ' PremKren and DernKren take the setting values here, so EcarKren on the next line uses
        ' the current settings.
        PremKren = My_Settings_PremCren
        DernKren = My_Settings_DernCren
        EcarKren = DernKren - PremKren
        TravailSam = My.Settings.SamWorked
        TravailDim = My.Settings.DimWorked
        ' Sunday worked means 7 days whatever TravailSam says; otherwise Saturday decides between
        ' 6 and 5. With 10 slots per day and only Saturday worked, CrenParCyc is 60.
        If TravailDim Then
            CrenParCyc = EcarKren * 7
        Else
            If TravailSam Then
                CrenParCyc = EcarKren * 6
            Else
                CrenParCyc = EcarKren * 5
            End If
        End If
        ' Last zero-based column index, so 10 slots per day over 9 tables gives 89. The monthly mode
        ' keeps the sizes that ParamOBase_Init gave these shared names.
        If CycleHebdo Then
            ColMaxAll = (EcarKren * MaxTabBlq) - 1
            ColMaxYll = (EcarKren * MaxTabByk) - 1
            ' Example: 10 slots per day and 28 micro archives give 279, the last index of 280
            ' columns.
            ColMaxZon = (EcarKren * My.Settings.MicroArchives) - 1 'le nombre de colonnes de planning doit cotenir le nombre de microarchive  
        End If
        ' Integer division drops the remainder, so the count of full weeks only.
        CyclADispPourMorf = My.Settings.MicroArchives \ 7
    End Sub
    ''' <summary>
    ''' DateDiff counts calendar-day boundaries, so the time of day in CetteDate has no effect on
    ''' the rank.
    ''' </summary>
    Public Function Rang_Du_Bloc(CetteDate As Date) As Integer '<<<!!!!!!!!!!!!!ATTENTION si on fait varier RefDate 
        'toutes les valeurs contenues dans les fichiers sont toutes à changer manuellement>>> 
        'This function shows time difference between two days.
        Return DateDiff(DateInterval.Day, DateDeRef, CetteDate)
    End Function

    ''' <summary>
    ''' Must run before KhronoAllStop, KhronoAllReStart or KhronAttendre in ModAll, since those read
    ''' KhronoAllQuest. Also clears the interrupt flag of KlsAll so a new search is not stopped at
    ''' once.
    ''' </summary>
    Public Sub KhronoAllStart()
        KhronoAllQuest = Stopwatch.StartNew()
        KhronoAllMesure = 0
        KlsAll.Interrupt = False

    End Sub
    ''' <summary>
    ''' Adds only the segment since the last Start or ReStart, because Restart zeroes the stopwatch.
    ''' Start, 2 s, Stop, ReStart, 3 s, Stop totals 5000 ms.
    ''' </summary>
    Public Sub KhronoAllStop()
        KhronoAllMesure = KhronoAllMesure + KhronoAllQuest.ElapsedMilliseconds
        KhronoAllQuest.Stop()
    End Sub
    ''' <summary>
    ''' Resumes timing from zero for a new segment; the earlier segments stay in KhronoAllMesure.
    ''' </summary>
    Public Sub KhronoAllReStart()
        KhronoAllQuest.Restart()
        KlsAll.Interrupt = False
    End Sub
    ''' <summary>
    ''' Splits the stored total by integer division: 3,725,000 ms gives 1, then 125,000 \ 60000 = 2,
    ''' then 5000 \ 1000 = 5, returned as "1 : 2 : 5" without zero padding. A segment still running
    ''' is not included.
    ''' </summary>
    Public Function KhronoAllResult() As String
        Dim HH As Integer = KhronoAllMesure \ 3600000
        Dim MM As Integer = (KhronoAllMesure - (HH * 3600000)) \ (60000)
        Dim SS As Integer = (KhronoAllMesure - (HH * 3600000) - (MM * 60000)) \ 1000
        Return HH.ToString & " : " & MM.ToString & " : " & SS.ToString
    End Function
    ''' <summary>
    ''' Same scheme as the All stopwatch, applied to KhronoYllQuest, KhronoYllMesure and the
    ''' interrupt flag of KlsYll.
    ''' </summary>
    Public Sub KhronoYllStart()
        KhronoYllQuest = Stopwatch.StartNew()
        KhronoYllMesure = 0
        KlsYll.Interrupt = False
    End Sub
    Public Sub KhronoYllStop()
        KhronoYllMesure = KhronoYllMesure + KhronoYllQuest.ElapsedMilliseconds
        KhronoYllQuest.Stop()
    End Sub
    Public Sub KhronoYllReStart()
        KhronoYllQuest.Restart()
        KlsYll.Interrupt = False
    End Sub
    Public Function KhronoYllResult() As String
        Dim HH As Integer = KhronoYllMesure \ 3600000
        Dim MM As Integer = (KhronoYllMesure - (HH * 3600000)) \ (60000)
        Dim SS As Integer = (KhronoYllMesure - (HH * 3600000) - (MM * 60000)) \ 1000
        Return HH.ToString & " : " & MM.ToString & " : " & SS.ToString
    End Function

    ''' <summary>
    ''' Busy-waits Attente seconds on the stopwatch of the current mode, blocking the calling
    ''' thread. That stopwatch must be running, because a stopped one never advances past the
    ''' target. Zero or negative values return at once.
    ''' </summary>
    Public Sub KhronAttendre(Attente As Integer)
        Dim ms As Integer
        Dim mili As Integer
        Dim InutEt0 As Integer
        If ModAll Then
            mili = KhronoAllQuest.ElapsedMilliseconds
            ms = mili + (Attente * 1000)
            ' The assignment to InutEt0 only gives the polling loop a body.
            Do While KhronoAllQuest.ElapsedMilliseconds < ms
                InutEt0 = 0
            Loop
        Else
            mili = KhronoYllQuest.ElapsedMilliseconds
            ms = mili + (Attente * 1000)
            Do While KhronoYllQuest.ElapsedMilliseconds < ms
                InutEt0 = 0
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Titles the progress windows by phase: Phase_II shows the progression text, otherwise the
    ''' preparation text. The bar of the active mode, when it is the only one, ends with a period. A
    ''' lone bar of the other mode, and both bars when both exist, carry the bracketed Planning or
    ''' Modèle label so they can be told apart.
    ''' </summary>
    Public Sub IniLang_MorfproCop()
        If ModAll Then
            If BarreProAll Is Nothing Then
                If BarreProYll Is Nothing Then
                Else
                    If KlsYll.Phase_II Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    End If
                End If
            Else
                If BarreProYll Is Nothing Then
                    If KlsAll.Phase_II Then
                        BarreProAll.Text = Titr_Progression_recherche_Txt & "."
                    Else
                        BarreProAll.Text = Titr_Préparation_recherche_Txt & "."
                    End If
                Else
                    If KlsYll.Phase_II Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    End If
                    If KlsAll.Phase_II Then
                        BarreProAll.Text = Titr_Progression_recherche_Txt & " [ " & Form_AIN_MenuPlanning_txt & " ]"
                    Else
                        BarreProAll.Text = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuPlanning_txt & " ]"
                    End If
                End If
            End If
        Else
            If BarreProAll Is Nothing Then
                If BarreProYll Is Nothing Then
                Else
                    If KlsYll.Phase_II Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt & "."
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt & "."
                    End If
                End If
            Else
                If KlsAll.Phase_II Then
                    BarreProAll.Text = Titr_Progression_recherche_Txt & " [ " & Form_AIN_MenuPlanning_txt & " ]"
                Else
                    BarreProAll.Text = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuPlanning_txt & " ]"
                End If
                If BarreProYll Is Nothing Then
                Else
                    If KlsYll.Phase_II Then
                        BarreProYll.Text = Titr_Progression_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    Else
                        BarreProYll.Text = Titr_Préparation_recherche_Txt & " [ " & Form_AIN_MenuModèle_txt & " ]"
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads MorfCop.Size without a check, so MorfCop must exist; PosiMorf_BarreCop tests it before
    ''' calling. The same layout is written three times, for All with Yll, for All alone and for Yll
    ''' alone, and a change must go into every copy.
    ''' </summary>
    Public Sub TailleMorf_ProCop()
        Dim BttnLar As Integer
        If BarreProAll IsNot Nothing Then
            With BarreProAll
                .Size = New Size(MorfCop.Size.Width, Hau_FormPro)
                ' Left edge of the button column: a 600 px window with a 10 px gap and 30 px
                ' buttons gives 560. The progress bar ends Ecar_ProBar short of it and is a
                ' quarter of the window high.
                BttnLar = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                .ProBar.Location = New Point(4, 5)
                .ProBar.Size = New Size(BttnLar - Ecar_ProBar, .Size.Height \ 4)
                .TopMost = True
                ' All three buttons share the same square at the top of that column;
                ' Montrer_BttnEuréka is called only after they are placed.
                .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                .BttnE0.Location = New Point(BttnLar, 0)
                .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                .BttnE1.Location = New Point(BttnLar, .BttnE0.Location.Y)
                .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                .BttnE2.Location = New Point(BttnLar, .BttnE0.Location.Y)
                .Montrer_BttnEuréka()
            End With

            If BarreProYll IsNot Nothing Then
                With BarreProYll
                    .Size = New Size(MorfCop.Size.Width, Hau_FormPro)
                    BttnLar = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                    .ProBar.Location = New Point(4, 5)
                    .ProBar.Size = New Size(BttnLar - Ecar_ProBar, .Size.Height \ 4)
                    .TopMost = True
                    .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE0.Location = New Point(BttnLar, 0)
                    .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE1.Location = New Point(BttnLar, .BttnE0.Location.Y)
                    .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE2.Location = New Point(BttnLar, .BttnE0.Location.Y)
                    .Montrer_BttnEuréka()
                End With
            End If
        Else
            ' Reached only when BarreProAll is Nothing, so the Yll window is sized alone here.
            If BarreProYll IsNot Nothing Then
                With BarreProYll
                    .Size = New Size(MorfCop.Size.Width, Hau_FormPro)
                    BttnLar = .Size.Width - Ecar_BttnE0 - Lar_BttnE0
                    .ProBar.Location = New Point(4, 5)
                    .ProBar.Size = New Size(BttnLar - Ecar_ProBar, .Size.Height \ 4)
                    .TopMost = True
                    .BttnE0.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE0.Location = New Point(BttnLar, 0)
                    .BttnE1.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE1.Location = New Point(BttnLar, .BttnE0.Location.Y)
                    .BttnE2.Size = New Size(Lar_BttnE0, Lar_BttnE0)
                    .BttnE2.Location = New Point(BttnLar, .BttnE0.Location.Y)
                    .Montrer_BttnEuréka()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resizes first, so the bar heights used below are the Hau_FormPro values. Only bars that
    ''' exist and whose visibility flag is set take part, and the main form is MorfAll in ModAll and
    ''' MorfYll otherwise; that form must exist when a bar is visible.
    ''' </summary>
    Public Sub PosiMorf_BarreCop()
        If MorfCop IsNot Nothing Then TailleMorf_ProCop()
        If ModAll Then
            If BarreProAll IsNot Nothing And BarreProAllVis Then
                If BarreProYll IsNot Nothing And BarreProYllVis Then
                    If MorfCop IsNot Nothing Then
                        ' MorfCop moves down by the height of every visible bar plus the
                        ' StKGntLetMax gap, then the bars fill that space from MorfCop upward, All
                        ' then Yll. MorfAll at Y 100, 400 high, bars 40 high: MorfCop at 590, All
                        ' at 550, Yll at 510.
                        MorfCop.Location = New Point(MorfCop.Location.X, MorfAll.Location.Y + MorfAll.Size.Height + BarreProAll.Size.Height + BarreProYll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProAll.Size.Height)
                        BarreProYll.Location = New Point(MorfCop.Location.X, BarreProAll.Location.Y - BarreProYll.Size.Height)
                    Else
                        ' Without MorfCop the bars go to the left edge, Yll first under the main
                        ' form and All directly below it, the reverse of the order used above
                        ' MorfCop.
                        BarreProYll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(0, BarreProYll.Location.Y + BarreProYll.Size.Height)
                    End If
                Else
                    If MorfCop IsNot Nothing Then
                        MorfCop.Location = New Point(MorfCop.Location.X, MorfAll.Location.Y + MorfAll.Size.Height + BarreProAll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProAll.Size.Height)
                    Else
                        BarreProAll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                    End If
                End If
            ElseIf BarreProYll IsNot Nothing And BarreProYllVis Then
                If MorfCop IsNot Nothing Then
                    MorfCop.Location = New Point(MorfCop.Location.X, MorfAll.Location.Y + MorfAll.Size.Height + BarreProYll.Size.Height + StKGntLetMax)
                    BarreProYll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProYll.Size.Height)
                Else
                    BarreProYll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                End If
            End If
        Else
            If BarreProAll IsNot Nothing And BarreProAllVis Then
                If BarreProYll IsNot Nothing And BarreProYllVis Then
                    If MorfCop IsNot Nothing Then
                        MorfCop.Location = New Point(MorfCop.Location.X, MorfYll.Location.Y + MorfYll.Size.Height + BarreProAll.Size.Height + BarreProYll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProAll.Size.Height)
                        BarreProYll.Location = New Point(MorfCop.Location.X, BarreProAll.Location.Y - BarreProYll.Size.Height)
                    Else
                        BarreProYll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(0, BarreProYll.Location.Y + BarreProYll.Size.Height)
                    End If
                Else
                    If MorfCop IsNot Nothing Then
                        MorfCop.Location = New Point(MorfCop.Location.X, MorfYll.Location.Y + MorfYll.Size.Height + BarreProAll.Size.Height + StKGntLetMax)
                        BarreProAll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProAll.Size.Height)
                    Else
                        BarreProAll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                    End If
                End If
            ElseIf BarreProYll IsNot Nothing And BarreProYllVis Then
                If MorfCop IsNot Nothing Then
                    MorfCop.Location = New Point(MorfCop.Location.X, MorfYll.Location.Y + MorfYll.Size.Height + BarreProYll.Size.Height + StKGntLetMax)
                    BarreProYll.Location = New Point(MorfCop.Location.X, MorfCop.Location.Y - BarreProYll.Size.Height)
                Else
                    BarreProYll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places a progress window only while its bar is hidden. It reads MorfCop's current position,
    ''' so running it after PosiMorf_BarreCop keeps the windows lined up with MorfCop's new place.
    ''' </summary>
    Public Sub PosiMorf_InfoCop()
        If ModAll Then
            If ProgressAll IsNot Nothing And Not (BarreProAllVis) Then
                If ProgressYll IsNot Nothing And Not (BarreProYllVis) Then
                    If MorfCop Is Nothing Then
                        ' With no MorfCop the windows stack at the left edge under the main form,
                        ' Yll above All.
                        ProgressYll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                        ProgressAll.Location = New Point(0, ProgressYll.Location.Y + ProgressYll.Size.Height)
                    Else
                        ' Beside MorfCop, bottoms aligned: MorfCop at X 0, 600 wide, Y 590, 300
                        ' high, and a 50 px window go to (600, 840). The Yll window sits to the
                        ' right of the All window.
                        ProgressAll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressAll.Size.Height)
                        ProgressYll.Location = New Point(ProgressAll.Location.X + ProgressAll.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressYll.Size.Height)
                    End If
                Else
                    If MorfCop Is Nothing Then
                        ProgressAll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                    Else
                        ProgressAll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressAll.Size.Height)
                    End If
                End If
            ElseIf ProgressYll IsNot Nothing And Not (BarreProYllVis) Then
                If MorfCop Is Nothing Then
                    ProgressYll.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                Else
                    ProgressYll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressYll.Size.Height)
                End If
            End If
        Else
            If ProgressAll IsNot Nothing And Not (BarreProAllVis) Then
                If ProgressYll IsNot Nothing And Not (BarreProYllVis) Then
                    If MorfCop Is Nothing Then
                        ProgressYll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                        ProgressAll.Location = New Point(0, ProgressYll.Location.Y + ProgressYll.Size.Height)
                    Else
                        ProgressAll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressAll.Size.Height)
                        ProgressYll.Location = New Point(ProgressAll.Location.X + ProgressAll.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressYll.Size.Height)
                    End If
                Else
                    If MorfCop Is Nothing Then
                        ProgressAll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                    Else
                        ProgressAll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressAll.Size.Height)
                    End If
                End If
            ElseIf ProgressYll IsNot Nothing And Not (BarreProYllVis) Then
                If MorfCop Is Nothing Then
                    ProgressYll.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                Else
                    ProgressYll.Location = New Point(MorfCop.Location.X + MorfCop.Size.Width, (MorfCop.Location.Y + MorfCop.Size.Height) - ProgressYll.Size.Height)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The later Focus calls take focus from the earlier ones, so the order decides which window
    ''' ends up focused: FormAID when it exists, otherwise a visible progress bar, with Yll after
    ''' All, then MorfCop, then the mode's own forms.
    ''' </summary>
    Public Sub Focus_Morfodulus()
        If MorfPar IsNot Nothing Then MorfPar.Focus()
        If ModAll Then
            If MorfDAS IsNot Nothing Then MorfDAS.Focus()
            If MorfLLa IsNot Nothing Then MorfLLa.Focus()
        Else
            If MorfDYS IsNot Nothing Then MorfDYS.Focus()
            If MorfLLy IsNot Nothing Then MorfLLy.Focus()
        End If
        If MorfCop IsNot Nothing Then
            ' MorfCop is made visible before it is focused, because a hidden form cannot take
            ' focus.
            MorfCop.Visible = True
            MorfCop.Focus()
            If BarreProAll IsNot Nothing Then
                If BarreProAll.Visible Then BarreProAll.Focus()
            End If
            If BarreProYll IsNot Nothing Then
                If BarreProYll.Visible Then BarreProYll.Focus()
            End If
        End If
        If FormAID IsNot Nothing Then FormAID.Focus()
    End Sub

End Module
