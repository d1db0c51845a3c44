' Handles the week-planning side of the form that edits the record held in DgtId: adding and
' removing its linked session folders, mapping week-block indices between cycles, filling the week
' combo from a block table, and refreshing the planning controls and counters. Every routine
' branches on ModAll, using ClsAll with ClsBlp when it is set and ClsYll with ClsByc otherwise.
' Edits to DgtId are stored back at ClsDgt.lstDgt(ClsDgt.Id_Dgt) and saved with Enreg_EltDgt
' before other forms are refreshed. SaisieActive is lowered while controls are filled from code,
' and Change_ComboAcq tests it before acting. The counter routines need the record's grid line
' from Lin_DgtAll or Lin_DgtYll, and do nothing when that line is -1.
Option Strict Off
Option Explicit On

Imports System.IO
Imports WindowsApplication.LBase

Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Styles de nommage
#Enable Warning IDE1006 ' Styles de nommage

#Disable Warning BC42105 ' La fonction ne se termine pas par une instruction Return avec une valeur
#Disable Warning BC42106 ' La fonction ne se termine pas par une instruction Return avec une valeur
    ''' <summary>
    ''' Removes the link named in ComboDep from DgtId. Saving and the refresh chain run only when
    ''' SupprimDep returns True. While ClsAll or ClsYll reports TachEnCours, the click removes
    ''' nothing and only disables the button.
    ''' </summary>
    Private Sub BttnSupprDepend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnSupprDepend.Click
        If Not (ClsAll.TachEnCours Or ClsYll.TachEnCours) Then
            If DgtId.SupprimDep(ComboDep.Text) Then
                ' DgtId goes back into its list slot first, so that Enreg_EltDgt saves the entry
                ' with the link removed.
                ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
                ' Both flags are raised whatever ModAll is, so each view is told its dependency
                ' data changed.
                ClsAll.AllDependMustbeCalled = True
                ClsAll.ZonDependMustbeCalled = True
                Rafraichir_ComboDep()
                ' FormSta is closed rather than refreshed. This close-and-refresh sequence is the
                ' same one BttnAjoutDepend_Click runs after adding a link.
                If FormSta IsNot Nothing Then FormSta.Close()
                Rafraichir_Session()
                If FormVac IsNot Nothing Then FormVac.Rafraichir_Max()
            End If
        Else
            ' The button stays disabled after this; nothing in these routines enables it again.
            BttnSupprDepend.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a session file and links the folder of the same name beside it. The Using
    ''' block disposes the dialog on every path, including the refused and disabled ones.
    ''' </summary>
    Private Sub BttnAjoutDepend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnAjoutDepend.Click

        Using OpenDialog_Depend As New System.Windows.Forms.OpenFileDialog

        If Not (ClsAll.TachEnCours Or ClsYll.TachEnCours) Then
            ' Caps the link count. With 4 entries in ComboDep the test passes and a fifth may be
            ' added. With 5 entries the LiaisonMax message is shown instead.
            If Not ComboDep.Items.Count > 4 Then

                With OpenDialog_Depend
                    .InitialDirectory = Rep_RePlan
                    .Filter = LBase.Filtre_Session_FORM_Txt
                    .Multiselect = False
                    .CheckFileExists = True
                    .CheckPathExists = True
                End With

                If OpenDialog_Depend.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    Dim Fichier As String = OpenDialog_Depend.FileName
                    ' The folder is derived from the file. Picking "X:\Dir\Part1 .txt" gives
                    ' NewPartName "Part1" once the spaces are trimmed, and NewPartPath
                    ' "X:\Dir\Part1\" with a trailing separator, the form in which the path is
                    ' compared and stored.
                    Dim NewPartName As String = Path.GetFileNameWithoutExtension(Fichier).Trim(" "c)
                    Dim NewPartPath As String = Path.GetDirectoryName(Fichier) & "\" & NewPartName & "\"

                    ' A derived folder string equal to RepDeSession is the current session itself,
                    ' so it is refused with the DependDeja message.
                    If NewPartPath <> RepDeSession Then
                        ' When the link already exists, AjouDep is skipped, but the save and
                        ' refresh below still run.
                        If Not DgtId.DepExiste(NewPartPath) Then
                            DgtId.AjouDep(NewPartName, NewPartPath, True)
                        End If

                        ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                        ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
                        ClsAll.AllDependMustbeCalled = True
                        ClsAll.ZonDependMustbeCalled = True

                        Rafraichir_ComboDep()
                        If FormSta IsNot Nothing Then FormSta.Close()
                        Rafraichir_Session()
                        If FormVac IsNot Nothing Then FormVac.Rafraichir_Max()
                    Else
                        MonDial_Ok(Ajout_Inutile_Txt, FormDGT_DependDeja_Txt, "", Ico_Interdiction)
                    End If
                End If

            Else
                MonDial_Ok(Action_Cancelled_Txt, FormDGT_LiaisonMax_Txt, "", Ico_Interdiction)
            End If
        Else
            BttnAjoutDepend.Enabled = False
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Finds the block one cycle away from week IdSem in the ClsYll grid. It takes the block's
    ''' first column from PreColDuBloc and reads RefCll.IdBlc on row 0, JrsParCyc columns ahead when
    ''' that stays within ColMaxAll, otherwise JrsParCyc columns back. Example: with first column 10
    ''' and JrsParCyc 7, column 17 is read if ColMaxAll is at least 17.
    ''' </summary>
    Private Function CyclIdDansTabBlc_new(ByVal IdSem As Integer) As Integer

        Dim PremColDuBlc As Integer = ClsYll.PreColDuBloc(IdSem)

        If PremColDuBlc > -1 Then
            ' The forward cycle is preferred. The backward one is tried only when the forward
            ' column would pass ColMaxAll.
            If PremColDuBlc + JrsParCyc <= ColMaxAll Then
                Return ClsYll.LLcPln(PremColDuBlc + JrsParCyc, 0).RefCll.IdBlc
            ElseIf PremColDuBlc - JrsParCyc >= 0 Then
                Return ClsYll.LLcPln(PremColDuBlc - JrsParCyc, 0).RefCll.IdBlc
            End If
        Else
            MessageBox.Show("Voir ---> Form[DGT]:CyclIdDansTabBlc()", " Anomalie ", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1)
        End If

        ' Reached when PreColDuBloc returned -1, or when neither shifted column fits the grid.
        ' IdSem then comes back unchanged.
        Return IdSem

    End Function

    ''' <summary>
    ''' Maps week IdSem to its counterpart one cycle (SemParCyc weeks) away, with the leading margin
    ''' weeks handled by the first two branches. Weeks before the margin limit move forward, weeks
    ''' past the first full cycle move back, and weeks inside it try both directions.
    ''' </summary>
    Private Function CycliquIdSem(ByVal IdSem As Integer) As Integer

        ' Example: MargeCyc 14 gives Round(2) + 1 = 3. Weeks 1 and 2 then count as lying before
        ' the cycle. Math.Round rounds halves to even, so MargeCyc 17.5 would also give 3.
        Dim SemanVacancière As Integer = CInt(Math.Round(MargeCyc / 7) + 1)

        CycliquIdSem = IdSem

        ' With SemanVacancière 3 and SemParCyc 4: IdSem 2 returns 6, and IdSem 7 or more returns
        ' IdSem - 4.
        If IdSem < SemanVacancière Then
            CycliquIdSem += SemParCyc

        ElseIf IdSem >= SemanVacancière + SemParCyc Then
            CycliquIdSem -= SemParCyc
        Else
            ' The middle band covers weeks 3 to 6 in the example above. The forward move is kept
            ' only if it stays within ClsByc.BlcParSes.
            If IdSem + SemParCyc <= ClsByc.BlcParSes Then
                CycliquIdSem = IdSem + SemParCyc
            End If

            ' This runs after the forward test and overrides it. With BlcParSes 12, IdSem 5 first
            ' becomes 9, then ends as 1. IdSem is returned only when neither move fits.
            If IdSem - SemParCyc >= 1 Then
                CycliquIdSem = IdSem - SemParCyc
            End If
        End If
    End Function

    ''' <summary>
    ''' Selects in ComboWeekOtt the block under the current grid cell (ColCellEC, LinCellEC). Combo
    ''' index IdBlc - 1 matches how Rafraichir_ComboWeekOtt fills the list. Block ids outside 1 to
    ''' BlcParSes of the active table leave the selection alone.
    ''' </summary>
    Public Sub Rafraichir_GroupPlanifParCell()
        Dim IdBlc As Integer

        If ModAll Then
            IdBlc = ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc
            If IdBlc > 0 And IdBlc <= ClsBlp.BlcParSes Then
                ' The assignment is skipped when the right entry is already selected.
                If Not ComboWeekOtt.SelectedIndex = IdBlc - 1 Then
                    ComboWeekOtt.SelectedIndex = IdBlc - 1
                End If
            End If
        Else
            IdBlc = ClsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc
            If IdBlc > 0 And IdBlc <= ClsByc.BlcParSes Then
                If Not ComboWeekOtt.SelectedIndex = IdBlc - 1 Then
                    ComboWeekOtt.SelectedIndex = IdBlc - 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the week list with one entry per block, from 1 to BlcParSes. Entry k - 1 therefore
    ''' always stands for block k, which Rafraichir_GroupPlanif and Rafraichir_GroupPlanifParCell
    ''' rely on. The routine expects at least one block, since the fallback reads Items(0).
    ''' </summary>
    Public Sub Rafraichir_ComboWeekOtt()
        Dim NumSem As Integer
        Dim TxtBack As String = ComboWeekOtt.Text

        ' Lowered so the list rebuild is not taken for user input; it is raised again only at the
        ' end.
        SaisieActive = False

        ComboWeekOtt.Items.Clear()

        ' Both extend buttons are shown here unconditionally. Rafraichir_GroupPlanif later sets
        ' them from PlanifOk.
        BttnEtendMin.Visible = True
        BttnEtendMax.Visible = True

        With ComboWeekOtt
            If ModAll Then
                For IdBlc As Integer = 1 To ClsBlp.BlcParSes
                    With ClsBlp.TabBlc(IdBlc)
                        ' Example: CyclOtt 2, SemParCyc 4, WeekOtt 3 and CalendAjust 1 give 1 * 4
                        ' + 3 - 1 = 6.
                        NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                        ' A calendar shift can push early weeks to zero or below. For example,
                        ' CyclOtt 1, WeekOtt 1 and CalendAjust 2 give -1, which becomes SemParAn -
                        ' 1.
                        If NumSem <= 0 Then NumSem += SemParAn

                        ' The CycleMensuel label shows the week number and the year of DayBlot.
                        ' The other label uses the first three characters of Semaine_Txt and
                        ' appends WeekOtt, CyclOtt and YearOtt, the first two padded to two
                        ' digits.
                        If CycleMensuel Then
                            ComboWeekOtt.Items.Add("    " & Semaine_Txt & "  " & NumSem.ToString("00") & "  -  [ " & .DayBlot.ToString("yyyy") & " ]")
                        Else
                            ComboWeekOtt.Items.Add(Semaine_Txt.Substring(0, 3) & ". " & NumSem.ToString("00") & "  -  " & FormALL_OTT_Txt & "   " & .WeekOtt.ToString("00") & "." & .CyclOtt.ToString("00") & "." & .YearOtt.ToString)
                        End If
                    End With
                Next
            Else
                For IdBlc As Integer = 1 To ClsByc.BlcParSes
                    With ClsByc.TabBlc(IdBlc)
                        NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                        If NumSem <= 0 Then NumSem += SemParAn

                        If CycleMensuel Then
                            ComboWeekOtt.Items.Add("    " & Semaine_Txt & "  " & NumSem.ToString("00") & "  -  [ " & .DayBlot.ToString("yyyy") & " ]")
                        Else
                            ComboWeekOtt.Items.Add(Semaine_Txt.Substring(0, 3) & ". " & NumSem.ToString("00") & "  -  " & FormALL_OTT_Txt & "   " & .WeekOtt.ToString("00") & "." & .CyclOtt.ToString("00") & "." & .YearOtt.ToString)
                        End If
                    End With
                Next
            End If

            ' Matching is on the exact text. After a format change or a shorter list, the
            ' selection falls back to the first week.
            If .Items.Contains(TxtBack) Then
                .Text = TxtBack
            Else
                ' Setting Text to an existing item moves the selection as well.
                .Text = CStr(.Items(0))
            End If
        End With

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Shows whether DgtId is planned in the selected block and fills the weekly bounds if it is.
    ''' Contient gives DgtId's position No in the block, or -1. No also indexes MaxMnsHebdom and
    ''' MinMnsHebdom. With no selection, only SaisieActive is toggled.
    ''' </summary>
    Public Sub Rafraichir_GroupPlanif()
        Dim IdBlc As Integer
        Dim No As Integer
        Dim PlanifOk As Boolean

        SaisieActive = False

        ' SelectedIndex -1 means nothing is chosen, so there is no block to read.
        If ComboWeekOtt.SelectedIndex > -1 Then
            IdBlc = ComboWeekOtt.SelectedIndex + 1

            ' Copies the item text into Text so the edit portion matches the selected entry.
            ComboWeekOtt.Text = ComboWeekOtt.Items(ComboWeekOtt.SelectedIndex).ToString

            If ModAll Then
                ' Block ids are one-based, which is why IdBlc is the combo index plus 1.
                No = ClsBlp.TabBlc(IdBlc).Contient(DgtId)
                PlanifOk = (No > -1)
                ' The zero-based selection is remembered separately for each view, in IdComboBlp
                ' or IdComboByc.
                IdComboBlp = IdBlc - 1
            Else
                No = ClsByc.TabBlc(IdBlc).Contient(DgtId)
                PlanifOk = (No > -1)
                IdComboByc = IdBlc - 1
            End If

            Colorer_PanelHebdo()

            ' Only a planned record has a position No for reading its bounds. Otherwise the button
            ' offers inclusion instead of removal.
            If PlanifOk Then
                BttnPlanifPart.Text = COMForm_Retirer_Txt

                If ModAll Then
                    With ClsBlp.TabBlc(IdBlc)
                        ComboHebMax.Text = MnsEnString(.MaxMnsHebdom(No))
                        ComboHebMin.Text = MnsEnString(.MinMnsHebdom(No))
                    End With
                Else
                    With ClsByc.TabBlc(IdBlc)
                        ComboHebMax.Text = MnsEnString(.MaxMnsHebdom(No))
                        ComboHebMin.Text = MnsEnString(.MinMnsHebdom(No))
                    End With
                End If

                Rafraichir_DeficEtSurplus(False)
            Else
                BttnPlanifPart.Text = COMForm_Inclure_Txt
            End If

            ' The eight bound controls show or hide together, following PlanifOk.
            BttnSurPlus.Visible = PlanifOk
            BttnEtendMax.Visible = PlanifOk
            LblMaxHeb.Visible = PlanifOk
            ComboHebMax.Visible = PlanifOk
            BttnDeficit.Visible = PlanifOk
            BttnEtendMin.Visible = PlanifOk
            LblMinHeb.Visible = PlanifOk
            ComboHebMin.Visible = PlanifOk

        End If

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Flips the reinforcement check of DgtId when idD is the record on display, matched through
    ''' IdLst as set by Montrer_Fiche. Calls for any other record are ignored.
    ''' </summary>
    Public Sub ACTU_CheckRenfort(ByVal idD As Integer)
        If DgtId.IdLst = idD Then
            SaisieActive = False

            ' The new state goes to ARenfort or YRenfort depending on the view, so each view keeps
            ' its own flag.
            CheckRenfort.Checked = Not (CheckRenfort.Checked)

            If ModAll Then
                DgtId.ARenfort = CheckRenfort.Checked
            Else
                DgtId.YRenfort = CheckRenfort.Checked
            End If

            Colorer_Renfort()

            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the record at index idD into the form and redraws everything with Rafraichir(True).
    ''' The list must hold at least one record, since any index out of range falls back to 0.
    ''' </summary>
    Public Sub Montrer_Fiche(ByVal idD As Integer)

        ' Example: with 5 records, idD 5 or -1 both become 0.
        If 0 > idD Or idD > ClsDgt.lstDgt.Count - 1 Then idD = 0
        ClsDgt.Id_Dgt = idD
        DgtId = ClsDgt.lstDgt(idD)
        ' IdLst is stamped here so that ACTU_CheckRenfort can tell whether a call concerns the
        ' displayed record.
        DgtId.IdLst = idD

        Rafraichir(True)

        ' The resize button image follows FDgtPrime, the same setting Rafraichir_VAttribs uses to
        ' choose its label index.
        If My.Settings.FDgtPrime Then
            BttnRedim.BackgroundImage = LstRedim.Images(0)
        Else
            BttnRedim.BackgroundImage = LstRedim.Images(1)
        End If

    End Sub

    ''' <summary>
    ''' Moves the acquisition mark in combo slot No from the previously shown entry to New_IdPrs. It
    ''' then saves and refreshes the grid line and the open companion forms. Nothing happens while
    ''' SaisieActive is False.
    ''' </summary>
    Private Sub Change_ComboAcq(ByVal No As Integer, ByVal New_IdPrs As Integer)

        If SaisieActive Then
            ' ComboTextBack(No) holds the slot's text from before the change. IdFromVacApt turns
            ' that text into an index, or -1.
            Dim OldVacAcq As Integer = DgtId.IdFromVacApt(ComboTextBack(No))

            ' The same choice again is a no-op. An index of -1 on either side means there is no
            ' entry to clear or to set.
            If OldVacAcq <> New_IdPrs Then
                If ModAll Then
                    If OldVacAcq > -1 Then DgtId.VacApt(OldVacAcq).AcqPourPln = False
                    If New_IdPrs > -1 Then DgtId.VacApt(New_IdPrs).AcqPourPln = True
                Else
                    If OldVacAcq > -1 Then DgtId.VacApt(OldVacAcq).AcqPourCyc = False
                    If New_IdPrs > -1 Then DgtId.VacApt(New_IdPrs).AcqPourCyc = True
                End If

                ' The record is saved before anything is redrawn, so the refreshed forms read the
                ' updated entry from the list.
                ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
                ' DgtId is taken back from the list after saving, so the form works on the entry
                ' as Enreg_EltDgt left it.
                DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
                ' A staff member with no line in the current view's grid (line -1) has no line to check or redraw.
                Dim Lin As Integer = If(ModAll, ClsAll.Lin_DgtAll(DgtId), ClsYll.Lin_DgtYll(DgtId))

                If ModAll Then
                    ' ContrôlLin rechecks the record's grid line before its buttons are
                    ' recoloured.
                    If Lin > -1 Then ClsAll.ContrôlLin(Lin, True)
                    If FormAll IsNot Nothing And Lin > -1 Then FormAll.ColorLin_BttnLLc(Lin)
                    If FormLLa IsNot Nothing Then FormLLa.Rafraichir()

                    ' FormDAS is only looked at when DASExtens is set. If its PECVacRep_Changed is
                    ' set, it is reopened through Form_AIN. Otherwise only the record's line is
                    ' refreshed.
                    If FormDAS IsNot Nothing And DASExtens Then
                        If FormDAS.PECVacRep_Changed Then
                            Form_AIN.Ouvrir_DAS()
                        ElseIf Lin > -1 Then
                            FormDAS.RafraichirLin_ForCheckV(Lin)
                        End If
                    End If

                    ' FormQAS has no per-line refresh here; it is reopened only when
                    ' PECVacRep_Changed is set.
                    If FormQAS IsNot Nothing And QASExtens Then
                        If FormQAS.PECVacRep_Changed Then
                            Form_AIN.Ouvrir_QAS()
                        End If
                    End If

                    ' FormRAS gets both the grid line and the combo slot No, so only that one
                    ' button is recoloured.
                    If FormRAS IsNot Nothing And RASExtens And Lin > -1 Then
                        FormRAS.Colorer_BttnMAD(Lin, No)
                    End If

                Else
                    If Lin > -1 Then ClsYll.ContrôlLin(Lin, True)
                    If FormYll IsNot Nothing And Lin > -1 Then FormYll.ColorLin_BttnLLc(Lin)
                    If FormLLy IsNot Nothing Then FormLLy.Rafraichir()

                    If FormDYS IsNot Nothing And DYSExtens Then
                        If FormDYS.PECVacRep_Changed Then
                            Form_AIN.Ouvrir_DYS()
                        ElseIf Lin > -1 Then
                            FormDYS.RafraichirLin_ForCheckV(Lin)
                        End If
                    End If

                    If FormQYS IsNot Nothing And QYSExtens Then
                        If FormQYS.PECVacRep_Changed Then
                            Form_AIN.Ouvrir_QYS()
                        End If
                    End If

                    If FormRYS IsNot Nothing And RYSExtens And Lin > -1 Then
                        FormRYS.Colorer_BttnMAD(Lin, No)
                    End If
                End If

                ' These two updates run in both views. FormPar is refreshed only while its
                ' ParEnCours is 14.
                If FormGnt IsNot Nothing Then FormGnt.MAJ_SinceFormDgt()
                If FormPar IsNot Nothing Then
                    ' FormPar is already checked against Nothing by the outer If, so reading
                    ' ParEnCours here cannot meet a missing form.
                    If FormPar.ParEnCours = 14 Then
                        FormPar.Rafraichir(14)
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows in label Index_No the amount for acquisition No: VAD_DisPourZon on the record's line
    ''' times HTGlobal of the reference entry named NomApt. It is 0 unless the entry is marked
    ''' AcqPourPln or AcqPourCyc for the current view.
    ''' </summary>
    Public Sub Rafraichir_Cpt_VADZon_2(ByVal No As Integer, ByVal Index_No As Integer)
        Dim CountVAD As Integer
        With DgtId
            If ModAll Then
                ' Example: 3 from VAD_DisPourZon and an HTGlobal of 90 give 270, which is passed
                ' to MnsEnString.
                If .VacApt(No).AcqPourPln Then CountVAD = ClsAll.VAD_DisPourZon(No, ClsAll.Lin_DgtAll(DgtId)) * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            Else
                If .VacApt(No).AcqPourCyc Then CountVAD = ClsYll.VAD_DisPourZon(No, ClsYll.Lin_DgtYll(DgtId)) * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            End If
        End With

        ' Same result as Rafraichir_Cpt_VADZon_1; only the target label differs (Index_No here, No
        ' there).
        Cpt_VADZon(Index_No).Text = MnsEnString(CountVAD)
    End Sub

    ''' <summary>
    ''' Same computation as Rafraichir_Cpt_VADZon_2, but it writes to the label with the
    ''' acquisition's own index No.
    ''' </summary>
    Public Sub Rafraichir_Cpt_VADZon_1(ByVal No As Integer)
        Dim CountVAD As Integer
        With DgtId
            If ModAll Then
                If .VacApt(No).AcqPourPln Then CountVAD = ClsAll.VAD_DisPourZon(No, ClsAll.Lin_DgtAll(DgtId)) * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            Else
                If .VacApt(No).AcqPourCyc Then CountVAD = ClsYll.VAD_DisPourZon(No, ClsYll.Lin_DgtYll(DgtId)) * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            End If
        End With

        Cpt_VADZon(No).Text = MnsEnString(CountVAD)
    End Sub

    ''' <summary>
    ''' Shows the ceiling for acquisition No: MaxAptParPln or MaxAptParCyc times the entry's
    ''' HTGlobal, written to label Index_No. Unlike the VAD counters, it does not depend on any
    ''' acquisition flag.
    ''' </summary>
    Private Sub Rafraichir_Cpt_MAD_2(ByVal No As Integer, ByVal Index_No As Integer)
        Dim CountMAD As Integer
        With DgtId
            If ModAll Then
                ' Example: MaxAptParPln 2 and HTGlobal 120 give 240.
                CountMAD = .VacApt(No).MaxAptParPln * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            Else
                CountMAD = .VacApt(No).MaxAptParCyc * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            End If
        End With

        Cpt_MAD(Index_No).Text = MnsEnString(CountMAD)
    End Sub

    ''' <summary>
    ''' Same as Rafraichir_Cpt_MAD_2, but it writes to label No.
    ''' </summary>
    Private Sub Rafraichir_Cpt_MAD_1(ByVal No As Integer)
        Dim CountMAD As Integer
        With DgtId
            If ModAll Then
                CountMAD = .VacApt(No).MaxAptParPln * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            Else
                CountMAD = .VacApt(No).MaxAptParCyc * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal
            End If
        End With

        Cpt_MAD(No).Text = MnsEnString(CountMAD)
    End Sub

    ''' <summary>
    ''' Fills LblCptAttribués with the counter chosen by ChoixZone (0 to 6). Choices 1, 4 and 6 need
    ''' a partial cycle. Without one, ChoixZone is rewritten and the Select runs again: 1 becomes 2,
    ''' 4 becomes 5 and 6 becomes 0. Each target is an unconditional case, so one retry at most.
    ''' Values outside 0 to 6 leave the label as it was.
    ''' </summary>
    Public Sub Rafraichir_CptAttribués()

        If ModAll Then
            Dim LinDgt As Integer = ClsAll.Lin_DgtAll(DgtId)
            If LinDgt > -1 Then
TestChoix:
                ' Case 0 passes CyclePartiel as is, and cases 1, 4 and 6 pass its negation. With a
                ' partial cycle, case 0 therefore calls ComptAttribués(True, line) and case 1
                ' calls ComptAttribués(False, line).
                Select Case ChoixZone
                    Case 0 ' Effectifs
                        LblCptAttribués.Text = MnsEnString(ClsAll.ComptAttribués(ClsAll.CyclePartiel, LinDgt))
                    Case 1 ' Théoriques
                        If ClsAll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsAll.ComptAttribués(Not ClsAll.CyclePartiel, LinDgt))
                        Else
                            ' The change to ChoixZone stays after the call returns, so later
                            ' refreshes start from the fallback choice.
                            ChoixZone = 2
                            GoTo TestChoix
                        End If
                    Case 2 ' Estimatifs sur zone
                        LblCptAttribués.Text = MnsEnString(ClsAll.EcarDeCpt_SurZon(LinDgt))
                    Case 3 ' Théoriques moins estimatifs sur zone
                        LblCptAttribués.Text = MnsEnString(ClsAll.ComptAttribués(ClsAll.CyclePartiel, LinDgt) - ClsAll.EcarDeCpt_SurZon(LinDgt))
                    Case 4 ' Théoriques moins estimatifs sur zone
                        If ClsAll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsAll.ComptAttribués(Not ClsAll.CyclePartiel, LinDgt) - ClsAll.EcarDeCpt_SurZon(LinDgt))
                        Else ' Les Théoriques ne sont pas disponibles
                            ChoixZone = 5
                            GoTo TestChoix
                        End If
                    Case 5 ' Attribués en Semaine
                        LblCptAttribués.Text = MnsEnString(ClsAll.Cpt_AttOtt_ExSol(ClsAll.CyclePartiel, LinDgt))
                    Case 6 ' Attribués en Week Ends
                        If ClsAll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsAll.Cpt_AttOtt_ExSol(Not ClsAll.CyclePartiel, LinDgt))
                        Else ' Les Attribués Semaine ne sont pas disponibles
                            ChoixZone = 0
                            GoTo TestChoix
                        End If
                End Select

                ' Only the ModAll branch updates LblCptAnnexes, and it passes ChoixZone after any
                ' fallback.
                LblCptAnnexes.Text = MnsEnString(ClsAll.Cpt_Annexes(LinDgt, ChoixZone))
            End If
        Else
            ' Same selection as above on ClsYll. LblCptAnnexes is left untouched in this view.
            Dim LinDgtYll As Integer = ClsYll.Lin_DgtYll(DgtId)
            If LinDgtYll > -1 Then
TestChoixYll:
                Select Case ChoixZone
                    Case 0 ' Effectifs
                        LblCptAttribués.Text = MnsEnString(ClsYll.ComptAttribués(ClsYll.CyclePartiel, LinDgtYll))
                    Case 1 ' Théoriques
                        If ClsYll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsYll.ComptAttribués(Not ClsYll.CyclePartiel, LinDgtYll))
                        Else
                            ChoixZone = 2
                            GoTo TestChoixYll
                        End If
                    Case 2 ' Estimatifs sur zone
                        LblCptAttribués.Text = MnsEnString(ClsYll.EcarDeCpt_SurZon(LinDgtYll))
                    Case 3 ' Théoriques moins estimatifs sur zone
                        LblCptAttribués.Text = MnsEnString(ClsYll.ComptAttribués(ClsYll.CyclePartiel, LinDgtYll) - ClsYll.EcarDeCpt_SurZon(LinDgtYll))
                    Case 4 ' Théoriques moins estimatifs sur zone
                        If ClsYll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsYll.ComptAttribués(Not ClsYll.CyclePartiel, LinDgtYll) - ClsYll.EcarDeCpt_SurZon(LinDgtYll))
                        Else ' Les Théoriques ne sont pas disponibles
                            ChoixZone = 5
                            GoTo TestChoixYll
                        End If
                    Case 5 ' Attribués en Semaine
                        LblCptAttribués.Text = MnsEnString(ClsYll.Cpt_AttOtt_ExSol(ClsYll.CyclePartiel, LinDgtYll))
                    Case 6 ' Attribués en Week Ends
                        If ClsYll.CyclePartiel Then
                            LblCptAttribués.Text = MnsEnString(ClsYll.Cpt_AttOtt_ExSol(Not ClsYll.CyclePartiel, LinDgtYll))
                        Else ' Les Attribués Semaine ne sont pas disponibles
                            ChoixZone = 0
                            GoTo TestChoixYll
                        End If
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the cycle counter and the zone counter for DgtId. With a partial cycle the cycle value
    ''' comes from the grid line; otherwise it is computed from the record itself.
    ''' </summary>
    Private Sub Rafraichir_MADVisOtt()

        If ModAll Then
            Dim LinDgt As Integer = ClsAll.Lin_DgtAll(DgtId)
            If LinDgt > -1 Then
                ' The ClsYll branch calls functions with other names, but it follows the same
                ' partial-versus-whole split.
                If ClsAll.CyclePartiel Then
                    Lbl_MADCycle.Text = MnsEnString(ClsAll.Compt_MADCyclePartiel(LinDgt))
                Else
                    Lbl_MADCycle.Text = MnsEnString(ClsAll.Compt_MADCycle_ParDgt(DgtId))
                End If

                ' The zone counter is always line based, whatever the cycle state.
                Lbl_VADDisZon.Text = MnsEnString(ClsAll.Compt_VADDisZon(LinDgt))
            End If
        Else
            Dim LinDgtYll As Integer = ClsYll.Lin_DgtYll(DgtId)
            If LinDgtYll > -1 Then
                If ClsYll.CyclePartiel Then
                    Lbl_MADCycle.Text = MnsEnString(ClsYll.Compt_VADVisOttiel(LinDgtYll))
                Else
                    Lbl_MADCycle.Text = MnsEnString(ClsYll.Compt_VADVisOtt_ParDgt(DgtId))
                End If

                Lbl_VADDisZon.Text = MnsEnString(ClsYll.Compt_VADDisZon(LinDgtYll))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows ParfEcar_X for the record's line, or "~" when FlexInOne is set, in which case no value
    ''' is computed.
    ''' </summary>
    Public Sub Rafraichir_ParfEcar_X()

        If ModAll Then
            Dim LinDgt As Integer = ClsAll.Lin_DgtAll(DgtId)
            If LinDgt > -1 Then
                ' A grid line of -1 leaves the label unchanged in both views.
                If ClsAll.FlexInOne Then
                    Lbl_ParfEcar_X.Text = "~"
                Else
                    Lbl_ParfEcar_X.Text = MnsEnString(ClsAll.ParfEcar_X(LinDgt))
                End If
            End If
        Else
            Dim LinDgtYll As Integer = ClsYll.Lin_DgtYll(DgtId)
            If LinDgtYll > -1 Then
                If ClsYll.FlexInOne Then
                    Lbl_ParfEcar_X.Text = "~"
                Else
                    Lbl_ParfEcar_X.Text = MnsEnString(ClsYll.ParfEcar_X(LinDgtYll))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows ParfaitEcart only when every condition holds: the matching VAD option, PilAPourv,
    ''' DgtLib on the record's line, FullVAD, and FlexInOne off. The text is refreshed only when the
    ''' label is shown.
    ''' </summary>
    Public Sub Rafraichir_ParfaitEcart()
        Dim LinDgt As Integer
        Dim OkShow As Boolean

        If EstPlanif Then
            If ModAll Then
                LinDgt = ClsAll.Lin_DgtAll(DgtId)
                If LinDgt > -1 Then
                    ' ParfaitEcart() takes no line, so DgtLib is the only condition that is
                    ' specific to the record.
                    OkShow = My_Settings_OptaVAD And ClsAll.PilAPourv And ClsAll.DgtLib(LinDgt) And ClsAll.FullVAD And (Not ClsAll.FlexInOne)
                    If OkShow Then Lbl_ParfEcart.Text = MnsEnString(ClsAll.ParfaitEcart())
                    ' When EstPlanif is False or the line is -1, visibility is left as it was.
                    ' Rafraichir_ComptTotaux hides the label for the first of these cases.
                    Lbl_ParfEcart.Visible = OkShow
                End If
            Else
                LinDgt = ClsYll.Lin_DgtYll(DgtId)
                If LinDgt > -1 Then
                    OkShow = My_Settings_OptyVAD And ClsYll.PilAPourv And ClsYll.DgtLib(LinDgt) And ClsYll.FullVAD And (Not ClsYll.FlexInOne)
                    If OkShow Then Lbl_ParfEcart.Text = MnsEnString(ClsYll.ParfaitEcart())
                    Lbl_ParfEcart.Visible = OkShow
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the four total counters in sequence when EstPlanif is set.
    ''' </summary>
    Public Sub Rafraichir_ComptTotaux()

        If EstPlanif Then
            ' Rafraichir_CptAttribués may rewrite ChoixZone, and that new value stays for the next
            ' Rafraichir_VAttribs call.
            Call Rafraichir_CptAttribués()
            Call Rafraichir_MADVisOtt()
            Call Rafraichir_ParfEcar_X()
            Call Rafraichir_ParfaitEcart()
        Else
            ' This hides the label in the case Rafraichir_ParfaitEcart leaves alone.
            Lbl_ParfEcart.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the four attribution labels for entry No of the reference list. Values come from the
    ''' ChoixZone-selected functions on the record's line. It uses the same fallback chain as
    ''' Rafraichir_CptAttribués: 1 becomes 2, 4 becomes 5 and 6 becomes 0. Counts are written as
    ''' plain integers, not through MnsEnString.
    ''' </summary>
    Public Sub Rafraichir_VAttribs(ByVal No As Integer)
        Dim vVAttrib_NF, LinDgt, IdApt, NAcq, IndexLbl As Integer
        Dim vVAttribInd, vVAttribExt, vVAttribFor As Integer
        Dim OkShow As Boolean
        Dim LaDep As Boolean = My.Settings.FDgtPrime

        SaisieActive = False

        ' With FDgtPrime, the label row is No and is always updated. Otherwise the row is the
        ' entry's position among the acquisitions.
        If LaDep Then
            IndexLbl = No
            OkShow = True
        Else
            ' IndexCombAcq maps entry No to its acquisition row.
            IndexLbl = IndexCombAcq(No)
            If ModAll Then
                NAcq = DgtId.Nbr_AcqPln
            Else
                NAcq = DgtId.Nbr_AcqCyc
            End If
            ' Example: with NAcq 3, row 2 is updated, while rows 3 and -1 leave the labels as they
            ' were.
            OkShow = (IndexLbl > -1 And IndexLbl < NAcq)
        End If

        If OkShow Then
            ' The functions below take IdApt rather than the list position No.
            IdApt = ClsVac.IdAptDansLstVac(No)

            If ModAll Then
                With ClsAll
                    LinDgt = .Lin_DgtAll(DgtId)

                    If LinDgt > -1 Then
TestChoix:
                        ' Only the ModAll side computes four split values. The ClsYll side
                        ' computes one value, and its other three labels are hidden.
                        Select Case ChoixZone
                            Case 0 ' Effectifs
                                vVAttrib_NF = .VAttrib_nonFor_SurCycRet(LinDgt, IdApt)
                                vVAttribInd = .VAttribInd_SurCycRet(LinDgt, IdApt)
                                vVAttribExt = .VAttribExt_SurCycRet(LinDgt, IdApt)
                                vVAttribFor = .VAttrib_For_SurCycRet(LinDgt, IdApt)
                            Case 1 ' Théoriques
                                If .CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_nonFor_SurCyc(LinDgt, IdApt)
                                    vVAttribInd = .VAttribInd_SurCyc(LinDgt, IdApt)
                                    vVAttribExt = .VAttribExt_SurCyc(LinDgt, IdApt)
                                    vVAttribFor = .VAttrib_For_SurCyc(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 2
                                    GoTo TestChoix
                                End If
                            Case 2 ' Estimatifs sur zone
                                vVAttrib_NF = .VAttrib_nonFor_SurZon(LinDgt, IdApt)
                                vVAttribInd = .VAttribInd_SurZon(LinDgt, IdApt)
                                vVAttribExt = .VAttribExt_SurZon(LinDgt, IdApt)
                                vVAttribFor = .VAttrib_For_SurZon(LinDgt, IdApt)
                            Case 3 ' Théoriques moins estimatifs sur zone
                                vVAttrib_NF = .VAttrib_nonFor_HorZonRet(LinDgt, IdApt)
                                vVAttribInd = .VAttribInd_HorZonRet(LinDgt, IdApt)
                                vVAttribExt = .VAttribExt_HorZonRet(LinDgt, IdApt)
                                vVAttribFor = .VAttrib_For_HorZonRet(LinDgt, IdApt)
                            Case 4 ' Théoriques moins estimatifs sur zone
                                If ClsAll.CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_nonFor_HorZon(LinDgt, IdApt)
                                    vVAttribInd = .VAttribInd_HorZon(LinDgt, IdApt)
                                    vVAttribExt = .VAttribExt_HorZon(LinDgt, IdApt)
                                    vVAttribFor = .VAttrib_For_HorZon(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 5
                                    GoTo TestChoix
                                End If
                            Case 5 ' Attribués en Semaine
                                vVAttrib_NF = .VAttrib_nonFor_HorRechRet(LinDgt, IdApt)
                                ' The week-based choices have no Ind or Ext part. Zero hides those
                                ' labels, because a label is shown only when its value is above 0.
                                vVAttribInd = 0
                                vVAttribExt = 0
                                vVAttribFor = .VAttrib_For_HorRechRet(LinDgt, IdApt)
                            Case 6
                                If ClsAll.CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_nonFor_HorRech(LinDgt, IdApt)
                                    vVAttribInd = 0
                                    vVAttribExt = 0
                                    vVAttribFor = .VAttrib_For_HorRech(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 0
                                    GoTo TestChoix
                                End If
                        End Select
                    End If
                End With
            Else
                ' LinDgt is set in both branches, so the check after the branches uses the active
                ' view's line.
                With ClsYll
                    LinDgt = .Lin_DgtYll(DgtId)

                    If LinDgt > -1 Then
TestChoixYll:
                        Select Case ChoixZone
                            Case 0 ' Effectifs
                                vVAttrib_NF = .VAttrib_SurCycRet(LinDgt, IdApt)
                            Case 1 ' Théoriques
                                If .CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_SurCyc(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 2
                                    GoTo TestChoixYll
                                End If
                            Case 2 ' Estimatifs sur zone
                                vVAttrib_NF = .VAttrib_SurZon(LinDgt, IdApt)
                            Case 3 ' Théoriques moins estimatifs sur zone
                                vVAttrib_NF = .VAttrib_HorZonRet(LinDgt, IdApt)
                            Case 4 ' Théoriques moins estimatifs sur zone
                                If .CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_HorZon(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 5
                                    GoTo TestChoixYll
                                End If
                            Case 5 ' Attribués en Semaine
                                vVAttrib_NF = .VAttrib_HorRechRet(LinDgt, IdApt)
                            Case 6
                                If .CyclePartiel Then
                                    vVAttrib_NF = .VAttrib_HorRech(LinDgt, IdApt)
                                Else ' Théoriques non disponibles donc Estimatifs actifs pas cyclés
                                    ChoixZone = 0
                                    GoTo TestChoixYll
                                End If
                        End Select
                    End If
                End With
            End If

            If LinDgt > -1 Then
                If ModAll Then
                    LblVAttrib_NF(IndexLbl).Text = vVAttrib_NF.ToString
                    LblVAttribInd(IndexLbl).Text = vVAttribInd.ToString
                    LblVAttribExt(IndexLbl).Text = vVAttribExt.ToString
                    LblVAttribFor(IndexLbl).Text = vVAttribFor.ToString

                    LblVAttrib_NF(IndexLbl).Visible = (vVAttrib_NF > 0) And EstPlanif
                    LblVAttribInd(IndexLbl).Visible = (vVAttribInd > 0) And EstPlanif
                    LblVAttribExt(IndexLbl).Visible = (vVAttribExt > 0) And EstPlanif
                    LblVAttribFor(IndexLbl).Visible = (vVAttribFor > 0) And EstPlanif
                Else
                    ' Only the first label carries a value in this view; the other three are
                    ' hidden unconditionally.
                    LblVAttrib_NF(IndexLbl).Text = vVAttrib_NF.ToString
                    LblVAttrib_NF(IndexLbl).Visible = (vVAttrib_NF > 0) And EstPlanif
                    LblVAttribInd(IndexLbl).Visible = False
                    LblVAttribExt(IndexLbl).Visible = False
                    LblVAttribFor(IndexLbl).Visible = False
                End If
            Else
                ' With no grid line, all four labels are hidden instead of keeping values from
                ' another record.
                LblVAttrib_NF(IndexLbl).Visible = False
                LblVAttribInd(IndexLbl).Visible = False
                LblVAttribExt(IndexLbl).Visible = False
                LblVAttribFor(IndexLbl).Visible = False
            End If
        End If

        ' SaisieActive is raised here even when OkShow was False and nothing was written.
        SaisieActive = True

    End Sub

#Disable Warning BC42105 ' La fonction ne se termine pas par une instruction Return avec une valeur
#Disable Warning BC42106 ' La fonction ne se termine pas par une instruction Return avec une valeur

End Class
