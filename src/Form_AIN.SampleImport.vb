' Rebuilds a planning session's working files, either from embedded model resources or from a
' backup folder, and prunes old backup folders. Each Import_Modèl routine writes a fixed set of
' resource blobs into the file paths owned by the vac, dgt, gnt and byc/byk objects. The two
' Model…Import dispatchers pick one routine by choice index, recreate the vac object, close the
' open modules and reopen the session through the import path. Two parallel families run the same
' sequence: the FORM side uses Cls* objects and Form* windows, and the MORF side uses Kls* objects
' and Morf* windows. The rescue routines copy backup files over the live ones before reloading the
' planning, and SupprimOldBackUp deletes the oldest dated backup once their count exceeds the
' configured maximum.
Imports System.IO
Imports System.Text

Imports System.Drawing.Printing

Imports System.Security.Cryptography
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form






    ' Module IMPORT PRESELECTION
    Sub Import_ModèlMens_04()
        ' COPIER_SESSION_FORM runs before any file is touched, so whatever it acts on still sees
        ' the session as it was before the model is written.
        COPIER_SESSION_FORM()

        '.Vak FICHIER
        ClsVac.Reborn()
        ' The third argument True makes WriteAllBytes append, so the resource bytes land after
        ' whatever Reborn left in the file instead of replacing it; the same holds for every write
        ' below.
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanRest1Mod1vac, True)
        ' Only the vac and gnt files get a follow-up call in this routine; the dgt and byc files
        ' are only written.
        ClsVac.Importer_FiVac()
        '.Dag FICHIER 
        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlan4Rest1Mod1dgt, True)
        '.Norm GNT TEG
        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanRest1Mod1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()
        '.Bloc BYK
        ClsBlp.Reborn()
        ' ClsBlp is reset but receives no resource; of the block pair, only ClsByc's file is
        ' written.
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlan4Rest1Mod1byc, True)
    End Sub



    ''' <summary>
    ''' Dispatches on the cycle setting and then the choice index. SemParCyc 4 with Choix 3 runs
    ''' Import_ModèlMens_04, and SemParCyc 13 with Choix 0 runs Import_ModèlOtt13_01. Any other
    ''' pair, such as SemParCyc 13 with Choix 4, or SemParCyc 7, leaves Valid False, so nothing is
    ''' written and no module is closed or reopened.
    ''' </summary>
    Public Sub ModelFORMImport(ByVal Choix As Integer)
        Dim Valid As Boolean = False

        Select Case SemParCyc
            Case 13
                Select Case Choix
                    Case 0
                        Import_ModèlOtt13_01()
                        Valid = True
                    Case 1
                        Import_ModèlOtt13_02()
                        Valid = True
                    Case 2
                        Import_ModèlOtt13_03()
                        Valid = True
                    Case 3
                        Import_ModèlOtt13_04()
                        Valid = True
                End Select
            Case 4
                Select Case Choix
                    Case 0
                        Import_ModèlMens_01()
                        Valid = True
                    Case 1
                        Import_ModèlMens_02()
                        Valid = True
                    Case 2
                        Import_ModèlMens_03()
                        Valid = True
                    Case 3
                        Import_ModèlMens_04()
                        Valid = True
                End Select
        End Select
        ' These steps run only when a model routine was dispatched. They replace the vac object,
        ' close the open modules and reopen the session through the import path, and the whole
        ' sequence is timed.
        If Valid Then
            ' The vac object used during the import is closed and discarded here, so a new Cls_Vac
            ' holds the session afterwards. The Nothing check covers the case where ClsVac was
            ' never assigned.
            If ClsVac IsNot Nothing Then ClsVac.Close()
            ClsVac = New Cls_Vac
            ChronoAllStart()

            FERMETURE_MODULES_FORM(True)
            OUVERTURE_SESSION_FORMImport()
            ProgramStart = False
            ' When LiDAllMax is zero or negative, the vac, gnt and dgt windows are opened
            ' explicitly with these fixed arguments.
            If LiDAllMax <= 0 Then
                Ouvrir_FormVac(1)
                Ouvrir_FormGnt(0)
                Ouvrir_FormDgt(0)
            End If
            PosiFormPlus()
            FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)         'gére l'action et le coche visu ZONE
            ChronoAllStop()
            ' Appends padding and the time measured between ChronoAllStart and ChronoAllStop to
            ' the copy window's caption, but only if that window exists.
            If FormCop IsNot Nothing Then FormCop.Text += "                                         " & Durée_Ouverture_Txt & ChronoAllResult()
        End If
    End Sub

    ' Module IMPORT PRESELECTION
    Sub Import_ModèlEduc_01()
        ' MORF counterpart of the model imports: the same reset-then-append sequence on the Kls*
        ' objects with the Educ and Crec resources, but with no normalisation call on the gnt
        ' file.
        COPIER_SESSION_MORF()

        '.Vak FICHIER
        Klsvac.Reborn()
        ' As on the FORM side, the write appends, so the final content depends on what Reborn left
        ' behind.
        My.Computer.FileSystem.WriteAllBytes(Klsvac.Nom_FiVac, My.Resources.RePlanEduc1vak, True)
        Klsvac.Importer_FiVac()
        '.Dag FICHIER 
        Klsdgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsdgt.Nom_FiDgt, My.Resources.RePlanEduc1bgt, True)
        '.Norm GNT TEG
        Klsgnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsgnt.Nom_FiGnt, My.Resources.RePlanEduc1zbz, True)
        '.Bloc BYK
        Klsblq.Reborn()
        Klsbyk.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsbyk.Nom_FiBlc, My.Resources.RePlanEduc1byk, True)
    End Sub
    ' Module IMPORT PRESELECTION
    Sub Import_ModèlCrec_01()
        COPIER_SESSION_MORF()

        '.Vak FICHIER
        Klsvac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsvac.Nom_FiVac, My.Resources.RePlanCrec1vak, True)
        Klsvac.Importer_FiVac()
        '.Dag FICHIER 
        Klsdgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsdgt.Nom_FiDgt, My.Resources.RePlanCrec1bgt, True)
        '.Norm GNT TEG
        Klsgnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsgnt.Nom_FiGnt, My.Resources.RePlanCrec1zbz, True)
        '.Bloc BYK
        Klsblq.Reborn()
        Klsbyk.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsbyk.Nom_FiBlc, My.Resources.RePlanCrec1byk, True)
    End Sub
    ' Module IMPORT PRESELECTION
    Sub Import_ModèlEduc_02()
        COPIER_SESSION_MORF()

        '.Vak FICHIER
        Klsvac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsvac.Nom_FiVac, My.Resources.RePlanEduc2vak, True)
        Klsvac.Importer_FiVac()
        '.Dag FICHIER 
        Klsdgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsdgt.Nom_FiDgt, My.Resources.RePlanEduc2bgt, True)
        '.Norm GNT TEG
        Klsgnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsgnt.Nom_FiGnt, My.Resources.RePlanEduc2zbz, True)
        '.Bloc BYK
        Klsblq.Reborn()
        Klsbyk.Reborn()
        My.Computer.FileSystem.WriteAllBytes(Klsbyk.Nom_FiBlc, My.Resources.RePlanEduc2byk, True)
    End Sub
    ''' <summary>
    ''' Unlike ModelFORMImport, the choice is not gated by SemParCyc. Choix 0, 1 and 2 map to the
    ''' Educ 1, Crec 1 and Educ 2 models, and any other value does nothing.
    ''' </summary>
    Public Sub ModelMORFImport(ByVal Choix As Integer)
        Dim Valid As Boolean = False
        Select Case Choix
            Case 0
                Import_ModèlEduc_01()
                Valid = True
            Case 1
                Import_ModèlCrec_01()
                Valid = True
            Case 2
                Import_ModèlEduc_02()
                Valid = True

        End Select

        If Valid Then
            ' Klsvac is closed without a Nothing check, so it must already be assigned whenever a
            ' valid choice arrives.
            Klsvac.Close()
            Klsvac = New Kls_Vac
            KhronoAllStart()

            FERMETURE_MODULES_MORF(True)
            OUVERTURE_SESSION_MORFImport()
            ProgramStart = False
            If LiDAllMax <= 0 Then
                Ouvrir_MorfVac(1)
                ' The gnt window opens with PremKren here, instead of the 0 used on the FORM side.
                Ouvrir_MorfGnt(PremKren)
                Ouvrir_MorfDgt(0)
            End If
            PosiMorfPlus()
            ' Zone bounds come from KlsAll here, whereas the FORM side reads them from ClsBlp.
            MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)         'gére l'action et le coche visu ZONE
            KhronoAllStop()
            If MorfCop IsNot Nothing Then MorfCop.Text += "                                         " & Durée_Ouverture_Txt & KhronoAllResult()
        End If
    End Sub


    ''' <summary>
    ''' Restores the live FORM-side files from a backup folder after the user confirms; a cancel
    ''' leaves everything untouched. NomSubRep is trimmed of spaces only and given a trailing
    ''' backslash, so "Bk\Sess1 " becomes "Bk\Sess1\" in RepDeSessionBackUp.
    ''' </summary>
    Public Sub RescueSess_FORM(ByVal NomSubRep As String)
        Dim Imposs As Boolean = False
        If MonDial_OkCancel(Veuillez_confirmer_Txt, SESSION_RESCUE_p1_Txt & NomSessEnCours & SESSION_RESCUE_p2_Txt & ".", "", Ico_ExclamaRouge) Then
            RepDeSessionBackUp = NomSubRep.Trim(" "c) & "\"
            ' The vac backup is looked up under the fixed base name TList2L, while every file
            ' below is looked up under the current session name plus its extension.
            If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & "TList2L" & Extens_FiVac) Then
                ' The live file is removed first because CopyFile without an overwrite flag fails
                ' when the target already exists.
                If My.Computer.FileSystem.FileExists(ClsVac.Nom_FiVac) Then My.Computer.FileSystem.DeleteFile(ClsVac.Nom_FiVac)
                Try
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & "TList2L" & Extens_FiVac, ClsVac.Nom_FiVac)
                Catch ex As Exception
                    ' A failed vac copy sets Imposs and shows the exception text, which stops
                    ' every remaining restore and the planning reload. A missing vac backup does
                    ' not set Imposs, so the other files are still restored.
                    Imposs = True
                    System.Windows.Forms.MessageBox.Show(ex.Message, Veuillez_confirmer_Txt, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End Try
            End If

            If Not Imposs Then
                '.Norm GNT TEG
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiGnt) Then
                    ' Each remaining file follows the same rule: if its backup exists, the live
                    ' file is deleted and replaced; if not, the live file is kept as it is. These
                    ' copies sit outside the Try, so an exception here propagates to the caller.
                    If My.Computer.FileSystem.FileExists(ClsGnt.Nom_FiGnt) Then My.Computer.FileSystem.DeleteFile(ClsGnt.Nom_FiGnt)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiGnt, ClsGnt.Nom_FiGnt)
                    ' The restored gnt file is passed through MisAuxNormes_FiGnt, as in the model
                    ' import.
                    ClsGnt.MisAuxNormes_FiGnt()
                End If
                '.Dag FICHIER 
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiDgt) Then
                    If My.Computer.FileSystem.FileExists(ClsDgt.Nom_FiDgt) Then My.Computer.FileSystem.DeleteFile(ClsDgt.Nom_FiDgt)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiDgt, ClsDgt.Nom_FiDgt)
                End If

                '.Couleurs
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiClr) Then
                    ' The colour file goes through QlsClr on both the FORM and MORF sides.
                    If My.Computer.FileSystem.FileExists(QlsClr.Nom_FiClr) Then My.Computer.FileSystem.DeleteFile(QlsClr.Nom_FiClr)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiClr, QlsClr.Nom_FiClr)
                End If

                '.Bloc BYK
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBlp) Then
                    If My.Computer.FileSystem.FileExists(ClsBlp.Nom_FiBlc) Then My.Computer.FileSystem.DeleteFile(ClsBlp.Nom_FiBlc)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBlp, ClsBlp.Nom_FiBlc)
                End If
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiByc) Then
                    If My.Computer.FileSystem.FileExists(ClsByc.Nom_FiBlc) Then My.Computer.FileSystem.DeleteFile(ClsByc.Nom_FiBlc)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiByc, ClsByc.Nom_FiBlc)
                End If

                '.Qty demandé
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiQta) Then
                    If My.Computer.FileSystem.FileExists(ClsQta.Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(ClsQta.Nom_FiQuo)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiQta, ClsQta.Nom_FiQuo)
                End If
                '.Qty info
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiQty) Then
                    If My.Computer.FileSystem.FileExists(ClsQty.Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(ClsQty.Nom_FiQuo)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiQty, ClsQty.Nom_FiQuo)
                End If
                ' ImNotReady is held True only for the duration of the planning reload and is
                ' reset right after it.
                ImNotReady = True
                Ouvrir_Planning(True, True)
                ImNotReady = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' MORF counterpart of RescueSess_FORM. It keeps the same confirm, delete-then-copy and
    ''' abort-on-vac-failure rules, but uses the Kls* objects and the Vak, Tng, Bgt, Blq, Byk, Kta
    ''' and Kty extensions. The restored gnt file gets no normalisation call here.
    ''' </summary>
    Public Sub RescueSess_MORF(ByVal NomSubRep As String)
        Dim Imposs As Boolean = False
        If MonDial_OkCancel(Veuillez_confirmer_Txt, SESSION_RESCUE_p1_Txt & NomSessEnCours & SESSION_RESCUE_p2_Txt & ".", "", Ico_ExclamaRouge) Then
            RepDeSessionBackUp = NomSubRep.Trim(" "c) & "\"
            ' As on the FORM side, the vac backup has the fixed name TList2L.
            If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & "TList2L" & Extens_FiVak) Then
                If My.Computer.FileSystem.FileExists(Klsvac.Nom_FiVac) Then My.Computer.FileSystem.DeleteFile(Klsvac.Nom_FiVac)
                Try
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & "TList2L" & Extens_FiVak, Klsvac.Nom_FiVac)
                Catch ex As Exception
                    Imposs = True
                    System.Windows.Forms.MessageBox.Show(ex.Message, Veuillez_confirmer_Txt, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End Try
            End If

            If Not Imposs Then
                '.Norm GNT TEG
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiTng) Then
                    If My.Computer.FileSystem.FileExists(Klsgnt.Nom_FiGnt) Then My.Computer.FileSystem.DeleteFile(Klsgnt.Nom_FiGnt)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiTng, Klsgnt.Nom_FiGnt)
                End If
                '.Dag FICHIER 
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBgt) Then
                    If My.Computer.FileSystem.FileExists(Klsdgt.Nom_FiDgt) Then My.Computer.FileSystem.DeleteFile(Klsdgt.Nom_FiDgt)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBgt, Klsdgt.Nom_FiDgt)
                End If

                '.Couleurs
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiClr) Then
                    If My.Computer.FileSystem.FileExists(QlsClr.Nom_FiClr) Then My.Computer.FileSystem.DeleteFile(QlsClr.Nom_FiClr)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiClr, QlsClr.Nom_FiClr)
                End If

                '.Bloc BYK
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBlq) Then
                    If My.Computer.FileSystem.FileExists(Klsblq.Nom_FiBlc) Then My.Computer.FileSystem.DeleteFile(Klsblq.Nom_FiBlc)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiBlq, Klsblq.Nom_FiBlc)
                End If
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiByk) Then
                    If My.Computer.FileSystem.FileExists(Klsbyk.Nom_FiBlc) Then My.Computer.FileSystem.DeleteFile(Klsbyk.Nom_FiBlc)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiByk, Klsbyk.Nom_FiBlc)
                End If

                '.Qty demandé
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiKta) Then
                    If My.Computer.FileSystem.FileExists(Klsqta.Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Klsqta.Nom_FiQuo)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiKta, Klsqta.Nom_FiQuo)
                End If
                '.Qty info
                If My.Computer.FileSystem.FileExists(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiKty) Then
                    If My.Computer.FileSystem.FileExists(Klsqty.Nom_FiQuo) Then My.Computer.FileSystem.DeleteFile(Klsqty.Nom_FiQuo)
                    My.Computer.FileSystem.CopyFile(RepDeSessionBackUp & NomSessEnCours.Trim(" "c) & Extens_FiKty, Klsqty.Nom_FiQuo)
                End If
                ImNotReady = True
                Ouvrir_Planning(True, True)
                ImNotReady = False
            End If
        End If
    End Sub
    Public Sub SupprimOldBackUp()        'Efface les BYN des session plus vieilles

        ' Each run of digits in a folder name's suffix becomes one match.
        Dim RegexNombres As New Regex("\d+")
        Dim TabString(), repe As String, NomSubRep, NomRepRetenu As String
        Dim DateTimeSystemInstant As DateTime = Now

        NomRepRetenu = ""
        Dim DateSubRep As DateTime = Nothing
        Dim nombre As Integer = 0
        Dim Obj As System.Text.RegularExpressions.MatchCollection
        Dim CeFusBk As String
        ' Drops the first three characters of Rep_RePlan, such as a drive prefix, so the remainder
        ' can be nested under the backup root; "D:\Plans" gives "Plans". A path of three
        ' characters or fewer yields an empty suffix.
        If Rep_RePlan.Length > 2 Then CeFusBk = Rep_RePlan.Remove(0, 3) Else CeFusBk = ""
        Dim RepSessionBackUp As String = Rep_RePlanBackUp & CeFusBk

        ' The backup folder must exist, since Directory.GetDirectories throws otherwise.
        TabString = Directory.GetDirectories(RepSessionBackUp)
        For Each repe In TabString
            Dim ApresFils As Boolean
            ' With CycleHebdo set, only folders whose name ends in "h" are considered; otherwise
            ' only folders that do not end in "h". Each cycle mode therefore counts and prunes its
            ' own backups.
            If CycleHebdo Then
                ApresFils = repe.Substring(repe.Length - 1, 1) = "h"
            Else
                ApresFils = repe.Substring(repe.Length - 1, 1) <> "h"
            End If
            If ApresFils Then

                If repe.Length >= RepSessionBackUp.Length Then
                    NomSubRep = Path.GetFileName(repe)
                    If NomSubRep.Length >= NomSessEnCours.Length Then
                        ' The folder name must start with the current session name, and only the
                        ' remainder after that prefix is parsed as a timestamp.
                        If NomSessEnCours = NomSubRep.Substring(0, NomSessEnCours.Length) Then
                            NomSubRep = NomSubRep.Remove(0, NomSessEnCours.Length)
                            '01)                ON Isole toutes les dates et les heures 
                            Obj = RegexNombres.Matches(NomSubRep)
                            ' Exactly five number groups are required, read in order as three date
                            ' parts, then hour and minute. A suffix with four or six groups is
                            ' skipped and not counted.
                            If Obj.Count = 5 Then
                                Try
                                    ' A suffix whose numbers do not form a valid date throws here
                                    ' and is silently skipped by the empty Catch, so that folder
                                    ' is neither counted nor deleted.
                                    DateSubRep = CDate("#" & Obj(0).Value & "/" & Obj(1).Value & "/" & Obj(2).Value & " " & Obj(3).Value & ":" & Obj(4).Value & "#")
                                    '02)                Si Date valide alors compare date         La plus vieille est retenue
                                    If IsDate(DateSubRep) Then
                                        nombre += 1
                                        ' DateTimeSystemInstant starts at Now and only moves
                                        ' backwards, so after the loop NomRepRetenu holds the
                                        ' oldest parsed folder. A folder dated after Now is
                                        ' counted in nombre but never retained.
                                        If DateTimeSystemInstant > DateSubRep Then             'truc vieux c'est kren
                                            DateTimeSystemInstant = DateSubRep
                                            NomRepRetenu = repe
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try

                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' At most one folder, the oldest, is removed per call, together with all its contents, and
        ' only when the counted folders exceed My.Settings.MaxBackUp. With MaxBackUp 5 and six
        ' dated folders, the oldest is deleted and five remain.
        If nombre > My.Settings.MaxBackUp Then My.Computer.FileSystem.DeleteDirectory(NomRepRetenu, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub


End Class
