' Creates, reuses, closes and rebuilds the MDI child windows of the main form, plus the session
' data objects behind them. Each window is built at most once, parented to FormParent, kept in a
' shared field and reused until a closing routine sets that field back to Nothing. There are two
' parallel families of windows: the Morf_* / Kls* set is used when CycleHebdo is True and the
' Form_* / Cls* set otherwise, while ModAll chooses between the planning (All) and model (Yll)
' side. RedimFORM and RedimMORF close the chosen windows, reload the session, reopen what was
' closed and then store the display coefficients in My.Settings. Shared flags such as ChangeDOtt,
' NewSession, RecalFormGnt and PosiProCop carry state to code outside these methods.
Option Strict Off
Imports iTextSharp
Imports iTextSharp.text.pdf
Imports iTextSharp.text


Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

#Region "   GESTION DES FORMULAIRES"

    ''' <summary>
    ''' Only the first call builds the window and raises the redim and recalculation flags; after
    ''' that, PosiForm is skipped and Montrer_Fiche just shows record idD in the existing window.
    ''' </summary>
    Public Sub Ouvrir_FormDgt(ByVal idD As Integer)
        If FormDgt Is Nothing Then
            FormDgt = New Form_Dgt
            FormDgt.MdiParent = FormParent
            RedimDgtControls = True
            FormDgt.Construire()
            RecalFormDgt = True
            RecalFormGnt = True
            PosiProCop = False
            PosiForm()
        End If
        FormDgt.Montrer_Fiche(idD)
    End Sub

    ''' <summary>
    ''' This is the weekly-cycle twin of Ouvrir_FormDgt, with the same steps in the same order,
    ''' except that PosiMorf places the new window.
    ''' </summary>
    Public Sub Ouvrir_MorfDgt(ByVal idD As Integer)
        If MorfDgt Is Nothing Then
            MorfDgt = New Morf_Dgt
            MorfDgt.MdiParent = FormParent
            RedimDgtControls = True
            MorfDgt.Construire()
            RecalFormDgt = True
            RecalFormGnt = True
            PosiProCop = False
            PosiMorf()
        End If
        MorfDgt.Montrer_Fiche(idD)
    End Sub

    ''' <summary>
    ''' The window is created hidden, so callers must set Visible themselves, as
    ''' TSMI_Prestations_Click and RedimFORM do. Unlike the Dgt openers, PosiProCop is reset on
    ''' every call, not only on creation.
    ''' </summary>
    Public Sub Ouvrir_FormGnt(ByVal idD As Integer)
        If FormGnt Is Nothing Then
            FormGnt = New Form_GNT
            FormGnt.MdiParent = FormParent
            FormGnt.Visible = False
            RecalFormGnt = True
        End If
        PosiProCop = False
        FormGnt.Montrer_Fiche(idD)
    End Sub

    ''' <summary>
    ''' This is the weekly-cycle twin of Ouvrir_FormGnt: it is created hidden, PosiProCop is cleared
    ''' on every call, and no positioning is done here.
    ''' </summary>
    Public Sub Ouvrir_MorfGnt(ByVal idD As Integer)
        If MorfGnt Is Nothing Then
            MorfGnt = New Morf_GNT
            MorfGnt.MdiParent = FormParent
            MorfGnt.Visible = False
            RecalFormGnt = True
        End If
        PosiProCop = False
        MorfGnt.Montrer_Fiche(idD)
    End Sub

    ''' <summary>
    ''' The window is built hidden, with no positioning call; RecalFormVac is raised only when the
    ''' window is first created.
    ''' </summary>
    Public Sub Ouvrir_FormVac(ByVal idV As Integer)
        If FormVac Is Nothing Then
            FormVac = New Form_VAC
            FormVac.MdiParent = FormParent
            FormVac.Visible = False
            RecalFormVac = True
        End If
        FormVac.Montrer_Fiche(idV)
    End Sub

    ''' <summary>
    ''' This is the weekly-cycle twin of Ouvrir_FormVac; it is also created hidden and only marks
    ''' RecalFormVac on creation.
    ''' </summary>
    Public Sub Ouvrir_MorfVac(ByVal idV As Integer)
        If MorfVac Is Nothing Then
            MorfVac = New Morf_VAC
            MorfVac.MdiParent = FormParent
            MorfVac.Visible = False
            RecalFormVac = True
        End If
        MorfVac.Montrer_Fiche(idV)
    End Sub

    ''' <summary>
    ''' Work is done only when IdCycle differs from the cycle already loaded. For example, with
    ''' IdCombOttEnCours = 3, a call with 3 leaves ChangeDOtt False and changes nothing, while a
    ''' call with 5 rebuilds the block table, marks the planning for re-placement, reloads the
    ''' session and repositions the windows.
    ''' </summary>
    Public Sub ChoiDuPlanning(ByVal IdCycle As Integer)

        If CycleHebdo Then
            ChangeDOtt = KlsBlq.IdCombOttEnCours <> IdCycle
            If ChangeDOtt Then
                KlsBlq.InitTabBlc(IdCycle)
                KlsAll.ReMiser = True
                ' A title that is Nothing stays Nothing; only an existing title is blanked.
                If LastTitreFormCopA IsNot Nothing Then
                    LastTitreFormCopA = ""
                End If
                SESSION_Planning_MORF()
                PosiMorfPlus()
            End If
        Else
            ' The non-weekly branch applies the same compare-then-rebuild rule to ClsBlp and
            ' ClsAll.
            ChangeDOtt = ClsBlp.IdCombOttEnCours <> IdCycle
            If ChangeDOtt Then
                ClsBlp.InitTabBlc(IdCycle)
                ClsAll.ReMiser = True
                If LastTitreFormCopA IsNot Nothing Then
                    LastTitreFormCopA = ""
                End If
                SESSION_Planning_FORM()
                PosiFormPlus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ChoiDuPlanning, the session reload and repositioning run on every call. Only the
    ''' block table rebuild depends on ChangeDOtt.
    ''' </summary>
    Public Sub ChoiDuModèle(ByVal IdCycle As Integer)

        If CycleHebdo Then
            ChangeDOtt = KlsByk.IdCombOttEnCours <> IdCycle
            If ChangeDOtt Then
                KlsByk.InitTabBlc(IdCycle)
                KlsYll.ReMiser = True
            End If
            SESSION_Modèle_MORF()
            PosiMorfPlus()
            ' With the cycle unchanged and the copy window open, its title is rebuilt from the
            ' current result. Otherwise the stored model title is blanked so that it will be
            ' computed again.
            If Not ChangeDOtt And MorfCop IsNot Nothing Then
                MorfCop.TitreFromResult()
            Else
                If LastTitreFormCopY IsNot Nothing Then
                    LastTitreFormCopY = ""
                End If
            End If
            ' In the weekly branch, the zone check is limited to the columns from KlsYll.PreColOtt
            ' to KlsYll.DerColOtt, whereas the other branch checks from 0 to ColMaxYll. Both
            ' checks are skipped while FormMES is open.
            If MorfYll IsNot Nothing And FormMES Is Nothing Then
                MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
            End If
        Else
            ChangeDOtt = ClsByc.IdCombOttEnCours <> IdCycle
            If ChangeDOtt Then
                ClsByc.InitTabBlc(IdCycle)
                ClsYll.ReMiser = True
            End If
            SESSION_Modèle_FORM()
            PosiFormPlus()
            If Not ChangeDOtt And FormCop IsNot Nothing Then
                FormCop.TitreFromResult()
            Else
                If LastTitreFormCopY IsNot Nothing Then
                    LastTitreFormCopY = ""
                End If
            End If
            If FormYll IsNot Nothing And FormMES Is Nothing Then
                FormYll.ContrôlZon_LLcPln(0, ColMaxYll)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds each of the three planning windows if it is missing. On reuse, FormAll is repainted
    ''' and FormANT reloads its names, but FormATT is left as it is. Any exception raised here ends
    ''' the whole application through End.
    ''' </summary>
    Public Sub Créer_FORMALL()
        Try
            If FormAll Is Nothing Then
                FormAll = New Form_ALL
                FormAll.MdiParent = FormParent
                FormAll.Construire()
            Else
                FormAll.Repeindre()
            End If

            If FormANT Is Nothing Then
                FormANT = New Form_ANT
                FormANT.MdiParent = FormParent
                FormANT.Construire()
            Else
                FormANT.Rafraichir_NomsPrenoms()
            End If

            If FormATT Is Nothing Then
                FormATT = New Form_ATT
                FormATT.MdiParent = FormParent
                FormATT.Construire()
            End If
        Catch ex As Exception
            End
        End Try
    End Sub

    ''' <summary>
    ''' This is the weekly-cycle twin of Créer_FORMALL, with the same create-or-refresh rules and
    ''' the same End on any exception.
    ''' </summary>
    Public Sub Créer_MORFALL()
        Try
            If MorfAll Is Nothing Then
                MorfAll = New Morf_ALL
                MorfAll.MdiParent = FormParent
                MorfAll.Construire()
            Else
                MorfAll.Repeindre()
            End If
            If MorfAnt Is Nothing Then
                MorfAnt = New Morf_ANT
                MorfAnt.MdiParent = FormParent
                MorfAnt.Construire()
            Else
                MorfAnt.Rafraichir_NomsPrenoms()
            End If
            If MorfAtt Is Nothing Then
                MorfAtt = New Morf_ATT
                MorfAtt.MdiParent = FormParent
                MorfAtt.Construire()
            End If
        Catch ex As Exception
            End
        End Try
    End Sub

    ''' <summary>
    ''' This is the model-side counterpart: only FormYll is refreshed on reuse, and FormYNT and
    ''' FormYTT are built only when they are missing. Any exception ends the application.
    ''' </summary>
    Public Sub Créer_FORMYLL()
        Try
            If FormYll Is Nothing Then
                FormYll = New Form_YLL
                FormYll.MdiParent = FormParent
                FormYll.Construire()
            Else
                FormYll.RePeindre()
            End If
            If FormYNT Is Nothing Then
                FormYNT = New Form_YNT
                FormYNT.MdiParent = FormParent
                FormYNT.Construire()
            End If
            If FormYTT Is Nothing Then
                FormYTT = New Form_YTT
                FormYTT.MdiParent = FormParent
                FormYTT.Construire()
            End If
        Catch ex As Exception
            End
        End Try
    End Sub

    ''' <summary>
    ''' This is the weekly-cycle twin of Créer_FORMYLL; only MorfYll is repainted on reuse.
    ''' </summary>
    Public Sub Créer_MORFYLL()

        Try
            If MorfYll Is Nothing Then
                MorfYll = New Morf_YLL
                MorfYll.MdiParent = FormParent
                MorfYll.Construire()
            Else
                MorfYll.RePeindre()
            End If
            If MorfYnt Is Nothing Then
                MorfYnt = New Morf_YNT
                MorfYnt.MdiParent = FormParent
                MorfYnt.Construire()
            End If
            If MorfYtt Is Nothing Then
                MorfYtt = New Morf_YTT
                MorfYtt.MdiParent = FormParent
                MorfYtt.Construire()
            End If
        Catch ex As Exception
            End
        End Try
    End Sub

    ''' <summary>
    ''' Opens the personnel sheet on record 0 in whichever family matches CycleHebdo, then gives it
    ''' focus.
    ''' </summary>
    Private Sub TSMI_Personnel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Personnel.Click
        If CycleHebdo Then
            Ouvrir_MorfDgt(0)
            MorfDgt.Focus()
        Else
            Ouvrir_FormDgt(0)
            FormDgt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The weekly window opens on PremKren and the other on record 0. RecalFormGnt is set again
    ''' because the opener only sets it on creation; the window is then positioned before it is made
    ''' visible.
    ''' </summary>
    Public Sub TSMI_Prestations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMI_Prestations.Click
        If CycleHebdo Then
            Ouvrir_MorfGnt(PremKren)
            RecalFormGnt = True
            PosiMorf()
            MorfGnt.Visible = True
            MorfGnt.Focus()
        Else
            Ouvrir_FormGnt(0)
            RecalFormGnt = True
            PosiForm()
            FormGnt.Visible = True
            FormGnt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' FermForm runs before Close. Clearing the field makes the next Créer_FORMALL build a new
    ''' window. FormANT and FormATT are not closed here.
    ''' </summary>
    Public Sub FERMETURE_FORMALL()
        If FormAll IsNot Nothing Then
            FormAll.FermForm()
            FormAll.Close()
            FormAll = Nothing
        End If
    End Sub

    Public Sub FERMETURE_FORMYLL()
        If FormYll IsNot Nothing Then
            FormYll.FermForm()
            FormYll.Close()
            FormYll = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closes both the planning and the model main grids; each helper does nothing when its window
    ''' is absent.
    ''' </summary>
    Private Sub FERMETURE_FORMS()
        FERMETURE_FORMALL()
        FERMETURE_FORMYLL()
    End Sub

    ''' <summary>
    ''' Each flag is first narrowed to windows that actually exist, so only open windows are closed
    ''' and later reopened. For example, with OkDist True and only FormQAS open, OkQuo becomes True,
    ''' OkComp becomes False and OkDist becomes False; all six distribution-type windows are then
    ''' closed, and only QuotAll or QuotYll runs again.
    ''' </summary>
    Public Sub RedimFORM(ByVal OkParam As Boolean, ByVal OkTeam As Boolean,
                         ByVal OkMiss As Boolean, ByVal OkPers As Boolean,
                         ByVal OkCell As Boolean, ByVal OkTask As Boolean, ByVal OkDist As Boolean)
        OkParam = OkParam And FormCop IsNot Nothing
        OkPers = OkPers And FormDgt IsNot Nothing
        OkMiss = OkMiss And FormGnt IsNot Nothing
        OkTask = OkTask And FormVac IsNot Nothing
        ' OkQuo and OkComp must be computed from the caller's OkDist before the next line narrows
        ' OkDist.
        Dim OkQuo As Boolean = (OkDist And (FormQAS IsNot Nothing Or FormQYS IsNot Nothing))
        Dim OkComp As Boolean = (OkDist And (FormRAS IsNot Nothing Or FormRYS IsNot Nothing))
        OkDist = OkDist And (FormDAS IsNot Nothing Or FormDYS IsNot Nothing)

        ' OkParam closes FormCop here without clearing the field, while OkTeam needs no existence
        ' check because each closing helper checks its own window.
        If OkParam Then FormCop.Close()
        If OkTeam Then FERMETURE_FORMS()

        ' Setting the field to Nothing forces the Ouvrir_FormDgt call further down to take its
        ' creation path.
        If OkPers Then
            FormDgt.Close()
            FormDgt = Nothing
        End If

        If OkMiss Then
            FormGnt.Close()
            FormGnt = Nothing
        End If
        If OkTask Then
            FormVac.Close()
            FormVac = Nothing
        End If
        ' If any one of the three flags is set, all six distribution, quota and competence windows
        ' are closed together, whichever of them are open.
        If OkDist Or OkQuo Or OkComp Then
            If FormDAS IsNot Nothing Then
                FormDAS.Close()
                FormDAS = Nothing
            End If
            If FormDYS IsNot Nothing Then
                FormDYS.Close()
                FormDYS = Nothing
            End If
            If FormQAS IsNot Nothing Then
                FormQAS.Close()
                FormQAS = Nothing
            End If
            If FormQYS IsNot Nothing Then
                FormQYS.Close()
                FormQYS = Nothing
            End If
            If FormRAS IsNot Nothing Then
                FormRAS.Close()
                FormRAS = Nothing
            End If
            If FormRYS IsNot Nothing Then
                FormRYS.Close()
                FormRYS = Nothing
            End If
        End If
        ' NewSession is raised around the session reload; ModAll decides whether the planning or
        ' the model session is rebuilt.
        If OkTeam Then
            NewSession = True
            If ModAll Then
                SESSION_Planning_FORM()
            Else
                SESSION_Modèle_FORM()
            End If
            NewSession = True
        End If
        ' Each grid window that exists is closed and replaced by a fresh instance. Only the grid
        ' for the current mode is then shown, and only when it has rows, for example when
        ' LiDAllMax > 0 in planning mode; the other grid is hidden. FormMES is then rebuilt to
        ' match.
        If OkCell Then
            If FormLLa IsNot Nothing Then
                FormLLa.Close()
                FormLLa = Nothing
                FormLLa = New Form_LLa
                FormLLa.MdiParent = FormParent
                FormLLa.Rafraichir()
            End If
            If FormLLy IsNot Nothing Then
                FormLLy.Close()
                FormLLy = Nothing
                FormLLy = New Form_LLy
                FormLLy.MdiParent = FormParent
                FormLLy.Rafraichir()
            End If
            If ModAll Then
                If FormLLa IsNot Nothing Then
                    FormLLa.Visible = LiDAllMax > 0
                    FormLLa.Activate()
                End If
                If FormLLy IsNot Nothing Then
                    FormLLy.Visible = False
                End If
            Else
                If FormLLy IsNot Nothing Then
                    FormLLy.Visible = LiDYllMax > 0
                    FormLLy.Activate()
                End If
                If FormLLa IsNot Nothing Then
                    FormLLa.Visible = False
                End If
            End If
            If FormMES IsNot Nothing Then
                FormMES.Construire()
                FormMES.Dimensionner()
            End If
        End If

        ' Reopens the closed sheets on the records currently held by ClsDgt and ClsGnt; the task
        ' sheet always reopens on record 1. Gnt and Vac open hidden, so they are shown explicitly.
        If OkPers Then
            Ouvrir_FormDgt(ClsDgt.Id_Dgt)
        End If
        If OkMiss Then
            Ouvrir_FormGnt(ClsGnt.Id_Gnt)
            FormGnt.Visible = True
            FormGnt.Focus()
        End If
        If OkTask Then
            Ouvrir_FormVac(1)
            FormVac.Visible = True
            FormVac.Focus()
        End If

        ' The copy window is rebuilt only when the current mode has rows. With no rows it stays as
        ' it was left by the Close above.
        If OkParam Then
            If (ModAll And LiDAllMax > 0) Or (Not ModAll And LiDYllMax > 0) Then
                If FormCop Is Nothing Then
                    FormCop = New Form_COP
                    FormCop.MdiParent = FormParent
                End If
                FormCop.construire()
                FormCop.Rafraichir_Thème()
                FormCop.Rafraichir()
            End If
        End If

        ' All distribution windows were closed above, so the one for the current mode is
        ' relaunched, whichever kind was open before.
        If OkDist Then
            If ModAll Then
                DistributAll()
            Else
                DistributYll()
            End If
        End If

        If OkQuo Then
            If ModAll Then
                QuotAll()
            Else
                QuotYll()
            End If
        End If

        If OkComp Then
            If ModAll Then
                CompetAll()
            Else
                CompetYll()
            End If
        End If

        ' Repositioning happens only when a non-distribution window was rebuilt; the distribution
        ' relaunches alone do not trigger it.
        If OkParam Or OkTeam Or OkMiss Or OkPers Or OkCell Or OkTask Then
            PosiFormPlus()
        End If
        ' The seven display coefficients are written to the user settings on every call, whatever
        ' flags were passed.
        My.Settings.CoeffAff0 = CoeffParamAff
        My.Settings.CoeffAff1 = CoeffTeamAff
        My.Settings.CoeffAff2 = CoeffMissAff
        My.Settings.CoeffAff3 = CoeffPersAff
        My.Settings.CoeffAff4 = CoeffCellAff
        My.Settings.CoeffAff5 = CoeffTaskAff
        My.Settings.CoeffAff6 = CoeffDistAff

    End Sub

    ''' <summary>
    ''' This mirrors RedimFORM for the weekly family. It differs in using MorfCop and the Morf
    ''' windows, reopening sheets from Klsdgt and Klsgnt, and repositioning with PosiMorfPlus.
    ''' </summary>
    Public Sub RedimMORF(ByVal OkParam As Boolean, ByVal OkTeam As Boolean,
                         ByVal OkMiss As Boolean, ByVal OkPers As Boolean,
                         ByVal OkCell As Boolean, ByVal OkTask As Boolean, ByVal OkDist As Boolean)
        OkParam = OkParam And MorfCop IsNot Nothing
        OkPers = OkPers And MorfDgt IsNot Nothing
        OkMiss = OkMiss And MorfGnt IsNot Nothing
        OkTask = OkTask And MorfVac IsNot Nothing
        ' As in RedimFORM, this is derived from the caller's OkDist before that flag is narrowed
        ' to the distribution windows.
        Dim OkQuo As Boolean = (OkDist And (MorfQAS IsNot Nothing Or MorfQYS IsNot Nothing))
        Dim OkComp As Boolean = (OkDist And (MorfRAS IsNot Nothing Or MorfRYS IsNot Nothing))
        OkDist = OkDist And (MorfDAS IsNot Nothing Or MorfDYS IsNot Nothing)

        If OkParam Then MorfCop.Close()
        If OkTeam Then FERMETURE_MORFS()

        If OkPers Then
            MorfDgt.Close()
            MorfDgt = Nothing
        End If

        If OkMiss Then
            MorfGnt.Close()
            MorfGnt = Nothing
        End If
        If OkTask Then
            MorfVac.Close()
            MorfVac = Nothing
        End If
        ' Any distribution, quota or competence request closes all six Morf windows of those kinds
        ' together.
        If OkDist Or OkQuo Or OkComp Then
            If MorfDAS IsNot Nothing Then
                MorfDAS.Close()
                MorfDAS = Nothing
            End If
            If MorfDYS IsNot Nothing Then
                MorfDYS.Close()
                MorfDYS = Nothing
            End If
            If MorfQAS IsNot Nothing Then
                MorfQAS.Close()
                MorfQAS = Nothing
            End If
            If MorfQYS IsNot Nothing Then
                MorfQYS.Close()
                MorfQYS = Nothing
            End If
            If MorfRAS IsNot Nothing Then
                MorfRAS.Close()
                MorfRAS = Nothing
            End If
            If MorfRYS IsNot Nothing Then
                MorfRYS.Close()
                MorfRYS = Nothing
            End If
        End If
        ' The weekly session loaders run here, bracketed by NewSession like the non-weekly path.
        If OkTeam Then
            NewSession = True
            If ModAll Then
                SESSION_Planning_MORF()
            Else
                SESSION_Modèle_MORF()
            End If
            NewSession = True
        End If
        ' The Morf grids are closed and rebuilt in the same way; the visibility rule again shows
        ' only the current mode's grid, and only when it has rows.
        If OkCell Then
            If MorfLLa IsNot Nothing Then
                MorfLLa.Close()
                MorfLLa = New Morf_LLa
                MorfLLa.MdiParent = FormParent
                MorfLLa.Rafraichir()
            End If
            If MorfLLy IsNot Nothing Then
                MorfLLy.Close()
                MorfLLy = New Morf_LLy
                MorfLLy.MdiParent = FormParent
                MorfLLy.Rafraichir()
            End If
            If ModAll Then
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Visible = LiDAllMax > 0
                    MorfLLa.Activate()
                End If
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Visible = False
                End If
            Else
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Visible = LiDYllMax > 0
                    MorfLLy.Activate()
                End If
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Visible = False
                End If
            End If
            If FormMES IsNot Nothing Then
                FormMES.Construire()
                FormMES.Dimensionner()
            End If
        End If

        ' The weekly sheets reopen on the ids held by Klsdgt and Klsgnt; the task sheet reopens on
        ' record 1.
        If OkPers Then
            Ouvrir_MorfDgt(Klsdgt.Id_Dgt)
        End If
        If OkMiss Then
            Ouvrir_MorfGnt(Klsgnt.Id_Gnt)
            MorfGnt.Visible = True
            MorfGnt.Focus()
        End If
        If OkTask Then
            Ouvrir_MorfVac(1)
            MorfVac.Visible = True
            MorfVac.Focus()
        End If

        ' The weekly copy window is rebuilt only when the active mode has at least one row.
        If OkParam Then
            If (ModAll And LiDAllMax > 0) Or (Not ModAll And LiDYllMax > 0) Then
                If MorfCop Is Nothing Then
                    MorfCop = New Morf_COP
                    MorfCop.MdiParent = FormParent
                End If
                MorfCop.construire()
                MorfCop.Rafraichir_Thème()
                MorfCop.Rafraichir()
            End If
        End If

        If OkDist Then
            If ModAll Then
                DistributAll()
            Else
                DistributYll()
            End If
        End If

        If OkQuo Then
            If ModAll Then
                QuotAll()
            Else
                QuotYll()
            End If
        End If

        If OkComp Then
            If ModAll Then
                CompetAll()
            Else
                CompetYll()
            End If
        End If

        ' Repositioning is done only when a non-distribution window was rebuilt.
        If OkParam Or OkTeam Or OkMiss Or OkPers Or OkCell Or OkTask Then
            PosiMorfPlus()
        End If
        ' The coefficients are stored on every call, exactly as in RedimFORM.
        My.Settings.CoeffAff0 = CoeffParamAff
        My.Settings.CoeffAff1 = CoeffTeamAff
        My.Settings.CoeffAff2 = CoeffMissAff
        My.Settings.CoeffAff3 = CoeffPersAff
        My.Settings.CoeffAff4 = CoeffCellAff
        My.Settings.CoeffAff5 = CoeffTaskAff
        My.Settings.CoeffAff6 = CoeffDistAff

    End Sub

    ''' <summary>
    ''' Windows are closed first so that none of them is left bound to data objects that are about
    ''' to be replaced. Each data object is then closed and rebuilt for NomSessEnCours, and the mode
    ''' is reset to planning with zero rows on both sides.
    ''' </summary>
    Private Sub PREPARER_SESSION_FORM()
        FERMETURE_FORMS()
        ClsBlp.Close()
        ' The block file path is RepDeSession & NomSessEnCours & Extens_FiBlp. This object is
        ' opened with True, while ClsByc below is opened with False.
        ClsBlp = New Cls_BLC(RepDeSession & NomSessEnCours & Extens_FiBlp, True)
        ClsBlp.InitPourZon(NomSessEnCours)
        NewSession = True
        LastTitreFormCopA = ""
        LastTitreFormCopY = ""
        ModAll = True
        LiDAllMax = 0
        LiDYllMax = 0
        ClsVac.Init_IdAptDansLstVac()
        ' QlsClr and ClsByc are checked for Nothing before closing. The other objects are closed
        ' unconditionally, so they must already exist when this runs.
        If QlsClr IsNot Nothing Then
            QlsClr.Close()
        End If
        QlsClr = New CBase.Cls_Clr(NomSessEnCours)
        ClsDgt.close()
        ClsDgt = New Cls_Dgt(NomSessEnCours)
        ClsGnt.close()
        ClsGnt = New Cls_Gnt(NomSessEnCours)
        Klsgnt.close()
        Klsgnt = New Kls_gnt(NomSessEnCours)
        ClsAll.Close()
        ClsAll = New Cls_ALL
        If ClsByc IsNot Nothing Then
            ClsByc.Close()
        End If
        ClsByc = New Cls_BLC(RepDeSession & NomSessEnCours & Extens_FiByc, False)
        ClsYll.close()
        ClsYll = New Cls_YLL
        ClsQta.Close()
        ' ModAll was set to True just above, so ClsQta receives True and ClsQty receives False.
        ClsQta = New Cls_Quo(NomSessEnCours, ModAll)
        ClsQty.Close()
        ClsQty = New Cls_Quo(NomSessEnCours, Not ModAll)

        ' The example import stays enabled unless both replanning files exist; for example, if
        ' only the Extens_FiGnt file is present, it remains enabled.
        TSMI_ImportExemple.Enabled = Not ((My.Computer.FileSystem.FileExists(Rep_RePlan & NomSessEnCours & Extens_Fi0Gnt)) And (My.Computer.FileSystem.FileExists(Rep_RePlan & NomSessEnCours & Extens_FiGnt)))
        ' Restore is offered only when the backup file named Nom_FiVac & "_Back" exists.
        TSMI_Restaurer.Enabled = My.Computer.FileSystem.FileExists(ClsVac.Nom_FiVac & "_Back")

        ' All planning and model actions start disabled for the new session; nothing in this
        ' method turns them back on.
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

    ''' <summary>
    ''' FermForm runs before Close, and clearing the field lets Créer_MORFALL build a new window
    ''' next time.
    ''' </summary>
    Public Sub FERMETURE_MORFALL()
        If MorfAll IsNot Nothing Then
            MorfAll.FermForm()
            MorfAll.Close()
            MorfAll = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The model-side grid is closed the same way, and its field is cleared.
    ''' </summary>
    Public Sub FERMETURE_MORFYLL()
        If MorfYll IsNot Nothing Then
            MorfYll.FermForm()
            MorfYll.Close()
            MorfYll = Nothing
        End If
    End Sub

    ''' <summary>
    ''' This is the weekly-family counterpart of FERMETURE_FORMS, used by RedimMORF when OkTeam is
    ''' set.
    ''' </summary>
    Public Sub FERMETURE_MORFS()
        FERMETURE_MORFALL()
        FERMETURE_MORFYLL()
    End Sub

    ''' <summary>
    ''' ModAll and CycleHebdo pick one of four data objects to receive the Suspend flag. The title,
    ''' label colours and result button are refreshed only when no solution is in progress, and only
    ''' for windows that are open.
    ''' </summary>
    Public Sub PLANSUSPEND(ByVal Suspend As Boolean)
        If ModAll Then
            If CycleHebdo Then
                KlsAll.Plantempo = Suspend
                If Not KlsAll.SolutEnCours Then
                    If MorfAll IsNot Nothing Then
                        MorfAll.Rafraichir_Titre()
                        MorfAll.Colorer_AllLblOTT()
                    End If
                    If MorfAnt IsNot Nothing Then
                        MorfAnt.Colorer_BttnRes()
                    End If
                End If
            Else
                ClsAll.PlanTempo = Suspend
                If Not ClsAll.SolutEnCours Then
                    If FormAll IsNot Nothing Then
                        FormAll.Rafraichir_Titre()
                        FormAll.Colorer_AllLblOTT()
                    End If
                    If FormANT IsNot Nothing Then
                        FormANT.Colorer_BttnRes()
                    End If

                End If
            End If
        Else
            If CycleHebdo Then
                KlsYll.Plantempo = Suspend
                If Not KlsYll.SolutEnCours Then
                    If MorfYll IsNot Nothing Then
                        MorfYll.Rafraichir_Titre()
                        MorfYll.Colorer_AllLblOTT()
                    End If
                    If MorfYnt IsNot Nothing Then
                        MorfYnt.Colorer_BttnRes()
                    End If
                End If
            Else
                ClsYll.Plantempo = Suspend
                If Not ClsYll.SolutEnCours Then
                    If FormYll IsNot Nothing Then
                        FormYll.Rafraichir_Titre()
                        FormYll.Colorer_AllLblOTT()
                    End If
                    If FormYNT IsNot Nothing Then
                        FormYNT.Colorer_BttnRes()
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
