' Lets the user step through the list of solutions held in ClsAll, shows per-row deviation values
' and their totals, and repaints this form's controls from the current colour theme. The
' navigation handlers restore the saved selection bounds PremKoall and DernKoall from the backup
' entry at IdBackEnCours. They then move IdSolEnCours and call Montrer_LstSol, which imports that
' solution and refreshes whichever companion forms are open. The display and colour loops run over
' indices 0 to LiDAllMax - 1 of parallel ClsAll arrays and control arrays. MAJ_Thème saves the
' edited theme, then repaints only the group named by ControlNameSelected.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Windows.Forms.DataVisualization.Charting
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing.Printing
Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form

#Region "Gestion des solutions"
    ''' <summary>
    ''' Imports the solution at IdSolEnCours and updates the Bttn_Sol caption and the open forms.
    ''' The caption shows a 1-based position only when NivDeProf reaches DernKoall and solutions
    ''' were returned: index 2 of 5 solutions displays 3 and 5 around the localized texts. Otherwise
    ''' a fixed text is shown, and LblSol_TxtEnCours records which one (2 or 3).
    ''' </summary>
    Private Sub Montrer_LstSol(NewLstSol As Boolean)
        ' A pending reset is consumed before anything else, so the reset button is shown once per
        ' request.
        If ClsAll.ReadyForReset Then
            ClsAll.ReadyForReset = False
            Montrer_BttnReset()
        End If
        If ClsAll.LstSol.Count > 0 Then
            With ClsAll
                .Import_Sol(.LstSol(.IdSolEnCours))
                If .NivDeProf >= DernKoall And .NumDeSolRet > 0 Then
                    Bttn_Sol.Text = FormANT_SolNo_Txt & (.IdSolEnCours + 1).ToString & FormANT_Sur_Txt & (.LstSol.Count).ToString
                Else
                    Bttn_Sol.Text = FormANT_LblSol_v2_Txt
                    LblSol_TxtEnCours = 2
                End If
                If FormAll IsNot Nothing Then
                    ' For a newly restored list, the backup lines are restored and FormAll is
                    ' refreshed with False before the refresh with True that every call performs;
                    ' the lines are also unblocked.
                    If NewLstSol Then
                        .Restit_BackLib()
                        FormAll.Rafraichir_Session(False)
                        Me.BloqBack_AllLin(False)
                    End If
                    FormAll.Rafraichir_Session(True)
                End If
            End With
            If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
            If FormDAS IsNot Nothing Then FormDAS.Vaptitudes()
            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(PremKoall, DernKoall)
            If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
        Else
            Bttn_Sol.Text = FormANT_LblSol_v3_Txt
            LblSol_TxtEnCours = 3
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when there is no backup or IdBackEnCours is -1.
    ''' </summary>
    Private Sub Bttn_SolPrec_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 Then
                    ' When the current bounds differ from the saved ones, the old zone is cleared
                    ' in FormAll first, so the highlighted range matches the solution being shown.
                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        FormAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours -= 1
                    ' Wraps from the first solution to the last: at index 0 with 4 solutions it
                    ' goes to 3. With an empty list it becomes -1, and Montrer_LstSol then takes
                    ' its empty branch.
                    If .IdSolEnCours < 0 Then .IdSolEnCours = .LstSol.Count - 1
                    Montrer_LstSol(False)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Jumps back to the first solution. Unlike the previous and next handlers, it also requires a
    ''' non-empty list before touching the index.
    ''' </summary>
    Private Sub Bttn_Sol_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 And .LstSol.Count > 0 Then
                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        FormAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours = 0
                    Montrer_LstSol(False)
                End If
            End If
        End With
    End Sub
    Private Sub Bttn_SolSuiv_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 Then
                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        FormAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours += 1
                    ' Wraps past the last solution to the first: at index 4 with 5 solutions it
                    ' goes to 0.
                    If .IdSolEnCours > .LstSol.Count - 1 Then .IdSolEnCours = 0
                    Montrer_LstSol(False)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copying the plan is refused while a task runs; the user gets a wait message instead.
    ''' </summary>
    Private Sub Bttn_Copisol_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            If .TachEnCours Then
                MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
                Exit Sub
            End If
            .CopiePlan()
        End With
    End Sub
