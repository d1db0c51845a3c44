' Sets up the working session and defines the fixed-size records that the scheduling data is read
' from and written to with VB file I/O. The Cls_Vac constructor builds the session folder tree and
' computes the byte size of one record. It then either seeds a new record file with two records,
' or checks the existing file and rewrites it from the older layout if its first record fails
' validation, and finally loads it with Lire_FiVac. The Old structures keep the narrower earlier
' layout, and Stc_Dgt.Init_ParOld copies one into the current layout field by field. Fixed-length
' string and array attributes give each structure a constant size, so record positions are
' computed as byte offsets.
Option Explicit On
Option Infer On

Imports WindowsApplication.OPDF
Imports System.Drawing.Text
Imports System.IO
Imports WindowsApplication.Géné_Html

Partial Module OBase


    Partial Public Class Cls_Vac
        Public lstVac As New List(Of Stc_Vac)
        Public ModeLst As New List(Of Stc_Vac)
        Public RightExc As New List(Of List(Of Stc_Exc))
        Public LeftExc As New List(Of List(Of Stc_Exc))
        ''' <summary>
        ''' Maps each of the 20 slot ranks to an index in lstVac; Stc_Dgt.Init reads slot names
        ''' through it for ranks 0 to RangDerAct.
        ''' </summary>
        Public IdAptDansLstVac(19) As Integer
        Public RangAptDeTask(LarFormULE - 1) As Integer
        Public OldRangAptDeTask(LarFormULE - 1) As Integer

        ''' <summary>
        ''' Resolves the last session path from settings into the folder variables the rest of the
        ''' module uses, and creates any folder that is missing. Example: a saved path of
        ''' C:\Plans\Week plus an extension gives Rep_RePlan C:\Plans\, session name Week, and
        ''' session folder C:\Plans\Week\ with Excels, PoDoFo, Produc and Captur beneath it.
        ''' RepDeSessionBackUp is only computed here, never created.
        ''' </summary>
        Public Sub Création_RepSessEnCours()
            Dim Ok As Boolean = True

            My.Settings.FicDeLastSess = Filtrochem(My.Settings.FicDeLastSess)

            Dim Rep_PlanifEnCours As String = Path.GetDirectoryName(My.Settings.FicDeLastSess)
            Dim Rep_AsVérifier = Rep_PlanifEnCours & "\"
            ' If creating the folder fails, Ok becomes False so that the check below replaces the
            ' setting with the default.
            If My.Computer.FileSystem.DirectoryExists(Rep_AsVérifier) = False Then
                Try
                    My.Computer.FileSystem.CreateDirectory(Rep_AsVérifier)
                Catch ex As Exception
                    Ok = False
                    AnomIniLang()
                    MonDial_Ok(Echec_d_ouverture_Txt, Rep_PlanifEnCours + Est_introuvable_Txt, "", Ico_Interdiction)
                End Try
            End If
            ' Falls back to a default file name under RepParDef when the saved path has no file
            ' name or its folder could not be created, and clears SinceLastSess in that case.
            If String.IsNullOrEmpty(Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)) Or Not (Ok) Then
                My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt
                My.Settings.SinceLastSess = False
            End If

            ' These are derived from the setting after any replacement, so they always match the
            ' path that was finally stored.
            Rep_RePlan = Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
            NomSessEnCours = Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
            If My.Computer.FileSystem.DirectoryExists(Rep_RePlan) = False Then
                Création_RepReplan()
            End If

            RepDeSession = Rep_RePlan & NomSessEnCours & "\"
            RepDeDocExcel = RepDeSession & "Excels"
            RepDeDocPDF = RepDeSession & "PoDoFo"
            RepDeProduction = RepDeSession & "Produc"
            RepDeCaptation = RepDeSession & "Captur"
            RepDeSessionBackUp = Rep_RePlanBackUp & NomSessEnCours & "\"

            ' Each folder is tested separately, so a tree left partly built by an earlier run is
            ' completed.
            If My.Computer.FileSystem.DirectoryExists(RepDeSession) = False Then
                My.Computer.FileSystem.CreateDirectory(RepDeSession)
            End If

            If My.Computer.FileSystem.DirectoryExists(RepDeDocExcel) = False Then
                My.Computer.FileSystem.CreateDirectory(RepDeDocExcel)
            End If

            If My.Computer.FileSystem.DirectoryExists(RepDeDocPDF) = False Then
                My.Computer.FileSystem.CreateDirectory(RepDeDocPDF)
            End If

            If My.Computer.FileSystem.DirectoryExists(RepDeProduction) = False Then
                My.Computer.FileSystem.CreateDirectory(RepDeProduction)
            End If
            If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) = False Then
                My.Computer.FileSystem.CreateDirectory(RepDeCaptation)
            End If
        End Sub




        ''' <summary>
        ''' Converts the record file from the older layout to the current one. The old file is
        ''' renamed with an _old suffix. Each old record is read, converted through Sess.Init_ParOld
        ''' and written to a fresh Nom_FiVac at the same record index, and the _old copy is deleted
        ''' once every record has been copied. On any exception the open files are closed and an
        ''' error box names the file; an _old copy that was already made is left on disk.
        ''' </summary>
        Public Sub MAJ_ParOldVac()

            Dim Nom_OldVac As String = Rep_RePlan & Path.GetFileNameWithoutExtension(Nom_FiVac) & Extens_FiVac

            If My.Computer.FileSystem.FileExists(Nom_OldVac) Then
                Dim No_OldVac As Integer

                Try

                    Dim I As Integer
                    Dim TailloldVac As Integer
                    Dim MhrDeb As Stc_Mhr = Nothing : MhrDeb.init(0, 0)
                    Dim Affect As Stc_Aff = Nothing : Affect.Init("", "", False)
                    Dim OldSessOuv As Stc_OldVac : OldSessOuv.init("...")
                    ' Same formula as Taille_StcVac in New, but with the old structure and
                    ' Taille_StcOldBan in place of Taille_StcBan, so old record boundaries line
                    ' up.
                    TailloldVac = Len(OldSessOuv) + 10 * Taille_StcOldBan + 6 * Len(MhrDeb) + 100 * Len(Affect)

                    Dim Sess As Stc_Vac
                    Sess.Init_ParOld(OldSessOuv)

                    ' When Nom_OldVac is the same path as Nom_FiVac, as New builds it, the rename
                    ' has to come first so that FileOpen below creates an empty file instead of
                    ' writing over records that are still to be read.
                    My.Computer.FileSystem.RenameFile(Nom_OldVac, Path.GetFileName(Nom_OldVac) & "_old")
                    Nom_OldVac = Nom_OldVac & "_old"
                    FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                    ' FreeFile runs after No_FiVac is already open, so it returns a different file
                    ' number.
                    No_OldVac = FreeFile()
                    FileOpen(No_OldVac, Nom_OldVac, OpenMode.Binary, , , TailloldVac)

                    With Sess

                        For I = 1 To CInt(FileLen(Nom_OldVac) / TailloldVac)
                            FileGet(No_OldVac, OldSessOuv, (I - 1) * TailloldVac + 1)
                            .Init_ParOld(OldSessOuv)
                            FilePut(No_FiVac, Sess, (I - 1) * Taille_StcVac + 1)
                        Next

                    End With

                    FileClose(No_FiVac)
                    FileClose(No_OldVac)

                    ' The _old copy is deleted only after both files are closed and every record
                    ' has been written.
                    My.Computer.FileSystem.DeleteFile(Nom_OldVac)
                Catch ex As Exception
                    FileClose(No_FiVac)
                    ' No_OldVac stays 0 until FreeFile assigns it, so the old file number is
                    ' closed only once one has been taken.
                    If No_OldVac <> 0 Then FileClose(No_OldVac)
                    MessageBox.Show(Anomalie_Echec_MAJ_Txt & vbCrLf & vbCrLf & Nom_FiVac, "Planificotron  ⭍ ⭍ ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Reads only the first record of a non-empty record file, and calls MAJ_ParOldVac when
        ''' that record fails ValidStruc or cannot be read at all. Nom_FiVac, No_FiVac and
        ''' Taille_StcVac must already be set, as New sets them before calling this method. An empty
        ''' file is left untouched.
        ''' </summary>
        Public Sub TestDeMAJ()
            Dim VasIni As Stc_Vac
            Dim IsInval As Boolean = False
            Dim Ouvert As Boolean = False
            If FileLen(Nom_FiVac) > 0 Then
                Try
                    FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                    Ouvert = True
                    FileGet(No_FiVac, VasIni, 1)
                    IsInval = Not VasIni.ValidStruc
                    FileClose(No_FiVac)
                    Ouvert = False
                Catch ex As Exception
                    IsInval = True
                End Try

                ' Ouvert is still True only when an exception came after FileOpen succeeded, so
                ' the file is closed before the conversion reopens the same number.
                If Ouvert Then FileClose(No_FiVac)

                If IsInval Then
                    MAJ_ParOldVac()
                End If
            End If

        End Sub
        ''' <summary>
        ''' Order matters here: Création_RepSessEnCours sets Rep_RePlan before Nom_FiVac is built
        ''' from it, and Taille_StcVac is computed before any file is opened with that record length
        ''' or checked by TestDeMAJ.
        ''' </summary>
        Public Sub New()

            AnomIniLang()

            ' A zero ID in settings is treated as unset and replaced by PartNoId.
            If My.Settings.IDEnreg = 0 Then My.Settings.IDEnreg = PartNoId()
            If My.Settings.IDReset = 0 Then My.Settings.IDReset = PartNoId()

            ParamOBase_Init()

            Dim VasIni As Stc_Vac : VasIni.init("...")
            Dim MhrZer As Stc_Mhr : MhrZer.init(0, 0)
            Dim AffZer As Stc_Aff : AffZer.Init("", "", False)

            DebDeNuit.init(My.Settings.DebDeNuitHr, My.Settings.DebDeNuitMn)
            FinDeNuit.init(My.Settings.FinDeNuitHr, My.Settings.FinDeNuitMn)

            ' With RangDerAct at -1, the named-slot loop in Stc_Dgt.Init runs zero times and all
            ' 20 slots are blank.
            RangDerAct = -1

            Création_RepSessEnCours()
            ' One record is the base structure plus 10 blocks of Taille_StcBan, 6 Stc_Mhr lengths
            ' and 100 Stc_Aff lengths; every record in the file starts at a multiple of this size
            ' plus 1.
            Taille_StcVac = Len(VasIni) + 10 * Taille_StcBan + 6 * Len(MhrZer) + 100 * Len(AffZer)

            No_FiVac = FreeFile()

            Nom_FiVac = Rep_RePlan & NomTListe & Extens_FiVac

            ' A new file is seeded with two records: the first at byte 1, and the second, set up
            ' by initSup and checked by Validation, at byte 1 + Taille_StcVac, which is the start
            ' of record 2.
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                VasIni.UTatoo()
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StcVac)
                FilePut(No_FiVac, VasIni, 1)

                VasIni.initSup("CP", MaxMnsParJourMorf, 350, False)
                Validation(VasIni)
                FilePut(No_FiVac, VasIni, 1 + 1 * Taille_StcVac)
                FileClose(No_FiVac)
            Else
                TestDeMAJ()
            End If

            Dim I As Integer
            For I = 0 To 19
                IdAptDansLstVac(I) = 0
            Next


            Lire_FiVac()

            Id_Vac = 1
        End Sub
        Public Sub Close()

        End Sub

    End Class

#Region "OldOBjst"
    ''' <summary>
    ''' A dependency entry with a 20-character name and a 240-character path; the fixed lengths keep
    ''' the structure's size constant inside a record. Init trims spaces from both values, because
    ''' values read back from fixed-length fields come padded with spaces.
    ''' </summary>
    Public Structure Stc_Aff
        <VBFixedString(20)> Public NomAff As String
        <VBFixedString(240)> Public Chemin As String
        Public Active As Boolean

        Public Sub Init(ByVal NouvAff As String, ByVal NouvChem As String, ByVal Act As Boolean)
            NomAff = NouvAff.Trim(" "c)
            Chemin = NouvChem.Trim(" "c)
            Active = Act
        End Sub
        ''' <summary>
        ''' Unlike Init, leaves Active unchanged.
        ''' </summary>
        Public Sub InitAffect(ByVal NouvAff As String, ByVal NouvChem As String)
            NomAff = NouvAff.Trim(" "c)
            Chemin = NouvChem.Trim(" "c)
        End Sub

        ''' <summary>
        ''' Drops the last NomAff.Count + 1 characters of Chemin, which removes the name and the
        ''' separator before it when Chemin ends with them. Example: Chemin C:\Plans\Week with
        ''' NomAff Week gives a length of 13 - 4 - 1 = 8, so the result is C:\Plans. Both fields are
        ''' trimmed in place first. If Chemin is not at least one character longer than NomAff,
        ''' Substring throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Function MyRep_RePlan() As String
            Chemin = Chemin.Trim(" "c)
            NomAff = NomAff.Trim(" "c)
            Return Chemin.Substring(0, Chemin.Count - NomAff.Count - 1)

        End Function

    End Structure
    ''' <summary>
    ''' Earlier slot layout with a 4-character name; Stc_Apt has the same fields with a 10-character
    ''' name.
    ''' </summary>
    Public Structure Stc_OldApt
        <VBFixedString(4)> Public NomApt As String
        Public AcqPourCyc As Boolean
        Public AcqPourPln As Boolean
        Public MaxAptParCyc As Integer
        Public MaxAptParPln As Integer


        Public Sub Init(ByVal NouvNom As String)
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = False
            AcqPourCyc = False
            MaxAptParPln = 0
            MaxAptParCyc = 0
        End Sub


    End Structure

    Public Structure Stc_Apt
        <VBFixedString(10)> Public NomApt As String
        Public AcqPourCyc As Boolean
        Public AcqPourPln As Boolean
        Public MaxAptParCyc As Integer
        Public MaxAptParPln As Integer

        Public Sub Init(ByVal NouvNom As String)
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = False
            AcqPourCyc = False
            MaxAptParPln = 0
            MaxAptParCyc = 0
        End Sub
        ''' <summary>
        ''' Takes each field as a separate value so that Stc_Dgt.Init_ParOld can pass them across
        ''' from a Stc_OldApt.
        ''' </summary>
        Public Sub Init_ParOld(ByVal NouvNom As String, ByVal NouvAcqPln As Boolean, ByVal NouvAcqCyc As Boolean, ByVal MaxParZon As Integer, ByVal MaxParCyc As Integer)
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = NouvAcqPln
            AcqPourCyc = NouvAcqCyc
            MaxAptParPln = MaxParZon
            MaxAptParCyc = MaxParCyc
        End Sub


    End Structure

    ''' <summary>
    ''' Earlier buyer layout with a 4-character name; Stc_Acq widens it to 10 characters.
    ''' </summary>
    Public Structure Stc_OldAcq
        <VBFixedString(4)> Public NomAcq As String
        Public Sub Init()
            NomAcq = ""
        End Sub
    End Structure

    Public Structure Stc_Acq
        <VBFixedString(10)> Public NomAcq As String
        Public Sub Init()
            NomAcq = ""
        End Sub
        ''' <summary>
        ''' Names a buyer after a slot name, trimming the spaces from the padding.
        ''' </summary>
        Public Sub Init_ParApt(ByVal NomApt As String)
            NomAcq = NomApt.Trim(" "c)
        End Sub

    End Structure
    ''' <summary>
    ''' Earlier layout of the group record that Stc_Dgt.Init_ParOld copies from. Its fields match
    ''' Stc_Dgt, except that slots and buyers use the 4-character Old structures.
    ''' </summary>
    Public Structure Stc_OldDgt                'Structure du groupe de production

        <VBFixedString(20)> Public NomDgt As String
        <VBFixedString(20)> Public NomCoD As String
        <VBFixedString(20)> Public PrenomDgt As String
        <VBFixedString(20)> Public PrenomCoD As String
        Public ARenfort As Boolean
        Public YRenfort As Boolean


        ''' <summary>
        ''' VBFixedArray(19) gives indices 0 to 19, which is 20 entries, matching the 20 ranks in
        ''' Cls_Vac.IdAptDansLstVac.
        ''' </summary>
        <VBFixedArray(19)> Dim VacApt() As Stc_OldApt         'Appt délivrés

        <VBFixedArray(19)> Dim AcqForPln() As Stc_OldAcq     'Acquereur Pour Planif
        <VBFixedArray(19)> Dim AcqForCyc() As Stc_OldAcq     'Acquereur Pour Cycle

        Public Nbr_AcqPln As Integer         'Nbre d'acquereurs pour Planif
        Public Nbr_AcqCyc As Integer         'Nbre d'acquereurs pour Cycle
        Public IdLst As Integer 'Num en Liste

        Public CompOttAll As Stc_Mhr
        Public CompOttYll As Stc_Mhr
        Public CmptNIn As Stc_Mhr
        Public CmptJIn As Stc_Mhr


        <VBFixedArray(4)> Dim Depend() As Stc_Aff         'Dependances

        Public MaxDeTouVa As Integer
        Public MaxVaConsec As Integer
        Public MaxMnsConsec As Integer
        Public MaxDeWET As Integer
        Public MyxDeTouVa As Integer
        Public MyxVaConsec As Integer
        Public MyxMnsConsec As Integer
        Public MyxDeWET As Integer
        Public MyxDeWELC As Integer
        Public MyxDeWECT As Integer


        ''' <summary>
        ''' Uses fixed limits of 2400 minutes, 5 and 5, where Stc_Dgt.Init reads these limits from
        ''' settings through Init_Params.
        ''' </summary>
        Public Sub Init()
            ReDim VacApt(19)
            ReDim AcqForPln(19)
            ReDim AcqForCyc(19)
            ReDim Depend(4)
            NomDgt = "DURAND"
            PrenomDgt = "Alice"
            NomCoD = ""
            PrenomCoD = ""
            ARenfort = False
            YRenfort = False
            Nbr_AcqPln = 0
            Nbr_AcqCyc = 0
            CompOttAll.InitParMns(ObjectifOtt(True, My.Settings.MnsDurLeg))
            CompOttYll.InitParMns(ObjectifOtt(False, My.Settings.MnsDurLeg))
            CmptJIn.init(0, 0)
            CmptNIn.init(0, 0)

            Dim I As Integer = 0
            ' Slots 0 to RangDerAct take names from lstVac through IdAptDansLstVac, and the
            ' remaining slots up to 19 are blanked.
            For I = 0 To ClsVac.RangDerAct
                VacApt(I).Init(ClsVac.lstVac(ClsVac.IdAptDansLstVac(I)).NomVac)
                AcqForPln(I).Init()
                AcqForCyc(I).Init()

            Next

            For I = ClsVac.RangDerAct + 1 To 19
                VacApt(I).Init("")
                AcqForPln(I).Init()
                AcqForCyc(I).Init()

            Next

            For I = 0 To 4
                Depend(I).Init("", "", False)
            Next

            MaxMnsConsec = 2400
            MyxMnsConsec = 2400
            MaxDeTouVa = 5
            MyxDeTouVa = 5
            MaxVaConsec = 5
            MyxVaConsec = 5

            MaxDeWET = SemParCyc
            MyxDeWET = SemParCyc
            MyxDeWELC = SemParCyc
            ' CInt rounds halves to even: a SemParCyc of 5 gives 2.5 and so 2, while 7 gives 3.5
            ' and so 4.
            MyxDeWECT = CInt(SemParCyc / 2)

        End Sub


    End Structure


#End Region

    Partial Public Structure Stc_Dgt                'Structure du groupe de production

        <VBFixedString(20)> Public NomDgt As String
        <VBFixedString(20)> Public NomCoD As String
        <VBFixedString(20)> Public PrenomDgt As String
        <VBFixedString(20)> Public PrenomCoD As String
        Public ARenfort As Boolean
        Public YRenfort As Boolean


        ''' <summary>
        ''' 20 slots, each with a 10-character name and its planning and cycle caps.
        ''' </summary>
        <VBFixedArray(19)> Dim VacApt() As Stc_Apt         'Appt délivrés

        <VBFixedArray(19)> Dim AcqForPln() As Stc_Acq     'Acquereur Pour Planif
        <VBFixedArray(19)> Dim AcqForCyc() As Stc_Acq     'Acquereur Pour Cycle

        Public Nbr_AcqPln As Integer         'Nbre d'acquereurs pour Planif
        Public Nbr_AcqCyc As Integer         'Nbre d'acquereurs pour Cycle
        Public IdLst As Integer 'Num en Liste

        Public CompOttAll As Stc_Mhr
        Public CompOttYll As Stc_Mhr
        Public CmptNIn As Stc_Mhr
        Public CmptJIn As Stc_Mhr

        <VBFixedArray(4)> Dim Depend() As Stc_Aff         'Dependances

        Public MaxDeTouVa As Integer
        Public MaxVaConsec As Integer
        Public MaxMnsConsec As Integer
        Public MaxDeWET As Integer
        Public MyxDeTouVa As Integer
        Public MyxVaConsec As Integer
        Public MyxMnsConsec As Integer
        Public MyxDeWET As Integer
        Public MyxDeWELC As Integer
        Public MyxDeWECT As Integer


        ''' <summary>
        ''' Uses the same defaults as the old layout, but the limits come from settings through
        ''' Init_Params(0); IdLst is not assigned here.
        ''' </summary>
        Public Sub Init()
            ReDim VacApt(19)
            ReDim AcqForPln(19)
            ReDim AcqForCyc(19)
            ReDim Depend(4)
            NomDgt = "DURAND"
            PrenomDgt = "Alice"
            NomCoD = ""
            PrenomCoD = ""
            ARenfort = False
            YRenfort = False
            Nbr_AcqPln = 0
            Nbr_AcqCyc = 0
            CompOttAll.InitParMns(ObjectifOtt(True, My.Settings.MnsDurLeg))
            CompOttYll.InitParMns(ObjectifOtt(False, My.Settings.MnsDurLeg))
            CmptJIn.init(0, 0)
            CmptNIn.init(0, 0)

            Dim I As Integer = 0
            ' Example: with RangDerAct at 2, slots 0 to 2 take the NomVac of the lstVac entries at
            ' IdAptDansLstVac(0) to IdAptDansLstVac(2), and slots 3 to 19 are blank. RangDerAct
            ' must not exceed 19, the last VacApt index.
            For I = 0 To ClsVac.RangDerAct
                VacApt(I).Init(ClsVac.lstVac(ClsVac.IdAptDansLstVac(I)).NomVac)
                AcqForPln(I).Init()
                AcqForCyc(I).Init()

            Next

            For I = ClsVac.RangDerAct + 1 To 19
                VacApt(I).Init("")
                AcqForPln(I).Init()
                AcqForCyc(I).Init()

            Next

            For I = 0 To 4
                Depend(I).Init("", "", False)
            Next

            Init_Params(0)

        End Sub

        ''' <summary>
        ''' TypInit 0 resets both the Max and the Myx limits from settings. 1 resets only the Max
        ''' set, and 2 resets only the Myx set, including MyxDeWELC and MyxDeWECT. Any other value
        ''' changes nothing. The hours setting is converted to minutes, so a MaxHrConsec of 40 gives
        ''' 2400.
        ''' </summary>
        Public Sub Init_Params(ByVal TypInit As Integer)
            Select Case TypInit
                Case 0
                    MaxMnsConsec = My.Settings.MaxHrConsec * 60
                    MyxMnsConsec = My.Settings.MaxHrConsec * 60
                    MaxDeTouVa = My.Settings.MaxDeTouVa
                    MyxDeTouVa = My.Settings.MaxDeTouVa
                    MaxVaConsec = My.Settings.MaxVaConsec
                    MyxVaConsec = My.Settings.MaxVaConsec

                    MaxDeWET = SemParCyc
                    MyxDeWET = SemParCyc
                    MyxDeWELC = SemParCyc
                    MyxDeWECT = CInt(SemParCyc / 2)
                Case 1
                    MaxMnsConsec = My.Settings.MaxHrConsec * 60
                    MaxDeTouVa = My.Settings.MaxDeTouVa
                    MaxVaConsec = My.Settings.MaxVaConsec
                    MaxDeWET = SemParCyc
                Case 2
                    MyxMnsConsec = My.Settings.MaxHrConsec * 60
                    MyxDeTouVa = My.Settings.MaxDeTouVa
                    MyxVaConsec = My.Settings.MaxVaConsec
                    MyxDeWET = SemParCyc
                    MyxDeWELC = SemParCyc
                    MyxDeWECT = CInt(SemParCyc / 2)
            End Select
        End Sub

        ''' <summary>
        ''' Checks all 20 slots: a name longer than 10 characters, or a planning or cycle cap above
        ''' 100, rejects the record; caps of 100 or below, including negative ones, pass.
        ''' </summary>
        Public Function ValidStruc() As Boolean
            Dim I As Integer
            For I = 0 To 19
                With VacApt(I)
                    If .NomApt.Length > 10 Then Return False
                    If Not IsNumeric(.MaxAptParPln) Or Not IsNumeric(.MaxAptParCyc) Then Return False
                    If .MaxAptParPln > 100 Or .MaxAptParCyc > 100 Then Return False
                End With
            Next
            Return True
        End Function
        ''' <summary>
        ''' Copies the old layout field by field, trimming the padded names and rebuilding each time
        ''' value from its hr and mn. Slot settings and the 5 dependencies are carried over, but the
        ''' two buyer arrays are reset to blank while Nbr_AcqPln and Nbr_AcqCyc keep their old
        ''' counts.
        ''' </summary>
        Public Sub Init_ParOld(ByRef DgtOrig As Stc_OldDgt)

            ReDim VacApt(19)
            ReDim AcqForPln(19)
            ReDim AcqForCyc(19)
            ReDim Depend(4)

            NomDgt = DgtOrig.NomDgt.Trim(" "c)
            NomCoD = DgtOrig.NomCoD.Trim(" "c)
            PrenomDgt = DgtOrig.PrenomDgt.Trim(" "c)
            PrenomCoD = DgtOrig.PrenomCoD.Trim(" "c)
            ARenfort = DgtOrig.ARenfort
            YRenfort = DgtOrig.YRenfort


            Nbr_AcqPln = DgtOrig.Nbr_AcqPln
            Nbr_AcqCyc = DgtOrig.Nbr_AcqCyc
            IdLst = DgtOrig.IdLst
            CompOttAll.init(DgtOrig.CompOttAll.hr, DgtOrig.CompOttAll.mn)
            CompOttYll.init(DgtOrig.CompOttYll.hr, DgtOrig.CompOttYll.mn)

            CmptJIn.init(DgtOrig.CmptJIn.hr, DgtOrig.CmptJIn.mn)
            CmptNIn.init(DgtOrig.CmptNIn.hr, DgtOrig.CmptNIn.mn)

            Dim I As Integer = 0
            For I = 0 To 19
                VacApt(I).Init_ParOld(DgtOrig.VacApt(I).NomApt, DgtOrig.VacApt(I).AcqPourPln, DgtOrig.VacApt(I).AcqPourCyc, DgtOrig.VacApt(I).MaxAptParPln, DgtOrig.VacApt(I).MaxAptParCyc)
                AcqForPln(I).Init()
                AcqForCyc(I).Init()

            Next

            For I = 0 To 4
                Depend(I).Init(DgtOrig.Depend(I).NomAff, DgtOrig.Depend(I).Chemin, DgtOrig.Depend(I).Active)
            Next

            MaxMnsConsec = DgtOrig.MaxMnsConsec
            MyxMnsConsec = DgtOrig.MyxMnsConsec
            MaxDeTouVa = DgtOrig.MaxDeTouVa
            MyxDeTouVa = DgtOrig.MyxDeTouVa
            MaxVaConsec = DgtOrig.MaxVaConsec
            MyxVaConsec = DgtOrig.MyxVaConsec
            MaxDeWET = DgtOrig.MaxDeWET
            MyxDeWET = DgtOrig.MyxDeWET
            MyxDeWELC = DgtOrig.MyxDeWELC
            MyxDeWECT = DgtOrig.MyxDeWECT
        End Sub

        ''' <summary>
        ''' The stored name, without its trailing padding, is compared against the trimmed argument.
        ''' </summary>
        Public Function AptExiste(VNom As String) As Boolean
            ' An empty or all-space VNom trims to an empty string and so matches any blank slot.
            For Each Appt As Stc_Apt In VacApt
                If RTrim(Appt.NomApt) = VNom.Trim(" "c) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the index of the first of the 5 entries whose trimmed name equals the trimmed
        ''' NomD, compared ordinally and case-sensitively, or -1 when none matches. An empty NomD
        ''' finds the first unnamed entry.
        ''' </summary>
        Public Function DepId(NomD As String) As Integer
            For I As Integer = 0 To 4
                If String.Equals(Depend(I).NomAff.Trim(" "c), NomD.Trim(" "c)) Then Return I
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Matches on the path rather than the name. An empty NomChe, or a Depend array not yet
        ''' allocated, returns False without scanning.
        ''' </summary>
        Public Function DepExiste(NomChe As String) As Boolean
            If NomChe <> "" And Depend IsNot Nothing Then
                For Each Chem As Stc_Aff In Depend
                    If Chem.Chemin.Trim(" "c) = NomChe.Trim(" "c) Then Return True
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' True only when Dep is itself active with a non-empty path and an active entry in Depend
        ''' has the same trimmed path; an inactive entry with that path does not count.
        ''' </summary>
        Public Function DepActive(Dep As Stc_Aff) As Boolean
            If Dep.Active And Dep.Chemin <> "" Then
                For Each Chem As Stc_Aff In Depend
                    If Chem.Active And String.Equals(Chem.Chemin.Trim(" "c), Dep.Chemin.Trim(" "c)) Then Return True
                Next
            End If
            Return False
        End Function
    End Structure


End Module
