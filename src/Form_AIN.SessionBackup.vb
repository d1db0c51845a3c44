' Backs up, restores and reopens planning sessions for two parallel sets of session objects: the
' Cls…/Form… set and the Kls…/Morf… set, each with its own file extensions. A backup copies the
' current session's files into a minute-stamped folder under Rep_RePlanBackUp and then prunes old
' backups through SupprimOldBackUp. A restore reads each file from a chosen backup, lets the
' owning object reset its live file with Reborn and writes the bytes back, and the
' Replace_SESSION_… callers reopen the session only when that restore reports a change. Opening a
' session always closes and recreates the Vac object, closes the open modules, opens the session,
' falls back to default windows when LiDAllMax is not positive, and appends the elapsed time from
' the Chrono/Khrono timer to the Cop window title. All methods share form-level state such as
' NomSessEnCours, RepDeSession, SemParCyc, LiDAllMax and the focus values in My.Settings.
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Builds the backup folder as Rep_RePlanBackUp &amp; ShareSess &amp; NomSessEnCours &amp; a
    ''' "_dd_MM_yy_HH_mm\" stamp and copies up to eight session files into it. The stamp resolves to
    ''' the minute, so two backups in the same minute reuse one folder. That is why each destination
    ''' file is deleted before it is copied.
    ''' </summary>
    Private Sub BackUpSess_FORM()
        Dim DestFic As String
        Dim DestRep As String
        Dim ChanDossier As String
        Dim LastChar As String
        Dim NewRepDeSession As String
        Dim ShareSess As String

        Dim RepOK As Boolean = True
        Dim WriteOK As Boolean = True


        ' If the backup root cannot be created, only a dialog is shown and no files are written.
        If Not My.Computer.FileSystem.DirectoryExists(Rep_RePlanBackUp) Then
            Try
                My.Computer.FileSystem.CreateDirectory(Rep_RePlanBackUp)
            Catch ex As Exception
                RepOK = False

                ' The dialog shows the path without its last character, normally its trailing
                ' backslash. The length guard keeps Remove from running on an empty string, and a
                ' one-character path is shown unchanged.
                If Rep_RePlanBackUp.Length > 1 Then
                    LastChar = Rep_RePlanBackUp.Remove(Rep_RePlanBackUp.Length - 1, 1)
                Else
                    LastChar = Rep_RePlanBackUp
                End If
                MonDial_Ok(Echec_du_Backup_Txt, LastChar & Est_introuvable_Txt, "", Ico_Interdiction)
            End Try
        End If

        If RepOK = True Then

            ChanDossier = "_" & Now.ToString("dd") & "_" & Now.ToString("MM") & "_" & Now.ToString("yy") & "_" & Now.ToString("HH") & "_" & Now.ToString("mm") & "\"
            ' Remove(0, 3) drops the first three characters, such as a drive prefix "D:\". For
            ' example, "D:\Plans\Team\" becomes "Plans\Team\", so the live folder's relative
            ' layout is mirrored under the backup root. Paths of three characters or fewer give an
            ' empty ShareSess.
            If Rep_RePlan.Length > 2 Then
                ShareSess = Rep_RePlan.Remove(0, 3)
            Else
                ShareSess = ""
            End If

            ' RepDeSessionBackUp is a form-level field and stays pointing at the most recent
            ' backup folder after this method returns.
            RepDeSessionBackUp = Rep_RePlanBackUp & ShareSess & NomSessEnCours & ChanDossier

            If Not My.Computer.FileSystem.DirectoryExists(RepDeSessionBackUp) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(RepDeSessionBackUp)
                Catch ex As Exception
                    ' A failure here leads only to the error dialog in the Else branch below; no
                    ' files are copied and no pruning happens.
                    WriteOK = False
                End Try
            End If


            If WriteOK = True Then

                ' The TList2L file keeps a fixed name whatever the session is called; its source
                ' is the live file of ClsVac.
                DestFic = RepDeSessionBackUp & "TList2L" & Extens_FiVac
                ' CopyFile without an overwrite flag fails if the destination already exists,
                ' hence the delete first. A source that is missing is skipped without any message.
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(ClsVac.Nom_FiVac) Then My.Computer.FileSystem.CopyFile(ClsVac.Nom_FiVac, DestFic)


                ' The session named "¹" is saved with Extens_Fi0Gnt rather than Extens_FiGnt,
                ' matching the "¹" default file set after a failed identification.
                If NomSessEnCours = "¹" Then
                    DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_Fi0Gnt
                Else
                    DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiGnt
                End If
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(ClsGnt.Nom_FiGnt) Then My.Computer.FileSystem.CopyFile(ClsGnt.Nom_FiGnt, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiDgt
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(ClsDgt.Nom_FiDgt) Then My.Computer.FileSystem.CopyFile(ClsDgt.Nom_FiDgt, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiClr
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(QlsClr.Nom_FiClr) Then My.Computer.FileSystem.CopyFile(QlsClr.Nom_FiClr, DestFic)


                ' These last four files are taken from RepDeSession by session name, not from a
                ' file-name property of a session object.
                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiBlp
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiBlp
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiByc
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiByc
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)


                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiQta
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiQta
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiQty
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiQty
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)


                ' Old backups are pruned only after the copy step has run, never when a folder
                ' could not be created.
                Call SupprimOldBackUp()

            Else
                MonDial_Ok(Echec_du_Backup_Txt, EchecCréaDoss_Txt & "  " & RepDeSessionBackUp, "", Ico_Interdiction)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Does the same backup for the Kls…/Morf… set, using its objects and extensions. Its folder
    ''' stamp ends in "h\", so a backup made in the same minute as BackUpSess_FORM still gets a
    ''' separate folder, for example "…_14_07h\" next to "…_14_07\".
    ''' </summary>
    Private Sub BackUpSess_MORF()
        Dim DestFic As String
        Dim DestRep As String
        Dim ChanDossier As String
        Dim LastChar As String
        Dim NewRepDeSession As String
        Dim ShareSess As String

        Dim RepOK As Boolean = True
        Dim WriteOK As Boolean = True


        If Not My.Computer.FileSystem.DirectoryExists(Rep_RePlanBackUp) Then
            Try
                My.Computer.FileSystem.CreateDirectory(Rep_RePlanBackUp)
            Catch ex As Exception
                RepOK = False

                If Rep_RePlanBackUp.Length > 1 Then
                    LastChar = Rep_RePlanBackUp.Remove(Rep_RePlanBackUp.Length - 1, 1)
                Else
                    LastChar = Rep_RePlanBackUp
                End If
                MonDial_Ok(Echec_du_Backup_Txt, LastChar & Est_introuvable_Txt, "", Ico_Interdiction)
            End Try
        End If


        If RepOK = True Then

            ChanDossier = "_" & Now.ToString("dd") & "_" & Now.ToString("MM") & "_" & Now.ToString("yy") & "_" & Now.ToString("HH") & "_" & Now.ToString("mm") & "h\"
            If Rep_RePlan.Length > 2 Then
                ShareSess = Rep_RePlan.Remove(0, 3)
            Else
                ShareSess = ""
            End If

            RepDeSessionBackUp = Rep_RePlanBackUp & ShareSess & NomSessEnCours & ChanDossier

            If Not My.Computer.FileSystem.DirectoryExists(RepDeSessionBackUp) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(RepDeSessionBackUp)
                Catch ex As Exception
                    WriteOK = False
                End Try
            End If


            If WriteOK = True Then

                DestFic = RepDeSessionBackUp & "TList2L" & Extens_FiVak
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(Klsvac.Nom_FiVac) Then My.Computer.FileSystem.CopyFile(Klsvac.Nom_FiVac, DestFic)


                ' Same "¹" rule as the other set, using Extens_Fi0Tng, which matches the default
                ' file set in Ouvrir_Planning_Morf.
                If NomSessEnCours = "¹" Then
                    DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_Fi0Tng
                Else
                    DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiTng
                End If
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(Klsgnt.Nom_FiGnt) Then My.Computer.FileSystem.CopyFile(Klsgnt.Nom_FiGnt, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiBgt
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(Klsdgt.Nom_FiDgt) Then My.Computer.FileSystem.CopyFile(Klsdgt.Nom_FiDgt, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiClr
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(QlsClr.Nom_FiClr) Then My.Computer.FileSystem.CopyFile(QlsClr.Nom_FiClr, DestFic)


                ' As in the other backup, these four files come from RepDeSession by session name.
                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiBlq
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiBlq
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiByk
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiByk
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)


                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiKta
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiKta
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)

                DestFic = RepDeSessionBackUp & NomSessEnCours.Trim(" ") & Extens_FiKty
                DestRep = RepDeSession & NomSessEnCours.Trim(" ") & Extens_FiKty
                If My.Computer.FileSystem.FileExists(DestFic) Then My.Computer.FileSystem.DeleteFile(DestFic)
                If My.Computer.FileSystem.FileExists(DestRep) Then My.Computer.FileSystem.CopyFile(DestRep, DestFic)


                Call SupprimOldBackUp()

            Else
                MonDial_Ok(Echec_du_Backup_Txt, EchecCréaDoss_Txt & "  " & RepDeSessionBackUp, "", Ico_Interdiction)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Changes the cycle settings and reopens the planning session. ImNotReady is held True for the
    ''' whole call and reset at the end even when CestPartiou returns False and nothing else is
    ''' done.
    ''' </summary>
    Public Sub ConverCycle(NewSemParCyc As Integer, NewCycleMensuel As Boolean)
        Dim ConvertVac As Boolean = Not (SemParCyc = NewSemParCyc)
        ImNotReady = True

        If CestPartiou() = True Then

            ' Files are converted only when the number of weeks per cycle really changes.
            ' ClsVac.ModifOtt receives the new value while SemParCyc still holds the old one, and
            ' SemParCyc is updated before the Blp and Byc files are converted.
            If ConvertVac = True Then
                ClsVac.ModifOtt(NewSemParCyc)
                SemParCyc = NewSemParCyc
                ClsBlp.Convert_FiBlc(NewSemParCyc)
                ClsByc.Convert_FiBlc(NewSemParCyc)
            End If

            ' Both settings are saved even if only the monthly flag changed.
            My.Settings.LongDuCycle = SemParCyc
            My.Settings.CycleMens = NewCycleMensuel

            INIT_TYPE_SESSION()

            ' ClsVac is recreated after INIT_TYPE_SESSION, so the new object is built under the
            ' new session type.
            If ClsVac IsNot Nothing Then
                ClsVac.Close()
            End If
            ClsVac = New Cls_Vac

            ' The focus range is reset to the full span 0..ColMaxAll, because old column bounds
            ' may not fit the converted cycle.
            My.Settings.DebAFocus = 0
            My.Settings.FinAFocus = ColMaxAll
            ' The Dgt object is refreshed only when the cycle length changed.
            If ConvertVac = True Then ClsDgt.MajObj_FiDgt()

            ChronoAllStart()

            FERMETURE_MODULES_FORM(True)
            OUVERTURE_SESSION_Planning_FORM()
            ProgramStart = False

            ' When the session has no lines (LiDAllMax ≤ 0), the Vac, Gnt and Dgt windows are
            ' opened with fixed starting arguments.
            If LiDAllMax <= 0 Then
                Ouvrir_FormVac(1)
                Ouvrir_FormGnt(0)
                Ouvrir_FormDgt(0)
            End If

            PosiFormPlus()

            ChronoAllStop()
            If FormCop IsNot Nothing Then FormCop.Text = FormCop.Text & "                                         " & Durée_Ouverture_Txt & ChronoAllResult()

        End If
        ImNotReady = False

    End Sub

    ''' <summary>
    ''' Copies a backup over the live files of the Cls set. NomFic_Assist names the chosen Gnt file.
    ''' For example, "X:\Bk\Team.gnt" gives NomAide "Team"; TList2L and the Gnt file are read from
    ''' "X:\Bk\", while the Dgt, Blp and Byc files are read from the subfolder "X:\Bk\Team\".
    ''' Returns True only if the TList2L or Dgt file was found, which tells the caller to reopen the
    ''' session.
    ''' </summary>
    Public Function Replace_FORM(NomFic_Assist As String) As Boolean
        Dim DossierSource As String
        Dim DossierDest As String
        Dim NomAide As String
        Dim NomLong As String
        Dim MaskInfo As FileAttributes
        Dim Filebyte() As Byte
        Dim MajSess As Boolean = False

        NomAide = System.IO.Path.GetFileNameWithoutExtension(NomFic_Assist)
        DossierSource = System.IO.Path.GetDirectoryName(NomFic_Assist) & "\"

        NomLong = DossierSource & "TList2L" & Extens_FiVac
        If My.Computer.FileSystem.FileExists(NomLong) Then
            ' The bytes are read in full before Reborn runs. WriteAllBytes is called with append
            ' set to True, so the live file ends up as whatever Reborn leaves in it followed by
            ' the backup bytes. AdaptReplace and Importer_FiVac then run in that order on the
            ' rewritten file.
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            ClsVac.Reborn()
            My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, Filebyte, True)
            ClsVac.AdaptReplace()
            ClsVac.Importer_FiVac()
            MajSess = True
        End If

        NomLong = DossierSource & NomAide & Extens_FiGnt
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            ClsGnt.Reborn()
            My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, Filebyte, True)
            ' Only the Gnt file is passed through MisAuxNormes_FiGnt after being written; the Gnt,
            ' Blp and Byc restores do not set MajSess.
            ClsGnt.MisAuxNormes_FiGnt()
        End If

        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiDgt
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            ClsDgt.Reborn()
            My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, Filebyte, True)
            MajSess = True
        End If

        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiBlp
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            ClsBlp.Reborn()
            My.Computer.FileSystem.WriteAllBytes(ClsBlp.Nom_FiBlc, Filebyte, True)
        End If


        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiByc
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            ClsByc.Reborn()
            My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, Filebyte, True)
        End If


        Replace_FORM = MajSess

    End Function

    ''' <summary>
    ''' Same restore for the Kls set, using the same folder layout. Unlike Replace_FORM, it has no
    ''' AdaptReplace step for Vac and no post-write step for Gnt. It writes the Blq and Byk files
    ''' through KlsBlq and KlsByk, and its result is again True only for the Vac or Bgt file.
    ''' </summary>
    Public Function Replace_MORF(NomFic_Assist As String) As Boolean
        Dim DossierSource As String
        Dim DossierDest As String
        Dim NomAide As String
        Dim NomLong As String
        Dim MaskInfo As FileAttributes
        Dim Filebyte() As Byte
        Dim MajSess As Boolean = False

        NomAide = System.IO.Path.GetFileNameWithoutExtension(NomFic_Assist)
        DossierSource = System.IO.Path.GetDirectoryName(NomFic_Assist) & "\"

        NomLong = DossierSource & "TList2L" & Extens_FiVak
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            Klsvac.Reborn()
            My.Computer.FileSystem.WriteAllBytes(Klsvac.Nom_FiVac, Filebyte, True)
            Klsvac.Importer_FiVac()
            MajSess = True
        End If

        NomLong = DossierSource & NomAide & Extens_FiTng
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            Klsgnt.Reborn()
            My.Computer.FileSystem.WriteAllBytes(Klsgnt.Nom_FiGnt, Filebyte, True)
        End If

        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiBgt
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            Klsdgt.Reborn()
            My.Computer.FileSystem.WriteAllBytes(Klsdgt.Nom_FiDgt, Filebyte, True)
            MajSess = True
        End If

        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiBlq
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            KlsBlq.Reborn()
            My.Computer.FileSystem.WriteAllBytes(KlsBlq.Nom_FiBlc, Filebyte, True)
        End If


        NomLong = DossierSource & NomAide & "\" & NomAide & Extens_FiByk
        If My.Computer.FileSystem.FileExists(NomLong) Then
            Filebyte = My.Computer.FileSystem.ReadAllBytes(NomLong)
            KlsByk.Reborn()
            My.Computer.FileSystem.WriteAllBytes(KlsByk.Nom_FiBlc, Filebyte, True)
        End If


        Replace_MORF = MajSess

    End Function

    ''' <summary>
    ''' Restores a backup of the Cls set and, only when Replace_FORM reports a change, reopens the
    ''' session through the import path. When nothing relevant was found, the method returns
    ''' silently with no message.
    ''' </summary>
    Public Sub Replace_SESSION_FORM(NomFic_Assist As String)
        Dim DossierSource As String
        Dim DossierDest As String
        Dim NomAide As String
        Dim NomLong As String

        Dim Filebyte() As Byte
        Dim MajSess As Boolean = False

        NomAide = System.IO.Path.GetFileNameWithoutExtension(NomFic_Assist)

        If Replace_FORM(NomFic_Assist) = True Then

            ' The old ClsVac is closed and replaced before the modules are reopened, so the new
            ' object is built on the file just restored.
            If ClsVac IsNot Nothing Then
                ClsVac.Close()
            End If
            ClsVac = New Cls_Vac

            ChronoAllStart()

            FERMETURE_MODULES_FORM(True)
            OUVERTURE_SESSION_FORMImport()
            ProgramStart = False

            If LiDAllMax <= 0 Then
                Ouvrir_FormVac(1)
                Ouvrir_FormGnt(0)
                Ouvrir_FormDgt(0)
            End If

            PosiFormPlus()

            ' The zone check uses the first and last columns held by ClsBlp after the restore.
            FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)

            ChronoAllStop()
            If FormCop IsNot Nothing Then FormCop.Text = FormCop.Text & "                                         " & Durée_Ouverture_Txt & ChronoAllResult()

            ' The closing message appears only on the reopen path.
            MonDial_Ok("", Form_AIN_EndReplace_Txt & vbCrLf & vbCrLf & Menu_Txt & Form_AIN_MenuInit_txt & "  ⌲  " & Form_AIN_Rescue_Txt, "", Ico_Information)

        End If

    End Sub

    ''' <summary>
    ''' Same restore-and-reopen for the Kls set, using the Morf windows, the Khrono timer and the
    ''' column bounds of KlsAll.
    ''' </summary>
    Public Sub Replace_SESSION_MORF(NomFic_Assist As String)
        Dim DossierSource As String
        Dim DossierDest As String
        Dim NomAide As String
        Dim NomLong As String

        Dim Filebyte() As Byte
        Dim MajSess As Boolean = False

        NomAide = System.IO.Path.GetFileNameWithoutExtension(NomFic_Assist)

        If Replace_MORF(NomFic_Assist) = True Then

            If Klsvac IsNot Nothing Then
                Klsvac.Close()
            End If
            Klsvac = New Kls_Vac

            KhronoAllStart()

            FERMETURE_MODULES_MORF(True)
            OUVERTURE_SESSION_MORFImport()
            ProgramStart = False

            If LiDAllMax <= 0 Then
                Ouvrir_MorfVac(1)
                Ouvrir_MorfGnt(0)
                Ouvrir_MorfDgt(0)
            End If

            PosiMorfPlus()

            MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)

            KhronoAllStop()
            If MorfCop IsNot Nothing Then MorfCop.Text = MorfCop.Text & "                                         " & Durée_Ouverture_Txt & KhronoAllResult()

            MonDial_Ok("", Form_AIN_EndReplace_Txt & vbCrLf & vbCrLf & Menu_Txt & Form_AIN_MenuInit_txt & "  ⌲  " & Form_AIN_Rescue_Txt, "", Ico_Information)

        End If

    End Sub

    ''' <summary>
    ''' Opens a session of the Cls set. ForcedRechargeDgt is computed first, comparing the in-memory
    ''' CycleMensuel and SemParCyc with the saved settings; a mismatch refreshes the Dgt object
    ''' before anything is opened. When FromBackUp is True, user identification is skipped.
    ''' </summary>
    Sub Ouvrir_Planning_Form(keepFocus As Boolean, FromBackUp As Boolean)
        Dim Utilis As Boolean = True
        Dim ForcedRechargeDgt As Boolean = (CycleMensuel <> My.Settings.CycleMens Or SemParCyc <> My.Settings.LongDuCycle)


        If ClsVac IsNot Nothing Then
            ClsVac.Close()
        End If
        ClsVac = New Cls_Vac()

        If ForcedRechargeDgt = True Then ClsDgt.MajObj_FiDgt()

        If FromBackUp = False Then
            Utilis = UtilisatOk(Quel_Est_votre_NomdUtil_Txt, Identification_Requise_Txt)
        End If

        If Utilis = True Then
            ' The session opens only if the Inactiv value of the first ClsVac entry equals
            ' SemParCyc. Otherwise the opening is cancelled, the dialog quotes that Inactiv value,
            ' the last-session setting goes back to OldNomFic, and the new ClsVac is closed.
            If ClsVac.lstVac(0).Inactiv = SemParCyc Then

                ' The saved focus is kept only when keepFocus is True and FinAFocus is positive.
                ' For example, keepFocus True with FinAFocus 0 still resets it to 0..ColMaxAll.
                If keepFocus = False Or My.Settings.FinAFocus <= 0 Then
                    My.Settings.DebAFocus = 0
                    My.Settings.FinAFocus = ColMaxAll
                End If


                ChronoAllStart()

                FERMETURE_MODULES_FORM(True)

                OUVERTURE_SESSION_Planning_FORM()
                ProgramStart = False

                If LiDAllMax <= 0 Then
                    Ouvrir_FormVac(1)
                    Ouvrir_FormGnt(0)
                    Ouvrir_FormDgt(0)
                End If

                PosiFormPlus()
                FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
                ChronoAllStop()
                If FormCop IsNot Nothing Then FormCop.Text = FormCop.Text & "                                         " & Durée_Ouverture_Txt & ChronoAllResult()


            Else

                MonDial_Ok(Ouverture_Cancelled_Txt, Les_sessions_utilisent_Txt & ClsVac.lstVac(0).Inactiv.ToString & Les_sessions_part2_Txt,
                           Changez_de_Rep_Txt, Ico_Interdiction)
                My.Settings.FicDeLastSess = OldNomFic

                If ClsVac IsNot Nothing Then
                    ClsVac.Close()
                End If

            End If
        Else
            MonDial_Ok(Veuillez_contacter_ladmin_Txt, Identification_Echouée_Txt, "", Ico_Interdiction)
            ' After a failed identification, the last session becomes the "¹" file under
            ' the default folder.
            My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt
        End If

    End Sub

    ''' <summary>
    ''' Opens a session of the Kls set. Unlike the Cls version, it has no cycle-length check and no
    ''' forced Dgt refresh. It keeps its focus in DebHFocus/FinHFocus and opens the Gnt window at
    ''' PremKren instead of 0.
    ''' </summary>
    Sub Ouvrir_Planning_Morf(keepFocus As Boolean, FromBackUp As Boolean)
        Dim Utilis As Boolean = True


        If Klsvac IsNot Nothing Then
            Klsvac.Close()
        End If
        Klsvac = New Kls_Vac()

        If FromBackUp = False Then
            Utilis = UtilisatOk(Quel_Est_votre_NomdUtil_Txt, Identification_Requise_Txt)
        End If

        If Utilis = True Then
            If keepFocus = False Or My.Settings.FinHFocus <= 0 Then
                My.Settings.DebHFocus = 0
                My.Settings.FinHFocus = ColMaxAll
            End If

            KhronoAllStart()

            FERMETURE_MODULES_MORF(True)
            OUVERTURE_SESSION_Planning_MORF()
            ProgramStart = False

            If LiDAllMax <= 0 Then
                Ouvrir_MorfVac(1)
                Ouvrir_MorfGnt(PremKren)
                Ouvrir_MorfDgt(0)
            End If


            PosiMorfPlus()
            MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
            KhronoAllStop()
            If MorfCop IsNot Nothing Then MorfCop.Text = MorfCop.Text & "                                         " & Durée_Ouverture_Txt & KhronoAllResult()

        Else
            MonDial_Ok(Veuillez_contacter_ladmin_Txt, Identification_Echouée_Txt, "", Ico_Interdiction)
            ' As in the Cls version, a failed identification points the last-session setting at
            ' the "¹" file in the default folder, here with Extens_Fi0Tng.
            My.Settings.FicDeLastSess = My.Settings.RepParDef & "¹" & Extens_Fi0Tng
        End If

    End Sub

    ''' <summary>
    ''' Chooses the set: when CycleHebdo is True the Kls/Morf path opens, otherwise the Cls/Form
    ''' path does.
    ''' </summary>
    Public Sub Ouvrir_Planning(keepFocus As Boolean, FromBackUp As Boolean)

        If CycleHebdo = True Then
            Ouvrir_Planning_Morf(keepFocus, FromBackUp)
        Else
            Ouvrir_Planning_Form(keepFocus, FromBackUp)
        End If
    End Sub

End Class