#End Region
#Region "Default initialise component"
    ''' <summary>
    ''' Updates texts only. AllShow also recolours through the Montrer_ routines and redraws the
    ''' line-block buttons.
    ''' </summary>
    Public Sub AllRefresh()
        Rafraichir_EcarDeVisOtt()
        Rafraichir_EcarDeCptZon()
        Rafraichir_LblStat()
    End Sub
    Public Sub AllShow()
        Montrer_EcarDeVisOtt()
        Montrer_EcarDeCptZon()
        Rafraichir_LblStat()
        Dessin_AllBttnBloqLin()
    End Sub
#End Region
#Region "Gestion Bttn_Sol"
    ''' <summary>
    ''' Colour states: no returned solution gives NoGood; solutions with StopReChe set give MiGood;
    ''' solutions otherwise give Good.
    ''' </summary>
    Private Sub Colorer_Bttn_Sol()
        ' No recolouring while the active engine is busy: ClsAll when ModAll is set, ClsYll
        ' otherwise.
        If (ModAll And ClsAll.TachEnCours) Or (Not ModAll And ClsYll.TachEnCours) Then
            Exit Sub
        End If
        If ClsAll.NumDeSolRet > 0 Then
            If ClsAll.StopReChe Then
                Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
            Else
                Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_Good
            End If
        Else
            Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
            Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood
        End If
    End Sub
    ''' <summary>
    ''' Restores the solution list and button state stored with the backup entry at IdBackEnCours.
    ''' The index must be valid for BColorEndQuest, otherwise Bttn_Sol is hidden and FormCop goes
    ''' back to its default.
    ''' </summary>
    Private Sub RESTIT_LstSolFromBack()
        With ClsAll
            If .IdBackEnCours >= 0 And .IdBackEnCours < .BColorEndQuest.Count Then
                .RECUP_LstSolFromBack()
                'Affichage(Paramétrage et éventuellement couleur) Bouton de Sol
                Bttn_SolPrec.Visible = .NumDeSolRet > 1
                Bttn_SolSuiv.Visible = .NumDeSolRet > 1
                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
                Bttn_Sol_AuMax(CInt(.NumDeSolRet))
                Bttn_Sol.Visible = True
                Montrer_LstSol(True)
                ' The colours come from those stored with the backup, not from Colorer_Bttn_Sol.
                ' They are set after Montrer_LstSol so they are the final ones.
                Bttn_Sol.BackColor = .BColorEndQuest(.IdBackEnCours)
                Bttn_Sol.ForeColor = .FColorEndQuest(.IdBackEnCours)
                If FormCop IsNot Nothing Then FormCop.RestituBackSol(True)
            Else
                Bttn_Sol.Visible = False
                If FormCop IsNot Nothing Then FormCop.RestitFormDéfaut()
            End If
        End With
    End Sub
#End Region
#Region "GrphCpt : Ecart De VisOtt"
    ''' <summary>
    ''' Each button shows the deviation with its sign inverted, and the total sums absolute values
    ''' over rows whose DgtRen is False. For deviations 2, -3 and 1, with the third row marked
    ''' DgtRen, the buttons read -2, 3 and -1, and the total is 5. The total text is also copied
    ''' into ClsAll.Lbl_EcarTot.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt()
        Dim ValeurTot As Integer = 0
        With ClsAll
            For IdD As Integer = 0 To LiDAllMax - 1
                Bttn_EcarDeVis(IdD).Text = MnsEnString(-.EcarDe_VisOtt(IdD))
                If Not .DgtRen(IdD) Then ValeurTot += Math.Abs(.EcarDe_VisOtt(IdD))
            Next
            If LiDAllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(ValeurTot)
                .Lbl_EcarTot = Lbl_EcarTot.Text
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same computation from EcarDe_VisOtt_Try, writing the same buttons, label and
    ''' ClsAll.Lbl_EcarTot, so whichever routine ran last decides what is displayed.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt_Try()
        Dim ValeurTot As Integer = 0
        With ClsAll
            For IdD As Integer = 0 To LiDAllMax - 1
                Bttn_EcarDeVis(IdD).Text = MnsEnString(-.EcarDe_VisOtt_Try(IdD))
                If Not .DgtRen(IdD) Then ValeurTot += Math.Abs(.EcarDe_VisOtt_Try(IdD))
            Next
            If LiDAllMax > 0 Then
                Lbl_EcarTot.Text = MnsEnString(ValeurTot)
                .Lbl_EcarTot = Lbl_EcarTot.Text
            End If
        End With
    End Sub
    ''' <summary>
    ''' Forces an immediate repaint of the deviation buttons and total label without changing their
    ''' text.
    ''' </summary>
    Public Sub Sol_Refresh()
        For IdD As Integer = 0 To LiDAllMax - 1
            Bttn_EcarDeVis(IdD).Refresh()
        Next
        If LiDAllMax > 0 Then
            Lbl_EcarTot.Refresh()
        End If
    End Sub
    Public Sub Montrer_EcarDeVisOtt()
        'Affichage des valeurs et tot
        Rafraichir_EcarDeVisOtt()
        'Affichage en couleur 
        ColorAll_Bttn_EcarDeVis()
    End Sub
    ''' <summary>
    ''' Unlike the VisOtt deviations, zone deviations keep their own sign. The total again sums
    ''' absolute values and skips DgtRen rows, and ValeurTot starts at the Integer default of 0.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon()
        Dim ValeurTot As Integer
        With ClsAll
            For IdD As Integer = 0 To LiDAllMax - 1
                'Affichage des valeurs
                Bttn_EcarDeZon(IdD).Text = MnsEnString(.EcarDeCpt_SurZon(IdD))
                If Not .DgtRen(IdD) Then ValeurTot += Math.Abs(.EcarDeCpt_SurZon(IdD))
            Next
            'Affichage du total
            If LiDAllMax > 0 Then Lbl_TotEcarZon.Text = MnsEnString(ValeurTot)
        End With
    End Sub
    ''' <summary>
    ''' Variant reading EcarDeCptTry_SurZon and writing the same controls as
    ''' Rafraichir_EcarDeCptZon.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon_Try()
        Dim ValeurTot As Integer
        With ClsAll
            For IdD As Integer = 0 To LiDAllMax - 1
                'Affichage des valeurs
                Bttn_EcarDeZon(IdD).Text = MnsEnString(.EcarDeCptTry_SurZon(IdD))
                If Not .DgtRen(IdD) Then ValeurTot += Math.Abs(.EcarDeCptTry_SurZon(IdD))
            Next
            'Affichage du total
            If LiDAllMax > 0 Then Lbl_TotEcarZon.Text = MnsEnString(ValeurTot)
        End With
    End Sub
    Public Sub Montrer_EcarDeCptZon()
        'Affichage des valeurs et tot
        Rafraichir_EcarDeCptZon()
        'Affichage en couleur 
        ColorAll_Bttn_EcarDeZon()
    End Sub
#End Region
#Region "Déroulement"
    Private Sub Form_ACT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Clears the shared FormANT reference, so Nothing checks like those used for forms in this
    ''' class treat it as closed.
    ''' </summary>
    Private Sub Form_ANT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FormANT = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' Paints every row's label with the theme pair shared by the MaxEtMinHeb group.
    ''' </summary>
    Public Sub ColorAll_MinHeb()
        For IdD As Integer = 0 To LiDAllMax - 1
            With Lbl_MinHeb(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
            End With
        Next
    End Sub
    ''' <summary>
    ''' Each row has both an up-down control and a label, and both get the same colours.
    ''' </summary>
    Public Sub ColorAll_MaxDeWET()
        For IdD As Integer = 0 To LiDAllMax - 1
            With UpDo_MaxDeWET(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWET
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWET
            End With
            With Lbl_MaxDeWET(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWET
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWET
            End With
        Next
    End Sub
    Public Sub ColorAll_MaxDeWECT()
        For IdD As Integer = 0 To LiDAllMax - 1
            With Lbl_MaxDeWECT(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
            End With
        Next
    End Sub
    Public Sub ColorAll_HrConsec()
        For IdD As Integer = 0 To LiDAllMax - 1
            With UpDo_HrConsec(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
            End With
            With Lbl_HrConsec(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
            End With
        Next
    End Sub
    ''' <summary>
    ''' Per-row colouring is delegated to Colorer_MaxDeTouVa.
    ''' </summary>
    Public Sub ColorAll_MaxDeTouVa()
        For IdD As Integer = 0 To LiDAllMax - 1
            Colorer_MaxDeTouVa(IdD)
        Next
    End Sub
    ''' <summary>
    ''' This group reuses the BttnLLibre colours of FormAll rather than a dedicated pair.
    ''' </summary>
    Public Sub ColorAll_VacConsec()
        For IdD As Integer = 0 To LiDAllMax - 1
            With UpDo_VacConsec(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End With
            With Lbl_VacConsec(IdD)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End With
        Next
    End Sub



#Region "Management Theme Couleur"

    ''' <summary>
    ''' With the WhitBG setting, the background image at index NoBGa of BGList is tiled, and
    ''' BackColor and ForeColor are left unchanged. Otherwise the image is removed and the theme
    ''' colours apply.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = Windows.Forms.ImageLayout.Tile
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
        End If
    End Sub
    ''' <summary>
    ''' Full repaint: the form background first, then every themed button and control group, then
    ''' one Refresh.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        '------------ COLORATION GLOBALE
        Colorer_Me()
        '------------ BOUTONS
        Colorer_Bttn_Che()

        With Bttn_Res
            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnRes
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnRes
        End With
        With Bttn_TypCpt
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
        End With

        Colorer_Bttn_CptJ()
        Colorer_Bttn_CptN()
        Colorer_Bttn_Sol()
        Colorer_Bttn_AffichExt()
        Colorer_Bttn_AfficheCP()
        '------------ AUTRES CONTROLES
        ColorAll_Bttn_Nom()
        ColorAll_Bttn_Pre()
        ColorAll_Bttn_EcarDeVis()
        ColorAll_Bttn_EcarDeZon()
        ColorAll_MinHeb()
        ColorAll_HrConsec()
        ColorAll_MaxDeTouVa()
        ColorAll_VacConsec()
        ColorAll_MaxDeWECT()
        ColorAll_MaxDeWET()
        Colorer_Bttn_Stats()
        Colorer_Bttn_freeCell()
        Colorer_Bttn_FullCell()
        '------------
        Refresh()
    End Sub
    ''' <summary>
    ''' Writes MonThème into the theme list at the current index and saves it. The row groups are
    ''' always recoloured.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        'enreg la couleur
        QlsClr.Enreg_EltClr(MonThème)
        'raffraichir les couleurs in situ
        ColorAll_MinHeb()
        ColorAll_HrConsec()
        ColorAll_MaxDeTouVa()
        ColorAll_VacConsec()
        ColorAll_MaxDeWECT()
        ColorAll_MaxDeWET()
        ' Only the element being edited, plus the controls depending on it in open forms, are
        ' repainted. An unlisted name adds nothing.
        Select Case ControlNameSelected
            Case "Form_ANT"
                Colorer_Me()
                FormAll.Colorer_Me()
                FormAll.ColorAll_BttnLLc()
                FormAll.ColorAll_LblLLc()
                If FormATT IsNot Nothing Then FormATT.Colorer_Me()
                If FormLLa IsNot Nothing Then FormLLa.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            Case "Bttn_Che" : Colorer_Bttn_Che()
            Case "Bttn_Res" : Montrer_BttnReset()
            Case "TypCpt"
                With Bttn_TypCpt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
                End With
                FormAll.ColorAll_LblLLc()
            Case "Bttn_Nom"
                ColorAll_Bttn_Nom()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_Renfort()
            Case "Bttn_Pre" : ColorAll_Bttn_Pre()
            Case "Bttn_CptJ", "Bttn_CptN"
                Colorer_Bttn_CptJ()
                Colorer_Bttn_CptN()
            Case "BttnExt"
                Colorer_Bttn_AffichExt()
                FormAll.ColorAll_BttnLLc()
                If FormLLa IsNot Nothing Then FormLLa.Colorer_CheckExterne()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_LblVAttribExt()
            Case "BttnInd"
                Colorer_Bttn_AfficheCP()
                FormAll.ColorAll_BttnLLc()
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir_CheckDDispo()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_LblVAttribInd()
            Case "EcarDeVis"
                ColorAll_Bttn_EcarDeVis()
                ' When Zérotage is set, FormATT recolours the visit counts, and otherwise the
                ' attendance counts.
                If FormATT IsNot Nothing Then
                    If ClsAll.Zérotage Then
                        FormATT.ColorAll_CptVis()
                    Else
                        FormATT.ColorAll_CptAtt()
                    End If
                End If
                If ClsAll.Zérotage Then If FormDgt IsNot Nothing Then FormDgt.Colorer_PanelVisOtt()
            Case "EcarDeZon"
                ColorAll_Bttn_EcarDeZon()
                FormAll.ColorAll_BttnLLc()
                FormAll.ColorAll_BttnPrs(0, ColMaxAll)
            Case "Bttn_Sol"
                Colorer_Bttn_Sol()
                ' FormCop takes Bttn_Sol's background so the two match. Colorer_Bttn_Sol may have
                ' skipped recolouring while a task runs.
                If FormCop IsNot Nothing Then FormCop.BackColor = Bttn_Sol.BackColor
            Case "Lbl_MaxDeWECT"
                ColorAll_MaxDeWECT()
        End Select
        ' Cleared so the next theme update does not repaint this element again.
        ControlNameSelected = ""
        Refresh()
    End Sub

#End Region

End Class
