' Handles the main window's menu commands for moving between planning periods and pages, clearing
' a selected zone, and opening the parameters window. Every command first branches on CycleHebdo
' to use either the Morf/Kls objects or the Form/Cls objects, and most branch again on ModAll to
' pick the All or Yll variant. Paging works by shifting the start and end column indexes kept in
' My.Settings, clamping them to 0 and to ColMaxAll or ColMaxYll, and then calling Montrer_Page.
' Almost every parameter command goes through OUVRIR_PARAMS, which creates one parameters child
' window per mode on first use and reuses it, refreshing it with a page index each time.
Imports System.Resources
Partial Public Class Form_AIN
    Inherits Form

#Region "Aller de Période en Période"
    ''' <summary>
    ''' Goes to the previous period only when ModAll is True and the current index is above 1. It
    ''' closes the DAS window, switches with ChoiDuPlanning(index - 1) and refreshes the Dgt window
    ''' if it is open. For example, IdCombOttEnCours = 3 gives ChoiDuPlanning(2). In Yll mode, or at
    ''' index 1, nothing changes and NeedToExt stays False.
    ''' </summary>
    Private Sub Aller_Period_Précédente()
        Dim NeedToExt As Boolean
        If CycleHebdo Then 'CycleHebdo Alors
            If ModAll = True And KlsBlq.IdCombOttEnCours > 1 Then
                If MorfDAS IsNot Nothing Then MorfDAS.Close()
                Me.ChoiDuPlanning(KlsBlq.IdCombOttEnCours - 1)
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ComboWeekOtt()
                    MorfDgt.Rafraichir(True)
                End If
                ' NeedToExt is only set after a switch, so no extension prompt appears when no
                ' switch took place.
                NeedToExt = KlsAll.Noone_OnCol()
            End If
        Else      'CycleHebdo = False
            If ModAll = True And ClsBlp.IdCombOttEnCours > 1 Then
                If FormDAS IsNot Nothing Then FormDAS.Close()
                Me.ChoiDuPlanning(ClsBlp.IdCombOttEnCours - 1)
                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_ComboWeekOtt()
                    FormDgt.Rafraichir(True)
                End If
                NeedToExt = ClsAll.Noone_OnCol()
            End If
        End If
        ' The extension offer needs both a positive LiDAllMax and a True result from Noone_OnCol.
        ' OUVRIR_ProlongerPlanif may still ask for the admin code before it opens anything.
        If LiDAllMax > 0 And NeedToExt = True Then
            MonDial_Ok(Extend_Planning_Txt, Effectif_Planning_Txt, "", Ico_Information)
            Me.OUVRIR_ProlongerPlanif()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Aller_Period_Précédente, bounded above by CyclADispPourMorf or CyclADispPourForm.
    ''' Because the test uses a strict &lt;, the last available index is never passed.
    ''' </summary>
    Private Sub Aller_Period_Suivante()
        Dim NeedToExt As Boolean
        If CycleHebdo Then 'CycleHebdo Alors
            If ModAll = True And KlsBlq.IdCombOttEnCours < CyclADispPourMorf Then
                If MorfDAS IsNot Nothing Then MorfDAS.Close()
                Me.ChoiDuPlanning(KlsBlq.IdCombOttEnCours + 1)
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Rafraichir_ComboWeekOtt()
                    MorfDgt.Rafraichir(True)
                End If
                NeedToExt = KlsAll.Noone_OnCol()
            End If
        Else      'CycleHebdo = False
            If ModAll = True And ClsBlp.IdCombOttEnCours < CyclADispPourForm Then
                If FormDAS IsNot Nothing Then FormDAS.Close()
                Me.ChoiDuPlanning(ClsBlp.IdCombOttEnCours + 1)
                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_ComboWeekOtt()
                    FormDgt.Rafraichir(True)
                End If
                NeedToExt = ClsAll.Noone_OnCol()
            End If
        End If
        If LiDAllMax > 0 And NeedToExt = True Then
            MonDial_Ok(Extend_Planning_Txt, Effectif_Planning_Txt, "", Ico_Information)
            Me.OUVRIR_ProlongerPlanif()
        End If
    End Sub

    ''' <summary>
    ''' Moves the visible column window back by one step and keeps its width. The step is
    ''' TransPageMorf * EcarKren in the weekly cycle and TransPageForm * 7 otherwise. For example,
    ''' DebHFocus = 10, TransPageMorf = 2 and EcarKren = 4 give a start of 2; with TaillePageMorf =
    ''' 3 the end is 2 + 12 - 1 = 13. A start of 5 would fall below 0, so it is clamped to 0.
    ''' </summary>
    Private Sub Aller_Page_Précédente()
        If CycleHebdo Then 'CycleHebdo Alors
            ' When the window already begins at column 0, nothing changes and Montrer_Page is not
            ' called.
            If My.Settings.DebHFocus = 0 Then Exit Sub
            If My.Settings.DebHFocus - My.Settings.TransPageMorf * EcarKren >= 0 Then
                My.Settings.DebHFocus = My.Settings.DebHFocus - My.Settings.TransPageMorf * EcarKren
            Else
                My.Settings.DebHFocus = 0
            End If
            My.Settings.FinHFocus = My.Settings.DebHFocus + My.Settings.TaillePageMorf * EcarKren - 1
            If My.Settings.FinHFocus > ColMaxAll Then My.Settings.FinHFocus = ColMaxAll

            Montrer_Page()
        Else      'CycleHebdo = False
            ' The A focus is clamped against ColMaxAll and the Y focus against ColMaxYll. Each
            ' focus therefore stays within its own grid.
            If ModAll = True Then
                If My.Settings.DebAFocus = 0 Then Exit Sub
                If My.Settings.DebAFocus - My.Settings.TransPageForm * 7 >= 0 Then
                    My.Settings.DebAFocus -= My.Settings.TransPageForm * 7
                Else
                    My.Settings.DebAFocus = 0
                End If
                ' The width is TaillePageFormA weeks of 7 columns. For example, DebAFocus = 14 and
                ' TransPageForm = 1 give a start of 7; with TaillePageFormA = 4 the end is 7 + 28
                ' - 1 = 34, unless ColMaxAll is smaller.
                My.Settings.FinAFocus = My.Settings.DebAFocus + My.Settings.TaillePageFormA * 7 - 1
                If My.Settings.FinAFocus > ColMaxAll Then My.Settings.FinAFocus = ColMaxAll
                Montrer_Page()
            Else
                If My.Settings.DebYFocus = 0 Then Exit Sub
                If My.Settings.DebYFocus - My.Settings.TransPageForm * 7 >= 0 Then
                    My.Settings.DebYFocus -= My.Settings.TransPageForm * 7
                Else
                    My.Settings.DebYFocus = 0
                End If
                My.Settings.FinYFocus = My.Settings.DebYFocus + My.Settings.TaillePageFormY * 7 - 1
                If My.Settings.FinYFocus > ColMaxYll Then My.Settings.FinYFocus = ColMaxYll

                Montrer_Page()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves forward by shifting the end first and then deriving the start from the page size. For
    ''' example, FinAFocus = 34, TransPageForm = 1 and ColMaxAll = 40 give 41, which is clamped to
    ''' 40; the start is then 40 - 28 + 1 = 13.
    ''' </summary>
    Private Sub Aller_Page_Suivante()
        If CycleHebdo Then 'CycleHebdo Alors
            ' When the window already ends on the last column, the method exits without redrawing.
            If My.Settings.FinHFocus = ColMaxAll Then Exit Sub
            If My.Settings.FinHFocus + My.Settings.TransPageMorf * EcarKren <= ColMaxAll Then
                My.Settings.FinHFocus = My.Settings.FinHFocus + My.Settings.TransPageMorf * EcarKren
            Else
                My.Settings.FinHFocus = ColMaxAll
            End If
            My.Settings.DebHFocus = My.Settings.FinHFocus - My.Settings.TaillePageMorf * EcarKren + 1

            Montrer_Page()
        Else      'CycleHebdo = False
            If ModAll = True Then
                If My.Settings.FinAFocus = ColMaxAll Then Exit Sub
                If My.Settings.FinAFocus + My.Settings.TransPageForm * 7 <= ColMaxAll Then
                    My.Settings.FinAFocus = My.Settings.FinAFocus + My.Settings.TransPageForm * 7
                Else
                    My.Settings.FinAFocus = ColMaxAll
                End If
                My.Settings.DebAFocus = My.Settings.FinAFocus - My.Settings.TaillePageFormA * 7 + 1
                ' When the page size exceeds the column count, the derived start would be
                ' negative, so it is clamped to 0.
                If My.Settings.DebAFocus < 0 Then My.Settings.DebAFocus = 0
                Montrer_Page()
            Else
                If My.Settings.FinYFocus = ColMaxYll Then Exit Sub
                If My.Settings.FinYFocus + My.Settings.TransPageForm * 7 <= ColMaxYll Then
                    My.Settings.FinYFocus += My.Settings.TransPageForm * 7
                Else
                    My.Settings.FinYFocus = ColMaxYll
                End If
                My.Settings.DebYFocus = My.Settings.FinYFocus - My.Settings.TaillePageFormY * 7 + 1
                If My.Settings.DebYFocus < 0 Then My.Settings.DebYFocus = 0

                Montrer_Page()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets ReturnToBack and ReadyForReset on ClsAll or ClsYll even when the matching ANT or YNT
    ''' window is closed. When that window is open, its reset handler runs and it is then refreshed.
    ''' </summary>
    Public Sub Reset_Sol_FORM()
        If ModAll Then
            ClsAll.ReturnToBack = True
            ClsAll.ReadyForReset = True
            If FormANT IsNot Nothing Then
                FormANT.BttnReset_Click()
                FormANT.AllRefresh()
            End If
        Else
            ClsYll.ReturnToBack = True
            ClsYll.ReadyForReset = True
            If FormYNT IsNot Nothing Then
                FormYNT.BttnReset_Click()
                FormYNT.AllRefresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Weekly-cycle counterpart of Reset_Sol_FORM, acting on KlsAll or KlsYll and the MorfAnt or
    ''' MorfYnt window.
    ''' </summary>
    Private Sub Reset_Sol_MORF()
        If ModAll Then
            KlsAll.ReturnToBack = True
            KlsAll.ReadyForReset = True
            If MorfAnt IsNot Nothing Then
                MorfAnt.BttnReset_Click()
                MorfAnt.AllRefresh()
            End If
        Else
            KlsYll.ReturnToBack = True
            KlsYll.ReadyForReset = True
            If MorfYnt IsNot Nothing Then
                MorfYnt.BttnReset_Click()
                MorfYnt.AllRefresh()
            End If
        End If
    End Sub

#End Region
#Region "Manip du Planning de Page Suivante  Page Précdente  Définir Période"
    ' Manipulation du Focus des Pages Morf & Form //////////////////////////////////////////////

    Private Sub TSMI_PagePréc_Click(sender As Object, e As EventArgs) Handles TSMI_PagePréc.Click
        ' Paging is refused with a message while the active object has TachEnCours set. Otherwise
        ' the order is: reset, redefine the zone, then move the page, and PageChange is set last.
        If CycleHebdo Then 'CycleHebdo Alors
            If (ModAll = True And KlsAll.TachEnCours = True) Or (ModAll = False And KlsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange) : Exit Sub
            End If
            Reset_Sol_MORF()
            Change_DefZone_MORF()
            Aller_Page_Précédente()
            PageChange = True
        Else      'CycleHebdo = False
            If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange) : Exit Sub
            End If
            ' Outside the weekly cycle, the reset and zone change are skipped when CycleMensuel is
            ' True, unless Yll mode is active with ModèleCyclique. The page still moves in every
            ' case.
            If CycleMensuel = False OrElse (ModAll = False AndAlso ModèleCyclique = True) Then
                Reset_Sol_FORM()
                Change_DefZone_FORM()
            End If
            Aller_Page_Précédente()
            PageChange = True
        End If
    End Sub
    ''' <summary>
    ''' Mirror of TSMI_PagePréc_Click that moves forward, with the same busy check and the same
    ''' reset rules.
    ''' </summary>
    Private Sub TSMI_PageSuiv_Click(sender As Object, e As EventArgs) Handles TSMI_PageSuiv.Click
        If CycleHebdo Then 'CycleHebdo Alors
            If (ModAll = True And KlsAll.TachEnCours = True) Or (ModAll = False And KlsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange) : Exit Sub
            End If
            Reset_Sol_MORF()
            Change_DefZone_MORF()
            Aller_Page_Suivante()
            PageChange = True
        Else      'CycleHebdo = False
            If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange) : Exit Sub
            End If
            If CycleMensuel = False OrElse (ModAll = False AndAlso ModèleCyclique = True) Then
                Reset_Sol_FORM()
                Change_DefZone_FORM()
            End If
            Aller_Page_Suivante()
            PageChange = True
        End If
    End Sub
    ''' <summary>
    ''' Sends the reduction command to the grid form of the current cycle and mode.
    ''' </summary>
    Private Sub TSMI_FormRéduct_Click(sender As Object, e As EventArgs) Handles TSMI_FormRéduct.Click
        If CycleHebdo Then 'CycleHebdo Alors
            If ModAll = True Then
                MorfAll.Réduct_MORF()
            Else
                MorfYll.Réduct_MORF()
            End If
        Else      'CycleHebdo = False
            If ModAll = True Then
                FormAll.Réduct_FORM()
            Else
                FormYll.Réduct_FORM()
            End If
        End If
    End Sub


