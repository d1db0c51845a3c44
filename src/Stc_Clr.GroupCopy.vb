' Copies colour settings into a Stc_Clr value from a reference Stc_Clr, one family of fields at a
' time, under the control of twenty-eight Boolean flags passed to Init_From, with exactly one If
' block per flag. Most elements have a B-prefixed field and an F-prefixed field, and the families
' come in sibling sets: A and Y variants of Dgt, Gnt, Vac and Cop, plus the All/Yll, Ant/Ynt and
' Att/Ytt pairs. A flag selects either a straight copy of a family from the reference or a crossed
' copy from its sibling family. Every field is written by calling InitParCoul on the destination
' field with the matching reference field. The blocks run in a fixed order, so when two flags
' target the same family the later block decides what that family ends with. Option Explicit On
' matters here: a misspelt unqualified field name is then a compile error instead of an implicitly
' declared local.
Option Explicit On
Partial Module CBase

#Region "   Déclarations"

#Region "   Structures"

    Partial Structure Stc_Clr

        ''' <summary>
        ''' Each parameter is named TargetFromSource: the first part is the family written in this
        ''' instance and the second is the family read from RefClr. For example, DgtAFromDgtY writes
        ''' the Dgt A fields here from RefClr's Dgt Y fields. No flag is checked against another,
        ''' and several may be True at once. If every flag is False, nothing is written. The blocks
        ''' do not run in parameter order: the list starts with the Cop flags, but execution starts
        ''' with Dgt, then Gnt, Vac and Cop, then the straight copies of the other families, and
        ''' last their crossed copies. RefClr is ByRef, so the caller's variable is read directly
        ''' and no copy of the structure is made.
        ''' </summary>
        Public Sub Init_From(ByRef RefClr As Stc_Clr,
                             ByVal CopAFromCopA As Boolean, ByVal CopAFromCopY As Boolean,
                             ByVal CopYFromCopY As Boolean, ByVal CopYFromCopA As Boolean,
                             ByVal DgtAFromDgtA As Boolean, ByVal DgtAFromDgtY As Boolean,
                             ByVal DgtYFromDgtY As Boolean, ByVal DgtYFromDgtA As Boolean,
                             ByVal VacAFromVacA As Boolean, ByVal VacAFromVacY As Boolean,
                             ByVal VacYFromVacY As Boolean, ByVal VacYFromVacA As Boolean,
                             ByVal GntAFromGntA As Boolean, ByVal GntAFromGntY As Boolean,
                             ByVal GntYFromGntY As Boolean, ByVal GntYFromGntA As Boolean,
                             ByVal AllFromAll As Boolean, ByVal AllFromYll As Boolean,
                             ByVal YllFromYll As Boolean, ByVal YllFromAll As Boolean,
                             ByVal AntFromAnt As Boolean, ByVal AntFromYnt As Boolean,
                             ByVal YntFromYnt As Boolean, ByVal YntFromAnt As Boolean,
                             ByVal AttFromAtt As Boolean, ByVal AttFromYtt As Boolean,
                             ByVal YttFromYtt As Boolean, ByVal YttFromAtt As Boolean)

            ' This is the first block to run. It writes all six Dgt A elements from the same
            ' elements of RefClr: the main element, LblDep, PanelDep, LblVac, Suffis and Anomalie.
            ' Each element has a background and a foreground field, so twelve fields in total. The
            ' next block writes exactly the same twelve targets. So this block's result survives
            ' only when DgtAFromDgtY is False.
            If DgtAFromDgtA = True Then
                BCoulFormDgtModA.InitParCoul(RefClr.BCoulFormDgtModA)
                FCoulFormDgtModA.InitParCoul(RefClr.FCoulFormDgtModA)
                BCoulFormDgtModALblDep.InitParCoul(RefClr.BCoulFormDgtModALblDep)
                FCoulFormDgtModALblDep.InitParCoul(RefClr.FCoulFormDgtModALblDep)
                BCoulFormDgtModAPanelDep.InitParCoul(RefClr.BCoulFormDgtModAPanelDep)
                FCoulFormDgtModAPanelDep.InitParCoul(RefClr.FCoulFormDgtModAPanelDep)
                BCoulFormDgtModALblVac.InitParCoul(RefClr.BCoulFormDgtModALblVac)
                FCoulFormDgtModALblVac.InitParCoul(RefClr.FCoulFormDgtModALblVac)
                BCoulFormDgtModASuffis.InitParCoul(RefClr.BCoulFormDgtModASuffis)
                FCoulFormDgtModASuffis.InitParCoul(RefClr.FCoulFormDgtModASuffis)
                BCoulFormDgtModAAnomalie.InitParCoul(RefClr.BCoulFormDgtModAAnomalie)
                FCoulFormDgtModAAnomalie.InitParCoul(RefClr.FCoulFormDgtModAAnomalie)
            End If

            ' Crossed copy into the same twelve Dgt A targets as the previous block. Each A
            ' element reads the Y element with the same suffix; for example, LblVac reads the Y
            ' LblVac. This block runs after the straight copy, so it wins when both flags are set.
            ' For example, with DgtAFromDgtA and DgtAFromDgtY both True, every Dgt A field is
            ' written twice, and the second call, which reads the Y source, is the one left in
            ' place.
            If DgtAFromDgtY = True Then
                BCoulFormDgtModA.InitParCoul(RefClr.BCoulFormDgtModY)
                FCoulFormDgtModA.InitParCoul(RefClr.FCoulFormDgtModY)
                BCoulFormDgtModALblDep.InitParCoul(RefClr.BCoulFormDgtModYLblDep)
                FCoulFormDgtModALblDep.InitParCoul(RefClr.FCoulFormDgtModYLblDep)
                BCoulFormDgtModAPanelDep.InitParCoul(RefClr.BCoulFormDgtModYPanelDep)
                FCoulFormDgtModAPanelDep.InitParCoul(RefClr.FCoulFormDgtModYPanelDep)
                BCoulFormDgtModALblVac.InitParCoul(RefClr.BCoulFormDgtModYLblVac)
                FCoulFormDgtModALblVac.InitParCoul(RefClr.FCoulFormDgtModYLblVac)
                BCoulFormDgtModASuffis.InitParCoul(RefClr.BCoulFormDgtModYSuffis)
                FCoulFormDgtModASuffis.InitParCoul(RefClr.FCoulFormDgtModYSuffis)
                BCoulFormDgtModAAnomalie.InitParCoul(RefClr.BCoulFormDgtModYAnomalie)
                FCoulFormDgtModAAnomalie.InitParCoul(RefClr.FCoulFormDgtModYAnomalie)
            End If

            ' Writes the twelve Dgt Y fields from RefClr's Dgt Y fields, element for element in
            ' the same order as the A blocks above. Unlike the crossed block that follows, it also
            ' writes the two BCoulLblVow fields. DgtYFromDgtA comes next and overwrites all twelve
            ' Dgt Y fields when it is also True, but it does not touch the BCoulLblVow fields.
            If DgtYFromDgtY = True Then
                BCoulFormDgtModY.InitParCoul(RefClr.BCoulFormDgtModY)
                FCoulFormDgtModY.InitParCoul(RefClr.FCoulFormDgtModY)
                BCoulFormDgtModYLblDep.InitParCoul(RefClr.BCoulFormDgtModYLblDep)
                FCoulFormDgtModYLblDep.InitParCoul(RefClr.FCoulFormDgtModYLblDep)
                BCoulFormDgtModYPanelDep.InitParCoul(RefClr.BCoulFormDgtModYPanelDep)
                FCoulFormDgtModYPanelDep.InitParCoul(RefClr.FCoulFormDgtModYPanelDep)
                BCoulFormDgtModYLblVac.InitParCoul(RefClr.BCoulFormDgtModYLblVac)
                FCoulFormDgtModYLblVac.InitParCoul(RefClr.FCoulFormDgtModYLblVac)
                BCoulFormDgtModYSuffis.InitParCoul(RefClr.BCoulFormDgtModYSuffis)
                FCoulFormDgtModYSuffis.InitParCoul(RefClr.FCoulFormDgtModYSuffis)
                BCoulFormDgtModYAnomalie.InitParCoul(RefClr.BCoulFormDgtModYAnomalie)
                FCoulFormDgtModYAnomalie.InitParCoul(RefClr.FCoulFormDgtModYAnomalie)

                ' These two background-only fields are written in this block and nowhere else in
                ' Init_From. To take them from RefClr, DgtYFromDgtY must be True; DgtYFromDgtA
                ' alone leaves them as they were.
                BCoulLblVowOk.InitParCoul(RefClr.BCoulLblVowOk)
                BCoulLblVowNk.InitParCoul(RefClr.BCoulLblVowNk)
            End If

            ' Writes the twelve Dgt Y fields from RefClr's Dgt A fields. Suppose RefClr is the
            ' same variable as the instance and DgtAFromDgtY was also True. Then the A fields read
            ' here were already rewritten from Y by the block above, so Y is written from its own
            ' earlier values. Setting both crossed flags therefore does not exchange the two
            ' families.
            If DgtYFromDgtA = True Then
                BCoulFormDgtModY.InitParCoul(RefClr.BCoulFormDgtModA)
                FCoulFormDgtModY.InitParCoul(RefClr.FCoulFormDgtModA)
                BCoulFormDgtModYLblDep.InitParCoul(RefClr.BCoulFormDgtModALblDep)
                FCoulFormDgtModYLblDep.InitParCoul(RefClr.FCoulFormDgtModALblDep)
                BCoulFormDgtModYPanelDep.InitParCoul(RefClr.BCoulFormDgtModAPanelDep)
                FCoulFormDgtModYPanelDep.InitParCoul(RefClr.FCoulFormDgtModAPanelDep)
                BCoulFormDgtModYLblVac.InitParCoul(RefClr.BCoulFormDgtModALblVac)
                FCoulFormDgtModYLblVac.InitParCoul(RefClr.FCoulFormDgtModALblVac)
                BCoulFormDgtModYSuffis.InitParCoul(RefClr.BCoulFormDgtModASuffis)
                FCoulFormDgtModYSuffis.InitParCoul(RefClr.FCoulFormDgtModASuffis)
                BCoulFormDgtModYAnomalie.InitParCoul(RefClr.BCoulFormDgtModAAnomalie)
                FCoulFormDgtModYAnomalie.InitParCoul(RefClr.FCoulFormDgtModAAnomalie)
            End If

            ' Gnt has two elements per family, the main element and Panel, so each Gnt block
            ' writes four fields. This straight A copy is overwritten by the next block when
            ' GntAFromGntY is also True.
            If GntAFromGntA = True Then
                BCoulFormGntModA.InitParCoul(RefClr.BCoulFormGntModA)
                FCoulFormGntModA.InitParCoul(RefClr.FCoulFormGntModA)
                BCoulFormGntModAPanel.InitParCoul(RefClr.BCoulFormGntModAPanel)
                FCoulFormGntModAPanel.InitParCoul(RefClr.FCoulFormGntModAPanel)
            End If

            ' Writes the four Gnt A fields from RefClr's Gnt Y fields. It runs after GntAFromGntA,
            ' so it decides the result when both flags are set.
            If GntAFromGntY = True Then
                BCoulFormGntModA.InitParCoul(RefClr.BCoulFormGntModY)
                FCoulFormGntModA.InitParCoul(RefClr.FCoulFormGntModY)
                BCoulFormGntModAPanel.InitParCoul(RefClr.BCoulFormGntModYPanel)
                FCoulFormGntModAPanel.InitParCoul(RefClr.FCoulFormGntModYPanel)
            End If

            ' Writes the four Gnt Y fields from RefClr's Gnt Y fields. The crossed block below
            ' writes the same four targets and, when its flag is also True, replaces what this
            ' block wrote.
            If GntYFromGntY = True Then
                BCoulFormGntModY.InitParCoul(RefClr.BCoulFormGntModY)
                FCoulFormGntModY.InitParCoul(RefClr.FCoulFormGntModY)
                BCoulFormGntModYPanel.InitParCoul(RefClr.BCoulFormGntModYPanel)
                FCoulFormGntModYPanel.InitParCoul(RefClr.FCoulFormGntModYPanel)
            End If

            ' Writes the four Gnt Y fields from RefClr's Gnt A fields. When RefClr is the instance
            ' itself and GntAFromGntY was also True, these A sources were just written from Y at
            ' the top of the Gnt group. Y then ends up written from its own previous values rather
            ' than from A's.
            If GntYFromGntA = True Then
                BCoulFormGntModY.InitParCoul(RefClr.BCoulFormGntModA)
                FCoulFormGntModY.InitParCoul(RefClr.FCoulFormGntModA)
                BCoulFormGntModYPanel.InitParCoul(RefClr.BCoulFormGntModAPanel)
                FCoulFormGntModYPanel.InitParCoul(RefClr.FCoulFormGntModAPanel)
            End If

            ' Each Vac block writes nineteen fields. These are background and foreground pairs for
            ' the main element, PanelDep, PanelDebFin, PanelRepoQuot, PanelAlter, PanelHrDetail,
            ' Jplus, Jmoins and PanelDurEtCren, plus a lone foreground for LblHrDetail. This
            ' straight A copy is replaced in full by the next block when VacAFromVacY is True.
            If VacAFromVacA = True Then
                BCoulFormVacModA.InitParCoul(RefClr.BCoulFormVacModA)
                FCoulFormVacModA.InitParCoul(RefClr.FCoulFormVacModA)
                BCoulFormVacModAPanelDep.InitParCoul(RefClr.BCoulFormVacModAPanelDep)
                FCoulFormVacModAPanelDep.InitParCoul(RefClr.FCoulFormVacModAPanelDep)
                BCoulFormVacModAPanelDebFin.InitParCoul(RefClr.BCoulFormVacModAPanelDebFin)
                FCoulFormVacModAPanelDebFin.InitParCoul(RefClr.FCoulFormVacModAPanelDebFin)
                BCoulFormVacModAPanelRepoQuot.InitParCoul(RefClr.BCoulFormVacModAPanelRepoQuot)
                FCoulFormVacModAPanelRepoQuot.InitParCoul(RefClr.FCoulFormVacModAPanelRepoQuot)
                BCoulFormVacModAPanelAlter.InitParCoul(RefClr.BCoulFormVacModAPanelAlter)
                FCoulFormVacModAPanelAlter.InitParCoul(RefClr.FCoulFormVacModAPanelAlter)
                BCoulFormVacModAPanelHrDetail.InitParCoul(RefClr.BCoulFormVacModAPanelHrDetail)
                FCoulFormVacModAPanelHrDetail.InitParCoul(RefClr.FCoulFormVacModAPanelHrDetail)
                ' Only a foreground field is written for LblHrDetail, here and in the other three
                ' Vac blocks. Init_From never sets a background for that element.
                FCoulFormVacModALblHrDetail.InitParCoul(RefClr.FCoulFormVacModALblHrDetail)
                BCoulFormVacModAJplus.InitParCoul(RefClr.BCoulFormVacModAJplus)
                FCoulFormVacModAJplus.InitParCoul(RefClr.FCoulFormVacModAJplus)
                BCoulFormVacModAJmoins.InitParCoul(RefClr.BCoulFormVacModAJmoins)
                FCoulFormVacModAJmoins.InitParCoul(RefClr.FCoulFormVacModAJmoins)
                BCoulFormVacModAPanelDurEtCren.InitParCoul(RefClr.BCoulFormVacModAPanelDurEtCren)
                FCoulFormVacModAPanelDurEtCren.InitParCoul(RefClr.FCoulFormVacModAPanelDurEtCren)
            End If

            ' Writes the same nineteen Vac A targets from RefClr's Vac Y fields, suffix for
            ' suffix. Because it runs after VacAFromVacA, the Y source wins when both flags are
            ' True.
            If VacAFromVacY = True Then
                BCoulFormVacModA.InitParCoul(RefClr.BCoulFormVacModY)
                FCoulFormVacModA.InitParCoul(RefClr.FCoulFormVacModY)
                BCoulFormVacModAPanelDep.InitParCoul(RefClr.BCoulFormVacModYPanelDep)
                FCoulFormVacModAPanelDep.InitParCoul(RefClr.FCoulFormVacModYPanelDep)
                BCoulFormVacModAPanelDebFin.InitParCoul(RefClr.BCoulFormVacModYPanelDebFin)
                FCoulFormVacModAPanelDebFin.InitParCoul(RefClr.FCoulFormVacModYPanelDebFin)
                BCoulFormVacModAPanelRepoQuot.InitParCoul(RefClr.BCoulFormVacModYPanelRepoQuot)
                FCoulFormVacModAPanelRepoQuot.InitParCoul(RefClr.FCoulFormVacModYPanelRepoQuot)
                BCoulFormVacModAPanelAlter.InitParCoul(RefClr.BCoulFormVacModYPanelAlter)
                FCoulFormVacModAPanelAlter.InitParCoul(RefClr.FCoulFormVacModYPanelAlter)
                BCoulFormVacModAPanelHrDetail.InitParCoul(RefClr.BCoulFormVacModYPanelHrDetail)
                FCoulFormVacModAPanelHrDetail.InitParCoul(RefClr.FCoulFormVacModYPanelHrDetail)
                FCoulFormVacModALblHrDetail.InitParCoul(RefClr.FCoulFormVacModYLblHrDetail)
                BCoulFormVacModAJplus.InitParCoul(RefClr.BCoulFormVacModYJplus)
                FCoulFormVacModAJplus.InitParCoul(RefClr.FCoulFormVacModYJplus)
                BCoulFormVacModAJmoins.InitParCoul(RefClr.BCoulFormVacModYJmoins)
                FCoulFormVacModAJmoins.InitParCoul(RefClr.FCoulFormVacModYJmoins)
                BCoulFormVacModAPanelDurEtCren.InitParCoul(RefClr.BCoulFormVacModYPanelDurEtCren)
                FCoulFormVacModAPanelDurEtCren.InitParCoul(RefClr.FCoulFormVacModYPanelDurEtCren)
            End If

            ' Writes the nineteen Vac Y fields from RefClr's Vac Y fields. It uses the same layout
            ' as the A blocks, including the foreground-only LblHrDetail field.
            If VacYFromVacY = True Then
                BCoulFormVacModY.InitParCoul(RefClr.BCoulFormVacModY)
                FCoulFormVacModY.InitParCoul(RefClr.FCoulFormVacModY)
                BCoulFormVacModYPanelDep.InitParCoul(RefClr.BCoulFormVacModYPanelDep)
                FCoulFormVacModYPanelDep.InitParCoul(RefClr.FCoulFormVacModYPanelDep)
                BCoulFormVacModYPanelDebFin.InitParCoul(RefClr.BCoulFormVacModYPanelDebFin)
                FCoulFormVacModYPanelDebFin.InitParCoul(RefClr.FCoulFormVacModYPanelDebFin)
                BCoulFormVacModYPanelRepoQuot.InitParCoul(RefClr.BCoulFormVacModYPanelRepoQuot)
                FCoulFormVacModYPanelRepoQuot.InitParCoul(RefClr.FCoulFormVacModYPanelRepoQuot)
                BCoulFormVacModYPanelAlter.InitParCoul(RefClr.BCoulFormVacModYPanelAlter)
                FCoulFormVacModYPanelAlter.InitParCoul(RefClr.FCoulFormVacModYPanelAlter)
                BCoulFormVacModYPanelHrDetail.InitParCoul(RefClr.BCoulFormVacModYPanelHrDetail)
                FCoulFormVacModYPanelHrDetail.InitParCoul(RefClr.FCoulFormVacModYPanelHrDetail)
                FCoulFormVacModYLblHrDetail.InitParCoul(RefClr.FCoulFormVacModYLblHrDetail)
                BCoulFormVacModYJplus.InitParCoul(RefClr.BCoulFormVacModYJplus)
                FCoulFormVacModYJplus.InitParCoul(RefClr.FCoulFormVacModYJplus)
                BCoulFormVacModYJmoins.InitParCoul(RefClr.BCoulFormVacModYJmoins)
                FCoulFormVacModYJmoins.InitParCoul(RefClr.FCoulFormVacModYJmoins)
                BCoulFormVacModYPanelDurEtCren.InitParCoul(RefClr.BCoulFormVacModYPanelDurEtCren)
                FCoulFormVacModYPanelDurEtCren.InitParCoul(RefClr.FCoulFormVacModYPanelDurEtCren)
            End If

            ' Writes the nineteen Vac Y fields from RefClr's Vac A fields. This is the last Vac
            ' block, so nothing later in the method changes the Vac Y fields it writes.
            If VacYFromVacA = True Then
                BCoulFormVacModY.InitParCoul(RefClr.BCoulFormVacModA)
                FCoulFormVacModY.InitParCoul(RefClr.FCoulFormVacModA)
                BCoulFormVacModYPanelDep.InitParCoul(RefClr.BCoulFormVacModAPanelDep)
                FCoulFormVacModYPanelDep.InitParCoul(RefClr.FCoulFormVacModAPanelDep)
                BCoulFormVacModYPanelDebFin.InitParCoul(RefClr.BCoulFormVacModAPanelDebFin)
                FCoulFormVacModYPanelDebFin.InitParCoul(RefClr.FCoulFormVacModAPanelDebFin)
                BCoulFormVacModYPanelRepoQuot.InitParCoul(RefClr.BCoulFormVacModAPanelRepoQuot)
                FCoulFormVacModYPanelRepoQuot.InitParCoul(RefClr.FCoulFormVacModAPanelRepoQuot)
                BCoulFormVacModYPanelAlter.InitParCoul(RefClr.BCoulFormVacModAPanelAlter)
                FCoulFormVacModYPanelAlter.InitParCoul(RefClr.FCoulFormVacModAPanelAlter)
                BCoulFormVacModYPanelHrDetail.InitParCoul(RefClr.BCoulFormVacModAPanelHrDetail)
                FCoulFormVacModYPanelHrDetail.InitParCoul(RefClr.FCoulFormVacModAPanelHrDetail)
                FCoulFormVacModYLblHrDetail.InitParCoul(RefClr.FCoulFormVacModALblHrDetail)
                BCoulFormVacModYJplus.InitParCoul(RefClr.BCoulFormVacModAJplus)
                FCoulFormVacModYJplus.InitParCoul(RefClr.FCoulFormVacModAJplus)
                BCoulFormVacModYJmoins.InitParCoul(RefClr.BCoulFormVacModAJmoins)
                FCoulFormVacModYJmoins.InitParCoul(RefClr.FCoulFormVacModAJmoins)
                BCoulFormVacModYPanelDurEtCren.InitParCoul(RefClr.BCoulFormVacModAPanelDurEtCren)
                FCoulFormVacModYPanelDurEtCren.InitParCoul(RefClr.FCoulFormVacModAPanelDurEtCren)
            End If

            ' The Cop A blocks write twenty-six fields, as thirteen background and foreground
            ' pairs. The pairs are: the main element, MaxEtMinHeb, MaxHrConsec, MaxDeTouVa,
            ' CrenCons, MaxDeWET, MaxDeWECT, VacADispo, CyclePartiel, and Panel1 to Panel4.
            ' Neither Cop A block reads or writes a MaxDeWELC field.
            If CopAFromCopA = True Then
                BCoulFormCopModA.InitParCoul(RefClr.BCoulFormCopModA)
                FCoulFormCopModA.InitParCoul(RefClr.FCoulFormCopModA)
                BCoulFormCopModAMaxEtMinHeb.InitParCoul(RefClr.BCoulFormCopModAMaxEtMinHeb)
                FCoulFormCopModAMaxEtMinHeb.InitParCoul(RefClr.FCoulFormCopModAMaxEtMinHeb)
                BCoulFormCopModAMaxHrConsec.InitParCoul(RefClr.BCoulFormCopModAMaxHrConsec)
                FCoulFormCopModAMaxHrConsec.InitParCoul(RefClr.FCoulFormCopModAMaxHrConsec)
                BCoulFormCopModAMaxDeTouVa.InitParCoul(RefClr.BCoulFormCopModAMaxDeTouVa)
                FCoulFormCopModAMaxDeTouVa.InitParCoul(RefClr.FCoulFormCopModAMaxDeTouVa)
                BCoulFormCopModACrenCons.InitParCoul(RefClr.BCoulFormCopModACrenCons)
                FCoulFormCopModACrenCons.InitParCoul(RefClr.FCoulFormCopModACrenCons)
                BCoulFormCopModAMaxDeWET.InitParCoul(RefClr.BCoulFormCopModAMaxDeWET)
                FCoulFormCopModAMaxDeWET.InitParCoul(RefClr.FCoulFormCopModAMaxDeWET)
                BCoulFormCopModAMaxDeWECT.InitParCoul(RefClr.BCoulFormCopModAMaxDeWECT)
                FCoulFormCopModAMaxDeWECT.InitParCoul(RefClr.FCoulFormCopModAMaxDeWECT)
                BCoulFormCopModAVacADispo.InitParCoul(RefClr.BCoulFormCopModAVacADispo)
                FCoulFormCopModAVacADispo.InitParCoul(RefClr.FCoulFormCopModAVacADispo)
                BCoulFormCopModACyclePartiel.InitParCoul(RefClr.BCoulFormCopModACyclePartiel)
                FCoulFormCopModACyclePartiel.InitParCoul(RefClr.FCoulFormCopModACyclePartiel)
                BCoulFormCopModAPanel1.InitParCoul(RefClr.BCoulFormCopModAPanel1)
                FCoulFormCopModAPanel1.InitParCoul(RefClr.FCoulFormCopModAPanel1)
                BCoulFormCopModAPanel2.InitParCoul(RefClr.BCoulFormCopModAPanel2)
                FCoulFormCopModAPanel2.InitParCoul(RefClr.FCoulFormCopModAPanel2)
                BCoulFormCopModAPanel3.InitParCoul(RefClr.BCoulFormCopModAPanel3)
                FCoulFormCopModAPanel3.InitParCoul(RefClr.FCoulFormCopModAPanel3)
                BCoulFormCopModAPanel4.InitParCoul(RefClr.BCoulFormCopModAPanel4)
                FCoulFormCopModAPanel4.InitParCoul(RefClr.FCoulFormCopModAPanel4)
            End If

            ' Writes the same twenty-six Cop A targets from RefClr's Cop Y fields. RefClr's Y
            ' MaxDeWELC pair is not read here, so a crossed copy into A carries no WELC colours.
            ' When CopAFromCopA is also True, this later block overwrites all twenty-six fields.
            If CopAFromCopY = True Then
                BCoulFormCopModA.InitParCoul(RefClr.BCoulFormCopModY)
                FCoulFormCopModA.InitParCoul(RefClr.FCoulFormCopModY)
                BCoulFormCopModAMaxEtMinHeb.InitParCoul(RefClr.BCoulFormCopModYMaxEtMinHeb)
                FCoulFormCopModAMaxEtMinHeb.InitParCoul(RefClr.FCoulFormCopModYMaxEtMinHeb)
                BCoulFormCopModAMaxHrConsec.InitParCoul(RefClr.BCoulFormCopModYMaxHrConsec)
                FCoulFormCopModAMaxHrConsec.InitParCoul(RefClr.FCoulFormCopModYMaxHrConsec)
                BCoulFormCopModAMaxDeTouVa.InitParCoul(RefClr.BCoulFormCopModYMaxDeTouVa)
                FCoulFormCopModAMaxDeTouVa.InitParCoul(RefClr.FCoulFormCopModYMaxDeTouVa)
                BCoulFormCopModACrenCons.InitParCoul(RefClr.BCoulFormCopModYCrenCons)
                FCoulFormCopModACrenCons.InitParCoul(RefClr.FCoulFormCopModYCrenCons)
                BCoulFormCopModAMaxDeWET.InitParCoul(RefClr.BCoulFormCopModYMaxDeWET)
                FCoulFormCopModAMaxDeWET.InitParCoul(RefClr.FCoulFormCopModYMaxDeWET)
                BCoulFormCopModAMaxDeWECT.InitParCoul(RefClr.BCoulFormCopModYMaxDeWECT)
                FCoulFormCopModAMaxDeWECT.InitParCoul(RefClr.FCoulFormCopModYMaxDeWECT)
                BCoulFormCopModAVacADispo.InitParCoul(RefClr.BCoulFormCopModYVacADispo)
                FCoulFormCopModAVacADispo.InitParCoul(RefClr.FCoulFormCopModYVacADispo)
                BCoulFormCopModACyclePartiel.InitParCoul(RefClr.BCoulFormCopModYCyclePartiel)
                FCoulFormCopModACyclePartiel.InitParCoul(RefClr.FCoulFormCopModYCyclePartiel)
                BCoulFormCopModAPanel1.InitParCoul(RefClr.BCoulFormCopModYPanel1)
                FCoulFormCopModAPanel1.InitParCoul(RefClr.FCoulFormCopModYPanel1)
                BCoulFormCopModAPanel2.InitParCoul(RefClr.BCoulFormCopModYPanel2)
                FCoulFormCopModAPanel2.InitParCoul(RefClr.FCoulFormCopModYPanel2)
                BCoulFormCopModAPanel3.InitParCoul(RefClr.BCoulFormCopModYPanel3)
                FCoulFormCopModAPanel3.InitParCoul(RefClr.FCoulFormCopModYPanel3)
                BCoulFormCopModAPanel4.InitParCoul(RefClr.BCoulFormCopModYPanel4)
                FCoulFormCopModAPanel4.InitParCoul(RefClr.FCoulFormCopModYPanel4)
            End If

            ' Writes the Cop Y fields from RefClr's Cop Y fields. That is twenty-eight fields, the
            ' thirteen pairs of the A blocks plus the MaxDeWELC pair.
            If CopYFromCopY = True Then
                BCoulFormCopModY.InitParCoul(RefClr.BCoulFormCopModY)
                FCoulFormCopModY.InitParCoul(RefClr.FCoulFormCopModY)
                BCoulFormCopModYMaxEtMinHeb.InitParCoul(RefClr.BCoulFormCopModYMaxEtMinHeb)
                FCoulFormCopModYMaxEtMinHeb.InitParCoul(RefClr.FCoulFormCopModYMaxEtMinHeb)
                BCoulFormCopModYMaxHrConsec.InitParCoul(RefClr.BCoulFormCopModYMaxHrConsec)
                FCoulFormCopModYMaxHrConsec.InitParCoul(RefClr.FCoulFormCopModYMaxHrConsec)
                BCoulFormCopModYMaxDeTouVa.InitParCoul(RefClr.BCoulFormCopModYMaxDeTouVa)
                FCoulFormCopModYMaxDeTouVa.InitParCoul(RefClr.FCoulFormCopModYMaxDeTouVa)
                BCoulFormCopModYCrenCons.InitParCoul(RefClr.BCoulFormCopModYCrenCons)
                FCoulFormCopModYCrenCons.InitParCoul(RefClr.FCoulFormCopModYCrenCons)
                BCoulFormCopModYMaxDeWET.InitParCoul(RefClr.BCoulFormCopModYMaxDeWET)
                FCoulFormCopModYMaxDeWET.InitParCoul(RefClr.FCoulFormCopModYMaxDeWET)
                BCoulFormCopModYMaxDeWECT.InitParCoul(RefClr.BCoulFormCopModYMaxDeWECT)
                FCoulFormCopModYMaxDeWECT.InitParCoul(RefClr.FCoulFormCopModYMaxDeWECT)
                ' The MaxDeWELC pair appears only on the Y side of the Cop blocks.
                BCoulFormCopModYMaxDeWELC.InitParCoul(RefClr.BCoulFormCopModYMaxDeWELC)
                FCoulFormCopModYMaxDeWELC.InitParCoul(RefClr.FCoulFormCopModYMaxDeWELC)
                BCoulFormCopModYVacADispo.InitParCoul(RefClr.BCoulFormCopModYVacADispo)
                FCoulFormCopModYVacADispo.InitParCoul(RefClr.FCoulFormCopModYVacADispo)
                BCoulFormCopModYCyclePartiel.InitParCoul(RefClr.BCoulFormCopModYCyclePartiel)
                FCoulFormCopModYCyclePartiel.InitParCoul(RefClr.FCoulFormCopModYCyclePartiel)
                BCoulFormCopModYPanel1.InitParCoul(RefClr.BCoulFormCopModYPanel1)
                FCoulFormCopModYPanel1.InitParCoul(RefClr.FCoulFormCopModYPanel1)
                BCoulFormCopModYPanel2.InitParCoul(RefClr.BCoulFormCopModYPanel2)
                FCoulFormCopModYPanel2.InitParCoul(RefClr.FCoulFormCopModYPanel2)
                BCoulFormCopModYPanel3.InitParCoul(RefClr.BCoulFormCopModYPanel3)
                FCoulFormCopModYPanel3.InitParCoul(RefClr.FCoulFormCopModYPanel3)
                BCoulFormCopModYPanel4.InitParCoul(RefClr.BCoulFormCopModYPanel4)
                FCoulFormCopModYPanel4.InitParCoul(RefClr.FCoulFormCopModYPanel4)
            End If

            ' Writes the twenty-eight Cop Y fields, twenty-six of them from RefClr's Cop A fields.
            ' The MaxDeWELC pair, two lines further on, is the exception.
            If CopYFromCopA = True Then
                BCoulFormCopModY.InitParCoul(RefClr.BCoulFormCopModA)
                FCoulFormCopModY.InitParCoul(RefClr.FCoulFormCopModA)
                BCoulFormCopModYMaxEtMinHeb.InitParCoul(RefClr.BCoulFormCopModAMaxEtMinHeb)
                FCoulFormCopModYMaxEtMinHeb.InitParCoul(RefClr.FCoulFormCopModAMaxEtMinHeb)
                BCoulFormCopModYMaxHrConsec.InitParCoul(RefClr.BCoulFormCopModAMaxHrConsec)
                FCoulFormCopModYMaxHrConsec.InitParCoul(RefClr.FCoulFormCopModAMaxHrConsec)
                BCoulFormCopModYMaxDeTouVa.InitParCoul(RefClr.BCoulFormCopModAMaxDeTouVa)
                FCoulFormCopModYMaxDeTouVa.InitParCoul(RefClr.FCoulFormCopModAMaxDeTouVa)
                BCoulFormCopModYCrenCons.InitParCoul(RefClr.BCoulFormCopModACrenCons)
                FCoulFormCopModYCrenCons.InitParCoul(RefClr.FCoulFormCopModACrenCons)
                BCoulFormCopModYMaxDeWET.InitParCoul(RefClr.BCoulFormCopModAMaxDeWET)
                FCoulFormCopModYMaxDeWET.InitParCoul(RefClr.FCoulFormCopModAMaxDeWET)
                BCoulFormCopModYMaxDeWECT.InitParCoul(RefClr.BCoulFormCopModAMaxDeWECT)
                FCoulFormCopModYMaxDeWECT.InitParCoul(RefClr.FCoulFormCopModAMaxDeWECT)
                ' This WELC pair reads RefClr's Y fields even under a copy from A. With
                ' CopYFromCopA alone, the Y WELC colours therefore end up taken from RefClr's Y
                ' WELC fields, just as under CopYFromCopY.
                BCoulFormCopModYMaxDeWELC.InitParCoul(RefClr.BCoulFormCopModYMaxDeWELC)
                FCoulFormCopModYMaxDeWELC.InitParCoul(RefClr.FCoulFormCopModYMaxDeWELC)
                BCoulFormCopModYVacADispo.InitParCoul(RefClr.BCoulFormCopModAVacADispo)
                FCoulFormCopModYVacADispo.InitParCoul(RefClr.FCoulFormCopModAVacADispo)
                BCoulFormCopModYCyclePartiel.InitParCoul(RefClr.BCoulFormCopModACyclePartiel)
                FCoulFormCopModYCyclePartiel.InitParCoul(RefClr.FCoulFormCopModACyclePartiel)
                BCoulFormCopModYPanel1.InitParCoul(RefClr.BCoulFormCopModAPanel1)
                FCoulFormCopModYPanel1.InitParCoul(RefClr.FCoulFormCopModAPanel1)
                BCoulFormCopModYPanel2.InitParCoul(RefClr.BCoulFormCopModAPanel2)
                FCoulFormCopModYPanel2.InitParCoul(RefClr.FCoulFormCopModAPanel2)
                BCoulFormCopModYPanel3.InitParCoul(RefClr.BCoulFormCopModAPanel3)
                FCoulFormCopModYPanel3.InitParCoul(RefClr.FCoulFormCopModAPanel3)
                BCoulFormCopModYPanel4.InitParCoul(RefClr.BCoulFormCopModAPanel4)
                FCoulFormCopModYPanel4.InitParCoul(RefClr.FCoulFormCopModAPanel4)
            End If

            ' Writes the All family from RefClr's All fields. That is fifteen background and
            ' foreground pairs: the main element, LblOTT, PrsSecon, PrsPrime, the nine Bttn
            ' states, Lbl and LLaPanelCons. It also writes the three LLc annexe fields below.
            ' AllFromYll runs much later and overwrites only the twenty All fields it shares with
            ' Yll. So PrsPrime, BttnFiltré, BttnForced, BttnExterne, BttnIndispo and the LLc
            ' annexe fields keep the values written here.
            If AllFromAll = True Then
                BCoulFormAll.InitParCoul(RefClr.BCoulFormAll)
                FCoulFormAll.InitParCoul(RefClr.FCoulFormAll)
                BCoulFormAllLblOTT.InitParCoul(RefClr.BCoulFormAllLblOTT)
                FCoulFormAllLblOTT.InitParCoul(RefClr.FCoulFormAllLblOTT)
                BCoulFormAllPrsSecon.InitParCoul(RefClr.BCoulFormAllPrsSecon)
                FCoulFormAllPrsSecon.InitParCoul(RefClr.FCoulFormAllPrsSecon)
                BCoulFormAllPrsPrime.InitParCoul(RefClr.BCoulFormAllPrsPrime)
                FCoulFormAllPrsPrime.InitParCoul(RefClr.FCoulFormAllPrsPrime)
                BCoulFormAllBttnLLibre.InitParCoul(RefClr.BCoulFormAllBttnLLibre)
                FCoulFormAllBttnLLibre.InitParCoul(RefClr.FCoulFormAllBttnLLibre)
                BCoulFormAllBttnBloqué.InitParCoul(RefClr.BCoulFormAllBttnBloqué)
                FCoulFormAllBttnBloqué.InitParCoul(RefClr.FCoulFormAllBttnBloqué)
                BCoulFormAllBttnPass.InitParCoul(RefClr.BCoulFormAllBttnPass)
                FCoulFormAllBttnPass.InitParCoul(RefClr.FCoulFormAllBttnPass)
                BCoulFormAllBttnZoneSel.InitParCoul(RefClr.BCoulFormAllBttnZoneSel)
                FCoulFormAllBttnZoneSel.InitParCoul(RefClr.FCoulFormAllBttnZoneSel)
                BCoulFormAllBttnZoneSol.InitParCoul(RefClr.BCoulFormAllBttnZoneSol)
                FCoulFormAllBttnZoneSol.InitParCoul(RefClr.FCoulFormAllBttnZoneSol)
                BCoulFormAllBttnFiltré.InitParCoul(RefClr.BCoulFormAllBttnFiltré)
                FCoulFormAllBttnFiltré.InitParCoul(RefClr.FCoulFormAllBttnFiltré)
                BCoulFormAllBttnForced.InitParCoul(RefClr.BCoulFormAllBttnForced)
                FCoulFormAllBttnForced.InitParCoul(RefClr.FCoulFormAllBttnForced)
                BCoulFormAllBttnExterne.InitParCoul(RefClr.BCoulFormAllBttnExterne)
                FCoulFormAllBttnExterne.InitParCoul(RefClr.FCoulFormAllBttnExterne)
                BCoulFormAllBttnIndispo.InitParCoul(RefClr.BCoulFormAllBttnIndispo)
                FCoulFormAllBttnIndispo.InitParCoul(RefClr.FCoulFormAllBttnIndispo)
                BCoulFormAllLbl.InitParCoul(RefClr.BCoulFormAllLbl)
                FCoulFormAllLbl.InitParCoul(RefClr.FCoulFormAllLbl)
                BCoulFormLLaPanelCons.InitParCoul(RefClr.BCoulFormLLaPanelCons)
                FCoulFormLLaPanelCons.InitParCoul(RefClr.FCoulFormLLaPanelCons)

                ' The LLc annexe colours are two backgrounds (Pos and Neg) and one shared
                ' foreground. They are written only under AllFromAll; no crossed block reads or
                ' writes them.
                BCoulLLcAnnexePos.InitParCoul(RefClr.BCoulLLcAnnexePos)
                BCoulLLcAnnexeNeg.InitParCoul(RefClr.BCoulLLcAnnexeNeg)
                FCoulLLcAnnexe.InitParCoul(RefClr.FCoulLLcAnnexe)

            End If

            ' Writes the nine Ant pairs from RefClr's Ant fields. That is eighteen fields: Exced,
            ' Pourv, BttnRes, BttnPre, BttnNom, Renfort, BttnOn, BttnOf and EcarDeVis. AntFromYnt,
            ' later in the method, writes all eighteen again when it is also True.
            If AntFromAnt = True Then
                BCoulFormANTExced.InitParCoul(RefClr.BCoulFormANTExced)
                FCoulFormANTExced.InitParCoul(RefClr.FCoulFormANTExced)
                BCoulFormANTPourv.InitParCoul(RefClr.BCoulFormANTPourv)
                FCoulFormANTPourv.InitParCoul(RefClr.FCoulFormANTPourv)
                BCoulFormANTBttnRes.InitParCoul(RefClr.BCoulFormANTBttnRes)
                FCoulFormANTBttnRes.InitParCoul(RefClr.FCoulFormANTBttnRes)
                BCoulFormANTBttnPre.InitParCoul(RefClr.BCoulFormANTBttnPre)
                FCoulFormANTBttnPre.InitParCoul(RefClr.FCoulFormANTBttnPre)
                BCoulFormANTBttnNom.InitParCoul(RefClr.BCoulFormANTBttnNom)
                FCoulFormANTBttnNom.InitParCoul(RefClr.FCoulFormANTBttnNom)
                BCoulFormANTRenfort.InitParCoul(RefClr.BCoulFormANTRenfort)
                FCoulFormANTRenfort.InitParCoul(RefClr.FCoulFormANTRenfort)
                BCoulFormANTBttnOn.InitParCoul(RefClr.BCoulFormANTBttnOn)
                FCoulFormANTBttnOn.InitParCoul(RefClr.FCoulFormANTBttnOn)
                BCoulFormANTBttnOf.InitParCoul(RefClr.BCoulFormANTBttnOf)
                FCoulFormANTBttnOf.InitParCoul(RefClr.FCoulFormANTBttnOf)
                BCoulFormANTEcarDeVis.InitParCoul(RefClr.BCoulFormANTEcarDeVis)
                FCoulFormANTEcarDeVis.InitParCoul(RefClr.FCoulFormANTEcarDeVis)
            End If

            ' Writes the three Att pairs: LblCptAtt, VisShared and LibreVis. AttFromYtt runs later
            ' and overwrites all six fields when it is also True.
            If AttFromAtt = True Then
                BCoulFormATTLblCptAtt.InitParCoul(RefClr.BCoulFormATTLblCptAtt)
                FCoulFormATTLblCptAtt.InitParCoul(RefClr.FCoulFormATTLblCptAtt)
                BCoulFormATTVisShared.InitParCoul(RefClr.BCoulFormATTVisShared)
                FCoulFormATTVisShared.InitParCoul(RefClr.FCoulFormATTVisShared)
                BCoulFormATTLibreVis.InitParCoul(RefClr.BCoulFormATTLibreVis)
                FCoulFormATTLibreVis.InitParCoul(RefClr.FCoulFormATTLibreVis)
            End If

            ' Writes the Yll family from RefClr's Yll fields. That is ten pairs: the main element,
            ' LblOTT, PrsPrime, five Bttn states, Lbl and LLyPanelCons. Yll has no PrsSecon,
            ' BttnFiltré, BttnForced, BttnExterne or BttnIndispo field in Init_From, so crossed
            ' copies between All and Yll touch only these ten elements.
            If YllFromYll = True Then
                BCoulFormYll.InitParCoul(RefClr.BCoulFormYll)
                FCoulFormYll.InitParCoul(RefClr.FCoulFormYll)
                BCoulFormYllLblOTT.InitParCoul(RefClr.BCoulFormYllLblOTT)
                FCoulFormYllLblOTT.InitParCoul(RefClr.FCoulFormYllLblOTT)
                BCoulFormYllPrsPrime.InitParCoul(RefClr.BCoulFormYllPrsPrime)
                FCoulFormYllPrsPrime.InitParCoul(RefClr.FCoulFormYllPrsPrime)
                BCoulFormYllBttnLLibre.InitParCoul(RefClr.BCoulFormYllBttnLLibre)
                FCoulFormYllBttnLLibre.InitParCoul(RefClr.FCoulFormYllBttnLLibre)
                BCoulFormYllBttnBloqué.InitParCoul(RefClr.BCoulFormYllBttnBloqué)
                FCoulFormYllBttnBloqué.InitParCoul(RefClr.FCoulFormYllBttnBloqué)
                BCoulFormYllBttnPass.InitParCoul(RefClr.BCoulFormYllBttnPass)
                FCoulFormYllBttnPass.InitParCoul(RefClr.FCoulFormYllBttnPass)
                BCoulFormYllBttnZoneSel.InitParCoul(RefClr.BCoulFormYllBttnZoneSel)
                FCoulFormYllBttnZoneSel.InitParCoul(RefClr.FCoulFormYllBttnZoneSel)
                BCoulFormYllBttnZoneSol.InitParCoul(RefClr.BCoulFormYllBttnZoneSol)
                FCoulFormYllBttnZoneSol.InitParCoul(RefClr.FCoulFormYllBttnZoneSol)
                BCoulFormYllLbl.InitParCoul(RefClr.BCoulFormYllLbl)
                FCoulFormYllLbl.InitParCoul(RefClr.FCoulFormYllLbl)
                BCoulFormLLyPanelCons.InitParCoul(RefClr.BCoulFormLLyPanelCons)
                FCoulFormLLyPanelCons.InitParCoul(RefClr.FCoulFormLLyPanelCons)
            End If

            ' Writes the nine Ynt pairs from RefClr's Ynt fields, in the same order as the Ant
            ' block. It also writes the CopOptionVow pair below.
            If YntFromYnt = True Then
                BCoulFormYNTExced.InitParCoul(RefClr.BCoulFormYNTExced)
                FCoulFormYNTExced.InitParCoul(RefClr.FCoulFormYNTExced)
                BCoulFormYNTPourv.InitParCoul(RefClr.BCoulFormYNTPourv)
                FCoulFormYNTPourv.InitParCoul(RefClr.FCoulFormYNTPourv)
                BCoulFormYNTBttnRes.InitParCoul(RefClr.BCoulFormYNTBttnRes)
                FCoulFormYNTBttnRes.InitParCoul(RefClr.FCoulFormYNTBttnRes)
                BCoulFormYNTBttnPre.InitParCoul(RefClr.BCoulFormYNTBttnPre)
                FCoulFormYNTBttnPre.InitParCoul(RefClr.FCoulFormYNTBttnPre)
                BCoulFormYNTBttnNom.InitParCoul(RefClr.BCoulFormYNTBttnNom)
                FCoulFormYNTBttnNom.InitParCoul(RefClr.FCoulFormYNTBttnNom)
                BCoulFormYNTRenfort.InitParCoul(RefClr.BCoulFormYNTRenfort)
                FCoulFormYNTRenfort.InitParCoul(RefClr.FCoulFormYNTRenfort)
                BCoulFormYNTBttnOn.InitParCoul(RefClr.BCoulFormYNTBttnOn)
                FCoulFormYNTBttnOn.InitParCoul(RefClr.FCoulFormYNTBttnOn)
                BCoulFormYNTBttnOf.InitParCoul(RefClr.BCoulFormYNTBttnOf)
                FCoulFormYNTBttnOf.InitParCoul(RefClr.FCoulFormYNTBttnOf)
                BCoulFormYNTEcarDeVis.InitParCoul(RefClr.BCoulFormYNTEcarDeVis)
                FCoulFormYNTEcarDeVis.InitParCoul(RefClr.FCoulFormYNTEcarDeVis)

                ' The CopOptionVow pair is written only in this block. YntFromAnt leaves it
                ' unchanged, so it comes from RefClr only when YntFromYnt is True.
                BCoulFormCopOptionVow.InitParCoul(RefClr.BCoulFormCopOptionVow)
                FCoulFormCopOptionVow.InitParCoul(RefClr.FCoulFormCopOptionVow)

            End If

            ' Writes the three Ytt pairs from RefClr's Ytt fields. YttFromAtt, the final block,
            ' overwrites them when it is also True.
            If YttFromYtt = True Then
                BCoulFormYTTLblCptAtt.InitParCoul(RefClr.BCoulFormYTTLblCptAtt)
                FCoulFormYTTLblCptAtt.InitParCoul(RefClr.FCoulFormYTTLblCptAtt)
                BCoulFormYTTVisShared.InitParCoul(RefClr.BCoulFormYTTVisShared)
                FCoulFormYTTVisShared.InitParCoul(RefClr.FCoulFormYTTVisShared)
                BCoulFormYTTLibreVis.InitParCoul(RefClr.BCoulFormYTTLibreVis)
                FCoulFormYTTLibreVis.InitParCoul(RefClr.FCoulFormYTTLibreVis)
            End If

            ' Crossed blocks start here, after every straight copy, so each one overrides the
            ' straight copy into the same family. For example, with AllFromAll and AllFromYll both
            ' True, All's BttnPass pair ends up written from RefClr's Yll BttnPass. All's
            ' BttnFiltré pair keeps the value written from RefClr's All BttnFiltré, because this
            ' block does not touch it.
            If AllFromYll = True Then
                BCoulFormAll.InitParCoul(RefClr.BCoulFormYll)
                FCoulFormAll.InitParCoul(RefClr.FCoulFormYll)
                BCoulFormAllLblOTT.InitParCoul(RefClr.BCoulFormYllLblOTT)
                FCoulFormAllLblOTT.InitParCoul(RefClr.FCoulFormYllLblOTT)
                ' Yll's PrsPrime feeds All's PrsSecon, not All's PrsPrime. All's PrsPrime pair is
                ' left as it was before this block.
                BCoulFormAllPrsSecon.InitParCoul(RefClr.BCoulFormYllPrsPrime)
                FCoulFormAllPrsSecon.InitParCoul(RefClr.FCoulFormYllPrsPrime)
                BCoulFormAllBttnLLibre.InitParCoul(RefClr.BCoulFormYllBttnLLibre)
                FCoulFormAllBttnLLibre.InitParCoul(RefClr.FCoulFormYllBttnLLibre)
                BCoulFormAllBttnBloqué.InitParCoul(RefClr.BCoulFormYllBttnBloqué)
                FCoulFormAllBttnBloqué.InitParCoul(RefClr.FCoulFormYllBttnBloqué)
                BCoulFormAllBttnPass.InitParCoul(RefClr.BCoulFormYllBttnPass)
                FCoulFormAllBttnPass.InitParCoul(RefClr.FCoulFormYllBttnPass)
                BCoulFormAllBttnZoneSel.InitParCoul(RefClr.BCoulFormYllBttnZoneSel)
                FCoulFormAllBttnZoneSel.InitParCoul(RefClr.FCoulFormYllBttnZoneSel)
                BCoulFormAllBttnZoneSol.InitParCoul(RefClr.BCoulFormYllBttnZoneSol)
                FCoulFormAllBttnZoneSol.InitParCoul(RefClr.FCoulFormYllBttnZoneSol)
                BCoulFormAllLbl.InitParCoul(RefClr.BCoulFormYllLbl)
                FCoulFormAllLbl.InitParCoul(RefClr.FCoulFormYllLbl)
                BCoulFormLLaPanelCons.InitParCoul(RefClr.BCoulFormLLyPanelCons)
                FCoulFormLLaPanelCons.InitParCoul(RefClr.FCoulFormLLyPanelCons)
            End If

            ' Writes all eighteen Ant fields from RefClr's Ynt fields, replacing anything
            ' AntFromAnt wrote. RefClr's CopOptionVow pair is not read here.
            If AntFromYnt = True Then
                BCoulFormANTExced.InitParCoul(RefClr.BCoulFormYNTExced)
                FCoulFormANTExced.InitParCoul(RefClr.FCoulFormYNTExced)
                BCoulFormANTPourv.InitParCoul(RefClr.BCoulFormYNTPourv)
                FCoulFormANTPourv.InitParCoul(RefClr.FCoulFormYNTPourv)
                BCoulFormANTBttnRes.InitParCoul(RefClr.BCoulFormYNTBttnRes)
                FCoulFormANTBttnRes.InitParCoul(RefClr.FCoulFormYNTBttnRes)
                BCoulFormANTBttnPre.InitParCoul(RefClr.BCoulFormYNTBttnPre)
                FCoulFormANTBttnPre.InitParCoul(RefClr.FCoulFormYNTBttnPre)
                BCoulFormANTBttnNom.InitParCoul(RefClr.BCoulFormYNTBttnNom)
                FCoulFormANTBttnNom.InitParCoul(RefClr.FCoulFormYNTBttnNom)
                BCoulFormANTRenfort.InitParCoul(RefClr.BCoulFormYNTRenfort)
                FCoulFormANTRenfort.InitParCoul(RefClr.FCoulFormYNTRenfort)
                BCoulFormANTBttnOn.InitParCoul(RefClr.BCoulFormYNTBttnOn)
                FCoulFormANTBttnOn.InitParCoul(RefClr.FCoulFormYNTBttnOn)
                BCoulFormANTBttnOf.InitParCoul(RefClr.BCoulFormYNTBttnOf)
                FCoulFormANTBttnOf.InitParCoul(RefClr.FCoulFormYNTBttnOf)
                BCoulFormANTEcarDeVis.InitParCoul(RefClr.BCoulFormYNTEcarDeVis)
                FCoulFormANTEcarDeVis.InitParCoul(RefClr.FCoulFormYNTEcarDeVis)
            End If

            ' Writes the six Att fields from RefClr's Ytt fields, after AttFromAtt, so this block
            ' decides the result when both flags are True.
            If AttFromYtt = True Then
                BCoulFormATTLblCptAtt.InitParCoul(RefClr.BCoulFormYTTLblCptAtt)
                FCoulFormATTLblCptAtt.InitParCoul(RefClr.FCoulFormYTTLblCptAtt)
                BCoulFormATTVisShared.InitParCoul(RefClr.BCoulFormYTTVisShared)
                FCoulFormATTVisShared.InitParCoul(RefClr.FCoulFormYTTVisShared)
                BCoulFormATTLibreVis.InitParCoul(RefClr.BCoulFormYTTLibreVis)
                FCoulFormATTLibreVis.InitParCoul(RefClr.FCoulFormYTTLibreVis)
            End If

            ' Writes the ten Yll pairs from RefClr's All fields. Suppose RefClr is the same
            ' variable as the instance and AllFromYll was also True. Then the All fields read here
            ' were rewritten from Yll just above, and Yll receives its own earlier values back, so
            ' the two families are not exchanged.
            If YllFromAll = True Then
                BCoulFormYll.InitParCoul(RefClr.BCoulFormAll)
                FCoulFormYll.InitParCoul(RefClr.FCoulFormAll)
                BCoulFormYllLblOTT.InitParCoul(RefClr.BCoulFormAllLblOTT)
                FCoulFormYllLblOTT.InitParCoul(RefClr.FCoulFormAllLblOTT)
                ' This mirrors the PrsSecon mapping above: All's PrsSecon feeds Yll's PrsPrime.
                ' Take an aliased call with both All and Yll crossed flags True: Yll's PrsPrime
                ' goes to All's PrsSecon and then straight back, so neither field ends up holding
                ' All's former PrsSecon value.
                BCoulFormYllPrsPrime.InitParCoul(RefClr.BCoulFormAllPrsSecon)
                FCoulFormYllPrsPrime.InitParCoul(RefClr.FCoulFormAllPrsSecon)
                BCoulFormYllBttnLLibre.InitParCoul(RefClr.BCoulFormAllBttnLLibre)
                FCoulFormYllBttnLLibre.InitParCoul(RefClr.FCoulFormAllBttnLLibre)
                BCoulFormYllBttnBloqué.InitParCoul(RefClr.BCoulFormAllBttnBloqué)
                FCoulFormYllBttnBloqué.InitParCoul(RefClr.FCoulFormAllBttnBloqué)
                BCoulFormYllBttnPass.InitParCoul(RefClr.BCoulFormAllBttnPass)
                FCoulFormYllBttnPass.InitParCoul(RefClr.FCoulFormAllBttnPass)
                BCoulFormYllBttnZoneSel.InitParCoul(RefClr.BCoulFormAllBttnZoneSel)
                FCoulFormYllBttnZoneSel.InitParCoul(RefClr.FCoulFormAllBttnZoneSel)
                BCoulFormYllBttnZoneSol.InitParCoul(RefClr.BCoulFormAllBttnZoneSol)
                FCoulFormYllBttnZoneSol.InitParCoul(RefClr.FCoulFormAllBttnZoneSol)
                BCoulFormYllLbl.InitParCoul(RefClr.BCoulFormAllLbl)
                FCoulFormYllLbl.InitParCoul(RefClr.FCoulFormAllLbl)
                BCoulFormLLyPanelCons.InitParCoul(RefClr.BCoulFormLLaPanelCons)
                FCoulFormLLyPanelCons.InitParCoul(RefClr.FCoulFormLLaPanelCons)
            End If

            ' Writes the eighteen Ynt fields from RefClr's Ant fields. This replaces anything
            ' YntFromYnt wrote to them, but leaves the CopOptionVow pair alone.
            If YntFromAnt = True Then
                BCoulFormYNTExced.InitParCoul(RefClr.BCoulFormANTExced)
                FCoulFormYNTExced.InitParCoul(RefClr.FCoulFormANTExced)
                BCoulFormYNTPourv.InitParCoul(RefClr.BCoulFormANTPourv)
                FCoulFormYNTPourv.InitParCoul(RefClr.FCoulFormANTPourv)
                BCoulFormYNTBttnRes.InitParCoul(RefClr.BCoulFormANTBttnRes)
                FCoulFormYNTBttnRes.InitParCoul(RefClr.FCoulFormANTBttnRes)
                BCoulFormYNTBttnPre.InitParCoul(RefClr.BCoulFormANTBttnPre)
                FCoulFormYNTBttnPre.InitParCoul(RefClr.FCoulFormANTBttnPre)
                BCoulFormYNTBttnNom.InitParCoul(RefClr.BCoulFormANTBttnNom)
                FCoulFormYNTBttnNom.InitParCoul(RefClr.FCoulFormANTBttnNom)
                BCoulFormYNTRenfort.InitParCoul(RefClr.BCoulFormANTRenfort)
                FCoulFormYNTRenfort.InitParCoul(RefClr.FCoulFormANTRenfort)
                BCoulFormYNTBttnOn.InitParCoul(RefClr.BCoulFormANTBttnOn)
                FCoulFormYNTBttnOn.InitParCoul(RefClr.FCoulFormANTBttnOn)
                BCoulFormYNTBttnOf.InitParCoul(RefClr.BCoulFormANTBttnOf)
                FCoulFormYNTBttnOf.InitParCoul(RefClr.FCoulFormANTBttnOf)
                BCoulFormYNTEcarDeVis.InitParCoul(RefClr.BCoulFormANTEcarDeVis)
                FCoulFormYNTEcarDeVis.InitParCoul(RefClr.FCoulFormANTEcarDeVis)
            End If

            ' This is the last block of Init_From, so the Ytt fields it writes from RefClr's Att
            ' fields are final for the call. When RefClr is the instance itself and AttFromYtt was
            ' also True, these Att sources already hold the Ytt values.
            If YttFromAtt = True Then
                BCoulFormYTTLblCptAtt.InitParCoul(RefClr.BCoulFormATTLblCptAtt)
                FCoulFormYTTLblCptAtt.InitParCoul(RefClr.FCoulFormATTLblCptAtt)
                BCoulFormYTTVisShared.InitParCoul(RefClr.BCoulFormATTVisShared)
                FCoulFormYTTVisShared.InitParCoul(RefClr.FCoulFormATTVisShared)
                BCoulFormYTTLibreVis.InitParCoul(RefClr.BCoulFormATTLibreVis)
                FCoulFormYTTLibreVis.InitParCoul(RefClr.FCoulFormATTLibreVis)
            End If

        End Sub

    End Structure
#End Region

#End Region

End Module
