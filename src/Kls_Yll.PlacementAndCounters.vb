Partial Module BBase

    Partial Public Class Kls_ALL

        Public CAllDep As Boolean

#Region "MaJ Compteurs LLcPln"
        ''' <summary>
        ''' Needs col &gt;= 1 because it reads the previous column.
        ''' </summary>
        Public Sub CalculCompt_r(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + Klsvac.LstVak(VidApt).HTCompta
        End Sub

        ''' <summary>
        ''' Running total along a line; an external cell hidden by AffichExt, or an unavailable cell
        ''' hidden by AfficheCP, adds nothing and carries the previous total forward.
        ''' </summary>
        Public Sub CalculCompt_m(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            Dim Apport As Integer = Klsvac.LstVak(VidApt).HTCompta
            If AffichExt = False And LLcPln(col, lin).Externe = True _
                Or AfficheCP = False And LLcPln(col, lin).DDispo = False Then Apport = 0
            If col = 0 Then
                LLcPln(col, lin).ComptT = Apport
            Else
                LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + Apport
            End If
        End Sub

        ''' <summary>
        ''' Same rule as CalculCompt_m, written into CptTry; the grid totals are left untouched.
        ''' </summary>
        Public Sub CalculCompt_Try(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            Dim Apport As Integer = Klsvac.LstVak(VidApt).HTCompta
            If AffichExt = False And LLcPln(col, lin).Externe = True _
                Or AfficheCP = False And LLcPln(col, lin).DDispo = False Then Apport = 0
            If col = 0 Then
                CptTry(col, lin) = Apport
            Else
                CptTry(col, lin) = CptTry(col - 1, lin) + Apport
            End If
        End Sub

        Public Sub MAJLin_Compt(ByVal Lin As Integer)
            For x As Integer = 0 To ColMaxAll
                CalculCompt_m(x, Lin, LLcPln(x, Lin).IdTask)
            Next
        End Sub

        Public Sub MAJALL_Compt()
            For Li As Integer = 0 To LiDAllMax - 1
                MAJLin_Compt(Li)
            Next
        End Sub

        ''' <summary>
        ''' Inside PremKoall..DernKoall, available cells take the trial task from SolTry and
        ''' unavailable ones take LLcNoDisp. Outside that range, the stored task is used.
        ''' </summary>
        Public Sub MAJALL_ComptTry()
            For Li As Integer = 0 To LiDAllMax - 1
                For Co As Integer = 0 To PremKoall - 1
                    CalculCompt_Try(Co, Li, LLcPln(Co, Li).IdTask)
                Next
                For Ck As Integer = PremKoall To DernKoall
                    If LLcPln(Ck, Li).DDispo Then
                        CalculCompt_Try(Ck, Li, SolTry.KolPln(Ck, Li))
                    Else
                        CalculCompt_Try(Ck, Li, LLcNoDisp(Ck, Li))
                    End If
                Next
                For Ck As Integer = DernKoall + 1 To ColMaxAll
                    CalculCompt_Try(Ck, Li, LLcPln(Ck, Li).IdTask)
                Next
            Next
        End Sub
#End Region

#Region "Contrôle Compteurs"
        ''' <summary>
        ''' Minutes worked on the day (block of EcarKren slots) holding Col, read from the
        ''' cumulative ComptT.
        ''' </summary>
        Private Function CptDuJour(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim DebJour As Integer = Col - Col Mod EcarKren
            Dim FinJour As Integer = DebJour + EcarKren - 1
            If DebJour > 0 Then Return LLcPln(FinJour, Lin).ComptT - LLcPln(DebJour - 1, Lin).ComptT
            Return LLcPln(FinJour, Lin).ComptT
        End Function

        ''' <summary>
        ''' Counts the worked slots directly after Col in the same day, with the same rule as
        ''' ConsecEnAmont.
        ''' </summary>
        Private Function ConsecEnAval(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim Cpt As Integer = 1, Ok As Boolean
            While (Col + Cpt) Mod EcarKren > 0 And Col + Cpt <= ColMaxAll
                With LLcPln(Col + Cpt, Lin)
                    Ok = False
                    If .IdTask = Klsvac.Id_TouVa And .DDispo And .Planif Then Ok = CrenOccu_PourConsec(Col + Cpt, Lin)
                    If (.IdTask <> Klsvac.Id_TouVa Or Ok) AndAlso .DDispo AndAlso .Planif Then Cpt = Cpt + 1 Else Exit While
                End With
            End While
            Return Cpt - 1
        End Function

        ''' <summary>
        ''' Silent test of NouVid at (Col, Lin): daily maximum, then consecutive slots. On refusal
        ''' RefOfBloc tells why: 0 for the daily maximum, 2 for consecutive slots.
        ''' </summary>
        Public Function ComptColOk_r(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim TaVacOld As Integer = LLcPln(Col, Lin).IdTask
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1
            LLcPln(Col, Lin).IdTask = NouVid

            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
            With LLcPln(Col, Lin)
                ComptColOk_r = CptDuJour(Col, Lin) <= KlsBlq.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin)
            End With

            If ComptColOk_r Then
                If NouVid <> Klsvac.Id_TouVa Then
                    ComptColOk_r = ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 <= Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec
                    If Not ComptColOk_r Then RefOfBloc = 2
                End If
            Else
                RefOfBloc = 0
            End If

            LLcPln(Col, Lin).IdTask = TaVacOld
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function

        ''' <summary>
        ''' On the last slot of a day: the day, NouVid included, must reach the daily minimum.
        ''' </summary>
        Public Function ComptColOk_r_MinJour(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            If NouVid = Klsvac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask
            Dim DebJour As Integer = Col - Col Mod EcarKren
            Dim Cpt As Integer = Klsvac.LstVak(NouVid).HTCompta
            If Col > DebJour Then
                Cpt += LLcPln(Col - 1, Lin).ComptT
                If DebJour > 0 Then Cpt -= LLcPln(DebJour - 1, Lin).ComptT
            End If
            With LLcPln(Col, Lin)
                Return Cpt >= KlsBlq.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin)
            End With
        End Function

        ''' <summary>
        ''' On the last planned column before the day end: the day, NouVid and the tasks already
        ''' placed after Col included, must reach the daily minimum.
        ''' </summary>
        Public Function ComptColOk_r_MinJourPlus(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim TaVacOld As Integer = LLcPln(Col, Lin).IdTask
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1
            If NouVid = Klsvac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask
            LLcPln(Col, Lin).IdTask = NouVid
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
            With LLcPln(Col, Lin)
                ComptColOk_r_MinJourPlus = CptDuJour(Col, Lin) >= KlsBlq.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin)
            End With
            LLcPln(Col, Lin).IdTask = TaVacOld
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function

        ''' <summary>
        ''' Counts breaches instead of showing them: DéfJ daily maximum, DéfO consecutive slots.
        ''' The counters are only incremented, so the caller zeroes them. ComptT is read as it
        ''' stands.
        ''' </summary>
        Public Function ComptColOk_v(ByVal Col As Integer, ByVal Lin As Integer, ByRef DéfJ As Integer, ByRef DéfO As Integer) As Boolean
            ComptColOk_v = True
            With LLcPln(Col, Lin)
                If CptDuJour(Col, Lin) > KlsBlq.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin) Then DéfJ += 1 : ComptColOk_v = False
            End With
            If ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec Then DéfO += 1 : ComptColOk_v = False
        End Function

        ''' <summary>
        ''' Tests NouVid at (Col, Lin) against the daily maximum and the consecutive-slot limit,
        ''' with a dialog for each breach. The cell's task is put back and the counters rebuilt
        ''' before returning.
        ''' </summary>
        Public Function ComptColOk_m(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            ComptColOk_m = True
            Dim CptJour, TV_less As Integer
            Dim NomPrs As String = Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & "  " & Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1

            Dim SavAfficheCP As Boolean = AfficheCP : AfficheCP = False
            Dim SavAffichExt As Boolean = AffichExt : AffichExt = True

            TV_less = LLcPln(Col, Lin).IdTask : LLcPln(Col, Lin).IdTask = NouVid
            For BoucC = Col - Col Mod EcarKren To FinJour : CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next

            'Test MAX JOURNALIER
            CptJour = CptDuJour(Col, Lin)
            With LLcPln(Col, Lin)
                If CptJour > KlsBlq.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin) Then
                    MonDial_Ok(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.Le_compteur_journalier_v1_Txt _
                               & MnsEnString(CptJour) & "  >  " & MnsEnString(KlsBlq.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin)), "", EmOrang())
                    ComptColOk_m = False
                End If
            End With

            'Dépassé par le Consécutif
            If NouVid <> Klsvac.Id_TouVa Then
                If ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec Then
                    MonDial_Ok_Sign(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.La_lim_des_jours_travaillées_Txt,
                                "💡", LBase.Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang())
                    ComptColOk_m = False
                End If
            End If

            LLcPln(Col, Lin).IdTask = TV_less : AfficheCP = SavAfficheCP : AffichExt = SavAffichExt
            For BoucC = Col - Col Mod EcarKren To ColMaxAll : CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function
#End Region

#Region "Prescriptions"
        Private Function TotAttribPourCol(ByVal col As Integer, ByVal UnVid As Integer) As Integer
            Dim nbAttribBis As Integer = 0
            For Bou = 0 To LiDAllMax - 1
                With LLcPln(col, Bou)
                    If .IdTask = UnVid Then
                        If .Planif And (.DDispo And Not (.Forced And .Externe)) Or .Forced And Not .Externe Then nbAttribBis += 1
                    End If
                End With
            Next
            Return nbAttribBis
        End Function

        Private Function TotAttribNonForced(ByVal col As Integer, ByVal UnVid As Integer) As Integer
            Dim nbAttrib As Integer = 0
            For Bou = 0 To LiDAllMax - 1
                With LLcPln(col, Bou)
                    If .IdTask = UnVid Then
                        If .Planif And .DDispo And Not .Forced Then nbAttrib += 1
                    End If
                End With
            Next
            Return nbAttrib
        End Function

        Private Function ReqParGntDef(ByVal Col As Integer, ByVal UnVid As Integer) As Integer
            ReqParGntDef = 0
            For BouclV = 0 To Klsgnt.lstGnt(IdGnt_Col(Col)).NbrDeReq - 1
                If Klsgnt.lstGnt(IdGnt_Col(Col)).PrsReq(BouclV).NomReq = Klsvac.LstVak(UnVid).NomVac Then ReqParGntDef += 1
            Next
        End Function

        Public Sub RestitAptAPrs(ByVal col As Integer, ByVal Lin As Integer)
            Dim Nbr_Apt As Integer = 0
            For Bou = 0 To PrsPln(col).Count - 1
                If PrsPln(col)(Bou) = LLcPln(col, Lin).IdTask Then Nbr_Apt += 1
            Next
            Dim nbRe As Integer = ReqParGntDef(col, LLcPln(col, Lin).IdTask)
            If Nbr_Apt < nbRe AndAlso TotAttribPourCol(col, LLcPln(col, Lin).IdTask) <= nbRe Then
                PrsPln(col).Add(LLcPln(col, Lin).IdTask)
            End If
        End Sub

        Public Function StillReq(ByVal col As Integer, ByVal IdTask As Integer) As Boolean
            Return TotAttribNonForced(col, IdTask) <= ReqParGntDef(col, IdTask)
        End Function

        Public Sub RemoveForced(ByVal col As Integer, ByVal Lin As Integer)
            Dim Nbr_Apt As Integer = 0
            With LLcPln(col, Lin)
                If .Forced And Not .Externe Then
                    For Bou = 0 To PrsPln(col).Count - 1
                        If PrsPln(col)(Bou) = .IdTask Then Nbr_Apt += 1
                    Next
                    Dim nbRe As Integer = ReqParGntDef(col, .IdTask)
                    If TotAttribPourCol(col, .IdTask) <= nbRe Or Nbr_Apt > 0 Then PrsPln(col).Remove(.IdTask)
                End If
            End With
        End Sub

        Public Function NoDependFromExt(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            With PlnExt(Col, Lin) : Return .IdTask = Klsvac.Id_TouVa And .DDispo : End With
        End Function
#End Region

#Region "Mesures sur Zone"
        ''' <summary>
        ''' True when slot Col holds a task or is covered by an earlier task of its day.
        ''' </summary>
        Private Function CrenOccupé(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            With LLcPln(Col, Lin)
                Return .DDispo And .Planif And (.IdTask <> Klsvac.Id_TouVa OrElse CrenOccu_PourConsec(Col, Lin))
            End With
        End Function

        ''' <summary>
        ''' Longest run of idle available slots within a day over the zone. Strict counts only the
        ''' runs that follow a worked slot of the same day.
        ''' </summary>
        Private Function MaxTouVa(ByVal Lin As Integer, ByVal Strict As Boolean) As Integer
            Dim MaxTemp, CptTemp As Integer, Travail As Boolean
            For Col As Integer = PremKoall To DernKoall
                If Col Mod EcarKren = 0 Or Col = PremKoall Then CptTemp = 0 : Travail = False
                If CrenOccupé(Col, Lin) Or Not LLcPln(Col, Lin).DDispo Then
                    CptTemp = 0 : Travail = True
                Else
                    If Travail Or Not Strict Then CptTemp += 1
                    If CptTemp > MaxTemp Then MaxTemp = CptTemp
                End If
            Next
            Return MaxTemp
        End Function

        Public Function MaxDeTouVa_SurZon(ByVal Lin As Integer) As Integer
            Return MaxTouVa(Lin, False)
        End Function

        Public Function MaxDeTouVaStrict_SurZon(ByVal Lin As Integer) As Integer
            Return MaxTouVa(Lin, True)
        End Function

        ''' <summary>
        ''' Longest run of worked slots within a day over the zone.
        ''' </summary>
        Public Function MaxDeCrenConsec_SurZon(ByVal Lin As Integer) As Integer
            Dim MaxTemp, CptTemp As Integer
            For Col As Integer = PremKoall To DernKoall
                If Col Mod EcarKren = 0 Or Col = PremKoall Then CptTemp = 0
                If CrenOccupé(Col, Lin) Then CptTemp += 1 Else CptTemp = 0
                If CptTemp > MaxTemp Then MaxTemp = CptTemp
            Next
            Return MaxTemp
        End Function

        ''' <summary>
        ''' Largest span in slots, first to last worked slot of a day, over the zone.
        ''' </summary>
        Public Function MaxAmplit_SurZon(ByVal Lin As Integer) As Integer
            Dim MaxTemp, Prem, Dern As Integer
            Prem = -1
            For Col As Integer = PremKoall To DernKoall
                If Col Mod EcarKren = 0 Or Col = PremKoall Then Prem = -1
                If CrenOccupé(Col, Lin) Then
                    If Prem = -1 Then Prem = Col
                    Dern = Col
                    If Dern - Prem + 1 > MaxTemp Then MaxTemp = Dern - Prem + 1
                End If
            Next
            Return MaxTemp
        End Function

        ''' <summary>
        ''' Smallest daily total of the days of the zone that hold work, -1 when there is none.
        ''' </summary>
        Public Function MinJour_SurZon(ByVal Lin As Integer) As Integer
            Dim MinTemp As Integer = -1, CptTemp As Integer, Travail As Boolean
            For Col As Integer = PremKoall To DernKoall
                If Col Mod EcarKren = 0 Or Col = PremKoall Then CptTemp = 0 : Travail = False
                With LLcPln(Col, Lin)
                    If .DDispo And .Planif And .IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(.IdTask).HTCompta : Travail = True
                End With
                If (Col Mod EcarKren = EcarKren - 1 Or Col = DernKoall) And Travail Then
                    If MinTemp = -1 Or CptTemp < MinTemp Then MinTemp = CptTemp
                End If
            Next
            Return MinTemp
        End Function

        ''' <summary>
        ''' Largest daily total for Lin between ColDeb and ColFin. Slots not DDispo add nothing.
        ''' </summary>
        Public Function CptJour_Max(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Dim CptTemp As Integer
            CptJour_Max = 0
            For Col As Integer = ColDeb To ColFin
                If Col Mod EcarKren = 0 Or Col = ColDeb Then CptTemp = 0
                With LLcPln(Col, Lin)
                    If .DDispo And .IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(.IdTask).HTCompta
                End With
                If CptTemp > CptJour_Max Then CptJour_Max = CptTemp
            Next
        End Function

        ''' <summary>
        ''' Largest total of minutes over a run of worked slots within a day, between ColDeb and
        ''' ColFin.
        ''' </summary>
        Public Function MaxHrConsec_SurZon(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Dim CptTemp As Integer
            MaxHrConsec_SurZon = 0
            For Col As Integer = ColDeb To ColFin
                If Col Mod EcarKren = 0 Or Col = ColDeb Then CptTemp = 0
                If CrenOccupé(Col, Lin) Then
                    If LLcPln(Col, Lin).IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(LLcPln(Col, Lin).IdTask).HTCompta
                Else
                    CptTemp = 0
                End If
                If CptTemp > MaxHrConsec_SurZon Then MaxHrConsec_SurZon = CptTemp
            Next
        End Function
#End Region

#Region "Zone"
        ''' <summary>
        ''' Running totals of the zone grid, with the same rule as CalculCompt_m.
        ''' </summary>
        Private Sub CalculCompt_z(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            Dim Apport As Integer = Klsvac.LstVak(VidApt).HTCompta
            If AffichExt = False And LLcZon(col, lin).Externe = True _
                Or AfficheCP = False And LLcZon(col, lin).DDispo = False Then Apport = 0
            If col = 0 Then
                LLcZon(col, lin).ComptT = Apport
            Else
                LLcZon(col, lin).ComptT = LLcZon(col - 1, lin).ComptT + Apport
            End If
        End Sub

        Public Sub MAJZon_Compt()
            For Li As Integer = 0 To LidZonMax - 1
                For Cz As Integer = 0 To ColMaxZon
                    CalculCompt_z(Cz, Li, LLcZon(Cz, Li).IdTask)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Copies cell (col, Lin) of the plan into its zone cell and into the zone block, then
        ''' rebuilds the zone counters of that line from the cell on.
        ''' </summary>
        Public Sub Rafraichir_LLcZon(ByVal col As Integer, ByVal Lin As Integer)
            Rafraichir_LinZon(col, col, Lin)
        End Sub

        Public Sub Rafraichir_LinZon(ByVal colDeb As Integer, ByVal colFin As Integer, ByVal Lin As Integer)
            Dim colorig, figZon As Integer
            figZon = LinZon(Lin)
            For BoucCol = colDeb To colFin
                colorig = ColZon(BoucCol)
                If colorig > -1 Then
                    'Mise à jour de TabCll en fonction de LLcZon
                    If LLcZon(colorig, figZon).RefCll.IdLin > -1 Then
                        With LLcZon(colorig, figZon).RefCll
                            KlsBlq.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(LLcPln(BoucCol, Lin).IdTask).NomVac : KlsBlq.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(BoucCol, Lin).Forced : KlsBlq.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = LLcPln(BoucCol, Lin).Externe : KlsBlq.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = LLcPln(BoucCol, Lin).DDispo : KlsBlq.ZonBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = LLcPln(BoucCol, Lin).FiltraV
                        End With
                    End If
                    'Mise à jour de LLcZon en fonction de LLcPln
                    With LLcZon(colorig, figZon)
                        .IdTask = LLcPln(BoucCol, Lin).IdTask
                        .Forced = LLcPln(BoucCol, Lin).Forced
                        .Externe = LLcPln(BoucCol, Lin).Externe
                        .DDispo = LLcPln(BoucCol, Lin).DDispo
                        .FiltraV = LLcPln(BoucCol, Lin).FiltraV
                    End With
                End If
            Next
            ' Mise à jours du COMPTEUR
            colorig = -1
            For BoucCol = colDeb To colFin : If colorig < 0 Then colorig = ColZon(BoucCol)
            Next
            If colorig > -1 Then
                For BoucZ = colorig To ColMaxZon
                    CalculCompt_z(BoucZ, figZon, LLcZon(BoucZ, figZon).IdTask)
                Next
            End If
        End Sub

        Public Sub ACTUA_LLcZon()
            For BoucL = 0 To LiDAllMax - 1 : Rafraichir_LinZon(0, ColMaxAll, BoucL) : Next
        End Sub
#End Region

#Region "Orbitales et Correspondants"
        Public Sub OrbitAll()
            For L As Integer = 0 To LiDAllMax - 1
                CptVisOtt_EstCompOtt(L)
            Next
            Zérotage = False
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            PreColRet = PreColOtt
            DerColRet = DerColOtt
            ' When the current combination is today's one, the working range starts and ends at
            ' today's column. Otherwise it starts and ends at PreColOtt.
            If KlsBlq.IdCombOttEnCours = CyclADispPourMorf - PostCyclePourMorf Then
                PremKoall = ColAuj
                DernKoall = PremKoall
            Else
                PremKoall = PreColOtt
                DernKoall = PreColOtt
            End If
            OldPremKoall = PremKoall
            OldDernKoall = DernKoall
        End Sub

        Public Sub Retirer_Corr(ByVal Nom As String, ByVal Prenom As String)
            For Li As Integer = 0 To LiDAllMax - 1
                If String.Equals(Klsdgt.lstDgt(IdDgt_Lin(Li)).NomCoD, Nom.Trim(" "c)) And String.Equals(Klsdgt.lstDgt(IdDgt_Lin(Li)).PrenomCoD, Prenom.Trim(" "c)) Then
                    If Klsdgt.Modif_Corr(Klsdgt.lstDgt(IdDgt_Lin(Li)), "", "") Then
                        Klsdgt.Enreg_EltDgt(IdDgt_Lin(Li))
                    End If
                End If
            Next
        End Sub
#End Region

#Region "Remise en All"
        ''' <summary>
        ''' Rebuilds the grid from the daily blocks. Column x is slot x Mod EcarKren of day
        ''' x \ EcarKren after Jour_Col0, at hour PremKren + x Mod EcarKren. Each person found in at
        ''' least one block gets a line, in Klsdgt.lstDgt order.
        ''' </summary>
        Public Sub MisEnAll()
            Dim IL, IdP, NewLi As Integer
            Dim PremColSet(ColMaxAll) As Boolean
            Dim TrouvLign, TrouvCll As Boolean

            ' Any running background task is stopped before the grids are rebuilt.
            If TachEnCours Then TacheDeFond_Close()

            For x As Integer = 0 To ColMaxAll
                IndexHeure(x) = PremKren + x Mod EcarKren
                Hrs_Pln(x) = KlsBlq.Jour_Col0.AddDays(x \ EcarKren).AddHours(IndexHeure(x))
                IndexBloc(x) = KlsBlq.IndexTabBlc(Hrs_Pln(x))
            Next

            For Each Din As Stk_Dgt In Klsdgt.lstDgt
                TrouvLign = False
                For Col As Integer = 0 To ColMaxAll
                    ' IL is looked up on the first slot of each day and kept for the other slots,
                    ' because a whole day comes from one block.
                    If Col Mod EcarKren = 0 Then IL = KlsBlq.TabBlc(IndexBloc(Col)).Contient(Din)
                    If IL > -1 Then
                        LLcPln(Col, NewLi).Init(KlsBlq.TabBlc(IndexBloc(Col)).TabCll(IndexHeure(Col), IL), Col, NewLi)
                        LLcPln(Col, NewLi).Planif = True
                        TrouvLign = True
                        ' IdGnt_Col takes the RanGnt of the first planned person in each column,
                        ' else the hour index, as for a column where nobody is planned.
                        If Not PremColSet(Col) Then
                            IdP = KlsBlq.TabBlc(IndexBloc(Col)).TabCll(IndexHeure(Col), IL).RanGnt
                            If IdP < Klsgnt.lstGnt.Count Then IdGnt_Col(Col) = IdP Else IdGnt_Col(Col) = IndexHeure(Col)
                            PremColSet(Col) = True
                        End If
                    Else
                        Cll_Vide.Coord.Init(IndexHeure(Col), IL, IndexBloc(Col))
                        LLcPln(Col, NewLi).Init(Cll_Vide, Col, NewLi)
                    End If
                Next
                If TrouvLign Then
                    IdDgt_Lin(NewLi) = Klsdgt.Index_LstDgt(Din.NomDgt, Din.PrenomDgt)
                    ' A person no longer in lstDgt leaves the row to the next one.
                    If IdDgt_Lin(NewLi) > -1 Then NewLi += 1
                End If
            Next
            LiDAllMax = NewLi

            INIT_BackSol() : TrouvCll = False
            For L As Integer = 0 To LiDAllMax - 1
                If DgtLib(L) Then
                    If LinAllBloqued(L) Then DgtLib(L) = False
                Else
                    ' On a line not free, every available unforced cell stops being free. TrouvCll
                    ' tells whether the cell being edited was among them.
                    For C As Integer = DebColAll To FinColAll
                        If Not LLcPln(C, L).Forced And LLcPln(C, L).DDispo Then
                            LLcPln(C, L).LLibre = False
                            If Not TrouvCll Then TrouvCll = ColCellEC = C And LinCellEC = L
                        End If
                    Next
                End If
                DgtRen(L) = Klsdgt.lstDgt(IdDgt_Lin(L)).ARenfort
            Next

            If AllDependMustbeCalled Then AllDepend()

            ' Merges the linked cells of other plannings. A linked task on two available cells is
            ' forced in as external; an unavailable side makes the local cell unavailable and
            ' unforced with the linked task. NbAnn counts the local tasks overwritten.
            Dim NbAnn As Integer = 0
            For L As Integer = 0 To LiDAllMax - 1
                If OneDepActive(L) Then
                    For C As Integer = 0 To ColMaxAll
                        With PlnExt(C, L)
                            If .Liée Then
                                If .DDispo And LLcPln(C, L).DDispo Then
                                    If .IdTask <> Klsvac.Id_TouVa Then
                                        If LLcPln(C, L).IdTask <> Klsvac.Id_TouVa Then NbAnn += 1
                                        LLcPln(C, L).Forced = True
                                        LLcPln(C, L).Externe = True
                                        LLcPln(C, L).IdTask = .IdTask
                                    End If
                                Else
                                    If LLcPln(C, L).IdTask <> Klsvac.Id_TouVa Then NbAnn += 1
                                    LLcPln(C, L).Forced = False
                                    LLcPln(C, L).Externe = False
                                    LLcPln(C, L).DDispo = False
                                    LLcPln(C, L).IdTask = .IdTask
                                End If
                            End If
                        End With
                    Next
                End If
            Next
            If NbAnn > 0 Then
                MonDial_Ok("", MessageDepend(NbAnn), "  ➪  " & Pensez_à_enregistrer_Txt & OuBien_Txt & "  ➪  " & FormALL_Plantempo_Txt, Ico_EnregistrAll)
            End If

            For C As Integer = 0 To ColMaxAll
                If Not PremColSet(C) Then IdGnt_Col(C) = IndexHeure(C)
                ' The person lists are created once; a later rebuild clears only PrsTry.
                If PrsPln(C) Is Nothing Then
                    PrsPln(C) = New List(Of Integer) : PrsTry(C) = New List(Of Integer) : LastPrs(C) = New List(Of Integer)
                Else
                    PrsTry(C).Clear()
                End If
            Next
            If BasePrs Is Nothing Then BasePrs = New List(Of Integer) : ResuPrs = New List(Of Integer)
            If CombisSelect Is Nothing Then CombisSelect = New List(Of List(Of Integer))
            If PrsMix Is Nothing Then PrsMix = New List(Of Integer)
            If DesKolMix Is Nothing Then DesKolMix = New List(Of List(Of Integer))

            Klsdgt.SupprimCorr_DesNonPlanif()

            If MorfLLa IsNot Nothing Then If TrouvCll Then MorfLLa.Rafraichir()

            ' Trial and temporary states are reset: the grid now reflects only the stored blocks.
            ReMiser = False
            Plantempo = False
            SolutEnCours = False
            LastFlexInOne = FlexInOne()
            OptAnalyseBlocAll = False
        End Sub

        ''' <summary>
        ''' Loads into ZonExt the cells linked from other plannings for the zone lines, as
        ''' AllDepend does for the full grid.
        ''' </summary>
        Public Sub ZonDepend()
            Dim L, Dep As Integer
            Dim NomFi As String
            Dim LstDp As New List(Of Stk_Aff)
            Dim DpaVac(ColMaxZon, 20) As String
            CAllDep = True
            ZonDependMustbeCalled = False
            For LZ As Integer = 0 To LidZonMax - 1
                ZonDepActive(LZ) = False
                For C As Integer = 0 To ColMaxZon
                    ZonExt(C, LZ).Init()
                Next
                ' When the task list has changed, task names are saved and mapped back by name
                ' afterwards, so the indexes follow the new list.
                If FiVakHasChanged Then
                    For C As Integer = 0 To ColMaxZon
                        DpaVac(C, LZ) = Klsvac.LstVak(LLcZon(C, LZ).IdTask).NomVac
                    Next
                End If

                L = IdDgt_Linz(LZ)
                For n As Integer = 0 To 4
                    With Klsdgt.lstDgt(L)
                        ' Each linked file is kept once; links to this session are skipped.
                        If .Depend(n).Active And .Depend(n).Chemin.Trim <> RepDeSession Then
                            If Not ExistDansLstDep(LstDp, .Depend(n)) Then
                                Dim Elem As New Stk_Aff
                                Elem.Init(.Depend(n).NomAff, .Depend(n).Chemin, .Depend(n).Active)
                                LstDp.Add(Elem)
                            End If
                        End If
                    End With
                Next
            Next
            If FiVakHasChanged Then
                For LZ As Integer = 0 To LidZonMax - 1
                    For C As Integer = 0 To ColMaxZon
                        LLcZon(C, LZ).IdTask = Klsvac.Index_LstVak(DpaVac(C, LZ).Trim)
                    Next
                Next
            End If

            For Each Itm As Stk_Aff In LstDp
                NomFi = Itm.Chemin.Trim & Itm.NomAff.Trim & Extens_FiBlq
                ' A linked file that does not exist is skipped without any message.
                If My.Computer.FileSystem.FileExists(NomFi) Then
                    Dim KBDep As New Kls_Blc(NomFi, True)
                    KBDep.InitPourZon(Itm.NomAff.Trim)
                    For LZ As Integer = 0 To LidZonMax - 1
                        L = IdDgt_Linz(LZ)
                        With Klsdgt.lstDgt(L)
                            If .DepActive(Itm) Then
                                ZonDepActive(LZ) = True
                                For C As Integer = 0 To ColMaxZon
                                    ' The sector is looked up on the first slot of each day and
                                    ' kept for the other slots, as in AllDepend.
                                    If C Mod EcarKren = 0 Then Dep = KBDep.ZonBlc(ZIndexBloc(C)).Contient(Klsdgt.lstDgt(L))
                                    If Dep > -1 And LLcZon(C, LZ).Planif Then
                                        ' An earlier link keeps its value unless its cell is
                                        ' still empty or unavailable.
                                        If ZonExt(C, LZ).IdTask = Klsvac.Id_TouVa Or Not ZonExt(C, LZ).DDispo Then
                                            ZonExt(C, LZ).Init_FromCllExt(KBDep.ZonBlc(ZIndexBloc(C)).TabCll(ZIndexHeure(C), Dep))
                                        End If
                                    End If
                                Next
                            End If
                        End With
                    Next
                    KBDep.Close()
                End If
            Next
            CAllDep = False
        End Sub

        ''' <summary>
        ''' Builds the zone grid LLcZon from the zone blocks, one row for each line of the full
        ''' grid found there, so MisEnAll must have set IdDgt_Lin and LiDAllMax first. Zone
        ''' columns follow the same slot layout as the plan, from Jour_ColZ0.
        ''' </summary>
        Public Sub EtaNoAll()
            Dim NewLi, LidIl As Integer
            Dim Lig As Stk_Dgt
            Dim TrouvLign As Boolean
            For x As Integer = 0 To ColMaxZon
                ZIndexHeure(x) = PremKren + x Mod EcarKren
                Hrs_Zon(x) = KlsBlq.Jour_ColZ0.AddDays(x \ EcarKren).AddHours(ZIndexHeure(x))
                ZIndexBloc(x) = KlsBlq.IndexZonBlc(Hrs_Zon(x))
            Next
            For Li As Integer = 0 To LiDAllMax - 1
                Lig = Klsdgt.lstDgt(IdDgt_Lin(Li))
                TrouvLign = False
                For C As Integer = 0 To ColMaxZon
                    LidIl = KlsBlq.ZonBlc(ZIndexBloc(C)).Contient(Lig)
                    If LidIl > -1 Then
                        LLcZon(C, NewLi).Init(KlsBlq.ZonBlc(ZIndexBloc(C)).TabCll(ZIndexHeure(C), LidIl), C, NewLi)
                        LLcZon(C, NewLi).Planif = True
                        TrouvLign = True
                    Else
                        Cll_Vide.Cren = Hrs_Zon(C)
                        LLcZon(C, NewLi).Init(Cll_Vide, C, NewLi)
                    End If
                Next
                If TrouvLign Then
                    IdDgt_Linz(NewLi) = Klsdgt.Index_LstDgt(Lig.NomDgt, Lig.PrenomDgt)
                    If IdDgt_Linz(NewLi) > -1 Then NewLi += 1
                End If
            Next
            ' LidZonMax must be set before ZonDepend runs, because that routine loops over it.
            LidZonMax = NewLi

            If ZonDependMustbeCalled Then ZonDepend()

            ' Same merge rule as for the full grid, without counting overwritten cells.
            For L As Integer = 0 To LidZonMax - 1
                If ZonDepActive(L) Then
                    For C As Integer = 0 To ColMaxZon
                        With ZonExt(C, L)
                            If .Liée Then
                                If .DDispo And LLcZon(C, L).DDispo Then
                                    If .IdTask <> Klsvac.Id_TouVa Then
                                        LLcZon(C, L).Forced = True
                                        LLcZon(C, L).Externe = True
                                        LLcZon(C, L).IdTask = .IdTask
                                    End If
                                Else
                                    LLcZon(C, L).Forced = False
                                    LLcZon(C, L).Externe = False
                                    LLcZon(C, L).DDispo = False
                                    LLcZon(C, L).IdTask = .IdTask
                                End If
                            End If
                        End With
                    Next
                End If
            Next
        End Sub
#End Region

#Region "MaJ Cellule"
        ''' <summary>
        ''' Places NouVid in (Col, Lin) and returns whether it was accepted. Clearing a cell, or
        ''' writing to an unavailable one, needs no check. A task whose slots cannot be taken
        ''' (CrenPasPoss, as in INV_LLCLL) is refused outright. CellDep_Externe marks a placement
        ''' made as external: it suppresses the warnings and, once accepted, leaves the cell
        ''' forced. PrsPln(Col) is rebuilt at the end whatever the outcome.
        ''' </summary>
        Public Function MAJ_LLCLL(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer, ByVal CellDep_Externe As Boolean) As Boolean
            Dim Accepte, Empeche, EtaitExterne As Boolean
            With LLcPln(Col, Lin)
                EtaitExterne = .Externe
                If .IdTask <> NouVid Then
                    If NouVid = Klsvac.Id_TouVa Or Not .DDispo Then
                        If .DDispo And Not .Forced Then PrsPln(Col).Add(.IdTask)
                        ' A forced cell cleared or overwritten here loses its forced and external
                        ' status.
                        If .Forced Then
                            .Forced = False
                            .Externe = False
                        End If
                        Accepte = True
                    ElseIf Not CrenPasPoss(Col, Lin, NouVid) Then
                        If .SanFiltre(NouVid) Then
                            If (Klsdgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForPln(NouVid) Or Not .CRespect) And Not .Forced Then
                                ' Required only while one unconsumed occurrence is left in PrsPln.
                                If PrsPln(Col).Contains(NouVid) Then
                                    If ComptColOk_m(Col, Lin, NouVid) Then
                                        If EstOffBan(Col, Lin, NouVid) Then Empeche = True Else Accepte = True
                                    Else
                                        Empeche = True
                                        ' Called for the dialog telling the reason.
                                        EstOffBan(Col, Lin, NouVid)
                                    End If
                                Else
                                    If Not CellDep_Externe Then
                                        MonDial_Ok("", "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & LBase.N_est_pas_requise_Txt & Hrs_Pln(Col).ToString("dddd d MMMM yyyy."), "", EmOrang())
                                    End If
                                    ' Or does not short-circuit, so both checks show their dialogs.
                                    Empeche = EstOffBan(Col, Lin, NouVid) Or Not ComptColOk_m(Col, Lin, NouVid)
                                End If
                            Else
                                If Not .Forced Then
                                    If Not CellDep_Externe Then
                                        Dim MsgInad As String = "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & LBase.Ne_convient_pas_pour_Txt & Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & "."
                                        If PrsPln(Col).Contains(NouVid) Then
                                            MonDial_Ok_Sign("", MsgInad, "💡", LBase.Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang())
                                        Else
                                            Dim MsgNonReq As String = "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & LBase.N_est_pas_requise_Txt & Hrs_Pln(Col).ToString("dddd d MMMM yyyy.")
                                            MonDial_Ok("", MsgInad, MsgNonReq, EmoRouge())
                                        End If
                                    End If
                                End If
                                Empeche = EstOffBan(Col, Lin, NouVid) Or Not ComptColOk_m(Col, Lin, NouVid)
                                ' A forced cell takes the task directly only when no rule blocks it.
                                If Not Empeche And .Forced Then Accepte = True
                            End If
                        Else
                            MonDial_Ok("", LBase.Le_filtre_Cellule_empêche_Txt & " [ " & Klsvac.LstVak(NouVid).NomVac & " ]", "", EmOrang())
                        End If

                        If Not Accepte Then
                            ' A forced internal cell is never re-forced here; the user only
                            ' confirms keeping it.
                            If .Forced And Not .Externe Then
                                Accepte = MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question)
                            Else
                                If CellDep_Externe Then
                                    If Empeche Then
                                        Accepte = MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question)
                                    Else
                                        Accepte = True
                                    End If
                                    If Accepte Then
                                        .Forced = True
                                        .Externe = True
                                        .FiltraV = 0
                                        .LLibre = True
                                        .CoBloq = True
                                    End If
                                Else
                                    If .SanFiltre(NouVid) Then
                                        ' A required task refused for suitability, a ban or the
                                        ' count is kept without forcing; a task not required can
                                        ' only be kept by forcing it.
                                        If PrsPln(Col).Contains(NouVid) Then
                                            If MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question) Then Accepte = True
                                        Else
                                            If MonDial_OuiNon("", LBase.VoulezVous_Forcer_Txt, "", Ico_Question) Then
                                                Accepte = True
                                                .Forced = True
                                                .FiltraV = 0
                                                .Externe = MonDial_OuiNon("", LBase.La_Tâche_Est_elle_Externe_Txt, "", Ico_Question)
                                                .LLibre = True
                                                .CoBloq = True
                                            Else
                                                .Externe = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With

            If Accepte Then
                If CellDep_Externe Then
                    With LLcPln(Col, Lin)
                        ' A cell already forced as internal keeps Externe False.
                        If Not .Forced Then .Externe = True
                        .Forced = True
                        .FiltraV = 0
                        .LLibre = True
                        .CoBloq = True
                    End With
                End If
                ' The block is saved only outside a solve run and a temporary plan.
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(Col, Lin).RefCll
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(NouVid).NomVac
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = LLcPln(Col, Lin).Forced
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = LLcPln(Col, Lin).Externe
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = LLcPln(Col, Lin).DDispo
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = LLcPln(Col, Lin).FiltraV
                        KlsBlq.Enreg_Bloc(.IdBlc)
                    End With
                End If
                LLcPln(Col, Lin).IdTask = NouVid
                ColCellEC = Col
                LinCellEC = Lin
                Rafraichir_LLcZon(Col, Lin)
            End If

            ' Rebuilt from the column's requirements, replacing the edits made above.
            ACTU_PrsPln(Col)

            ' External cells weigh on the deficit, surplus and group figures of the other forms,
            ' refreshed only when this cell was external before the edit.
            If EtaitExterne Then
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_DeficEtSurplus(True)
                If MorfPar IsNot Nothing Then
                    If MorfPar.ParEnCours = 25 Then MorfPar.Rafraichir_GroupMaxMin(MorfPar.LastIdComboBlq)
                End If
            End If

            Return Accepte
        End Function
#End Region

    End Class

    Partial Public Class Kls_Yll

        ''' <summary>
        ''' Returns True when NouVid at col conflicts on the left, either through an exclusion rule
        ''' or because an earlier task in the same block spans col.
        ''' </summary>
        Public Function EstOffBanSol_Left(col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            Dim LocCol As Integer
            For Each UnStkExc In Klsvac.LeftExc(NouVid)
                LocCol = Klsvac.LstVak(UnStkExc.VidExc).NCren - 1
                ' Example with EcarKren = 4 and col = 5: a target at 4 (remainder 0) is checked,
                ' while one at 3 (remainder 3, previous block) is skipped.
                If (col - LocCol + UnStkExc.SubCol) Mod EcarKren < col Mod EcarKren Then
                    If Not LLcPln(col - LocCol + UnStkExc.SubCol, Lin).IdTask = Klsvac.Id_TouVa Then
                        If LLcPln(col - LocCol + UnStkExc.SubCol, Lin).IdTask = UnStkExc.VidExc Then Return True
                    End If
                End If
            Next

            If My_Settings_CrenEnCom Then
                Return CrenExclu_r(col, Lin, NouVid)
            Else
                ' Scans left to the start of col's block, passing empty cells. The first occupied
                ' cell decides: a 3-column task at 4 covers col 6, since 3 > 6 − 4.
                Dim StartBann = col - col Mod EcarKren
                For I = col - 1 To StartBann Step -1
                    If LLcPln(I, Lin).IdTask = Klsvac.Id_TouVa Then
                    Else
                        If Klsvac.LstVak(LLcPln(I, Lin).IdTask).NCren > col - I Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Next
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns True when NouVid at col is blocked on the right. That is either an excluded task
        ''' after its span, or, unless CrenEnCom, any covered column that is occupied, unavailable,
        ''' not free or forced.
        ''' </summary>
        Public Function EstOffBanSol_Right(col As Integer, Lin As Integer, NouVid As Integer) As Boolean

            For Each UnStkExc In Klsvac.RightExc(NouVid)

                Dim LocCol = Klsvac.LstVak(NouVid).NCren - 1

                ' Mirrors the left test: the target must have a larger remainder than col, so it
                ' stays in col's block.
                If (col + LocCol + UnStkExc.SubCol) Mod EcarKren > col Mod EcarKren Then
                    If Not LLcPln(col + LocCol + UnStkExc.SubCol, Lin).IdTask = Klsvac.Id_TouVa Then
                        If LLcPln(col + LocCol + UnStkExc.SubCol, Lin).IdTask = UnStkExc.VidExc Then Return True
                    End If
                End If

            Next

            If Not My_Settings_CrenEnCom Then

                For I = 1 To Klsvac.LstVak(NouVid).NCren - 1
                    With LLcPln(col + I, Lin)
                        If Not .IdTask = Klsvac.Id_TouVa Or
                        Not .DDispo Or
                        Not .LLibre Or
                        .Forced Then
                            Return True
                        End If
                    End With
                Next
            End If

            Return False

        End Function

        ''' <summary>
        ''' Returns the start column of the task covering (Col, Lin), searching left within the
        ''' block. Col itself is returned when the cell is occupied or no earlier task reaches it.
        ''' </summary>
        Public Function RacineDuCren(Col As Integer, Lin As Integer) As Integer
            Dim Debut = Col - Col Mod EcarKren
            Dim Limit As Integer

            If LLcPln(Col, Lin).IdTask = Klsvac.Id_TouVa Then
                For I = Col - 1 To Debut Step -1
                    If Not LLcPln(I, Lin).IdTask = Klsvac.Id_TouVa Then
                        Limit = Klsvac.LstVak(LLcPln(I, Lin).IdTask).NCren
                        If Limit > Col - I Then Return I
                    End If
                Next
            Else
                Return Col
            End If
            Return Col

        End Function

        ''' <summary>
        ''' Refuses NomV when its NCren columns would cross the block end from any visible column of
        ''' NomG. Only the first conflict is shown. Example: EcarKren = 4 and J Mod 4 = 2 leave 2
        ''' columns, so NCren 3 is refused.
        ''' </summary>
        Public Function CrenOk_PourPrs(NomG As String, NomV As String) As Boolean

            Dim GntIdx = Klsgnt.Index_LstGnt(NomG)
            Dim MixEcar As Integer
            MixEcar = Klsvac.LstVak(Klsvac.Index_LstVak(NomV)).NCren

            Dim Prem As Integer = PreColOtt
            Dim Dern As Integer = DerColOtt

            For J = Prem To Dern
                If IdGnt_Col(J) = GntIdx Then
                    If MixEcar > EcarKren - J Mod EcarKren Then
                        With Hrs_Pln(J)
                            MonDial_Ok(Opération_Cancelled_Txt,
                                "[ " & NomV & " ] " & Avec_Txt & MixEcar.ToString & Ne_peut_pas_être_Requise_Txt & .ToString("dddd dd MMMM") & Lbl_à_Txt _
                                & Klsgnt.lstGnt(IdGnt_Col(J)).NomGnt & ".", "", Ico_Finger)
                        End With
                        Return False
                    End If
                End If
            Next

            Return True

        End Function

        ''' <summary>
        ''' Same span check for NC, over every visible column whose requirements name NomV, with
        ''' spaces trimmed.
        ''' </summary>
        Public Function CrenOk_AllPrs(NomV As String, NC As Integer) As Boolean

            Dim Prem As Integer = PreColOtt
            Dim Dern As Integer = DerColOtt

            For J = Prem To Dern
                With Klsgnt.lstGnt(IdGnt_Col(J))
                    For K = 0 To .NbrDeReq - 1
                        If .PrsReq(K).NomReq = NomV.Trim(" "c) Then
                            If NC > EcarKren - J Mod EcarKren Then
                                With Hrs_Pln(J)
                                    MonDial_Ok(Opération_Cancelled_Txt,
                                        "[ " & NomV & " ] " & Requise_Txt & .ToString("ddd dd MMM") & " { " & Klsgnt.lstGnt(IdGnt_Col(J)).NomGnt & " } " & Ne_peut_pas_avoir_1_Txt &
                                        NC.ToString & Ne_peut_pas_avoir_2_Txt, "", Ico_Finger)
                                End With
                                Return False
                            End If
                        End If
                    Next
                End With
            Next

            Return True

        End Function

        ''' <summary>
        ''' Same left-side test as CrenOccu, but silent, and it keeps scanning past the first
        ''' occupied cell down to the zone start.
        ''' </summary>
        Function CrenOccu_PourConsec(ByVal Col As Integer, Lin As Integer) As Boolean
            Dim i, j As Integer
            i = Col - (Col Mod EcarKren)
            For j = Col - 1 To i Step -1
                With LLcPln(j, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Then
                        If Klsvac.LstVak(.IdTask).NCren > Col - j Then
                            Return True
                        End If
                    End If
                End With
            Next
            Return False
        End Function

        Function EstOffBan_v(col As Integer, Lin As Integer) As Boolean
            ' Silent check of the shift already in (col, Lin), for use during initialisation.
            Dim i, j, VacCour, s As Integer
            Dim VacApp As Stk_Vak

            ' This lookup runs even when the cell holds Id_TouVa, so that index must exist in
            ' LstVak.
            s = Klsvac.LstVak(LLcPln(col, Lin).IdTask).NCren

            VacCour = LLcPln(col, Lin).IdTask

            If VacCour <> Klsvac.Id_TouVa Then  ''NCren, HTCompta

                VacApp = Klsvac.LstVak(VacCour)

                ' Interior columns use the zone-based exclusion lists; the two columns at each
                ' edge use the Papos table instead.
                If col >= 2 And col <= ColMaxYll - 2 Then

                    For Each itm As Stk_Exc In Klsvac.LeftExc(VacCour)
                        i = Klsvac.LstVak(itm.VidExc).NCren - 1
                        If ((col - i + itm.SubCol) Mod EcarKren) < (col Mod EcarKren) Then
                            If LLcPln(col - i + itm.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                                If LLcPln(col - i + itm.SubCol, Lin).IdTask = itm.VidExc Then
                                    Return True
                                End If

                            End If
                        End If
                    Next

                    For Each itm As Stk_Exc In Klsvac.RightExc(VacCour)
                        i = Klsvac.LstVak(VacCour).NCren - 1
                        If ((col + i + itm.SubCol) Mod EcarKren) > (col Mod EcarKren) Then
                            If LLcPln(col + i + itm.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                                If LLcPln(col + i + itm.SubCol, Lin).IdTask = itm.VidExc Then
                                    Return True
                                End If

                            End If
                        End If
                    Next

                Else
                    For i = 0 To VacApp.NivBanOp

                        For j = 3 To 4

                            If ((col + s - 1 + (j - 2)) <= ColMaxYll) Then
                                ' Table entries equal to "..." are skipped.
                                If LLcPln(col + s - 1 + (j - 2), Lin).IdTask <> Klsvac.Id_TouVa And VacApp.Papos(i).AJmoins(j).CteVac <> "..." Then
                                    If VacApp.Papos(i).AJmoins(j).CteVac = Klsvac.LstVak(LLcPln(col + (j - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If
                            End If

                        Next j

                    Next i

                    For i = 0 To VacApp.NivBanOp

                        For j = 0 To 1
                            If (col + j - 2 >= 0) Then
                                If LLcPln(col + (j - 2), Lin).IdTask <> Klsvac.Id_TouVa And VacApp.Papos(i).AJmoins(j).CteVac <> "..." Then

                                    If VacApp.Papos(i).AJmoins(j).CteVac = Klsvac.LstVak(LLcPln(col + (j - 2), Lin).IdTask).NomVac Then
                                        Return True
                                    End If
                                End If

                            End If
                        Next j

                    Next i

                End If

                If My_Settings_CrenEnCom Then
                    Return CrenExclu_r(col, Lin, VacCour)
                Else

                    'Vérifier qu'il n'y a pas une vacation inamovible juste avant
                    i = col - (col Mod EcarKren)
                    For j = col - 1 To i Step -1
                        If LLcPln(j, Lin).IdTask <> Klsvac.Id_TouVa Then
                            If Klsvac.LstVak(LLcPln(j, Lin).IdTask).NCren > col - j Then
                                Return True
                            Else
                                Exit For
                            End If
                        End If
                    Next

                    If s > 1 Then
                        ' A multi-slot shift may not run past its zone end; e.g. EcarKren 4, col 6
                        ' leaves room for 2 slots, so s 3 returns True.
                        If s > EcarKren - col Mod EcarKren Then
                            Return True
                        Else
                            For i = 1 To s - 1
                                With LLcPln(col + i, Lin)
                                    ' Unlike CrenOccu, LLibre matters here only on rows flagged in
                                    ' DgtLib.
                                    If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Or (Not .LLibre And DgtLib(Lin)) Or .Forced Then
                                        Return True
                                    End If
                                End With
                            Next
                        End If
                    End If

                    Return False

                End If
            Else
                Return False
            End If

        End Function

        Public Sub DeBloqAll()
            For iLin = 0 To LiDYllMax - 1
                BloqLin_Lib(iLin) = True
                For iCol = DebColYll To FinColYll
                    With LLcPln(iCol, iLin)
                        ' Only CoBloq cells are freed. Cells locked any other way stay locked.
                        If .CoBloq Then .LLibre = True
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Needs col &gt;= 1 because it reads the previous column.
        ''' </summary>
        Public Sub CalculCompt_r(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + Klsvac.LstVak(VidApt).HTCompta
        End Sub

        ''' <summary>
        ''' Same rule as CalculCompt_m, written into CptTry; the grid totals are left untouched.
        ''' </summary>
        Public Sub CalculCompt_Try(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            If col = 0 Then
                CptTry(col, lin) = Klsvac.LstVak(VidApt).HTCompta
            ElseIf VidApt = Klsvac.Id_TouVa Then
                CptTry(col, lin) = CptTry(col - 1, lin)
            Else
                CptTry(col, lin) = CptTry(col - 1, lin) + Klsvac.LstVak(VidApt).HTCompta
            End If
        End Sub

        Public Sub MAJLin_Compt(ByVal Lin As Integer)
            For x As Integer = 0 To ColMaxYll
                CalculCompt_m(x, Lin, LLcPln(x, Lin).IdTask)
            Next
        End Sub

        Public Sub MAJALL_Compt()
            For Li As Integer = 0 To LiDYllMax - 1
                MAJLin_Compt(Li)
            Next
        End Sub

        ''' <summary>
        ''' Passes the trial solution ids into the try counters, over the displayed cycle.
        ''' </summary>
        Public Sub MAJALL_ComptTry()
            For y = 0 To LiDYllMax - 1
                For x = PreColOtt To DerColOtt + 1
                    CalculCompt_Try(x, y, SolTry.KolPln(x, y))
                Next
            Next
        End Sub

        ''' <summary>
        ''' Minutes worked on the day (block of EcarKren slots) holding Col, read from the
        ''' cumulative ComptT.
        ''' </summary>
        Private Function CptDuJour(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim DebJour As Integer = Col - Col Mod EcarKren
            Dim FinJour As Integer = DebJour + EcarKren - 1
            If DebJour > 0 Then Return LLcPln(FinJour, Lin).ComptT - LLcPln(DebJour - 1, Lin).ComptT
            Return LLcPln(FinJour, Lin).ComptT
        End Function

        ''' <summary>
        ''' Counts the worked slots directly after Col in the same day, with the same rule as
        ''' ConsecEnAmont.
        ''' </summary>
        Private Function ConsecEnAval(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim Cpt As Integer = 1, Ok As Boolean
            While (Col + Cpt) Mod EcarKren > 0 And Col + Cpt <= ColMaxYll
                With LLcPln(Col + Cpt, Lin)
                    Ok = False
                    If .IdTask = Klsvac.Id_TouVa And .DDispo And .Planif Then Ok = CrenOccu_PourConsec(Col + Cpt, Lin)
                    If (.IdTask <> Klsvac.Id_TouVa Or Ok) AndAlso .DDispo AndAlso .Planif Then Cpt = Cpt + 1 Else Exit While
                End With
            End While
            Return Cpt - 1
        End Function

        ''' <summary>
        ''' Silent test of NouVid at (Col, Lin): daily maximum, then consecutive slots. On refusal
        ''' RefOfBloc tells why: 0 for the daily maximum, 2 for consecutive slots.
        ''' </summary>
        Public Function ComptColOk_r(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim TaVacOld As Integer = LLcPln(Col, Lin).IdTask
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1
            LLcPln(Col, Lin).IdTask = NouVid

            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
            With LLcPln(Col, Lin)
                ComptColOk_r = CptDuJour(Col, Lin) <= KlsByk.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin)
            End With

            If ComptColOk_r Then
                If NouVid <> Klsvac.Id_TouVa Then
                    ComptColOk_r = ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 <= Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec
                    If Not ComptColOk_r Then RefOfBloc = 2
                End If
            Else
                RefOfBloc = 0
            End If

            LLcPln(Col, Lin).IdTask = TaVacOld
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function

        ''' <summary>
        ''' On the last slot of a day: the day, NouVid included, must reach the daily minimum.
        ''' </summary>
        Public Function ComptColOk_r_MinJour(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            If NouVid = Klsvac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask
            Dim DebJour As Integer = Col - Col Mod EcarKren
            Dim Cpt As Integer = Klsvac.LstVak(NouVid).HTCompta
            If Col > DebJour Then
                Cpt += LLcPln(Col - 1, Lin).ComptT
                If DebJour > 0 Then Cpt -= LLcPln(DebJour - 1, Lin).ComptT
            End If
            With LLcPln(Col, Lin)
                Return Cpt >= KlsByk.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin)
            End With
        End Function

        ''' <summary>
        ''' On the last planned column before the day end: the day, NouVid and the tasks already
        ''' placed after Col included, must reach the daily minimum.
        ''' </summary>
        Public Function ComptColOk_r_MinJourPlus(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim TaVacOld As Integer = LLcPln(Col, Lin).IdTask
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1
            If NouVid = Klsvac.Id_TouVa Then If Not LLcPln(Col, Lin).LLibre Or LLcPln(Col, Lin).Forced Then NouVid = LLcPln(Col, Lin).IdTask
            LLcPln(Col, Lin).IdTask = NouVid
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
            With LLcPln(Col, Lin)
                ComptColOk_r_MinJourPlus = CptDuJour(Col, Lin) >= KlsByk.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin)
            End With
            LLcPln(Col, Lin).IdTask = TaVacOld
            For BoucC = Col To FinJour : CalculCompt_r(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function

        ''' <summary>
        ''' Counts breaches instead of showing them: DéfJ daily maximum, DéfO consecutive slots.
        ''' The counters are only incremented, so the caller zeroes them. ComptT is read as it
        ''' stands.
        ''' </summary>
        Public Function ComptColOk_v(ByVal Col As Integer, ByVal Lin As Integer, ByRef DéfJ As Integer, ByRef DéfO As Integer) As Boolean
            ComptColOk_v = True
            With LLcPln(Col, Lin)
                If CptDuJour(Col, Lin) > KlsByk.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin) Then DéfJ += 1 : ComptColOk_v = False
            End With
            If ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec Then DéfO += 1 : ComptColOk_v = False
        End Function

        ''' <summary>
        ''' True when slot Col holds a task or is covered by an earlier task of its day.
        ''' </summary>
        Private Function CrenOccupé(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            With LLcPln(Col, Lin)
                Return .DDispo And .Planif And (.IdTask <> Klsvac.Id_TouVa OrElse CrenOccu_PourConsec(Col, Lin))
            End With
        End Function

        ''' <summary>
        ''' Longest run of idle available slots within a day over the zone. Strict counts only the
        ''' runs that follow a worked slot of the same day.
        ''' </summary>
        Private Function MaxTouVa(ByVal Lin As Integer, ByVal Strict As Boolean) As Integer
            Dim MaxTemp, CptTemp As Integer, Travail As Boolean
            For Col As Integer = PremKoyll To DernKoyll
                If Col Mod EcarKren = 0 Or Col = PremKoyll Then CptTemp = 0 : Travail = False
                If CrenOccupé(Col, Lin) Or Not LLcPln(Col, Lin).DDispo Then
                    CptTemp = 0 : Travail = True
                Else
                    If Travail Or Not Strict Then CptTemp += 1
                    If CptTemp > MaxTemp Then MaxTemp = CptTemp
                End If
            Next
            Return MaxTemp
        End Function

        Public Function MaxDeTouVa_SurZon(ByVal Lin As Integer) As Integer
            Return MaxTouVa(Lin, False)
        End Function

        Public Function MaxDeTouVaStrict_SurZon(ByVal Lin As Integer) As Integer
            Return MaxTouVa(Lin, True)
        End Function

        ''' <summary>
        ''' Longest run of worked slots within a day over the zone.
        ''' </summary>
        Public Function MaxDeCrenConsec_SurZon(ByVal Lin As Integer) As Integer
            Dim MaxTemp, CptTemp As Integer
            For Col As Integer = PremKoyll To DernKoyll
                If Col Mod EcarKren = 0 Or Col = PremKoyll Then CptTemp = 0
                If CrenOccupé(Col, Lin) Then CptTemp += 1 Else CptTemp = 0
                If CptTemp > MaxTemp Then MaxTemp = CptTemp
            Next
            Return MaxTemp
        End Function

        ''' <summary>
        ''' Largest span in slots, first to last worked slot of a day, over the zone.
        ''' </summary>
        Public Function MaxAmplit_SurZon(ByVal Lin As Integer) As Integer
            Dim MaxTemp, Prem, Dern As Integer
            Prem = -1
            For Col As Integer = PremKoyll To DernKoyll
                If Col Mod EcarKren = 0 Or Col = PremKoyll Then Prem = -1
                If CrenOccupé(Col, Lin) Then
                    If Prem = -1 Then Prem = Col
                    Dern = Col
                    If Dern - Prem + 1 > MaxTemp Then MaxTemp = Dern - Prem + 1
                End If
            Next
            Return MaxTemp
        End Function

        ''' <summary>
        ''' Smallest daily total of the days of the zone that hold work, -1 when there is none.
        ''' </summary>
        Public Function MinJour_SurZon(ByVal Lin As Integer) As Integer
            Dim MinTemp As Integer = -1, CptTemp As Integer, Travail As Boolean
            For Col As Integer = PremKoyll To DernKoyll
                If Col Mod EcarKren = 0 Or Col = PremKoyll Then CptTemp = 0 : Travail = False
                With LLcPln(Col, Lin)
                    If .DDispo And .Planif And .IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(.IdTask).HTCompta : Travail = True
                End With
                If (Col Mod EcarKren = EcarKren - 1 Or Col = DernKoyll) And Travail Then
                    If MinTemp = -1 Or CptTemp < MinTemp Then MinTemp = CptTemp
                End If
            Next
            Return MinTemp
        End Function

        ''' <summary>
        ''' Largest daily total for Lin between ColDeb and ColFin. Slots not DDispo add nothing.
        ''' </summary>
        Public Function CptJour_Max(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Dim CptTemp As Integer
            CptJour_Max = 0
            For Col As Integer = ColDeb To ColFin
                If Col Mod EcarKren = 0 Or Col = ColDeb Then CptTemp = 0
                With LLcPln(Col, Lin)
                    If .DDispo And .IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(.IdTask).HTCompta
                End With
                If CptTemp > CptJour_Max Then CptJour_Max = CptTemp
            Next
        End Function

        ''' <summary>
        ''' Largest total of minutes over a run of worked slots within a day, between ColDeb and
        ''' ColFin.
        ''' </summary>
        Public Function MaxHrConsec_SurZon(ByVal ColDeb As Integer, ByVal ColFin As Integer, ByVal Lin As Integer) As Integer
            Dim CptTemp As Integer
            MaxHrConsec_SurZon = 0
            For Col As Integer = ColDeb To ColFin
                If Col Mod EcarKren = 0 Or Col = ColDeb Then CptTemp = 0
                If CrenOccupé(Col, Lin) Then
                    If LLcPln(Col, Lin).IdTask <> Klsvac.Id_TouVa Then CptTemp += Klsvac.LstVak(LLcPln(Col, Lin).IdTask).HTCompta
                Else
                    CptTemp = 0
                End If
                If CptTemp > MaxHrConsec_SurZon Then MaxHrConsec_SurZon = CptTemp
            Next
        End Function

        ''' <summary>
        ''' Running total along a line. Column 0 starts from its own value; a free slot carries
        ''' the previous total over unchanged.
        ''' </summary>
        Public Sub CalculCompt_m(ByVal col As Integer, ByVal lin As Integer, ByVal VidApt As Integer)
            If col = 0 Then
                LLcPln(col, lin).ComptT = Klsvac.LstVak(VidApt).HTCompta
            Else
                If VidApt = Klsvac.Id_TouVa Then
                    LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT
                Else
                    LLcPln(col, lin).ComptT = LLcPln(col - 1, lin).ComptT + Klsvac.LstVak(VidApt).HTCompta
                End If
            End If
        End Sub

        Public Function CrenExclu_r(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim i, j, p, q, s, dercren, vidlg As Integer
            Dim aptinsetrd As Boolean = False

            ' fait une zone qui supprime le problème systématique du maintien des cellules à la colonne Col et à la ligne Lin
            ' en faisant le test des régles pour les créneaux avant col sur les cellules de la ligne Lin   '
            ' Vérifie les créneaux en faisant tous les cliks avant et après le dernier créneau de col
            ' pour forcer avant les clicks suivants   '
            i = Col - (Col Mod EcarKren)
            ' i is the first column of the EcarKren-wide zone holding Col and dercren its last;
            ' e.g. EcarKren 4 and Col 6 give i 4 and dercren 7.
            dercren = i + EcarKren - 1

            ' cas qui bloque les clicks après la cellule en cours
            For s = i To Col - 1
                With LLcPln(s, Lin)
                    If .IdTask <> Klsvac.Id_TouVa Then
                        ' A shift starting earlier in the zone that still reaches Col blocks when
                        ' NouVid excludes it or its cell is not DDispo.
                        If s + Klsvac.LstVak(.IdTask).NCren > Col Then
                            If ExcluDessus(.IdTask, NouVid) Or Not .DDispo Then
                                Return True      '' une contradiction est trouvée, on arrete de tester
                            End If
                        End If
                    End If
                End With   ' LLcPln
            Next s

            ' créneaux couverts par la nouvelle vacation après col
            For s = 1 To Klsvac.LstVak(NouVid).NCren - 1
                With LLcPln(Col + s, Lin)
                    ' Any cell that is not DDispo blocks; a DDispo cell blocks only when it holds
                    ' a shift that NouVid excludes.
                    If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Then
                        If .DDispo Then
                            If ExcluDessus(.IdTask, NouVid) Then
                                Return True
                            End If
                        Else
                            Return True
                        End If
                    End If
                End With   ' LLcPln
            Next s

            ' Cell Col temporarily holds NouVid so the span search below counts it; both returns
            ' after this point put vidlg back, and any new exit added here must restore it too.
            vidlg = LLcPln(Col, Lin).IdTask ' on préserve la valeur de la cellule Col, Lin 
            LLcPln(Col, Lin).IdTask = NouVid ' on remplace la valeur de la cellule Col, Lin par la nouvelle valeur

            ' cherche le premier créneau de la conjonction de vacations 
            j = Col
            ' Walking left from Col, j moves one column before each column where
            ' CrenOccu_PourConsec holds and stops at the first where it does not; if it fails
            ' at Col, j stays Col.
            For s = Col To i Step -1
                If CrenOccu_PourConsec(s, Lin) Then
                    j = s - 1
                Else
                    Exit For
                End If
            Next s
            ' cherche le dernier créneau de la conjonction de vacations
            q = j
            ' q grows to the end of each available shift found, and the loop stops once s passes
            ' q, so only an unbroken chain is summed, never beyond the zone end.
            For s = j To dercren    ' reconstituer la conjonction de vacation
                If s > q Then Exit For
                With LLcPln(s, Lin)
                    If .IdTask <> Klsvac.Id_TouVa And .DDispo Then    ''premiére occupée
                        If s + Klsvac.LstVak(.IdTask).NCren - 1 > q Then
                            q = s + Klsvac.LstVak(.IdTask).NCren - 1
                        End If
                    End If
                End With ' LLcPln
            Next

            ' A span of a single slot (q = j) always passes the hour-total check.
            If q > j Then
                ' dercren is reused as the HTCompta accumulator, seeded with NouVid; the loops
                ' skip Col so NouVid is not counted twice.
                dercren = Klsvac.LstVak(NouVid).HTCompta
                For s = j To Col - 1
                    With LLcPln(s, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then
                            dercren = dercren + Klsvac.LstVak(.IdTask).HTCompta
                        End If
                    End With  ' LLcPln
                Next s

                For s = Col + 1 To q
                    With LLcPln(s, Lin)
                        If .IdTask <> Klsvac.Id_TouVa Then
                            dercren = dercren + Klsvac.LstVak(.IdTask).HTCompta
                        End If
                    End With ' LLcPln
                Next s
                ' dercren est le temps de compte HTCompta d'une vacation comprenant NouVid en colonne Col et modifiée de j à q
                LLcPln(Col, Lin).IdTask = vidlg
                ' The span is rejected when its HTCompta total exceeds 60 per slot; e.g. j 2 and q
                ' 4 give a limit of 180, so shifts totalling 200 return True.
                Return dercren > ((q - j + 1) * 60)
            Else
                LLcPln(Col, Lin).IdTask = vidlg
                Return False
            End If
        End Function

        ''' <summary>
        ''' One-way test: only the list of NouVid is searched, so swapping the arguments can give
        ''' another result.
        ''' </summary>
        Public Function ExcluDessus(ByVal SouVid As Integer, ByVal NouVid As Integer) As Boolean

            For Each itm As Stk_Exc In Klsvac.MidlExc(NouVid)
                If itm.VidExc = SouVid Then
                    Return True
                End If
            Next


            Return False

        End Function

        Public Sub OutYll()
            For Lin As Integer = 0 To LiDYllMax - 1
                CptVisOtt_EstCompOtt(Lin)
            Next
            Zérotage = False
            CyclePartiel = False
            ModLinear = False
            ModShared = False
            PreColRet = PreColOtt
            DerColRet = DerColOtt
            PremKoyll = PreColOtt
            DernKoyll = PreColOtt
            OldPremKoyll = PremKoyll
            OldDernKoyll = DernKoyll
        End Sub

#Region "Remise en Yll"
        ''' <summary>
        ''' True when no cell of the line between PreColOtt and DerColOtt is free.
        ''' </summary>
        Private Function LinAllBloqued(ByVal Lin As Integer) As Boolean
            For Col As Integer = PreColOtt To DerColOtt
                If LLcPln(Col, Lin).LLibre Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Rebuilds the whole plan grid from the daily blocks. Column x is slot x Mod EcarKren of
        ''' day x \ EcarKren after Jour_Col0, at hour PremKren + x Mod EcarKren. Each person found
        ''' in at least one block gets a line, in Klsdgt.lstDgt order.
        ''' </summary>
        Public Sub MisEnYll()
            Dim Ligne, IdxT, IdTmp As Integer
            Dim FlagP, Init_LinLib As Boolean
            Dim TrGnt(ColMaxYll) As Boolean

            If TachEnCours Then TacheDeFond_Close()

            For Col As Integer = 0 To ColMaxYll
                IndexHeure(Col) = PremKren + Col Mod EcarKren
                Hrs_Pln(Col) = KlsByk.Jour_Col0.AddDays(Col \ EcarKren).AddHours(IndexHeure(Col))
                IndexBloc(Col) = KlsByk.IndexTabBlc(Hrs_Pln(Col))
            Next

            For Each DgtIt As Stk_Dgt In Klsdgt.lstDgt
                FlagP = False

                ' Columns before PreColOtt hold empty cells but are still marked planned.
                For Col As Integer = 0 To PreColOtt - 1
                    Cll_Vide.Coord.Init(IndexHeure(Col), IdxT, IndexBloc(Col))
                    LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    LLcPln(Col, Ligne).Planif = True
                Next

                For Col As Integer = PreColOtt To DerColOtt
                    ' The block is searched on the first slot of each day. The other slots reuse
                    ' IdxT, so a person is in a whole day or absent from it.
                    If Col Mod EcarKren = 0 Then IdxT = KlsByk.TabBlc(IndexBloc(Col)).Contient(DgtIt)

                    If IdxT > -1 Then
                        LLcPln(Col, Ligne).Init(KlsByk.TabBlc(IndexBloc(Col)).TabCll(IndexHeure(Col), IdxT), Col, Ligne)
                        LLcPln(Col, Ligne).Planif = True
                        FlagP = True
                        ' The first planned cell found in a column sets IdGnt_Col. A RanGnt
                        ' outside lstGnt falls back to the hour index.
                        If Not TrGnt(Col) Then
                            IdTmp = KlsByk.TabBlc(IndexBloc(Col)).TabCll(IndexHeure(Col), IdxT).RanGnt
                            If IdTmp < Klsgnt.lstGnt.Count Then IdGnt_Col(Col) = IdTmp Else IdGnt_Col(Col) = IndexHeure(Col)
                            TrGnt(Col) = True
                        End If
                    Else
                        Cll_Vide.Coord.Init(IndexHeure(Col), IdxT, IndexBloc(Col))
                        LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    End If
                Next

                For Col As Integer = DerColOtt + 1 To ColMaxYll
                    Cll_Vide.Coord.Init(IndexHeure(Col), IdxT, IndexBloc(Col))
                    LLcPln(Col, Ligne).Init(Cll_Vide, Col, Ligne)
                    LLcPln(Col, Ligne).Planif = True
                Next

                If FlagP Then
                    IdDgt_Lin(Ligne) = Klsdgt.Index_LstDgt(DgtIt.NomDgt, DgtIt.PrenomDgt)
                    ' Otherwise the next person overwrites the same line.
                    If IdDgt_Lin(Ligne) > -1 Then Ligne += 1
                End If
            Next
            LiDYllMax = Ligne

            ' Must come after LiDYllMax is set, because the per-line lists are cleared up to
            ' LiDYllMax - 1.
            INIT_BackSol()
            Init_LinLib = False
            For Lin As Integer = 0 To LiDYllMax - 1
                ' A free line whose cells are all locked is turned to not free. A line not free
                ' gets all its visible cells locked.
                If DgtLib(Lin) Then
                    If LinAllBloqued(Lin) Then DgtLib(Lin) = False
                Else
                    For Col As Integer = DebColYll To FinColYll
                        LLcPln(Col, Lin).LLibre = False
                        If Not Init_LinLib Then Init_LinLib = ColCellEC = Col And LinCellEC = Lin
                    Next
                End If
                DgtRen(Lin) = Klsdgt.lstDgt(IdDgt_Lin(Lin)).YRenfort
            Next

            For Col As Integer = 0 To ColMaxYll
                If Not TrGnt(Col) Then IdGnt_Col(Col) = IndexHeure(Col)
                ' The person lists are created once; later calls only empty PrsTry.
                If PrsPln(Col) Is Nothing Then
                    PrsPln(Col) = New List(Of Integer) : PrsTry(Col) = New List(Of Integer) : LastPrs(Col) = New List(Of Integer)
                Else
                    PrsTry(Col).Clear()
                End If
            Next
            If BasePrs Is Nothing Then BasePrs = New List(Of Integer) : ResuPrs = New List(Of Integer)
            If CombisSelect Is Nothing Then CombisSelect = New List(Of List(Of Integer))
            If PrsMix Is Nothing Then PrsMix = New List(Of Integer)
            If DesKolMix Is Nothing Then DesKolMix = New List(Of List(Of Integer))

            If MorfLLy IsNot Nothing Then If Init_LinLib Then MorfLLy.Rafraichir()
            ReMiser = False
            Plantempo = False
            SolutEnCours = False
            LastFlexInOne = FlexInOne()
            OptAnalyseBlocYll = False
        End Sub
#End Region

#Region "MaJ Cellule"
        ''' <summary>
        ''' Returns True and shows the blocking rule when NouVid cannot start at Col; always False
        ''' for Id_TouVa.
        ''' </summary>
        Public Function CrenOccu(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            ' est-ce que col peux recevoir une vacation numéro NouVid
            Dim i, j As Integer
            Dim VacApp As Stk_Vak

            i = Col - (Col Mod EcarKren)    ' zone : le créneau d'id i comprend col

            If NouVid <> Klsvac.Id_TouVa Then
                ' creneaux à gauche pendant ou avant col
                For j = Col - 1 To i Step -1
                    ' Only the nearest occupied cell to the left is tested (Exit For below); e.g.
                    ' a 3-slot shift at Col-2 covers Col-2 to Col and blocks.
                    If LLcPln(j, Lin).IdTask <> Klsvac.Id_TouVa Then
                        VacApp = Klsvac.LstVak(LLcPln(j, Lin).IdTask)
                        If VacApp.NCren > Col - j Then
                            MonDial_Ok_Sign("", "[ " & VacApp.NomVac & " ]" & Lbl__du__Txt &
               Hrs_Pln(j).ToString("dddd dd MMMM") & "  { " &
                    Klsgnt.lstGnt(IdGnt_Col(j)).NomGnt & " }" & vbCrLf & vbCrLf &
                                        Empêche_Txt & vbCrLf & vbCrLf &
                 "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt &
                Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " &
                Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())

                            Return True
                        End If
                        Exit For
                    End If
                Next j
                ' creneaux à droite 
                For j = 1 To Klsvac.LstVak(NouVid).NCren - 1
                    With LLcPln(Col + j, Lin)
                        ' Each further slot the new shift covers must hold Id_TouVa and be DDispo,
                        ' LLibre and not Forced.
                        If .IdTask <> Klsvac.Id_TouVa Or Not .DDispo Or Not .LLibre Or .Forced Then
                            If .IdTask = Klsvac.Id_TouVa Then
                                MonDial_Ok_Sign("", MorfPar_LeCren_Txt & " " & Lbl__du__Txt &
                           Hrs_Pln(Col + j).ToString("dddd dd MMMM") & "  { " &
                           Klsgnt.lstGnt(IdGnt_Col(Col + j)).NomGnt & " }" & vbCrLf & vbCrLf &
                           Empêche_Txt & vbCrLf & vbCrLf &
                           "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())


                            Else
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(.IdTask).NomVac & " ]" & Lbl__du__Txt &
                           Hrs_Pln(Col + j).ToString("dddd dd MMMM") & "  { " &
                           Klsgnt.lstGnt(IdGnt_Col(Col + j)).NomGnt & " }" & vbCrLf & vbCrLf &
                                            Empêche_Txt & vbCrLf & vbCrLf &
                         "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(Col).ToString("dddd dd MMMM") & "  { " &
                        Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                            End If

                            Return True
                        End If
                    End With
                Next j

            End If


            Return False


        End Function

        Public Function CrenPasPoss(ByVal Col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean

            ' The setting selects which placement test applies; only the CrenOccu path shown here
            ' reports to the user.
            If My_Settings_CrenEnCom Then
                Return CrenExclu_r(Col, Lin, NouVid)
            Else
                Return CrenOccu(Col, Lin, NouVid)
            End If
        End Function

        ''' <summary>
        ''' Shows the rule and returns True when a neighbouring shift is listed as excluded before
        ''' or after NouVid at col.
        ''' </summary>
        Function EstOffBan(col As Integer, Lin As Integer, ByVal NouVid As Integer) As Boolean
            Dim s, m As Integer
            Dim Inex As Stk_Exc

            If NouVid <> Klsvac.Id_TouVa Then

                For Each Inex In Klsvac.LeftExc(NouVid)
                    s = Klsvac.LstVak(Inex.VidExc).NCren - 1
                    ' Checks the slot where the excluded shift would sit, at col minus its length
                    ' plus SubCol, and only when its zone offset is below col's; e.g. EcarKren 4,
                    ' col 6, excluded length 2, SubCol 0 checks column 5.
                    If ((col - s + Inex.SubCol) Mod EcarKren) < (col Mod EcarKren) Then
                        If LLcPln(col - s + Inex.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                            If LLcPln(col - s + Inex.SubCol, Lin).IdTask = Inex.VidExc Then
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(LLcPln(col - s + Inex.SubCol, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(col - s + Inex.SubCol).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col - s + Inex.SubCol)).NomGnt & " } " & vbCrLf & vbCrLf &
                    Empêche_Txt & vbCrLf & vbCrLf &
                     "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If

                        End If
                    End If
                Next

                For Each Ext As Stk_Exc In Klsvac.RightExc(NouVid)
                    s = Klsvac.LstVak(NouVid).NCren - 1
                    ' After col, the slot checked is past NouVid's own last slot plus SubCol, and
                    ' only when its zone offset is above col's.
                    If ((col + s + Ext.SubCol) Mod EcarKren) > (col Mod EcarKren) Then
                        If LLcPln(col + s + Ext.SubCol, Lin).IdTask <> Klsvac.Id_TouVa Then

                            If LLcPln(col + s + Ext.SubCol, Lin).IdTask = Ext.VidExc Then
                                MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(LLcPln(col + s + Ext.SubCol, Lin).IdTask).NomVac & " ]" & Lbl__du__Txt &
                        Hrs_Pln(col + s + Ext.SubCol).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col + s + Ext.SubCol)).NomGnt & " }" & vbCrLf & vbCrLf &
                    Empêche_Txt & vbCrLf & vbCrLf &
                     "[ " & Klsvac.LstVak(NouVid).NomVac & " ]" & Lbl__du__Txt & Hrs_Pln(col).ToString("dddd dd MMMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt & " }", "☝", Voir_les_règles_Txt, EmOrang())
                                Return True
                            End If

                        End If
                    End If
                Next


            End If
            Return False
        End Function

        ''' <summary>
        ''' Tests NouVid at (Col, Lin) against the daily maximum and the consecutive-slot limit,
        ''' with a dialog for each breach. The cell's task is put back and the counters rebuilt
        ''' before returning.
        ''' </summary>
        Public Function ComptColOk_m(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            ComptColOk_m = True
            Dim CptJour, TV_less As Integer
            Dim NomPrs As String = Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & "  " & Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            Dim FinJour As Integer = Col - Col Mod EcarKren + EcarKren - 1

            TV_less = LLcPln(Col, Lin).IdTask : LLcPln(Col, Lin).IdTask = NouVid
            For BoucC = Col - Col Mod EcarKren To FinJour : CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next

            'Test MAX JOURNALIER
            CptJour = CptDuJour(Col, Lin)
            With LLcPln(Col, Lin)
                If CptJour > KlsByk.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin) Then
                    MonDial_Ok(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.Le_compteur_journalier_v1_Txt _
                               & MnsEnString(CptJour) & "  >  " & MnsEnString(KlsByk.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin)), "", EmOrang())
                    ComptColOk_m = False
                End If
            End With

            'Dépassé par le Consécutif
            If NouVid <> Klsvac.Id_TouVa Then
                If ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec Then
                    MonDial_Ok_Sign(LBase.Lbl_pour_Txt & NomPrs & " . . .", LBase.La_lim_des_jours_travaillées_Txt,
                                "💡", LBase.Limiter_depuis_Mod_EQUIPE_Txt_Txt, EmOrang())
                    ComptColOk_m = False
                End If
            End If

            LLcPln(Col, Lin).IdTask = TV_less
            For BoucC = Col - Col Mod EcarKren To ColMaxYll : CalculCompt_m(BoucC, Lin, LLcPln(BoucC, Lin).IdTask) : Next
        End Function

        ''' <summary>
        ''' Swaps two tasks on one column, so Vid0 goes to Lin1 and Vid1 to Lin0. Equal tasks are
        ''' never swapped, nor tasks whose slots cannot be taken on the other line (CrenPasPoss, as
        ''' on Kls_ALL). The user may keep a swap that failed another check.
        ''' </summary>
        Public Function INV_LLCLL(col As Integer, Lin0 As Integer, Vid0 As Integer, Lin1 As Integer, Vid1 As Integer) As Boolean
            Dim Ok0 As Boolean = False
            Dim Ok1 As Boolean = False
            ' And does not short-circuit, so both slot tests run and show their dialogs.
            If Vid0 <> Vid1 And Not (CrenPasPoss(col, Lin1, Vid0) Or CrenPasPoss(col, Lin0, Vid1)) Then
                ' A free task needs no check on the line that receives it.
                If Vid0 = Klsvac.Id_TouVa Then Ok0 = True

                If Not Ok0 Then
                    If Klsdgt.lstDgt(IdDgt_Lin(Lin1)).AptEst_AcqForCyc(Vid0) Then
                        ' ComptColOk_m runs either way, so its limit messages still show.
                        If Not EstOffBan(col, Lin1, Vid0) Then
                            Ok0 = ComptColOk_m(col, Lin1, Vid0)
                        Else
                            ComptColOk_m(col, Lin1, Vid0)
                        End If
                    Else
                        With Klsdgt.lstDgt(IdDgt_Lin(Lin1))
                            MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(Vid0).NomVac & " ] " & Ne_convient_pas_pour_Txt & .PrenomDgt & " " & .NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                        End With
                        EstOffBan(col, Lin1, Vid0)
                        ComptColOk_m(col, Lin1, Vid0)
                    End If
                End If

                If Vid1 = Klsvac.Id_TouVa Then Ok1 = True

                If Not Ok1 Then
                    If Klsdgt.lstDgt(IdDgt_Lin(Lin0)).AptEst_AcqForCyc(Vid1) Then
                        If Not EstOffBan(col, Lin0, Vid1) Then
                            Ok1 = ComptColOk_m(col, Lin0, Vid1)
                        Else
                            ComptColOk_m(col, Lin0, Vid1)
                        End If
                    Else
                        With Klsdgt.lstDgt(IdDgt_Lin(Lin0))
                            MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(Vid1).NomVac & " ] " & Ne_convient_pas_pour_Txt & .PrenomDgt & " " & .NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                        End With
                        EstOffBan(col, Lin0, Vid1)
                        ComptColOk_m(col, Lin0, Vid1)
                    End If
                End If

                If Not Ok1 Or Not Ok0 Then
                    If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                        Ok1 = True
                        Ok0 = True
                    End If
                End If
            End If

            If Ok1 And Ok0 Then
                ' Block cells are written and saved only for the live plan. A solution run or a
                ' temporary plan changes LLcPln alone.
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(col, Lin0).RefCll
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(Vid1).NomVac
                        KlsByk.Enreg_Bloc(.IdBlc)
                    End With
                    With LLcPln(col, Lin1).RefCll
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(Vid0).NomVac
                        KlsByk.Enreg_Bloc(.IdBlc)
                    End With
                End If

                LLcPln(col, Lin0).IdTask = Vid1
                LLcPln(col, Lin1).IdTask = Vid0
                ColCellEC = col
                LinCellEC = Lin1
            End If
            ' Runs whether or not the swap was kept.
            ACTU_PrsPln(col)

            Return Ok1 And Ok0
        End Function

        ''' <summary>
        ''' Column 0 and an unchanged task are never accepted, and Id_TouVa is accepted with no
        ''' check. A task whose slots cannot be taken (CrenPasPoss) or no longer in PrsPln(Col) is
        ''' refused with a message and no override. Other failures can be kept at the user's
        ''' request.
        ''' </summary>
        Public Function MAJ_LLCLL(Col As Integer, Lin As Integer, NouVid As Integer) As Boolean
            MAJ_LLCLL = False
            If LLcPln(Col, Lin).IdTask <> NouVid And Col > 0 Then
                If NouVid = Klsvac.Id_TouVa Then
                    MAJ_LLCLL = True
                ElseIf Not CrenPasPoss(Col, Lin, NouVid) Then
                    If PrsPln(Col).Contains(NouVid) Then
                        If Klsdgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(NouVid) Then
                            ' And does not short-circuit, so ComptColOk_m shows its messages even
                            ' when EstOffBan is true.
                            If Not EstOffBan(Col, Lin, NouVid) And ComptColOk_m(Col, Lin, NouVid) Then MAJ_LLCLL = True
                        Else
                            MonDial_Ok_Sign("", "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & Ne_convient_pas_pour_Txt & Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & ".", "💡", Ajouter_depuis_Mod_PERSO_Txt_Txt, EmOrang)
                            EstOffBan(Col, Lin, NouVid)
                            ComptColOk_m(Col, Lin, NouVid)
                        End If
                        If Not MAJ_LLCLL Then
                            If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) Then MAJ_LLCLL = True
                        End If
                    Else
                        Dim MsgNonReq As String = "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & N_est_pas_requise_Txt & Hrs_Pln(Col).ToString("dddd d MMMM yyyy.")
                        If Klsdgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForCyc(NouVid) Then
                            MonDial_Ok("", MsgNonReq, "", EmOrang)
                        Else
                            Dim MsgInad As String = "[ " & Klsvac.LstVak(NouVid).NomVac & " ] " & Ne_convient_pas_pour_Txt & Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt & " " & Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt & "."
                            MonDial_Ok("", MsgNonReq, MsgInad, EmoRouge)
                        End If
                        EstOffBan(Col, Lin, NouVid)
                        ComptColOk_m(Col, Lin, NouVid)
                    End If
                End If
            End If
            If MAJ_LLCLL Then
                LLcPln(Col, Lin).IdTask = NouVid
                If Not SolutEnCours And Not Plantempo Then
                    With LLcPln(Col, Lin).RefCll
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(NouVid).NomVac
                        KlsByk.Enreg_Bloc(.IdBlc)
                    End With
                End If
                ColCellEC = Col
                LinCellEC = Lin
            End If
            ACTU_PrsPln(Col)
        End Function
#End Region

    End Class

End Module
