' Edits one entry identified by a last name and a first name, held in DgtId: its daily minimum and
' maximum minutes per day, the maximum of each aptitude, its name, and the form's colours and
' layout. Each handler branches on ModAll. When it is set, the work goes through KlsBlq, KlsAll,
' MorfAll, MorfLLa and MorfDAS. When it is not, the work goes through KlsByk, KlsYll, MorfYll,
' MorfLLy and MorfDYS. Edits follow the same order throughout: change the in-memory data, write it
' out (FilePut, Enreg_Bloc or Enreg_FiDgt), then refresh the dependent windows that are open.
' SaisieActive is the shared guard: code sets it to False while it changes controls itself, so the
' combo handlers skip those changes. MaxDesCorr and MemDesMax carry the saved aptitude maxima
' between two clicks of the import button.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

#Region "Max heures Par jour"
    ''' <summary>
    ''' Copies the daily maximum of the day chosen in ComboWeekOtt to every block from 1 to
    ''' BlcParSes that contains DgtId, then writes those blocks to the block file. InD is the combo
    ''' index plus one, so blocks are 1-based: selecting the third day gives InD 3.
    ''' </summary>
    Private Sub BttnGenerMax_Click(sender As Object, e As EventArgs) Handles BttnEtendMax.Click
        If Klsdgt.Dgt_ExisteDansLst(DgtId) Then
            Dim InD As Integer = ComboWeekOtt.SelectedIndex + 1
            Dim iDgt As Integer
            Dim MaxDefault As Integer
            If ModAll Then
                With KlsBlq
                    ' The block file must exist before FileOpen; if it does not,
                    ' Form_AIN.PROGRAMMEXIT is called.
                    If Not My.Computer.FileSystem.FileExists(.Nom_FiBlc) Then Form_AIN.PROGRAMMEXIT()
                    iDgt = .TabBlc(InD).Contient(DgtId)
                    ' If DgtId is not in the source day there is no value to copy, so the handler
                    ' leaves before the file is opened.
                    If iDgt = -1 Then Exit Sub
                    MaxDefault = .TabBlc(InD).MaxMnsJournalier(iDgt)
                    ' The file is opened in binary mode with record length Taille_StkBlc, and
                    ' positions below are byte offsets 1 + (record - 1) * Taille_StkBlc. For
                    ' example, record 3 with a size of 200 starts at byte 401.
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StkBlc)
                    Dim NbSupl As Integer
                    ' Counts the records as file length divided by record size, for example 2000 /
                    ' 200 = 10. CInt rounds the result.
                    NbSupl = CInt(FileLen(.Nom_FiBlc) / .Taille_StkBlc)
                    For InBlc As Integer = 1 To .BlcParSes
                        iDgt = .TabBlc(InBlc).Contient(DgtId)
                        If iDgt > -1 Then
                            .TabBlc(InBlc).MaxMnsJournalier(iDgt) = MaxDefault
                            ' Keeps the minimum no greater than the new maximum in each block that
                            ' changes.
                            If MaxDefault < .TabBlc(InBlc).MinMnsJournalier(iDgt) Then .TabBlc(InBlc).MinMnsJournalier(iDgt) = MaxDefault
                            ' In this branch the file is scanned for the record whose
                            ' space-trimmed NomBlc equals the block's name, and only the first
                            ' match is overwritten. If no record matches, the change stays in
                            ' memory only.
                            For Jk = 1 To NbSupl
                                ' BlokCour serves only as the read buffer for the name comparison.
                                FileGet(.No_FiBlc, BlokCour, 1 + (Jk - 1) * .Taille_StkBlc)
                                If BlokCour.NomBlc.Trim(" "c) = .TabBlc(InBlc).NomBlc Then
                                    FilePut(.No_FiBlc, .TabBlc(InBlc), 1 + (Jk - 1) * .Taille_StkBlc)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    NbSupl = CInt(FileLen(.Nom_FiBlc) / .Taille_StkBlc)
                    FileClose(.No_FiBlc)
                End With
                ' Rechecks this entry's planning line, then the LLa window's day values, so both
                ' show the copied limits.
                MorfAll.ContrôlLin_LLcPln(KlsAll.Lin_DgtAll(DgtId), True)
                If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir_MaxMinJour()
            Else
                With KlsByk
                    If Not My.Computer.FileSystem.FileExists(.Nom_FiBlc) Then Form_AIN.PROGRAMMEXIT()
                    iDgt = .TabBlc(InD).Contient(DgtId)
                    If iDgt = -1 Then Exit Sub
                    MaxDefault = .TabBlc(InD).MaxMnsJournalier(iDgt)
                    ' Unlike the other branch, block InBlc is written straight to record InBlc, so
                    ' the file order is taken to match TabBlc.
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StkBlc)
                    For InBlc As Integer = 1 To .BlcParSes
                        iDgt = .TabBlc(InBlc).Contient(DgtId)
                        If iDgt > -1 Then
                            .TabBlc(InBlc).MaxMnsJournalier(iDgt) = MaxDefault
                            If MaxDefault < .TabBlc(InBlc).MinMnsJournalier(iDgt) Then .TabBlc(InBlc).MinMnsJournalier(iDgt) = MaxDefault
                            FilePut(.No_FiBlc, .TabBlc(InBlc), 1 + (InBlc - 1) * .Taille_StkBlc)
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With
                ' Same refresh as above, applied to the KlsYll line and the LLy window.
                MorfYll.ContrôlLin_LLcPln(KlsYll.Lin_DgtYll(DgtId), True)
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir_MaxMinJour()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps MorfSta docked. With FDgtPrime it sits to the left of this form with the bottoms
    ''' aligned: at X = 500, a width of 300 puts it at X = 200. Otherwise it goes against the right
    ''' edge of MorfDgt with the tops aligned.
    ''' </summary>
    Private Sub Form_Dgt_Move(sender As Object, e As EventArgs) Handles Me.Move
        If MorfSta IsNot Nothing Then
            If My.Settings.FDgtPrime Then
                MorfSta.Location = New Point(Me.Location.X - MorfSta.Size.Width, Me.Location.Y + Me.Size.Height - MorfSta.Size.Height)
            Else
                MorfSta.Location = New Point(MorfDgt.Location.X + MorfDgt.Size.Width, MorfDgt.Location.Y)
            End If
        End If
        RecalFormDgt = False
    End Sub
    ''' <summary>
    ''' Shows the selected day's surplus in whole hours. Integer division truncates toward zero, so
    ''' 150 gives 2 and -90 gives -1.
    ''' </summary>
    Public Sub Rafraichir_BttnSurPlus(WithMessage As Boolean)
        Dim InD As Integer = ComboWeekOtt.SelectedIndex + 1
        Dim Surpl As Integer
        ' SelectedIndex -1 (no day) gives InD 0, and then nothing is updated.
        If InD > 0 Then
            If ModAll Then
                Surpl = KlsAll.Cpt_SurplusPourDay(InD)
            Else
                Surpl = KlsYll.Cpt_SurplusPourDay(InD)
            End If
            ' Zero counts as acceptable and takes the Ok colour; only negative values take the Nk
            ' colour.
            If Surpl >= 0 Then
                BttnSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                BttnSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            BttnSurPlus.Text = (Surpl \ 60).ToString()
            ' The dialog appears only when the caller asks for it and the value is negative; it
            ' names the day from the trimmed combo text.
            If WithMessage And Surpl < 0 Then
                MonDial_Ok(Mess_RésolutImprobab_Txt, MorfDGT_LblDay_AidTxt & " : " & ComboWeekOtt.Text.Trim(" "c) & "." & vbCrLf & vbCrLf & Mess_Excédent_Insuffiant_Txt, "", Ico_Information)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same computation and colouring as the surplus button, applied to the deficit, with its own
    ''' message.
    ''' </summary>
    Public Sub Rafraichir_BttnDeficit(WithMessage As Boolean)
        Dim InD As Integer = ComboWeekOtt.SelectedIndex + 1
        Dim Defic As Integer
        If InD > 0 Then
            If ModAll Then
                Defic = KlsAll.Cpt_DeficitPourDay(InD)
            Else
                Defic = KlsYll.Cpt_DeficitPourDay(InD)
            End If
            If Defic >= 0 Then
                BttnDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                BttnDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            BttnDeficit.Text = (Defic \ 60).ToString()
            If WithMessage And Defic < 0 Then
                MonDial_Ok(Mess_RésolutImprobab_Txt, MorfDGT_LblDay_AidTxt & " : " & ComboWeekOtt.Text.Trim(" "c) & "." & vbCrLf & vbCrLf & Mess_Minimum_Excessif_Txt, "", Ico_Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Surplus runs first, so if both values are negative and WithMessage is set, the two dialogs
    ''' appear one after the other.
    ''' </summary>
    Public Sub Rafraichir_DeficEtSurplus(WithMessage As Boolean)
        Rafraichir_BttnSurPlus(WithMessage)
        Rafraichir_BttnDeficit(WithMessage)
    End Sub

    ''' <summary>
    ''' Stores the chosen maximum for the current day as the combo index times 60, so index 8 gives
    ''' 480 minutes. It runs only when the entry exists and SaisieActive is set.
    ''' </summary>
    Private Sub ComboMaxHeb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDayMax.SelectedIndexChanged
        If Klsdgt.Dgt_ExisteDansLst(DgtId) And SaisieActive Then
            Dim InD As Integer = ComboWeekOtt.SelectedIndex + 1
            Dim iDgt As Integer
            If ModAll Then
                iDgt = KlsBlq.TabBlc(InD).Contient(DgtId)
                If InD > 0 And iDgt > -1 Then
                    KlsBlq.TabBlc(InD).MaxMnsJournalier(iDgt) = ComboDayMax.SelectedIndex * 60
                    ' If the minimum now exceeds the maximum, it is lowered to match and the min
                    ' combo shows the same text.
                    If KlsBlq.TabBlc(InD).MinMnsJournalier(iDgt) > KlsBlq.TabBlc(InD).MaxMnsJournalier(iDgt) Then
                        KlsBlq.TabBlc(InD).MinMnsJournalier(iDgt) = KlsBlq.TabBlc(InD).MaxMnsJournalier(iDgt)
                        ' SaisieActive is cleared while ComboDayMin.Text is set, so the min
                        ' handler skips any event this raises instead of writing back.
                        SaisieActive = False
                        ComboDayMin.Text = ComboDayMax.Text
                        SaisieActive = True
                    End If
                    ' Saves block InD before the paired block is touched, so the copy below reads
                    ' values already saved.
                    KlsBlq.Enreg_Bloc(InD)
                End If
                MorfAll.ContrôlLin_LLcPln(KlsAll.Lin_DgtAll(DgtId), True)
                If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir_MaxMinJour()
            Else
                iDgt = KlsByk.TabBlc(InD).Contient(DgtId)

                If InD > 0 And iDgt > -1 Then
                    KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt) = ComboDayMax.SelectedIndex * 60
                    If KlsByk.TabBlc(InD).MinMnsJournalier(iDgt) > KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt) Then
                        KlsByk.TabBlc(InD).MinMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt)
                        SaisieActive = False
                        ComboDayMin.Text = ComboDayMax.Text
                        SaisieActive = True
                    End If
                    KlsByk.Enreg_Bloc(InD)
                    ' CycliquIdDay maps the day to another block. When that block differs, it gets
                    ' the same maximum and minimum and is saved too, which keeps the pair equal.
                    Dim iB As Integer = CycliquIdDay(InD)
                    If InD <> iB Then
                        KlsByk.TabBlc(iB).MaxMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt)
                        KlsByk.TabBlc(iB).MinMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MinMnsJournalier(iDgt)
                        KlsByk.Enreg_Bloc(iB)
                    End If
                End If
                MorfYll.ContrôlLin_LLcPln(KlsYll.Lin_DgtYll(DgtId), True)
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir_MaxMinJour()
            End If
            ' Refreshes both indicators; the FenContrôl setting decides whether a negative result
            ' also opens a dialog.
            Rafraichir_DeficEtSurplus(My.Settings.FenContrôl)
            If MorfPar IsNot Nothing Then
                ' MorfPar refreshes its max/min group only when its current page is 25, passing
                ' the same 1-based day.
                If MorfPar.ParEnCours = 25 Then
                    MorfPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the maximum handler: the minimum is set from the combo index times 60, and the
    ''' maximum is raised to it when lower, under the same SaisieActive guard and the same save
    ''' order.
    ''' </summary>
    Private Sub ComboMinHeb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDayMin.SelectedIndexChanged
        If Klsdgt.Dgt_ExisteDansLst(DgtId) And SaisieActive Then
            Dim InD As Integer = ComboWeekOtt.SelectedIndex + 1
            Dim iDgt As Integer
            If ModAll Then
                iDgt = KlsBlq.TabBlc(InD).Contient(DgtId)
                If InD > 0 And iDgt > -1 Then
                    KlsBlq.TabBlc(InD).MinMnsJournalier(iDgt) = ComboDayMin.SelectedIndex * 60
                    If KlsBlq.TabBlc(InD).MinMnsJournalier(iDgt) > KlsBlq.TabBlc(InD).MaxMnsJournalier(iDgt) Then
                        KlsBlq.TabBlc(InD).MaxMnsJournalier(iDgt) = KlsBlq.TabBlc(InD).MinMnsJournalier(iDgt)
                        SaisieActive = False
                        ComboDayMax.Text = ComboDayMin.Text
                        SaisieActive = True
                    End If
                    KlsBlq.Enreg_Bloc(InD)
                End If
                If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir_MaxMinJour()
            Else
                iDgt = KlsByk.TabBlc(InD).Contient(DgtId)
                If InD > 0 And iDgt > -1 Then
                    KlsByk.TabBlc(InD).MinMnsJournalier(iDgt) = ComboDayMin.SelectedIndex * 60
                    If KlsByk.TabBlc(InD).MinMnsJournalier(iDgt) > KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt) Then
                        ' For example, a minimum at index 9 (540) against a maximum of 480 raises
                        ' the maximum to 540.
                        KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MinMnsJournalier(iDgt)
                        SaisieActive = False
                        ComboDayMax.Text = ComboDayMin.Text
                        SaisieActive = True
                    End If
                    KlsByk.Enreg_Bloc(InD)
                    ' The paired cyclic block receives both limits, exactly as in the maximum
                    ' handler.
                    Dim iB As Integer = CycliquIdDay(InD)
                    If InD <> iB Then
                        KlsByk.TabBlc(iB).MaxMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MaxMnsJournalier(iDgt)
                        KlsByk.TabBlc(iB).MinMnsJournalier(iDgt) = KlsByk.TabBlc(InD).MinMnsJournalier(iDgt)
                        KlsByk.Enreg_Bloc(iB)
                    End If
                End If
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir_MaxMinJour()
            End If
            Rafraichir_DeficEtSurplus(My.Settings.FenContrôl)
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 25 Then
                    MorfPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
                End If
            End If
        End If
    End Sub
#End Region
#Region "UpDown AptitudesApercues"
    ''' <summary>
    ''' Toggles VADonc for this entry's line. When Lin_DgtAll or Lin_DgtYll returns -1, the entry
    ''' has no line: nothing is toggled, but the windows are still refreshed.
    ''' </summary>
    Private Sub BttnMaxAccord_Click(sender As Object, e As EventArgs) Handles BttnVADActiver.Click
        Dim iDgt As Integer
        If ModAll Then
            With KlsAll
                iDgt = .Lin_DgtAll(DgtId)
                If iDgt > -1 Then
                    .VADonc(iDgt) = Not .VADonc(iDgt)
                End If
            End With
            If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()
            If MorfDAS IsNot Nothing Then
                ' Colorer_BttnPre is given a line index, so it is skipped for -1, while the other
                ' MorfDAS refreshes still run.
                If iDgt > -1 Then MorfDAS.Colorer_BttnPre(iDgt)
                MorfDAS.Montrer_AllUpDoV()
                MorfDAS.Rafraichir_AllLblAPourv()
                MorfDAS.Montrer_AllLblVAPourv()
                MorfDAS.Rafraichir_ParfaitEcart()
            End If
        Else
            With KlsYll
                iDgt = .Lin_DgtYll(DgtId)
                If iDgt > -1 Then
                    .VADonc(iDgt) = Not .VADonc(iDgt)
                End If
            End With
            If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
            If MorfDYS IsNot Nothing Then
                If iDgt > -1 Then MorfDYS.Colorer_BttnPre(iDgt)
                MorfDYS.Montrer_AllUpDoV()
                MorfDYS.Rafraichir_AllLblAPourv()
                MorfDYS.Montrer_AllLblVAPourv()
                MorfDYS.Rafraichir_ParfaitEcart()
            End If
        End If
        ' This form's own UpDown, remaining-count and gap displays refresh last, after the
        ' dependent windows.
        Montrer_AllUpDoV()
        Montrer_AllRestAPourv()
        Rafraichir_ParfaitEcart()
    End Sub
    ''' <summary>
    ''' Sets each aptitude's maximum, for indices 0 to RangDerAct, from VAttrib_SurCycRet for the
    ''' entry's line and the aptitude id from IdAptDansLstVak. SaisieActive stays False until the
    ''' end.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        SaisieActive = False
        Dim IdVp, iDgt As Integer
        If ModAll Then
            ' Inside this With block, .VakApt refers to DgtId's aptitude list.
            With DgtId
                iDgt = KlsAll.Lin_DgtAll(DgtId)
                If iDgt > -1 Then
                    For IdV = 0 To Klsvac.RangDerAct
                        IdVp = Klsvac.IdAptDansLstVak(IdV)
                        If .VakApt(IdV).AcqPourPln Then
                            .VakApt(IdV).MaxAptParPln = KlsAll.VAttrib_SurCycRet(iDgt, IdVp)
                        Else
                            ' An aptitude not acquired for the plan gets 0, and its UpDown is
                            ' cleared at the same index.
                            .VakApt(IdV).MaxAptParPln = 0
                            UpDo_MAD(IdV).Value = 0
                        End If
                    Next
                    ' The second pass shows the values. With FDgtPrime the UpDown index equals the
                    ' aptitude index; otherwise IndexCombAcq maps it.
                    For IdV = 0 To Klsvac.RangDerAct
                        If .VakApt(IdV).AcqPourPln Then
                            If My.Settings.FDgtPrime Then
                                UpDo_MAD(IdV).Value = .VakApt(IdV).MaxAptParPln
                            Else
                                UpDo_MAD(IndexCombAcq(IdV)).Value = .VakApt(IdV).MaxAptParPln
                            End If
                        End If
                    Next
                End If
                ' Clearing MaxDesCorr means the import button shows its closed image after this.
                MaxDesCorr = False
                If MorfDAS IsNot Nothing Then
                    MorfDAS.Rafraichir_BttnImporDuModèle()
                    MorfDAS.Vaptitudes()
                End If
                Rafraichir_BttnImporDuModèle()
            End With
        Else
            With DgtId
                iDgt = KlsYll.Lin_DgtYll(DgtId)
                If iDgt > -1 Then
                    For IdV = 0 To Klsvac.RangDerAct
                        IdVp = Klsvac.IdAptDansLstVak(IdV)
                        ' This branch uses the cycle fields (AcqPourCyc, MaxAptParCyc) instead of
                        ' the plan fields.
                        If .VakApt(IdV).AcqPourCyc Then
                            .VakApt(IdV).MaxAptParCyc = KlsYll.VAttrib_SurCycRet(iDgt, IdVp)
                        Else
                            .VakApt(IdV).MaxAptParCyc = 0
                            UpDo_MAD(IdV).Value = 0
                        End If
                    Next
                    For IdV = 0 To Klsvac.RangDerAct
                        If .VakApt(IdV).AcqPourCyc Then
                            If My.Settings.FDgtPrime Then
                                UpDo_MAD(IdV).Value = .VakApt(IdV).MaxAptParCyc
                            Else
                                UpDo_MAD(IndexCombAcq(IdV)).Value = .VakApt(IdV).MaxAptParCyc
                            End If
                        End If
                    Next
                End If
                MaxDesCorr = False
                If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
            End With
        End If
        ' The entries file is saved once after all the aptitudes change, then the MAD group is
        ' redrawn.
        Klsdgt.Enreg_FiDgt()
        Rafraichir_GroupeMAD()
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' The button image follows MaxDesCorr: the open icon when it is True, the closed one
    ''' otherwise.
    ''' </summary>
    Public Sub Rafraichir_BttnImporDuModèle()
        If MaxDesCorr Then
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimOuv
        Else
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimFer
        End If
    End Sub
    ''' <summary>
    ''' Turning MaxDesCorr on saves the plan maxima in MemDesMax, indexed by line and aptitude, and
    ''' replaces them with the cycle maxima of the entry KlsYll finds by NomCoD and PrenomCoD.
    ''' Turning it off restores them, so the restore returns the values saved by the previous on.
    ''' </summary>
    Private Sub Bttn_Bttn_ImporDuModèle_Click(sender As Object, e As EventArgs) Handles Bttn_ImporDuModèle.Click
        SaisieActive = False
        MaxDesCorr = Not MaxDesCorr
        Rafraichir_BttnImporDuModèle()
        If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir_BttnImporDuModèle()
        Dim iDgt As Integer = 0
        Dim iD As Integer
        If MaxDesCorr Then
            ' When LiDYllMax is 0, KlsYll.MisEnYll runs and ReMiser is set before the entry is
            ' looked up.
            If OBase.LiDYllMax = 0 Then
                KlsYll.MisEnYll()
                KlsYll.ReMiser = True
            End If
            With DgtId
                iDgt = KlsAll.Lin_DgtAll(DgtId)
                If iDgt > -1 Then
                    iD = KlsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    ' iD is the index of the entry planned in KlsYll; -1 means it is not planned
                    ' there.
                    If iD > -1 Then
                        For IdV = 0 To Klsvac.RangDerAct
                            ' The edited element is reached as lstDgt(KlsAll.IdDgt_Lin(iDgt)), the
                            ' entry that owns this line.
                            With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iDgt)).VakApt(IdV)
                                MemDesMax(iDgt, IdV) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = Klsdgt.lstDgt(iD).VakApt(IdV).MaxAptParCyc
                                Else
                                    .MaxAptParPln = 0
                                End If
                                ' Every aptitude's UpDown is set here, including those forced to 0
                                ' because they are not acquired.
                                UpDo_MAD(IdV).Value = .MaxAptParPln
                            End With
                        Next
                    Else
                        ' Without a KlsYll match, only acquired aptitudes are zeroed; every
                        ' aptitude's old value is still kept in MemDesMax.
                        For IdV = 0 To Klsvac.RangDerAct
                            With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(iDgt)).VakApt(IdV)
                                MemDesMax(iDgt, IdV) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = 0
                                    UpDo_MAD(IdV).Value = .MaxAptParPln
                                End If
                            End With
                        Next
                    End If
                End If
            End With
        Else
            ' Restore path: every aptitude takes its value from MemDesMax with no acquisition
            ' check, through DgtId.VakApt.
            iDgt = KlsAll.Lin_DgtAll(DgtId)
            If iDgt > -1 Then
                For IdV = 0 To Klsvac.RangDerAct
                    With DgtId.VakApt(IdV)
                        .MaxAptParPln = MemDesMax(iDgt, IdV)
                        UpDo_MAD(IdV).Value = .MaxAptParPln
                    End With
                Next
            End If
        End If
        Klsdgt.Enreg_FiDgt()
        Rafraichir_GroupeMAD()
        ' MorfDAS redraws its group too, since the maxima it shows have changed.
        If MorfDAS IsNot Nothing Then MorfDAS.Rafraichir_GroupeMAD()
        SaisieActive = True
    End Sub

