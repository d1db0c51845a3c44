Partial Module OBase

    Partial Public Class Cls_Vac

        ''' <summary>
        ''' Asks every element except index 0 to replace EltVac's current name with NewNom, so
        ''' EltVac must still carry the old name when this runs.
        ''' </summary>
        Public Sub RenommerBans(ByRef EltVac As Stc_Vac, ByVal NewNom As String)
            For B = 1 To lstVac.Count - 1
                lstVac(B).RenommerBan(EltVac.NomVac, NewNom)
            Next
        End Sub

        ''' <summary>
        ''' Finds the file record whose trimmed name equals lstVac(0).NomVac and rewrites only that
        ''' file copy with Ott reset to NewOtt, leaving lstVac(0) untouched.
        ''' </summary>
        Public Sub ModifOtt(ByVal NewOtt As Integer) '⟸ conserve : plantage si tentative réparation !
            Dim No_Enr As Integer = 1
            Dim StcLu As New Stc_Vac
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            ' The record count is the file length divided by the record size.
            Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                If String.Equals(StcLu.NomVac.Trim(" "), lstVac(0).NomVac) Then
                    StcLu.InitOtt(NewOtt)
                    FilePut(No_FiVac, StcLu, No_Enr)
                    Exit For
                End If
                ' No_Enr stays equal to the read position 1 + (I - 1) * Taille_StcVac, so the
                ' FilePut overwrites exactly the record just read.
                No_Enr = No_Enr + Taille_StcVac
            Next
            FileClose(No_FiVac)
        End Sub
        ''' <summary>
        ''' Writes lstVac(0) over the first record; a missing file is not recreated, the program is
        ''' ended through Form_AIN.PROGRAMMEXIT instead.
        ''' </summary>
        Public Sub Enreg_TouVa()
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                FilePut(No_FiVac, lstVac(0), 1)
                FileClose(No_FiVac)
            End If
        End Sub
        ''' <summary>
        ''' Saves one element: it is normalised, then the record with the same trimmed name is
        ''' refined against Rep_RePlan and overwritten in place.
        ''' </summary>
        Public Sub Enreg_EltVac(ByVal IdD As Integer)
            Dim No_Enr As Integer = 1
            Dim Trouvé As Boolean = False
            Dim StcLu As New Stc_Vac
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                ' Stc_Vac is a structure: the element is normalised on a copy that is stored back.
                Dim EltVac As Stc_Vac = lstVac(IdD)
                EltVac.AuxNormes()
                lstVac(IdD) = EltVac
                Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
                For I = 1 To NbreEltLu
                    FileGet(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                    If String.Equals(StcLu.NomVac.Trim(" "), lstVac(IdD).NomVac) Then
                        lstVac(IdD).RaffinAff(Rep_RePlan)
                        FilePut(No_FiVac, lstVac(IdD), No_Enr)
                        Trouvé = True
                        Exit For
                    End If
                    No_Enr = No_Enr + Taille_StcVac
                Next
                ' After a loop with no match, No_Enr equals 1 + NbreEltLu * Taille_StcVac, the
                ' byte past the last record, so the element is appended; with 3 records of 200
                ' bytes it lands at byte 601.
                If Not Trouvé Then FilePut(No_FiVac, lstVac(IdD), No_Enr)
                FileClose(No_FiVac)
            End If
        End Sub
        ''' <summary>
        ''' Rewrites the whole file from lstVac after FiltraBans through FicVac.tmp in Rep_RePlan;
        ''' the original is deleted and the temporary file renamed only after every record has been
        ''' written, so a failure while writing leaves the original untouched.
        ''' </summary>
        Public Sub Enreg_FiVac()
            Dim No_Enr As Integer
            Dim FicTmpVac As String = Rep_RePlan & "FicVac.tmp", NoFicTmpVac As Integer
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                Form_AIN.PROGRAMMEXIT()
            Else
                FiltraBans()
                Try
                    NoFicTmpVac = FreeFile()
                    FileOpen(NoFicTmpVac, FicTmpVac, OpenMode.Binary, , , Taille_StcVac)
                    No_Enr = 1
                    For K = 0 To lstVac.Count - 1
                        FilePut(NoFicTmpVac, lstVac(K), No_Enr)
                        No_Enr = No_Enr + Taille_StcVac
                    Next
                    FileClose(NoFicTmpVac)
                    My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                    My.Computer.FileSystem.RenameFile(FicTmpVac, IO.Path.GetFileName(Nom_FiVac))
                Catch FicEx As Exception
                    ' NoFicTmpVac stays 0 if FreeFile never returned, in which case there is
                    ' nothing to close before reporting the failure.
                    If NoFicTmpVac <> 0 Then FileClose(NoFicTmpVac)
                    MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiVac, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Recomputes RefVac's derived minutes from its one or two periods and the night limits in
        ''' My.Settings: Compta is the part before midnight and Report the part after, each split
        ''' into day (HJ) and night (HN). With night 21:00–06:00 and one period 20:00 + 6h, this
        ''' gives HJCompta 60, HNCompta 180, HNReport 120, HTGlobal 360 and Deborde True.
        ''' </summary>
        Public Sub Validation(ByRef RefVac As Stc_Vac)
            Dim DebEffec(2) As TimeSpan, FinEffec(2) As TimeSpan, DebCompta(2) As TimeSpan, FinCompta(2) As TimeSpan
            Dim DebPlan As TimeSpan, FinPlan As TimeSpan, Intervlle As TimeSpan, Valeur As TimeSpan, FinNuit As TimeSpan, JourEn1h As TimeSpan

            'Protection fonctionnement en biplage
            If Not (RefVac.BiplageOk) Then RefVac.BiPlage = False

            DebPlan = New TimeSpan(0, My.Settings.DebDeNuitHr, My.Settings.DebDeNuitMn, 0)
            ' The night end is counted from the previous midnight, so 06:00 becomes 30:00 and can
            ' be compared with a period end that runs past midnight.
            FinNuit = New TimeSpan(0, 24 + My.Settings.FinDeNuitHr, My.Settings.FinDeNuitMn, 0)
            JourEn1h = New TimeSpan(0, 24, 0, 0)
            Intervlle = New TimeSpan(0, 0, 0, 0)

            ' Index 0 of each array accumulates the totals, while indices 1 and 2 hold each
            ' period.
            DebEffec(0) = Intervlle : FinEffec(0) = Intervlle : DebCompta(0) = Intervlle : FinCompta(0) = Intervlle

            'Ajustement pour éviter ʺdépassementʺ du quantum de la VAC
            If RefVac.BiPlage Then
                ' If both periods together exceed MaxHrsParJrs hours, the second duration is
                ' zeroed, which then turns bi-period mode off below.
                If RefVac.Duree(1).hr * 60 + RefVac.Duree(1).mn + RefVac.Duree(2).hr * 60 + RefVac.Duree(2).mn > MaxHrsParJrs * 60 Then
                    RefVac.Duree(2).hr = 0 : RefVac.Duree(2).mn = 0
                End If

                ' Here FinPlan is the end of the first period, compared with the start of the
                ' second.
                FinPlan = New TimeSpan(0, RefVac.Debut(1).hr, RefVac.Debut(1).mn, 0)
                Valeur = New TimeSpan(0, RefVac.Duree(1).hr, RefVac.Duree(1).mn, 0)
                FinPlan = FinPlan + Valeur
                Valeur = New TimeSpan(0, RefVac.Debut(2).hr, RefVac.Debut(2).mn, 0)
                ' And binds tighter than Or, so bi-period mode is dropped when the second duration
                ' is zero or when the first period ends at or after the second starts.
                If RefVac.Duree(2).hr = 0 And RefVac.Duree(2).mn = 0 Or FinPlan >= Valeur Then RefVac.BiPlage = False
            End If

            For K = 1 To 2
                If K = 1 Or RefVac.BiPlage Then
                    ' Inside the loop FinPlan holds the period's start and Valeur its duration;
                    ' period 2 is processed only in bi-period mode.
                    FinPlan = New TimeSpan(0, RefVac.Debut(K).hr, RefVac.Debut(K).mn, 0)
                    Valeur = New TimeSpan(0, RefVac.Duree(K).hr, RefVac.Duree(K).mn, 0)

                    ' Splits the part before midnight: a period ending before night start is all
                    ' day; otherwise night is capped at 24:00 and day is what precedes DebPlan,
                    ' e.g. 19:00 + 3h with night at 21:00 gives 2h day and 1h night.
                    If FinPlan + Valeur >= DebPlan Then
                        If FinPlan + Valeur >= JourEn1h Then
                            If FinPlan >= DebPlan Then
                                FinCompta(K) = JourEn1h - FinPlan : DebCompta(K) = Intervlle
                            Else
                                FinCompta(K) = JourEn1h - DebPlan : DebCompta(K) = DebPlan - FinPlan
                            End If
                        Else
                            If FinPlan >= DebPlan Then
                                FinCompta(K) = Valeur : DebCompta(K) = Intervlle
                            Else
                                FinCompta(K) = FinPlan + Valeur - DebPlan : DebCompta(K) = DebPlan - FinPlan
                            End If
                        End If
                    Else
                        FinCompta(K) = Intervlle : DebCompta(K) = Valeur
                    End If

                    ' Splits the part after midnight: up to FinNuit it is night, beyond it day,
                    ' e.g. 22:00 + 10h ends at 32:00, giving 6h night and 2h day reported when
                    ' night ends at 06:00.
                    If FinPlan + Valeur > JourEn1h Then
                        If FinPlan + Valeur > FinNuit Then
                            FinEffec(K) = FinNuit - JourEn1h : DebEffec(K) = FinPlan + Valeur - FinNuit
                        Else
                            FinEffec(K) = FinPlan + Valeur - JourEn1h : DebEffec(K) = Intervlle
                        End If
                    Else
                        FinEffec(K) = Intervlle : DebEffec(K) = Intervlle
                    End If

                    DebCompta(0) = DebCompta(0) + DebCompta(K)
                    FinCompta(0) = FinCompta(0) + FinCompta(K)
                    DebEffec(0) = DebEffec(0) + DebEffec(K)
                    FinEffec(0) = FinEffec(0) + FinEffec(K)
                End If
            Next

            ' Minutes are taken from the Hours and Minutes components of each accumulated total.
            RefVac.HJCompta = DebCompta(0).Hours * 60 + DebCompta(0).Minutes
            RefVac.HNCompta = FinCompta(0).Hours * 60 + FinCompta(0).Minutes
            RefVac.HJReport = DebEffec(0).Hours * 60 + DebEffec(0).Minutes
            RefVac.HNReport = FinEffec(0).Hours * 60 + FinEffec(0).Minutes

            RefVac.HTCompta = RefVac.HNCompta + RefVac.HJCompta
            RefVac.HTReport = RefVac.HNReport + RefVac.HJReport
            RefVac.HTGlobal = RefVac.HTCompta + RefVac.HTReport

            ' Deborde is set whenever any time falls after midnight.
            RefVac.Deborde = RefVac.HJReport > 0 Or RefVac.HNReport > 0
            ' PoinDeb and PoinFin are minutes from midnight of the first start and the last end,
            ' so PoinFin exceeds 1440 when the work spills over.
            RefVac.PoinDeb = RefVac.Debut(1).hr * 60 + RefVac.Debut(1).mn

            If RefVac.BiPlage Then
                RefVac.PoinFin = RefVac.Debut(2).hr * 60 + RefVac.Debut(2).mn + RefVac.Duree(2).hr * 60 + RefVac.Duree(2).mn
            Else
                RefVac.PoinFin = RefVac.PoinDeb + RefVac.Duree(1).hr * 60 + RefVac.Duree(1).mn
            End If

            ' ZoneRep extends the last end by the daily rest RepoQuot, in minutes.
            RefVac.ZoneRep = RefVac.PoinFin + RefVac.RepoQuot.hr * 60 + RefVac.RepoQuot.mn

            RefVac.AuxNormes()
        End Sub
        ''' <summary>
        ''' Recomputes every element, index 0 included, then rewrites the whole file through
        ''' Enreg_FiVac.
        ''' </summary>
        Public Sub MAJ_FiVac()
            For I = 0 To lstVac.Count - 1
                Validation(lstVac(I))
            Next
            Enreg_FiVac()
        End Sub
        ''' <summary>
        ''' Passes every record through ImporterAff in place and also resets Ott to SemParCyc for
        ''' the record named like lstVac(0); lstVac is not reloaded.
        ''' </summary>
        Public Sub Importer_FiVac()
            Dim StcTempon As New Stc_Vac
            StcTempon.init("")
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(No_FiVac, StcTempon, 1 + (I - 1) * Taille_StcVac)
                StcTempon.ImporterAff()
                If String.Equals(StcTempon.NomVac.Trim(" "), lstVac(0).NomVac) Then StcTempon.InitOtt(SemParCyc)
                FilePut(No_FiVac, StcTempon, 1 + (I - 1) * Taille_StcVac)
            Next
            FileClose(No_FiVac)
        End Sub
        ''' <summary>
        ''' Rebuilds lstVac from the file and rewrites each record after adjustment; lstVacClone
        ''' must already hold the snapshot from INIT_LstVacClone, since the entry at the same
        ''' position decides whether ClonerAff applies.
        ''' </summary>
        Public Sub Adapter_FiVac(ByVal ChangeRep As Boolean)
            Dim StcLu As New Stc_Vac
            'Adapte et complète chaque élément des différentes VAC
            lstVac.Clear()
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                ' Records beyond the snapshot's length are never cloned.
                If I <= lstVacClone.Count Then
                    If lstVacClone(I - 1).EstActivéePour(RepSessFermée) Then StcLu.ClonerAff()
                End If
                StcLu.AuxNormes()
                ' When ChangeRep is set and RaffinAff reports a change the record is written here,
                ' and it is written again after IdVac is set, so every record is rewritten either
                ' way.
                If ChangeRep Then If StcLu.RaffinAff(Rep_RePlan) Then FilePut(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)

                StcLu.IdVac = I - 1
                lstVac.Add(StcLu)
                FilePut(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
            Next
            FileClose(No_FiVac)
            ' Id_TouVa is found by name once the list is complete.
            BanEnExc()
            Id_TouVa = Index_LstVac(TousLesJoursLongTxt)
        End Sub
        ''' <summary>
        ''' Writes lstVac to Rep_RePlan &amp; NomTListe &amp; Extens_FiVac; the old file is deleted
        ''' first because Binary mode does not truncate, so a shorter list would otherwise leave
        ''' stale records at the end.
        ''' </summary>
        Public Sub Copie_FiVac()
            Dim NoFicCopy As Integer, NoEnCopy As Integer
            NoFicCopy = FreeFile()
            If My.Computer.FileSystem.FileExists(Rep_RePlan & NomTListe & Extens_FiVac) Then My.Computer.FileSystem.DeleteFile(Rep_RePlan & NomTListe & Extens_FiVac)
            FileOpen(NoFicCopy, Rep_RePlan & NomTListe & Extens_FiVac, OpenMode.Binary, , , Taille_StcVac)
            NoEnCopy = 1
            For I = 0 To lstVac.Count - 1
                FilePut(NoFicCopy, lstVac(I), NoEnCopy)
                NoEnCopy = NoEnCopy + Taille_StcVac
            Next
            FileClose(NoFicCopy)
        End Sub
        Public Sub Actua_IdVac(ByRef RefVac As Stc_Vac, ByVal Id As Integer)
            RefVac.IdVac = Id
        End Sub
        ''' <summary>
        ''' Builds the maps between lstVac indexes and ranks among activated elements, skipping
        ''' index 0. With elements 2 and 5 activated, IdAptDansLstVac(0)=2, IdAptDansLstVac(1)=5,
        ''' RangAptDeTask(2)=0, RangAptDeTask(5)=1, every other RangAptDeTask is -1, RangDerAct=1
        ''' and RangMaxVac=5.
        ''' </summary>
        Public Sub Init_IdAptDansLstVac()
            For J = 0 To MaxDeVac
                RangAptDeTask(J) = -1
            Next
            RangDerAct = -1 : RangMaxVac = 0

            For I = 1 To lstVac.Count - 1
                If lstVac(I).EstActivée Then
                    RangDerAct = RangDerAct + 1 : IdAptDansLstVac(RangDerAct) = I
                    ' This also realigns each activated element's IdVac with its current position.
                    Actua_IdVac(lstVac(I), I)
                    RangMaxVac = I
                    RangAptDeTask(I) = RangDerAct
                End If
            Next
        End Sub
        ''' <summary>
        ''' Counts the ModeLst entries after index 0 whose ActivExist is set.
        ''' </summary>
        Public Function ActivInModeLst() As Integer
            ActivInModeLst = 0
            For I = 1 To ModeLst.Count - 1
                If ModeLst(I).ActivExist Then ActivInModeLst = ActivInModeLst + 1
            Next
        End Function
        ''' <summary>
        ''' Returns the largest HTReport among activated elements after index 0, or 0 when none is
        ''' activated.
        ''' </summary>
        Public Function MaxReport() As Integer
            MaxReport = 0
            For I = 1 To lstVac.Count - 1
                If lstVac(I).EstActivée Then
                    If lstVac(I).HTReport > MaxReport Then MaxReport = lstVac(I).HTReport
                End If
            Next
        End Function
        ''' <summary>
        ''' Takes a normalised snapshot of the file, numbered by position, which Adapter_FiVac uses
        ''' to decide cloning.
        ''' </summary>
        Public Sub INIT_LstVacClone()
            Dim StcLu As New Stc_Vac
            lstVacClone.Clear()
            FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
            Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                StcLu.AuxNormes() : StcLu.IdVac = I - 1
                lstVacClone.Add(StcLu)
            Next
            FileClose(No_FiVac)
        End Sub
        ''' <summary>
        ''' Loads lstVac from the file, normalising and numbering each record; only the first record
        ''' is written back, and only when UTatoo returns True.
        ''' </summary>
        Public Sub Lire_FiVac()
            Dim StcLu As New Stc_Vac
            lstVac.Clear()
            Try
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                Dim NbreEltLu As Integer = FileLen(Nom_FiVac) / Taille_StcVac
                For I = 1 To NbreEltLu
                    FileGet(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                    StcLu.AuxNormes() : StcLu.IdVac = I - 1
                    If I = 1 Then
                        If StcLu.UTatoo Then FilePut(No_FiVac, StcLu, 1 + (I - 1) * Taille_StcVac)
                    End If
                    lstVac.Add(StcLu)
                Next
                FileClose(No_FiVac)
                BanEnExc()
                Id_TouVa = Index_LstVac(TousLesJoursLongTxt)
            Catch FicEx As Exception
                MessageBox.Show(Anomalie_Echec_ouverture_Txt & Nom_FiVac & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & vbCrLf & Anomalie_Remplacement_Fichier_Txt, _
                                "Planificotron  " & ChrW(9730), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                FileClose(No_FiVac)
                If My.Computer.FileSystem.FileExists(Nom_FiVac) Then My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                DirectClose = True
                End
            End Try
        End Sub
        ''' <summary>
        ''' Appends records from FiVacExt that are not already in lstVac and whose name is not
        ''' blank, stopping once lstVac holds MaxDeVac elements; Finally closes the external file
        ''' even if reading throws.
        ''' </summary>
        Public Sub Import_FromFic(ByVal FiVacExt As String)
            Dim No_Enr As Integer = 1
            Dim StcLu As New Stc_Vac
            Dim No_Vac As Integer
            Dim NbreElt As Integer = lstVac.Count
            No_Vac = FreeFile()
            FileOpen(No_Vac, FiVacExt, OpenMode.Binary, , , Taille_StcVac)
            Try
            Dim NbreEltLu As Integer = FileLen(FiVacExt) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(No_Vac, StcLu, 1 + (I - 1) * Taille_StcVac)
                If Not (ExisteDansLstVac(StcLu)) And Not (String.IsNullOrWhiteSpace(StcLu.NomVac.Trim(" "))) Then
                    If lstVac.Count < MaxDeVac Then
                        AjoutVacExt(StcLu)
                    Else : Exit For
                    End If
                End If
            Next
            Finally
            FileClose(No_Vac)
            End Try
            ' Only when something was added is the file rewritten and the exclusions and rank maps
            ' rebuilt.
            If lstVac.Count > NbreElt Then
                Enreg_FiVac()
                BanEnExc()
                Init_IdAptDansLstVac()
            End If
        End Sub
        ''' <summary>
        ''' Loads one of four embedded templates, chosen by Choix, into ModeLst through the same
        ''' FicVac.tmp name used by Enreg_FiVac; the file is opened once so it exists, appended to,
        ''' read and then deleted.
        ''' </summary>
        Public Sub Import_Modèle(ByVal Choix As Integer)
            Dim No_Enr As Integer = 1
            Dim FicMod As String = Rep_RePlan & "FicVac.tmp", NoFicMod As Integer
            NoFicMod = FreeFile()
            FileOpen(NoFicMod, FicMod, OpenMode.Binary, , , Taille_StcVac)
            FileClose(NoFicMod)
            ' With any Choix other than 0 to 3, no bytes are appended.
            Select Case Choix
                Case 0
                    My.Computer.FileSystem.WriteAllBytes(FicMod, My.Resources.RePlanSecu1Mod1vac, True)
                Case 1
                    My.Computer.FileSystem.WriteAllBytes(FicMod, My.Resources.RePlanSecu2Mod1vac, True)
                Case 2
                    My.Computer.FileSystem.WriteAllBytes(FicMod, My.Resources.RePlanSkel1vac, True)
                Case 3
                    My.Computer.FileSystem.WriteAllBytes(FicMod, My.Resources.RePlanRest1Mod1vac, True)
            End Select

            Dim StcLu As New Stc_Vac
            ModeLst.Clear()
            FileOpen(NoFicMod, FicMod, OpenMode.Binary, , , Taille_StcVac)
            Dim NbreEltLu As Integer = FileLen(FicMod) / Taille_StcVac
            For I = 1 To NbreEltLu
                FileGet(NoFicMod, StcLu, 1 + (I - 1) * Taille_StcVac)
                ' Names are trimmed as they enter ModeLst.
                StcLu.NomVac = StcLu.NomVac.Trim(" ") : StcLu.IdVac = I - 1
                ModeLst.Add(StcLu)
            Next
            FileClose(NoFicMod)
            My.Computer.FileSystem.DeleteFile(FicMod)
        End Sub
        ''' <summary>
        ''' Deletes the file and takes a fresh file number for No_FiVac; nothing happens when the
        ''' file is absent.
        ''' </summary>
        Public Sub Reborn()
            If My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                My.Computer.FileSystem.DeleteFile(Nom_FiVac)
                No_FiVac = FreeFile()
            End If
        End Sub
        ''' <summary>
        ''' Creates Rep_RePlan. If that fails, the last-session setting is pointed at a file under a
        ''' 2LPlan folder in My Documents, the session name and Rep_RePlan (with a trailing
        ''' backslash) are derived from it, and that folder is created instead.
        ''' </summary>
        Public Sub Création_RepReplan()
            Try
                My.Computer.FileSystem.CreateDirectory(Rep_RePlan)
            Catch FicExVac As Exception
                My.Settings.FicDeLastSess = My.Computer.FileSystem.SpecialDirectories.MyDocuments.Trim(" ") & "\2LPlan\" & ChrW(185) & Extens_Fi0Gnt
                NomSessEnCours = IO.Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
                Rep_RePlan = IO.Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
                My.Computer.FileSystem.CreateDirectory(Rep_RePlan)
            End Try
        End Sub
    End Class

End Module
