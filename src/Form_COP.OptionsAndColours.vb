Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Partial Public Class Form_COP
    Inherits Form

    ''' <summary>
    ''' Stores the VAD option for the active mode, refreshes this form and FormDgt, then updates the
    ''' anticipation forms (ModAll) or the non-anticipation forms. Turning the option on calls
    ''' Form_AIN.Ouvrir_MEMDistrib; turning it off closes FormDAS or FormDYS if one is open.
    ''' </summary>
    Private Sub OptVacADispo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckVacADispo.CheckedChanged

        ' SaisieActive guards every handler here, so code that sets control values while it is
        ' false does not write settings back or trigger refreshes.
        If SaisieActive = True Then
            If ModAll = True Then
                My.Settings.OptaVAD = CheckVacADispo.Checked
                ' The cached field is read back from My.Settings so that it always matches the
                ' stored value; the rest of the code reads the cached field, not the setting.
                My_Settings_OptaVAD = My.Settings.OptaVAD
            Else
                My.Settings.OptyVAD = CheckVacADispo.Checked
                My_Settings_OptyVAD = My.Settings.OptyVAD
            End If
            ' The local display is refreshed first, before the companion forms are touched.
            Rafraichir_OptionVAD()
            If FormDgt Is Nothing = False Then
                FormDgt.Rafraichir_BttnAttribuées()
                FormDgt.Montrer_VAptitudes()
                FormDgt.Dimensionner()
            End If
            If ModAll = True Then 'AVEC ANTICIPATION
                If FormANT Is Nothing = False Then FormANT.Colorer_Bttn_Che()
                If FormAll Is Nothing = False Then
                    FormAll.Colorer_ZoneSelect() 'pour positionner le CheckBox MaxUnsolWE
                End If
                'Le ContrôlZon_LLcPln() englobe tous les cas, et notamment les allers-retours entre With et Without VAD.
                If FormAll Is Nothing = False Then FormAll.ContrôlZon_LLcPln(PremKoall, DernKoall)
                ' This branch tests the value just cached, so it follows the new state of the
                ' checkbox.
                If My_Settings_OptaVAD = True Then
                    Form_AIN.Ouvrir_MEMDistrib()
                Else
                    If FormDAS Is Nothing = False Then
                        FormDAS.Close()
                    End If
                End If
            Else 'SANS ANTICIPATION
                If FormYNT Is Nothing = False Then FormYNT.Colorer_Bttn_Che()
                If FormYll Is Nothing = False Then
                    FormYll.Colorer_ZoneSelect() 'pour positionner le CheckBox MaxUnsolWE
                End If
                'Le ContrôlZon_LLcPln() englobe tous les cas, et notamment les allers-retours entre With et Without VAD.
                If FormYll Is Nothing = False Then FormYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
                If My_Settings_OptyVAD = True Then
                    Form_AIN.Ouvrir_MEMDistrib()
                Else
                    If FormDYS Is Nothing = False Then
                        FormDYS.Close()
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores the weekly-minimum option for the active mode, then recolours its indicators here, in
    ''' FormDgt and in whichever of FormLLa or FormLLy matches the mode.
    ''' </summary>
    Private Sub Check_MinHeb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckMinHeb.CheckedChanged

        If SaisieActive = True Then
            If ModAll = True Then
                My.Settings.OptaMinARéal = CheckMinHeb.Checked
                My_Settings_OptaMinARéal = My.Settings.OptaMinARéal
            Else
                My.Settings.OptyMinARéal = CheckMinHeb.Checked
                My_Settings_OptyMinARéal = My.Settings.OptyMinARéal
            End If
            Colorer_OptMinHeb()
            If FormDgt Is Nothing = False Then FormDgt.Colorer_LblMinHeb()
            If ModAll = True Then
                If FormLLa Is Nothing = False Then FormLLa.Colorer_PanelHebdo()
            Else
                If FormLLy Is Nothing = False Then FormLLy.Colorer_PanelHebdo()
            End If
        End If

    End Sub
    ''' <summary>
    ''' SeuilJrsConsec is a single setting shared by both modes; only the help bubble and the zone
    ''' check that follow depend on ModAll.
    ''' </summary>
    Private Sub UpDoJrsConsec_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDoJrsConsec.ValueChanged
        If SaisieActive = True Then
            My.Settings.SeuilJrsConsec = CInt(UpDoJrsConsec.Value)
            My_Settings_SeuilJrsConsec = My.Settings.SeuilJrsConsec
            If ModAll = True Then
                If FormANT Is Nothing = False Then FormANT.Bullaide_JrsConsec()
                'Le ContrôlZon_LLcPln() englobe tous les cas, et notamment les allers-retours entre With et Without VAD.
                FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            Else
                If FormYNT Is Nothing = False Then FormYNT.Bullaide_JrsConsec()
                FormYll.ContrôlZon_LLcPln(0, ColMaxYll)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The negative-gap option changes what the panel shows, so construire and Rafraichir_Panel2
    ''' run after it is stored.
    ''' </summary>
    Private Sub CheckLimitEcarNeg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckEcarNeg.CheckedChanged

        If SaisieActive = True Then
            If ModAll = True Then
                My.Settings.OptaEcarNeg = CheckEcarNeg.Checked
                My_Settings_OptaEcarNeg = My.Settings.OptaEcarNeg
            Else
                My.Settings.OptyEcarNeg = CheckEcarNeg.Checked
                My_Settings_OptyEcarNeg = My.Settings.OptyEcarNeg
            End If
            construire()
            Rafraichir_Panel2()
        End If

    End Sub
    ''' <summary>
    ''' Shows Lbl_ZoneRet and BttnDefZone only when the VAD option of the active mode is on. The
    ''' label shows the retained range as "day month" from JrsPln(PreColRet) to JrsPln(DerColRet).
    ''' The button is placed just below CheckVacADispo.
    ''' </summary>
    Public Sub Afficher_DefZonRet()

        Dim VisibleDefZone As Boolean

        If ModAll = True Then
            VisibleDefZone = My_Settings_OptaVAD
        Else
            VisibleDefZone = My_Settings_OptyVAD
        End If
        Lbl_ZoneRet.Visible = VisibleDefZone
        BttnDefZone.Visible = VisibleDefZone
        If VisibleDefZone = True Then
            ' LblWdt is an inset applied to both sides of the button. It is 60 in partial-cycle
            ' mode and 0 otherwise.
            Dim LblWdt As Integer
            If ModAll = True Then
                Lbl_ZoneRet.Text = Lbl_Du_Txt & " " & ClsAll.JrsPln(ClsAll.PreColRet).ToString("dd") & " " & ClsAll.JrsPln(ClsAll.PreColRet).ToString("MMM") _
                                               & " " & Lbl_au_Txt & " " & ClsAll.JrsPln(ClsAll.DerColRet).ToString("dd") & " " & ClsAll.JrsPln(ClsAll.DerColRet).ToString("MMM")
                If ClsAll.CyclePartiel = True Then
                    BttnDefZone.Text = FormCOP_BttnDefZone_v1_Txt 'LA LIMITE / A MASQUER
                    LblWdt = 60
                Else
                    BttnDefZone.Text = FormCOP_BttnDefZone_v2_Txt
                    LblWdt = 0
                End If
            Else
                Lbl_ZoneRet.Text = Lbl_Du_Txt & " " & ClsYll.JrsPln(ClsYll.PreColRet).ToString("dd") & " " & ClsYll.JrsPln(ClsYll.PreColRet).ToString("MMM") _
                                               & " " & Lbl_au_Txt & " " & ClsYll.JrsPln(ClsYll.DerColRet).ToString("dd") & " " & ClsYll.JrsPln(ClsYll.DerColRet).ToString("MMM")
                If ClsYll.CyclePartiel = True Then
                    BttnDefZone.Text = FormCOP_BttnDefZone_v1_Txt 'LA LIMITE / A MASQUER
                    LblWdt = 60
                Else
                    BttnDefZone.Text = FormCOP_BttnDefZone_v2_Txt
                    LblWdt = 0
                End If
            End If
            ' X offset: sepInter + 2 + LblWdt. With sepInter = 4, the button starts at 66 in
            ' partial mode and at 6 otherwise.
            BttnDefZone.Location = New Point(sepInter + 2 + LblWdt, CheckVacADispo.Location.Y + CheckVacADispo.Size.Height + 2 * sepInter)
            ' Width leaves the same margin on both sides. For a Panel4 width of 300 and sepInter =
            ' 4, it is 300 - 2*66 = 168 in partial mode and 300 - 12 = 288 otherwise. Height uses
            ' integer division, so Bttn_MenuEcart_Hau = 30 with CoeffParamAff = 2 gives 30*3\2 =
            ' 45.
            BttnDefZone.Size = New Size(Panel4.Width - 2 * (sepInter + 2 + LblWdt), Bttn_MenuEcart_Hau * (CoeffParamAff + 1) \ 2)
            Colorer_BttnDefZone()

        End If

    End Sub
    ''' <summary>
    ''' Stores the UniWE option per mode without refreshing anything else. The field is set first
    ''' and the setting is copied from it, which gives the same result as the order used in the
    ''' other handlers.
    ''' </summary>
    Private Sub CheckUniWE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckUniWE.CheckedChanged
        If SaisieActive = True Then
            If ModAll = True Then
                My_Settings_OptaUniWE = CheckUniWE.Checked
                My.Settings.OptaUniWE = My_Settings_OptaUniWE
            Else
                My_Settings_OptyUniWE = CheckUniWE.Checked
                My.Settings.OptyUniWE = My_Settings_OptyUniWE
            End If
        End If

    End Sub
    ''' <summary>
    ''' Colours both consecutive-limit labels with the theme entry for the active mode.
    ''' </summary>
    Private Sub Colorer_MaxHrConsec()

        If ModAll = True Then
            LblMaxHrConsec.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
            LblMaxHrConsec.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
            LblJrsConsec.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
            LblJrsConsec.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
        Else
            LblMaxHrConsec.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
            LblMaxHrConsec.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
            LblJrsConsec.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
            LblJrsConsec.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
        End If

    End Sub
    ''' <summary>
    ''' The checkbox takes its highlight colour only while its option is on. When off, it blends
    ''' into Panel3, so it must run after Colorer_Panel3 has set the panel colours.
    ''' </summary>
    Private Sub Colorer_CheckMaxDeWeT()

        Dim ChkBox As CheckBox
        ChkBox = CheckMaxDeWET
        If ModAll = True Then
            If My_Settings_OptaMaxDeWET = True Then
                ChkBox.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWET
                ChkBox.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWET
            Else
                ChkBox.BackColor = Panel3.BackColor
                ChkBox.ForeColor = Panel3.ForeColor
            End If
        Else
            If My_Settings_OptyMaxDeWET = True Then
                ChkBox.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWET
                ChkBox.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWET
            Else
                ChkBox.BackColor = Panel3.BackColor
                ChkBox.ForeColor = Panel3.ForeColor
            End If
        End If

    End Sub
    ''' <summary>
    ''' While the task of the active mode is running (TachEnCours), the colours are left as they
    ''' are. Otherwise the checkbox takes Panel2's colours.
    ''' </summary>
    Private Sub Colorer_CheckQuotas()

        If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
        Else
            Dim ChkQuo As CheckBox = CheckQuotas
            ChkQuo.BackColor = Panel2.BackColor
            ChkQuo.ForeColor = Panel2.ForeColor
        End If

    End Sub
    ''' <summary>
    ''' Uses the same TachEnCours guard as Colorer_CheckQuotas. When idle, the checkbox is
    ''' highlighted while VAD is on for the active mode and takes Panel4's colours when it is off.
    ''' </summary>
    Private Sub Colorer_CheckVacADispo()

        If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
        Else
            If ModAll = True Then
                Dim ChkVAdispo As CheckBox
                ChkVAdispo = CheckVacADispo
                If My_Settings_OptaVAD = True Then
                    ChkVAdispo.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    ChkVAdispo.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                Else
                    ChkVAdispo.BackColor = Panel4.BackColor
                    ChkVAdispo.ForeColor = Panel4.ForeColor
                End If
            Else
                Dim ChkVAdispo As CheckBox
                ChkVAdispo = CheckVacADispo
                If My_Settings_OptyVAD = True Then
                    ChkVAdispo.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                    ChkVAdispo.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                Else
                    ChkVAdispo.BackColor = Panel4.BackColor
                    ChkVAdispo.ForeColor = Panel4.ForeColor
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores the weekend-maximum option for the active mode, asks FormANT or FormYNT to refresh
    ''' its matching up-down control, then recolours the checkbox.
    ''' </summary>
    Private Sub CheckMaxDeWET_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMaxDeWET.CheckedChanged

        If SaisieActive = True Then
            If ModAll = True Then
                My.Settings.OptaMaxDeWET = CheckMaxDeWET.Checked
                My_Settings_OptaMaxDeWET = My.Settings.OptaMaxDeWET
                If FormANT Is Nothing = False Then
                    FormANT.Rafraichir_UpDo_MaxDeWET()
                End If
            Else
                My.Settings.OptyMaxDeWET = CheckMaxDeWET.Checked
                My_Settings_OptyMaxDeWET = My.Settings.OptyMaxDeWET
                If FormYNT Is Nothing = False Then
                    FormYNT.Rafraichir_UpDo_MyxDeWET()
                End If
            End If
            Colorer_CheckMaxDeWeT()
        End If

    End Sub
    ''' <summary>
    ''' Used only in non-anticipation mode (see Colorer_Panel3). Highlighting follows the cached
    ''' OptyMaxDeWELC field.
    ''' </summary>
    Private Sub Colorer_CheckMaxDeWELC()

        Dim ChkBox As CheckBox
        ChkBox = CheckMaxDeWELC
        If My_Settings_OptyMaxDeWELC = True Then
            ChkBox.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWELC
            ChkBox.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWELC
        Else
            ChkBox.BackColor = Panel3.BackColor
            ChkBox.ForeColor = Panel3.ForeColor
        End If

    End Sub
    ''' <summary>
    ''' Acts only when ModAll is false. In anticipation mode a change is ignored and nothing is
    ''' stored.
    ''' </summary>
    Private Sub CheckMaxDeWELC_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMaxDeWELC.CheckedChanged
        If SaisieActive = True Then
            If ModAll = False Then
                My.Settings.OptyMaxDeWELC = CheckMaxDeWELC.Checked
                My_Settings_OptyMaxDeWELC = My.Settings.OptyMaxDeWELC
                Colorer_CheckMaxDeWELC()
                If FormYNT Is Nothing = False Then
                    FormYNT.Rafraichir_UpDo_MyxDeWELC()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads My.Settings.OptyMaxDeWECT directly, which matches its handler: the handler writes only
    ''' that setting.
    ''' </summary>
    Private Sub Colorer_CheckMaxDeWECT()

        Dim ChkBox As CheckBox
        ChkBox = CheckMaxDeWECT
        If My.Settings.OptyMaxDeWECT = True Then
            ChkBox.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
            ChkBox.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
        Else
            ChkBox.BackColor = Panel3.BackColor
            ChkBox.ForeColor = Panel3.ForeColor

        End If

    End Sub
    ''' <summary>
    ''' Like the WELC handler, this acts only in non-anticipation mode and then refreshes FormYNT's
    ''' matching control.
    ''' </summary>
    Private Sub CheckMaxDeWECT_CheckedChanged(sender As Object, e As EventArgs) Handles CheckMaxDeWECT.CheckedChanged
        If SaisieActive = True Then
            If ModAll = False Then
                My.Settings.OptyMaxDeWECT = CheckMaxDeWECT.Checked
                Colorer_CheckMaxDeWECT()
                If FormYNT Is Nothing = False Then
                    FormYNT.Rafraichir_UpDo_MyxDeWECT()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Colours the form before the panels. The panels' transparent mode relies on the form's
    ''' background image being set first.
    ''' </summary>
    Public Sub Rafraichir_Thème()


        Colorer_Me()
        Colorer_Panel1()
        Colorer_Panel2()
        Colorer_Panel3()
        Colorer_Panel4()


    End Sub
    ''' <summary>
    ''' When WhitBG is on and ExceptParam is off, the form shows the image from BGList chosen by
    ''' NoBGa or NoBGy, stretched. Otherwise it drops any image and uses the theme colours of the
    ''' active mode.
    ''' </summary>
    Public Sub Colorer_Me()

        If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
            If ModAll = True Then
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = BGList(My.Settings.NoBGy)
            End If
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            If ModAll = True Then
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModA
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModA
            Else
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModY
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModY
            End If
        End If

    End Sub
    ''' <summary>
    ''' A zero bifurcation setting hides the up-down's digits by setting ForeColor equal to
    ''' BackColor, and hides Bttn_Bifur. Any other value shows cyan digits and the button. If the
    ''' up-down itself is hidden, the button is always hidden.
    ''' </summary>
    Private Sub Colorer_UpDoBifur()

        With UpDoBifur
            If .Visible = True Then
                If ModAll = True Then
                    If My_Settings_BifurA = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Bifur.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Bifur.Visible = True
                    End If
                Else
                    If My_Settings_BifurY = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Bifur.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Bifur.Visible = True
                    End If
                End If
            Else
                Bttn_Bifur.Visible = False
            End If
        End With
        ' Focus moves to LblMaxSolChe after recolouring, so the up-down is not left focused.
        LblMaxSolChe.Focus()

    End Sub
    ''' <summary>
    ''' Same rule as Colorer_UpDoBifur, applied to the relaunch setting and Bttn_Relance.
    ''' </summary>
    Private Sub Colorer_UpDoRelance()

        With UpDoRelance
            If .Visible = True Then
                If ModAll = True Then
                    If My_Settings_RelanceA = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Relance.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Relance.Visible = True
                    End If
                Else
                    If My_Settings_RelanceY = 0 Then
                        .ForeColor = .BackColor
                        Bttn_Relance.Visible = False
                    Else
                        .ForeColor = Color.Cyan
                        Bttn_Relance.Visible = True
                    End If

                End If
            Else
                Bttn_Relance.Visible = False
            End If
        End With
        LblMaxSolChe.Focus()

    End Sub
    ''' <summary>
    ''' In background-image mode the panel is transparent with black text. Its labels and
    ''' CheckVariSol then copy whatever colours the panel ended up with, so the panel must be set
    ''' first.
    ''' </summary>
    Private Sub Colorer_Panel1()
        With Panel1
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If ModAll = True Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAPanel1
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel1
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel1
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel1
                End If
            End If
        End With
        With LblMaxSolChe
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With
        With LblMaxSolRet
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With

        With CheckVariSol
            .BackColor = Panel1.BackColor
            .ForeColor = Panel1.ForeColor
        End With
        Colorer_BttnDefZone()
        Colorer_CheckExpress()
        Colorer_UpDoBifur()

    End Sub
    ''' <summary>
    ''' IniCoul_TBarDurée runs before the colours are assigned here. BackColor always comes from
    ''' BCoulTBarExpress; ForeColor comes from the Panel2 theme entry of the active mode.
    ''' </summary>
    Public Sub Colorer_TBarDurée()

        Dim CntrlH As TrackBar
        CntrlH = TBarDurée
        IniCoul_TBarDurée()
        CntrlH.BackColor = QlsClr.ThèmEnCours.BCoulTBarExpress
        If ModAll = True Then
            CntrlH.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel2
        Else
            CntrlH.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel2
        End If

    End Sub
    ''' <summary>
    ''' In background-image mode the track bar gets its colours from Colorer_TBarDurée instead of
    ''' the transparent panel. Otherwise it copies Panel2. The checkboxes and labels below always
    ''' copy Panel2.
    ''' </summary>
    Private Sub Colorer_Panel2()

        With Panel2
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                Colorer_TBarDurée()
            Else
                If ModAll = True Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAPanel2
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel2
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel2
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel2
                End If
                With TBarDurée
                    .BackColor = Panel2.BackColor
                    .ForeColor = Panel2.ForeColor
                End With

            End If
        End With
        With CheckEcarNeg
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With LblHEcarNeg
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With CheckUniWE
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With CheckAgrég
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With CheckMix
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With
        With CheckAutoDeep
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

        ' Placed after the panel colours are set, because when no task is running it copies
        ' Panel2's colours.
        Colorer_CheckQuotas()
        With LblTitDurée
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
        End With

    End Sub
    ''' <summary>
    ''' After the panel itself, the consecutive-limit labels, MaxDeTouVa and the weekend checkbox
    ''' are recoloured. The WELC and WECT checkboxes are recoloured only in non-anticipation mode.
    ''' </summary>
    Private Sub Colorer_Panel3()

        With Panel3
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If ModAll = True Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAPanel3
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel3
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel3
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel3
                End If
            End If
        End With
        Colorer_MaxHrConsec()
        Colorer_OptionMaxDeTouVa()
        Colorer_CheckMaxDeWeT()
        If ModAll = False Then
            Colorer_CheckMaxDeWELC()
            Colorer_CheckMaxDeWECT()
        End If

    End Sub
    ''' <summary>
    ''' Lbl_ZoneRet copies Panel4's colours. The two option checkboxes are coloured afterwards,
    ''' since they fall back to Panel4's colours.
    ''' </summary>
    Private Sub Colorer_Panel4()

        With Panel4
            If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            Else
                If ModAll = True Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAPanel4
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAPanel4
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYPanel4
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYPanel4
                End If
            End If
        End With
        With Lbl_ZoneRet
            .BackColor = Panel4.BackColor
            .ForeColor = Panel4.ForeColor
        End With

        Colorer_OptMinHeb()
        Colorer_CheckVacADispo()


    End Sub
    ''' <summary>
    ''' Toggles MenuDeep and its button caption, stores Extens for the active mode, then rebuilds
    ''' and refreshes the form.
    ''' </summary>
    Private Sub BttnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnMenu.Click

        MenuDeep = Not MenuDeep
        If MenuDeep = True Then
            BttnMenu.Text = FormCOP_BttnMenu_v1_Txt
        Else
            BttnMenu.Text = FormCOP_BttnMenu_v2_Txt
        End If
        ' Maps Extens 0 to 3 and 1 to 2; values 2 and 3 stay as they are. Running the two tests in
        ' this order cannot chain, because 3 is not matched by the second test.
        If Extens = 0 Then Extens = 3
        If Extens = 1 Then Extens = 2

        If ModAll = True Then
            My.Settings.ExtensA = Extens
        Else
            My.Settings.ExtensY = Extens
        End If
        construire()
        Rafraichir()

    End Sub
    ''' <summary>
    ''' The aggregate and mix options (this handler and the next) are single settings shared by both
    ''' modes.
    ''' </summary>
    Private Sub CheckAgregat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAgrég.CheckedChanged

        If SaisieActive = True Then
            My_Settings_Opt_Agrégat = CheckAgrég.Checked
            My.Settings.Opt_Agrégat = My_Settings_Opt_Agrégat
        End If

    End Sub
    Private Sub CheckMélanger_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckMix.CheckedChanged
        If SaisieActive = True Then
            My_Settings_Opt_Mélange = CheckMix.Checked
            My.Settings.Opt_Mélange = My_Settings_Opt_Mélange
        End If

    End Sub
    Private Sub Form_COP_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the global reference lets the "Is Nothing" checks used elsewhere see that this
        ' form is closed.
        FormCop = Nothing
    End Sub
    ''' <summary>
    ''' Toggles the partial cycle of the active mode. Entering it saves the current PremKo/DernKo
    ''' into PreColRet/DerColRet and collapses the selection to its first column. Leaving it
    ''' restores PremKo/DernKo from those fields, then resets them to the full range. Displays and
    ''' companion forms are refreshed afterwards.
    ''' </summary>
    Private Sub BttnDefZone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnDefZone.Click

        Dim CMR As Boolean
        If ModAll = True Then
            With ClsAll
                .CyclePartiel = Not .CyclePartiel
                If .CyclePartiel = True Then
                    'SAUVEGARDE AVANT MODIF
                    .PreColRet = PremKoall
                    .DerColRet = DernKoall
                    ' After this, DernKoall equals PremKoall, so the selection spans one column
                    ' until the partial cycle is left.
                    DernKoall = PremKoall
                Else
                    'SAUVEGARDE APRES MODIF
                    PremKoall = .PreColRet
                    DernKoall = .DerColRet
                    ' The full range in anticipation mode comes from ClsBlp.
                    .PreColRet = ClsBlp.PreColOtt
                    .DerColRet = ClsBlp.DerColOtt
                End If
            End With
        Else
            With ClsYll
                .CyclePartiel = Not .CyclePartiel
                If .CyclePartiel = True Then
                    'SAUVEGARDE AVANT MODIF
                    .PreColRet = PremKoyll
                    .DerColRet = DernKoyll
                    DernKoyll = PremKoyll
                Else
                    'SAUVEGARDE APRES MODIF
                    If ModèleCyclique = True Then
                        PremKoyll = .PreColRet
                        DernKoyll = .DerColRet
                        .PreColRet = 7
                        .DerColRet = ColMaxYll - 7
                    Else
                        PremKoyll = .PreColRet
                        DernKoyll = .DerColRet
                        .PreColRet = ClsByc.PreColOtt
                        .DerColRet = ClsByc.DerColOtt
                    End If
                End If
            End With
        End If
        ' Runs after the range swap, so the label shows the new PreColRet/DerColRet days and the
        ' button shows the new caption and inset.
        Afficher_DefZonRet()
        If ModAll = True Then
            If FormANT Is Nothing = False Then FormANT.Colorer_Bttn_Che()
            ' CMR reads FlexInOneHasChanged after the toggle. It decides whether FormDgt shows all
            ' its up-downs and whether MEMDistrib is reopened.
            CMR = ClsAll.FlexInOneHasChanged
        Else
            If FormYNT Is Nothing = False Then FormYNT.Colorer_Bttn_Che()
            CMR = ClsYll.FlexInOneHasChanged
        End If

        If FormDgt Is Nothing = False Then
            FormDgt.Rafraichir_BttnAttribuées()
            FormDgt.Montrer_BttnCalerVAD()
            FormDgt.VAptitudes()
            If CMR = True Then
                FormDgt.Montrer_AllUpDoV()
            End If
            FormDgt.BullAide_Attrib()
        End If
        If ModAll = True Then
            If FormAll Is Nothing = False Then
                FormAll.Colorer_ZoneSelect()
            End If
            ' FormDAS (or FormDYS in the other branch) is updated only if it is open; CMR can
            ' reopen MEMDistrib only in that case.
            If FormDAS Is Nothing = False Then
                If CMR = True Then
                    Form_AIN.Ouvrir_MEMDistrib()
                End If
                FormDAS.Colorer_CyclePartielDepend()
                FormDAS.Vaptitudes()
                FormDAS.BullAide_Attrib()
            End If
            If FormRAS Is Nothing = False Then
                FormRAS.Rafraichir_BttnCalerVAD()
            End If

        Else
            If FormYll Is Nothing = False Then
                FormYll.Colorer_ZoneSelect()
            End If
            If FormDYS Is Nothing = False Then
                If CMR = True Then
                    Form_AIN.Ouvrir_MEMDistrib()
                End If
                FormDYS.Colorer_CyclePartielDepend()
                FormDYS.Vaptitudes()
                FormDYS.BullAide_Attrib()
            End If
            If FormRYS Is Nothing = False Then
                FormRYS.Rafraichir_BttnCalerVAD()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Maps the track-bar position onto a duration that grows in decades. Each bracket continues
    ''' where the previous one ends, so the value keeps rising without jumps. For example, 10 gives
    ''' 10, 11 gives 20, 25 gives (25-19)*100+100 = 700, 29 gives 2000, and 38 gives 11000.
    ''' </summary>
    Private Sub TBarDurée_Scroll(sender As Object, e As EventArgs) Handles TBarDurée.Scroll

        If SaisieActive = True Then
            If ModAll = True Then
                With TBarDurée
                    If .Value <= 10 Then
                        My_Settings_SpeedADeep = .Value ' 1 à 10
                    ElseIf .Value <= 19 Then
                        My_Settings_SpeedADeep = (.Value - 10) * 10 + 10 ' Pas De 10 entre .Timer =  10 et  100 
                    ElseIf .Value <= 28 Then
                        My_Settings_SpeedADeep = (.Value - 19) * 100 + 100 ' Pas De 100 entre .Timer = 100 et 1 000 
                    ElseIf .Value <= 37 Then
                        My_Settings_SpeedADeep = (.Value - 28) * 1000 + 1000 ' Pas De 1 000 entre .Timer = 1000 et 10 000
                    Else
                        ' Above 37 the step stays at 1000. Position 47 gives (47-37)*1000+10000 =
                        ' 20000, the top of the range given in the comment.
                        My_Settings_SpeedADeep = (.Value - 37) * 1000 + 10000 ' Pas De 1 000 entre .Timer =  10 000 et 20 000 
                    End If

                End With
                ' The setting and label are updated before ClsAll.INIT_MaxElapsed is called, so it
                ' runs only once both the cached field and My.Settings hold the new duration.
                My.Settings.SpeedADeep = My_Settings_SpeedADeep
                Rafraichir_LblDurée(My_Settings_SpeedADeep)
                ClsAll.INIT_MaxElapsed()
            Else
                With TBarDurée
                    If .Value <= 10 Then
                        ' Same mapping as the anticipation branch, stored in the Y-mode fields and
                        ' followed by ClsYll.INIT_MaxElapsed.
                        My_Settings_SpeedYDeep = .Value
                    ElseIf .Value <= 19 Then
                        My_Settings_SpeedYDeep = (.Value - 10) * 10 + 10 ' Pas De 10 entre .Timer =  10 et  100 
                    ElseIf .Value <= 28 Then
                        My_Settings_SpeedYDeep = (.Value - 19) * 100 + 100 ' Pas De 100 entre .Timer = 100 et 1 000 
                    ElseIf .Value <= 37 Then
                        My_Settings_SpeedYDeep = (.Value - 28) * 1000 + 1000 ' Pas De 1 000 entre .Timer = 1000 et 10 000
                    Else
                        My_Settings_SpeedYDeep = (.Value - 37) * 1000 + 10000 ' Pas De 1 000 entre .Timer =  10 000 et 20 000 
                    End If

                End With
                My.Settings.SpeedYDeep = My_Settings_SpeedYDeep
                Rafraichir_LblDurée(My_Settings_SpeedYDeep)
                ClsYll.INIT_MaxElapsed()
            End If

        End If

    End Sub

End Class
