' Lets the user recolour one element of the current theme through a palette dialog. Each palette
' handler opens its dialog on Form_AIN and, if PaletteOk is set, writes ChoiCoul into one entry of
' MonThème. The entry is chosen by ControlNameSelected, by CoulForB and, for some controls, by the
' control's current state. MAJ_Thème then stores MonThème back into QlsClr and recolours this form
' and any other open forms that show that element. Finally it clears ControlNameSelected, so each
' palette pick needs a fresh selection.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports System.Numerics.BigInteger
Imports iTextSharp.text.pdf
Imports iTextSharp.text

Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The choice of entry follows the same state tests that the colouring routines use, so only
    ''' the variant the control shows right now is changed. The other variant keeps its old colour.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' On cancel, nothing is written and ControlNameSelected is left set, so the user can open
        ' a palette again for the same element.
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' When CoulForB is True, the B-prefixed entries change; otherwise the F-prefixed ones do.
        ' MAJ_Thème applies B entries to BackColor and F entries to ForeColor.
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    ' Bttn_Che has two colour sets, chosen by KlsYll.UneVacRestApourv, and only
                    ' the one for the current state is edited.
                    If KlsYll.UneVacRestApourv Then MonThème.BCoulFormYNTPourv.Init(ChoiCoul) Else MonThème.BCoulFormYNTExced.Init(ChoiCoul)
                Case "Bttn_Res"
                    MonThème.BCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.BCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.BCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    ' Bttn_CptJ and Bttn_CptN share the On/Of entries. Editing one therefore also
                    ' recolours the other whenever it is in the same on or off state.
                    If MorfYll.VoJ Then MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "Bttn_CptN"
                    If MorfYll.VoN Then MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "EcarDeVis"
                    ' When Zérotage is off, the edit goes to the YTT waiting-counter label entry
                    ' instead. MAJ_Thème mirrors this by recolouring MorfYtt's waiting counters.
                    If KlsYll.Zérotage Then MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul) Else MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "Bttn_Sol"
                    ' Bttn_Sol has three states. NumDeSolRet <= 0 gives NoGood. Otherwise
                    ' StopReChe True gives MiGood and False gives Good. For example, NumDeSolRet =
                    ' 3 with StopReChe False edits the Good entry.
                    If KlsYll.NumDeSolRet > 0 Then
                        If KlsYll.StopReChe Then MonThème.BCoulOptInfo_MiGood.Init(ChoiCoul) Else MonThème.BCoulOptInfo_Good.Init(ChoiCoul)
                    Else
                        MonThème.BCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    If KlsYll.UneVacRestApourv Then MonThème.FCoulFormYNTPourv.Init(ChoiCoul) Else MonThème.FCoulFormYNTExced.Init(ChoiCoul)
                Case "Bttn_Res"
                    MonThème.FCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.FCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.FCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If MorfYll.VoJ Then MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "Bttn_CptN"
                    If MorfYll.VoN Then MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "EcarDeVis"
                    If KlsYll.Zérotage Then MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul) Else MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "Bttn_Sol"
                    If KlsYll.NumDeSolRet > 0 Then
                        If KlsYll.StopReChe Then MonThème.FCoulOptInfo_MiGood.Init(ChoiCoul) Else MonThème.FCoulOptInfo_Good.Init(ChoiCoul)
                    Else
                        MonThème.FCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If
        ' An empty selection matches no case, so no entry changed and the update is skipped. A
        ' non-empty name that matches no case still runs MAJ_Thème, which saves the unchanged
        ' theme and clears the selection.
        If Not ControlNameSelected = "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Uses the same mapping from selection to theme entry as PAL1_TSMI_Click; only the dialog
    ''' opened differs. Any change to the mapping has to be made in both handlers.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB = True Then
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    If KlsYll.UneVacRestApourv Then MonThème.BCoulFormYNTPourv.Init(ChoiCoul) Else MonThème.BCoulFormYNTExced.Init(ChoiCoul)
                Case "Bttn_Res"
                    MonThème.BCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.BCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.BCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If MorfYll.VoJ Then MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "Bttn_CptN"
                    If MorfYll.VoN Then MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "EcarDeVis"
                    If KlsYll.Zérotage Then MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul) Else MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "Bttn_Sol"
                    If KlsYll.NumDeSolRet > 0 Then
                        If KlsYll.StopReChe Then MonThème.BCoulOptInfo_MiGood.Init(ChoiCoul) Else MonThème.BCoulOptInfo_Good.Init(ChoiCoul)
                    Else
                        MonThème.BCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    If KlsYll.UneVacRestApourv Then MonThème.FCoulFormYNTPourv.Init(ChoiCoul) Else MonThème.FCoulFormYNTExced.Init(ChoiCoul)
                Case "Bttn_Res"
                    MonThème.FCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.FCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.FCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If MorfYll.VoJ Then MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "Bttn_CptN"
                    If MorfYll.VoN Then MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul) Else MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                Case "EcarDeVis"
                    If KlsYll.Zérotage = True Then MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul) Else MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                Case "Bttn_Sol"
                    If KlsYll.NumDeSolRet > 0 Then
                        If KlsYll.StopReChe Then MonThème.FCoulOptInfo_MiGood.Init(ChoiCoul) Else MonThème.FCoulOptInfo_Good.Init(ChoiCoul)
                    Else
                        MonThème.FCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If
        If Not ControlNameSelected = "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Clicking empty form area selects the form itself, so the next palette pick edits the general
    ''' form colours.
    ''' </summary>
    Private Sub Form_YNT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_YNT"
    End Sub

    ''' <summary>
    ''' Clears the shared MorfYnt reference and closes MorfYtt if it is open.
    ''' </summary>
    Private Sub Form_OTT_FormClosed(sender As Object, e As FormClosedEventArgs)
        MorfYnt = Nothing
        If Not MorfYtt Is Nothing Then MorfYtt.Close()
    End Sub

    ''' <summary>
    ''' Runs only after a theme entry has been written. It relies on ControlNameSelected still
    ''' holding the name used for that write.
    ''' </summary>
    Private Sub MAJ_Thème()
        ' The edited MonThème is written into slot Id_Thème of QlsClr.lstClr before it is passed
        ' to Enreg_EltClr. Later reads in this method go through QlsClr.ThèmEnCours.
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
        ' These four recolourings run for every selection, before the recolouring that is specific
        ' to one control.
        ColorAll_MinHeb()
        Colorall_MaxAmplit()
        ColorAll_MaxDeTouVa()
        ColorAll_VacConsec()
        Select Case ControlNameSelected
            ' A change to the form colour spreads to MorfYll, its buttons and its labels. MorfYtt,
            ' MorfLLy and FormIMP are recoloured only when they are not Nothing.
            Case "Form_YNT"
                Colorer_Me()
                MorfYll.Colorer_Me()
                MorfYll.ColorAll_BttnLLc()
                MorfYll.ColorAll_LblLLc()
                If Not MorfYtt Is Nothing Then MorfYtt.Colorer_Me()
                If Not MorfLLy Is Nothing Then MorfLLy.Colorer_Me()
                If Not FormIMP Is Nothing Then FormIMP.Colorer_Me()
            Case "Bttn_Che"
                Colorer_Bttn_Che()
            Case "Bttn_Res"
                Bttn_Res.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
                Bttn_Res.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
            Case "TypCpt"
                Bttn_TypCpt.BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                Bttn_TypCpt.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                MorfYll.ColorAll_BttnLLc()
            Case "Bttn_Nom"
                ' Changing the Bttn_Nom colour also updates MorfDgt's Colorer_Renfort display when
                ' that form exists.
                ColorAll_Bttn_Nom()
                If Not MorfDgt Is Nothing Then MorfDgt.Colorer_Renfort()
            Case "Bttn_Pre"
                ColorAll_Bttn_Pre()
            Case "EcarDeVis"
                ColorAll_Bttn_EcarDeVis()
                ' The Zérotage test repeats the one in the palette handlers. MorfYtt repaints the
                ' visible counters or the waiting counters, whichever entry was just edited.
                If Not MorfYtt Is Nothing Then If KlsYll.Zérotage = True Then MorfYtt.ColorAll_CptVis() Else MorfYtt.ColorAll_CptAtt()
                ' MorfDgt's Colorer_PanelVisOtt is refreshed only in the Zérotage state.
                If KlsYll.Zérotage = True Then If Not MorfDgt Is Nothing Then MorfDgt.Colorer_PanelVisOtt()
            Case "Bttn_Sol"
                Colorer_Bttn_Sol()
                ' MorfCop copies Bttn_Sol's new back colour, so Colorer_Bttn_Sol must run first.
                If Not MorfCop Is Nothing Then MorfCop.BackColor = Bttn_Sol.BackColor
        End Select
        ' Clearing the selection means a later palette pick with no new selection changes nothing
        ' and skips MAJ_Thème.
        ControlNameSelected = ""
        ' Refresh repaints the whole form so that the new colours show at once.
        Me.Refresh()
    End Sub

End Class
