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
            colorig = ColZon(colDeb)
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
            If ConsecEnAmont(Col, Lin) + ConsecEnAval(Col, Lin) + 1 > Klsdgt.lstDgt(IdDgt_Lin(Lin)).MaxVaConsec Then DéfO += 1 : ComptColOk_v = False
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

    End Class

End Module
