' Defines the fixed-length record structures stored in binary files and sets up the session
' folders and the list file. The Kls_Vac constructor resolves the session paths from
' My.Settings.FicDeLastSess, computes the record length Taille_StkVak, then either creates the
' list file with two records or checks its first record and calls MAJ_ParOldVak when that check
' fails. After that it loads the file with Lire_FiVac. Stk_OldDgt and Stk_Dgt share one field
' layout, with 4- versus 10-character names in their nested types, and Stk_Dgt.Init_ParOld copies
' the old form into the new one. Stk_Dgt.Init reads Klsvac's LstVak, IdAptDansLstVak and
' RangDerAct, so that state must be loaded first.
Partial Module BBase
    Partial Public Class Kls_Vac
        'Chemin associé aux CURRENT SESSION :
        '_____________________________________________________
        Public LstVak As New List(Of Stk_Vak)
        Public ModeLst As New List(Of Stk_Vak)
        Public RightExc As New List(Of List(Of Stk_Exc))
        Public LeftExc As New List(Of List(Of Stk_Exc))
        Public MidlExc As New List(Of List(Of Stk_Exc))
        ''' <summary>
        ''' Twenty entries (0 to 19), one per VakApt slot of a Stk_Dgt; the constructor zeroes them
        ''' before Lire_FiVac, and Stk_Dgt.Init reads them through Klsvac to pick the LstVak entry
        ''' whose NomVac fills each slot.
        ''' </summary>
        Public IdAptDansLstVak(19) As Integer
        Public RangAptDeTask(101) As Integer
        Public OldRangAptDeTask(101) As Integer
        ''' <summary>
        ''' Builds every session path from My.Settings.FicDeLastSess and creates the folders that
        ''' are missing. If the parent folder cannot be created, or the setting has no file name,
        ''' the setting is reset to a default under RepParDef and SinceLastSess is cleared, then the
        ''' paths are built from that default.
        ''' </summary>
        Public Sub Création_RepSessEnCours()
            Dim ResP As Boolean = True
            Dim DirEnCo$, MaSessBkUp$
            'A priori :
            DirEnCo = IO.Path.GetDirectoryName(My.Settings.FicDeLastSess)
            ' Same folder as DirEnCo plus a trailing backslash; DirEnCo, without it, is the text
            ' shown in the error message.
            MaSessBkUp = IO.Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
            If Not My.Computer.FileSystem.DirectoryExists(MaSessBkUp) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(MaSessBkUp)
                Catch ex As Exception
                    ' ResP = False forces the default path below even when the setting still holds
                    ' a file name.
                    ResP = False
                    AnomIniLang()
                    MonDial_Ok(Echec_d_ouverture_Txt, DirEnCo & Est_introuvable_Txt, "", Ico_Interdiction)
                End Try
            End If
            'Initialisation éventuelle de la session :
            If String.IsNullOrEmpty(IO.Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)) Or Not ResP Then
                'le paramétrage pointe sur un fichier inconnu (pas encore de défaut EXPLICITE créé)
                My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Tng
                My.Settings.SinceLastSess = False
            End If
            'C'est bon, on retient l'adresse courante :
            Rep_RePlan = IO.Path.GetDirectoryName(My.Settings.FicDeLastSess) & "\"
            ' The file name without its extension names the session subfolder: a setting of
            ' C:\R\Plan1.ext gives Rep_RePlan C:\R\, NomSessEnCours Plan1 and RepDeSession
            ' C:\R\Plan1\.
            NomSessEnCours = IO.Path.GetFileNameWithoutExtension(My.Settings.FicDeLastSess)
            If Not My.Computer.FileSystem.DirectoryExists(Rep_RePlan) Then Création_RepReplan()
            RepDeSession = Rep_RePlan & NomSessEnCours & "\"
            ' The four subfolder paths carry no trailing backslash, unlike RepDeSession, so
            ' callers must add one before appending file names.
            RepDeDocExcel = RepDeSession & "Excels"
            RepDeDocPDF = RepDeSession & "PoDoFo"
            RepDeProduction = RepDeSession & "Produc"
            RepDeCaptation = RepDeSession & "Captur"
            ' The backup path is only computed here; no folder is created for it.
            RepDeSessionBackUp = Rep_RePlanBackUp & NomSessEnCours & "\"
            ' These creations are not inside a Try, so an I/O failure here propagates to the
            ' Kls_Vac constructor.
            If Not My.Computer.FileSystem.DirectoryExists(RepDeSession) Then My.Computer.FileSystem.CreateDirectory(RepDeSession)
            If Not My.Computer.FileSystem.DirectoryExists(RepDeDocExcel) Then My.Computer.FileSystem.CreateDirectory(RepDeDocExcel)
            If Not My.Computer.FileSystem.DirectoryExists(RepDeDocPDF) Then My.Computer.FileSystem.CreateDirectory(RepDeDocPDF)
            If Not My.Computer.FileSystem.DirectoryExists(RepDeProduction) Then My.Computer.FileSystem.CreateDirectory(RepDeProduction)
            If Not My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then My.Computer.FileSystem.CreateDirectory(RepDeCaptation)
        End Sub

        ' BBase * 3 ___TestDeMAJ()
        '___________________________________________________________________
        Public Sub TestDeMAJ()
            '____________________________________________________________________
            Dim UnItemVac As New Stk_Vak
            Dim RepTT As Boolean = False
            Dim FichOK As Boolean = False

            ' FileLen throws on a missing file; the constructor calls this only when Nom_FiVac
            ' exists, and an empty file is left as is.
            If FileLen(Nom_FiVac) > 0 Then
                Try
                    ' Uses the shared handle No_FiVac and the record length Taille_StkVak, both
                    ' set by the constructor before it calls this method.
                    FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
                    FichOK = True
                    ' Reads the first record into a Stk_Vak; a failed ValidStruc or any exception
                    ' while opening or reading marks the file as needing conversion.
                    FileGet(No_FiVac, UnItemVac, 1)
                    RepTT = Not UnItemVac.ValidStruc
                    FileClose(No_FiVac)
                    ' FichOK stays True only while the handle is open, so an exception after
                    ' FileOpen still leads to FileClose below.
                    FichOK = False
                Catch ex As Exception
                    RepTT = True
                End Try
                If FichOK Then FileClose(No_FiVac)
                ' MAJ_ParOldVak runs only after the handle has been released.
                If RepTT Then MAJ_ParOldVak()
            End If
        End Sub
        ''' <summary>
        ''' The order of steps matters: the session paths must exist before Nom_FiVac is built, and
        ''' Taille_StkVak must be computed before any FileOpen or TestDeMAJ uses it.
        ''' </summary>
        Public Sub New()
            'DEF par New de tous les objets de cet AC
            MyBase.New()

            ' PartNoId is called only while IDEnreg is zero, so a stored value is kept across
            ' runs.
            If My.Settings.IDEnreg = 0 Then My.Settings.IDEnreg = PartNoId()
            'Indispensable de DÉCLARER de suite l'objet pour disposer de sa longueur :
            Dim ZoneVac As New Stk_Vak
            ' Initializing the fixed-length fields lets Len(ZoneVac) below give the record size.
            ZoneVac.init("...")
            Dim UnBkVak As New Stc_Mhr ' pour ensuite avoir toutes les variables à jour
            UnBkVak.init(0, 0)
            Dim UnBkDep As New Stk_Aff ' pour disposer de la bonne longueur
            UnBkDep.Init("", "", False)
            ' -1 makes loops written as 0 To RangDerAct run no passes.
            RangDerAct = -1

            'La Session en Cours ne peut être modifiée par le reste du PGME que via des
            'anomalies ou spécificités "diplomatiques" non exposées au User,
            'ce qui est TOUT LE CONTRAIRE des procs de modifications de sessions
            'Donc :
            Création_RepSessEnCours()
            NulAcq = New Stk_Apt
            NulAcq.Init("")
            'et :
            Taille_StkVak = Len(ZoneVac) + StKGntLetMax * Taille_StkBan + 6 * Len(UnBkVak) + 100 * Len(UnBkDep)
            'Gestion du fichier de liste
            No_FiVac = FreeFile()
            ' Lives directly in Rep_RePlan, so it depends on Création_RepSessEnCours having run.
            Nom_FiVac = Rep_RePlan & "TList2L" & Extens_FiVak
            If Not My.Computer.FileSystem.FileExists(Nom_FiVac) Then
                'Première initialisation d'un nouveau fichier de liste :
                FileOpen(No_FiVac, Nom_FiVac, OpenMode.Binary, , , Taille_StkVak)
                ' In Binary mode the position argument is a byte offset: the first record starts
                ' at byte 1.
                FilePut(No_FiVac, ZoneVac, 1)
                ' The second record is the same ZoneVac, changed by initSup and Validation before
                ' it is written.
                ZoneVac.initSup("IN", 1, 60)
                Validation(ZoneVac)
                ' Byte 1 + Taille_StkVak puts the second record right after the first: with a
                ' length of 500 it starts at byte 501.
                FilePut(No_FiVac, ZoneVac, 1 + 1 * Taille_StkVak)
                FileClose(No_FiVac)
            Else
                TestDeMAJ()
            End If
            ' A g e n c e m e n t ->)
            For index2 = 0 To 19
                ' All twenty slots are reset to 0 before the list is read back.
                IdAptDansLstVak(index2) = 0
            Next index2
            Lire_FiVac()

            ParamBBase_Init()
            ' Id_Vac is set to 1 only after the list and the parameters are loaded.
            Id_Vac = 1
        End Sub

        Public Sub Close()
        End Sub  ' <=> FIN
    End Class
    ''' <summary>
    ''' Fixed widths of 20 and 240 characters give Len a constant value, which Taille_StkVak
    ''' multiplies by 100.
    ''' </summary>
    Public Structure Stk_Aff
        <VBFixedString(20)> Dim NomAff As String
        <VBFixedString(240)> Dim Chemin As String
        Dim Active As Boolean
        ''' <summary>
        ''' Trimming removes the space padding that fixed-length strings carry after a read, so
        ''' later comparisons see the bare text.
        ''' </summary>
        Public Sub Init(NouvDep As String, NouvChem As String, Act As Boolean)
            NomAff = NouvDep.Trim(" "c)
            Chemin = NouvChem.Trim(" "c)
            Active = Act
        End Sub
        ''' <summary>
        ''' Unlike Init, this leaves Active unchanged.
        ''' </summary>
        Public Sub InitAffect(NouvAff As String, NouvChem As String)
            NomAff = NouvAff.Trim(" "c)
            Chemin = NouvChem.Trim(" "c)
        End Sub
        Public Function MyRep_RePlan() As String
            Chemin = Chemin.Trim(" "c)
            NomAff = NomAff.Trim(" "c)
            ' Drops NomAff and one separator from the end of Chemin: Chemin C:\R\Plan1 (10
            ' characters) and NomAff Plan1 (5) give Substring(0, 4) = C:\R. Chemin must be at
            ' least one character longer than NomAff.
            Return Chemin.Substring(0, Chemin.Count - NomAff.Count - 1)
        End Function
    End Structure
    ''' <summary>
    ''' Same fields as Stk_Apt but with a 4-character name; read from old records and converted by
    ''' Stk_Dgt.Init_ParOld.
    ''' </summary>
    Public Structure Stk_OldApt
        <VBFixedString(4)> Dim NomApt As String
        Dim AcqPourCyc As Boolean
        Dim AcqPourPln As Boolean
        Dim MaxAptParCyc As Integer
        Dim MaxAptParPln As Integer
        '******************************************************************************************************
        Public Sub Init(NouvNom As String)
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = False
            AcqPourCyc = False
            MaxAptParPln = 0 : MaxAptParCyc = 0
        End Sub
        '******************************************************************************************************
    End Structure
    Public Structure Stk_Apt
        <VBFixedString(10)> Dim NomApt As String
        Dim AcqPourCyc As Boolean
        Dim AcqPourPln As Boolean
        Dim MaxAptParCyc As Integer
        Dim MaxAptParPln As Integer
        '******************************************************************************************************
        Public Sub Init(NouvNom As String)
            'Le nom est limité à 10 caractères alphanumériques
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = False
            AcqPourCyc = False
            MaxAptParPln = 0 : MaxAptParCyc = 0
        End Sub
        ''' <summary>
        ''' MaxParZon goes into MaxAptParPln; the arguments follow the order of the old record's
        ''' fields as Init_ParOld passes them.
        ''' </summary>
        Public Sub Init_ParOld(NouvNom As String, NouvAcqPln As Boolean, NouvAcqCyc As Boolean, MaxParZon As Integer, MaxParCyc As Integer)
            NomApt = NouvNom.Trim(" "c)
            AcqPourPln = NouvAcqPln
            AcqPourCyc = NouvAcqCyc
            MaxAptParPln = MaxParZon
            MaxAptParCyc = MaxParCyc
        End Sub
        '******************************************************************************************************
    End Structure
    Public Structure Stk_OldAcq
        ''' <summary>
        ''' Four characters, against ten in Stk_Acq; old values always fit the new width.
        ''' </summary>
        <VBFixedString(4)> Dim NomAcq As String
        Public Sub Init()
            NomAcq = ""
        End Sub
    End Structure
    Public Structure Stk_Acq
        <VBFixedString(10)> Dim NomAcq As String
        Public Sub Init()
            NomAcq = ""
        End Sub
        Public Sub Init_ParApt(NomApt As String)
            NomAcq = NomApt.Trim(" "c)
        End Sub
    End Structure
    ''' <summary>
    ''' Field order and types match Stk_Dgt except for the nested old structures, so a record
    ''' written in this layout can be read into it and converted.
    ''' </summary>
    Public Structure Stk_OldDgt
        <VBFixedString(20)> Dim NomDgt As String
        <VBFixedString(20)> Dim NomCoD As String
        <VBFixedString(20)> Dim PrenomDgt As String
        <VBFixedString(20)> Dim PrenomCoD As String
        Dim ARenfort As Boolean
        Dim YRenfort As Boolean
        ''' <summary>
        ''' VBFixedArray(19) stores exactly 20 elements in each record.
        ''' </summary>
        <VBFixedArray(19)> Dim VakApt() As Stk_OldApt
        <VBFixedArray(19)> Dim AcqForPln() As Stk_OldAcq
        <VBFixedArray(19)> Dim AcqForCyc() As Stk_OldAcq
        Dim Nbr_AcqPln As Integer
        Dim Nbr_AcqCyc As Integer
        'BBase * 1 __ID FROM VAC, NBR_POSSIBLES ET TP DE CAPTAT PAR DGT
        Dim IdLst As Integer
        'Non Saisis - Calculés compléments :
        Dim CompOttAll As Stc_Mhr
        Dim CompOttYll As Stc_Mhr
        Dim CmptNIn As Stc_Mhr
        Dim CmptJIn As Stc_Mhr
        'Affectations (dépendances) du DGT :
        <VBFixedArray(4)> Dim Depend() As Stk_Aff
        Dim MaxDeTouVa As Integer
        Dim MaxVaConsec As Integer
        Dim MaxAmplit As Integer
        Dim MaxInteg1 As Integer
        Dim MyxDeTouVa As Integer
        Dim MyxVaConsec As Integer
        Dim MyxAmplit As Integer
        Dim MaxInteg2 As Integer
        ''' <summary>
        ''' Same filling as Stk_Dgt.Init, except that the Max and Myx limits are fixed values here
        ''' instead of settings.
        ''' </summary>
        Public Sub Init()
            ReDim VakApt(19) : ReDim AcqForPln(19) : ReDim AcqForCyc(19)
            ReDim Depend(4)
            NomDgt = "DUPONT" : PrenomDgt = "Anne"
            NomCoD = "" : PrenomCoD = ""
            ARenfort = False : YRenfort = False
            Nbr_AcqPln = 0 : Nbr_AcqCyc = 0
            CompOttAll = New Stc_Mhr : CompOttYll = New Stc_Mhr
            CompOttAll.InitParMns(My.Settings.MnsDurLeg) : CompOttYll.InitParMns(My.Settings.MnsDurLeg)
            CmptJIn = New Stc_Mhr : CmptJIn.init(0, 0)
            CmptNIn = New Stc_Mhr : CmptNIn.init(0, 0)
            '(BBase)
            For boucle = 0 To Klsvac.RangDerAct
                'Attribution des propriétés de la 1ere acquisition in extenso
                '=======================================================
                VakApt(boucle) = New Stk_OldApt : VakApt(boucle).Init(Klsvac.LstVak(Klsvac.IdAptDansLstVak(boucle)).NomVac)
                AcqForPln(boucle) = New Stk_OldAcq : AcqForPln(boucle).Init()
                AcqForCyc(boucle) = New Stk_OldAcq : AcqForCyc(boucle).Init()
            Next boucle
            ' Slots after RangDerAct get blank names; with RangDerAct = -1 all twenty are blank.
            For boucle = Klsvac.RangDerAct + 1 To 19
                VakApt(boucle) = New Stk_OldApt : VakApt(boucle).Init("")
                AcqForPln(boucle) = New Stk_OldAcq : AcqForPln(boucle).Init()
                AcqForCyc(boucle) = New Stk_OldAcq : AcqForCyc(boucle).Init()
            Next boucle
            For boucle = 0 To 4
                Depend(boucle) = New Stk_Aff : Depend(boucle).Init("", "", False)
            Next boucle
            MaxDeTouVa = 1
            MyxDeTouVa = 1
            MaxVaConsec = 4
            MyxVaConsec = 4
            MaxAmplit = 9
            MyxAmplit = 9
        End Sub
    End Structure
    ''' <summary>
    ''' VakApt, AcqForPln and AcqForCyc hold 20 slots and Depend holds 5; the methods below loop
    ''' over those fixed counts.
    ''' </summary>
    Public Structure Stk_Dgt
        <VBFixedString(20)> Dim NomDgt As String
        <VBFixedString(20)> Dim NomCoD As String
        <VBFixedString(20)> Dim PrenomDgt As String
        <VBFixedString(20)> Dim PrenomCoD As String
        Dim ARenfort As Boolean
        Dim YRenfort As Boolean
        <VBFixedArray(19)> Dim VakApt() As Stk_Apt
        <VBFixedArray(19)> Dim AcqForPln() As Stk_Acq
        <VBFixedArray(19)> Dim AcqForCyc() As Stk_Acq
        Dim Nbr_AcqPln As Integer
        Dim Nbr_AcqCyc As Integer
        'BBase * 1 __ID FROM VAC, NBR_POSSIBLES ET TP DE CAPTAT PAR DGT
        Dim IdLst As Integer
        'Non Saisis - Calculés compléments :
        Dim CompOttAll As Stc_Mhr
        Dim CompOttYll As Stc_Mhr
        Dim CmptNIn As Stc_Mhr
        Dim CmptJIn As Stc_Mhr
        'Affectations (dépendances) du DGT :
        <VBFixedArray(4)> Dim Depend() As Stk_Aff
        Dim MaxDeTouVa As Integer
        Dim MaxVaConsec As Integer
        Dim MaxAmplit As Integer
        Dim MaxInteg1 As Integer
        Dim MyxDeTouVa As Integer
        Dim MyxVaConsec As Integer
        Dim MyxAmplit As Integer
        Dim MaxInteg2 As Integer
        Public Sub Init()
            ' Array fields of a structure start as Nothing, so they must be sized before any
            ' element is set.
            ReDim VakApt(19) : ReDim AcqForPln(19) : ReDim AcqForCyc(19)
            ReDim Depend(4)
            NomDgt = "DUPONT" : PrenomDgt = "Anne"
            NomCoD = "" : PrenomCoD = ""
            ARenfort = False : YRenfort = False
            Nbr_AcqPln = 0 : Nbr_AcqCyc = 0
            CompOttAll = New Stc_Mhr : CompOttYll = New Stc_Mhr
            CompOttAll.InitParMns(My.Settings.MnsDurLeg) : CompOttYll.InitParMns(My.Settings.MnsDurLeg)
            CmptJIn = New Stc_Mhr : CmptJIn.init(0, 0)
            CmptNIn = New Stc_Mhr : CmptNIn.init(0, 0)
            '(BBase)
            For boucle = 0 To Klsvac.RangDerAct
                'Attribution des propriétés de la 1ere acquisition in extenso
                '=======================================================
                VakApt(boucle) = New Stk_Apt : VakApt(boucle).Init(Klsvac.LstVak(Klsvac.IdAptDansLstVak(boucle)).NomVac)
                AcqForPln(boucle) = New Stk_Acq : AcqForPln(boucle).Init()
                AcqForCyc(boucle) = New Stk_Acq : AcqForCyc(boucle).Init()
            Next boucle
            ' Blanks the remaining slots; the loop above needs Klsvac.RangDerAct ≤ 19 and each
            ' IdAptDansLstVak entry to be a valid LstVak index.
            For boucle = Klsvac.RangDerAct + 1 To 19
                VakApt(boucle) = New Stk_Apt : VakApt(boucle).Init("")
                AcqForPln(boucle) = New Stk_Acq : AcqForPln(boucle).Init()
                AcqForCyc(boucle) = New Stk_Acq : AcqForCyc(boucle).Init()
            Next boucle
            For boucle = 0 To 4
                Depend(boucle) = New Stk_Aff : Depend(boucle).Init("", "", False)
            Next boucle
            ' Type 0 then overwrites the Max and Myx limits set above with the values from
            ' My.Settings.
            Init_Params(0)
        End Sub

        ''' <summary>
        ''' TypInit 0 resets both the Max and the Myx limits from the settings, 1 resets only the
        ''' Max ones, 2 only the Myx ones, and any other value changes nothing; MaxInteg1 and
        ''' MaxInteg2 are never touched.
        ''' </summary>
        Public Sub Init_Params(TypInit As Integer)
            'BBase*5 PROC qui permet de réinitialiser les paramètres Max & Myx (Tps Inact & Def Marche Mx) au démarrage,
            '       suite à nouvelle acquisition User
            '               ou sur new day automatique (n+mn par dft = datelast)
            '-------------------------------------
            Select Case TypInit
                Case 0
                    MaxDeTouVa = My.Settings.MhxDeTouVa : MyxDeTouVa = My.Settings.MhxDeTouVa
                    MaxVaConsec = My.Settings.MhxVaConsec : MyxVaConsec = My.Settings.MhxVaConsec
                    MaxAmplit = My.Settings.MhxAmplit : MyxAmplit = My.Settings.MhxAmplit
                Case 1
                    MaxDeTouVa = My.Settings.MhxDeTouVa
                    MaxVaConsec = My.Settings.MhxVaConsec
                    MaxAmplit = My.Settings.MhxAmplit
                Case 2
                    MyxDeTouVa = My.Settings.MhxDeTouVa
                    MyxVaConsec = My.Settings.MhxVaConsec
                    MyxAmplit = My.Settings.MhxAmplit
            End Select
        End Sub

        ''' <summary>
        ''' Copies an old record field by field, trimming the padded names. The four Stc_Mhr values
        ''' are rebuilt from their hr and mn. AcqForPln and AcqForCyc are reset to empty while
        ''' Nbr_AcqPln and Nbr_AcqCyc are copied, so the AptEst_ functions find no match until those
        ''' slots are filled again.
        ''' </summary>
        Public Sub Init_ParOld(ByRef DgtOrig As Stk_OldDgt)
            ReDim VakApt(19) : ReDim AcqForPln(19) : ReDim AcqForCyc(19)
            ReDim Depend(4)
            NomDgt = DgtOrig.NomDgt.Trim(" "c) : NomCoD = DgtOrig.NomCoD.Trim(" "c)
            PrenomDgt = DgtOrig.PrenomDgt.Trim(" "c) : PrenomCoD = DgtOrig.PrenomCoD.Trim(" "c)
            ARenfort = DgtOrig.ARenfort : YRenfort = DgtOrig.YRenfort
            Nbr_AcqPln = DgtOrig.Nbr_AcqPln : Nbr_AcqCyc = DgtOrig.Nbr_AcqCyc
            IdLst = DgtOrig.IdLst
            CompOttAll = New Stc_Mhr : CompOttAll.init(DgtOrig.CompOttAll.hr, DgtOrig.CompOttAll.mn)
            CompOttYll = New Stc_Mhr : CompOttYll.init(DgtOrig.CompOttYll.hr, DgtOrig.CompOttYll.mn)
            CmptJIn = New Stc_Mhr : CmptJIn.init(DgtOrig.CmptJIn.hr, DgtOrig.CmptJIn.mn)
            CmptNIn = New Stc_Mhr : CmptNIn.init(DgtOrig.CmptNIn.hr, DgtOrig.CmptNIn.mn)
            For boucle = 0 To 19
                ' Old 4-character names always fit the 10-character field.
                VakApt(boucle) = New Stk_Apt : VakApt(boucle).Init_ParOld(DgtOrig.VakApt(boucle).NomApt, DgtOrig.VakApt(boucle).AcqPourPln, DgtOrig.VakApt(boucle).AcqPourCyc,
                                                                          DgtOrig.VakApt(boucle).MaxAptParPln, DgtOrig.VakApt(boucle).MaxAptParCyc)
                AcqForPln(boucle) = New Stk_Acq : AcqForPln(boucle).Init()
                AcqForCyc(boucle) = New Stk_Acq : AcqForCyc(boucle).Init()
            Next boucle
            For boucle = 0 To 4
                Depend(boucle) = New Stk_Aff : Depend(boucle).Init(DgtOrig.Depend(boucle).NomAff, DgtOrig.Depend(boucle).Chemin, DgtOrig.Depend(boucle).Active)
            Next boucle
            MaxDeTouVa = DgtOrig.MaxDeTouVa
            MyxDeTouVa = DgtOrig.MyxDeTouVa
            MaxVaConsec = DgtOrig.MaxVaConsec
            MyxVaConsec = DgtOrig.MyxVaConsec
            MaxAmplit = DgtOrig.MaxAmplit
            MyxAmplit = DgtOrig.MyxAmplit
        End Sub
        ''' <summary>
        ''' Compares NomApt as stored with the trimmed argument, so a match needs NomApt without
        ''' padding, as Init and Init_ParOld leave it; an empty argument matches any blank slot.
        ''' </summary>
        Public Function AptExiste(VNom As String) As Boolean
            For Each Apt In VakApt
                With Apt
                    If .NomApt = VNom.Trim(" "c) Then Return True
                End With
            Next Apt
            Return False
        End Function
        ''' <summary>
        ''' Returns the index (0 to 4) of the first slot whose trimmed name matches, else -1; an
        ''' empty name matches the first blank slot.
        ''' </summary>
        Public Function DepId(NomD As String) As Integer
            For Bkl = 0 To 4
                If Depend(Bkl).NomAff.Trim(" "c) = NomD.Trim(" "c) Then Return Bkl
            Next Bkl
            Return -1
        End Function
        Public Function DepExiste(NomChe As String) As Boolean
            ' An empty path, or Depend not yet sized, gives False without scanning.
            If NomChe <> "" And Depend IsNot Nothing Then
                For Each Aff In Depend
                    If Aff.Chemin.Trim(" "c) = NomChe.Trim(" "c) Then Return True
                Next Aff
            End If
            Return False
        End Function
        ''' <summary>
        ''' True only when Dep is itself active with a non-empty path and some active slot holds the
        ''' same trimmed path.
        ''' </summary>
        Public Function DepActive(Dep As Stk_Aff) As Boolean
            If Dep.Active And Dep.Chemin <> "" Then
                For Each CeD In Depend
                    If CeD.Active And CeD.Chemin.Trim(" "c) = Dep.Chemin.Trim(" "c) Then Return True
                Next CeD
            End If
            Return False
        End Function
        'BBase * 2 ___VALIDATION() ( P U I S   P A S S A G E   e n   R E V U E )
        '___________________________________________________________________
        Public Sub ValiDep()
            'ON VERIFIE LES DEPENDANCES D'UN DGT :
            '.   en inactivant les LIGNES INEXISTANTES
            '-------------------------------------------------
            For CpeDep = 0 To 4
                ' The file tested is Chemin & NomAff & Extens_FiBlq with no separator added, so
                ' Chemin must end with one. A missing file clears the slot, and an existing one
                ' forces it active.
                With Depend(CpeDep)
                    If Not My.Computer.FileSystem.FileExists(.Chemin.Trim(" "c) & .NomAff.Trim(" "c) & Extens_FiBlq) Then
                        .Init("", "", False)
                    Else
                        .Active = True
                    End If
                End With
            Next CpeDep
        End Sub
        Public Function ValidStruc() As Boolean
            'On suppose que c'est un Stk_Apt :
            '-------------------------------------
            For bkl = 0 To 19
                With VakApt(bkl)
                    ' The record is rejected as soon as one of the 20 slots has a name longer than
                    ' StKGntLetMax or a limit above 100; negative limits pass.
                    If .NomApt.Length > StKGntLetMax Then Return False
                    If Not IsNumeric(.MaxAptParPln) Or Not IsNumeric(.MaxAptParCyc) Then Return False
                    If .MaxAptParPln > 100 Or .MaxAptParCyc > 100 Then Return False
                End With
            Next bkl
            Return True
        End Function

        Public Sub InitDep()
            ' Clears all five slots: empty name and path, inactive.
            For bkl = 0 To 4
                Depend(bkl).Init("", "", False)
            Next bkl
        End Sub

        ''' <summary>
        ''' Fills the first inactive slot, overwriting whatever it held; when all five are active
        ''' nothing is added and nothing reports it. With Aff = False the new slot stays inactive,
        ''' so the next call writes over it.
        ''' </summary>
        Public Sub AjouDep(NouvDep As String, NouvChem As String, Aff As Boolean)
            'BBase * 1 __ AJOUTE UN AFFECT
            '--------------------------------------
            For bkl = 0 To 4
                With Depend(bkl)
                    If Not .Active Then
                        .Init(NouvDep, NouvChem, Aff)
                        Exit For
                    End If
                End With
            Next bkl
        End Sub
        ''' <summary>
        ''' Clears every slot whose trimmed name matches, not only the first, and returns True if at
        ''' least one was cleared.
        ''' </summary>
        Public Function SupprimDep(OldAff As String) As Boolean
            'BBase * 1 __ Supprime depend! MAJ d'une visualisation
            '-------------------------------------------------------------
            SupprimDep = False
            For bkl = 0 To 4
                With Depend(bkl)
                    If .NomAff.Trim(" "c) = OldAff.Trim(" "c) Then
                        .Init("", "", False)
                        SupprimDep = True
                    End If
                End With
            Next bkl
        End Function
        'BBase * 2 __AptEstAcqForCyc(AVid) & AptEstAcqForPln(AVid) + AptExiste(AVak) FUNCTIONS
        'ET F#IdFromVakApt
        '___________________________________________________________________________________________
        Public Function AptEst_AcqForCyc(AVid As Integer) As Boolean
            ' AVid indexes Klsvac.LstVak; only the first Nbr_AcqCyc slots are searched, so
            ' Nbr_AcqCyc must not exceed 20, and names are compared without trimming.
            For kp = 0 To Nbr_AcqCyc - 1
                If Klsvac.LstVak(AVid).NomVac = AcqForCyc(kp).NomAcq Then Return True
            Next
            Return False
        End Function
        '___________________________________________________________________________________________
        Public Function AptEst_AcqForPln(AVid As Integer) As Boolean
            ' Same search over the first Nbr_AcqPln slots of AcqForPln.
            For kp = 0 To Nbr_AcqPln - 1
                If Klsvac.LstVak(AVid).NomVac = AcqForPln(kp).NomAcq Then Return True
            Next
            Return False
        End Function
        Public Function IdFromVakApt(UnVac As String) As Integer
            'BBase * 2 F#IdFromVakApt()
            '------------------------------------
            For I = 0 To VakApt.Count - 1
                ' Scans all 20 slots; an empty or blank argument returns -1 instead of the index
                ' of a blank slot.
                If VakApt(I).NomApt = UnVac.Trim(" "c) And UnVac.Trim(" "c) <> "" Then Return I
            Next I
            Return -1
        End Function
        Public Function Index_VakApt_Old(UnVac As String) As Integer
            'BBase * 1 F#IdFromVakApt()
            '------------------------------------
            'Funct ne sert qu'à la conversion ponctuelle des anciens OldDgt vers Dgt actuels
            For I = 0 To 19
                ' Unlike IdFromVakApt, an empty argument returns the first blank slot.
                If VakApt(I).NomApt = UnVac.Trim(" "c) Then Return I
            Next I
            Return -1
        End Function

    End Structure
    Partial Public Class Kls_dgt
        Public Id_Dgt As Integer
        Private No_FiDgt As Integer
        Public Nom_FiDgt As String
        Private Taille_StkDgt As Integer

        'Toutes les propriétés sont PUBLIQUES dans une STRUCTURE
        'Lorsqu'on reçoit une structure, la contraindre à en répercuter les nouvelles valeurs

        ' BBase * DGT EXISTE ?
        '___________________________
        Public Function Dgt_ExisteDansLst(ByRef RefStcDgt As Stk_Dgt) As Boolean
            'BBase * 3 (Penser à quand même assurer Test Validation avant Ajout) :
            '===========================================
            For Each un_dgt In lstDgt
                ' A record counts as present when both its trimmed last and first names equal
                ' those of an entry in lstDgt; RefStcDgt is only read.
                If un_dgt.NomDgt.Trim(" "c) = RefStcDgt.NomDgt.Trim(" "c) And un_dgt.PrenomDgt.Trim(" "c) = RefStcDgt.PrenomDgt.Trim(" "c) Then
                    Return True
                End If
            Next un_dgt
            Return False
        End Function
        Public Function CoDgt_ExisteDansLst(ByRef RefStcDgt As Stk_Dgt) As Boolean
            'BBase * 3 (Penser à quand même assurer Test Validation avant Ajout) :
            '===========================================
            For Each un_dgt In lstDgt
                ' Looks up the NomCoD and PrenomCoD of the given record among the main names of
                ' the entries in lstDgt.
                If un_dgt.NomDgt.Trim(" "c) = RefStcDgt.NomCoD.Trim(" "c) And un_dgt.PrenomDgt.Trim(" "c) = RefStcDgt.PrenomCoD.Trim(" "c) Then
                    Return True
                End If
            Next un_dgt
            Return False
        End Function
        Public Function Dgt_ExisteParNom(DNom As String, Dprenom As String) As Boolean
            'BBase * 3 (Penser à quand même assurer Test Validation avant Ajout) :
            '===========================================
            For Each un_dgt In lstDgt
                ' The same name-pair test as Dgt_ExisteDansLst, taking the two names as plain
                ' strings.
                If un_dgt.NomDgt.Trim(" "c) = DNom.Trim(" "c) And un_dgt.PrenomDgt.Trim(" "c) = Dprenom.Trim(" "c) Then
                    Return True
                End If
            Next un_dgt
            Return False
        End Function

    End Class
End Module
