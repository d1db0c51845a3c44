' Builds the form's indexed labels at run time, refreshes its combo boxes and buttons from the
' current record DgtId, and pushes edits out to the other open forms. Almost every routine
' branches on ModAll: when it is set, it reads KlsAll and KlsBlq; otherwise it reads the parallel
' KlsYll and KlsByk sets. SaisieActive is set to False while combos are filled or changed from
' code, so that handlers checking it, such as Change_ComboAcq, ignore those changes. Edits follow
' one order: the changed DgtId is written back into Klsdgt.lstDgt at Id_Dgt, saved by index with
' Enreg_EltDgt, and then each dependent form that is not Nothing is refreshed.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.IO
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form
#Region "DÉCLARATIONS"

#End Region
#Region "CRÉATION_DU_GROUPE_CheckV_par_DGT"
    ''' <summary>
    ''' Creates the pair of labels for index i and adds both to the form's Controls. Their names
    ''' carry the index as a suffix. The placeholder text stays until Rafraichir_Cpt_MAD_* or
    ''' Rafraichir_Cpt_VADZon_* writes a value. AutoSize is off and no size is given here.
    ''' </summary>
    Private Sub Creer_Cpt_MAD(i As Integer)
        Cpt_MAD(i) = New Label
        With Cpt_MAD(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9, System.Drawing.FontStyle.Regular)
            .Name = "Cpt_MAD" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = "Vacc " & CStr(i)
        End With : Controls.Add(Cpt_MAD(i))

        ' No Font is set on this label, so it takes the form's font rather than the fixed 9-point
        ' one used by Cpt_MAD(i).
        Cpt_VADZon(i) = New Label
        With Cpt_VADZon(i)
            .AutoSize = False
            .Name = "Cpt_VADZon" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = "Vacc " & CStr(i)
        End With : Controls.Add(Cpt_VADZon(i))
    End Sub
    ''' <summary>
    ''' One yellow-text label per index; its placeholder text is replaced by whatever refreshes it.
    ''' </summary>
    Private Sub Creer_LblVAPourv(i As Integer)
        LblVAPourv(i) = New Label
        With LblVAPourv(i)
            .AutoSize = False
            .Name = "LblVAPourv" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = "SolR " & CStr(i)
            .ForeColor = Color.Yellow
        End With : Controls.Add(LblVAPourv(i))
    End Sub
    ''' <summary>
    ''' The control's Name is "LblAff", not the field name, so any lookup by name must use "LblAff".
    ''' The text starts empty and is filled by Rafraichir_CptAttribués.
    ''' </summary>
    Private Sub Creer_LblCptAttribués()
        LblCptAttribués = New Label
        With LblCptAttribués
            .AutoSize = False : .Font = New Font("tahoma", 9, System.Drawing.FontStyle.Regular)
            .Name = "LblAff" : .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = ""  : .FlatStyle = Windows.Forms.FlatStyle.Flat
        End With : Controls.Add(LblCptAttribués)
    End Sub
    ''' <summary>
    ''' Creates the two totals labels, named "TotMAD" and "TotVADZon", with flat style and centred
    ''' text and no initial content.
    ''' </summary>
    Private Sub Creer_Lbl_MADCycle()
        Lbl_MADCycle = New Label
        With Lbl_MADCycle
            .AutoSize = False : .Name = "TotMAD"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        End With : Controls.Add(Lbl_MADCycle)

        Lbl_VADDisZon = New Label
        With Lbl_VADDisZon
            .AutoSize = False : .Name = "TotVADZon"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        End With : Controls.Add(Lbl_VADDisZon)
    End Sub
    Private Sub Creer_Lbl_ParfEcar_X()
        Lbl_ParfEcar_X = New Label
        With Lbl_ParfEcar_X
            .AutoSize = False : .Name = "Parf_x"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        End With : Controls.Add(Lbl_ParfEcar_X)
    End Sub
    Private Sub Creer_Lbl_ParfEcart()
        Lbl_ParfEcart = New Label
        With Lbl_ParfEcart
            .AutoSize = False : .Name = "Parf"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        End With : Controls.Add(Lbl_ParfEcart)
    End Sub
    ''' <summary>
    ''' Creates four same-sized labels (LarVAttrib by HauCheckV) for index i. Three of them take
    ''' their colours from QlsClr.ThèmEnCours when they are created; the colours are copied at that
    ''' moment, so a later theme change affects them only if they are recoloured elsewhere.
    ''' </summary>
    Private Sub Creer_GroupeVAttribs(i As Integer)
        LblVAttrib_NF(i) = New Label
        With LblVAttrib_NF(i)
            .AutoSize = False : .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)
            .Name = "VAttrib" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = ""
        End With : Controls.Add(LblVAttrib_NF(i))

        LblVAttribInd(i)= New Label
        With LblVAttribInd(i)
            .AutoSize = False : .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)
            .Name = "VAttribind" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo : .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
        End With : Controls.Add(LblVAttribInd(i))

        LblVAttribExt(i)= New Label
        With LblVAttribExt(i)
            .AutoSize = False : .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)
            .Name = "VAttribext" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = CStr(i) & ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne : .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
        End With : Controls.Add(LblVAttribExt(i))

        LblVAttribFor(i)= New Label
        With LblVAttribFor(i)
            .AutoSize = False : .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)
            .Name = "VAttriFor" & CStr(i)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .Text = CStr(i) & ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced : .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End With : Controls.Add(LblVAttribFor(i))
    End Sub
#End Region
#Region "ACTUALISER_LES_GROUPES_DE_CTRL_INDEXES"
#Region "Actualisation_Parf_Ecart"
    ''' <summary>
    ''' Chooses one of four colour pairs for Lbl_ParfEcart. The mode (ModAll) picks the data set,
    ''' and that set's Zérotage flag picks between the "EcarDeVis" pair and the "LblCptAtt" pair.
    ''' </summary>
    Public Sub Colorer_LBlParfEcart()
        With Lbl_ParfEcart
            If ModAll
                If BBase.KlsAll.Zérotage Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End If
            Else
                If BBase.KlsYll.Zérotage Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt : .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If
        End With
    End Sub
#End Region
#End Region
#Region "RAFFRAICHISSEMENT_COMBONOMDGT"
    ''' <summary>
    ''' Rebuilds the name list in the order of Klsdgt.lstDgt. The text is then cleared, so no name
    ''' appears chosen. SaisieActive is off meanwhile so the item changes raise no edits.
    ''' </summary>
    Public Sub Rafraichir_ComboNomDgt()
        SaisieActive = False
        ComboNomDgt.Items.Clear()

        For Each Dgt As BBase.Stk_Dgt In BBase.Klsdgt.lstDgt
            ComboNomDgt.Items.Add(Dgt.NomDgt)
        Next Dgt : ComboNomDgt.Text = ""
        SaisieActive = True
    End Sub
#End Region
#Region "RAFFRAICHISSEMENT_COMBOS_ET_BTTNS"
#Region "COMBO_DEP_(def_repertoire_dependance)"
    ''' <summary>
    ''' Lists the active entries among the five dependency slots 0 to 4 of DgtId, with surrounding
    ''' spaces trimmed, and sets the summary text and buttons from how many were found.
    ''' </summary>
    Private Sub Rafraichir_ComboDep()
        SaisieActive = False : ComboDep.Items.Clear()

        For i As Integer = 0 To 4
            With DgtId.Depend(i)
                If .Active Then ComboDep.Items.Add(.NomAff.Trim(" "c))
            End With
        Next
        ' The add button is shown only while fewer than four dependencies are listed; the remove
        ' button is shown whenever at least one is listed.
        BttnAjoutDepend.Visible = ComboDep.Items.Count < 4
        BttnSupprDepend.Visible = ComboDep.Items.Count > 0
        ' Picks the text by count. With 3 entries the text is " 3" followed by
        ' FormDGT_ComboDep_v2_Txt, with 1 entry it is " 1" followed by the _v1 text, and with none
        ' it is the _v3 text alone.
        If ComboDep.Items.Count > 1
            ComboDep.Text = " " & ComboDep.Items.Count.ToString & FormDGT_ComboDep_v2_Txt
        ElseIf ComboDep.Items.Count > 0
            ComboDep.Text = " " & ComboDep.Items.Count.ToString & FormDGT_ComboDep_v1_Txt
        Else
            ComboDep.Text = FormDGT_ComboDep_v3_Txt
        End If
        SaisieActive = True
    End Sub
#End Region
#Region "MAJ_SESSION"
    ''' <summary>
    ''' Acts only in ModAll; in the other mode it does nothing. KlsAll.MisEnAll runs before any of
    ''' the form refreshes, and this form's own Rafraichir(False) runs between the first group of
    ''' forms and MorfDAS, MorfSta and MorfPar.
    ''' </summary>
    Private Sub Rafraichir_Session()
        If ModAll
            AttentePopUp(MISE_A_JOUR_DES_DONNEES_Txt , Veuillez_patienter_Txt, "", Ico_Engrenage, 3)
            KlsAll.MisEnAll()
            If MorfAll IsNot Nothing Then MorfAll.Ecrire_AllBttnPrs(PremKoall, DernKoall)
            If MorfAll IsNot Nothing Then MorfAll.AllRefresh(0, ColMaxAll, false)
            ' In a single-line If, every statement after Then belongs to it, so AllRefresh runs
            ' only when MorfAnt exists. The same holds on the MorfDAS line below.
            If MorfAnt IsNot Nothing Then MorfAnt.InnaccesSol() : MorfAnt.AllRefresh()
            If MorfAtt IsNot Nothing Then MorfAtt.AllRefresh()
            If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()

            Rafraichir(False)
            If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes() : MorfDAS.DessinAll_BttnBloqLin() : MorfDAS.ColorAll_BttnPre()
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
            If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(false)
        End If
    End Sub
