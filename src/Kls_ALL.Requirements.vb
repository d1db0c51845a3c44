Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection


Partial Module BBase
    Partial Class Kls_ALL

        Public Function CptJournalier_m(ByVal col As Integer, ByVal Lin As Integer) As Integer
            Dim DébSem As Integer, FinSem As Integer, ModeBilan As Boolean
            ModeBilan = False
            ' These are the block bounds of the column. With EcarKren 4 and col 10, DébSem is 8
            ' and FinSem is 11.
            DébSem = col - col Mod EcarKren
            FinSem = DébSem + EcarKren - 1
            ' With AfficheCP set, the block counters are first recomputed with the flag cleared,
            ' then read, then recomputed with the flag restored. The read must sit between the two
            ' recomputations. Dropping the second one leaves the block counted in the cleared
            ' mode.
            If AfficheCP Then
                ModeBilan = AfficheCP                                                       'Temporisation de ModeBilan
                AfficheCP = False
                For lco As Integer = DébSem To FinSem                           'Recalcul du compteur en bilan général (avec ou sans viseur)
                    CalculCompt_m(lco, Lin, LLcPln(lco, Lin).IdTask)
                Next lco
            End If
            If DébSem > 0 Then
                ' ComptT is cumulative, so the value at the column before the block is subtracted.
                ' The block starting at 0 has no earlier column.
                CptJournalier_m = LLcPln(FinSem, Lin).ComptT - LLcPln(DébSem - 1, Lin).ComptT
            Else
                CptJournalier_m = LLcPln(FinSem, Lin).ComptT
            End If
            If ModeBilan Then
                AfficheCP = ModeBilan                                                       'Rétablissement de la variable ModeBilan
                For lcom As Integer = DébSem To FinSem                        'Rétablissement du compteur sans le viseur
                    CalculCompt_m(lcom, Lin, LLcPln(lcom, Lin).IdTask)
                Next lcom
            End If
        End Function

        Public Function ConsecEnAmont(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            'Dénombre les consecs en amont de la colonne. on focalise sur la vac
            Dim Cpt As Integer = 1, Ok As Boolean
            While Col >= Cpt
                With LLcPln(Col - Cpt, Lin)
                    ' The walk moves left from Col-1 and stops at a cell whose index+1 is a
                    ' multiple of EcarKren, which is the last column of the previous block. A run
                    ' is therefore never counted across a block boundary. With EcarKren 4 and Col
                    ' 10, cells 9 and 8 can count and cell 7 ends the walk, so the result is at
                    ' most 2.
                    If .IdTask = Klsvac.Id_TouVa And .DDispo And .Planif AndAlso (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                        Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                    End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                    ' An empty cell extends the run only when CrenOccu_PourConsec accepted it just
                    ' above. Any cell that is unavailable or not planned ends the run.
                    If (.IdTask <> Klsvac.Id_TouVa Or Ok) AndAlso .DDispo AndAlso .Planif AndAlso (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                End With
            End While
            Return Cpt - 1
        End Function

        ''' <summary>
        ''' This is the same walk as ConsecEnAmont, but it counts only planned cells that are not
        ''' available.
        ''' </summary>
        Public Function ConsecEnAmont_NoDisp(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            'Dénombre les consecs en amont de la colonne. on focalise sur la vac
            Dim Cpt As Integer = 1, Ok As Boolean
            While Col >= Cpt
                With LLcPln(Col - Cpt, Lin)
                    If .IdTask = Klsvac.Id_TouVa And Not .DDispo And .Planif AndAlso (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                        Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                    End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                    If (.IdTask <> Klsvac.Id_TouVa Or Ok) AndAlso Not .DDispo AndAlso .Planif AndAlso (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                End With
            End While
            Return Cpt - 1
        End Function

        Public Function ConsecEnAmontTry(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            'Dénombre les consecs en amont de la colonne. on focalise sur la vac
            Dim Cpt As Integer = 1, Ok As Boolean
            While Col >= Cpt
                ' Inside PremKoall..DernKoall the task is read from the trial solution
                ' SolTry.KolPln, and outside that range from LLcPln. A single run can span both.
                If Col - Cpt >= PremKoall _
                    And Col - Cpt <= DernKoall Then                                                                     'Cas où la colonne est dans le réseau de la Loop
                    With LLcPln(Col - Cpt, Lin)
                        If SolTry.KolPln(Col - Cpt, Lin) = Klsvac.Id_TouVa And .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                            Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                        End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                        If (SolTry.KolPln(Col - Cpt, Lin) <> Klsvac.Id_TouVa Or Ok) And .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                    End With
                Else                                                                                                                        'Cas où la colonne n'est pas dans le réseau de la Loop
                    With LLcPln(Col - Cpt, Lin)
                        If .IdTask = Klsvac.Id_TouVa And .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                            Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                        End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                        If (.IdTask <> Klsvac.Id_TouVa Or Ok) And .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                    End With
                End If
            End While
            Return Cpt - 1
        End Function

        Public Function ConsecEnAmontTry_NoDisp(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            'Dénombre les consecs en amont de la colonne. on focalise sur la vac
            Dim Cpt As Integer = 1, Ok As Boolean
            While Col >= Cpt
                If Col - Cpt >= PremKoall _
                    And Col - Cpt <= DernKoall Then                                                                     'Cas où la colonne est dans le réseau de la Loop
                    With LLcPln(Col - Cpt, Lin)
                        ' Inside the loop range, an unavailable cell counts as empty when
                        ' LLcNoDisp is 0 and as occupied when it is above 0.
                        If LLcNoDisp(Col - Cpt, Lin) = 0 And Not .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                            Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                        End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                        If (LLcNoDisp(Col - Cpt, Lin) > 0 Or Ok) And Not .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                    End With
                Else                                                                                                                        'Cas où la colonne n'est pas dans le réseau de la Loop
                    With LLcPln(Col - Cpt, Lin)
                        If .IdTask = Klsvac.Id_TouVa And Not .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then    'Mais, si la case en est déjà au début d' EcarKren, il y a bien un CYCLE, mais il n'est plus possible de le voir...
                            Ok = CrenOccu_PourConsec(Col - Cpt, Lin)                                                                    'mais s'il est relié à une zone occupée ayant contribué au max autorisé, on doit quand même l'inclure !!!!
                        End If 'Soit la case a été forcée, soit le test de zone occupée est OK
                        If (.IdTask <> Klsvac.Id_TouVa Or Ok) And Not .DDispo And .Planif And (Col - Cpt + 1) Mod EcarKren > 0 Then Cpt = Cpt + 1 Else Exit While
                    End With
                End If
            End While
            Return Cpt - 1
        End Function

        'On retire le nombre de consecs en amont de la colonne, pour obtenir le consécutif 
        'ATTENTION: une case avec viseur peut n'avoir aucun consec, il suffit qu'elle soit forcément isolée par une case OK=FALSE, donc > 0
        'Concerne le compteur et uniquement le compteur. Ne modifie nullement la donne réelle
        Public Function CptConsec_PourFormAll(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim ConsecAmont As Integer

            With LLcPln(Col, Lin)
                ' An empty cell returns 0 without walking.
                If Not .IdTask = Klsvac.Id_TouVa Then                             'Détermine le nombre de consécutifs en amont
                    If .DDispo Then
                        ConsecAmont = ConsecEnAmont(Col, Lin)
                    Else
                        ConsecAmont = ConsecEnAmont_NoDisp(Col, Lin)
                    End If
                    ' ConsecAmont never exceeds Col, because the walk stops at column 0. When the
                    ' two are equal, the run starts at column 0 and the cumulative value is
                    ' already the run total.
                    If Col > ConsecAmont Then                                               'condition pour ne pas sortir du tableau
                        ' ComptT is cumulative along the line, so subtracting the value of the
                        ' cell just before the run leaves the counter over the run alone. With Col
                        ' 10 and ConsecAmont 2, ComptT(10) - ComptT(7) covers columns 8 to 10.
                        CptConsec_PourFormAll = .ComptT - LLcPln(Col - ConsecAmont - 1, Lin).ComptT 'en commençant par la fin.
                    Else
                        CptConsec_PourFormAll = .ComptT
                    End If
                Else
                    CptConsec_PourFormAll = 0
                End If
            End With

        End Function

        Public Function CptConsec_PourFormAllTry(ByVal Col As Integer, ByVal Lin As Integer) As Integer
            Dim ConsecAmont As Integer
            Dim TaskId As Integer
            ' Inside the loop range, an available cell takes its task from SolTry and an
            ' unavailable one from LLcNoDisp. The difference below reads CptTry rather than
            ' ComptT.
            If Col >= PremKoall And Col <= DernKoall Then
                If LLcPln(Col, Lin).DDispo Then
                    TaskId = SolTry.KolPln(Col, Lin)
                Else
                    TaskId = LLcNoDisp(Col, Lin)
                End If
            Else
                TaskId = LLcPln(Col, Lin).IdTask
            End If
            If TaskId <> Klsvac.Id_TouVa Then                             'Détermine le nombre de consécutifs en amont
                If LLcPln(Col, Lin).DDispo Then
                    ConsecAmont = ConsecEnAmontTry(Col, Lin)
                Else
                    ConsecAmont = ConsecEnAmontTry_NoDisp(Col, Lin)
                End If
                If Col > ConsecAmont Then                                               'condition pour ne pas sortir du tableau
                    CptConsec_PourFormAllTry = CptTry(Col, Lin) - CptTry(Col - ConsecAmont - 1, Lin) 'en commençant par la fin.
                Else
                    CptConsec_PourFormAllTry = CptTry(Col, Lin)
                End If
            Else
                CptConsec_PourFormAllTry = 0
            End If
        End Function

        'Rappel: les sous-groupes non utilisés sont paramétrés en COL SOUT DISPO, donc avec OK=TRUE 

        Private Function VADribuable(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            VADribuable = LLcPln(Col, Lin).DDispo _
                          And Not LLcPln(Col, Lin).Externe
        End Function
        ''' <summary>
        ''' This applies the same rule as VADribuable, read from the zone grid LLcZon.
        ''' </summary>
        Private Function VADribuable_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            VADribuable_verZ = LLcZon(Col, Lin).DDispo _
                          And Not LLcZon(Col, Lin).Externe
        End Function

        Private Function CoVADis(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère potentiellement déjà ou à nouveau disponible de la case, donc candidate à VAD
            CoVADis = LLcPln(Col, Lin).DDispo _
                      And (Not LLcPln(Col, Lin).LLibre _
                        Or LLcPln(Col, Lin).Forced _
                        And Not LLcPln(Col, Lin).Externe)
        End Function
        Private Function CoVADis_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère potentiellement déjà ou à nouveau disponible de la case, donc candidate à VAD
            CoVADis_verZ = LLcZon(Col, Lin).DDispo _
                      And (Not LLcZon(Col, Lin).LLibre _
                        Or LLcZon(Col, Lin).Forced _
                        And Not LLcZon(Col, Lin).Externe)
        End Function

        ''' <summary>
        ''' Together with CoVADis_For, this splits CoVADis by Forced with no overlap.
        ''' </summary>
        Private Function CoVADis_nonFor(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère potentiellement disponible de la case, donc candidate à VAD
            CoVADis_nonFor = CoVADis(Col, Lin) And Not LLcPln(Col, Lin).Forced
        End Function
        Private Function CoVADis_nonFor_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère potentiellement disponible de la case, donc candidate à VAD
            CoVADis_nonFor_verZ = CoVADis_verZ(Col, Lin) And Not LLcZon(Col, Lin).Forced
        End Function

        Private Function CoVADis_For(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère forcé de la case, donc non candidate à VAD et qui peut être transféré
            CoVADis_For = CoVADis(Col, Lin) And LLcPln(Col, Lin).Forced
        End Function
        Private Function CoVADis_For_verZ(ByVal Col As Integer, ByVal Lin As Integer) As Boolean
            'Définit le caractère forcé de la case, donc non candidate à VAD et qui peut être transféré
            CoVADis_For_verZ = CoVADis_verZ(Col, Lin) And LLcZon(Col, Lin).Forced
        End Function

        Public Sub INIT_AllReqPourCyc()
            ' The list is rebuilt from scratch on every call.
            AllReqPourCyc.Clear()
            For col As Integer = PreColRet To DerColRet                                         'Exploration de toutes les colonnes d'origine
                ' ModAVoW groups add the task of every available, non-external cell in the column,
                ' empty ones included. Other groups add one entry per req. Entries repeat across
                ' columns.
                With Klsgnt.lstGnt(IdGnt_Col(col))
                    If .ModAVoW Then                                                            'Le groupe est-il en mode tous avec viseur
                        For Lin As Integer = 0 To LiDAllMax - 1                                 'Pour Tous les dgt
                            With LLcPln(col, Lin)
                                If .DDispo And Not .Externe Then
                                    AllReqPourCyc.Add(.IdTask)
                                End If
                            End With
                        Next
                    Else
                        For i As Integer = 0 To .NbrDeReq - 1                                    'Exploration de tous les reqs du gnt en sens rotation
                            AllReqPourCyc.Add(Klsvac.Index_LstVak(.PrsReq(i).NomReq))
                        Next
                    End If
                End With
            Next
        End Sub

        Public Function RestAPourv_SurZon(ByVal UnVid As Integer) As Integer    'Donne la quantité de recherche de ce type de Vac en backlog jusqu'au niveau généraisé
            Dim TotBack As Integer = 0, Kol As Integer

            ' Only IdTask over the loop range is saved, since it is the only grid field changed
            ' below. DgtLib is copied to DgtLib_Back.
            For Lgp As Integer = 0 To LiDAllMax - 1                                 'Sauvegarde du Returne
                DgtLib_Back(Lgp) = DgtLib(Lgp)
                For Kol = PremKoall To DernKoall
                    BackPln(Kol, Lgp).IdTask = LLcPln(Kol, Lgp).IdTask        'Sauvegarde du Retour
                Next
            Next

            For Lgp As Integer = 0 To LiDAllMax - 1                                         'Effacement de toutes les cases non forcées par confort ou stat
                For Kol = PremKoall To DernKoall
                    With LLcPln(Kol, Lgp)
                        ' Cells that are available, not forced and free are emptied before
                        ' ACTU_PrsPln runs. Forced cells and cells that are not free keep their
                        ' task.
                        If .DDispo And Not .Forced And .LLibre Then .IdTask = Klsvac.Id_TouVa
                    End With
                Next
            Next

            For Kol = PremKoall To DernKoall
                ' PrsPln is copied to LastPrs before ACTU_PrsPln is called on the emptied grid,
                ' and copied back at the end. Reversing that order loses the lists as they were.
                LastPrs(Kol).Clear()
                LastPrs(Kol).AddRange(PrsPln(Kol))
                ACTU_PrsPln(Kol)
            Next

            For Kol = PremKoall To DernKoall                            'TotBack = ajoute ce qui correspond à un besoin en réel, dans la zone
                For i As Integer = 0 To PrsPln(Kol).Count - 1           'Pour Tous les Vacs posés dessus
                    If PrsPln(Kol)(i) = UnVid Then TotBack += 1
                Next
            Next

            ' Task ids and PrsPln are restored from the copies taken above, after TotBack has been
            ' counted.
            For Lgp As Integer = 0 To LiDAllMax - 1 'Restauration de la situation Prs après les tests
                For Kol = PremKoall To DernKoall
                    LLcPln(Kol, Lgp).IdTask = BackPln(Kol, Lgp).IdTask
                Next
            Next
            For Kol = PremKoall To DernKoall
                PrsPln(Kol).Clear()
                PrsPln(Kol).AddRange(LastPrs(Kol))
            Next

            RestAPourv_SurZon = TotBack
        End Function

        Public Function RestAPourv(ByVal UnVid As Integer) As Integer   'Donne la quantité de recherche de ce type de Vac en backlog jusqu'au niveau généraisé
            Dim TotBack As Integer = 0, Surplus As Integer
            For kol As Integer = PreColRet To PremKoall - 1                          'Dans le Prev
                For i As Integer = 0 To PrsPln(kol).Count - 1           'Pour Tous les Vacs posés dessus
                    If PrsPln(kol)(i) = UnVid Then TotBack += 1
                Next
                ' TotBack is a running total over all columns, so the cap applies to everything
                ' counted so far. Example: TotBack 3, with 5 tasks placed on a group whose
                ' FacultatiMax is 4, gives surplus 1 and TotBack 1. With 4 or fewer placed,
                ' TotBack returns to 0, which also drops the earlier columns.
                If Not Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then       'C'est une var avec nbr max sur le groupe -> Edition du surplus éventuel
                    Surplus = PrsPln(kol).Count - Klsgnt.lstGnt(IdGnt_Col(kol)).FacultatiMax
                    If Surplus > 0 Then                                                         'Edition du déficit éventuel
                        If TotBack > Surplus Then TotBack = Surplus
                    Else
                        TotBack = 0         ' En cas de surplus le nombre de req de la vac non considéré
                    End If
                End If
            Next
            For kol As Integer = DernKoall + 1 To DerColRet     'Dans le futur
                For i As Integer = 0 To PrsPln(kol).Count - 1           'Pour Tous les Vacs posés dessus
                    If PrsPln(kol)(i) = UnVid Then TotBack += 1
                Next
                If Not Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then       'C'est une var avec nbr max sur le groupe -> Edition du surplus éventuel
                    Surplus = PrsPln(kol).Count - Klsgnt.lstGnt(IdGnt_Col(kol)).FacultatiMax
                    If Surplus > 0 Then                                                         'Edition du déficit éventuel
                        If TotBack > Surplus Then TotBack = Surplus
                    Else
                        TotBack = 0         ' En cas de surplus le nombre de req de la vac non considéré
                    End If
                End If
            Next
            ' The zone count is added after both outer ranges, so no group surplus ever caps it.
            TotBack += RestAPourv_SurZon(UnVid)
            'Tous les non disponibles tous viseur donc présent dans PrsPln(kol)(i) doivent être pris en compte 
            For Lgp As Integer = 0 To LiDAllMax - 1                              'Pour TousLesDgt

                With Klsdgt.lstDgt(IdDgt_Lin(Lgp))                                  'Situation du Dgt non VAD
                    If .AptEst_AcqForPln(UnVid) Then                                'Ses Aptitudes sont tenus en compte
                        ' Each apt line that is VADonc takes its MaxAptParPln off the total. The
                        ' first apt line that is not VADonc zeroes the total and ends the loop.
                        ' That skips the VAttrib_HorRechRet term of that line and of every later
                        ' line.
                        If VADonc(Lgp) Then                                         'Le Viseur n'a pas changé d'affectation, donc le travail potentiel actuel retiré
                            TotBack -= .VakApt(.IdFromVakApt(Klsvac.LstVak(UnVid).NomVac)).MaxAptParPln
                        Else                                                        'Il aurait quitté son poste de travail : correct set egal a 0 // donc recherche totale de vac
                            TotBack = 0
                            Exit For
                        End If
                    End If
                    TotBack += VAttrib_HorRechRet(Lgp, UnVid)                   'Pour le Viseur / La quantité de prestation liée à ses horaires de recherche dans cette vacation
                End With
            Next
            ' The result can be negative. RienAPourv accepts any value up to 0, while PilAPourv
            ' accepts only exactly 0.
            RestAPourv = TotBack
        End Function

        '----------------------------------------------------- Procédures booléennes de contrôle

        Public Function Compétences_Dispo(ByVal UnVid As Integer) As Integer           'Donne le nbr de Comp Theo Dispos
            ' Every line with the aptitude counts, whether or not DgtLib is set.
            Dim cpt As Integer = 0
            For Lgp As Integer = 0 To LiDAllMax - 1                              'Pour TousLesDgt
                If Klsdgt.lstDgt(IdDgt_Lin(Lgp)).AptEst_AcqForPln(UnVid) Then
                    cpt += 1
                End If
            Next
            Compétences_Dispo = cpt
        End Function

        ''' <summary>
        ''' Returns True when at least one free line that is not VADonc has the aptitude. It also
        ''' returns False when LiDAllMax is 0.
        ''' </summary>
        Public Function NoVADForAll(ByVal UnVid As Integer) As Boolean             'Y a il des VAD donc une alternative potentielle
            For Lgp As Integer = 0 To LiDAllMax - 1                              'Pour TousLesDgt
                If DgtLib(Lgp) And Not VADonc(Lgp) Then
                    If Klsdgt.lstDgt(IdDgt_Lin(Lgp)).AptEst_AcqForPln(UnVid) Then   'Ses Aptitudes sont tenus en compte, donc il y a un viseur potentiellement utile
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        Public Function VacManque_HorRech(ByVal No As Integer) As Boolean           'Existe t il un Vac Manquant en HorRech donc pas encore posé (vac isolée)?
            Dim Vid As Integer
            ' No is an aptitude rank and is mapped to the Vac list index before being compared
            ' with PrsPln.
            Vid = Klsvac.IdAptDansLstVak(No) 'indique sa postion dans la liste Vac
            For kol As Integer = PreColRet To PremKoall - 1                          'Dans le Prev
                ' Only groups without ModAVoW are searched, and one placed match outside the loop
                ' range is enough.
                If Not Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then
                    For i As Integer = 0 To PrsPln(kol).Count - 1           'Pour Tous les Vacs posés dessus
                        If PrsPln(kol)(i) = Vid Then Return True
                    Next
                End If
            Next
            For kol As Integer = DernKoall + 1 To DerColRet     'Dans le futur
                If Not Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then
                    For i As Integer = 0 To PrsPln(kol).Count - 1           'Pour Tous les Vacs posés dessus
                        If PrsPln(kol)(i) = Vid Then Return True
                    Next
                End If
            Next
            Return False
        End Function

        Public Function UneVacManque_HorRech() As Boolean           'Existe t il une Vac Manquante en HorRech donc pas encore posé (vac isolée)?
            For kol As Integer = PreColRet To PremKoall - 1                          'Dans le Prev
                ' A ModAVoW column counts only when it holds more than FacultatiMax tasks. Any
                ' other column counts as soon as it holds one.
                If Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then
                    If Klsgnt.lstGnt(IdGnt_Col(kol)).FacultatiMax < PrsPln(kol).Count Then Return True
                ElseIf PrsPln(kol).Count > 0 Then
                    Return True
                End If
            Next
            For kol As Integer = DernKoall + 1 To DerColRet     'Dans le futur
                If Klsgnt.lstGnt(IdGnt_Col(kol)).ModAVoW Then
                    If Klsgnt.lstGnt(IdGnt_Col(kol)).FacultatiMax < PrsPln(kol).Count Then Return True
                ElseIf PrsPln(kol).Count > 0 Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function HorRechADispOk() As Boolean                              'Retourne Faux en cas d'Erreur, donc Incidence
            For Lgp As Integer = 0 To LiDAllMax - 1                              'Pour TousLesDgt
                If DgtLib(Lgp) Then          'Si Dgt ADispo
                    With Klsdgt.lstDgt(IdDgt_Lin(Lgp))                                          'Situation du Dgt
                        For No As Integer = 0 To Klsvac.RangDerAct
                            If .VakApt(No).AcqPourPln Then                                      'Le Viseur ADispo avec ses Vac acquises pour le Plan et possibles d'accèss
                                ' Fails on the first acquired aptitude whose MaxAptParPln is below
                                ' VAttrib_HorRechRet. Lines with DgtLib cleared are not checked.
                                If .VakApt(No).MaxAptParPln < VAttrib_HorRechRet(Lgp, Klsvac.IdAptDansLstVak(No)) Then  'Vérification des horaires de recherche
                                    Return False
                                End If
                            End If
                        Next
                    End With
                End If
            Next
            Return True
        End Function

        Public Function RienAPourv() As Boolean                                      'Retourne Vraie s'il ne reste aucun backlog
            RienAPourv = True
            For No As Integer = 0 To Klsvac.RangDerAct
                ' And does not short-circuit, so RestAPourv runs for every aptitude even after one
                ' has failed. Each call saves, empties and restores the loop range.
                RienAPourv = RienAPourv And RestAPourv(Klsvac.IdAptDansLstVak(No)) <= 0
            Next
            RienAPourv = RienAPourv And HorRechADispOk()
        End Function
        Public Function PilAPourv() As Boolean                                      'Retourne Vraie en cas d'opti parfaite
            PilAPourv = True
            For No As Integer = 0 To Klsvac.RangDerAct
                PilAPourv = PilAPourv And RestAPourv(Klsvac.IdAptDansLstVak(No)) = 0
            Next
            PilAPourv = PilAPourv And HorRechADispOk()
        End Function
        Public Function UneVacRestApourv() As Boolean                               'Retourne VRaie dès qu'UNE VAc à trouver
            ' AllReqPourCyc is rebuilt before the search, which returns at the first aptitude with
            ' a positive remainder.
            INIT_AllReqPourCyc()
            For No As Integer = 0 To Klsvac.RangDerAct                         'existe t il une Vac à rechercher?
                If RestAPourv(Klsvac.IdAptDansLstVak(No)) > 0 Then Return True
            Next
            Return False
        End Function

        Public Function HorRechADispOkOne(ByVal Lin As Integer, ByVal No As Integer) As Boolean           ' Retourne False en cas d'Erreur, donc Incidence
            ' Checks a single line and ignores DgtLib.
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))                                          'Situation du Dgt
                If .VakApt(No).AcqPourPln Then                                      'Le Viseur ADispo avec ses Vac acquises pour le Plan et possibles d'accèss
                    If .VakApt(No).MaxAptParPln < VAttrib_HorRechRet(Lin, Klsvac.IdAptDansLstVak(No)) Then  'Vérification des horaires de recherche
                        Return False
                    End If
                End If
            End With
            Return True
        End Function

        Public Function FullVAD() As Boolean                                        'Contrôle qu'aucun VAD n'est utile 
            For dg As Integer = 0 To LiDAllMax - 1
                ' Also returns True when there are no lines.
                If Not VADonc(dg) Then Return False
            Next
            Return True
        End Function

        '-------------------------------- Procédures d'estimation de min et Max Requis ET DES DISPONIBLES
        Public Function Cpt_MaxReqPourDay(ByVal IdBloc As Integer) As Integer
            'Identifie le maximum de personnel requis
            Dim MC As Integer
            Dim jo As Integer
            Dim ModeMatric As Boolean = AfficheCP                                       'Mémmorise l'état mode matricule erroné du Compteur
            Dim ModeExt As Boolean = AffichExt                                          'Mémmorise l'état mode Externe?
            For Ic As Integer = 0 To ColMaxAll                                          'Identifie la colonne origine du but
                ' The first column whose row 0 cell belongs to the block is taken as its start,
                ' and the block is assumed to span EcarKren columns from there. If no column
                ' matches, jo stays 0.
                If LLcPln(Ic, 0).RefCll.IdBlc = IdBloc Then jo = Ic : Exit For
            Next
            ' With AfficheCP off and AffichExt on, Complément adds external hours only. The
            ' caller's values of both flags are put back before returning.
            AfficheCP = False : AffichExt = True
            MC = Cpt_MaxReqSurZon(jo, jo + EcarKren - 1)
            AfficheCP = ModeMatric : AffichExt = ModeExt
            Return MC
        End Function

        Public Function Cpt_MinReqPourDay(ByVal IdBloc As Integer) As Integer
            'Identifie le minimum de personnel requis
            Dim MC As Integer
            Dim jo As Integer
            Dim ModeMatric As Boolean = AfficheCP                                       'Mémmorise l'état mode matricule erroné du Compteur
            Dim ModeExt As Boolean = AffichExt                                          'Mémmorise l'état mode Externe?
            For Ic As Integer = 0 To ColMaxAll                                          'Identifie la colonne origine du but
                If LLcPln(Ic, 0).RefCll.IdBlc = IdBloc Then jo = Ic : Exit For
            Next
            AfficheCP = False : AffichExt = True
            MC = Cpt_MinReqSurZon(jo, jo + EcarKren - 1)
            AfficheCP = ModeMatric : AffichExt = ModeExt
            Return MC
        End Function

        Public Function Cpt_SurplusPourDay(ByVal IdBloc As Integer) As Integer
            'Identifie le surplus 
            Dim res As Integer = 0
            Dim MinReq As Integer = Cpt_MinReqPourDay(IdBloc)               'calcule le besoin
            Dim pp As Integer
            For lb As Integer = 0 To LiDAllMax - 1     'Identifie tous les Disponibles sur le Bloc et utiles pour le Groupe
                If DgtLib(lb) Then
                    pp = KlsBlq.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(IdDgt_Lin(lb)))         'Pointeur de tri par dgt
                    If pp > -1 Then      'le Dgt est dispo ET fait partie du bloc
                        ' Each free line belonging to the block takes its MaxMnsJournalier off the
                        ' minimum need. The sign is flipped on return, so a positive result means
                        ' the available maxima exceed the need. Example: need 900 and two lines at
                        ' 480 give 900 - 960 = -60, returned as 60.
                        MinReq -= KlsBlq.TabBlc(IdBloc).MaxMnsJournalier(pp)       'retire les disponibilité au deficit
                    End If
                End If
            Next
            Return -MinReq                      'retourne une valeur négative si Surplus
        End Function

        Public Function Cpt_DeficitPourDay(ByVal IdBloc As Integer) As Integer
            'Identifie le déficit 
            Dim res As Integer = 0
            Dim MaxReq As Integer = Cpt_MaxReqPourDay(IdBloc)               'calcule le besoin
            Dim pp As Integer
            For lb As Integer = 0 To LiDAllMax - 1     'Identifie tous les Disponibles sur le Bloc et utiles pour le Groupe
                If DgtLib(lb) Then
                    pp = KlsBlq.TabBlc(IdBloc).Contient(Klsdgt.lstDgt(IdDgt_Lin(lb)))         'Pointeur de tri par dgt
                    If pp > -1 Then      'le Dgt est dispo ET fait partie du bloc
                        ' Each free line belonging to the block takes its MinMnsJournalier off the
                        ' maximum need. A positive result is the need left even when every line
                        ' works its minimum. Example: need 1000 and two lines at 420 give 160.
                        MaxReq -= KlsBlq.TabBlc(IdBloc).MinMnsJournalier(pp)       'retire les disponibilité au deficit
                    End If
                End If
            Next
            Return MaxReq
        End Function

        '--------------------------------- Calcul des Max et Min

        Public Function Complément(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            'ajoute lorsqu'on est en mode matricule, le temps de travail en réunion et congès du groupe de travail
            Dim EnPlus As Integer = 0

            ' The two sums are independent. When both flags are set, a planned cell that is both
            ' unavailable and external adds its HTCompta under each one. Empty cells add nothing.
            If AfficheCP Then
                For lgp As Integer = 0 To LiDAllMax - 1
                    For col As Integer = PreCol To DerCol           'si mode matricule
                        With LLcPln(col, lgp)
                            If .Planif And Not .DDispo Then                             'et que la case est planifiée et non disponible
                                If Not .IdTask = Klsvac.Id_TouVa Then EnPlus += Klsvac.LstVak(.IdTask).HTCompta
                            End If
                        End With
                    Next
                Next
            End If

            If AffichExt Then
                For lgp As Integer = 0 To LiDAllMax - 1
                    For col As Integer = PreCol To DerCol           'si mode externe
                        With LLcPln(col, lgp)
                            If .Planif And .Externe Then                             'et que la case est planifiée à l'extérieur
                                If Not .IdTask = Klsvac.Id_TouVa Then EnPlus += Klsvac.LstVak(.IdTask).HTCompta
                            End If
                        End With
                    Next
                Next
            End If

            Return EnPlus
        End Function

        Public Function Cpt_AllReqPourShared() As Integer
            'Donne le besoin total de travail en heure à assurer
            Dim ComptReq As Integer = 0
            Dim PremKol As Integer = PreColOtt                                           'Première col qui doit être réattribuée
            Dim DernKol As Integer = DernKoall                                          'Dernière col qui doit être réattribuée
            ' The end column falls back to DerColOtt whenever DernKoall lies outside
            ' PreColOtt..DerColOtt.
            If DernKol < PreColOtt Or DernKol > DerColOtt Then DernKol = DerColOtt
            Dim gnt As Stk_Gnt
            'ajoute les temps de travail effectif de toutes les Requis
            For col As Integer = PremKol To DernKol                             'les temps en heures de travail effectif de toutes les Requis
                gnt = Klsgnt.lstGnt(IdGnt_Col(col))                                 'Groupe affecté à la col origine
                If gnt.ModAVoW Then                                                 'Le groupe est-il en mode tous avec viseur
                    ' Math.Round rounds halves to even by default. An average of 632.5 gives 632,
                    ' and 633.5 gives 634.
                    ComptReq += Math.Round((HMaxReq(col) + HMinReq(col)) / 2)       'Moyenne Min et Max entre deux requis
                Else
                    For r As Integer = 0 To gnt.NbrDeReq - 1                    'Pour tourner dans les Req du Gnt
                        ComptReq += Klsvac.LstVak(Klsvac.Index_LstVak(gnt.PrsReq(r).NomReq)).HTCompta        'ajoute les temps de travail effectif de toutes les Requis
                    Next
                End If
                gnt = Nothing
            Next

            'ajoute les temps de travail en réunion et congès du groupe de travail
            If AfficheCP Then                                                       'si mode matricule
                ' Only lines off the general plan (DgtLib False) take part in these corrections.
                ' They add their unavailable planned hours here and their external hours next.
                ' Their available, non-external planned hours are subtracted at the end.
                For lgp As Integer = 0 To LiDAllMax - 1                             'Pour tous les dgt du Groupe
                    If Not DgtLib(lgp) Then                                         'n'est pas sur le PLanGénéral
                        For col As Integer = PremKol To DernKol
                            With LLcPln(col, lgp)
                                If .Planif And Not .DDispo Then                             'et que la case est planifiée et non disponible
                                    If Not .IdTask = Klsvac.Id_TouVa Then ComptReq += Klsvac.LstVak(.IdTask).HTCompta
                                End If
                            End With
                        Next
                    End If
                Next
            End If

            'ajoute les temps de travail à l'extérieur du groupe de travail
            If AffichExt Then                                                       'si mode externe
                For lgp As Integer = 0 To LiDAllMax - 1                             'Pour tous les dgt du Groupe
                    If Not DgtLib(lgp) Then                                         'n'est pas sur le PLanGénéral
                        For col As Integer = PremKol To DernKol
                            With LLcPln(col, lgp)
                                If .Planif And .Externe Then                             'et que la case est planifiée à l'extérieur
                                    If Not .IdTask = Klsvac.Id_TouVa Then ComptReq += Klsvac.LstVak(.IdTask).HTCompta
                                End If
                            End With
                        Next
                    End If
                Next
            End If

            'Soustrait la disponibilité du VAD.
            For lgp As Integer = 0 To LiDAllMax - 1
                If Not DgtLib(lgp) Then                                         'n'est pas sur le PLanGénéral
                    For col As Integer = PremKol To DernKol
                        With LLcPln(col, lgp)
                            If .Planif And .DDispo And Not .Externe Then                             'et que la case est planifiée et disponible
                                If Not .IdTask = Klsvac.Id_TouVa Then ComptReq -= Klsvac.LstVak(.IdTask).HTCompta
                            End If
                        End With
                    Next
                End If
            Next

            Return ComptReq
        End Function

        Public Function HMaxReq(ByVal Col As Integer) As Integer
            'Retourne la valeur maximum d'une colonne origine non planifiée
            Dim ResTotal As Integer = 0
            Dim lstVDisp As New List(Of Integer)
            Dim Mem As Integer, NoN As Integer, gnt As Stk_Gnt

            gnt = Klsgnt.lstGnt(IdGnt_Col(Col))                                     'Groupe affecté à la col origine

            If gnt.ModAVoW Then                                                     'Le groupe est-il en mode tous avec viseur
                For No As Integer = 0 To gnt.NbrDeReq - 1                               ' BOUCLE 1, Sélectionne tous les Reqs
                    lstVDisp.Add(Klsvac.Index_LstVak(gnt.PrsReq(No).NomReq))
                Next
                ' This sums the NbrDeReq - FacultatiMin largest HTCompta values among the group's
                ' reqs, removing each pick so it is not taken twice. Example: 420, 480 and 360
                ' with FacultatiMin 1 give 480 + 420 = 900. When FacultatiMin is at or above
                ' NbrDeReq, the loop does not run and the result is 0.
                For B As Integer = 1 To gnt.NbrDeReq - gnt.FacultatiMin         ' BOUCLE 2, Supprime le max de vac autorisé sur la zone
                    ' Mem starts at 0, so a value of 0 or less is never picked. Such a pass adds 0
                    ' and removes entry 0.
                    Mem = 0 : NoN = 0                                               ' Mem est le + Grand HTcompta,   NoN est son index
                    For j As Integer = 0 To lstVDisp.Count - 1                      'recherche la vac au plus grand temps de travail
                        If Klsvac.LstVak(lstVDisp(j)).HTCompta > Mem Then
                            Mem = Klsvac.LstVak(lstVDisp(j)).HTCompta                      'maxi dans la sélection
                            NoN = j                                                 ' index du maxi dans lstVDisp
                        End If
                    Next
                    ResTotal += Mem                                                 ' ajout au résultat final et la suppression de la lstVDisp
                    If lstVDisp.Count > 0 Then lstVDisp.RemoveAt(NoN)
                Next
            Else
                ' Without ModAVoW, every req of the group counts in full, the same as in HMinReq.
                For No As Integer = 0 To gnt.NbrDeReq - 1
                    ResTotal += Klsvac.LstVak(Klsvac.Index_LstVak(gnt.PrsReq(No).NomReq)).HTCompta
                Next
            End If

            gnt = Nothing
            Return ResTotal
        End Function

        Public Function Cpt_MaxReqSurZon(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim Cpt As Integer = 0

            For col As Integer = PreCol To DerCol
                Cpt += HMaxReq(col)
            Next

            ' The result depends on AfficheCP and AffichExt as the caller left them.
            Return Cpt + Complément(PreCol, DerCol)
        End Function

        Public Function HMinReq(ByVal Col As Integer) As Integer
            Dim ResTotal As Integer = 0
            Dim lstVDisp As New List(Of Integer)
            Dim TMem As Integer, NoN As Integer, gnt As Stk_Gnt
            'Retourne la valeur minimum d'une colonne origine non planifiée
            gnt = Klsgnt.lstGnt(IdGnt_Col(Col)) 'Groupe affecté à la col origine
            If gnt.ModAVoW Then                                                 'Le groupe est-il en mode tous avec viseur
                For No As Integer = 0 To gnt.NbrDeReq - 1                           ' BOUCLE 1, Sélectionne tous les Reqs
                    lstVDisp.Add(Klsvac.Index_LstVak(gnt.PrsReq(No).NomReq))
                Next
                ' This sums the NbrDeReq - FacultatiMax smallest values. With the same three
                ' values and FacultatiMax 2, one pass gives 360.
                For B As Integer = 1 To gnt.NbrDeReq - gnt.FacultatiMax         ' BOUCLE 2, Supprime le max de temps de travail autorisé sur la zone
                    ' 10000 is the starting bound. A value at or above it is never picked, and
                    ' such a pass adds 10000 itself and removes entry 0.
                    TMem = 10000 : NoN = 0                                      ' TMem est le + petit HTcompta,   NoN est son index
                    For j As Integer = 0 To lstVDisp.Count - 1                  'recherche la vac au plus faible 
                        If Klsvac.LstVak(lstVDisp(j)).HTCompta < TMem Then
                            TMem = Klsvac.LstVak(lstVDisp(j)).HTCompta                 'mini dans la sélection
                            NoN = j                                             ' index du mini dans lstVDisp
                        End If
                    Next
                    ResTotal += TMem                                            'ajout au résultat final
                    If lstVDisp.Count > 0 Then lstVDisp.RemoveAt(NoN)
                Next
            Else
                For No As Integer = 0 To gnt.NbrDeReq - 1
                    ResTotal += Klsvac.LstVak(Klsvac.Index_LstVak(gnt.PrsReq(No).NomReq)).HTCompta
                Next
            End If
            gnt = Nothing
            Return ResTotal
        End Function

        Public Function Cpt_MinReqSurZon(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim Cpt As Integer = 0
            For col As Integer = PreCol To DerCol
                Cpt += HMinReq(col)
            Next
            Return Cpt + Complément(PreCol, DerCol)
        End Function

        'Count le nombre de Dgt Dispos pour le Planning. cet affectation peut varier, donc non stocké
        Public Function Cpt_Shared() As Integer
            Dim NbrDgt As Integer = 0
            For i As Integer = 0 To LiDAllMax - 1
                If DgtLib(i) Then NbrDgt += 1
            Next
            ' The / operator on two Integers gives a Double, which is converted to Integer on
            ' return with halves rounded to even. For example, 1000 / 3 gives 333 and 1001 / 2 =
            ' 500.5 gives 500. When no line is free, the result is 0.
            If NbrDgt > 0 Then Return Cpt_AllReqPourShared() / NbrDgt Else Return 0
        End Function

        Public Sub CptVisOtt_EstCptLinear()
            'Copie du compteur non planifié, vis-à-vis du compteur linear
            If DerColOtt < PreColOtt Then Exit Sub      'pour le cas ou aucune colonne ciblée
            ' Only Zérotage and ModShared are cleared here, and ModLinear keeps its value.
            Zérotage = False : ModShared = False        'semi, donc ne pas effacer les posés déjà planifiés       
            For lgp As Integer = 0 To LiDAllMax - 1
                ' The saved counter is prorated by the share of target columns up to DernKoall,
                ' then the counter growth from DernKoall to DerColOtt is added. Example: PreColOtt
                ' 0, DerColOtt 9, DernKoall 4 and CptReturn 600 give 5 / 10 × 600 = 300, plus
                ' ComptT(9) - ComptT(4).
                CptVisOtt(lgp) = (DernKoall - PreColOtt + 1) / (DerColOtt - PreColOtt + 1) * CptReturn(lgp)
                CptVisOtt(lgp) += LLcPln(DerColOtt, lgp).ComptT - LLcPln(DernKoall, lgp).ComptT
            Next
        End Sub
        Public Sub CptVisOtt_EstCptShared()
            Zérotage = False : ModLinear = False        'semi, donc ne pas effacer les posés déjà planifiés           
            Dim Ecar As Integer = Cpt_Shared()
            For lgp As Integer = 0 To LiDAllMax - 1
                ' Every line gets the same share from Cpt_Shared, plus its own counter growth
                ' after DernKoall.
                CptVisOtt(lgp) = Ecar
                CptVisOtt(lgp) += LLcPln(DerColOtt, lgp).ComptT - LLcPln(DernKoall, lgp).ComptT
            Next
        End Sub
        Public Sub CptVisOtt_Return()
            ModLinear = False : ModShared = False : Zérotage = False 'semi, donc ne pas effacer les posés déjà planifiés           
            For lgp As Integer = 0 To LiDAllMax - 1
                ' The saved counters come back and all three mode flags are cleared.
                CptVisOtt(lgp) = CptReturn(lgp)
            Next
        End Sub

        Public Function VisOtt_isCompOtt(ByVal Lin As Integer) As Boolean
            ' The target is compared in minutes: 7 h 30 gives 450.
            Return CptVisOtt(Lin) = Klsdgt.lstDgt(IdDgt_Lin(Lin)).CompOttAll.hr * 60 + Klsdgt.lstDgt(IdDgt_Lin(Lin)).CompOttAll.mn
        End Function

    End Class
End Module
'---------------------------------------------------------------
'Fin Code BBASE
'---------------------------------------------------------------
