' Refreshes the displayed counts, per-column attribution labels, remaining-to-fill labels and
' spinner values of the Morf_Dgt form from the state held in KlsAll or KlsYll, with OBase.ModAll
' choosing which of the two is read in every method. Most refreshes first find DgtId's row through
' Lin_DgtAll or Lin_DgtYll, and the row-based ones leave their controls untouched when that lookup
' returns -1. Per-column work loops from 0 to Klsvac.RangDerAct, and My.Settings.FDgtPrime decides
' whether a column number indexes the control arrays directly or through IndexCombAcq. The field
' ChoixZone, advanced by the BttnAttribuées button, selects which family of attribution counts is
' shown, and several methods rewrite it when the partial-cycle view does not apply. SaisieActive
' is held False while controls are written and set back to True afterwards.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form


#Region "Déclarations"
    '=======================================================

#End Region

#Region "Fonctions de rafraichissement des comptages"
    ''' <summary>
    ''' Fills Lbl_MADCycle and Lbl_VADDisZon for DgtId's row in the active mode. Under a partial
    ''' cycle the per-row counter is read by row number; otherwise the _ParDgt counter is read,
    ''' keyed by DgtId itself instead of the row number. Every value goes through OBase.MnsEnString
    ''' before display.
    ''' </summary>
    Private Sub Rafraichir_MADVisOtt()

        Dim NoDgt As Integer

        If OBase.ModAll Then
            ' Lin_DgtAll gives the row index, with -1 meaning DgtId has no row; in that case both
            ' labels keep their previous text.
            NoDgt = KlsAll.Lin_DgtAll(DgtId)
            If NoDgt > -1 Then

                'Compt_MADCycle_ParDgt inclut Compt_MADCyclePartiel (un Nbr_AcqCyc > 0), alors qu'ici on veut que le value ne soit égal
                'à 0 dès que la case reste vide (rien coché ou valeur)
                If KlsAll.CyclePartiel Then
                    Lbl_MADCycle.Text = OBase.MnsEnString(KlsAll.Compt_MADCyclePartiel(NoDgt))  'somme limite MASi par cycle (attention pour une union, c'est différent de VADs mini de la zone = VADs mini - 1)
                Else
                    Lbl_MADCycle.Text = OBase.MnsEnString(KlsAll.Compt_MADCycle_ParDgt(DgtId))  'somme limite MASi par cycle (attention pour une union, c'est différent de VADs mini de la zone = VADs mini - 1)
                End If

                ' Unlike Lbl_MADCycle, this count does not depend on CyclePartiel and is always
                ' read by row number.
                Lbl_VADDisZon.Text = OBase.MnsEnString(KlsAll.Compt_VADDisZon(NoDgt))    'somme des VADs des Partielles + Ticket-V = total VADs dispos pour zone : dispos, pas forcément tous retenus/intégrés dans le total !

            End If
        Else
            ' Same logic against KlsYll. The two labels are shared by both modes, so whichever
            ' mode is active overwrites them.
            NoDgt = KlsYll.Lin_DgtYll(DgtId)
            If NoDgt > -1 Then

                'Compt_VADVisOtt_ParDgt inclut Compt_VADVisOttiel (un Nbr_AcqCyc > 0), alors qu'ici on veut que le value ne soit égal
                'à 0 dès que la case reste vide (rien coché ou valeur)
                If KlsYll.CyclePartiel Then
                    Lbl_MADCycle.Text = OBase.MnsEnString(KlsYll.Compt_VADVisOttiel(NoDgt))   'somme limite VAD de l'option Yll par cycle (attention pour une union, c'est différent de VADs mini de la zone = VADs mini - 1)
                Else
                    Lbl_MADCycle.Text = OBase.MnsEnString(KlsYll.Compt_VADVisOtt_ParDgt(DgtId))   'somme limite VAD de l'option Yll par cycle (attention pour une union, c'est différent de VADs mini de la zone = VADs mini - 1)
                End If

                Lbl_VADDisZon.Text = OBase.MnsEnString(KlsYll.Compt_VADDisZon(NoDgt))

            End If
        End If

    End Sub


    ''' <summary>
    ''' Shows ParfEcar_X for DgtId's row. When FlexInOne is set in the active mode, the literal "~"
    ''' is shown and the number is not read at all. Nothing changes if the row lookup gives -1.
    ''' </summary>
    Public Sub Rafraichir_ParfEcar_X()

        Dim NumDgt As Integer

        If OBase.ModAll Then
            NumDgt = KlsAll.Lin_DgtAll(DgtId)
            If NumDgt > -1 Then
                If KlsAll.FlexInOne Then
                    Lbl_ParfEcar_X.Text = "~" 'cf OBase.ParfEcar_X
                Else
                    Lbl_ParfEcar_X.Text = OBase.MnsEnString(KlsAll.ParfEcar_X(NumDgt))
                End If
            End If
        Else
            NumDgt = KlsYll.Lin_DgtYll(DgtId)
            If NumDgt > -1 Then
                If KlsYll.FlexInOne Then
                    Lbl_ParfEcar_X.Text = "~"
                Else
                    Lbl_ParfEcar_X.Text = OBase.MnsEnString(KlsYll.ParfEcar_X(NumDgt)) 'cf OBase.ParfEcar_X
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows ParfaitEcart only when all five conditions hold: the VAD setting of the active mode,
    ''' PilAPourv, DgtLib for this row, FullVAD, and FlexInOne off. The text is written only when
    ''' the label is about to be shown, so making it visible always goes with a fresh value. Outside
    ''' planning this method does nothing; Rafraichir_ComptTotaux hides the label in that case.
    ''' </summary>
    Public Sub Rafraichir_ParfaitEcart()

        Dim L As Integer    'L : num de ligne de la dégoulinade qui suivra
        Dim Montrer_ParfEcart As Boolean 'idem

        If EstPlanif Then
            If OBase.ModAll Then
                L = KlsAll.Lin_DgtAll(DgtId)
                If L > -1 Then
                    ' In ModAll the row comes from KlsAll, while the flags are read from
                    ' BBase.KlsAll. ParfaitEcart itself is a single value, not indexed by the row.
                    Montrer_ParfEcart = OBase.My_Settings_OptaVAD And
                                    BBase.KlsAll.PilAPourv And
                                    BBase.KlsAll.DgtLib(L) And
                                    BBase.KlsAll.FullVAD And
                                    Not BBase.KlsAll.FlexInOne
                    If Montrer_ParfEcart Then
                        Lbl_ParfEcart.Text = OBase.MnsEnString(BBase.KlsAll.ParfaitEcart)
                    End If
                    Lbl_ParfEcart.Visible = Montrer_ParfEcart
                End If
            Else
                L = KlsYll.Lin_DgtYll(DgtId)
                If L > -1 Then
                    Montrer_ParfEcart = OBase.My_Settings_OptyVAD And
                                    KlsYll.PilAPourv And
                                    KlsYll.DgtLib(L) And
                                    KlsYll.FullVAD And
                                    Not KlsYll.FlexInOne
                    If Montrer_ParfEcart Then
                        Lbl_ParfEcart.Text = OBase.MnsEnString(KlsYll.ParfaitEcart)
                    End If
                    Lbl_ParfEcart.Visible = Montrer_ParfEcart
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' When EstPlanif is True, runs the count refreshes in a fixed order: attributed count, MAD/VAD
    ''' labels, ParfEcar_X, then ParfaitEcart. Outside planning only the ParfaitEcart label is
    ''' hidden, and the other labels keep their last text.
    ''' </summary>
    Public Sub Rafraichir_ComptTotaux()
        If EstPlanif Then

            Rafraichir_CptAttribués()

            Rafraichir_MADVisOtt()  'somme limites MAD par cycle (dont defaut 0) ET Nbr_MADCycle_Min
            Rafraichir_ParfEcar_X()

            Rafraichir_ParfaitEcart()

        Else
            Lbl_ParfEcart.Visible = False
        End If
    End Sub
#End Region

#Region "Fonctions d'affichage des Attributions"
    ''' <summary>
    ''' Refreshes the four attribution labels of one column No. The source family is picked by
    ''' ChoixZone and the active mode. In ModAll, four counts (non-For, Ind, Ext, For) are read for
    ''' DgtId's row and the aptitude IdAptLib. In Yll mode only one count is read, and it is shown
    ''' in the non-For label. Each label is visible only when its count is above zero and EstPlanif
    ''' is True.
    ''' </summary>
    Public Sub Rafraichir_VAttribs(No As Integer)

        ' SaisieActive is held False for the whole refresh of this column.
        SaisieActive = False


        Dim L As Integer    'NoDgt
        Dim IdAptLib As Integer

        Dim N As Integer 'N : No combAcq
        Dim TestContinuer As Boolean

        Dim VAttrib_nonFor As Integer
        Dim VAttribInd As Integer
        Dim VAttribExt As Integer
        Dim VAttrib_For As Integer

        ' N is the label column. With FDgtPrime it is No itself and the refresh always proceeds.
        ' Otherwise it is IndexCombAcq(No) and must fall in 0 to NbrAcq - 1. For example,
        ' IndexCombAcq(No) = -1, or N = 4 with Nbr_AcqCyc = 4, both skip the column and leave its
        ' labels untouched.
        If My.Settings.FDgtPrime Then
            N = No
            TestContinuer = True
        Else
            N = IndexCombAcq(No)
            Dim NbrAcq As Integer
            If OBase.ModAll Then
                NbrAcq = DgtId.Nbr_AcqPln
            Else
                NbrAcq = DgtId.Nbr_AcqCyc
            End If
            TestContinuer = (N > -1) And (N < NbrAcq)
        End If

        If TestContinuer Then

            ' The aptitude id is looked up with No, the column's rank in Klsvac, not with the
            ' label index N.
            IdAptLib = Klsvac.IdAptDansLstVak(No)

            If OBase.ModAll Then
                With KlsAll
                    L = .Lin_DgtAll(DgtId)
                    If L > -1 Then
' ChoixZone values 1, 4 and 6 need a partial cycle. Without one, the field itself is moved on (1
' to 2, 4 to 5, 6 to 0) and the Select is entered again. Cases 0, 2 and 5 never jump, so the GoTo
' runs at most once per call. The new ChoixZone stays stored for later refreshes and for the
' button text.
StayInSelectAll:
                        Select Case ChoixZone
                            Case 0  'lignée du cycle partiel, et motrant les retenus 
                                VAttrib_nonFor = .VAttrib_nonFor_SurCycRet(L, IdAptLib)
                                VAttribInd = .VAttribInd_SurCycRet(L, IdAptLib)
                                VAttribExt = .VAttribExt_SurCycRet(L, IdAptLib)
                                VAttrib_For = .VAttrib_For_SurCycRet(L, IdAptLib)
                            Case 1  'lignée du cycle partiel [, hors zone], ttes colonnes
                                If .CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_nonFor_SurCyc(L, IdAptLib)
                                    VAttribInd = .VAttribInd_SurCyc(L, IdAptLib)
                                    VAttribExt = .VAttribExt_SurCyc(L, IdAptLib)
                                    VAttrib_For = .VAttrib_For_SurCyc(L, IdAptLib)
                                Else
                                    ChoixZone = 2
                                    GoTo StayInSelectAll
                                End If
                            Case 2  'lignée de la zone
                                VAttrib_nonFor = .VAttrib_nonFor_SurZon(L, IdAptLib)
                                VAttribInd = .VAttribInd_SurZon(L, IdAptLib)
                                VAttribExt = .VAttribExt_SurZon(L, IdAptLib)
                                VAttrib_For = .VAttrib_For_SurZon(L, IdAptLib)
                            Case 3  'lignée de la zone, motrant les retenus
                                VAttrib_nonFor = .VAttrib_nonFor_HorZonRet(L, IdAptLib)
                                VAttribInd = .VAttribInd_HorZonRet(L, IdAptLib)
                                VAttribExt = .VAttribExt_HorZonRet(L, IdAptLib)
                                VAttrib_For = .VAttrib_For_HorZonRet(L, IdAptLib)
                            Case 4  'totaux par cycle
                                If BBase.KlsAll.CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_nonFor_HorZon(L, IdAptLib)
                                    VAttribInd = .VAttribInd_HorZon(L, IdAptLib)
                                    VAttribExt = .VAttribExt_HorZon(L, IdAptLib)
                                    VAttrib_For = .VAttrib_For_HorZon(L, IdAptLib)
                                Else
                                    ChoixZone = 5
                                    GoTo StayInSelectAll
                                End If
                            Case 5
                                ' Cases 5 and 6 have no Ind or Ext count. Those two are set to 0
                                ' and their labels end up hidden.
                                VAttrib_nonFor = .VAttrib_nonFor_HorRechRet(L, IdAptLib)
                                VAttribInd = 0
                                VAttribExt = 0
                                VAttrib_For = .VAttrib_For_HorRechRet(L, IdAptLib)
                            Case 6    'ligne des totaux par cycle 
                                If BBase.KlsAll.CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_nonFor_HorRech(L, IdAptLib)
                                    VAttribInd = 0
                                    VAttribExt = 0
                                    VAttrib_For = .VAttrib_For_HorRech(L, IdAptLib)
                                Else
                                    ChoixZone = 0
                                    GoTo StayInSelectAll
                                End If
                        End Select
                    End If
                End With
            Else
                With KlsYll
                    L = .Lin_DgtYll(DgtId)
                    If L > -1 Then
' Yll mode follows the same ChoixZone jumps as ModAll but fills only VAttrib_nonFor; the other
' three locals keep their default 0.
StayInSelectYll:
                        Select Case ChoixZone
                            Case 0  'lignée du cycle partiel, et motrant les retenus 
                                VAttrib_nonFor = .VAttrib_SurCycRet(L, IdAptLib)
                            Case 1  'lignée du cycle partiel [, hors zone], ttes colonnes
                                If .CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_SurCyc(L, IdAptLib)
                                Else
                                    ChoixZone = 2
                                    GoTo StayInSelectYll
                                End If
                            Case 2  'lignée de la zone
                                VAttrib_nonFor = .VAttrib_SurZon(L, IdAptLib)
                            Case 3  'lignée de la zone, motrant les retenus
                                VAttrib_nonFor = .VAttrib_HorZonRet(L, IdAptLib)
                            Case 4  'totaux par cycle
                                If .CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_HorZon(L, IdAptLib)
                                Else
                                    ChoixZone = 5
                                    GoTo StayInSelectYll
                                End If
                            Case 5
                                VAttrib_nonFor = .VAttrib_HorRechRet(L, IdAptLib)
                            Case 6    'ligne des totaux par cycle 
                                If .CyclePartiel Then
                                    VAttrib_nonFor = .VAttrib_HorRech(L, IdAptLib)
                                Else
                                    ChoixZone = 0
                                    GoTo StayInSelectYll
                                End If

                        End Select
                    End If
                End With
            End If

            If L > -1 Then
                ' Writes the counts into column N. In Yll mode the Ind, Ext and For labels are
                ' always hidden, whatever they held before.
                If OBase.ModAll Then
                    LblVAttrib_NF(N).Text = VAttrib_nonFor.ToString
                    LblVAttribInd(N).Text = VAttribInd.ToString
                    LblVAttribExt(N).Text = VAttribExt.ToString
                    LblVAttribFor(N).Text = VAttrib_For.ToString
                    ' Example: counts 2, 0, 1, 0 while planning show only the non-For and Ext
                    ' labels. With EstPlanif False all four are hidden, even though their text is
                    ' still updated.
                    LblVAttrib_NF(N).Visible = VAttrib_nonFor > 0 And EstPlanif
                    LblVAttribInd(N).Visible = VAttribInd > 0 And EstPlanif
                    LblVAttribExt(N).Visible = VAttribExt > 0 And EstPlanif
                    LblVAttribFor(N).Visible = VAttrib_For > 0 And EstPlanif
                Else
                    LblVAttrib_NF(N).Text = VAttrib_nonFor.ToString
                    LblVAttrib_NF(N).Visible = VAttrib_nonFor > 0 And EstPlanif
                    LblVAttribInd(N).Visible = False
                    LblVAttribExt(N).Visible = False
                    LblVAttribFor(N).Visible = False
                End If
            Else    'cas où l'acquis n'a aucun enregistrement (acquis sans vacations)
                LblVAttrib_NF(N).Visible = False
                LblVAttribInd(N).Visible = False
                LblVAttribExt(N).Visible = False
                LblVAttribFor(N).Visible = False
            End If

        End If

        ' Reached on every path, so SaisieActive is True on return even if it was False on entry.
        SaisieActive = True

    End Sub
    ''' <summary>
    ''' Refreshes every attribution column and hides the unused ones. NbrColSaisie is the number of
    ''' input columns: RangDerAct + 1 with FDgtPrime, otherwise the acquired count for the active
    ''' mode.
    ''' </summary>
    Public Sub Rafraichir_AllVAttribs()
        Dim NbrColSaisie As Integer

        If My.Settings.FDgtPrime Then
            NbrColSaisie = Klsvac.RangDerAct + 1
        Else
            If OBase.ModAll Then
                NbrColSaisie = DgtId.Nbr_AcqPln
            Else
                NbrColSaisie = DgtId.Nbr_AcqCyc
            End If
        End If
        ' While planning, each column 0 to RangDerAct goes through Rafraichir_VAttribs, which sets
        ' its own visibility. Outside planning, the first NbrColSaisie columns are simply hidden.
        If EstPlanif Then   'cf quand planif, VAttrib_X[Acq]_X = 0
            For j As Integer = 0 To Klsvac.RangDerAct
                Rafraichir_VAttribs(j)
            Next
        Else    'pour effacer les vAttrib si l'agent est à ne plus planifier
            For j As Integer = 0 To NbrColSaisie - 1
                LblVAttrib_NF(j).Visible = False
                LblVAttribInd(j).Visible = False
                LblVAttribExt(j).Visible = False
                LblVAttribFor(j).Visible = False
            Next
        End If
        ' Every column from NbrColSaisie up to index 19 is hidden. For example, NbrColSaisie = 5
        ' hides columns 5 to 19 (15 of them), and NbrColSaisie = 20 skips the loop.
        For j As Integer = NbrColSaisie To 19        ' 19 = NbrColMaxi - 1
            LblVAttrib_NF(j).Visible = False
            LblVAttribInd(j).Visible = False
            LblVAttribExt(j).Visible = False
            LblVAttribFor(j).Visible = False

        Next
    End Sub
#End Region

#Region "Fonctions d'affichage des Restantes A Pourvoir"
    ''' <summary>
    ''' Sets the text and colours of the remaining-to-fill label for column No. This happens only
    ''' when the column is acquired for the active mode (AcqPourPln in ModAll, AcqPourCyc
    ''' otherwise); an unacquired column's label is left as it was. The sign of RestAPourv picks the
    ''' branch: below zero is a shortage, above zero is a count still to fill, and zero means
    ''' nothing is left.
    ''' </summary>
    Public Sub Montrer_RestAPourv(ByVal No As Integer)
        Dim RstAPourv As Integer
        Dim NoDLin As Integer
        Dim IdVAD As Integer
        Dim Libre As Boolean
        Dim LblAMontrer As System.Windows.Forms.Label

        SaisieActive = False
        ' Libre stays False when DgtId has no row, and Colorer_MaxADispo then receives that False
        ' together with a row index of -1.
        Libre = False 'initialisation

        Dim EstAcquise As Boolean
        If OBase.ModAll Then
            EstAcquise = DgtId.VakApt(No).AcqPourPln
        Else
            EstAcquise = DgtId.VakApt(No).AcqPourCyc
        End If

        If EstAcquise Then


            ' RestAPourv is keyed by the aptitude id from Klsvac, while VacManque_HorRech below
            ' takes the column number No.
            IdVAD = Klsvac.IdAptDansLstVak(No)
            If OBase.ModAll Then
                RstAPourv = KlsAll.RestAPourv(IdVAD)
                NoDLin = KlsAll.Lin_DgtAll(DgtId)
                If NoDLin > -1 Then Libre = KlsAll.DgtLib(NoDLin)
            Else
                RstAPourv = KlsYll.RestAPourv(IdVAD)
                NoDLin = KlsYll.Lin_DgtYll(DgtId)
                If NoDLin > -1 Then Libre = KlsYll.DgtLib(NoDLin)
            End If

            ' Colorer_MaxADispo runs for every acquired column, before the label text is decided
            ' and whatever RestAPourv holds.
            Colorer_MaxADispo(NoDLin, Libre, No)

            Dim nocmb As Integer
            ' The label slot follows the same FDgtPrime rule as the attribution labels: No
            ' directly, or IndexCombAcq(No).
            If My.Settings.FDgtPrime Then
                nocmb = No
            Else
                nocmb = IndexCombAcq(No)
            End If
            LblAMontrer = LblVAPourv(nocmb)
            ' For a shortage, VacManque_HorRech(No) chooses between a fixed message and a count.
            ' When it is True, the text is v5 if NoVADForAll holds for the aptitude and v3
            ' otherwise. When it is False, the label shows the missing amount; for example,
            ' RestAPourv = -3 gives "3" followed by the v1 text, in the Exced colours.
            If RstAPourv < 0 Then 'Manque de VADs
                If OBase.ModAll Then
                    If KlsAll.VacManque_HorRech(No) Then
                        If KlsAll.NoVADForAll(IdVAD) Then
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt  'avec "pour tous" ou "All" de — ! Avec Val R&T, VAC Manque pour Cycle si Si Nbr Df < Nbr Ac [Avec VAD S&F]
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                        Else
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v3_Txt  'VAC Manque Ordin Pour Cycle
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End If
                    Else
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTExced
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTExced
                        LblAMontrer.Text = (-RstAPourv).ToString + LBase.FormDGT_LblVAPourv_v1_Txt    'VAC Manque Ordin Pour Cycle
                    End If
                Else
                    ' The Yll branch makes the same decisions with the Y theme colours.
                    If KlsYll.VacManque_HorRech(No) Then
                        If KlsYll.NoVADForAll(IdVAD) Then
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt  'avec "pour tous" ou "All" de — ! Avec Val R&T, VAC Manque pour Cycle si Si Nbr Df < Nbr Ac [Avec VAD S&F]
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                        Else
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v3_Txt  'VAC Manque Ordin Pour Cycle
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End If
                    Else
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTExced
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTExced
                        LblAMontrer.Text = (-RstAPourv).ToString + LBase.FormDGT_LblVAPourv_v1_Txt    'VAC Manque Ordin Pour Cycle
                    End If
                End If
            ElseIf RstAPourv > 0 Then       'peut vouloir & pouvoir encore alimenter
                ' A positive remainder shows the count still to go followed by the v2 text, in the
                ' Pourv colours of the active mode; for example, 2 gives "2" plus the v2 text.
                If OBase.ModAll Then
                    LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTPourv
                    LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTPourv
                Else
                    LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTPourv
                    LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTPourv
                End If
                LblAMontrer.Text = RstAPourv.ToString + LBase.FormDGT_LblVAPourv_v2_Txt   'VAC Arreter D Alimenter Pour Cycle
            Else        'plus de vacation à alimenter, c'est bon [ou pourrait l'être]
                ' Zero remaining checks VacManque_HorRech first, as in the shortage case. If it is
                ' False, NoVADForAll still forces the v5 message. Only when both are False does
                ' the v4 message appear, with the Suffis colours.
                If OBase.ModAll Then
                    If KlsAll.VacManque_HorRech(No) Then
                        If KlsAll.NoVADForAll(IdVAD) Then
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt  'avec "pour tous" ou "All" de — ! Avec Val R&T, VAC Manque pour Cycle si Si Nbr Df < Nbr Ac [Avec VAD S&F]
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                        Else
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v3_Txt  'VAC Manque Ordin Pour Cycle
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End If
                    ElseIf KlsAll.NoVADForAll(IdVAD) Then
                        LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt  'avec "pour tous" ou "All" de — ! Avec Val R&T, VAC Manque pour Cycle si Si Nbr Df < Nbr Ac [Avec VAD S&F]
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    Else
                        LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v4_Txt 'VAC Suffis, Tu Peux Quitter
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModASuffis
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModASuffis
                    End If
                Else
                    If KlsYll.VacManque_HorRech(No) Then
                        If KlsYll.NoVADForAll(IdVAD) Then
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt  'avec "pour tous" ou "All" de — ! Avec Val R&T, VAC Manque pour Cycle si Si Nbr Df < Nbr Ac [Avec VAD S&F]
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                        Else
                            LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v3_Txt  'VAC Manque Ordin Pour Cycle
                            LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End If
                    ElseIf KlsYll.NoVADForAll(IdVAD) Then
                        LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v5_Txt
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    Else
                        LblAMontrer.Text = LBase.FormDGT_LblVAPourv_v4_Txt 'VAC Suffis, Tu Peux Quitter
                        LblAMontrer.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYSuffis
                        LblAMontrer.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYSuffis
                    End If
                End If

            End If
        End If

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Full MAD refresh in this order: spinner values, per-column MAD and zone counts,
    ''' remaining-to-fill labels with their Colorer_MaxADispo recolouring, totals, and finally
    ''' Colorer_Bttn_Che on MorfAnt or MorfYnt.
    ''' </summary>
    Public Sub Rafraichir_GroupeMAD()

        Rafraichir_AllUpDoV()   'si tjs nécessaire ?
        Rafraichir_AllCpt_MAD()
        Montrer_AllRestAPourv()   'si tjs nécessaire ?

        Rafraichir_ComptTotaux()

        Rafraichir_Bttn_Che()
    End Sub
#End Region

#Region "Fonctions d'affichage de l'Aptitude"
    ''' <summary>
    ''' Shows the spinners through Montrer_AllUpDoV, then refreshes what depends on them through
    ''' VAptitudes.
    ''' </summary>
    Public Sub Montrer_VAptitudes() '31/07/2020
        Montrer_AllUpDoV()
        VAptitudes()
    End Sub

    Public Sub VAptitudes() '31/07/2020
        ' The combo refresh applies only when columns are mapped through IndexCombAcq, that is,
        ' without FDgtPrime.
        If Not My.Settings.FDgtPrime Then Rafraichir_AllComboAcq()  'aptitude des UpDownMAD

        Rafraichir_AllVAttribs()
        Rafraichir_VacADispo_Depend()

        ' And binds tighter than Or, so this reads as "the VAD setting of the active mode is on"
        ' (OptaVAD in ModAll, OptyVAD otherwise). When it is on, the full MAD group is refreshed,
        ' which also updates the attributed count through Rafraichir_ComptTotaux while planning.
        ' Otherwise only the attributed count is refreshed.
        If OBase.ModAll And OBase.My_Settings_OptaVAD Or
            Not OBase.ModAll And OBase.My_Settings_OptyVAD Then
            Rafraichir_GroupeMAD()
        Else
            Rafraichir_CptAttribués()
        End If

    End Sub

    ''' <summary>
    ''' A shorter sequence than Rafraichir_GroupeMAD: available counts, spinners, remaining-to-fill
    ''' labels, then ParfaitEcart. It has no totals refresh and no Che button recolouring.
    ''' </summary>
    Public Sub Actua_BloqLin()
        Rafraichir_VacADispo_Depend()   'version sans double MADVis (cf bug VAD Restantes A Distribuer Clôture via transf Dgt Vers Dgt)
        Montrer_AllUpDoV()
        Montrer_AllRestAPourv()
        Rafraichir_ParfaitEcart()

    End Sub

    ''' <summary>
    ''' Does nothing outside planning. The active mode's INIT_AllReqPourCyc is called once before
    ''' the loop, so every column read by Montrer_RestAPourv comes after it. Each inner call sets
    ''' SaisieActive back to True on exit, so the flag is False again only from the start of the
    ''' next column.
    ''' </summary>
    Public Sub Montrer_AllRestAPourv()
        If EstPlanif Then
            SaisieActive = False
            If OBase.ModAll Then
                BBase.KlsAll.INIT_AllReqPourCyc()
            Else
                BBase.KlsYll.INIT_AllReqPourCyc()
            End If
            For No As Integer = 0 To Klsvac.RangDerAct
                Montrer_RestAPourv(No)
            Next
            SaisieActive = True
        End If
    End Sub
#End Region

#Region "Fonctions d'affichage des AttMax"
    Public Sub Rafraichir_AllUpDoV()
        ' FDgtPrime picks how column numbers map to UpDo_MAD: directly (_1) or through
        ' IndexCombAcq (_2).
        If My.Settings.FDgtPrime Then
            Rafraichir_AllUpDoV_1()
        Else
            Rafraichir_AllUpDoV_2()
        End If

    End Sub
    ''' <summary>
    ''' Puts each acquired column's maximum into the spinner found through IndexCombAcq:
    ''' MaxAptParPln in ModAll, MaxAptParCyc otherwise. Unacquired columns keep their value, and
    ''' nothing happens outside planning.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV_2()
        If EstPlanif Then
            SaisieActive = False
            If OBase.ModAll Then
                For No As Integer = 0 To Klsvac.RangDerAct
                    If DgtId.VakApt(No).AcqPourPln Then
                        UpDo_MAD(IndexCombAcq(No)).Value = DgtId.VakApt(No).MaxAptParPln
                    End If
                Next
            Else
                For No As Integer = 0 To Klsvac.RangDerAct
                    If DgtId.VakApt(No).AcqPourCyc Then
                        UpDo_MAD(IndexCombAcq(No)).Value = DgtId.VakApt(No).MaxAptParCyc
                    End If
                Next
            End If
            SaisieActive = True
        End If
    End Sub
    ''' <summary>
    ''' Same as Rafraichir_AllUpDoV_2, except that spinner No is written directly.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV_1()
        If EstPlanif Then
            SaisieActive = False
            If OBase.ModAll Then
                For No As Integer = 0 To Klsvac.RangDerAct
                    If DgtId.VakApt(No).AcqPourPln Then
                        UpDo_MAD(No).Value = DgtId.VakApt(No).MaxAptParPln
                    End If
                Next
            Else
                For No As Integer = 0 To Klsvac.RangDerAct
                    If DgtId.VakApt(No).AcqPourCyc Then
                        UpDo_MAD(No).Value = DgtId.VakApt(No).MaxAptParCyc
                    End If
                Next
            End If
            SaisieActive = True
        End If
    End Sub
#End Region

#Region "Fonctions d'affichage des Comptages MAD [Maxi d'Attributions Dispo]"
    'cf que ces 2 fonctions EN ATTENDANT FONCTIONS RAFRAICHISSEMENT VRAIMENT ADEQUATES
    Public Sub Rafraichir_AllCpt_MAD()
        ' Dispatches on FDgtPrime in the same way as Rafraichir_AllUpDoV; both variants do nothing
        ' outside planning.
        If My.Settings.FDgtPrime Then
            Rafraichir_AllCpt_MAD_1()
        Else
            Rafraichir_AllCpt_MAD_2()
        End If
    End Sub
    ''' <summary>
    ''' Skips columns with no IndexCombAcq slot (-1). For the others, the MAD count is refreshed
    ''' before the zone VAD count, the reverse of the _1 variant.
    ''' </summary>
    Public Sub Rafraichir_AllCpt_MAD_2()
        If EstPlanif Then
            For NoVac As Integer = 0 To Klsvac.RangDerAct
                If IndexCombAcq(NoVac) > -1 Then 'Risque Acq En Alim && Ajouté Pour
                    Rafraichir_Cpt_MAD_2(NoVac, IndexCombAcq(NoVac))
                    Rafraichir_Cpt_VADZon_2(NoVac, IndexCombAcq(NoVac))
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every column from 0 to RangDerAct is refreshed, zone VAD count first, then MAD count.
    ''' </summary>
    Public Sub Rafraichir_AllCpt_MAD_1()
        If EstPlanif Then
            For No As Integer = 0 To Klsvac.RangDerAct
                Rafraichir_Cpt_VADZon_1(No)
                Rafraichir_Cpt_MAD_1(No)
            Next
        End If
    End Sub
#End Region

#Region "Affichage du compteur des VACs attribuées"
    ''' <summary>
    ''' Copies the button's colours onto the counter label, so it must run after
    ''' Montrer_BttnAttribuées has set them.
    ''' </summary>
    Private Sub Colorer_LblCptAttribués()
        '30/06/2021: une meilleure identification des deux modes CUMUL et ReinAuto)
        LblCptAttribués.BackColor = BttnAttribuées.BackColor
        LblCptAttribués.ForeColor = BttnAttribuées.ForeColor
    End Sub
    ''' <summary>
    ''' Sets the text and colours of BttnAttribuées from ChoixZone and the active mode. Texts go in
    ''' pairs: v1 or v2 for 0 and 1, v3 for 2, v4 for 3 and 4, v5 for 5 and 6. The partial-cycle
    ''' colour is used for cases 0, 3 and 5, and only when a partial cycle exists.
    ''' </summary>
    Private Sub Montrer_BttnAttribuées()

StayInSelect:
        With BttnAttribuées
            If OBase.ModAll Then
                ' As in Rafraichir_VAttribs, cases 1, 4 and 6 are skipped without a partial cycle
                ' by writing 2, 5 or 0 into ChoixZone. These are the same jumps, so the button and
                ' the attribution labels agree on the zone shown.
                Select Case ChoixZone
                    Case 0  'lignée du cycle partiel, et motrant les retenus 
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.MorfDGT_BttnAttribués_v2_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            .Text = LBase.MorfDGT_BttnAttribués_v1_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 1  'lignée du cycle partiel [, hors zone], ttes colonnes
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.MorfDGT_BttnAttribués_v1_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ChoixZone = 2
                            GoTo StayInSelect
                        End If
                    Case 2  'lignée de la zone
                        .Text = LBase.FormDGT_BttnAttribués_v3_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                    Case 3  'lignée de la zone, motrant les retenus
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 4  'totaux par cycle
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ChoixZone = 5
                            GoTo StayInSelect
                        End If
                    Case 5
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 6  'ligne des totaux par cycle 
                        If KlsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ChoixZone = 0
                            GoTo StayInSelect
                        End If
                End Select
            Else
                ' The Yll side mirrors the ModAll side, using the Yll and CopModY colours.
                Select Case ChoixZone
                    Case 0  'lignée du cycle partiel, et motrant les retenus 
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.MorfDGT_BttnAttribués_v2_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.MorfDGT_BttnAttribués_v1_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 1  'lignée du cycle partiel [, hors zone], ttes colonnes
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.MorfDGT_BttnAttribués_v1_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 2
                            GoTo StayInSelect
                        End If
                    Case 2  'lignée de la zone
                        .Text = LBase.FormDGT_BttnAttribués_v3_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                    Case 3  'lignée de la zone, motrant les retenus
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 4  'totaux par cycle
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 5
                            GoTo StayInSelect
                        End If
                    Case 5
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 6  'ligne des totaux par cycle 
                        If KlsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 0
                            GoTo StayInSelect
                        End If
                End Select
            End If
        End With
    End Sub
    Public Sub Rafraichir_BttnAttribuées()

        ' Button first, then label, because the label copies the button's colours.
        Montrer_BttnAttribuées()      'bug[ ?]: qd btt "Attribuées" avait le choix "Restantes A Pourv" à False, et qu'on le passe à True, ça n'en a pas tenu compte (et si intervertit, ça marchait)
        Colorer_LblCptAttribués() 'à mettre ici car a un impact ds QlsClr.ThèmEnCours.FCoulFormBttnAttribuéesZoneSelAptTotal
    End Sub
    Private Sub BttnAttribuées_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnAttribuées.Click
        ' Each click advances ChoixZone by one and wraps after 6. Without a partial cycle, the
        ' refresh below moves skipped values on, so the visible sequence is 0, 2, 3, 5 and back to
        ' 0. For example, 0 clicks to 1, which Montrer_BttnAttribuées turns into 2; 3 clicks to 4,
        ' turned into 5; and 5 clicks to 6, turned into 0.
        ChoixZone = ChoixZone + 1

        If ChoixZone > 6 Then ChoixZone = 0


        ' The button refresh runs first, so ChoixZone is already normalised when the labels and
        ' the count are recomputed.
        Rafraichir_BttnAttribuées()
        Rafraichir_AllVAttribs()
        Rafraichir_CptAttribués()
    End Sub
#End Region

    Public Sub Rafraichir_Bttn_Che()
        ' Asks MorfAnt in ModAll, or MorfYnt otherwise, to recolour its Che button; nothing
        ' happens if that reference is Nothing.
        If OBase.ModAll Then
            If Not MorfAnt Is Nothing Then MorfAnt.Colorer_Bttn_Che()
        Else
            If Not MorfYnt Is Nothing Then MorfYnt.Colorer_Bttn_Che()
        End If
    End Sub
End Class
