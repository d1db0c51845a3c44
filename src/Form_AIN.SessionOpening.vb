' Sets up, tears down and backs up a planning session inside the main form, in two parallel
' families: the FORM variants work on the Cls* objects and Form* windows, and the MORF variants
' work on the Kls* objects and the shared BBase.Morf* windows. Opening a session always runs a
' PREPARER_SESSION_* step first, which closes windows, rebuilds the per-session objects for
' NomSessEnCours and disables the menu items that need loaded data. The matching SESSION_* step
' then runs, and the OUVERTURE_* routine re-enables the session menus. COPIER_SESSION_* keeps one
' "_Back" copy of each session file, and RESTAURER_SESSION_* swaps it back in. The example imports
' call COPIER_SESSION_FORM first so that they can be undone.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class Form_AIN
    Inherits Form

#Region "Procédures Ouvrir_Session"

    ''' <summary>
    ''' Rebuilds every per-session Kls* object for the session named in NomSessEnCours and resets
    ''' the session flags and counters. It ends by disabling the plan, model, period, export and
    ''' distribution menu items, which the OUVERTURE_* callers only partly turn back on.
    ''' </summary>
    Private Sub PREPARER_SESSION_MORF()

        ' Windows go first, so that no open window is still using an object that is about to be
        ' closed and replaced.
        FERMETURE_MORFS()

        ' The old block object is closed before the reference is overwritten. Its replacement is
        ' bound to the file built from RepDeSession, the session name and Extens_FiBlq.
        KlsBlq.Close()
        KlsBlq = New BBase.Kls_Blc(RepDeSession & NomSessEnCours & Extens_FiBlq, True)
        ' The Import opening path calls InitPourZon again, after AllIntégrerParCo has run on this
        ' new object.
        KlsBlq.InitPourZon(NomSessEnCours)

        NewSession = True

        LastTitreFormCopA = ""
        LastTitreFormCopY = ""

        ModAll = True

        LiDAllMax = 0
        LiDYllMax = 0
        ' Klsvac is not recreated here. Only its id list is reset, so Nom_FiVac keeps pointing at
        ' the file it was opened on.
        Klsvac.Init_IdAptDansLstVak()

        ' Only QlsClr and KlsByk are checked for Nothing. The other objects are closed without a
        ' check, so they must already exist when this runs.
        If QlsClr Is Nothing = False Then QlsClr.Close()
        QlsClr = New CBase.Cls_Clr(NomSessEnCours)

        Klsdgt.close()
        Klsdgt = New BBase.Kls_dgt(NomSessEnCours)
        Klsgnt.close()
        Klsgnt = New BBase.Kls_gnt(NomSessEnCours)

        ClsGnt.close()
        ClsGnt = New OBase.Cls_Gnt(NomSessEnCours)

        KlsAll.Close()
        KlsAll = New BBase.Kls_ALL()
        If KlsByk Is Nothing = False Then KlsByk.Close()
        KlsByk = New BBase.Kls_Blc(RepDeSession & NomSessEnCours & Extens_FiByk, False)
        KlsYll.close()
        KlsYll = New BBase.Kls_Yll()
        KlsQta.Close()
        KlsQta = New BBase.Kls_Quo(NomSessEnCours, ModAll)
        KlsQty.Close()
        KlsQty = New BBase.Kls_Quo(NomSessEnCours, Not ModAll)

        ' Stays enabled unless both the Fi0Tng and the Tng files exist in Rep_RePlan. For example,
        ' if only the Tng file exists, Not (False And True) gives True. Every OUVERTURE_* caller
        ' later forces this item to True anyway.
        TSMI_ImportExemple.Enabled = Not ((My.Computer.FileSystem.FileExists(Rep_RePlan & NomSessEnCours & Extens_Fi0Tng)) And (My.Computer.FileSystem.FileExists(Rep_RePlan & NomSessEnCours & Extens_FiTng)))
        ' Enabled only when a backup of the vac file left by COPIER_SESSION_MORF is present.
        TSMI_Restaurer.Enabled = My.Computer.FileSystem.FileExists(Klsvac.Nom_FiVac & "_Back")

        TSMI_ChangerDePériode.Enabled = False
        TSMI_PeriodPréc.Enabled = False
        TSMI_PeriodSuiv.Enabled = False

        TSMI_Planif_PlanGénéral.Enabled = False

        TSMI_EnregistrerLePlann.Enabled = False

        TSMI_FaireUneCopiePlann.Enabled = False
        TSMI_ImporterUnPlann.Enabled = False
        TSMI_ImportPartiel.Enabled = False
        TSMI_CapturPlann.Enabled = False
        TSMI_CapturPlannSR.Enabled = False
        TSMI_PlanVersExcel.Enabled = False
        TSMI_PlanVersPDF.Enabled = False

        TSMI_DistributAll.Enabled = False
        TSMI_DistributYll.Enabled = False
        TSMI_Distribution.Enabled = False

        TSMI_CompetAll.Enabled = False
        TSMI_CompetYll.Enabled = False

        TSMI_EnregistrerLeModèle.Enabled = False

        TSMI_Planif_ModGénéral.Enabled = False

        TSMI_FaireUneCopieModèle.Enabled = False
        TSMI_ImporterUnModèle.Enabled = False
        TSMI_CapturCycle.Enabled = False
        TSMI_CapturCycleSR.Enabled = False
        TSMI_ModVersExcel.Enabled = False
        TSMI_ModVersPDF.Enabled = False

    End Sub

#End Region

#Region "Procédures Programme_Exit"

    ''' <summary>
    ''' Sets DirectClose and then shows the message dialog. The End statement then stops the whole
    ''' application at once, so no code after the dialog in the calling chain runs.
    ''' </summary>
    Sub PROGRAMMEXIT()

        DirectClose = True

        Call MonDial_Ok(Perte_données_Txt, ProgrammInit_Txt, RestaurSess_Txt, Ico_Interdiction)

        End

    End Sub

#End Region

#Region "Procédures Fermer_Modules"

    ''' <summary>
    ''' Closes each open child form and sets its field to Nothing, so that later "Is Nothing" checks
    ''' treat it as closed. With Totale, the two list windows and the vac window are closed as well,
    ''' and RepDeSession is recorded in RepSessFermée. Otherwise only the list window for the
    ''' current mode is hidden and kept. For example, with ModAll True, FormLLa is hidden and
    ''' FormLLy is left as it is.
    ''' </summary>
    Public Sub FERMETURE_MODULES_FORM(Totale As Boolean)

        If FormCop Is Nothing = False Then
            FormCop.Close()
            FormCop = Nothing
        End If

        If FormDgt Is Nothing = False Then
            FormDgt.Close()
            FormDgt = Nothing
        End If

        If FormGnt Is Nothing = False Then
            FormGnt.Close()
            FormGnt = Nothing
        End If

        If FormDAS Is Nothing = False Then
            FormDAS.Close()
            FormDAS = Nothing
        End If
        If FormDYS Is Nothing = False Then
            FormDYS.Close()
            FormDYS = Nothing
        End If

        If FormQAS Is Nothing = False Then
            FormQAS.Close()
            FormQAS = Nothing
        End If
        If FormQYS Is Nothing = False Then
            FormQYS.Close()
            FormQYS = Nothing
        End If

        If FormRAS Is Nothing = False Then
            FormRAS.Close()
            FormRAS = Nothing
        End If
        If FormRYS Is Nothing = False Then
            FormRYS.Close()
            FormRYS = Nothing
        End If

        If FormPar Is Nothing = False Then
            FormPar.Close()
            FormPar = Nothing
        End If
        If FormMES Is Nothing = False Then
            FormMES.Close()
            FormMES = Nothing
        End If
        If FormIMP Is Nothing = False Then
            FormIMP.Close()
            FormIMP = Nothing
        End If

        If Totale Then
            If FormLLa Is Nothing = False Then
                FormLLa.Close()
                FormLLa = Nothing
            End If
            If FormLLy Is Nothing = False Then
                FormLLy.Close()
                FormLLy = Nothing
            End If
            If FormVac Is Nothing = False Then
                FormVac.Close()
                FormVac = Nothing
            End If

            RepSessFermée = RepDeSession
        Else
            ' And evaluates both operands, but neither operand touches the form itself, so a
            ' Nothing form is never dereferenced.
            If FormLLa Is Nothing = False And ModAll Then FormLLa.Visible = False
            If FormLLy Is Nothing = False And Not ModAll Then FormLLy.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Does the same as FERMETURE_MODULES_FORM for the shared BBase.Morf* windows, with the same
    ''' Totale rule and the same RepSessFermée update.
    ''' </summary>
    Private Sub FERMETURE_MODULES_MORF(Totale As Boolean)

        If BBase.MorfCop Is Nothing = False Then
            BBase.MorfCop.Close()
            BBase.MorfCop = Nothing
        End If

        If BBase.MorfDgt Is Nothing = False Then
            BBase.MorfDgt.Close()
            BBase.MorfDgt = Nothing
        End If

        If BBase.MorfGnt Is Nothing = False Then
            BBase.MorfGnt.Close()
            BBase.MorfGnt = Nothing
        End If

        If BBase.MorfDAS Is Nothing = False Then
            BBase.MorfDAS.Close()
            BBase.MorfDAS = Nothing
        End If
        If BBase.MorfDYS Is Nothing = False Then
            BBase.MorfDYS.Close()
            BBase.MorfDYS = Nothing
        End If

        If BBase.MorfQAS Is Nothing = False Then
            BBase.MorfQAS.Close()
            BBase.MorfQAS = Nothing
        End If
        If BBase.MorfQYS Is Nothing = False Then
            BBase.MorfQYS.Close()
            BBase.MorfQYS = Nothing
        End If

        If BBase.MorfRAS Is Nothing = False Then
            BBase.MorfRAS.Close()
            BBase.MorfRAS = Nothing
        End If
        If BBase.MorfRYS Is Nothing = False Then
            BBase.MorfRYS.Close()
            BBase.MorfRYS = Nothing
        End If

        If BBase.MorfPar Is Nothing = False Then
            BBase.MorfPar.Close()
            BBase.MorfPar = Nothing
        End If
        ' FormMES and FormIMP are the same form fields that FERMETURE_MODULES_FORM closes, so both
        ' families share these two windows.
        If FormMES Is Nothing = False Then
            FormMES.Close()
            FormMES = Nothing
        End If
        If FormIMP Is Nothing = False Then
            FormIMP.Close()
            FormIMP = Nothing
        End If

        If Totale Then
            If BBase.MorfLLa Is Nothing = False Then
                BBase.MorfLLa.Close()
                BBase.MorfLLa = Nothing
            End If
            If BBase.MorfLLy Is Nothing = False Then
                BBase.MorfLLy.Close()
                BBase.MorfLLy = Nothing
            End If
            If BBase.MorfVac Is Nothing = False Then
                BBase.MorfVac.Close()
                BBase.MorfVac = Nothing
            End If

            RepSessFermée = RepDeSession
        Else
            If BBase.MorfLLa Is Nothing = False And ModAll Then BBase.MorfLLa.Visible = False
            If BBase.MorfLLy Is Nothing = False And Not ModAll Then BBase.MorfLLy.Visible = False
        End If

    End Sub

