' Shows and colours this form's per-line gap buttons and their total, and applies the shared
' colour theme to the form's controls. Rafraichir_EcarDeVisOtt_Try fills the gap texts and the
' total. ColorAll_Bttn_EcarDeVis picks their colours from AffichEcarDeZon, ClsYll.Zérotage and,
' for buttons, ClsYll.DgtRen. A colour edit goes from PAL1_TSMI_Click, which writes into MonThème,
' to MAJ_Thème, which stores and saves the theme, recolours only the part named by
' ControlNameSelected and then clears that name. Rafraichir_Thème recolours every element at once.
Partial Class Form_YNT
    Inherits System.Windows.Forms.Form

#Region ""



#End Region
    ''' <summary>
    ''' Fills one gap button per line and a total of absolute gaps. In zone mode the zone gap is
    ''' shown as is; otherwise the gap is shown negated. Lines where DgtRen is true still show their
    ''' value but are left out of the total. Example: gaps 2, -3 and 1, with the third line DgtRen,
    ''' give a total of 2 + 3 = 5.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt_Try()

        Dim Lin As Integer
        Dim EcarTot As Integer = 0

        If AffichEcarDeZon Then

            For Lin = 0 To LiDYllMax - 1
                With ClsYll
                    Bttn_EcarDeVis(Lin).Text = MnsEnString(ClsYll.EcarDeCptTry_SurZon(Lin))
                    If Not .DgtRen(Lin) Then EcarTot += Math.Abs(ClsYll.EcarDeCptTry_SurZon(Lin))
                End With
            Next

        Else
            For Lin = 0 To LiDYllMax - 1
                With ClsYll
                    Bttn_EcarDeVis(Lin).Text = MnsEnString(-.EcarDe_VisOtt_Try(Lin))
                    If Not .DgtRen(Lin) Then EcarTot += Math.Abs(.EcarDe_VisOtt_Try(Lin))
                End With
            Next

        End If

        ' With no lines the total label is left untouched, and ClsYll keeps its last copied text.
        If LiDYllMax > 0 Then
            Lbl_EcarTot.Text = MnsEnString(EcarTot)
            ClsYll.Lbl_EcarTot = Lbl_EcarTot.Text
        End If
    End Sub

    ''' <summary>
    ''' Forces an immediate repaint of the gap buttons and the total, using the same LiDYllMax &gt;
    ''' 0 guard as the refresh for the label.
    ''' </summary>
    Public Sub Sol_Refresh()
        Dim Lin As Integer
        For Lin = 0 To LiDYllMax - 1
            Bttn_EcarDeVis(Lin).Refresh()
        Next

        If LiDYllMax > 0 Then Lbl_EcarTot.Refresh()
    End Sub

    ''' <summary>
    ''' Colours each line's button, then gives the total label and Bttn_Switch the same three-way
    ''' choice: zone-selection colours in zone mode, else gap colours when Zérotage is set, else
    ''' waiting-count colours. Unlike the buttons, these two ignore DgtRen.
    ''' </summary>
    Public Sub ColorAll_Bttn_EcarDeVis()

        Dim Lin As Integer

        For Lin = 0 To LiDYllMax - 1
            Colorer_Bttn_EcarDeVis(Lin)

        Next

        With Lbl_EcarTot
            If AffichEcarDeZon Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            Else
                If ClsYll.Zérotage Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If

        End With

        With Bttn_Switch
            If AffichEcarDeZon Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            Else
                If ClsYll.Zérotage Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' A line whose DgtRen is true always takes the Renfort colours, whatever the display mode.
    ''' </summary>
    Public Sub Colorer_Bttn_EcarDeVis(Lin As Integer)
        Dim Bttn_EV As Button
        Bttn_EV = Bttn_EcarDeVis(Lin)
        If Not ClsYll.DgtRen(Lin) Then
            If AffichEcarDeZon Then
                Bttn_EV.BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                Bttn_EV.ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            Else
                If ClsYll.Zérotage Then
                    Bttn_EV.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                    Bttn_EV.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                Else
                    Bttn_EV.BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    Bttn_EV.ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If

        Else
            Bttn_EV.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
            Bttn_EV.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
        End If

    End Sub

    ''' <summary>
    ''' Text is refreshed before colouring.
    ''' </summary>
    Public Sub Montrer_EcarDeVisOtt()
        Rafraichir_EcarDeVisOtt()
        ColorAll_Bttn_EcarDeVis()
    End Sub

    ''' <summary>
    ''' A TypeCompt outside 1 to 5 leaves the button text unchanged.
    ''' </summary>
    Public Sub Actu_BttnTypeCpt()

        Select Case FormYll.TypeCompt
            Case 1 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v1F_Txt
            Case 2 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v2F_Txt
            Case 3 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v3F_Txt
            Case 4 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v4F_Txt
            Case 5 : Bttn_TypCpt.Text = FormANT_Bttn_TypCpt_v5F_Txt
        End Select

    End Sub

    Private Sub Form_YNT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Cycles the count type through 1 to 5 and redraws what depends on it. Example: 3 becomes 4,
    ''' and 5 becomes 1. A value above 5 is reset to 1, and one below 1 is incremented.
    ''' </summary>
    Private Sub Bttn_TypCpt_Clicked()
        Dim TypeOfIDMax As Integer = 5
        Dim PreCol As Integer
        Dim DerCol As Integer
        ' The cyclic model uses the form's own column range; otherwise ClsByc's range is used. The
        ' same range is passed to CadreColForYll and to the total recolouring.
        If ModèleCyclique Then
            PreCol = DebColYll
            DerCol = FinColYll
        Else
            PreCol = ClsByc.PreColOtt
            DerCol = ClsByc.DerColOtt
        End If
        CadreColForYll(PreCol, DerCol)

        If FormYll.TypeCompt > TypeOfIDMax Then
            FormYll.TypeCompt = 1
        Else

            If FormYll.TypeCompt < TypeOfIDMax Then
                FormYll.TypeCompt += 1
            Else
                FormYll.TypeCompt = 1
            End If

        End If

        Actu_BttnTypeCpt()
        FormYll.ColorAll_LblLLc()
        FormYll.ColorAll_LblTot(PreCol, DerCol)
        ' While a task is running, the trial counts are shown instead of the normal counters.
        If ClsYll.TachEnCours Then
            FormYll.Afficher_ComptTry()
        Else
            FormYll.Afficher_Compteurs()
        End If
    End Sub

    Private Sub Form_ACT_Load(sender As Object, e As EventArgs)
        TimerStop.Interval = 10000
    End Sub
#Region " Fermeture de Form_YNT"
    ''' <summary>
    ''' Clears the shared FormYNT reference, so code that tests it for Nothing, as MAJ_Thème does
    ''' for other forms, treats this form as closed.
    ''' </summary>
    Public Sub FermForm()
        FormYNT = Nothing
    End Sub

    Private Sub Form_YNT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FermForm()

    End Sub
#End Region

    Public Sub ColorAll_MinHeb()
        For Lin = 0 To LiDYllMax - 1
            With Lbl_MinHeb(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
            End With
        Next

    End Sub

    Public Sub ColorAll_MyxDeWET()
        For Lin = 0 To LiDYllMax - 1

            With UpDo_MyxDeWET(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWET
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWET
            End With

            With Lbl_MyxDeWET(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWET
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWET
            End With
        Next
    End Sub

    Public Sub ColorAll_MyxDeWELC()
        For Lin = 0 To LiDYllMax - 1

            With UpDo_MyxDeWELC(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWELC
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWELC
            End With

            With Lbl_MyxDeWELC(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWELC
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWELC
            End With
        Next
    End Sub

    Public Sub ColorAll_MyxDeWECT()
        For Lin = 0 To LiDYllMax - 1

            With UpDo_MyxDeWECT(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
            End With

            With Lbl_MyxDeWECT(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
            End With
        Next
    End Sub

    Public Sub ColorAll_HrConsec()
        For Lin = 0 To LiDYllMax - 1

            With UpDo_HrConsec(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
            End With

            With Lbl_HrConsec(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
            End With
        Next
    End Sub

    ''' <summary>
    ''' The up-down's entry is found by mapping the line through ClsYll.IdDgt_Lin into
    ''' ClsDgt.lstDgt.
    ''' </summary>
    Private Sub Colorer_MyxDeTouVa(Lin As Integer)
        ' Above 9 the up-down gets the form background for both back and fore colour, so its text
        ' blends into the form. Example: 10 is hidden this way, while 9 keeps the normal colours.
        ' The label is coloured normally in both cases.
        If ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin)).MyxDeTouVa > 9 Then
            With UpDo_MyxDeTouVa(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.BCoulFormYll
            End With
        Else
            With UpDo_MyxDeTouVa(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
            End With
        End If

        With Lbl_MyxDeTouVa(Lin)
            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
        End With

    End Sub

    Public Sub ColorAll_MyxDeTouVa()

        Dim Lin As Integer

        For Lin = 0 To LiDYllMax - 1
            Colorer_MyxDeTouVa(Lin)
        Next

    End Sub

    Public Sub ColorAll_VacConsec()
        For Lin = 0 To LiDYllMax - 1

            With UpDo_VacConsec(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
            End With

            With Lbl_VacConsec(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
            End With
        Next
    End Sub

    Public Sub Colorer_Me()
        ' With the WhitBG setting, the image at index NoBGy in BGList is tiled, and BackColor and
        ' ForeColor are not changed here. Otherwise the image is cleared and the theme colours are
        ' used.
        If My.Settings.WhitBG Then
            BackgroundImage = BGList(My.Settings.NoBGy)
            BackgroundImageLayout = ImageLayout.Tile
        Else
            BackgroundImage = Nothing
            With QlsClr.ThèmEnCours
                BackColor = .BCoulFormYll
                ForeColor = .FCoulFormYll
            End With
        End If

    End Sub

    ''' <summary>
    ''' Reapplies the current theme to every element, then repaints once at the end.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_Bttn_Che()
        With Bttn_Res
            .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
        End With

        With Bttn_TypCpt
            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
        End With
        Colorer_Bttn_CptJ()
        Colorer_Bttn_CptN()
        Colorer_Bttn_Sol()
        ColorAll_Bttn_Nom()
        ColorAll_Bttn_Pre()
        ColorAll_Bttn_EcarDeVis()

        ColorAll_MinHeb()
        ColorAll_MyxDeWET()
        ColorAll_MyxDeWELC()
        ColorAll_MyxDeWECT()
        ColorAll_HrConsec()
        ColorAll_MyxDeTouVa()
        ColorAll_VacConsec()

        Colorer_Bttn_Stats()
        Colorer_Bttn_freeCell()
        Colorer_Bttn_FullCell()

        Refresh()
    End Sub

    ''' <summary>
    ''' Copies the edited MonThème into the current theme slot and saves it. The up-down and label
    ''' colours are always reapplied, while the rest is limited to the control named by
    ''' ControlNameSelected.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        ColorAll_MinHeb()
        ColorAll_MyxDeWET()
        ColorAll_MyxDeWELC()
        ColorAll_MyxDeWECT()
        ColorAll_HrConsec()
        ColorAll_MyxDeTouVa()
        ColorAll_VacConsec()

        Select Case ControlNameSelected
            ' A form colour change is passed on to FormYll and to each optional form that is open,
            ' with each optional form tested for Nothing first.
            Case "Form_YNT"
                Colorer_Me()
                FormYll.Colorer_Me()
                FormYll.ColorAll_BttnLLc()
                FormYll.ColorAll_LblLLc()
                If Not FormYTT Is Nothing Then FormYTT.Colorer_Me()
                If Not FormLLy Is Nothing Then FormLLy.Colorer_Me()
                If Not FormIMP Is Nothing Then FormIMP.Colorer_Me()
            Case "Bttn_Che" : Colorer_Bttn_Che()
            Case "Bttn_Res"
                With Bttn_Res
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
                End With
            Case "TypCpt"
                With Bttn_TypCpt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
                End With
                FormYll.ColorAll_LblLLc()
            Case "Bttn_Nom"
                ColorAll_Bttn_Nom()
                If Not FormDgt Is Nothing Then FormDgt.Colorer_Renfort()
            Case "Bttn_Pre" : ColorAll_Bttn_Pre()
            Case "Bttn_CptJ", "Bttn_CptN"
                Colorer_Bttn_CptJ()
                Colorer_Bttn_CptN()
            ' Other forms recolour the gap display that matches Zérotage, the same test
            ' PAL1_TSMI_Click used to choose which theme entry to edit.
            Case "EcarDeVis"
                ColorAll_Bttn_EcarDeVis()
                If Not FormYTT Is Nothing Then
                    If ClsYll.Zérotage Then
                        FormYTT.ColorAll_CptVis()
                    Else
                        FormYTT.ColorAll_CptAtt()
                    End If
                End If
                If ClsYll.Zérotage Then
                    If Not FormDgt Is Nothing Then FormDgt.Colorer_PanelVisOtt()
                End If

            ' FormCop copies the button's new back colour, not a theme entry.
            Case "Bttn_Sol" : Colorer_Bttn_Sol() : If Not FormCop Is Nothing Then FormCop.BackColor = Bttn_Sol.BackColor

        End Select

        ' Clearing the name stops a later call from reapplying this control's colours.
        ControlNameSelected = ""

        Refresh()
    End Sub
    ''' <summary>
    ''' Opens the palette dialog and, if a colour was chosen, writes it into MonThème. CoulForB
    ''' selects the back-colour entries; otherwise the fore-colour entries are used.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    ' Stateful controls edit the entry for their current state. Here the choice
                    ' between the Pourv and Exced entries follows UneVacRestApourv.
                    If ClsYll.UneVacRestApourv Then
                        MonThème.BCoulFormYNTPourv.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTExced.Init(ChoiCoul)
                    End If
                Case "Bttn_Res" : MonThème.BCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt" : MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "Bttn_Nom" : MonThème.BCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre" : MonThème.BCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If FormYll.VoirTotJ Then
                        MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If FormYll.VoirTotN Then
                        MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "EcarDeVis"
                    If ClsYll.Zérotage Then
                        MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                    End If
                Case "Bttn_Sol"
                    ' More than zero solutions returned, with StopReChe set, edits MiGood. More
                    ' than zero without StopReChe edits Good. Zero or less edits NoGood.
                    If ClsYll.NumDeSolRet > 0 Then
                        If ClsYll.StopReChe Then
                            MonThème.BCoulOptInfo_MiGood.Init(ChoiCoul)
                        Else
                            MonThème.BCoulOptInfo_Good.Init(ChoiCoul)
                        End If
                    Else
                        MonThème.BCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                ' MAJ_Thème has no case for Bttn_Shared, so this edit is saved but only the common
                ' up-down recolouring follows.
                Case "Bttn_Shared" : MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select

        Else
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    If ClsYll.UneVacRestApourv Then
                        MonThème.FCoulFormYNTPourv.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTExced.Init(ChoiCoul)
                    End If
                Case "Bttn_Res" : MonThème.FCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt" : MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "Bttn_Nom" : MonThème.FCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre" : MonThème.FCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If FormYll.VoirTotJ Then
                        MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If FormYll.VoirTotN Then
                        MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "EcarDeVis"
                    If ClsYll.Zérotage Then
                        MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                    End If
                Case "Bttn_Sol"
                    If ClsYll.NumDeSolRet > 0 Then
                        If ClsYll.StopReChe Then
                            MonThème.FCoulOptInfo_MiGood.Init(ChoiCoul)
                        Else
                            MonThème.FCoulOptInfo_Good.Init(ChoiCoul)
                        End If
                    Else
                        MonThème.FCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared" : MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If
        ' With no control selected, nothing is edited and the theme is neither saved nor
        ' reapplied.
        If Not ControlNameSelected = "" Then MAJ_Thème()

    End Sub

End Class