#End Region
#Region "BttnSupprDepend_Click"
    ''' <summary>
    ''' Refused while a task is running in either set; in that case the button is disabled and
    ''' nothing else happens. SupprimDep receives the combo's current text. On success the record is
    ''' written back into its list slot before the save, because Enreg_EltDgt is given only the
    ''' index.
    ''' </summary>
    Private Sub BttnSupprDepend_Click(sender As Object, e As EventArgs) Handles BttnSupprDepend.Click
        If Not(KlsAll.TachEnCours Or KlsYll.TachEnCours) Then
            If DgtId.SupprimDep(ComboDep.Text) Then
                Klsdgt.lstDgt(Klsdgt.Id_Dgt) = DgtId
                Klsdgt.Enreg_EltDgt(Klsdgt.Id_Dgt)
                ' Sets both flags so that dependency data for the whole set and for the zone is
                ' recomputed on later use, before the session refresh.
                KlsAll.AllDependMustbeCalled = True : KlsAll.ZonDependMustbeCalled = True
                Rafraichir_ComboDep() : Rafraichir_Session()
                If MorfVac IsNot Nothing Then MorfVac.Rafraichir_Max()
            End If
        Else
            BttnSupprDepend.Enabled = False
        End If
    End Sub
#End Region
#Region "BttnAjoutDepend_Click"
    ''' <summary>
    ''' The Using block disposes the dialog on every path, including when the click is refused.
    ''' </summary>
    Private Sub BttnAjoutDepend_Click(sender As Object, e As EventArgs) Handles BttnAjoutDepend.Click
        Using DgtFCh As New OpenFileDialog
        If Not(KlsAll.TachEnCours Or KlsYll.TachEnCours) Then
            If ComboDep.Items.Count <= 4 Then
                With DgtFCh
                    .InitialDirectory = Rep_RePlan : .Filter = Filtre_Session_MORF_Txt
                    .Multiselect = False : .CheckFileExists = True : .CheckPathExists = True
                End With
                If DgtFCh.ShowDialog(Me) = DialogResult.OK Then
                    Dim NewDepFCh As String = DgtFCh.FileName
                    Dim NewDepNom As String = Path.GetFileNameWithoutExtension(NewDepFCh).Trim(" "c)
                    ' Builds the dependency folder from the chosen file. For example, "C:\X\Abc
                    ' .ext" gives the name "Abc" and the folder "C:\X\Abc\". The name is trimmed
                    ' before the folder path is built, so trailing spaces do not reach the folder.
                    Dim NewDepRep As String = Path.GetDirectoryName(NewDepFCh) & "\" & NewDepNom & "\"
                    ' A session cannot depend on its own folder. This is an exact string
                    ' comparison, so the same folder written with different letter case counts as
                    ' a different folder.
                    If NewDepRep <> RepDeSession Then
                        ' A folder that is already listed is not added again, but the record is
                        ' still saved and every refresh below still runs.
                        If Not DgtId.DepExiste(NewDepRep) Then DgtId.AjouDep(NewDepNom, NewDepRep, True)
                        Klsdgt.lstDgt(Klsdgt.Id_Dgt) = DgtId
                        Klsdgt.Enreg_EltDgt(Klsdgt.Id_Dgt)
                        KlsAll.AllDependMustbeCalled = True : KlsAll.ZonDependMustbeCalled = True
                        ' The MorfSta form is closed here rather than refreshed, unlike in the
                        ' remove path.
                        Rafraichir_ComboDep() : If MorfSta IsNot Nothing Then MorfSta.Close()
                        Rafraichir_Session() : If MorfVac IsNot Nothing Then MorfVac.Rafraichir_Max()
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
#End Region
#End Region
#Region "COMBO_WeekOtt_SÉLECTIONNE_LES_GROUPES_DE_PLANIF_PAR_DGT"
#Region "FORMATAGE"
#Region "Bouclisation_IDJour_IDBloc"
    ''' <summary>
    ''' Maps a day index onto the same weekday one week away, in a window that starts at 2. For
    ''' IdJour 1 the result is 8. For IdJour 10 the result is 3. For IdJour 2 to 8, the +7 branch
    ''' applies when it stays within KlsByk.BlcParSes, but the -7 test runs afterwards and wins. So
    ''' 5 with 14 blocks gives 12, while 8 gives 1. KlsByk is used in both modes.
    ''' </summary>
    Private Function CycliquIdDay(ByVal IdJour As Integer) As Integer
        Dim PremJRotatif As Integer = 2
        Dim DerJrRotatif As Integer = PremJRotatif + 7
        Dim NewJourDgt   As Integer = IdJour
        If IdJour < PremJRotatif
            NewJourDgt = IdJour + 7
        ElseIf IdJour >= DerJrRotatif
            NewJourDgt = IdJour - 7
        Else
            If IdJour + 7 <= KlsByk.BlcParSes
                NewJourDgt = IdJour + 7
            End If
            If IdJour - 7 >= 1
                NewJourDgt = IdJour - 7
            End If
        End If
        Return NewJourDgt
    End Function
#End Region
#End Region
    ''' <summary>
    ''' Selects in ComboWeekOtt the block of the current cell (ColCellEC, LinCellEC) in the active
    ''' grid. Block ids start at 1 and combo indexes start at 0. An id of 0, or one above BlcParSes,
    ''' leaves the selection unchanged. The index is set only when it differs, which avoids a
    ''' redundant selection change.
    ''' </summary>
    Public Sub Rafraichir_GroupPlanifParCell()
        Dim IdBloc As Integer
        If ModAll
            IdBloc = KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc
            If (IdBloc > 0 And IdBloc <= KlsBlq.BlcParSes)
                If ComboWeekOtt.SelectedIndex <> IdBloc - 1 Then ComboWeekOtt.SelectedIndex = IdBloc - 1
            End If
        Else
            IdBloc = KlsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc
            If (IdBloc > 0 And IdBloc <= KlsByk.BlcParSes)
                If ComboWeekOtt.SelectedIndex <> IdBloc - 1 Then ComboWeekOtt.SelectedIndex = IdBloc - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills the list with the date of each block, formatted with the current culture. The text
    ''' typed or chosen before the refill is restored if it is still listed; otherwise the first
    ''' date is used. Items(0) requires at least one block.
    ''' </summary>
    Public Sub Rafraichir_ComboWeekOtt()
        SaisieActive = False
        Dim SaiseName As String = ComboWeekOtt.Text.Trim(" "c)
        ' Both extend buttons are shown here; Rafraichir_GroupPlanif hides them again when the
        ' record is not in the selected block.
        ComboWeekOtt.Items.Clear() : BttnEtendMin.Visible = True : BttnEtendMax.Visible = True

        If ModAll
            For IdBloc As Integer = 1 To KlsBlq.BlcParSes
                With KlsBlq.TabBlc(IdBloc)
                    ComboWeekOtt.Items.Add(.DayBloc.ToString("dddd dd MMM yyyy"))
                End With
            Next IdBloc
        Else
            For IdBloc As Integer = 1 To KlsByk.BlcParSes
                With KlsByk.TabBlc(IdBloc)
                    ComboWeekOtt.Items.Add(.DayBloc.ToString("dddd dd MMM yyyy"))
                End With
            Next IdBloc
        End If

        If ComboWeekOtt.Items.Contains(SaiseName) Then
            ComboWeekOtt.Text = SaiseName
        Else
            ComboWeekOtt.Text = CStr(ComboWeekOtt.Items(0))
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' IdBloc is 1-based. Because of the colon in the single-line If, the refresh runs only when
    ''' the selection actually changes.
    ''' </summary>
    Public Sub SelectWeekOtt(ByVal IdBloc As Integer)
        Dim IdComboDayMin As Integer = ComboWeekOtt.SelectedIndex + 1
        If IdComboDayMin <> IdBloc Then ComboWeekOtt.SelectedIndex = IdBloc - 1 : Rafraichir_GroupPlanif()
    End Sub
    ''' <summary>
    ''' Contient gives DgtId's position inside the selected block, or -1 when the record is not in
    ''' it. That position indexes the daily max and min values. The same flag sets the button
    ''' caption and the visibility of the eight day-limit controls. With no selection, only the
    ''' SaisieActive toggle runs.
    ''' </summary>
    Public Sub Rafraichir_GroupPlanif()
        SaisieActive = False
        If ComboWeekOtt.SelectedIndex > -1
            Dim IdBloc As Integer = ComboWeekOtt.SelectedIndex + 1
            ComboWeekOtt.Text = ComboWeekOtt.Items(ComboWeekOtt.SelectedIndex).ToString

            Dim IdActif As Integer : Dim Actif As Boolean
            If ModAll
                IdActif = KlsBlq.TabBlc(IdBloc).Contient(DgtId) : Actif = IdActif > -1
                ' Keeps the selected combo index per mode, so each mode has its own remembered
                ' block.
                IdComboBlq = IdBloc - 1
            Else
                IdActif = KlsByk.TabBlc(IdBloc).Contient(DgtId) : Actif = IdActif > -1
                IdComboByk = IdBloc - 1
            End If
            Colorer_PanelJour()
            If Actif = True
                BttnPlanifPart.Text = COMForm_Retirer_Txt
                If ModAll
                    ComboDayMax.Text = MnsEnString(KlsBlq.TabBlc(IdBloc).MaxMnsJournalier(IdActif))
                    ComboDayMin.Text = MnsEnString(KlsBlq.TabBlc(IdBloc).MinMnsJournalier(IdActif))
                Else
                    ComboDayMax.Text = MnsEnString(KlsByk.TabBlc(IdBloc).MaxMnsJournalier(IdActif))
                    ComboDayMin.Text = MnsEnString(KlsByk.TabBlc(IdBloc).MinMnsJournalier(IdActif))
                End If
                Rafraichir_DeficEtSurplus(False)
            Else
                BttnPlanifPart.Text = COMForm_Inclure_Txt
            End If
            BttnSurPlus.Visible    = Actif : BttnEtendMax.Visible   = Actif : LblMaxDay.Visible = Actif
            ComboDayMax.Visible    = Actif : BttnDeficit.Visible    = Actif : BttnEtendMin.Visible   = Actif
            LblMinDay.Visible      = Actif : ComboDayMin.Visible    = Actif
        End If
        SaisieActive = True
    End Sub
