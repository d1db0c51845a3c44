' Keeps staff records (Stc_Dgt) consistent in memory and in the binary file Nom_FiDgt, which holds
' fixed-length records of Taille_StcDgt bytes addressed by 1-based byte position. Lire_FiDgt loads
' every record into lstDgt and passes each one through MisAuxNormes and then Apt_Synchronisation.
' This trims names, rechecks dependency slots against disk and reorders VacApt to follow ClsVac's
' active list. Edits made through Modif_Corr or the Modiff_ setters are then written back by
' Enreg_EltDgt or Enreg_EltDgt_ParRef. Those two find the stored record by trimmed surname and
' first name, and either overwrite it in place or append it.
Imports System.IO

Partial Module OBase

  Partial Structure Stc_Dgt

    Public Sub ValiDep()

      ' Each of the five Depend slots is rechecked on disk, using the path built from the trimmed
      ' Chemin, the trimmed NomAff and Extens_FiBlp. A slot whose file is missing is wiped, and a
      ' slot whose file exists is marked active.
      For I As Integer = 0 To 4
        With Depend(I)
          If Not My.Computer.FileSystem.FileExists(.Chemin.Trim(" "c) & .NomAff.Trim(" "c) &
                                                      Extens_FiBlp) Then
            'Le fichier n'existe pas donc initialiser les données
            .Init("", "", False)
          Else
            ' Le fichier planificotron existe.
            .Active = True
          End If
        End With
      Next I

    End Sub
    ''' <summary>
    ''' Clears all five slots unconditionally, unlike ValiDep, which keeps the slots whose file
    ''' exists.
    ''' </summary>
    Public Sub InitDep()

      For I As Integer = 0 To 4
          Depend(I).Init("", "", False)
      Next I

    End Sub

    ''' <summary>
    ''' Ajoute un fichier à la liste des fichiers dépendants d'un cycle.
    ''' </summary>
    ''' <param name="NouvAff"></param>
    ''' <param name="NouvChem"></param>
    ''' <param name="Act"></param>
    Public Sub AjouDep(NouvAff As String, NouvChem As String, Act As Boolean)

      ' The new dependency goes into the first inactive slot only. When all five slots are active,
      ' the call returns without storing anything and without signalling it.
      For I As Integer = 0 To 4
        With Depend(I)
          If Not .Active Then
            .Init(NouvAff, NouvChem, Act)
            Exit For
          End If
        End With
      Next I

    End Sub
    ''' <summary>
    ''' Renvoi 'Vrai', si un fichier a été retiré de la liste
    ''' </summary>
    ''' <param name="OldAff"></param>
    ''' <returns></returns>
    Public Function SupprimDep(OldAff As String) As Boolean

      Dim ResBool As Boolean = False

      ' Every slot whose trimmed name matches is cleared, not just the first. A blank OldAff
      ' matches the slots whose NomAff is blank, clears them and still returns True.
      For I As Integer = 0 To 4
        With Depend(I)
          If .NomAff.Trim(" "c) = OldAff.Trim(" "c) Then
            .Init("", "", False)
            ResBool = True
          End If
        End With
      Next I

      Return ResBool

    End Function
    Public Function AptEst_AcqForCyc(AVid As Integer) As Boolean

      ' Only the first Nbr_AcqCyc entries are searched, and the comparison is exact and untrimmed.
      ' AVid must be a valid index into ClsVac.lstVac.
      For I As Integer = 0 To Nbr_AcqCyc - 1
        If ClsVac.lstVac(AVid).NomVac = AcqForCyc(I).NomAcq Then
          Return True
        End If
      Next I
      Return False

    End Function
    Public Function AptEst_AcqForPln(AVid As Integer) As Boolean

      For I As Integer = 0 To Nbr_AcqPln - 1
        If ClsVac.lstVac(AVid).NomVac = AcqForPln(I).NomAcq Then
          Return True
        End If
      Next I
      Return False

    End Function
    Public Function IdFromVacApt(UnVac As String) As Integer

      For I As Integer = 0 To VacApt.Count - 1
        ' A blank or all-space UnVac never matches, so it returns -1 even when an empty slot
        ' exists. Only UnVac is trimmed, so a stored NomApt that carries spaces is not found.
        If String.Equals(Me.VacApt(I).NomApt, UnVac.Trim(" "c)) And (Not String.Equals("", UnVac.Trim(" "c))) Then
          Return I
        End If
      Next I
      Return -1

    End Function
  End Structure

  Partial Class Cls_Dgt

    ''' <summary>
    ''' Here and in the next two functions, a member is identified by the pair of trimmed surname
    ''' and trimmed first name. The first match returns True, and RefStcDgt is only read.
    ''' </summary>
    Public Function Dgt_ExisteDansLst(ByRef RefStcDgt As Stc_Dgt) As Boolean

      For Each Employe As Stc_Dgt In Me.lstDgt
        With Employe
          If .NomDgt.Trim(" "c) = RefStcDgt.NomDgt.Trim(" "c) And
             .PrenomDgt.Trim(" "c) = RefStcDgt.PrenomDgt.Trim(" "c) Then

            Return True

          End If

        End With
      Next
      Return False

    End Function
    ''' <summary>
    ''' Tests whether the co-member named in NomCoD/PrenomCoD is itself a member of lstDgt.
    ''' </summary>
    Public Function CoDgt_ExisteDansLst(ByRef RefStcDgt As Stc_Dgt) As Boolean

      For Each Employe As Stc_Dgt In Me.lstDgt
        With Employe
          If .NomDgt.Trim(" "c) = RefStcDgt.NomCoD.Trim(" "c) And
             .PrenomDgt.Trim(" "c) = RefStcDgt.PrenomCoD.Trim(" "c) Then

            Return True

          End If

        End With
      Next
      Return False

    End Function
    Public Function Dgt_ExisteParNom(DNom As String, Dprenom As String) As Boolean

      For Each Employe As Stc_Dgt In Me.lstDgt
        With Employe
          If .NomDgt.Trim(" "c) = DNom.Trim(" "c) And
             .PrenomDgt.Trim(" "c) = Dprenom.Trim(" "c) Then

            Return True

          End If

        End With
      Next
      Return False

    End Function
    ''' <summary>
    ''' Unlike the structure's own IdFromVacApt, a blank UnVac is not rejected here.
    ''' Apt_Synchronisation relies on the -1 result to create a fresh entry.
    ''' </summary>
    Public Function IdFromVacApt(UnVac As String, ByRef RefDgt As Stc_Dgt) As Integer

      With RefDgt
        For I As Integer = 0 To .VacApt.Count - 1
          If .VacApt(I).NomApt = UnVac.Trim(" "c) Then
            Return I
          End If
        Next I
      End With
      Return -1

    End Function
    Private Shared Function AptExisteDansLstVac(Apt As Stc_Apt) As Boolean

      With ClsVac
        ' The loop starts at 1, so lstVac(0) is never compared.
        For I As Integer = 1 To .lstVac.Count - 1
          If Apt.NomApt.Trim(" "c) = .lstVac(I).NomVac.Trim(" "c) Then
            Return True
          End If
        Next
        Return False
      End With

    End Function
    Public Sub RenomVacApt(ByRef EltDgt As Stc_Dgt, OldNom As String, NewNom As String)

      With EltDgt
        ' Assumes that VacApt, AcqForPln and AcqForCyc each hold at least 20 entries. The old name
        ' is replaced in all three arrays wherever the trimmed forms are equal, the new name is
        ' stored trimmed, and nothing is saved here.
        For I As Integer = 0 To 19
          If String.Equals(.VacApt(I).NomApt.Trim(" "c), OldNom.Trim(" "c)) Then
            .VacApt(I).NomApt = NewNom.Trim(" "c)
          End If
          If String.Equals(.AcqForPln(I).NomAcq.Trim(" "c), OldNom.Trim(" "c)) Then
            .AcqForPln(I).NomAcq = NewNom.Trim(" "c)
          End If
          If String.Equals(.AcqForCyc(I).NomAcq.Trim(" "c), OldNom.Trim(" "c)) Then
            .AcqForCyc(I).NomAcq = NewNom.Trim(" "c)
          End If
        Next I
      End With

    End Sub
    Public Sub RenomAllVacApt(OldNom As String, NewNom As String)

      Dim EltDgt As New Stc_Dgt

      Try

        Dim Allfiles As New List(Of String)
        Dim Fichier As Integer

        ' All matching files under Rep_RePlan and its subfolders are collected before any of them
        ' is opened for rewriting.
        For Each fic As String In Directory.GetFiles(Rep_RePlan, "*" & Extens_FiDgt, SearchOption.AllDirectories)
          Allfiles.Add(fic)
        Next
        For Each foo As String In Allfiles
          Fichier = FreeFile()
          FileOpen(Fichier, foo, OpenMode.Binary, , , Taille_StcDgt)
          ' Example of the 1-based addressing: with Taille_StcDgt = 1000, record 3 starts at 1 +
          ' 1000 × 2 = 2001. Each record is read, renamed in memory and written back at that same
          ' position, and the Finally block closes the file even if a read or write fails.
          Try
          ' Calcul du nombre de structures enregistrés dans le fichier 
          Dim Nbr_Stc As Integer = CInt(FileLen(foo) / Taille_StcDgt)

          ' Boucle de lecture des enregistrements
          For i As Integer = 1 To Nbr_Stc
            ' Lecture du membre
            FileGet(Fichier, EltDgt, CLng(1 + Taille_StcDgt * (i - 1)))
            Call RenomVacApt(EltDgt, OldNom, NewNom)
            ' Enregistrement du membre
            FilePut(Fichier, EltDgt, CLng(1 + Taille_StcDgt * (i - 1)))
          Next
          Finally
            FileClose(Fichier)
          End Try
        Next

      Catch ex As Exception
        ' Any exception ends the whole pass. Files already rewritten stay changed, and the files
        ' after the failing one keep the old name.
        MsgBox(ex.ToString)
      End Try

      ' The in-memory list is reloaded from Nom_FiDgt whether or not the pass succeeded.
      Call Lire_FiDgt()

    End Sub
    Public Sub Apt_Synchronisation(ByRef RefDgt As Stc_Dgt)

      Dim NewLstVacApt As New List(Of Stc_Apt)

      NewLstVacApt.Clear()

      Dim Ind As Integer
      ' The new VacApt follows ClsVac's active positions 0 to RangDerAct. An entry with a matching
      ' name keeps its settings, a new name gets a fresh Stc_Apt, and names that are no longer
      ' active are dropped. For example, active A, B with stored B, C gives A (new), B (kept),
      ' then reset slots.
      For I As Integer = 0 To ClsVac.RangDerAct
        With ClsVac.lstVac(ClsVac.IdAptDansLstVac(I))
          ' The lookup reads the old RefDgt.VacApt, which is overwritten only after this loop
          ' ends.
          Ind = IdFromVacApt(.NomVac, RefDgt)
          If Ind >= 0 Then
            NewLstVacApt.Add(RefDgt.VacApt(Ind))
          Else
            Dim Apt As New Stc_Apt
            Apt.Init(.NomVac)
            NewLstVacApt.Add(Apt)
          End If
        End With
      Next I

      ' CopyTo throws if the new list is longer than RefDgt.VacApt. The slots from Count up to 19
      ' are then reset, so no stale entry remains after the copied ones.
      NewLstVacApt.CopyTo(RefDgt.VacApt)
      Dim Fin As Integer = NewLstVacApt.Count

      For z As Integer = Fin To 19
        RefDgt.VacApt(z).Init("")
      Next

      ' Both acquisition arrays are rebuilt from the AcqPourPln and AcqPourCyc flags of the new
      ' VacApt. They are packed from index 0 in VacApt order, and Nbr_AcqPln and Nbr_AcqCyc count
      ' the filled entries.
      RefDgt.Nbr_AcqPln = 0
      Array.Clear(RefDgt.AcqForPln, 0, 19)
      For I As Integer = 0 To 19
        If RefDgt.VacApt(I).AcqPourPln Then
          RefDgt.AcqForPln(RefDgt.Nbr_AcqPln).Init_ParApt(RefDgt.VacApt(I).NomApt)
          RefDgt.Nbr_AcqPln += 1
        End If
      Next I

      RefDgt.Nbr_AcqCyc = 0
      Array.Clear(RefDgt.AcqForCyc, 0, 19)
      For I As Integer = 0 To 19
        If RefDgt.VacApt(I).AcqPourCyc Then
          RefDgt.AcqForCyc(RefDgt.Nbr_AcqCyc).Init_ParApt(RefDgt.VacApt(I).NomApt)
          RefDgt.Nbr_AcqCyc += 1
        End If
      Next I

    End Sub
    Public Function Modif_Corr(ByRef RefDgt As Stc_Dgt, Nom As String, PreNom As String) As Boolean

      ' Returns False when the stored co-member already equals the trimmed input, which lets
      ' callers skip the file write.
      If String.Equals(RefDgt.NomCoD, Nom.Trim(" "c)) And String.Equals(RefDgt.PrenomCoD, PreNom.Trim(" "c)) Then
          Return False
      End If
      RefDgt.NomCoD = Nom.Trim(" "c)
      RefDgt.PrenomCoD = PreNom.Trim(" "c)
      Return True

    End Function
    ''' <summary>
    ''' Each Modiff_ setter changes one value and saves at once through Enreg_EltDgt_ParRef, so
    ''' RefDgt's names must already be trimmed for the stored record to be found.
    ''' </summary>
    Public Sub Modiff_MaxDeTouVa(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MaxDeTouVa = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MaxMnsConsec(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MaxMnsConsec = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MaxVaConsec(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MaxVaConsec = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MaxDeWET(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MaxDeWET = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxDeTouVa(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxDeTouVa = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxMnsConsec(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxMnsConsec = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxVaConsec(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxVaConsec = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxDeWET(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxDeWET = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxDeWELC(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxDeWELC = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_MyxDeWECT(ByRef RefDgt As Stc_Dgt, Max As Integer)

      RefDgt.MyxDeWECT = Max
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_AllMax(ByRef RefDgt As Stc_Dgt, MaxTouVa As Integer,
                             MaxVaCons As Integer, MaxWET As Integer, MaxMnsCons As Integer)

      RefDgt.MaxDeTouVa = MaxTouVa
      RefDgt.MaxVaConsec = MaxVaCons
      RefDgt.MaxDeWET = MaxWET
      RefDgt.MaxMnsConsec = MaxMnsCons
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Modiff_AllMyx(ByRef RefDgt As Stc_Dgt, MaxTouVa As Integer,
                             MaxVaCons As Integer, MaxWET As Integer, MaxMnsCons As Integer,
                             MaxWECT As Integer, MaxWELC As Integer)

      RefDgt.MyxDeTouVa = MaxTouVa
      RefDgt.MyxVaConsec = MaxVaCons
      RefDgt.MyxDeWET = MaxWET
      RefDgt.MyxMnsConsec = MaxMnsCons
      RefDgt.MyxDeWECT = MaxWECT
      RefDgt.MyxDeWELC = MaxWELC
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    ''' <summary>
    ''' Init_Params receives 1 here and 2 in Init_AllMyx, and the record is saved immediately after.
    ''' </summary>
    Public Sub Init_AllMax(ByRef RefDgt As Stc_Dgt)

      RefDgt.Init_Params(1)
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub Init_AllMyx(ByRef RefDgt As Stc_Dgt)

      RefDgt.Init_Params(2)
      Call Enreg_EltDgt_ParRef(RefDgt)

    End Sub
    Public Sub SupprimCorr_DesNonPlanif()

      ' lstDgt(I) is passed ByRef through the list's indexer, so Visual Basic writes the changed
      ' copy back into the list before Enreg_EltDgt saves it. Members that are planned keep their
      ' co-member.
      For I As Integer = 0 To Me.lstDgt.Count - 1
        If Not ClsAll.Dgt_EstPlanifié(Me.lstDgt(I)) Then
          If Modif_Corr(Me.lstDgt(I), "", "") Then
            Call Enreg_EltDgt(I)
          End If
        End If
      Next I

    End Sub
    Public Sub Supprim_CorrInexistant()

      For I As Integer = 0 To Me.lstDgt.Count - 1
        With Me.lstDgt(I)
          ' Only members with a non-blank co-member surname or first name are checked. One that
          ' Index_LstDgt reports as not found (a negative result) is cleared and saved.
          If Not (String.IsNullOrWhiteSpace(.NomCoD) And String.IsNullOrWhiteSpace(.PrenomCoD)) Then
            If Me.Index_LstDgt(.NomCoD, .PrenomCoD) < 0 Then
              If Modif_Corr(Me.lstDgt(I), "", "") Then
                Call Enreg_EltDgt(I)
              End If
            End If
          End If
        End With
      Next

    End Sub
    Public Sub Init_Renf(ByRef RefDgt As Stc_Dgt, Renf As Boolean)

      ' ModAll chooses which of the two flags changes, and nothing is saved here.
      If ModAll Then
        RefDgt.ARenfort = Renf
      Else
        RefDgt.YRenfort = Renf
      End If

    End Sub
    Public Sub MisAuxNormes(ByRef RefDgt As Stc_Dgt, WhitDep As Boolean, IdL As Integer)

      RefDgt.NomDgt = RefDgt.NomDgt.Trim(" "c)
      RefDgt.PrenomDgt = RefDgt.PrenomDgt.Trim(" "c)
      RefDgt.NomCoD = RefDgt.NomCoD.Trim(" "c)
      RefDgt.PrenomCoD = RefDgt.PrenomCoD.Trim(" "c)
      ' When called from Lire_FiDgt, IdL is the member's zero-based position in lstDgt.
      RefDgt.IdLst = IdL
      For z As Integer = 0 To 19
        RefDgt.VacApt(z).NomApt = RefDgt.VacApt(z).NomApt.Trim(" "c)
      Next

      ' WhitDep True keeps the dependency slots whose file still exists, while False clears all
      ' five.
      If WhitDep Then
        RefDgt.ValiDep()
      Else
        RefDgt.InitDep()
      End If

      If RefDgt.MaxDeWET > SemParCyc Then
        RefDgt.MaxDeWET = SemParCyc
      End If

      If RefDgt.MyxDeWET > SemParCyc Then
        RefDgt.MyxDeWET = SemParCyc
      End If
      If RefDgt.MyxDeWELC > SemParCyc Then
        RefDgt.MyxDeWELC = SemParCyc
      End If
      ' Unlike the caps above, an excess MyxDeWECT becomes CInt(SemParCyc / 2), which rounds
      ' halves to even: 5 gives 2 and 7 gives 4. A value between half of SemParCyc and SemParCyc
      ' is left unchanged.
      If RefDgt.MyxDeWECT > SemParCyc Then
        RefDgt.MyxDeWECT = CInt(SemParCyc / 2)
      End If

    End Sub
    Public Sub MisAuxNormEtLiée(ByRef RefDgt As Stc_Dgt, IdL As Integer)

      RefDgt.NomDgt = RefDgt.NomDgt.Trim(" "c)
      RefDgt.PrenomDgt = RefDgt.PrenomDgt.Trim(" "c)
      RefDgt.NomCoD = RefDgt.NomCoD.Trim(" "c)
      RefDgt.PrenomCoD = RefDgt.PrenomCoD.Trim(" "c)
      RefDgt.IdLst = IdL

      For z As Integer = 0 To 19
        RefDgt.VacApt(z).NomApt = RefDgt.VacApt(z).NomApt.Trim(" "c)
      Next

      ' Does the same trimming as MisAuxNormes without the week caps. It rechecks dependencies on
      ' disk, then adds NomSessFermée with folder RepSessFermée as an active dependency in the
      ' first free slot.
      RefDgt.ValiDep()
      RefDgt.AjouDep(NomSessFermée, RepSessFermée, True)

    End Sub
    Public Sub StcVersFlux()


      Dim EltDgt As New Stc_Dgt
      EltDgt.Init()
      Try
        ' File.Create creates or truncates LstDgt.bin relative to the current working directory
        ' and closes it at once, leaving it empty.
        Dim Flux As Stream = File.Create("LstDgt.bin")
        Flux.Close()
      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try

    End Sub
    Public Sub FluxVersStc()

      Try
        If File.Exists("LstDgt.bin") Then
          Dim Flux As Stream = File.OpenRead("LstDgt.bin")
          Flux.Close()
        End If
      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try

    End Sub
    Public Sub LstVersFlux()


      Try
        Dim Flux As Stream = File.Create("LstDgt.bin")
        Flux.Close()
      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try

    End Sub
    Public Sub FluxVersLst()

      Try
        If File.Exists("LstDgt.bin") Then
          Dim Flux As Stream = File.OpenRead("LstDgt.bin")
          Flux.Close()
        End If
      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try

    End Sub
    ''' <summary>
    ''' Lecture du Fichier global des du personnel Actif/Inactif
    ''' </summary>
    Public Sub Lire_FiDgt()

      Dim EltDgt As New Stc_Dgt
      Dim Nbr_Stc As Integer

      ' Emptying the list first keeps a reload from duplicating members.
      lstDgt.Clear()
      Try

        ' No_FiDgt is the file number shared with the Enreg_ methods, so the file must be closed
        ' before another of these methods opens it.
        FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StcDgt)
        ' Calcul du nombre de structures enregistrés dans le fichier
        Nbr_Stc = CInt(FileLen(Nom_FiDgt) / Taille_StcDgt)
        ' Boucle de lecture des enregistrements
        For I As Integer = 1 To Nbr_Stc
          ' Lecture du membre
          FileGet(No_FiDgt, EltDgt, CLng(1 + Taille_StcDgt * (I - 1)))
          ' Each record is normalised with IdLst set to its zero-based position and synchronised
          ' with the active list before it joins lstDgt.
          Call MisAuxNormes(EltDgt, True, I - 1)
          Call Apt_Synchronisation(EltDgt)
          ' Transfert du membre dans la collection
          lstDgt.Add(EltDgt)
        Next
        FileClose(No_FiDgt)

      Catch
        ' After the message, any load failure deletes Nom_FiDgt, sets DirectClose and ends the
        ' process with End, so no code after this runs.
        MsgBox(Anomalie_Echec_ouverture_Txt & Nom_FiDgt & vbCrLf & vbCrLf & Anomalie_Veuillez_relancer_Txt & vbCrLf & Anomalie_Remplacement_Fichier_Txt)
          FileClose(No_FiDgt)

          If My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
            My.Computer.FileSystem.DeleteFile(Nom_FiDgt)
          End If
          DirectClose = True
          End

      End Try

    End Sub
    Public Sub Enreg_EltDgt(IdD As Integer)

      Dim EnrgI As Integer = 1
      Dim StcRET As New Stc_Dgt

      ' A missing data file hands control to Form_AIN.PROGRAMMEXIT rather than creating the file.
      If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
        Form_AIN.PROGRAMMEXIT()
      Else

        FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StcDgt)
        Dim UnOui As Boolean = False
        ' Normalising first trims the member's names, so they compare equal to the trimmed stored
        ' names.
        MisAuxNormes(lstDgt(IdD), True, IdD)

        Dim Nbr_Stc As Integer = CInt(FileLen(Nom_FiDgt) / Taille_StcDgt)
        For I As Integer = 1 To Nbr_Stc
          FileGet(No_FiDgt, StcRET, CLng(1 + Taille_StcDgt * (I - 1)))
          ' Every matching record is overwritten, not only the first. EnrgI tracks the same
          ' position as the read, 1 + Taille_StcDgt × (I - 1).
          If String.Equals(Me.lstDgt(IdD).NomDgt, StcRET.NomDgt.Trim(" "c)) And
             String.Equals(Me.lstDgt(IdD).PrenomDgt, StcRET.PrenomDgt.Trim(" "c)) Then
            Apt_Synchronisation(Me.lstDgt(IdD))
            FilePut(No_FiDgt, Me.lstDgt(IdD), EnrgI)
            UnOui = True
          End If
          EnrgI += Taille_StcDgt
        Next

        ' When nothing matched, EnrgI has moved past the last record. With 3 records of 1000 bytes
        ' it ends at 3001, so the member is appended as record 4.
        If Not UnOui Then ' Le membre n'est pas existant dans le fichier
          ' Enregistrement du membre, à la fin
          FilePut(No_FiDgt, Me.lstDgt(IdD), EnrgI)
        End If

        FileClose(No_FiDgt)
      End If

    End Sub
    ''' <summary>
    ''' Works like Enreg_EltDgt but without MisAuxNormes, so only the stored names are trimmed. A
    ''' caller's name with surrounding spaces finds no match and is appended as a new record.
    ''' </summary>
    Public Sub Enreg_EltDgt_ParRef(ByRef EltDgt As Stc_Dgt)

      Dim EnrgI As Integer = 1
      Dim StcRET As New Stc_Dgt

      If Not My.Computer.FileSystem.FileExists(Nom_FiDgt) Then
        Form_AIN.PROGRAMMEXIT()
      Else

        FileOpen(No_FiDgt, Nom_FiDgt, OpenMode.Binary, , , Taille_StcDgt)
        Dim UnOui As Boolean = False
        Dim Nbr_Stc As Integer = CInt(FileLen(Nom_FiDgt) / Taille_StcDgt)
        For I As Integer = 1 To Nbr_Stc
          FileGet(No_FiDgt, StcRET, CLng(1 + Taille_StcDgt * (I - 1)))
          If String.Equals(EltDgt.NomDgt, StcRET.NomDgt.Trim(" "c)) And
             String.Equals(EltDgt.PrenomDgt, StcRET.PrenomDgt.Trim(" "c)) Then
            Apt_Synchronisation(EltDgt)
            FilePut(No_FiDgt, EltDgt, EnrgI)
            UnOui = True
          End If
          EnrgI += Taille_StcDgt
        Next

        If Not UnOui Then ' Le membre n'est pas existant dans le fichier
          ' Enregistrement du membre, à la fin
          FilePut(No_FiDgt, EltDgt, EnrgI)
        End If

        FileClose(No_FiDgt)
      End If

    End Sub
    Public Sub MajObj_AllDgt(ByRef RefDgt As Stc_Dgt)

      ' Both targets come from ObjectifOtt with My.Settings.MnsDurLeg, True for CompOttAll and
      ' False for CompOttYll. Nothing is saved here.
      RefDgt.CompOttAll.InitParMns(ObjectifOtt(True, My.Settings.MnsDurLeg))
      RefDgt.CompOttYll.InitParMns(ObjectifOtt(False, My.Settings.MnsDurLeg))

    End Sub
  End Class


End Module