#End Region
#Region "Import ou Export EasyTab"
    Private Sub Voir_Tab_Des_Corresp()
        Me.OUVRIR_PARAMS(11) 'EasyTAB
    End Sub

#End Region
#Region "Ouverture des FENETRES de Paramètres  ou règles/sélections"

    ''' <summary>
    ''' The parameters window is created only when the field is Nothing, becomes an MDI child of
    ''' this form, and is reused on later calls. Rafraichir(ParamIndex) runs before Show, so the
    ''' window appears already on the requested page.
    ''' </summary>
    Public Sub OUVRIR_PARAMS(ParamIndex As Integer)
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfPar Is Nothing Then
                MorfPar = New Morf_PAR()
                MorfPar.MdiParent = Me
            End If
            MorfPar.Rafraichir(ParamIndex)
            MorfPar.Show()
            MorfPar.Invalidate()
        Else      'CycleHebdo = False
            If FormPar Is Nothing Then
                FormPar = New Form_PAR()
                FormPar.MdiParent = Me
            End If
            FormPar.Rafraichir(ParamIndex)
            FormPar.Show()
            FormPar.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Public entry point for index 0. The TravailDuWE and DefduWE menu items both end up on this
    ''' same page.
    ''' </summary>
    Public Sub Définition_Du_WE()
        Me.OUVRIR_PARAMS(0)
    End Sub
    Private Sub TSMI_TravailDuWE_Click(sender As Object, e As EventArgs) Handles TSMI_TravailDuWE.Click
        Me.OUVRIR_PARAMS(0)
    End Sub
    Private Sub TSMI_DefduWE_Click(sender As Object, e As EventArgs) Handles TSMI_DefduWE.Click
        Définition_Du_WE()
    End Sub
    Private Sub TSMI_TailleCellule_Click(sender As Object, e As EventArgs) Handles TSMI_TailleCellule.Click
        Me.OUVRIR_PARAMS(2)
    End Sub
    Private Sub TSMI_Thème_Click(sender As Object, e As EventArgs) Handles TSMI_Thème.Click
        Me.OUVRIR_PARAMS(3)
    End Sub
    Private Sub TSMI_ChangerDePériode_Click(sender As Object, e As EventArgs) Handles TSMI_ChangerDePériode.Click
        Me.OUVRIR_PARAMS(4)
    End Sub
    Private Sub TSMI_LongDuCycle_Click(sender As Object, e As EventArgs) Handles TSMI_LongDuCycle.Click
        Me.OUVRIR_PARAMS(7)
    End Sub
    Private Sub TSMI_PlannPermutLin_Click(sender As Object, e As EventArgs) Handles TSMI_PermutLin.Click
        Me.OUVRIR_PARAMS(6)
    End Sub
    Private Sub TSMI_Langage_Click(sender As Object, e As EventArgs) Handles TSMI_Langage.Click
        Me.OUVRIR_PARAMS(9)
    End Sub
    Private Sub TMSI_ImportModèle_Click(sender As Object, e As EventArgs) Handles TSMI_ImportExemple.Click
        Me.OUVRIR_PARAMS(12)
    End Sub
    Private Sub TSMI_HrDeNuit_Click(sender As Object, e As EventArgs) Handles TSMI_HrDeNuit.Click
        Me.OUVRIR_PARAMS(13)
    End Sub
    ''' <summary>
    ''' The SynthèCyc and SynthèZon items both open index 14 and differ only in the Synthèse_surZon
    ''' value set just before the call.
    ''' </summary>
    Private Sub TSMI_SynthèCyc_Click(sender As Object, e As EventArgs) Handles TSMI_SynthèCyc.Click
        Synthèse_surZon = False
        Me.OUVRIR_PARAMS(14)
    End Sub
    Private Sub TSMI_SynthèZon_Click(sender As Object, e As EventArgs) Handles TSMI_SynthèZon.Click
        Synthèse_surZon = True
        Me.OUVRIR_PARAMS(14)
    End Sub

    ''' <summary>
    ''' When the ModEdiTeam setting is True, index 15 opens directly; otherwise AdministratOk must
    ''' return True first. BAgencer is reset to False before opening on both paths. Any exception
    ''' raised here is caught and dropped, so callers carry on as if the window had not been opened.
    ''' </summary>
    Public Sub OUVRIR_ProlongerPlanif()
        Try
            If My.Settings.ModEdiTeam = True Then
                BAgencer = False
                Me.OUVRIR_PARAMS(15)
            Else
                If AdministratOk("  " & BullAid_BttnEdiTeam_txt & ".", Taper_CodAdmin_Txt) = True Then
                    BAgencer = False
                    Me.OUVRIR_PARAMS(15)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TSMI_ProlongePlanif_Click(sender As Object, e As EventArgs) Handles TSMI_Planif_PlanGénéral.Click
        Me.OUVRIR_ProlongerPlanif()
    End Sub
    Private Sub TSMI_BaseHoraire_Click(sender As Object, e As EventArgs) Handles TSMI_ObjMens.Click
        Me.OUVRIR_PARAMS(17)
    End Sub

    ''' <summary>
    ''' The admin code is read from element 0 of LstVak or lstVac, so that list must hold at least
    ''' one entry. After surrounding spaces are trimmed, a blank or whitespace-only code counts as
    ''' "no code required".
    ''' </summary>
    Private Function NeedCodA() As Boolean
        Dim CodAdm As String
        If CycleHebdo Then 'CycleHebdo Alors
            CodAdm = Klsvac.LstVak(0).CodAdmin().Trim(" "c)
        Else      'CycleHebdo = False
            CodAdm = ClsVac.lstVac(0).CodAdmin().Trim(" "c)
        End If
        Return Not String.IsNullOrWhiteSpace(CodAdm)
    End Function

    ''' <summary>
    ''' Opens index 18 only after the typed entry matches the admin code taken from element 0 of the
    ''' list. When no code is configured, a popup is shown and the window is not opened.
    ''' </summary>
    Private Sub TSMI_NomUtil_Click(sender As Object, e As EventArgs) Handles TSMI_ModeUtil.Click
        Dim CodSaisi As String = ""
        Dim CodAdm As String
        Dim Recommencer As Boolean = True
        If CycleHebdo Then 'CycleHebdo Alors
            CodAdm = Klsvac.LstVak(0).CodAdmin().Trim(" "c)
        Else      'CycleHebdo = False
            CodAdm = ClsVac.lstVac(0).CodAdmin().Trim(" "c)
        End If
        Dim AdminRequis As Boolean = Not String.IsNullOrWhiteSpace(CodAdm)
        If AdminRequis Then
            While Recommencer
                CodSaisi = MonDial_Stagne(Form_AIN_ModeUtil_Txt & ".", Taper_CodAdmin_Txt, "", "", Ico_Admin)
                ' The loop repeats only on a wrong, non-empty entry. For example, with code "ab",
                ' typing "x" shows the error and asks again, "" leaves the loop without opening,
                ' and "ab" leaves the loop and opens index 18.
                Recommencer = CodSaisi <> CodAdm And CodSaisi <> ""
                If Recommencer Then MonDial_Ok(Veuillez_recommencer_Txt, CODE_INEXACT_Txt, "", Ico_Interdiction)
            End While
            If CodSaisi = CodAdm Then Me.OUVRIR_PARAMS(18)
        Else
            MonDial_PopUp(Ouverture_Cancelled_Txt, FormPAR_AdminRequis_Txt, "", Ico_Interdiction, 2)
        End If
    End Sub

    Private Sub TSMI_RépDuBackUp_Click(sender As Object, e As EventArgs) Handles TSMI_RépDuBackUp.Click
        Me.OUVRIR_PARAMS(19)
    End Sub
    Private Sub TSMI_CoulControl_Click(sender As Object, e As EventArgs) Handles TSMI_CoulControl.Click
        Me.OUVRIR_PARAMS(20)
    End Sub

    ''' <summary>
    ''' Places the parameters window just under button BttnPrs(ColCellEC) of the active grid form.
    ''' The Y position adds the label height, the button height and 2 pixels. For example, a form Y
    ''' of 100, button Y of 20, LblOtt_Hau of 25 and BttnPrs_Hau of 30 give 177. The parameters
    ''' window must already exist. Any exception is ignored and the window keeps its previous
    ''' position.
    ''' </summary>
    Public Sub Pointer_Prestat()
        Dim Pt As Point
        Try
            If CycleHebdo Then 'CycleHebdo Alors
                If ModAll = True Then
                    Pt.X = MorfAll.Location.X + MorfAll.BttnPrs(ColCellEC).Location.X
                    Pt.Y = MorfAll.Location.Y + MorfAll.BttnPrs(ColCellEC).Location.Y + LblOtt_Hau + BttnPrs_Hau + 2
                Else
                    Pt.X = MorfYll.Location.X + MorfYll.BttnPrs(ColCellEC).Location.X
                    Pt.Y = MorfYll.Location.Y + MorfYll.BttnPrs(ColCellEC).Location.Y + LblOtt_Hau + BttnPrs_Hau + 2
                End If
                MorfPar.Location = New Point(Pt.X, Pt.Y)
            Else      'CycleHebdo = False
                If ModAll = True Then
                    Pt.X = FormAll.Location.X + FormAll.BttnPrs(ColCellEC).Location.X
                    Pt.Y = FormAll.Location.Y + FormAll.BttnPrs(ColCellEC).Location.Y + LblOtt_Hau + BttnPrs_Hau + 2
                Else
                    Pt.X = FormYll.Location.X + FormYll.BttnPrs(ColCellEC).Location.X
                    Pt.Y = FormYll.Location.Y + FormYll.BttnPrs(ColCellEC).Location.Y + LblOtt_Hau + BttnPrs_Hau + 2
                End If
                FormPar.Location = New Point(Pt.X, Pt.Y)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates the parameters window when needed, so that Pointer_Prestat has a window to move. The
    ''' window is positioned before Rafraichir(21), Activate and Show.
    ''' </summary>
    Public Sub Changer_Prestat()
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfPar Is Nothing Then
                MorfPar = New Morf_PAR()
                MorfPar.MdiParent = Me
            End If
            Pointer_Prestat()
            MorfPar.Rafraichir(21)
            MorfPar.Activate()
            MorfPar.Show()
        Else      'CycleHebdo = False
            If FormPar Is Nothing Then
                FormPar = New Form_PAR()
                FormPar.MdiParent = Me
            End If
            Pointer_Prestat()
            FormPar.Rafraichir(21)
            FormPar.Activate()
            FormPar.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens index 22 only when the active object has no TachEnCours; otherwise it shows the same
    ''' busy message used for paging.
    ''' </summary>
    Private Sub TSMI_TaillePage_Click(sender As Object, e As EventArgs) Handles TSMI_TaillePage.Click
        Dim OkOuvrir As Boolean = False
        If CycleHebdo Then 'CycleHebdo Alors
            If (ModAll = True And KlsAll.TachEnCours = True) Or (ModAll = False And KlsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                OkOuvrir = True
            End If
        Else      'CycleHebdo = False
            If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                OkOuvrir = True
            End If
        End If
        If OkOuvrir Then Me.OUVRIR_PARAMS(22)
    End Sub
    ''' <summary>
    ''' Same busy check as TSMI_TaillePage_Click, opening index 23.
    ''' </summary>
    Private Sub TSMI_SautDePage_Click(sender As Object, e As EventArgs) Handles TSMI_SautDePage.Click
        Dim OkOuvrir As Boolean = False
        If CycleHebdo Then 'CycleHebdo Alors
            If (ModAll = True And KlsAll.TachEnCours = True) Or (ModAll = False And KlsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                OkOuvrir = True
            End If
        Else      'CycleHebdo = False
            If (ModAll = True And ClsAll.TachEnCours = True) Or (ModAll = False And ClsYll.TachEnCours = True) Then
                MonDial_Ok(RECHERCHE_EN_COURS_Txt, Cette_commande_Txt, "", Ico_ExclamOrange)
            Else
                OkOuvrir = True
            End If
        End If
        If OkOuvrir Then Me.OUVRIR_PARAMS(23)
    End Sub
    Private Sub TSMI_DonnéesDispos_Click(sender As Object, e As EventArgs) Handles TSMI_Archives.Click
        Me.OUVRIR_PARAMS(24)
    End Sub

    Public Sub Montrer_MaxMix()
        Me.OUVRIR_PARAMS(25) 'MAXI//MINI
    End Sub
#End Region
#Region "Plein Ecran / ColorBackGround / ModèleCyclique / Effac / AppelAide "

    Private Sub TSMI_AmplitudHor_Click(sender As Object, e As EventArgs) Handles TSMI_AmplitudHor.Click
        Me.OUVRIR_PARAMS(26) 'TravDistr  Amplitude Horaire
    End Sub
    ''' <summary>
    ''' The new setting is taken from ModèleCyclique, not from the current value of the setting. The
    ''' Y page size becomes SemParCyc + 6 when cyclic and SemParCyc + 2 when not; SemParCyc = 4
    ''' gives 10 or 6. The settings stay changed even when the restart is declined; only a Yes
    ''' answer calls Ouvrir_Modèle(True).
    ''' </summary>
    Private Sub TSMI_TypeCyclique_Click(sender As Object, e As EventArgs) Handles TSMI_TypeCyclique.Click
        My.Settings.ModCyclique = Not ModèleCyclique
        If My.Settings.ModCyclique = True Then
            My.Settings.TaillePageFormY = SemParCyc + 6
        Else
            My.Settings.TaillePageFormY = SemParCyc + 2
        End If
        If MonDial_OuiNon(Redémarrage_requis_Txt, VoulezVous_redémarrer_Txt, "", Ico_Question) = True Then
            Ouvrir_Modèle(True)

        End If
    End Sub

    Private Sub MenuOptions_Click(sender As Object, e As EventArgs) Handles MenuOptions.Click
    End Sub
    Private Sub MenuSession_Click(sender As Object, e As EventArgs) Handles MenuSession.Click
    End Sub
    Private Sub MenuFenêtres_Click(sender As Object, e As EventArgs) Handles MenuFenêtres.Click
    End Sub
    Private Sub MenuPlanning_Click(sender As Object, e As EventArgs) Handles MenuPlanning.Click
    End Sub
    Private Sub MenuAffichage_Click(sender As Object, e As EventArgs) Handles MenuAffichage.Click
    End Sub
    Private Sub MenuModèle_Click(sender As Object, e As EventArgs) Handles MenuModèle.Click
    End Sub
    Private Sub MenuBilan_Click(sender As Object, e As EventArgs) Handles MenuBilan.Click
    End Sub
    Private Sub MenuModifier_Click(sender As Object, e As EventArgs) Handles MenuModifier.Click
    End Sub
    Private Sub MenuInitialisations_Click(sender As Object, e As EventArgs) Handles MenuInitialisations.Click
    End Sub
    Private Sub MenuAide_Click(sender As Object, e As EventArgs) Handles MenuAide.Click
    End Sub


    ''' <summary>
    ''' Saves the menu item's Checked state into ColorBttn, then recolors only those grid and LL
    ''' windows of the current cycle that exist.
    ''' </summary>
    Private Sub TSMI_ColorBttn_Click(sender As Object, e As EventArgs) Handles TSMI_ColorBttn.Click
        My.Settings.ColorBttn = Me.TSMI_ColorBttn.Checked
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfAll IsNot Nothing Then MorfAll.ColorAll_BttnLLc()
            If MorfLLa IsNot Nothing Then MorfLLa.Colorer_BttnVac()
            If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnLLc()
            If MorfLLy IsNot Nothing Then MorfLLy.Colorer_BttnVac()
        Else      'CycleHebdo = False
            If FormAll IsNot Nothing Then FormAll.ColorAll_BttnLLc()
            If FormLLa IsNot Nothing Then FormLLa.Colorer_BttnVac()
            If FormYll IsNot Nothing Then FormYll.ColorAll_BttnLLc()
            If FormLLy IsNot Nothing Then FormLLy.Colorer_BttnVac()
        End If
    End Sub


#End Region
#Region "DAS & DYS InfoBulle ... Paramètres .. Effacer"
    ''' <summary>
    ''' Before reopening, the DAS or DYS window's current position is stored in MemDASLoc or
    ''' MemDYSLoc. When that window is Nothing, the values stored earlier are kept. Nothing happens
    ''' when the extension flag for the current mode is False.
    ''' </summary>
    Public Sub Ouvrir_MEMDistrib()
        If ModAll = True AndAlso DASExtens = True Then
            If CycleHebdo Then
                If MorfDAS IsNot Nothing Then
                    MemDASLocX = MorfDAS.Location.X
                    MemDASLocY = MorfDAS.Location.Y
                End If
            Else      'CycleHebdo = False
                If FormDAS IsNot Nothing Then
                    MemDASLocX = FormDAS.Location.X
                    MemDASLocY = FormDAS.Location.Y
                End If
            End If
            Ouvrir_DAS()
        ElseIf ModAll = False AndAlso DYSExtens = True Then
            If CycleHebdo Then
                If MorfDYS IsNot Nothing Then
                    MemDYSLocX = MorfDYS.Location.X
                    MemDYSLocY = MorfDYS.Location.Y
                End If
            Else      'CycleHebdo = False
                If FormDYS IsNot Nothing Then
                    MemDYSLocX = FormDYS.Location.X
                    MemDYSLocY = FormDYS.Location.Y
                End If
            End If
            Ouvrir_DYS()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the parameters window only when it is open and currently shows index 14; otherwise
    ''' the click has no effect. TSMI_MaxHeb_Click and TSMI_Consec_Click below behave the same way.
    ''' </summary>
    Private Sub TSMI_Répart_Click(sender As Object, e As EventArgs) Handles TSMI_Répartion.Click
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        Else      'CycleHebdo = False
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            End If
        End If
    End Sub
    Private Sub TSMI_MaxHeb_Click(sender As Object, e As EventArgs) Handles TSMI_MaxAtteint.Click
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        Else      'CycleHebdo = False
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            End If
        End If
    End Sub
    Private Sub TSMI_Consec_Click(sender As Object, e As EventArgs) Handles TSMI_Consec.Click
        If CycleHebdo Then 'CycleHebdo Alors
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        Else      'CycleHebdo = False
            If FormPar IsNot Nothing Then
                If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the selected zone on KlsAll or ClsAll and then refreshes the windows that depend on
    ''' it. MorfAll or FormAll must exist, while the other windows are refreshed only when open. The
    ''' Sta window receives the range PremKoall to DernKoall.
    ''' </summary>
    Private Sub Effacer_ZonPlanning()
        If CycleHebdo Then 'CycleHebdo Alors
            KlsAll.Effacer_ZoneSelect()
            MorfAll.Rafraichir_Session(False)
            If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
            If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes()
            If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(PremKoall, DernKoall)
        Else      'CycleHebdo = False
            ClsAll.Effacer_ZoneSelect()
            FormAll.Rafraichir_Session(False)
            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
            If FormDAS IsNot Nothing Then FormDAS.Vaptitudes()
            If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(PremKoall, DernKoall)
        End If
    End Sub
    ''' <summary>
    ''' Yll counterpart of Effacer_ZonPlanning. It refreshes the DYS window instead of the DAS
    ''' window and has no Sta refresh.
    ''' </summary>
    Private Sub Effacer_ZonModèle()
        If CycleHebdo Then 'CycleHebdo Alors
            KlsYll.Effacer_ZoneSelect()
            MorfYll.Rafraichir_Session(False)
            If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
            If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
            If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
        Else      'CycleHebdo = False
            ClsYll.Effacer_ZoneSelect()
            FormYll.Rafraichir_Session(False)
            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
            If FormDYS IsNot Nothing Then FormDYS.Vaptitudes()
            If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
        End If
    End Sub
    ''' <summary>
    ''' The inner If picks the Kls or Cls TachEnCours according to CycleHebdo. While a task is
    ''' running, the click does nothing and shows no message. Otherwise the zone is cleared and
    ''' PLANSUSPEND(True) follows.
    ''' </summary>
    Private Sub TSMI_EffacerZonPlanning_Click(sender As Object, e As EventArgs) Handles TSMI_EffacerZoneselect.Click
        If ModAll = True Then
            If If(CycleHebdo, KlsAll.TachEnCours, ClsAll.TachEnCours) = False Then
                Effacer_ZonPlanning()
                PLANSUSPEND(True)
            End If
        Else
            If If(CycleHebdo, KlsYll.TachEnCours, ClsYll.TachEnCours) = False Then
                Effacer_ZonModèle()
                PLANSUSPEND(True)
            End If
        End If
    End Sub

#End Region
End Class
