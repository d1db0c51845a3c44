Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• METHODES GENERALES "
    ''' <summary>
    ''' Picks the active window pair from CycleHebdo and ModAll. It lets the main window (All or
    ''' Yll) adjust itself, then moves its companion (Att or Ytt) against its right edge, and
    ''' finally gives focus to the active family.
    ''' </summary>
    Private Sub Recentrage()
        If CycleHebdo Then
            If ModAll Then
                If MorfAll IsNot Nothing Then MorfAll.Ajustage()
                ' The companion takes the main window's top edge and its right edge as its left
                ' edge. Example: main at (100, 50) with width 800 puts the companion at (900, 50).
                ' The main window's location is read here even though only the companion was
                ' tested for Nothing.
                If MorfAtt IsNot Nothing Then MorfAtt.Location = New Point(MorfAll.Location.X + MorfAll.Size.Width, MorfAll.Location.Y)
            Else
                If MorfYll IsNot Nothing Then MorfYll.Ajustage()
                If MorfYtt IsNot Nothing Then MorfYtt.Location = New Point(MorfYll.Location.X + MorfYll.Size.Width, MorfYll.Location.Y)
            End If
            Focus_Morfodulus()
        Else
            If ModAll Then
                If FormAll IsNot Nothing Then FormAll.Ajustage()
                If FormATT IsNot Nothing Then FormATT.Location = New Point(FormAll.Location.X + FormAll.Size.Width, FormAll.Location.Y)
            Else
                If FormYll IsNot Nothing Then FormYll.Ajustage()
                If FormYTT IsNot Nothing Then FormYTT.Location = New Point(FormYll.Location.X + FormYll.Size.Width, FormYll.Location.Y)
            End If
            Focus_Formodulus()
        End If
    End Sub
    ''' <summary>
    ''' Raises the recalculation flags for the Dgt, Gnt and Vac windows before repositioning the
    ''' Form family. Agencer_MORF differs only in calling PosiMorf at the end.
    ''' </summary>
    Private Sub Agencer_FORM()
        RecalFormDgt = True
        RecalFormGnt = True
        RecalFormVac = True
        ' Only one of the two list flags is raised: LLa in planning mode, LLy in model mode. The
        ' other keeps its current value.
        If ModAll Then RecalFormLLa = True Else RecalFormLLy = True
        PosiForm()
    End Sub
    Private Sub Agencer_MORF()
        RecalFormDgt = True
        RecalFormGnt = True
        RecalFormVac = True
        If ModAll Then RecalFormLLa = True Else RecalFormLLy = True
        PosiMorf()
    End Sub
    ''' <summary>
    ''' Colours change only when the dialog returns OK. Cancel leaves CoulForB and ChoiCoul as they
    ''' were and PaletteOk False, so callers skip applying and saving the colour.
    ''' </summary>
    Public Shared PaletteOk As Boolean
    ''' <summary>
    ''' The Using block disposes the dialog only after its colour properties have been copied into
    ''' CoulForB and ChoiCoul. Any read of the dialog must stay inside the block.
    ''' </summary>
    Public Sub OpenDialogPAL1()
        Using MorfPa1 As New Form_PA1
        ' PaletteOk is Shared. It holds the result of whichever palette dialog closed last, PAL1
        ' or PAL2.
        PaletteOk = (MorfPa1.ShowDialog = Windows.Forms.DialogResult.OK)
        If PaletteOk Then
            CoulForB = MorfPa1.CoulForBack
            ChoiCoul = MorfPa1.CoulEnCours
        End If
        End Using
    End Sub
    Public Sub OpenDialogPAL2()
        Using MorfPa2 As New Form_PA2
        PaletteOk = (MorfPa2.ShowDialog = Windows.Forms.DialogResult.OK)
        If PaletteOk Then
            CoulForB = MorfPa2.CoulForBack
            ChoiCoul = MorfPa2.CoulEnCours
        End If
        End Using
    End Sub
#End Region


#Region "•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• IMPORT "
    ''' <summary>
    ''' Imports into ClsAll from FileName, then refreshes each open window of the Form family that
    ''' shows planning data. This method does not test CycleHebdo, so the caller must pick it over
    ''' IMPORT_PARTIEL_MORF.
    ''' </summary>
    Public Sub IMPORT_PARTIEL_FORM(FileName As String)
        ClsAll.Import_SubProd(FileName)
        IF FormAll IsNot Nothing then FormAll.Rafraichir_Session(False)
        IF FormLLa IsNot Nothing then FormLLa.Rafraichir()
        IF FormDgt IsNot Nothing then FormDgt.VAptitudes()
        IF FormDAS IsNot Nothing then FormDAS.Vaptitudes()
        IF FormANT IsNot Nothing then
            FormANT.Montrer_AllLin()
            FormANT.Colorer_Bttn_Che()
        End If
        ' Statistics are refreshed only over the column range PremKoall to DernKoall, not over the
        ' whole planning.
        IF FormSta IsNot Nothing then FormSta.Rafraichir_FromALL(PremKoall, DernKoall)
        IF FormPar IsNot Nothing then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Mirror of IMPORT_PARTIEL_FORM for the Morf family. It imports through KlsAll and refreshes
    ''' the same kinds of windows in the same order.
    ''' </summary>
    Public Sub IMPORT_PARTIEL_MORF(FileName As String)
        KlsAll.Import_SubProd(FileName)
        IF MorfAll IsNot Nothing then MorfAll.Rafraichir_Session(False)
        IF MorfLLa IsNot Nothing then MorfLLa.Rafraichir()
        IF MorfDgt IsNot Nothing then MorfDgt.VAptitudes()
        IF MorfDAS IsNot Nothing then MorfDAS.Vaptitudes()
        IF MorfAnt IsNot Nothing then
            MorfAnt.Montrer_AllLin()
            MorfAnt.Colorer_Bttn_Che()
        End If
        IF MorfSta IsNot Nothing then MorfSta.Rafraichir_FromALL(PremKoall, DernKoall)
        IF MorfPar IsNot Nothing then MorfPar.Rafraichir_BilanCours(False)
    End Sub
#End Region

#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• ALARMES OUVERTURE PARAMS "
    ''' <summary>
    ''' Asks for the administrator code and returns True when access is granted. An empty or
    ''' whitespace code means no protection: Condition starts False and the function returns True
    ''' without asking. Three attempts are allowed, and after the third failure a secret-question
    ''' prompt follows.
    ''' </summary>
    Private Function AdministratOk(Titre As String, Messa As String) As Boolean
        Dim Solution As String = ""
        Dim CodAdmin As String, QuestSecret As String
        Dim ActifKod As Boolean = True
        Dim Compteur As Integer = 3
        Dim Condition As Boolean

        If CycleHebdo Then
            ' LstVak(0) and lstVac(0) must exist. Trim removes only space characters, so a code
            ' that holds tabs is compared with them.
            CodAdmin = Klsvac.LstVak(0).CodAdmin.Trim(" "c)
            QuestSecret = Klsvac.LstVak(0).QuestSecret.Trim(" "c)
        Else
            CodAdmin = ClsVac.lstVac(0).CodAdmin.Trim(" "c)
            QuestSecret = ClsVac.lstVac(0).QuestSecret.Trim(" "c)
        End If

        Condition = Not (String.IsNullOrWhiteSpace(CodAdmin))
        If Condition Then
            Do While ActifKod = True
                If Compteur > 0 Then
                    Solution = MonDial_MoreSol(Titre, Messa, "", Ico_Admin, "")
                    ' An empty answer ends the loop as a cancel. Solution then differs from the
                    ' non-empty code and Condition is still True, so the return value is False. A
                    ' correct answer also ends the loop and returns True.
                    ActifKod = (Solution <> "") And (Solution <> CodAdmin)
                    ' The counter shown is the number of attempts left. A first wrong answer shows
                    ' [ 2 ] and a second shows [ 1 ]. The third wrong answer shows no message
                    ' because Compteur is 1, and the loop goes on with Compteur at 0.
                    If ActifKod And (Compteur > 1) Then MonDial_Ok(NumberTry_Txt & "   [ " & (Compteur - 1).ToString & " ]", CODE_INEXACT_Txt, Veuillez_recommencer_Txt, Ico_Interdiction)
                End If
                If Compteur = 0 Then
                    ' Reached only after three wrong answers. An answer different from QuestSecret
                    ' calls OUVRIR_PARAMS(31) and leaves through Exit Function with the default
                    ' False. A matching answer sets Condition to False and stops the loop, so Not
                    ' Condition makes the return True.
                    Condition = (MonDial_MoreSol("", CODE_INEXACT_Txt, FormPAR_AskSecret_Txt & "                      ", Ico_Admin, "") <> QuestSecret)
                    If Condition Then
                        OUVRIR_PARAMS(31)
                        Exit Function
                    Else
                        ActifKod = False
                    End If
                End If
                Compteur -= 1
            Loop
        End If

        Return ((Solution = CodAdmin) Or Not Condition)
    End Function
    ''' <summary>
    ''' Parameters come as (Messa, Titre), the reverse of AdministratOk, but they are passed to the
    ''' prompt as title then message. A user name is asked only when an administrator code exists
    ''' and NivBanOp equals 1. In every other case User_Inconnu is False and the function returns
    ''' True at once.
    ''' </summary>
    Private Function UtilisatOk(Messa As String, Titre As String) As Boolean

        Dim Solution As String = ""
        Dim CodAdmin As String
        Dim ActifKod As Boolean = True
        Dim ExisCodaActiv As Boolean
        Dim verifExiste As Boolean
        Dim User_Inconnu As Boolean

        If CycleHebdo Then
            CodAdmin = Klsvac.LstVak(0).CodAdmin.Trim(" "c)
            ExisCodaActiv = Not (String.IsNullOrWhiteSpace(CodAdmin))
            User_Inconnu = ExisCodaActiv And (Klsvac.LstVak(0).NivBanOp = 1)
            If User_Inconnu Then
                Do While ActifKod = True
                    Solution = MonDial_MoreSol(Titre, Messa, "", Ico_Admin, "")
                    ' The answer is accepted if it is a known user name or equals the trimmed
                    ' administrator code. The prompt repeats with no limit until the answer is
                    ' accepted or empty.
                    verifExiste = Klsvac.LstVak(0).NomUtilExist(Solution) Or (Solution = Klsvac.LstVak(0).CodAdmin.Trim(" "c))
                    ActifKod = (Solution <> "") And Not (verifExiste)
                    If ActifKod Then MonDial_Ok("", Utilisateur_Inconnu_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                Loop
            End If
        Else
            CodAdmin = ClsVac.lstVac(0).CodAdmin.Trim(" "c)
            ExisCodaActiv = Not (String.IsNullOrWhiteSpace(CodAdmin))
            User_Inconnu = ExisCodaActiv And (ClsVac.lstVac(0).NivBanOp = 1)
            If User_Inconnu Then
                Do While ActifKod = True
                    Solution = MonDial_MoreSol(Titre, Messa, "", Ico_Admin, "")
                    verifExiste = ClsVac.lstVac(0).NomUtilExist(Solution) Or (Solution = ClsVac.lstVac(0).CodAdmin.Trim(" "c))
                    ActifKod = (Solution <> "") And Not (verifExiste)
                    If ActifKod Then MonDial_Ok("", Utilisateur_Inconnu_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
                Loop
            End If
        End If

        ' After an empty answer verifExiste is False and User_Inconnu is True, so the result is
        ' False. An accepted answer returns True.
        Return (verifExiste Or Not (User_Inconnu))

    End Function

#Region "••••••••••••••••••••••••• CODE ADMIN "

    ''' <summary>
    ''' The parameters page opens only after AdministratOk succeeds. The number passed selects the
    ''' page in OUVRIR_PARAMS.
    ''' </summary>
    Private Sub TSMI_JourDeRéfOtt_Click(sender As Object, e As EventArgs) Handles TSMI_CalendrierOTT.Click
        If AdministratOk(Changer_réf_OTT_Txt, Taper_CodAdmin_Txt) Then OUVRIR_PARAMS(1)
    End Sub
    Private Sub TSMI_CodAdmin_Click(sender As Object, e As EventArgs) Handles TSMI_CodAdmin.Click
        If AdministratOk(Changer_CodAdmin_Txt, Taper_CodAdmin_Txt) Then OUVRIR_PARAMS(8)
    End Sub

#End Region
#End Region

#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• MENU COMMANDES "

#Region "••••••••••••••••••••••••• OPTIONS "
#Region "••••••••••••••••••••••••• INFO BULLES "

    ''' <summary>
    ''' Reinitialises the tooltips of every open window in the active family. The other family is
    ''' left as it is.
    ''' </summary>
    Public Sub INITALL_BullAides()

        IF CycleHebdo Then

            IF MorfVac IsNot Nothing Then MorfVac.BullAide_init()
            IF MorfGnt IsNot Nothing Then MorfGnt.BullAide_init()
            IF MorfDgt IsNot Nothing Then
                MorfDgt.BullAide_init()
                ' The statistics window is reinitialised only when the Dgt window is also open,
                ' because of the nesting.
                IF MorfSta isnot Nothing Then MorfSta.BullAide_init()
            End If
            IF MorfCop IsNot Nothing Then MorfCop.BullAide_init()

            IF MorfAll IsNot Nothing Then MorfAll.BullAide_init()
            IF MorfYll IsNot Nothing Then MorfYll.BullAide_init()

            IF MorfAnt IsNot Nothing Then MorfAnt.BullAide_init()
            IF MorfYnt IsNot Nothing Then MorfYnt.BullAide_init()

            IF MorfAtt IsNot Nothing Then MorfAtt.BullAide_init()
            IF MorfYtt IsNot Nothing Then MorfYtt.BullAide_init()

            IF MorfPar IsNot Nothing Then MorfPar.BullAide_init()

            IF MorfDAS IsNot Nothing Then MorfDAS.BullAide_init()
            IF MorfDYS IsNot Nothing Then MorfDYS.BullAide_init()

            IF MorfLLa IsNot Nothing Then MorfLLa.BullAide_init()
            IF MorfLLy IsNot Nothing Then MorfLLy.BullAide_init()

            IF MorfQAS IsNot Nothing Then MorfQAS.BullAide_init()
            IF MorfQYS IsNot Nothing Then MorfQYS.BullAide_init()

        Else

            IF FormVac IsNot Nothing Then FormVac.BullAide_init()
            IF FormGnt IsNot Nothing Then FormGnt.BullAide_init()
            IF FormDgt IsNot Nothing Then
                FormDgt.BullAide_init()
                IF FormSta IsNot Nothing Then FormSta.BullAide_init()
            End if
            IF FormCop IsNot Nothing Then FormCop.BullAide_init()

            IF FormAll IsNot Nothing Then FormAll.BullAide_init()
            IF FormYll IsNot Nothing Then FormYll.BullAide_init()

            IF FormANT IsNot Nothing Then FormANT.BullAide_init()
            IF FormYNT IsNot Nothing Then FormYNT.BullAide_init()

            IF FormATT IsNot Nothing Then FormATT.BullAide_init()
            IF FormYTT IsNot Nothing Then FormYTT.BullAide_init()

            IF FormPar IsNot Nothing Then FormPar.BullAide_init()

            IF FormDAS IsNot Nothing Then FormDAS.BullAide_init()
            IF FormDYS IsNot Nothing Then FormDYS.BullAide_init()

            IF FormLLa IsNot Nothing Then FormLLa.BullAide_init()
            IF FormLLy IsNot Nothing Then FormLLy.BullAide_init()

            IF FormQAS IsNot Nothing Then FormQAS.BullAide_init()
            IF FormQYS IsNot Nothing Then FormQYS.BullAide_init()

        End If

        ' FormMES sits outside the CycleHebdo branch, so it is reinitialised in both modes.
        IF FormMES IsNot Nothing Then FormMES.BullAide_init()

    End Sub
    '--- INFOS BULLES
    Private Sub TSMI_InfoBulles_Click(sender As Object, e As EventArgs) Handles TSMI_InfoBulles.Click
        ' The new check state is stored in the settings before the windows are reinitialised.
        My.Settings.InfoBulles = TSMI_InfoBulles.Checked
        INITALL_BullAides()
    End Sub

#End Region

#Region "•••••••••••••••••••••••••• TIME CONTROL "
    Private Sub TSMI_GestionlDepend_Click(sender As Object, e As EventArgs) Handles TSMI_GestionDepend.Click
        My.Settings.GestionDepend = TSMI_GestionDepend.Checked
        ' Stores the dependency-management option, then resizes the Dgt window.
        RedimFormMorf_Dgt()
    End Sub

#End Region

#Region "••••••••••••••••••••••••••••••• ENREGISTRER "
    ''' <summary>
    ''' Both save menu items end here. For the active plan object it calls TabInitParPln, saves the
    ''' matching block store (KlsBlq or ClsBlp for planning, KlsByk or ClsByc for model), then
    ''' clears SolutEnCours.
    ''' </summary>
    Private Sub Enregistrer_Planning()

        If ModAll Then
            If CycleHebdo Then
                KlsAll.TabInitParPln()
                KlsBlq.Enregistrer_FiBlc()
                KlsAll.SolutEnCours = False
            Else
                ClsAll.TabInitParPln()
                ClsBlp.Enregistrer_FiBlc()
                ClsAll.SolutEnCours = False
            End If
        Else
            If CycleHebdo Then
                KlsYll.TabInitParPln()
                KlsByk.Enregistrer_FiBlc()
                KlsYll.SolutEnCours = False
            Else
                ClsYll.TabInitParPln()
                ClsByc.Enregistrer_FiBlc()
                ClsYll.SolutEnCours = False
            End If
        End If
        ' Saving resumes through PLANSUSPEND(False), the counterpart of the PLANSUSPEND(True)
        ' calls made by the editing commands.
        PLANSUSPEND(False)
    End Sub
    Private Sub TSMI_EnregistrerLePlann_Click(sender As Object, e As EventArgs) Handles TSMI_EnregistrerLePlann.Click
        Enregistrer_Planning()
    End Sub
    Private Sub TSMI_EnregistrerLeCycle_Click(sender As Object, e As EventArgs) Handles TSMI_EnregistrerLeModèle.Click
        Enregistrer_Planning()
    End Sub
#End Region

#Region "••••••••••••••••••••••••••• PROLONGER PLANIF "
    ''' <summary>
    ''' Extends the active planning or model when the block store's AllProlonger returns True, then
    ''' rebuilds the session. In planning mode the dependency flags are also raised so dependencies
    ''' are recalculated during the new session.
    ''' </summary>
    Public Sub Prolonger_Planif()
        If CycleHebdo Then
            If ModAll Then
                If KlsBlq.AllProlonger Then
                    RecalFormDgt = True
                    KlsAll.AllDependMustbeCalled = True
                    KlsAll.ZonDependMustbeCalled = True
                    ' ProlongPlan stays True only while the session is rebuilt. It is reset to
                    ' False at the end whether or not AllProlonger succeeded.
                    ProlongPlan = True
                    NewSession = True
                    SESSION_Planning_MORF()
                End If
            Else
                If KlsByk.AllProlonger Then
                    RecalFormDgt = True
                    ProlongPlan = True
                    NewSession = True
                    SESSION_Modèle_MORF()
                End If
            End If
            ' Repositioning and the Dgt refresh run even when AllProlonger returned False.
            PosiMorfPlus()
            If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir(True)
        Else
            If ModAll Then
                If ClsBlp.AllProlonger Then
                    RecalFormDgt = True
                    ClsAll.AllDependMustbeCalled = True
                    ClsAll.ZonDependMustbeCalled = True
                    ProlongPlan = True
                    NewSession = True
                    SESSION_Planning_FORM()
                End If
            Else
                If ClsByc.AllProlonger Then
                    RecalFormDgt = True
                    ProlongPlan = True
                    NewSession = True
                    SESSION_Modèle_FORM()
                End If
            End If
            PosiFormPlus()
            If FormDgt IsNot Nothing Then FormDgt.Rafraichir(True)
        End If
        ProlongPlan = False
    End Sub

    '--- PROLONGER
    Private Sub TSMI_ProlongeCycle_Click(sender As Object, e As EventArgs)
        ' Always extends the model (KlsByk or ClsByc), whatever ModAll says. It does not set
        ' ProlongPlan or reposition the windows.
        If CycleHebdo Then
            If KlsByk.AllProlonger Then
                RecalFormDgt = True
                NewSession = True
                SESSION_Modèle_MORF()
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir(True)
            End If
        Else
            If ClsByc.AllProlonger Then
                RecalFormDgt = True
                NewSession = True
                SESSION_Modèle_FORM()
                If FormDgt IsNot Nothing Then FormDgt.Rafraichir(True)
            End If
        End If
    End Sub

#End Region

#Region "••••••••••••••••••••••••••• COPIER "
    Private Sub TSMI_CopierZone_Click(sender As Object, e As EventArgs) Handles TSMI_CopierZone.Click
        '--- COPIER
        If CycleHebdo Then
            ' Copying changes no zone, so PLANSUSPEND is not called. It only enables Paste and
            ' Swap, which need a copied selection.
            If ModAll Then KlsAll.Copier_ZoneSelect() Else KlsYll.Copier_ZoneSelect()
        Else
            If ModAll Then ClsAll.Copier_ZoneSelect() Else ClsYll.Copier_ZoneSelect()
        End If

        '--- AJUSTAGE
        TSMI_CollerZone.Enabled = True
        TSMI_EchangerZone.Enabled = True
    End Sub
#End Region

#Region "••••••••••••••••••••••••••• COUPER "
    ''' <summary>
    ''' Cuts the selection of the active grid, then refreshes the affected windows. FormAll or
    ''' FormYll is used without a Nothing test, so the matching main window must be open.
    ''' </summary>
    Private Sub CouperZone_Form()
        If ModAll Then
            ClsAll.Couper_ZoneSelect()
            ' The Form family refreshes six extra columns on each side of the selection. A
            ' selection of columns 10 to 14 refreshes 4 to 20. The Morf version refreshes the
            ' exact range.
            FormAll.Rafraichir_ZoneContrôl(PremKoall - 6, DernKoall + 6)
            ' Statistics are refreshed over the full range 0 to ColMaxAll, since a cut can change
            ' totals outside the visible zone.
            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
            ' After a cut, the DAS or DYS window refreshes its group through Rafraichir_GroupeMAD.
            ' Paste and swap call Vaptitudes instead.
            If FormDAS IsNot Nothing Then FormDAS.Rafraichir_GroupeMAD()
        Else
            ClsYll.Couper_ZoneSelect()
            FormYll.Rafraichir_ZoneContrôl(PremKoyll - 6, DernKoyll + 6)
            If FormDYS IsNot Nothing Then FormDYS.Rafraichir_GroupeMAD()
        End If
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Mirror of CouperZone_Form for the Morf family, working through KlsAll or KlsYll with no
    ''' column margin.
    ''' </summary>
    Private Sub CouperZone_Morf()
        If ModAll Then
            KlsAll.Couper_ZoneSelect()
            MorfAll.Rafraichir_ZoneContrôl(PremKoall, DernKoall)
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
            If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir_GroupeMAD()
        Else
            KlsYll.Couper_ZoneSelect()
            MorfYll.Rafraichir_ZoneContrôl(PremKoyll, DernKoyll)
            If MorfDYS IsNot Nothing Then MorfDYS.Rafraichir_GroupeMAD()
        End If
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    Private Sub TSMI_CouperZone_Click(sender As Object, e As EventArgs) Handles TSMI_CouperZone.Click
        If CycleHebdo Then CouperZone_Morf() Else CouperZone_Form()
        TSMI_CollerZone.Enabled = True
        TSMI_EchangerZone.Enabled = True

        ' A cut also fills the copy buffer, so Paste and Swap are enabled here as after a copy.
        PLANSUSPEND(True)
    End Sub
#End Region

#Region "••••••••••••••••••••••••••• COLLER "
    ''' <summary>
    ''' Pastes the copied zones into the selection, then refreshes with the same six-column margin
    ''' and full-range statistics as a cut.
    ''' </summary>
    Private Sub CollerZone_Form()

        If ModAll Then
            ClsAll.Coller_ZoneSelect()
            FormAll.Rafraichir_ZoneContrôl(PremKoall - 6, DernKoall + 6)
            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
            If FormDAS IsNot Nothing Then FormDAS.Vaptitudes
        Else
            ClsYll.Coller_ZoneSelect()
            FormYll.Rafraichir_ZoneContrôl(PremKoyll - 6, DernKoyll + 6)
            If FormDYS IsNot Nothing Then FormDYS.Vaptitudes
        End If
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Mirror of CollerZone_Form for the Morf family, with the exact column range.
    ''' </summary>
    Private Sub CollerZone_Morf()
        If ModAll Then
            KlsAll.Coller_ZoneSelect()
            MorfAll.Rafraichir_ZoneContrôl(PremKoall, DernKoall)
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
            If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes
        Else
            KlsYll.Coller_ZoneSelect()
            MorfYll.Rafraichir_ZoneContrôl(PremKoyll, DernKoyll)
            If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes
        End If
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    Private Sub TSMI_CollerZone_Click(sender As Object, e As EventArgs) Handles TSMI_CollerZone.Click
        If CycleHebdo Then CollerZone_Morf() Else CollerZone_Form()
        ' Paste leaves the Paste and Swap items as they are, so the buffer can be pasted again.
        PLANSUSPEND(True)
    End Sub
#End Region

#Region "•••••••••••••••••••••••••••••••••••• ECHANGER "
    ''' <summary>
    ''' Swaps the copied zones with the current selection. The refresh sequence is the same as after
    ''' a paste.
    ''' </summary>
    Private Sub EchangerZone_Form()
        If ModAll Then
            ClsAll.Echanger_ZoneSelect()
            FormAll.Rafraichir_ZoneContrôl(PremKoall - 6, DernKoall + 6)
            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
            If FormDAS IsNot Nothing Then FormDAS.Vaptitudes
        Else
            ClsYll.Echanger_ZoneSelect()
            FormYll.Rafraichir_ZoneContrôl(PremKoyll - 6, DernKoyll + 6)
            If FormDYS IsNot Nothing Then FormDYS.Vaptitudes
        End If
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Mirror of EchangerZone_Form for the Morf family, with no column margin.
    ''' </summary>
    Private Sub EchangerZone_Morf()
        If ModAll Then
            KlsAll.Echanger_ZoneSelect()
            MorfAll.Rafraichir_ZoneContrôl(PremKoall, DernKoall)
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
            If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes
        Else
            KlsYll.Echanger_ZoneSelect()
            MorfYll.Rafraichir_ZoneContrôl(PremKoyll, DernKoyll)
            If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes
        End If
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    Private Sub TSMI_EchangerZone_Click(sender As Object, e As EventArgs) Handles TSMI_EchangerZone.Click
        If CycleHebdo Then EchangerZone_Morf() Else EchangerZone_Form()
        PLANSUSPEND(True)
    End Sub
#End Region
#End Region

#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••"
#Region "•••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• FILTRES DE MODIFICATION ••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••"
    ''' <summary>
    ''' Copies the filter flags of the active plan object onto the menu checks.
    ''' </summary>
    Public Sub ActualiserFiltreModif()
        If CycleHebdo Then
            If ModAll Then
                TSMI_SaufBloqued.Checked = KlsAll.SaufBloqued
                TSMI_SaufForced.Checked = KlsAll.SaufForced
                TSMI_SaufExternes.Checked = KlsAll.SaufExternes
                TSMI_BloquedCompris.Checked = KlsAll.BloquedCompris
                TSMI_ForcedCompris.Checked = KlsAll.ForcedCompris
                TSMI_ExternesCompris.Checked = KlsAll.ExternesCompris
            Else
                ' In model mode only the two blocked-zone items are synchronised. The forced and
                ' external items keep their previous check state.
                TSMI_SaufBloqued.Checked = KlsYll.SaufBloqued
                TSMI_BloquedCompris.Checked = KlsYll.BloquedCompris
            End If
        Else
            If ModAll Then
                TSMI_SaufBloqued.Checked = ClsAll.SaufBloqued
                TSMI_SaufForced.Checked = ClsAll.SaufForced
                TSMI_SaufExternes.Checked = ClsAll.SaufExternes
                TSMI_BloquedCompris.Checked = ClsAll.BloquedCompris
                TSMI_ForcedCompris.Checked = ClsAll.ForcedCompris
                TSMI_ExternesCompris.Checked = ClsAll.ExternesCompris
            Else
                TSMI_SaufBloqued.Checked = ClsYll.SaufBloqued
                TSMI_BloquedCompris.Checked = ClsYll.BloquedCompris
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the menu's check state into the active plan object, then lets the import window
    ''' reread its parameters if it is open.
    ''' </summary>
    Private Sub TSMI_SaufBloqued_Click(sender As Object, e As EventArgs) Handles TSMI_SaufBloqued.Click
        If CycleHebdo Then
            If ModAll Then KlsAll.SaufBloqued = TSMI_SaufBloqued.Checked Else KlsYll.SaufBloqued = TSMI_SaufBloqued.Checked
        Else
            If ModAll Then ClsAll.SaufBloqued = TSMI_SaufBloqued.Checked Else ClsYll.SaufBloqued = TSMI_SaufBloqued.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_BloquedCompris_Click(sender As Object, e As EventArgs) Handles TSMI_BloquedCompris.Click
        If CycleHebdo Then
            If ModAll Then KlsAll.BloquedCompris = TSMI_BloquedCompris.Checked Else KlsYll.BloquedCompris = TSMI_BloquedCompris.Checked
        Else
            If ModAll Then ClsAll.BloquedCompris = TSMI_BloquedCompris.Checked Else ClsYll.BloquedCompris = TSMI_BloquedCompris.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_SaufForced_Click(sender As Object, e As EventArgs) Handles TSMI_SaufForced.Click
        If CycleHebdo Then
            ' The forced and external filters exist only on the planning objects. This handler and
            ' the three after it always write to KlsAll or ClsAll, even in model mode.
            KlsAll.SaufForced = TSMI_SaufForced.Checked
        Else
            ClsAll.SaufForced = TSMI_SaufForced.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_SaufExternes_Click(sender As Object, e As EventArgs) Handles TSMI_SaufExternes.Click
        If CycleHebdo Then
            KlsAll.SaufExternes = TSMI_SaufExternes.Checked
        Else
            ClsAll.SaufExternes = TSMI_SaufExternes.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_ForcedCompris_Click(sender As Object, e As EventArgs) Handles TSMI_ForcedCompris.Click
        If CycleHebdo Then
            KlsAll.ForcedCompris = TSMI_ForcedCompris.Checked
        Else
            ClsAll.ForcedCompris = TSMI_ForcedCompris.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_ExternesCompris_Click(sender As Object, e As EventArgs) Handles TSMI_ExternesCompris.Click
        If CycleHebdo Then
            KlsAll.ExternesCompris = TSMI_ExternesCompris.Checked
        Else
            ClsAll.ExternesCompris = TSMI_ExternesCompris.Checked
        End If
        If FormIMP IsNot Nothing Then FormIMP.ParamInport()
    End Sub
    Private Sub TSMI_Corresp_Click(sender As Object, e As EventArgs) Handles TSMI_Corresp.Click
        Voir_Tab_Des_Corresp()
    End Sub
#End Region
#End Region


#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••"
#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• MORPHO PLANIFICATEUR MODELE/PLANNING "
#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• GLOBAL : LA FONCTION PREND EN CHARGE LES ZONES SELECTIONNES NON BLOQUEES COMME LES DEPENDANCES LORS DU TRANSFERT ET EFFACE LA SELECT•••••••••••••••••••••••••••••••••••••••••••••••••••••••••"
#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• IMPORT "
    ''' <summary> REMPLIT LE ZONES DU PLANNING COURANT à PARTIR DES ZONES DU MODELE COURANT  </summary>
    Private Sub IMPORT_FromYLL(InFull As Boolean)

        ' InFull comes from the menu item: False for a whole planning, True for zones only. After
        ' the import, the open windows are refreshed and the Par window is closed rather than
        ' refreshed.
        If CycleHebdo Then
            KlsAll.ImportZon_FromYll(InFull)
            IF MorfAll IsNot Nothing then MorfAll.Rafraichir_Session(False)
            IF MorfLLa IsNot Nothing then MorfLLa.Rafraichir()

            IF MorfDgt IsNot Nothing then MorfDgt.VAptitudes()
            IF MorfDAS IsNot Nothing then MorfDAS.Vaptitudes()
            IF MorfAnt IsNot Nothing then MorfAnt.Colorer_Bttn_Che()
            ' The statistics range comes from KlsAll here, while the Form branch takes it from
            ' ClsBlp.
            IF MorfSta IsNot Nothing then MorfSta.Rafraichir_FromALL(KlsAll.PreColOtt, KlsAll.DerColOtt)
            IF MorfPar IsNot Nothing then MorfPar.Close
        Else
            ClsAll.ImportZon_FromYll(InFull)
            IF FormAll IsNot Nothing then FormAll.Rafraichir_Session(False)
            IF FormLLa IsNot Nothing then FormLLa.Rafraichir()

            IF FormDgt IsNot Nothing then FormDgt.VAptitudes()
            IF FormDAS IsNot Nothing then FormDAS.Vaptitudes()
            IF FormANT IsNot Nothing then FormANT.Colorer_Bttn_Che()
            IF FormSta IsNot Nothing then FormSta.Rafraichir_FromALL(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            IF FormPar IsNot Nothing then FormPar.Close
        End If

        ' Confirms the import and reminds the user to save. PLANSUSPEND(True) follows.
        MonDial_Ok(Importation_effectuée_Txt & "  👍", "   •  " & Pensez_à_enregistrer_Txt & OuBien_Txt & "   •  " & FormALL_Plantempo_Txt,
                                    Form_AIN_SuppriMess_Txt & vbCrLf & vbCrLf & Menu_Txt & Form_AIN_MenuOptions_txt & "  ⌲  " & Form_AIN_MessAtt_Txt, Ico_EnregistrAll)

        PLANSUSPEND(True)

    End Sub
    Private Sub TSMI_PlanFromModèle_Click(sender As Object, e As EventArgs) Handles TSMI_PlanFromModèle.Click
        ' Does nothing when LiDAllMax is 0 or less. Otherwise it shows the correspondence table
        ' first, so the user can check it before confirming.
        If LiDAllMax > 0 Then
            Voir_Tab_Des_Corresp()
            If MonDial_OkCancel(Form_AIN_PlanFromModel_Txt & ".", Continuez_SiLesCorresp_Txt, "", Ico_ImporMod) Then IMPORT_FromYLL(False)
        End If
    End Sub
    Private Sub TSMI_ZonFromModèle_Click(sender As Object, e As EventArgs) Handles TSMI_ZonFromModèle.Click
        If LiDAllMax > 0 Then
            Voir_Tab_Des_Corresp()
            If MonDial_OkCancel(Form_AIN_ZonFromModel_Txt & ".", Continuez_SiLesCorresp_Txt, "", Ico_ImporMod) Then IMPORT_FromYLL(True)
        End If
    End Sub
#End Region

#End Region
#Region "••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••••• MORFOPLANIFICATEUR ZONE "
    ''' <summary>
    ''' Applies the model's translation to the zones of the Morf planning only, with no CycleHebdo
    ''' test. It refreshes the same windows as IMPORT_FromYLL except the list window, closes Par,
    ''' and shows no message.
    ''' </summary>
    Private Sub ZONMORF_FromTransMod()
        KlsAll.TranslatSurZon_FromYll()
        IF MorfAll IsNot Nothing then MorfAll.Rafraichir_Session(False)
        IF MorfDgt IsNot Nothing then MorfDgt.VAptitudes()
        IF MorfDAS IsNot Nothing then MorfDAS.Vaptitudes()
        IF MorfAnt IsNot Nothing then MorfAnt.Colorer_Bttn_Che()
        IF MorfSta IsNot Nothing then MorfSta.Rafraichir_FromALL(PremKoall, DernKoall)
        IF MorfPar IsNot Nothing then MorfPar.Close
    End Sub
#End Region
#End Region
#End Region
#End Region

End Class