#End Region

    ''' <summary>
    ''' Adds a new entry from the trimmed name and first name. This happens only if no entry with
    ''' that identity exists and both fields are non-blank.
    ''' </summary>
    Private Sub BttnAjoutDgt_Click(sender As Object, e As EventArgs) Handles BttnAjoutDgt.Click
        With Klsdgt
            DgtId.NomDgt = ComboNomDgt.Text.Trim(" "c)
            DgtId.PrenomDgt = TxtPrenomDgt.Text.Trim(" "c)
            If Not .Dgt_ExisteDansLst(DgtId) Then
                If Not String.IsNullOrWhiteSpace(DgtId.NomDgt.Trim(" "c)) And Not String.IsNullOrWhiteSpace(DgtId.PrenomDgt.Trim(" "c)) Then
                    Dim SvNomDgt As String = DgtId.NomDgt
                    Dim SvPrenDgt As String = DgtId.PrenomDgt
                    .AjoutDgt(DgtId, True)
                    ' After AjoutDgt the position is looked up again from the saved names, and
                    ' DgtId is bound to the stored element with its IdLst set.
                    .Id_Dgt = .Index_LstDgt(SvNomDgt, SvPrenDgt)
                    DgtId = .lstDgt(.Id_Dgt)
                    DgtId.IdLst = Klsdgt.Id_Dgt
                    ' Both line maps are rebuilt so that the new list index is known to KlsAll and
                    ' KlsYll.
                    KlsAll.Init_IdDgt_Lin()
                    KlsYll.Init_IdDgt_Lin()
                    If MorfSta IsNot Nothing Then MorfSta.Close()
                    Rafraichir_ComboNomDgt()
                    Rafraichir(True)
                    If MorfPar IsNot Nothing Then
                        ' MorfPar refreshes only if its current page is 11 or 15.
                        If MorfPar.ParEnCours = 11 Then MorfPar.Rafraichir(11)
                        If MorfPar.ParEnCours = 15 Then MorfPar.Rafraichir(15)
                    End If
                Else
                    MonDial_Ok("", FormDGT_Merci_de_renseigner_Txt, "", Ico_Information)
                End If
            Else
                MonDial_Ok("", FormDGT_Ce_personnel_existe_déjà_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
            End If
        End With
    End Sub

    ''' <summary>
    ''' A click puts the caret at the end of the text with nothing selected; TxtPrenomDgt below does
    ''' the same.
    ''' </summary>
    Private Sub ComboNomDgt_Click(sender As Object, e As EventArgs) Handles ComboNomDgt.Click
        ComboNomDgt.Focus()
        ComboNomDgt.SelectionStart = ComboNomDgt.Text.Length
        ComboNomDgt.SelectionLength = 0
    End Sub
    Private Sub TxtPrenomDgt_Click(sender As Object, e As EventArgs) Handles TxtPrenomDgt.Click
        TxtPrenomDgt.Focus()
        TxtPrenomDgt.SelectionStart = TxtPrenomDgt.Text.Length
        TxtPrenomDgt.SelectionLength = 0
    End Sub
    ''' <summary>
    ''' Renaming requires that the new identity is not in the list and that Id_Dgt lies within
    ''' lstDgt. It replaces the old element with a new one, then updates the blocks and sessions
    ''' that referred to the old name.
    ''' </summary>
    Private Sub BttnRenomDgt_Click(sender As Object, e As EventArgs) Handles BttnRenomDgt.Click
        With Klsdgt
            DgtId.NomDgt = ComboNomDgt.Text.Trim(" "c)
            DgtId.PrenomDgt = TxtPrenomDgt.Text.Trim(" "c)
            If Not .Dgt_ExisteDansLst(DgtId) And .Id_Dgt > -1 And .Id_Dgt < .lstDgt.Count Then
                If Not String.IsNullOrWhiteSpace(DgtId.NomDgt.Trim(" "c)) And Not String.IsNullOrWhiteSpace(DgtId.PrenomDgt.Trim(" "c)) Then
                    If MonDial_OkCancel(Veuillez_confirmer_Txt, COMForm_BttnRenom_Txt & " : " & .lstDgt(.Id_Dgt).PrenomDgt & " " & .lstDgt(.Id_Dgt).NomDgt & ".", "", Ico_ExclamOrange) Then
                        Dim MorfAllApres As Boolean = False
                        Dim MorfYllApres As Boolean = False
                        ' Planning status is read from the old element before it is removed, and
                        ' it decides which sessions are rebuilt below.
                        MorfAllApres = KlsAll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        MorfYllApres = KlsYll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        AttentePopUp(FormDGT_Nouvelle_Identitée_Txt, MISE_A_JOUR_DES_DONNEES_Txt, "", Ico_Engrenage, 3)

                        ' The old names are kept because Renommer_Dgt finds the blocks in KlsBlq
                        ' and KlsByk by them.
                        Dim SvNomDgt As String = .lstDgt(.Id_Dgt).NomDgt
                        Dim SvPrenDgt As String = .lstDgt(.Id_Dgt).PrenomDgt
                        .lstDgt.RemoveAt(.Id_Dgt)
                        .AjoutDgt(DgtId, False)
                        ' Add and remove can shift positions, so Id_Dgt is found again by the new
                        ' names.
                        .Id_Dgt = .Index_LstDgt(DgtId.NomDgt, DgtId.PrenomDgt)
                        DgtId = .lstDgt(.Id_Dgt)
                        DgtId.IdLst = Klsdgt.Id_Dgt
                        KlsBlq.Renommer_Dgt(SvNomDgt, SvPrenDgt, DgtId)
                        KlsByk.Renommer_Dgt(SvNomDgt, SvPrenDgt, DgtId)
                        .Supprim_CorrInexistant()
                        ' For an entry planned in KlsAll, flags are set for a re-run. Only in
                        ' ModAll is the planning session rebuilt at once with
                        ' SESSION_Planning_MORF.
                        If MorfAllApres Then
                            NewSession = True
                            KlsAll.ReMiser = True
                            If ModAll Then
                                KlsAll.AllDependMustbeCalled = True
                                KlsAll.ZonDependMustbeCalled = True
                                KlsBlq.InitPourZon(NomSessEnCours)
                                Form_AIN.SESSION_Planning_MORF()
                                PosiMorfPlus()
                            End If
                        End If
                        ' Init_IdDgt_Lin is skipped only when the session was just rebuilt. That
                        ' happens for an entry planned in KlsAll while in ModAll; every other case
                        ' rebuilds the line map.
                        If Not (MorfAllApres And ModAll) Then
                            KlsAll.Init_IdDgt_Lin()
                        End If

                        If MorfYllApres Then
                            NewSession = True
                            KlsYll.ReMiser = True
                            If Not ModAll Then
                                Form_AIN.SESSION_Modèle_MORF()
                                PosiMorfPlus()
                            End If
                        End If
                        ' Same rule for KlsYll: it is skipped only when the entry is planned there
                        ' and ModAll is off.
                        If Not (MorfYllApres And Not ModAll) Then
                            KlsYll.Init_IdDgt_Lin()
                        End If
                        If MorfSta IsNot Nothing Then MorfSta.Close()
                        Rafraichir_ComboNomDgt()
                        Rafraichir(True)
                        If MorfPar IsNot Nothing Then
                            If MorfPar.ParEnCours = 11 Then MorfPar.Rafraichir(11)
                            ' Page 14 is also refreshed after a rename, on top of the pages
                            ' refreshed when adding.
                            If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
                            If MorfPar.ParEnCours = 15 Then MorfPar.Rafraichir(15)
                        End If
                    End If
                Else
                    MonDial_Ok("", FormDGT_Merci_de_renseigner_Txt, "", Ico_Information)
                End If
                ' Me.Refresh runs whether the dialog was confirmed or cancelled, and also when the
                ' fields were blank.
                Me.Refresh()
            Else
                MonDial_Ok("", Veuillez_Choisir_Un_Nouv_Txt, "", Ico_Information)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Toggles the horizontal extension flag; Dimensionner then lays the form out again.
    ''' </summary>
    Private Sub BttnExtensH_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        ExtensHOk = Not ExtensHOk
        Dimensionner()
    End Sub

    ''' <summary>
    ''' Toggles the vertical extension flag, followed by the same re-layout.
    ''' </summary>
    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not ExtensVOk
        Dimensionner()
    End Sub

    ''' <summary>
    ''' With WhitBG, a stretched image from BGList, chosen by NoBGa or NoBGy according to the mode,
    ''' sits behind black text and a transparent chart. Otherwise theme colours are used for each
    ''' mode, and MorfSta is recoloured only in ModAll.
    ''' </summary>
    Public Sub Colorer_Me()
        LblDgt.BackColor = Color.Transparent
        If My.Settings.WhitBG Then
            If ModAll Then
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = BGList(My.Settings.NoBGy)
            End If
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblDgt.ForeColor = Color.Black
            With Chart1
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Else
            Me.BackgroundImage = Nothing
            If ModAll Then
                BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
                If MorfSta IsNot Nothing Then MorfSta.Colorer_Me()
            Else
                BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY
            End If
            LblDgt.ForeColor = Me.ForeColor
            With Chart1
                .BackColor = BackColor
                ' In this branch the chart's ForeColor equals its BackColor; the axis label
                ' colours are set separately below.
                .ForeColor = BackColor
            End With
        End If
        ' The axis labels always take the form's ForeColor, which the WhitBG branch leaves as it
        ' was before.
        With Chart1
            .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
            .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
        End With
    End Sub

End Class