#End Region

#Region "Procédures OUVRIR_SESSION_NN"

    ''' <summary>
    ''' Opens a session for import. It differs from OUVERTURE_SESSION_Planning_FORM only by the two
    ''' ClsBlp calls, which run after the preparation step and before the planning setup.
    ''' </summary>
    Private Sub OUVERTURE_SESSION_FORMImport()

        PREPARER_SESSION_FORM()

        ClsBlp.AllIntégrerParCo()
        ClsBlp.InitPourZon(NomSessEnCours)

        SESSION_Planning_FORM()

        ClsYll.Init_IdDgt_Lin()

        ' Both items are forced on whatever state the preparation step computed for them. The
        ' separators and the clone, replace and print items are then made visible.
        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub
    ''' <summary>
    ''' MORF counterpart of the import opening. KlsBlq was already created and given InitPourZon in
    ''' PREPARER_SESSION_MORF; AllIntégrerParCo runs on it here, and InitPourZon is repeated
    ''' afterwards.
    ''' </summary>
    Private Sub OUVERTURE_SESSION_MORFImport()

        PREPARER_SESSION_MORF()

        KlsBlq.AllIntégrerParCo()
        KlsBlq.InitPourZon(NomSessEnCours)

        SESSION_Planning_MORF()

        ' In the planning paths the id initialisation goes to the Yll object. The Modèle paths use
        ' the All object instead.
        KlsYll.Init_IdDgt_Lin()

        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub

    '*****************************************************************

    Private Sub OUVERTURE_SESSION_Planning_FORM()

        ' Opens a session in planning mode. Preparation must come before SESSION_Planning_FORM,
        ' and the Yll ids are initialised only after that step.
        PREPARER_SESSION_FORM()

        SESSION_Planning_FORM()

        ClsYll.Init_IdDgt_Lin()

        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub
    Private Sub OUVERTURE_SESSION_Planning_MORF()

        ' MORF planning opening, in the same order as the FORM version: prepare, set up the
        ' planning session, initialise the KlsYll ids, then restore the menu items.
        PREPARER_SESSION_MORF()

        SESSION_Planning_MORF()

        KlsYll.Init_IdDgt_Lin()

        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub

    '*****************************************************************

    Private Sub OUVERTURE_SESSION_Modèle_FORM()

        ' Opens a session in model mode. It differs from the planning opening only in calling
        ' SESSION_Modèle_FORM and initialising ClsAll rather than ClsYll.
        PREPARER_SESSION_FORM()

        SESSION_Modèle_FORM()

        ClsAll.Init_IdDgt_Lin()

        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub
    Private Sub OUVERTURE_SESSION_Modèle_MORF()

        PREPARER_SESSION_MORF()

        ' MORF model opening. KlsAll is the object that PREPARER_SESSION_MORF just replaced with a
        ' new instance, and its ids are initialised here.
        SESSION_Modèle_MORF()

        KlsAll.Init_IdDgt_Lin()

        TSMI_ImportExemple.Enabled = True
        TSMI_Restaurer.Enabled = True

        TSS_1_3.Visible = True

        TSMI_ClonageNonPlanifiés.Visible = True
        TSMI_ClonagePlanifiés.Visible = True
        TSMI_ClonageLiés.Visible = True

        TSS_1_4.Visible = True
        TSS_1_5.Visible = True
        TSMI_ReplaceSession.Visible = True

        TSMI_Print.Visible = True

    End Sub

#End Region

#Region "Procédures Jeu_dies"

    ''' <summary>
    ''' Makes a "_Back" copy of each of the five session files, but only when no backup exists yet.
    ''' The first backup therefore survives repeated calls: after two example imports in a row, a
    ''' restore returns to the state before the first import. CopyFile throws if a source file is
    ''' absent.
    ''' </summary>
    Public Sub COPIER_SESSION_FORM()

        ' Restore is enabled before the copies are made.
        TSMI_Restaurer.Enabled = True

        If Not My.Computer.FileSystem.FileExists(ClsVac.Nom_FiVac & "_Back") Then My.Computer.FileSystem.CopyFile(ClsVac.Nom_FiVac, ClsVac.Nom_FiVac & "_Back")
        If Not My.Computer.FileSystem.FileExists(ClsDgt.Nom_FiDgt & "_Back") Then My.Computer.FileSystem.CopyFile(ClsDgt.Nom_FiDgt, ClsDgt.Nom_FiDgt & "_Back")
        If Not My.Computer.FileSystem.FileExists(ClsGnt.Nom_FiGnt & "_Back") Then My.Computer.FileSystem.CopyFile(ClsGnt.Nom_FiGnt, ClsGnt.Nom_FiGnt & "_Back")
        If Not My.Computer.FileSystem.FileExists(ClsBlp.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.CopyFile(ClsBlp.Nom_FiBlc, ClsBlp.Nom_FiBlc & "_Back")
        If Not My.Computer.FileSystem.FileExists(ClsByc.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.CopyFile(ClsByc.Nom_FiBlc, ClsByc.Nom_FiBlc & "_Back")

    End Sub
    ''' <summary>
    ''' MORF counterpart of COPIER_SESSION_FORM. It backs up the vac, dgt, gnt and both block files
    ''' through the Kls* objects' file names.
    ''' </summary>
    Public Sub COPIER_SESSION_MORF()

        TSMI_Restaurer.Enabled = True

        If Not My.Computer.FileSystem.FileExists(Klsvac.Nom_FiVac & "_Back") Then My.Computer.FileSystem.CopyFile(Klsvac.Nom_FiVac, Klsvac.Nom_FiVac & "_Back")
        If Not My.Computer.FileSystem.FileExists(Klsdgt.Nom_FiDgt & "_Back") Then My.Computer.FileSystem.CopyFile(Klsdgt.Nom_FiDgt, Klsdgt.Nom_FiDgt & "_Back")
        If Not My.Computer.FileSystem.FileExists(Klsgnt.Nom_FiGnt & "_Back") Then My.Computer.FileSystem.CopyFile(Klsgnt.Nom_FiGnt, Klsgnt.Nom_FiGnt & "_Back")
        If Not My.Computer.FileSystem.FileExists(KlsBlq.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.CopyFile(KlsBlq.Nom_FiBlc, KlsBlq.Nom_FiBlc & "_Back")
        If Not My.Computer.FileSystem.FileExists(KlsByk.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.CopyFile(KlsByk.Nom_FiBlc, KlsByk.Nom_FiBlc & "_Back")

    End Sub

    '*****************************************************************

    Public Sub RESTAURER_SESSION_FORM()

        ' RESTAURER_SESSION_FORM: for each file that has a backup, the current file is deleted and
        ' the backup is renamed over it. In a single-line If, every statement after Then,
        ' including the one after the colon, runs only when the condition holds. RenameFile takes
        ' a bare name, hence Path.GetFileName. After the rename no backup remains, so the next
        ' COPIER call makes a fresh one. Only files are swapped here; the Cls* objects are not
        ' reloaded.
        If My.Computer.FileSystem.FileExists(ClsVac.Nom_FiVac & "_Back") Then My.Computer.FileSystem.DeleteFile(ClsVac.Nom_FiVac) : My.Computer.FileSystem.RenameFile(ClsVac.Nom_FiVac & "_Back", Path.GetFileName(ClsVac.Nom_FiVac))
        If My.Computer.FileSystem.FileExists(ClsDgt.Nom_FiDgt & "_Back") Then My.Computer.FileSystem.DeleteFile(ClsDgt.Nom_FiDgt) : My.Computer.FileSystem.RenameFile(ClsDgt.Nom_FiDgt & "_Back", Path.GetFileName(ClsDgt.Nom_FiDgt))
        If My.Computer.FileSystem.FileExists(ClsGnt.Nom_FiGnt & "_Back") Then My.Computer.FileSystem.DeleteFile(ClsGnt.Nom_FiGnt) : My.Computer.FileSystem.RenameFile(ClsGnt.Nom_FiGnt & "_Back", Path.GetFileName(ClsGnt.Nom_FiGnt))
        If My.Computer.FileSystem.FileExists(ClsBlp.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.DeleteFile(ClsBlp.Nom_FiBlc) : My.Computer.FileSystem.RenameFile(ClsBlp.Nom_FiBlc & "_Back", Path.GetFileName(ClsBlp.Nom_FiBlc))
        If My.Computer.FileSystem.FileExists(ClsByc.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.DeleteFile(ClsByc.Nom_FiBlc) : My.Computer.FileSystem.RenameFile(ClsByc.Nom_FiBlc & "_Back", Path.GetFileName(ClsByc.Nom_FiBlc))

    End Sub
    Public Sub RESTAURER_SESSION_MORF()

        ' Same swap for the MORF files. A file without a backup is left untouched.
        If My.Computer.FileSystem.FileExists(Klsvac.Nom_FiVac & "_Back") Then My.Computer.FileSystem.DeleteFile(Klsvac.Nom_FiVac) : My.Computer.FileSystem.RenameFile(Klsvac.Nom_FiVac & "_Back", Path.GetFileName(Klsvac.Nom_FiVac))
        If My.Computer.FileSystem.FileExists(Klsdgt.Nom_FiDgt & "_Back") Then My.Computer.FileSystem.DeleteFile(Klsdgt.Nom_FiDgt) : My.Computer.FileSystem.RenameFile(Klsdgt.Nom_FiDgt & "_Back", Path.GetFileName(Klsdgt.Nom_FiDgt))
        If My.Computer.FileSystem.FileExists(Klsgnt.Nom_FiGnt & "_Back") Then My.Computer.FileSystem.DeleteFile(Klsgnt.Nom_FiGnt) : My.Computer.FileSystem.RenameFile(Klsgnt.Nom_FiGnt & "_Back", Path.GetFileName(Klsgnt.Nom_FiGnt))
        If My.Computer.FileSystem.FileExists(KlsBlq.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.DeleteFile(KlsBlq.Nom_FiBlc) : My.Computer.FileSystem.RenameFile(KlsBlq.Nom_FiBlc & "_Back", Path.GetFileName(KlsBlq.Nom_FiBlc))
        If My.Computer.FileSystem.FileExists(KlsByk.Nom_FiBlc & "_Back") Then My.Computer.FileSystem.DeleteFile(KlsByk.Nom_FiBlc) : My.Computer.FileSystem.RenameFile(KlsByk.Nom_FiBlc & "_Back", Path.GetFileName(KlsByk.Nom_FiBlc))

    End Sub

#End Region

#Region "Procédures IMPORTER_EXEMPLE"

    ''' <summary>
    ''' Loads a bundled example into the current session files. It first backs them up so that
    ''' Restaurer can undo the load, then resets each object and writes an embedded resource to its
    ''' file. Append is True, so the bytes go after whatever the file holds once Reborn has run.
    ''' </summary>
    Public Sub Import_ModèlOtt13_01()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSecu1Mod1vac, True)
        ' The vac file is read back into ClsVac only after its bytes are written.
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlanSecu1Mod1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSecu1Mod1zoz, True)
        ' The gnt data gets MisAuxNormes_FiGnt after the write. Of the other objects, only vac
        ' gets a follow-up call here.
        ClsGnt.MisAuxNormes_FiGnt()

        ' ClsBlp is reset but no data is written to its file. Only ClsByc receives example bytes.
        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlanSecu1Mod1byc, True)

    End Sub
    ''' <summary>
    ''' Same sequence as Import_ModèlOtt13_01, with the Secu2 resource set.
    ''' </summary>
    Public Sub Import_ModèlOtt13_02()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSecu2Mod1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlanSecu2Mod1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSecu2Mod1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlanSecu2Mod1byc, True)

    End Sub
    ''' <summary>
    ''' Same sequence, with the Skel1 resource set.
    ''' </summary>
    Public Sub Import_ModèlOtt13_03()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSkel1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlanSkel1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSkel1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlanSkel1byc, True)

    End Sub
    ''' <summary>
    ''' Same sequence, with the Rest1 resource set.
    ''' </summary>
    Public Sub Import_ModèlOtt13_04()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanRest1Mod1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlanRest1Mod1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanRest1Mod1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlanRest1Mod1byc, True)

    End Sub

    ''' <summary>
    ''' Same sequence. Each Mens variant shares the vac and zoz resources of the Ott13 variant with
    ''' the same number but takes its dgt and byc resources from the RePlan4 set. For example,
    ''' Mens_01 reuses RePlanSecu1Mod1vac and RePlanSecu1Mod1zoz.
    ''' </summary>
    Public Sub Import_ModèlMens_01()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSecu1Mod1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlan4Secu1Mod1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSecu1Mod1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlan4Secu1Mod1byc, True)

    End Sub
    ''' <summary>
    ''' Secu2 counterpart of Import_ModèlMens_01, with RePlan4Secu2 resources for dgt and byc.
    ''' </summary>
    Public Sub Import_ModèlMens_02()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSecu2Mod1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlan4Secu2Mod1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSecu2Mod1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlan4Secu2Mod1byc, True)

    End Sub
    ''' <summary>
    ''' Skel1 counterpart of Import_ModèlMens_01, with RePlan4Skel1 resources for dgt and byc.
    ''' </summary>
    Public Sub Import_ModèlMens_03()

        COPIER_SESSION_FORM()

        ClsVac.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsVac.Nom_FiVac, My.Resources.RePlanSkel1vac, True)
        ClsVac.Importer_FiVac()

        ClsDgt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsDgt.Nom_FiDgt, My.Resources.RePlan4Skel1dgt, True)

        ClsGnt.Reborn()
        My.Computer.FileSystem.WriteAllBytes(ClsGnt.Nom_FiGnt, My.Resources.RePlanSkel1zoz, True)
        ClsGnt.MisAuxNormes_FiGnt()

        ClsBlp.Reborn()
        ClsByc.Reborn()
        ' As in every import, the byc resource is the last write, and nothing here reloads ClsDgt,
        ' ClsByc or ClsBlp from their files.
        My.Computer.FileSystem.WriteAllBytes(ClsByc.Nom_FiBlc, My.Resources.RePlan4Skel1byc, True)

    End Sub

#End Region

End Class
