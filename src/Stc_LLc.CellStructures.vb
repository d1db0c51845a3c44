' Defines the cell records of a planning grid and the conversions between them. Stc_Cll holds a
' person's name, rank, day, task name, flags and an hours/minutes annex counter, and it has the
' fixed-length string fields used by the Visual Basic file functions. Stc_LLc is the working cell:
' Init turns a Stc_Cll task name into an index through ClsVac.Index_LstVac, and Stc_Cll.InitParLLc
' turns the index back into a name. The annex counter is kept in hours and minutes on the Stc_Cll
' side and in total minutes on the Stc_LLc side. Stc_Prod and Stc_LLt carry a cell's task and
' flags without its position, and Stc_Lib and Stc_Sol snapshot grids from ClsAll or ClsYll, chosen
' by the mode flag.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.ComponentModel
Imports System.Security
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Numerics


Partial Module OBase

    'Déclarations globales
    Partial Public Structure Stc_OldCll

        ''' <summary>
        ''' Gives a fresh cell: names trimmed of spaces, the task text set to "...", free and
        ''' available, not forced or external, a zero annex counter, no filter bits and the daily
        ''' minute cap taken from MaxMnsParJourForm.
        ''' </summary>
        Public Sub Init(ByVal Blcrd As Stc_Coo, ByVal nomD As String, ByVal prenomD As String, RanG As Integer, ByVal j As Date)
            Me.NomDgt = nomD.Trim(" "c)
            Me.PrenomDgt = prenomD.Trim(" "c)
            Me.RanGnt = RanG
            Me.jour = j
            Me.NomVac = "..."
            Me.Cllibérée = True
            Me.CllForcée = False
            Me.CllExterne = False
            Me.CllDDispo = True
            Me.Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            Me.CptAnnexe.init(0, 0)
            Me.FiltraVac = 0
            Me.CRespect = True
            Me.CllMaxMns = MaxMnsParJourForm
        End Sub

        ''' <summary>
        ''' Sets the same defaults as Init, but with fixed name strings, rank 0, today's date and
        ''' coordinates (0, 0, 0) instead of caller values.
        ''' </summary>
        Public Sub Init_parMaud()
            Me.NomDgt = "DURAND"
            Me.PrenomDgt = "Alice"
            Me.RanGnt = 0
            Me.jour = Date.Today()
            Me.NomVac = "..."
            Me.Cllibérée = True
            Me.CllForcée = False
            Me.CllExterne = False
            Me.CllDDispo = True
            Me.CptAnnexe.init(0, 0)
            Me.Coord.Init(0, 0, 0)
            Me.FiltraVac = 0
            Me.CRespect = True
            Me.CllMaxMns = MaxMnsParJourForm
        End Sub
    End Structure

    ''' <summary>
    ''' Stored cell record; Stc_LLc.Init reads it to build a working cell, and InitParLLc writes a
    ''' working cell's task and flags back into it.
    ''' </summary>
    Public Structure Stc_Cll
        ''' <summary>
        ''' The VBFixedString lengths apply only when the structure is written or read with the
        ''' Visual Basic file functions; in memory the strings can be of any length.
        ''' </summary>
        <VBFixedString(20)> Dim NomDgt As String
        <VBFixedString(20)> Dim PrenomDgt As String
        Dim RanGnt As Integer
        Dim jour As Date
        <VBFixedString(10)> Dim NomVac As String
        Dim Cllibérée As Boolean
        Dim CllForcée As Boolean
        Dim CllExterne As Boolean
        Dim CllDDispo As Boolean
        ''' <summary>
        ''' Annex time as hours and minutes; Stc_LLc stores the same value as total minutes.
        ''' </summary>
        Dim CptAnnexe As Stc_Mhr
        Dim Coord As Stc_Coo
        ''' <summary>
        ''' Filter bit field, copied as-is to Stc_LLc.FiltraV and read there by SanFiltre and
        ''' Filtrée.
        ''' </summary>
        Dim FiltraVac As Integer
        Dim CRespect As Boolean
        Dim CllMaxMns As Integer

        ''' <summary>
        ''' Same defaults as Stc_OldCll.Init, so a cell built from either type starts out the same.
        ''' </summary>
        Public Sub Init(ByVal Blcrd As Stc_Coo, ByVal nomD As String, ByVal prenomD As String, RanG As Integer, ByVal j As Date)
            Me.NomDgt = nomD.Trim(" "c)
            Me.PrenomDgt = prenomD.Trim(" "c)
            Me.RanGnt = RanG
            Me.jour = j
            Me.NomVac = "..."
            Me.Cllibérée = True
            Me.CllForcée = False
            Me.CllExterne = False
            Me.CllDDispo = True
            Me.Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            Me.CptAnnexe.init(0, 0)
            Me.FiltraVac = 0
            Me.CRespect = True
            Me.CllMaxMns = MaxMnsParJourForm
        End Sub

        ''' <summary>
        ''' Copies the task and flags back from a working cell and leaves the names, rank, day and
        ''' coordinates as they were. IdTask must be a valid index into ClsVac.lstVac, or the lookup
        ''' throws. Example: ComptAnn 135 gives 135 \ 60 = 2 hours and 135 Mod 60 = 15 minutes.
        ''' </summary>
        Public Sub InitParLLc(ByRef iLLc As Stc_LLc)
            Me.NomVac = ClsVac.lstVac(iLLc.IdTask).NomVac
            Me.Cllibérée = iLLc.LLibre
            Me.CllDDispo = iLLc.DDispo
            Me.CllForcée = iLLc.Forced
            Me.CllExterne = iLLc.Externe
            Me.CptAnnexe.init(iLLc.ComptAnn \ 60, iLLc.ComptAnn Mod 60)
            Me.FiltraVac = iLLc.FiltraV
            Me.CRespect = iLLc.CRespect
            Me.CllMaxMns = iLLc.LLcMaxMns
        End Sub

        ''' <summary>
        ''' Converts an old-format cell field by field, and trims the three strings that
        ''' fixed-length storage may have padded with spaces.
        ''' </summary>
        Public Sub Init_ParOldCll(ByVal Old_Cll As Stc_OldCll)
            Me.NomDgt = Old_Cll.NomDgt.Trim(" "c)
            Me.PrenomDgt = Old_Cll.PrenomDgt.Trim(" "c)
            Me.RanGnt = Old_Cll.RanGnt
            Me.jour = Old_Cll.jour
            Me.NomVac = Old_Cll.NomVac.Trim(" "c)
            Me.Cllibérée = Old_Cll.Cllibérée
            Me.CllForcée = Old_Cll.CllForcée
            Me.CllExterne = Old_Cll.CllExterne
            Me.CllDDispo = Old_Cll.CllDDispo
            Me.CptAnnexe.init(Old_Cll.CptAnnexe.hr, Old_Cll.CptAnnexe.mn)
            Me.Coord.Init(Old_Cll.Coord.IdCol, Old_Cll.Coord.IdLin, Old_Cll.Coord.IdBlc)
            Me.FiltraVac = Old_Cll.FiltraVac
            Me.CRespect = Old_Cll.CRespect
            Me.CllMaxMns = Old_Cll.CllMaxMns
        End Sub

        ''' <summary>
        ''' Sets every field from the arguments with no lookups, so the task name is stored as given
        ''' (trimmed) and is not checked against ClsVac.
        ''' </summary>
        Public Sub IniTot(ByVal Blcrd As Stc_Coo, ByVal nomD As String, ByVal prenomD As String, ByVal RanG As Integer, ByVal j As Date,
                           ByVal VNom As String, ByVal Cllib As Boolean, ByVal DDispo As Boolean, ByVal Forced As Boolean, ByVal Annex As Boolean,
                           ByVal CptExt As Stc_Mhr, ByVal FiltraV As Integer, ByVal LResp As Boolean, ByVal MaxMns As Integer)
            Me.NomDgt = nomD.Trim(" "c)
            Me.PrenomDgt = prenomD.Trim(" "c)
            Me.RanGnt = RanG
            Me.jour = j
            Me.NomVac = VNom.Trim(" "c)
            Me.Cllibérée = Cllib
            Me.CllDDispo = DDispo
            Me.CllForcée = Forced
            Me.CllExterne = Annex
            Me.Coord.Init(Blcrd.IdCol, Blcrd.IdLin, Blcrd.IdBlc)
            Me.CptAnnexe.init(CptExt.hr, CptExt.mn)
            Me.FiltraVac = FiltraV
            Me.CRespect = LResp
            Me.CllMaxMns = MaxMns
        End Sub

        ''' <summary>
        ''' Scans the whole of ClsDgt.lstDgt and keeps the last entry whose surname and first name
        ''' both match exactly, so with duplicates the later entry wins. If nothing matches, a
        ''' default Stc_Dgt comes back. Comparison is case- and space-sensitive, which is why stored
        ''' names are trimmed (see Normer).
        ''' </summary>
        Public Function RefdeDgt() As Stc_Dgt
            Dim iDgt As New Stc_Dgt
            For Each rDgt As Stc_Dgt In ClsDgt.lstDgt
                If Me.NomDgt = rDgt.NomDgt And Me.PrenomDgt = rDgt.PrenomDgt Then
                    iDgt = rDgt
                End If
            Next
            Return iDgt
        End Function

        ''' <summary>
        ''' Strips padding spaces from the three text fields, for example after a read of
        ''' fixed-length records, so that name comparisons and task lookups match.
        ''' </summary>
        Public Sub Normer()
            Me.NomDgt = Me.NomDgt.Trim(" "c)
            Me.PrenomDgt = Me.PrenomDgt.Trim(" "c)
            Me.NomVac = Me.NomVac.Trim(" "c)
        End Sub

        ''' <summary>
        ''' Changes only the block id, keeping column and line.
        ''' </summary>
        Public Sub Relier(ByVal Id_Blc As Integer)
            Me.Coord.IdBlc = Id_Blc
        End Sub

        Public Sub RenomVac(ByVal NouvNom As String)
            Me.NomVac = NouvNom.Trim(" "c)
        End Sub

        ''' <summary>
        ''' Takes only the day and coordinates from the other cell and keeps this cell's names, task
        ''' and flags.
        ''' </summary>
        Public Sub Régénérer_ParCll(ByVal New_Cll As Stc_Cll)
            Me.jour = New_Cll.jour
            Me.Coord.Init(New_Cll.Coord.IdCol, New_Cll.Coord.IdLin, New_Cll.Coord.IdBlc)
        End Sub

    End Structure

    ''' <summary>
    ''' Portable cell contents keyed by task name rather than index, so they can be re-resolved with
    ''' Stc_LLc.InitParProd against the current task list.
    ''' </summary>
    Public Structure Stc_Prod
        <VBFixedString(10)> Dim NomVac As String
        Dim DDispo As Boolean
        Dim LLibre As Boolean
        Dim Forced As Boolean
        Dim Externe As Boolean
        ''' <summary>
        ''' Annex time in total minutes, copied unchanged from Stc_LLc.
        ''' </summary>
        Dim ComptAnn As Integer
        Dim FiltraV As Integer
        Dim CRespect As Boolean
        Dim LLcMaxMns As Integer

        Public Sub InitParLLc(ByRef LLc As Stc_LLc)
            Me.NomVac = ClsVac.lstVac(LLc.IdTask).NomVac
            Me.DDispo = LLc.DDispo
            Me.LLibre = LLc.LLibre
            Me.Forced = LLc.Forced
            Me.Externe = LLc.Externe
            Me.ComptAnn = LLc.ComptAnn
            Me.FiltraV = LLc.FiltraV
            Me.CRespect = LLc.CRespect
            Me.LLcMaxMns = LLc.LLcMaxMns
        End Sub

        ''' <summary>
        ''' Default contents: the name of the Id_TouVa task, free, available, no annex, no filter
        ''' and the standard daily minute cap.
        ''' </summary>
        Public Sub Init()
            Me.NomVac = ClsVac.lstVac(ClsVac.Id_TouVa).NomVac
            Me.DDispo = True
            Me.LLibre = True
            Me.Forced = False
            Me.Externe = False
            Me.ComptAnn = 0
            Me.FiltraV = 0
            Me.CRespect = True
            Me.LLcMaxMns = MaxMnsParJourForm
        End Sub
    End Structure

    ''' <summary>
    ''' In-memory grid cell. IdTask indexes ClsVac.lstVac, and ClsVac.Id_TouVa is used as the
    ''' fallback whenever a name can't be resolved or a cell is reset.
    ''' </summary>
    Public Structure Stc_LLc
        Dim IdTask As Integer
        Dim DDispo As Boolean
        Dim LLibre As Boolean
        Dim CoBloq As Boolean
        Dim Forced As Boolean
        Dim Externe As Boolean
        Dim Planif As Boolean
        ''' <summary>
        ''' Coordinates of the Stc_Cll this cell was built from, copied in Init and InitParLLc.
        ''' </summary>
        Dim RefCll As Stc_Coo
        ''' <summary>
        ''' ComptJ, ComptN and ComptT are zeroed by every full initialisation and by ResetAll; Reset
        ''' clears only ComptT.
        ''' </summary>
        Dim ComptJ As Integer
        Dim ComptN As Integer
        Dim ComptT As Integer
        ''' <summary>
        ''' Annex time in minutes (hours * 60 + minutes from Stc_Cll.CptAnnexe).
        ''' </summary>
        Dim ComptAnn As Integer
        Dim Coll As Integer
        Dim LLin As Integer
        Dim FiltraV As Integer
        Dim CRespect As Boolean
        Dim DéfautReg As Boolean
        Dim DéfautCompt As Boolean
        Dim DéfautAttrib As Boolean
        Dim LLcMaxMns As Integer

        ''' <summary>
        ''' Builds a working cell at grid position (Col, lin) from a stored cell. An unknown task
        ''' name (index &lt; 0) becomes Id_TouVa, CoBloq starts True, Planif starts False, and all
        ''' counters and fault flags are cleared.
        ''' </summary>
        Public Sub Init(ByVal OriCll As Stc_Cll, ByVal Col As Integer, ByVal lin As Integer)
            Dim lIdTask As Integer
            Me.Coll = Col
            Me.LLin = lin
            lIdTask = ClsVac.Index_LstVac(OriCll.NomVac)
            If lIdTask < 0 Then
                lIdTask = ClsVac.Id_TouVa
            End If
            Me.IdTask = lIdTask
            Me.LLibre = OriCll.Cllibérée
            Me.DDispo = OriCll.CllDDispo
            Me.Forced = OriCll.CllForcée
            Me.Externe = OriCll.CllExterne
            Me.CoBloq = True
            Me.Planif = False
            ' Example: 2 h 15 min gives 2 * 60 + 15 = 135 minutes.
            Me.ComptAnn = OriCll.CptAnnexe.hr * 60 + OriCll.CptAnnexe.mn
            Me.FiltraV = OriCll.FiltraVac
            Me.CRespect = OriCll.CRespect
            Me.LLcMaxMns = OriCll.CllMaxMns
            Me.RefCll.Init(OriCll.Coord.IdCol, OriCll.Coord.IdLin, OriCll.Coord.IdBlc)
            ' A known task that is not activated is kept only when the cell is external, forced or
            ' not available. Otherwise the cell falls back to Id_TouVa. Example: an inactive task
            ' on a free, available, unforced cell becomes Id_TouVa.
            If lIdTask <> ClsVac.Id_TouVa AndAlso Not ClsVac.lstVac(lIdTask).EstActivée Then
                ' The empty Then branch is the keep-the-task case.
                If Externe OrElse Forced OrElse Not DDispo Then
                Else
                    IdTask = ClsVac.Id_TouVa
                End If
            End If
            Me.ComptN = 0
            Me.ComptJ = 0
            Me.ComptT = 0
            Me.DéfautAttrib = False
            Me.DéfautCompt = False
            Me.DéfautReg = False
        End Sub

        ''' <summary>
        ''' Returns True when the task is not filtered on this cell. A task with no aptitude rank
        ''' (RangAptDeTask = -1) is never filtered. Example: rank 3 gives the mask 2 ^ 3 = 8; with
        ''' FiltraV = 10 (binary 1010) the bit is set, so the result is False.
        ''' </summary>
        Public Function SanFiltre(ByVal idTa As Integer) As Boolean
            If ClsVac.RangAptDeTask(idTa) > -1 Then
                Return (Me.FiltraV And CLng(2 ^ ClsVac.RangAptDeTask(idTa))) = 0
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Exact complement of SanFiltre: True only when the task has a rank and the matching bit
        ''' of FiltraV is set.
        ''' </summary>
        Public Function Filtrée(ByVal idTa As Integer) As Boolean
            If ClsVac.RangAptDeTask(idTa) > -1 Then
                Return (Me.FiltraV And CLng(2 ^ ClsVac.RangAptDeTask(idTa))) <> 0
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Full field-by-field copy, including position, counters, fault flags and RefCll.
        ''' </summary>
        Public Sub InitParLLc(ByVal iLLc As Stc_LLc)
            Me.IdTask = iLLc.IdTask
            Me.Coll = iLLc.Coll
            Me.LLin = iLLc.LLin
            Me.LLibre = iLLc.LLibre
            Me.DDispo = iLLc.DDispo
            Me.Forced = iLLc.Forced
            Me.Externe = iLLc.Externe
            Me.CoBloq = iLLc.CoBloq
            Me.Planif = iLLc.Planif
            Me.ComptAnn = iLLc.ComptAnn
            Me.FiltraV = iLLc.FiltraV
            Me.CRespect = iLLc.CRespect
            Me.LLcMaxMns = iLLc.LLcMaxMns
            Me.RefCll.Init(iLLc.RefCll.IdCol, iLLc.RefCll.IdLin, iLLc.RefCll.IdBlc)
            Me.ComptN = iLLc.ComptN
            Me.ComptJ = iLLc.ComptJ
            Me.ComptT = iLLc.ComptT
            Me.DéfautAttrib = iLLc.DéfautAttrib
            Me.DéfautCompt = iLLc.DéfautCompt
            Me.DéfautReg = iLLc.DéfautReg
        End Sub

        ''' <summary>
        ''' Copies only the flags, annex and limits. Task, position, RefCll, counters and fault
        ''' flags stay as they are; Init_ParImport sets those.
        ''' </summary>
        Public Sub Init_PourImport(ByVal iLLc As Stc_LLc)
            Me.LLibre = iLLc.LLibre
            Me.DDispo = iLLc.DDispo
            Me.Forced = iLLc.Forced
            Me.Externe = iLLc.Externe
            Me.CoBloq = iLLc.CoBloq
            Me.Planif = iLLc.Planif
            Me.ComptAnn = iLLc.ComptAnn
            Me.FiltraV = iLLc.FiltraV
            Me.CRespect = iLLc.CRespect
            Me.LLcMaxMns = iLLc.LLcMaxMns
        End Sub

        ''' <summary>
        ''' Applies portable contents to this cell and returns "Wellknown" when the task name
        ''' resolves. Otherwise it returns the trimmed unknown name, so the caller can report it,
        ''' and resets the cell to default contents.
        ''' </summary>
        Public Function InitParProd(ByVal Prod As Stc_Prod) As String
            Dim OutPutMessage As String = "Wellknown"
            Dim lIdTask As Integer

            lIdTask = ClsVac.Index_LstVac(Prod.NomVac)
            ' Unknown task: every content field goes back to its default, as in ResetAll, but the
            ' counters are handled after the If.
            If lIdTask < 0 Then
                OutPutMessage = Prod.NomVac.Trim(" "c)
                Me.IdTask = ClsVac.Id_TouVa
                Me.LLibre = True
                Me.DDispo = True
                Me.Forced = False
                Me.Externe = False
                Me.ComptAnn = 0
                Me.FiltraV = 0
                Me.CRespect = True
                Me.LLcMaxMns = MaxMnsParJourForm
            Else
                ' ModAll selects the ClsAll lock settings, with forced/external handling, and
                ' otherwise ClsYll's simpler settings, which look only at the free flag.
                If ModAll Then
                    ' The source must pass three filters: a blocked source is allowed only when
                    ' SaufBloqued is False, a forced external source only when SaufExternes is
                    ' False, and a forced internal source only when SaufForced is False.
                    If (Prod.LLibre Or Not ClsAll.SaufBloqued) AndAlso (Not (Prod.Forced AndAlso Prod.Externe) OrElse Not ClsAll.SaufExternes) AndAlso (Not (Prod.Forced AndAlso Not Prod.Externe) OrElse Not ClsAll.SaufForced) Then
                        ' The target must be free, or blocked with BloquedCompris set.
                        If Me.LLibre Or (Not Me.LLibre And ClsAll.BloquedCompris) Then
                            ' LLibre is taken from the source as soon as the target is accepted,
                            ' even when the forced/external check below then leaves the task and
                            ' Forced/Externe unchanged.
                            Me.LLibre = Prod.LLibre
                            ' A forced target is overwritten only when ExternesCompris (for
                            ' external targets) or ForcedCompris (for internal ones) allows it,
                            ' and a non-forced target always is.
                            If Me.Forced Then
                                If Me.Externe Then
                                    If ClsAll.ExternesCompris Then
                                        Me.Forced = Prod.Forced
                                        Me.Externe = Prod.Externe
                                        Me.IdTask = lIdTask
                                    End If
                                Else
                                    If ClsAll.ForcedCompris Then
                                        Me.Forced = Prod.Forced
                                        Me.Externe = Prod.Externe
                                        Me.IdTask = lIdTask
                                    End If
                                End If
                            Else
                                Me.Forced = Prod.Forced
                                Me.Externe = Prod.Externe
                                Me.IdTask = lIdTask
                            End If
                        End If
                    End If
                Else
                    ' In the ClsYll mode only the blocked filters apply; Forced and Externe are
                    ' never changed here.
                    If Prod.LLibre Or Not ClsYll.SaufBloqued Then
                        If Me.LLibre Or (Not Me.LLibre And ClsYll.BloquedCompris) Then
                            Me.LLibre = Prod.LLibre
                            Me.IdTask = lIdTask
                        End If
                    End If
                End If
                ' Availability, filter, limits and annex are always taken from a source whose task
                ' resolved, whether or not the lock rules above changed the task.
                Me.DDispo = Prod.DDispo
                Me.FiltraV = Prod.FiltraV
                Me.CRespect = Prod.CRespect
                Me.ComptAnn = Prod.ComptAnn
                Me.FiltraV = Prod.FiltraV
                Me.CRespect = Prod.CRespect
                Me.LLcMaxMns = Prod.LLcMaxMns
            End If

            ' Both paths end with zeroed counters and CoBloq set to True, but the fault flags and
            ' position are left as they were.
            Me.ComptN = 0
            Me.ComptJ = 0
            Me.ComptT = 0
            Me.CoBloq = True

            Return OutPutMessage
        End Function

        ''' <summary>
        ''' Sets only the position, the resolved task (Id_TouVa if the name is unknown), the
        ''' counters and the fault flags. The flags and limits come from Init_PourImport.
        ''' </summary>
        Public Sub Init_ParImport(ByVal OriCll As Stc_Cll, ByVal Col As Integer, ByVal lin As Integer)
            Dim lIdTask As Integer
            Me.Coll = Col
            Me.LLin = lin
            lIdTask = ClsVac.Index_LstVac(OriCll.NomVac)
            If lIdTask < 0 Then
                lIdTask = ClsVac.Id_TouVa
            End If
            Me.IdTask = lIdTask
            Me.ComptN = 0
            Me.ComptJ = 0
            Me.ComptT = 0
            Me.DéfautAttrib = False
            Me.DéfautCompt = False
            Me.DéfautReg = False
        End Sub

        ''' <summary>
        ''' Applies a position-free copy using the same lock rules as InitParProd, but IdTask is
        ''' taken directly as an index with no name lookup. Availability, filter, respect flag,
        ''' annex and minute cap are always copied, and counters and CoBloq are not touched.
        ''' </summary>
        Public Sub InitParLLt(ByVal iLLt As Stc_LLt)
            If ModAll Then
                If (iLLt.LLi_LLt Or Not ClsAll.SaufBloqued) AndAlso (Not (iLLt.For_LLt AndAlso iLLt.Ext_LLt) OrElse Not ClsAll.SaufExternes) AndAlso (Not (iLLt.For_LLt AndAlso Not iLLt.Ext_LLt) OrElse Not ClsAll.SaufForced) Then
                    If Me.LLibre Or (Not Me.LLibre And ClsAll.BloquedCompris) Then
                        Me.LLibre = iLLt.LLi_LLt
                        If Me.Forced Then
                            If Me.Externe Then
                                If ClsAll.ExternesCompris Then
                                    Me.Forced = iLLt.For_LLt
                                    Me.Externe = iLLt.Ext_LLt
                                    Me.IdTask = iLLt.Vaq_LLt
                                End If
                            Else
                                If ClsAll.ForcedCompris Then
                                    Me.Forced = iLLt.For_LLt
                                    Me.Externe = iLLt.Ext_LLt
                                    Me.IdTask = iLLt.Vaq_LLt
                                End If
                            End If
                        Else
                            Me.Forced = iLLt.For_LLt
                            Me.Externe = iLLt.Ext_LLt
                            Me.IdTask = iLLt.Vaq_LLt
                        End If
                    End If
                End If
            Else
                If iLLt.LLi_LLt Or Not ClsYll.SaufBloqued Then
                    If Me.LLibre Or (Not Me.LLibre And ClsYll.BloquedCompris) Then
                        Me.LLibre = iLLt.LLi_LLt
                        Me.IdTask = iLLt.Vaq_LLt
                    End If
                End If
            End If
            Me.DDispo = iLLt.DDi_LLt
            Me.FiltraV = iLLt.Fil_LLt
            Me.CRespect = iLLt.Res_LLt
            Me.ComptAnn = iLLt.Ann_LLt
            Me.LLcMaxMns = iLLt.Mns_LLt
        End Sub

        ''' <summary>
        ''' Clears only the task (to Id_TouVa) and ComptT, and keeps the flags, annex and other
        ''' counters.
        ''' </summary>
        Public Sub Reset()
            Me.IdTask = ClsVac.Id_TouVa
            Me.ComptT = 0
        End Sub

        ''' <summary>
        ''' Returns every content field, counter and fault flag to its default. Position, RefCll,
        ''' CoBloq and Planif are kept.
        ''' </summary>
        Public Sub ResetAll()
            Me.IdTask = ClsVac.Id_TouVa
            Me.DDispo = True
            Me.LLibre = True
            Me.Forced = False
            Me.Externe = False
            Me.ComptAnn = 0
            Me.FiltraV = 0
            Me.ComptN = 0
            Me.ComptJ = 0
            Me.ComptT = 0
            Me.CRespect = True
            Me.DéfautAttrib = False
            Me.DéfautCompt = False
            Me.DéfautReg = False
            Me.LLcMaxMns = MaxMnsParJourForm
        End Sub

        ''' <summary>
        ''' Like ResetAll, but keeps LLibre, the counters and the fault flags, so a blocked cell
        ''' stays blocked.
        ''' </summary>
        Public Sub ResetLibre()
            Me.IdTask = ClsVac.Id_TouVa
            Me.DDispo = True
            Me.Forced = False
            Me.Externe = False
            Me.ComptAnn = 0
            Me.FiltraV = 0
            Me.CRespect = True
            Me.LLcMaxMns = MaxMnsParJourForm
        End Sub
    End Structure

    ''' <summary>
    ''' Reduced cell detached from the main grid (see PlnExt and ZonExt), holding only a task,
    ''' availability, annex minutes and a linked flag.
    ''' </summary>
    Public Structure Stc_LLd
        Dim IdTask As Integer
        Dim DDispo As Boolean
        Dim ComptAnn As Integer
        Dim Liée As Boolean

        Public Sub Init()
            Me.IdTask = ClsVac.Id_TouVa
            Me.DDispo = True
            Me.ComptAnn = 0
            Me.Liée = False
        End Sub

        ''' <summary>
        ''' Always marks the cell as linked. For an external source cell nothing else changes, so
        ''' the caller's earlier values, for example from Init, remain.
        ''' </summary>
        Public Sub Init_FromCllExt(ByVal OriCll As Stc_Cll)
            Me.Liée = True
            If Not OriCll.CllExterne Then
                Me.IdTask = ClsVac.Index_LstVac(OriCll.NomVac)
                Me.ComptAnn = OriCll.CptAnnexe.hr * 60 + OriCll.CptAnnexe.mn
                ' An unknown task name gives Id_TouVa with zero annex and DDispo False, unlike
                ' Stc_LLc.Init, which keeps the source availability in that case.
                If Me.IdTask < 0 Then
                    Me.IdTask = ClsVac.Id_TouVa
                    Me.ComptAnn = 0
                    Me.DDispo = False
                Else
                    Me.DDispo = OriCll.CllDDispo
                End If
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Position-free snapshot of a Stc_LLc's task and flags, read back by Stc_LLc.InitParLLt; the
    ''' fields match the Stc_LLc fields one to one.
    ''' </summary>
    Public Structure Stc_LLt
        Dim Vaq_LLt As Integer
        Dim LLi_LLt As Boolean
        Dim For_LLt As Boolean
        Dim Ext_LLt As Boolean
        Dim DDi_LLt As Boolean
        Dim Ann_LLt As Integer
        Dim Fil_LLt As Integer
        Dim Res_LLt As Boolean
        Dim Mns_LLt As Integer

        Public Sub InitParLLc(ByVal iLLc As Stc_LLc)
            Me.Vaq_LLt = iLLc.IdTask
            Me.LLi_LLt = iLLc.LLibre
            Me.For_LLt = iLLc.Forced
            Me.Ext_LLt = iLLc.Externe
            Me.DDi_LLt = iLLc.DDispo
            Me.Ann_LLt = iLLc.ComptAnn
            Me.Fil_LLt = iLLc.FiltraV
            Me.Res_LLt = iLLc.CRespect
            Me.Mns_LLt = iLLc.LLcMaxMns
        End Sub

        ''' <summary>
        ''' Same as InitParLLc except that Vaq_LLt is kept, so the stored task survives while the
        ''' flags are refreshed.
        ''' </summary>
        Public Sub InitPourLast(ByVal iLLc As Stc_LLc)
            Me.LLi_LLt = iLLc.LLibre
            Me.For_LLt = iLLc.Forced
            Me.Ext_LLt = iLLc.Externe
            Me.DDi_LLt = iLLc.DDispo
            Me.Ann_LLt = iLLc.ComptAnn
            Me.Fil_LLt = iLLc.FiltraV
            Me.Res_LLt = iLLc.CRespect
            Me.Mns_LLt = iLLc.LLcMaxMns
        End Sub

        ''' <summary>
        ''' Same defaults as Stc_LLc.ResetAll, in snapshot form.
        ''' </summary>
        Public Sub Reset()
            Me.Vaq_LLt = ClsVac.Id_TouVa
            Me.LLi_LLt = True
            Me.For_LLt = False
            Me.Ext_LLt = False
            Me.DDi_LLt = True
            Me.Ann_LLt = 0
            Me.Fil_LLt = 0
            Me.Res_LLt = True
            Me.Mns_LLt = MaxMnsParJourForm
        End Sub

    End Structure

    ''' <summary>
    ''' The VBFixedArray(20) size applies only to the Visual Basic file functions; Init sets the
    ''' real length.
    ''' </summary>
    Public Structure Stc_Lgr
        <VBFixedArray(20)> Public VidApt() As Integer

        ''' <summary>
        ''' ReDim without Preserve discards earlier values and gives NbrDgt + 1 zeroed slots
        ''' (indices 0 to NbrDgt); for example, 5 gives 6 slots.
        ''' </summary>
        Public Sub Init(ByVal NbrDgt As Integer)
            ReDim VidApt(NbrDgt)
        End Sub

        ''' <summary>
        ''' Rang must lie in 0 to the size given to Init, or an IndexOutOfRangeException is thrown.
        ''' </summary>
        Public Sub IniVal(ByVal Rang As Integer, ByVal Val As Integer)
            Me.VidApt(Rang) = Val
        End Sub
    End Structure

    ''' <summary>
    ''' Snapshot of the free flag of every grid cell, taken from ClsAll or ClsYll depending on the
    ''' method called.
    ''' </summary>
    Public Structure Stc_Lib
        <VBFixedArray(215, 20)> Public PlnLib(,) As Boolean

        ''' <summary>
        ''' The array is (ColMaxAll + 1) columns by LiDAllMax lines, matching the index ranges read
        ''' from ClsAll.LLcPln; ClsAll.LLcPln must be at least that large.
        ''' </summary>
        Public Sub InitEnModAll()
            ReDim Me.PlnLib(ColMaxAll, LiDAllMax - 1)
            For j As Integer = 0 To LiDAllMax - 1
                For i As Integer = 0 To ColMaxAll
                    Me.PlnLib(i, j) = ClsAll.LLcPln(i, j).LLibre
                Next
            Next
        End Sub

        ''' <summary>
        ''' Same as InitEnModAll, with the ClsYll bounds and grid.
        ''' </summary>
        Public Sub InitEnModYll()
            ReDim Me.PlnLib(ColMaxYll, LiDYllMax - 1)
            For j As Integer = 0 To LiDYllMax - 1
                For i As Integer = 0 To ColMaxYll
                    Me.PlnLib(i, j) = ClsYll.LLcPln(i, j).LLibre
                Next
            Next
        End Sub

    End Structure

    ''' <summary>
    ''' One candidate solution: the task index of each grid cell plus its score totals. The first
    ''' index is the column and the second the line.
    ''' </summary>
    Public Structure Stc_Sol
        <VBFixedArray(132, 20)> Public KolPln(,) As Integer
        Public TotEcarot As Integer
        Public NivAgregaMix As Integer
        Public TotEcarQuot As Single

        ''' <summary>
        ''' Only columns PreColOtt to DerColOtt are copied. ReDim zeroes the other columns, so they
        ''' hold task 0, not their current task. TotEcarQuot is not set here.
        ''' </summary>
        Public Sub kolPort_InitEnModAll(ByVal TotE As Integer, ByVal NiveAM As Integer)
            ReDim Me.KolPln(ColMaxAll, LiDAllMax - 1)
            For j As Integer = 0 To LiDAllMax - 1
                For i As Integer = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                    Me.KolPln(i, j) = ClsAll.LLcPln(i, j).IdTask
                Next
            Next
            Me.TotEcarot = TotE
            Me.NivAgregaMix = NiveAM
        End Sub

        ''' <summary>
        ''' Same as the ModAll version, restricted to ClsYll's PreColRet to DerColRet.
        ''' </summary>
        Public Sub kolPort_InitEnModYll(ByVal TotE As Integer, ByVal NiveAM As Integer)
            ReDim Me.KolPln(ColMaxYll, LiDYllMax - 1)
            For j As Integer = 0 To LiDYllMax - 1
                For i As Integer = ClsYll.PreColRet To ClsYll.DerColRet
                    Me.KolPln(i, j) = ClsYll.LLcPln(i, j).IdTask
                Next
            Next
            Me.TotEcarot = TotE
            Me.NivAgregaMix = NiveAM
        End Sub

        ''' <summary>
        ''' Copies the task of every cell with no column restriction and leaves the three totals
        ''' unchanged.
        ''' </summary>
        Public Sub kolPort_InitTry_EnModAll()
            ReDim Me.KolPln(ColMaxAll, LiDAllMax - 1)
            For j As Integer = 0 To LiDAllMax - 1
                For i As Integer = 0 To ColMaxAll
                    Me.KolPln(i, j) = ClsAll.LLcPln(i, j).IdTask
                Next
            Next
        End Sub

        Public Sub kolPort_InitTry_EnModYll()
            ReDim Me.KolPln(ColMaxYll, LiDYllMax - 1)
            For j As Integer = 0 To LiDYllMax - 1
                For i As Integer = 0 To ColMaxYll
                    Me.KolPln(i, j) = ClsYll.LLcPln(i, j).IdTask
                Next
            Next
        End Sub

        ''' <summary>
        ''' Deep copy of another solution for the chosen mode. Lst.KolPln must cover the full grid
        ''' size of that mode, or the copy throws IndexOutOfRangeException. Lst is passed ByRef but
        ''' only read.
        ''' </summary>
        Public Sub kolPort_InitParSol(ByRef Lst As Stc_Sol, ByVal ModAl As Boolean)
            If ModAl Then
                ReDim Me.KolPln(ColMaxAll, LiDAllMax - 1)
                Me.TotEcarot = Lst.TotEcarot
                Me.TotEcarQuot = Lst.TotEcarQuot
                Me.NivAgregaMix = Lst.NivAgregaMix
                For j As Integer = 0 To LiDAllMax - 1
                    For i As Integer = 0 To ColMaxAll
                        Me.KolPln(i, j) = Lst.KolPln(i, j)
                    Next
                Next
            Else
                ReDim Me.KolPln(ColMaxYll, LiDYllMax - 1)
                Me.TotEcarot = Lst.TotEcarot
                Me.TotEcarQuot = Lst.TotEcarQuot
                Me.NivAgregaMix = Lst.NivAgregaMix
                For j As Integer = 0 To LiDYllMax - 1
                    For i As Integer = 0 To ColMaxYll
                        Me.KolPln(i, j) = Lst.KolPln(i, j)
                    Next
                Next
            End If
        End Sub

    End Structure

    Partial Public Class Cls_ALL

        Private TempoBarre As Long
        Public FullCell_Lock As Boolean
        Public FreeCell_Lock As Boolean
        Private BackLib As List(Of Stc_Lib)
        Private SlowTime As Integer

        'Données de calcul et variables associées
        '======================================================

        Public StartRelance As Long            'Gestion du tempo lors de recherche vierge avant 1er solution

        Private BlocOfSol(,,) As Long       'Gestion de la préservation des solutions d'un bloc
        Private NbrOfBloc As List(Of Long)
        Public TotOfBloc As Long
        Public CatOfBloc() As Long
        Private RefOfBloc As Integer
        Private ColOfBloc As List(Of Integer)
        Private LinOfBloc As List(Of Integer)
        Private TypOfBloc As List(Of Integer)
        Private StatOfTask As List(Of Integer)
        'Données relatives aux valeurs réglementaires des quotas
        Private LstQuotaMin As List(Of Integer)
        Private LstQuotaMax As List(Of Integer)

        Private RespectQuotaMin As Boolean
        Private RespectQuotaMax As Boolean
        Private RespectQuotas As Boolean
        Private Opt_UNIWE As Boolean

        Private SemEnCours As Stc_Blc
        Private TacheDeFond As BackgroundWorker
        Public TachEnCours As Boolean
        Public VAttribAccess As Boolean
        Public PlanTempo As Boolean
        Public SolutEnCours As Boolean
        Public Phase_II As Boolean

        Public NumDeSolRet As Long
        Public NumDeSolFound As Long
        Private TimeSinceLastSol As Integer
        Private MaxTimeForNewSol As Integer

        'Branchements arrière
        '===========================================
        Public StopCombi As Boolean
        Public PrepAbrege As Boolean
        Public StopReChe As Boolean            'Stop de la quete de solution 
        Public Arrêt_Forcé As Boolean
        Public AnomaDistrib As Boolean
        Private KolOverBreak As Boolean
        Private FullDeep As Boolean

        Private MaxElapsed As Long
        Private Report_Elapsed As Long

        Public NivDeProf As Integer                 'Nombre de retour arrière
        Public OldNivDeProf As Integer
        Public CombiFound As Integer
        Public KollAnalys As Integer

        Private IndexOtt As Integer()
        Private IndexJour As Integer()
        Private ZindexOtt As Integer()
        Private ZindexJour As Integer()

        Public BackPln(,) As Stc_LLc
        Public BackIsReady As Boolean
        Public ReturnToBack As Boolean
        Public ReadyForReset As Boolean
        Public LLcZon(,) As Stc_LLc
        Public ReMiser As Boolean
        Public AllDependMustbeCalled As Boolean
        Public ZonDependMustbeCalled As Boolean
        Private FiVacHasChanged As Boolean

        Private PlnExt(,) As Stc_LLd               'Tableau dynamique des LLc dissociées de Pln
        Private ZonExt(,) As Stc_LLd

        Private Copie_Zone(,) As Stc_LLt

        Private NbrColZone As Integer
        Private NbrColZonAnt As Integer

        'Propriétés des niveaux de verrouillage 
        Public SaufBloqued As Boolean
        ''' <summary>
        ''' SaufBloqued, SaufForced and SaufExternes filter the source cells in Stc_LLc.InitParProd
        ''' and InitParLLt: when set, blocked, forced internal or forced external source contents
        ''' are not applied.
        ''' </summary>
        Public SaufForced As Boolean
        Public SaufExternes As Boolean

        ''' <summary>
        ''' BloquedCompris, ForcedCompris and ExternesCompris decide in those methods whether a
        ''' blocked, forced internal or forced external target cell may still be overwritten.
        ''' </summary>
        Public BloquedCompris As Boolean
        Public ForcedCompris As Boolean
        Public ExternesCompris As Boolean

        Public LLcNoDispAnn(,) As Integer
        Public LLcComptAnnNoDisp(,) As Integer
        Public CptTry(,,) As Integer

        Public NumDeBackSol As List(Of Long)
        Public LstSol As List(Of Stc_Sol)
        Public SolTry As Stc_Sol
        Public LstBackSol As List(Of List(Of Stc_Sol))
        Public IdSolEnCours As Integer
        Public IdBackEnCours As Integer

        Public PremKoallBack As List(Of Integer)
        Public DernKoallBack As List(Of Integer)
        Public NivDeProfBack As List(Of Integer)
        Public MessagEndQuest As List(Of String)
        Public BColorEndQuest As List(Of Color)
        Public FColorEndQuest As List(Of Color)

        Public BloqLin_Lib() As Boolean
        Public BloqLin_LibSol() As List(Of Boolean)
        Public DgtLib_Sol() As List(Of Boolean)
        Public FreeCell_LockSol As List(Of Boolean)
        Public FullCell_LockSol As List(Of Boolean)
        Public DgtLib() As Boolean
        Public DgtLib_Back() As Boolean
        Public IdDgt_Lin() As Integer
        Public IdDgt_Linz() As Integer
        Public IdDgt_Back() As Integer
        Public LidAllBack As Integer
        Public DgtRen() As Boolean
        Public SubReset() As Boolean
        Public OneDepActive() As Boolean
        Public ZonDepActive() As Boolean
        Public TaskEstAcq(,) As Boolean
        Public ProlongPlanif() As Boolean
        Public VacAdispo(,) As Integer
        Public VADonc() As Boolean
        Private VacAdispoDeb(,) As Integer
        Public LastPrs() As List(Of Integer)
        Public PrsTry() As List(Of Integer)
        Private DoublonPrs() As Boolean
        Private BasePrs As List(Of Integer)
        Private ResuPrs As List(Of Integer)
        Private CombisSelect As List(Of List(Of Integer))
        Private PrsMix As List(Of Integer)
        Private DesKolMix As List(Of List(Of Integer))

        Public JrsZon() As Date
        Private Cll_Vide As Stc_Cll

        Private DesKol() As List(Of List(Of Integer))
        Private KolLstEnNomb As List(Of BigInteger)

        Public AfficheCP As Boolean
        Public AffichExt As Boolean
        Public CptVisOtt() As Integer
        Public CptReturn() As Integer
        Public Zérotage As Boolean
        Public CyclePartiel As Boolean
        Public ModShared As Boolean    'Une cellule acceptant plusieurs hôtards, ce mode est géré également par la cible zone
        Public ModLinear As Boolean
        Public SelecTout As Boolean
        Private SomEcarDeVisOtt As Integer
        Private SomEcarDeVADEtta As Single
        Public DeltApporSol() As Integer
        Public Ecartceptable As Boolean
        Public Interrupt As Boolean
        Public ColBloquée As Boolean
        Public PreColRet As Integer
        Public DerColRet As Integer
        Public TiersZone As Integer
        Public DeuxTiersZone As Integer
        Public AllReqPourCyc As List(Of Integer)
        Private DerColExc_PourALL As Integer

        Public Lbl_EcarTot As String
        Public MaximumItés As Double
        Public AtteintItés As Double
        Private SolRetAtteint() As Integer
        Private SolRetEnTout() As Integer
        Private MaxItés As Integer

        Public PermutSaufExt As Boolean
        Public PermutSaufInd As Boolean
        Public LastFlexInOne As Boolean
        Public FlexInOneHasChanged As Boolean

        Private ProefA As Single
        Private ProefB As Single
        Private LstDeepSolComb As List(Of List(Of BigInteger))

        Private EnDéfReg As Integer
        Private EnDéfAtt As Integer
        Private EnDéfCco As Integer
        Private EnDéfHeb As Integer
        Private EnDéfOcc As Integer
        Private EnDéfLib As Integer

        ''' <summary>
        ''' Waits by busy-looping on the clock for Durée milliseconds. The calling thread stays
        ''' fully busy and processes no messages meanwhile, and zero or a negative value returns at
        ''' once.
        ''' </summary>
        Public Sub QuietTime(ByVal Durée As Integer)
            Dim Tempo As Date = Date.Now
            While Date.Now < Tempo.AddMilliseconds(Durée)
            End While
        End Sub

    End Class

End Module
