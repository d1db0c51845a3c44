' Declares, inside the CBase module, the fields of Stc_Clr: a named record that holds Stc_Coul
' values grouped by screen area. The head of the record is one fixed-length string and three
' Integers. Every member after those is a Stc_Coul, and most come in pairs whose names differ only
' by a B or F prefix. Many groups appear twice, marked ModA/ModY, A/Y, ANT/YNT or ATT/YTT, and
' these line up field for field in some places but not all. The VBFixedString attribute only has
' effect in Visual Basic record I/O (FilePut, FileGet) and Len, where declaration order and sizes
' fix each record's byte layout.
Partial Module CBase

    Partial Public Structure Stc_Clr
        ''' <summary>
        ''' In memory NomClr is an ordinary String of any length. Only FilePut pads it with spaces
        ''' or cuts it to 19 characters. A 12-character name therefore reads back from a file with 7
        ''' trailing spaces, and a 25-character name reads back as its first 19 characters.
        ''' </summary>
        <VBFixedString(19)> Public NomClr As String
        ''' <summary>
        ''' An Integer takes four bytes in a FilePut record. IdLst sits at a fixed offset right
        ''' after the 19-character name, whatever value it holds.
        ''' </summary>
        Public IdLst As Integer
        ''' <summary>
        ''' Inutile1 and Inutile2 still take two Integer slots, eight bytes in a FilePut record,
        ''' ahead of the first Stc_Coul. Removing them, or inserting a field here, shifts the offset
        ''' of every later member and misreads records already written with the old order.
        ''' </summary>
        Public Inutile1 As Integer
        Public Inutile2 As Integer

        ''' <summary>
        ''' First ModA block of six B/F pairs: the base pair, then LblDep, PanelDep, LblVac, Suffis
        ''' and Anomalie. The ModY block that follows repeats exactly these six suffixes in the same
        ''' order.
        ''' </summary>
        Public BCoulFormDgtModA As Stc_Coul
        Public FCoulFormDgtModA As Stc_Coul
        Public BCoulFormDgtModALblDep As Stc_Coul
        Public FCoulFormDgtModALblDep As Stc_Coul
        Public BCoulFormDgtModAPanelDep As Stc_Coul
        Public FCoulFormDgtModAPanelDep As Stc_Coul
        Public BCoulFormDgtModALblVac As Stc_Coul
        Public FCoulFormDgtModALblVac As Stc_Coul
        Public BCoulFormDgtModASuffis As Stc_Coul
        Public FCoulFormDgtModASuffis As Stc_Coul
        Public BCoulFormDgtModAAnomalie As Stc_Coul
        Public FCoulFormDgtModAAnomalie As Stc_Coul

        Public BCoulFormDgtModY As Stc_Coul
        Public FCoulFormDgtModY As Stc_Coul
        Public BCoulFormDgtModYLblDep As Stc_Coul
        Public FCoulFormDgtModYLblDep As Stc_Coul
        Public BCoulFormDgtModYPanelDep As Stc_Coul
        Public FCoulFormDgtModYPanelDep As Stc_Coul
        Public BCoulFormDgtModYLblVac As Stc_Coul
        Public FCoulFormDgtModYLblVac As Stc_Coul
        Public BCoulFormDgtModYSuffis As Stc_Coul
        Public FCoulFormDgtModYSuffis As Stc_Coul
        Public BCoulFormDgtModYAnomalie As Stc_Coul
        Public FCoulFormDgtModYAnomalie As Stc_Coul

        ''' <summary>
        ''' Two B members with no F partner. The Ok and Nk variants differ only in suffix.
        ''' </summary>
        Public BCoulLblVowOk As Stc_Coul
        Public BCoulLblVowNk As Stc_Coul

        ''' <summary>
        ''' Gnt groups are two pairs each, base and Panel, and match one-for-one between ModA and
        ''' ModY.
        ''' </summary>
        Public BCoulFormGntModA As Stc_Coul
        Public FCoulFormGntModA As Stc_Coul
        Public BCoulFormGntModAPanel As Stc_Coul
        Public FCoulFormGntModAPanel As Stc_Coul

        Public BCoulFormGntModY As Stc_Coul
        Public FCoulFormGntModY As Stc_Coul
        Public BCoulFormGntModYPanel As Stc_Coul
        Public FCoulFormGntModYPanel As Stc_Coul

        ''' <summary>
        ''' VacModA block has eight B/F pairs plus one lone F member. The ModY block below repeats
        ''' the same suffixes in the same order, including the lone F.
        ''' </summary>
        Public BCoulFormVacModA As Stc_Coul
        Public FCoulFormVacModA As Stc_Coul
        Public BCoulFormVacModAPanelDep As Stc_Coul
        Public FCoulFormVacModAPanelDep As Stc_Coul
        Public BCoulFormVacModAPanelDebFin As Stc_Coul
        Public FCoulFormVacModAPanelDebFin As Stc_Coul
        Public BCoulFormVacModAPanelRepoQuot As Stc_Coul
        Public FCoulFormVacModAPanelRepoQuot As Stc_Coul
        Public BCoulFormVacModAPanelAlter As Stc_Coul
        Public FCoulFormVacModAPanelAlter As Stc_Coul
        Public BCoulFormVacModAPanelHrDetail As Stc_Coul
        Public FCoulFormVacModAPanelHrDetail As Stc_Coul
        ''' <summary>
        ''' Has no B counterpart, unlike the fields around it. Code that walks the B/F pairs in step
        ''' must treat this member on its own.
        ''' </summary>
        Public FCoulFormVacModALblHrDetail As Stc_Coul
        Public BCoulFormVacModAJmoins As Stc_Coul
        Public FCoulFormVacModAJmoins As Stc_Coul
        Public BCoulFormVacModAJplus As Stc_Coul
        Public FCoulFormVacModAJplus As Stc_Coul
        Public BCoulFormVacModAPanelDurEtCren As Stc_Coul
        Public FCoulFormVacModAPanelDurEtCren As Stc_Coul

        Public BCoulFormVacModY As Stc_Coul
        Public FCoulFormVacModY As Stc_Coul
        Public BCoulFormVacModYPanelDep As Stc_Coul
        Public FCoulFormVacModYPanelDep As Stc_Coul
        Public BCoulFormVacModYPanelDebFin As Stc_Coul
        Public FCoulFormVacModYPanelDebFin As Stc_Coul
        Public BCoulFormVacModYPanelRepoQuot As Stc_Coul
        Public FCoulFormVacModYPanelRepoQuot As Stc_Coul
        Public BCoulFormVacModYPanelAlter As Stc_Coul
        Public FCoulFormVacModYPanelAlter As Stc_Coul
        Public BCoulFormVacModYPanelHrDetail As Stc_Coul
        Public FCoulFormVacModYPanelHrDetail As Stc_Coul
        Public FCoulFormVacModYLblHrDetail As Stc_Coul
        Public BCoulFormVacModYJmoins As Stc_Coul
        Public FCoulFormVacModYJmoins As Stc_Coul
        Public BCoulFormVacModYJplus As Stc_Coul
        Public FCoulFormVacModYJplus As Stc_Coul
        Public BCoulFormVacModYPanelDurEtCren As Stc_Coul
        Public FCoulFormVacModYPanelDurEtCren As Stc_Coul

        ''' <summary>
        ''' Par3Panels is declared after Par4 rather than next to Par3, so declaration order does
        ''' not follow the numbering.
        ''' </summary>
        Public BCoulFormPar1 As Stc_Coul
        Public FCoulFormPar1 As Stc_Coul
        Public BCoulFormPar2 As Stc_Coul
        Public FCoulFormPar2 As Stc_Coul
        Public BCoulFormPar3 As Stc_Coul
        Public FCoulFormPar3 As Stc_Coul
        Public BCoulFormPar4 As Stc_Coul
        Public FCoulFormPar4 As Stc_Coul
        Public BCoulFormPar3Panels As Stc_Coul
        Public FCoulFormPar3Panels As Stc_Coul

        ''' <summary>
        ''' CopModA block has thirteen B/F pairs: the base pair, seven Max/Cren/Vac/Cycle pairs, and
        ''' Panel1 to Panel4.
        ''' </summary>
        Public BCoulFormCopModA As Stc_Coul
        Public FCoulFormCopModA As Stc_Coul
        Public BCoulFormCopModAMaxEtMinHeb As Stc_Coul
        Public FCoulFormCopModAMaxEtMinHeb As Stc_Coul
        Public BCoulFormCopModAMaxHrConsec As Stc_Coul
        Public FCoulFormCopModAMaxHrConsec As Stc_Coul
        Public BCoulFormCopModAMaxDeTouVa As Stc_Coul
        Public FCoulFormCopModAMaxDeTouVa As Stc_Coul
        Public BCoulFormCopModACrenCons As Stc_Coul
        Public FCoulFormCopModACrenCons As Stc_Coul
        Public BCoulFormCopModAMaxDeWET As Stc_Coul
        Public FCoulFormCopModAMaxDeWET As Stc_Coul
        Public BCoulFormCopModAMaxDeWECT As Stc_Coul
        Public FCoulFormCopModAMaxDeWECT As Stc_Coul
        Public BCoulFormCopModAVacADispo As Stc_Coul
        Public FCoulFormCopModAVacADispo As Stc_Coul
        Public BCoulFormCopModACyclePartiel As Stc_Coul
        Public FCoulFormCopModACyclePartiel As Stc_Coul
        Public BCoulFormCopModAPanel1 As Stc_Coul
        Public FCoulFormCopModAPanel1 As Stc_Coul
        Public BCoulFormCopModAPanel2 As Stc_Coul
        Public FCoulFormCopModAPanel2 As Stc_Coul
        Public BCoulFormCopModAPanel3 As Stc_Coul
        Public FCoulFormCopModAPanel3 As Stc_Coul
        Public BCoulFormCopModAPanel4 As Stc_Coul
        Public FCoulFormCopModAPanel4 As Stc_Coul

        ''' <summary>
        ''' CopModY block has fourteen pairs, one more than CopModA, so the two blocks are not
        ''' one-for-one.
        ''' </summary>
        Public BCoulFormCopModY As Stc_Coul
        Public FCoulFormCopModY As Stc_Coul
        Public BCoulFormCopModYMaxEtMinHeb As Stc_Coul
        Public FCoulFormCopModYMaxEtMinHeb As Stc_Coul
        Public BCoulFormCopModYMaxHrConsec As Stc_Coul
        Public FCoulFormCopModYMaxHrConsec As Stc_Coul
        Public BCoulFormCopModYMaxDeTouVa As Stc_Coul
        Public FCoulFormCopModYMaxDeTouVa As Stc_Coul
        Public BCoulFormCopModYCrenCons As Stc_Coul
        Public FCoulFormCopModYCrenCons As Stc_Coul
        Public BCoulFormCopModYMaxDeWET As Stc_Coul
        Public FCoulFormCopModYMaxDeWET As Stc_Coul
        Public BCoulFormCopModYMaxDeWECT As Stc_Coul
        Public FCoulFormCopModYMaxDeWECT As Stc_Coul
        ''' <summary>
        ''' This MaxDeWELC pair exists only on the ModY side; the CopModA block has no matching
        ''' member.
        ''' </summary>
        Public BCoulFormCopModYMaxDeWELC As Stc_Coul
        Public FCoulFormCopModYMaxDeWELC As Stc_Coul
        Public BCoulFormCopModYVacADispo As Stc_Coul
        Public FCoulFormCopModYVacADispo As Stc_Coul
        Public BCoulFormCopModYCyclePartiel As Stc_Coul
        Public FCoulFormCopModYCyclePartiel As Stc_Coul
        Public BCoulFormCopModYPanel1 As Stc_Coul
        Public FCoulFormCopModYPanel1 As Stc_Coul
        Public BCoulFormCopModYPanel2 As Stc_Coul
        Public FCoulFormCopModYPanel2 As Stc_Coul
        Public BCoulFormCopModYPanel3 As Stc_Coul
        Public FCoulFormCopModYPanel3 As Stc_Coul
        Public BCoulFormCopModYPanel4 As Stc_Coul
        Public FCoulFormCopModYPanel4 As Stc_Coul

        ''' <summary>
        ''' Three B/F pairs distinguished only by the Good, MiGood and NoGood suffixes.
        ''' </summary>
        Public BCoulOptInfo_Good As Stc_Coul
        Public FCoulOptInfo_Good As Stc_Coul
        Public BCoulOptInfo_MiGood As Stc_Coul
        Public FCoulOptInfo_MiGood As Stc_Coul
        Public BCoulOptInfo_NoGood As Stc_Coul
        Public FCoulOptInfo_NoGood As Stc_Coul

        ''' <summary>
        ''' All block: thirteen B/F pairs for the base, labels, Prs and Bttn variants, then three
        ''' LLcAnnexe members and a closing Lbl pair.
        ''' </summary>
        Public BCoulFormAll As Stc_Coul
        Public FCoulFormAll As Stc_Coul
        Public BCoulFormAllLblOTT As Stc_Coul
        Public FCoulFormAllLblOTT As Stc_Coul
        Public BCoulFormAllPrsSecon As Stc_Coul
        Public FCoulFormAllPrsSecon As Stc_Coul
        Public BCoulFormAllPrsPrime As Stc_Coul
        Public FCoulFormAllPrsPrime As Stc_Coul
        Public BCoulFormAllBttnLLibre As Stc_Coul
        Public FCoulFormAllBttnLLibre As Stc_Coul
        ''' <summary>
        ''' Bloqué and the later Filtré contain accented letters. They are valid Visual Basic
        ''' identifiers, but every reference must spell the accent exactly.
        ''' </summary>
        Public BCoulFormAllBttnBloqué As Stc_Coul
        Public FCoulFormAllBttnBloqué As Stc_Coul
        Public BCoulFormAllBttnPass As Stc_Coul
        Public FCoulFormAllBttnPass As Stc_Coul
        Public BCoulFormAllBttnZoneSel As Stc_Coul
        Public FCoulFormAllBttnZoneSel As Stc_Coul
        Public BCoulFormAllBttnZoneSol As Stc_Coul
        Public FCoulFormAllBttnZoneSol As Stc_Coul
        Public BCoulFormAllBttnFiltré As Stc_Coul
        Public FCoulFormAllBttnFiltré As Stc_Coul
        Public BCoulFormAllBttnForced As Stc_Coul
        Public FCoulFormAllBttnForced As Stc_Coul
        Public BCoulFormAllBttnExterne As Stc_Coul
        Public FCoulFormAllBttnExterne As Stc_Coul
        Public BCoulFormAllBttnIndispo As Stc_Coul
        Public FCoulFormAllBttnIndispo As Stc_Coul
        ''' <summary>
        ''' Two B members share the single FCoulLLcAnnexe on the next lines, so Pos and Neg differ
        ''' only in their B value.
        ''' </summary>
        Public BCoulLLcAnnexePos As Stc_Coul
        Public BCoulLLcAnnexeNeg As Stc_Coul
        Public FCoulLLcAnnexe As Stc_Coul
        Public BCoulFormAllLbl As Stc_Coul
        Public FCoulFormAllLbl As Stc_Coul

        ''' <summary>
        ''' Yll block mirrors only part of the All block. It has no PrsSecon, BttnFiltré,
        ''' BttnForced, BttnExterne or BttnIndispo pairs, and it ends with LblJrs members instead of
        ''' LLcAnnexe ones.
        ''' </summary>
        Public BCoulFormYll As Stc_Coul
        Public FCoulFormYll As Stc_Coul
        Public BCoulFormYllLblOTT As Stc_Coul
        Public FCoulFormYllLblOTT As Stc_Coul
        Public BCoulFormYllPrsPrime As Stc_Coul
        Public FCoulFormYllPrsPrime As Stc_Coul
        Public BCoulFormYllBttnLLibre As Stc_Coul
        Public FCoulFormYllBttnLLibre As Stc_Coul
        Public BCoulFormYllBttnBloqué As Stc_Coul
        Public FCoulFormYllBttnBloqué As Stc_Coul
        Public BCoulFormYllBttnPass As Stc_Coul
        Public FCoulFormYllBttnPass As Stc_Coul
        Public BCoulFormYllBttnZoneSel As Stc_Coul
        Public FCoulFormYllBttnZoneSel As Stc_Coul
        Public BCoulFormYllBttnZoneSol As Stc_Coul
        Public FCoulFormYllBttnZoneSol As Stc_Coul
        Public BCoulFormYllLbl As Stc_Coul
        Public FCoulFormYllLbl As Stc_Coul
        ''' <summary>
        ''' Same shape as the LLcAnnexe trio: two B members, Ok and Nk, sharing one F member.
        ''' </summary>
        Public BCoulLblJrsOk As Stc_Coul
        Public BCoulLblJrsNk As Stc_Coul
        Public FCoulLblJrs As Stc_Coul

        ''' <summary>
        ''' ANT block has nine B/F pairs in the order Exced, Pourv, BttnRes, BttnPre, BttnNom,
        ''' Renfort, BttnOn, BttnOf, EcarDeVis.
        ''' </summary>
        Public BCoulFormANTExced As Stc_Coul
        Public FCoulFormANTExced As Stc_Coul
        Public BCoulFormANTPourv As Stc_Coul
        Public FCoulFormANTPourv As Stc_Coul
        Public BCoulFormANTBttnRes As Stc_Coul
        Public FCoulFormANTBttnRes As Stc_Coul
        Public BCoulFormANTBttnPre As Stc_Coul
        Public FCoulFormANTBttnPre As Stc_Coul
        Public BCoulFormANTBttnNom As Stc_Coul
        Public FCoulFormANTBttnNom As Stc_Coul
        Public BCoulFormANTRenfort As Stc_Coul
        Public FCoulFormANTRenfort As Stc_Coul
        Public BCoulFormANTBttnOn As Stc_Coul
        Public FCoulFormANTBttnOn As Stc_Coul
        Public BCoulFormANTBttnOf As Stc_Coul
        Public FCoulFormANTBttnOf As Stc_Coul
        Public BCoulFormANTEcarDeVis As Stc_Coul
        Public FCoulFormANTEcarDeVis As Stc_Coul

        ''' <summary>
        ''' YNT block uses the same nine suffixes as ANT. Its first three pairs appear here and the
        ''' rest follow the CopOptionVow pair.
        ''' </summary>
        Public BCoulFormYNTExced As Stc_Coul
        Public FCoulFormYNTExced As Stc_Coul
        Public BCoulFormYNTPourv As Stc_Coul
        Public FCoulFormYNTPourv As Stc_Coul
        Public BCoulFormYNTBttnRes As Stc_Coul
        Public FCoulFormYNTBttnRes As Stc_Coul

        ''' <summary>
        ''' This CopOptionVow pair sits between YNT members, so a member count or offset taken over
        ''' the YNT group includes it.
        ''' </summary>
        Public BCoulFormCopOptionVow As Stc_Coul
        Public FCoulFormCopOptionVow As Stc_Coul
        Public BCoulFormYNTBttnPre As Stc_Coul
        Public FCoulFormYNTBttnPre As Stc_Coul
        Public BCoulFormYNTBttnNom As Stc_Coul
        Public FCoulFormYNTBttnNom As Stc_Coul
        Public BCoulFormYNTRenfort As Stc_Coul
        Public FCoulFormYNTRenfort As Stc_Coul
        Public BCoulFormYNTBttnOn As Stc_Coul
        Public FCoulFormYNTBttnOn As Stc_Coul
        Public BCoulFormYNTBttnOf As Stc_Coul
        Public FCoulFormYNTBttnOf As Stc_Coul
        Public BCoulFormYNTEcarDeVis As Stc_Coul
        Public FCoulFormYNTEcarDeVis As Stc_Coul

        ''' <summary>
        ''' ATT and YTT blocks each have three pairs, LblCptAtt, VisShared and LibreVis, matching in
        ''' order.
        ''' </summary>
        Public BCoulFormATTLblCptAtt As Stc_Coul
        Public FCoulFormATTLblCptAtt As Stc_Coul
        Public BCoulFormATTVisShared As Stc_Coul
        Public FCoulFormATTVisShared As Stc_Coul
        Public BCoulFormATTLibreVis As Stc_Coul
        Public FCoulFormATTLibreVis As Stc_Coul

        Public BCoulFormYTTLblCptAtt As Stc_Coul
        Public FCoulFormYTTLblCptAtt As Stc_Coul
        Public BCoulFormYTTVisShared As Stc_Coul
        Public FCoulFormYTTVisShared As Stc_Coul
        Public BCoulFormYTTLibreVis As Stc_Coul
        Public FCoulFormYTTLibreVis As Stc_Coul

        ''' <summary>
        ''' One Panel pair for LLa and one for LLy.
        ''' </summary>
        Public BCoulFormLLaPanelCons As Stc_Coul
        Public FCoulFormLLaPanelCons As Stc_Coul
        Public BCoulFormLLyPanelCons As Stc_Coul
        Public FCoulFormLLyPanelCons As Stc_Coul

        ''' <summary>
        ''' Three B members, Compt, Regle and Attri, then a single F member with a different suffix,
        ''' Comm. They do not form B/F pairs.
        ''' </summary>
        Public BCoulControl_Compt As Stc_Coul
        Public BCoulControl_Regle As Stc_Coul
        Public BCoulControl_Attri As Stc_Coul
        Public FCoulControl_Comm As Stc_Coul

        ''' <summary>
        ''' Only B members for the Ok and NOk states of Prs.
        ''' </summary>
        Public BCoulPrs_Ok As Stc_Coul
        Public BCoulPrs_NOk As Stc_Coul

        ''' <summary>
        ''' Last member and a lone B. A member added after it leaves every existing field's record
        ''' offset unchanged, while one inserted earlier moves all that follow.
        ''' </summary>
        Public BCoulTBarExpress As Stc_Coul

    End Structure


End Module