#End Region
#Region "LIERE_CheckRenfort"
    ''' <summary>
    ''' Acts only when idD is the record currently shown. It toggles the checkbox and stores the new
    ''' state in the flag of the current mode. The record is not saved to the list here.
    ''' </summary>
    Public Sub ACTU_CheckRenfort(ByVal idD As Integer)
        If DgtId.IdLst = idD
            SaisieActive = False
            CheckRenfort.Checked = Not CheckRenfort.Checked
            If ModAll
                DgtId.ARenfort = CheckRenfort.Checked
            Else
                DgtId.YRenfort = CheckRenfort.Checked
            End If
            Colorer_Renfort() : SaisieActive = True
        End If
    End Sub
#End Region
#Region "VISUALISATION_FORM_DGT"
    ''' <summary>
    ''' An out-of-range index falls back to the first record, so both -1 and Count give 0; the list
    ''' must not be empty. The record's IdLst is set to its list position before the refresh.
    ''' </summary>
    Public Sub Montrer_Fiche(ByVal idD As Integer)
        If idD < 0 Or idD > Klsdgt.lstDgt.Count - 1
            idD = 0
        End If
        Klsdgt.Id_Dgt = idD : DgtId = Klsdgt.lstDgt(idD) : DgtId.IdLst = idD
        Rafraichir(True)
        If My.Settings.FDgtPrime
            BttnRedim.BackgroundImage = LstRedim.Images(0)
        Else
            BttnRedim.BackgroundImage = LstRedim.Images(1)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Runs only for user edits. ComboTextBack(No) holds the combo's previous text, which is mapped
    ''' to an entry index (-1 when none). The flag is cleared on the old entry and set on the new
    ''' one, for the Pln or Cyc flag depending on the mode. The record is saved and then reloaded
    ''' from the list before the grid is checked.
    ''' </summary>
    Private Sub Change_ComboAcq(ByVal No As Integer, ByVal New_IdPrs As Integer)
        If SaisieActive
            Dim IdPrsBack As Integer = DgtId.IdFromVakApt(ComboTextBack(No))
            If IdPrsBack <> New_IdPrs
                If ModAll
                    If IdPrsBack > -1 Then DgtId.VakApt(IdPrsBack).AcqPourPln = False
                    If New_IdPrs > -1 Then DgtId.VakApt(New_IdPrs).AcqPourPln = True
                Else
                    If IdPrsBack > -1 Then DgtId.VakApt(IdPrsBack).AcqPourCyc = False
                    If New_IdPrs > -1 Then DgtId.VakApt(New_IdPrs).AcqPourCyc = True
                End If
                Klsdgt.lstDgt(Klsdgt.Id_Dgt) = DgtId
                Klsdgt.Enreg_EltDgt(Klsdgt.Id_Dgt)
                DgtId = Klsdgt.lstDgt(Klsdgt.Id_Dgt)
                ' A staff member with no line in the current view's grid (line -1) has no line to check or redraw.
                Dim Lin As Integer = If(ModAll, KlsAll.Lin_DgtAll(DgtId), KlsYll.Lin_DgtYll(DgtId))
                If ModAll
                    If Lin > -1 Then KlsAll.ContrôlLin(Lin, True)
                    If MorfAll IsNot Nothing And Lin > -1 Then MorfAll.ColorLin_BttnLLc(Lin)
                    If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()
                    If MorfDAS IsNot Nothing And DASExtens Then
                        ' When the form reports PECVacRep_Changed, both forms are reopened instead
                        ' of redrawing one line.
                        If MorfDAS.PECVacRep_Changed
                            Form_AIN.Ouvrir_DAS() : Form_AIN.Ouvrir_QAS()
                        ElseIf Lin > -1 Then
                            MorfDAS.RafraichirLin_ForCheckV(Lin)
                        End If
                    End If
                    If MorfQAS IsNot Nothing  And QASExtens Then If MorfQAS.PECVacRep_Changed Then Form_AIN.Ouvrir_QAS()
                Else
                    If Lin > -1 Then KlsYll.ContrôlLin(Lin, True)
                    If MorfYll IsNot Nothing And Lin > -1 Then MorfYll.ColorLin_BttnLLc(Lin)
                    If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
                    If MorfDYS IsNot Nothing And DYSExtens Then
                        If MorfDYS.PECVacRep_Changed
                            Form_AIN.Ouvrir_DYS() : Form_AIN.Ouvrir_QYS()
                        ElseIf Lin > -1 Then
                            MorfDYS.RafraichirLin_ForCheckV(Lin)
                        End If
                    End If
                    If MorfQYS IsNot Nothing  And QYSExtens Then If MorfQYS.PECVacRep_Changed Then Form_AIN.Ouvrir_QYS()
                End If
                If MorfGnt IsNot Nothing Then MorfGnt.MAJ_SinceMorfDgt()
                ' The MorfPar form is refreshed only while it shows page 14.
                If MorfPar IsNot Nothing Then If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads entry No but writes to label Index_No, so the display slot can differ from the entry.
    ''' The value is VAD_DisPourZon for the record's line times HTCompta, for example 3 × 60 = 180
    ''' before formatting. When the mode's flag is off, the value stays 0.
    ''' </summary>
    Public Sub Rafraichir_Cpt_VADZon_2(ByVal No As Integer, ByVal Index_No As Integer)
        Dim VADZon As Integer
        With DgtId
            'Ce cpt n'utilise : Ni .ActifOuPasAcqPourCycle - Ni .ActifOuPasAcqPourPln,
            'car les ordonnées ne sont retournés que lorsque l'Acquis est Actif
            If ModAll
                If .VakApt(No).AcqPourPln = True _
                    Then VADZon = KlsAll.VAD_DisPourZon(No, KlsAll.Lin_DgtAll(DgtId)) * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            Else
                If .VakApt(No).AcqPourCyc = True _
                    Then VADZon = KlsYll.VAD_DisPourZon(No, KlsYll.Lin_DgtYll(DgtId)) * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            End If
        End With : Cpt_VADZon(Index_No).Text = MnsEnString(VADZon)
    End Sub
    ''' <summary>
    ''' Same computation as Rafraichir_Cpt_VADZon_2, but the label index is the entry index No.
    ''' </summary>
    Public Sub Rafraichir_Cpt_VADZon_1(ByVal No As Integer)
        Dim VADZon As Integer
        With DgtId
            'Ce cpt n'utilise : Ni .ActifOuPasAcqPourCycle - Ni .ActifOuPasAcqPourPln,
            'car les ordonnées ne sont retournés que lorsque l'Acquis est Actif
            If ModAll
                If .VakApt(No).AcqPourPln = True _
                    Then VADZon = KlsAll.VAD_DisPourZon(No, KlsAll.Lin_DgtAll(DgtId)) * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            Else
                If .VakApt(No).AcqPourCyc = True _
                    Then VADZon = KlsYll.VAD_DisPourZon(No, KlsYll.Lin_DgtYll(DgtId)) * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            End If
        End With : Cpt_VADZon(No).Text = MnsEnString(VADZon)
    End Sub
#Region "Actualisation_VAptAcq_Pedagog"
    ''' <summary>
    ''' The value is the entry's per-Pln or per-Cyc maximum times HTCompta, written to label
    ''' Index_No. Unlike the VADZon counter, there is no flag check.
    ''' </summary>
    Private Sub Rafraichir_Cpt_MAD_2(ByVal No As Integer, ByVal Index_No As Integer)
        Dim MAD As Integer
        With DgtId
            If ModAll
                MAD = .VakApt(No).MaxAptParPln * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            Else
                MAD = .VakApt(No).MaxAptParCyc * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            End If
        End With : Cpt_MAD(Index_No).Text = MnsEnString(MAD)
    End Sub
    ''' <summary>
    ''' Same as Rafraichir_Cpt_MAD_2, with the label index equal to No.
    ''' </summary>
    Private Sub Rafraichir_Cpt_MAD_1(ByVal No As Integer)
        Dim MAD As Integer
        With DgtId
            If ModAll
                MAD = .VakApt(No).MaxAptParPln * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            Else
                MAD = .VakApt(No).MaxAptParCyc * Klsvac.RefVac(.VakApt(No).NomApt).HTCompta
            End If
        End With : Cpt_MAD(No).Text = MnsEnString(MAD)
    End Sub
#End Region
#Region "Actualisation_Cpt_RésToPourv"
    ''' <summary>
    ''' ChoixZone (0 to 6) picks which figure the label shows for the record's line. Cases 1, 4 and
    ''' 6 apply only when CyclePartiel is set. Otherwise ChoixZone is moved on (1 to 2, 4 to 5, 6 to
    ''' 0) and re-dispatched by GoTo, and the new value stays in the shared field. For example, 4
    ''' without a partial cycle becomes 5. A record with no line, or a value outside 0 to 6, leaves
    ''' the label unchanged.
    ''' </summary>
    Private Sub Rafraichir_CptAttribués()
        If ModAll
            Dim LinDgt As Integer = KlsAll.Lin_DgtAll(DgtId)
            If LinDgt > -1
ChoixZoneAll:
                Select Case ChoixZone
                    Case 0
                        LblCptAttribués.Text = MnsEnString(KlsAll.ComptAttribués(KlsAll.CyclePartiel, LinDgt))
                    Case 1
                        If KlsAll.CyclePartiel
                            ' Inside this branch CyclePartiel is True, so the count asked for is
                            ' the non-partial one.
                            LblCptAttribués.Text = MnsEnString(KlsAll.ComptAttribués(Not KlsAll.CyclePartiel, LinDgt))
                        Else
                            ChoixZone = 2 : GoTo ChoixZoneAll
                        End If
                    Case 2
                        LblCptAttribués.Text = MnsEnString(KlsAll.EcarDeCpt_SurZon(LinDgt))
                    Case 3
                        ' Case 3 is case 0 minus case 2: the count for the current cycle setting
                        ' minus the zone gap.
                        LblCptAttribués.Text = MnsEnString(KlsAll.ComptAttribués(KlsAll.CyclePartiel, LinDgt) _
                            - KlsAll.EcarDeCpt_SurZon(LinDgt))
                    Case 4
                        If KlsAll.CyclePartiel
                            LblCptAttribués.Text = MnsEnString(KlsAll.ComptAttribués(Not KlsAll.CyclePartiel, LinDgt) _
                                - KlsAll.EcarDeCpt_SurZon(LinDgt))
                        Else
                            ChoixZone = 5 : GoTo ChoixZoneAll
                        End If
                    Case 5
                        LblCptAttribués.Text = MnsEnString(KlsAll.Cpt_AttOtt_ExSol(KlsAll.CyclePartiel, LinDgt))
                    Case 6
                        If KlsAll.CyclePartiel
                            LblCptAttribués.Text = MnsEnString(KlsAll.Cpt_AttOtt_ExSol(Not KlsAll.CyclePartiel, LinDgt))
                        Else
                            ChoixZone = 0 : GoTo ChoixZoneAll
                        End If
                End Select
            End If
        Else
            ' Mirrors the ModAll branch on KlsYll, with the same case skips and the same
            ' persistent update of ChoixZone.
            Dim LinDgt As Integer = KlsYll.Lin_DgtYll(DgtId)
            If LinDgt > -1
ChoixZoneYll:
                Select Case ChoixZone
                    Case 0
                        LblCptAttribués.Text = MnsEnString(KlsYll.ComptAttribués(KlsYll.CyclePartiel, LinDgt))
                    Case 1
                        If KlsYll.CyclePartiel
                            LblCptAttribués.Text = MnsEnString(KlsYll.ComptAttribués(Not KlsYll.CyclePartiel, LinDgt))
                        Else
                            ChoixZone = 2 : GoTo ChoixZoneYll
                        End If
                    Case 2
                        LblCptAttribués.Text = MnsEnString(KlsYll.EcarDeCpt_SurZon(LinDgt))
                    Case 3
                        LblCptAttribués.Text = MnsEnString(KlsYll.ComptAttribués(KlsYll.CyclePartiel, LinDgt) _
                            - KlsYll.EcarDeCpt_SurZon(LinDgt))
                    Case 4
                        If KlsYll.CyclePartiel
                            LblCptAttribués.Text = MnsEnString(KlsYll.ComptAttribués(Not KlsYll.CyclePartiel, LinDgt) _
                            - KlsYll.EcarDeCpt_SurZon(LinDgt))
                        Else
                            ChoixZone = 5 : GoTo ChoixZoneYll
                        End If
                    Case 5
                        LblCptAttribués.Text = MnsEnString(KlsYll.Cpt_AttOtt_ExSol(KlsYll.CyclePartiel, LinDgt))
                    Case 6
                        If KlsYll.CyclePartiel
                            LblCptAttribués.Text = MnsEnString(KlsYll.Cpt_AttOtt_ExSol(Not KlsYll.CyclePartiel, LinDgt))
                        Else
                            ChoixZone = 0 : GoTo ChoixZoneYll
                        End If
                End Select
            End If
        End If
    End Sub
#End Region
End Class
