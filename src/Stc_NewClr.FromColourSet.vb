' Builds a new-style colour set from an existing Stc_Clr record, with Init copying field by field
' and AuxNormes trimming the name afterwards. The name is trimmed of spaces and the two plain
' fields are assigned as they are. Every other field is set by calling InitParCoul on it and
' passing the field of RefOrig that has the same name. The B-prefixed and F-prefixed fields mostly
' come in pairs, in Model A and Model Y variants for each form family. Init assigns only the
' fields it names, so any other field of Stc_NewClr keeps whatever value it held before the call.
Option Explicit On
Option Strict On

Partial Module CBase
    Partial Structure Stc_NewClr

#Region "Methodes d'instance "

        ''' <summary>
        ''' Takes RefOrig ByRef but only reads from it, so the caller's variable is left as it was.
        ''' Each destination field is set through its own InitParCoul, so the structure's fields
        ''' change in place. A field added to Stc_Clr and Stc_NewClr is not carried over until a
        ''' matching line is added here. RefOrig.NomClr must not be Nothing, because Trim is called
        ''' on it before anything else is copied.
        ''' </summary>
        Sub Init(ByRef RefOrig As Stc_Clr)
            'Propriétés...

            'Données

            NomClr = RefOrig.NomClr.Trim(" "c)
            ' Only the space character is stripped from the name, and only at its two ends. For
            ' example, "  Bleu  " becomes "Bleu", but a tab at either end is kept, because Trim
            ' here is given only ' '.
            Inutile1 = RefOrig.Inutile1
            ' Both plain fields are assigned directly, with no InitParCoul call, so they get the
            ' source values unchanged.
            Inutile2 = RefOrig.Inutile2

            'La couleur dans un format de fichier INI,
            'ça sera plus pratique pour l'effacement multiple

            'Format Form Rentré Saisie Modif Base
            'ou plus uniquement RentréModifié
            'ou plus uniquement Rentré

            BCoulFormDgtModA.InitParCoul(RefOrig.BCoulFormDgtModA)
            ' Each destination field gets the source field of the same name. The Model A group
            ' here has six B/F pairs: base, LblDep, PanelDep, LblVac, Suffis and Anomalie.
            FCoulFormDgtModA.InitParCoul(RefOrig.FCoulFormDgtModA)
            BCoulFormDgtModALblDep.InitParCoul(RefOrig.BCoulFormDgtModALblDep)
            FCoulFormDgtModALblDep.InitParCoul(RefOrig.FCoulFormDgtModALblDep)
            BCoulFormDgtModAPanelDep.InitParCoul(RefOrig.BCoulFormDgtModAPanelDep)
            FCoulFormDgtModAPanelDep.InitParCoul(RefOrig.FCoulFormDgtModAPanelDep)
            BCoulFormDgtModALblVac.InitParCoul(RefOrig.BCoulFormDgtModALblVac)
            FCoulFormDgtModALblVac.InitParCoul(RefOrig.FCoulFormDgtModALblVac)
            BCoulFormDgtModASuffis.InitParCoul(RefOrig.BCoulFormDgtModASuffis)
            FCoulFormDgtModASuffis.InitParCoul(RefOrig.FCoulFormDgtModASuffis)
            BCoulFormDgtModAAnomalie.InitParCoul(RefOrig.BCoulFormDgtModAAnomalie)
            FCoulFormDgtModAAnomalie.InitParCoul(RefOrig.FCoulFormDgtModAAnomalie)
            ' The Model Y group repeats the Model A sequence just above with the same six
            ' sub-parts, so a change to one model's layout usually needs the mirror change here.
            BCoulFormDgtModY.InitParCoul(RefOrig.BCoulFormDgtModY)
            FCoulFormDgtModY.InitParCoul(RefOrig.FCoulFormDgtModY)
            BCoulFormDgtModYLblDep.InitParCoul(RefOrig.BCoulFormDgtModYLblDep)
            FCoulFormDgtModYLblDep.InitParCoul(RefOrig.FCoulFormDgtModYLblDep)
            BCoulFormDgtModYPanelDep.InitParCoul(RefOrig.BCoulFormDgtModYPanelDep)
            FCoulFormDgtModYPanelDep.InitParCoul(RefOrig.FCoulFormDgtModYPanelDep)
            BCoulFormDgtModYLblVac.InitParCoul(RefOrig.BCoulFormDgtModYLblVac)
            FCoulFormDgtModYLblVac.InitParCoul(RefOrig.FCoulFormDgtModYLblVac)
            BCoulFormDgtModYSuffis.InitParCoul(RefOrig.BCoulFormDgtModYSuffis)
            FCoulFormDgtModYSuffis.InitParCoul(RefOrig.FCoulFormDgtModYSuffis)
            BCoulFormDgtModYAnomalie.InitParCoul(RefOrig.BCoulFormDgtModYAnomalie)
            FCoulFormDgtModYAnomalie.InitParCoul(RefOrig.FCoulFormDgtModYAnomalie)

            ' Only the B side is set for the Ok and Nk states of LblVow, and no F counterpart is
            ' initialised here.
            BCoulLblVowOk.InitParCoul(RefOrig.BCoulLblVowOk)
            BCoulLblVowNk.InitParCoul(RefOrig.BCoulLblVowNk)

            BCoulFormGntModA.InitParCoul(RefOrig.BCoulFormGntModA)
            ' Gnt colours are copied as a base pair plus a Panel pair for each model, and Model A
            ' is done before Model Y.
            FCoulFormGntModA.InitParCoul(RefOrig.FCoulFormGntModA)

            BCoulFormGntModAPanel.InitParCoul(RefOrig.BCoulFormGntModAPanel)
            FCoulFormGntModAPanel.InitParCoul(RefOrig.FCoulFormGntModAPanel)
            BCoulFormGntModY.InitParCoul(RefOrig.BCoulFormGntModY)
            FCoulFormGntModY.InitParCoul(RefOrig.FCoulFormGntModY)
            BCoulFormGntModYPanel.InitParCoul(RefOrig.BCoulFormGntModYPanel)
            FCoulFormGntModYPanel.InitParCoul(RefOrig.FCoulFormGntModYPanel)

            'Couleurs de fiche vacation Modèle A

            BCoulFormVacModA.InitParCoul(RefOrig.BCoulFormVacModA)
            ' The Model A vacation group copies the base, PanelDep and PanelDebFin pairs, then the
            ' RepoQuot, Alter, HrDetail, Jplus/Jmoins and DurEtCren parts marked by the comments.
            FCoulFormVacModA.InitParCoul(RefOrig.FCoulFormVacModA)
            BCoulFormVacModAPanelDep.InitParCoul(RefOrig.BCoulFormVacModAPanelDep)
            FCoulFormVacModAPanelDep.InitParCoul(RefOrig.FCoulFormVacModAPanelDep)
            BCoulFormVacModAPanelDebFin.InitParCoul(RefOrig.BCoulFormVacModAPanelDebFin)
            FCoulFormVacModAPanelDebFin.InitParCoul(RefOrig.FCoulFormVacModAPanelDebFin)
            'Qutot
            BCoulFormVacModAPanelRepoQuot.InitParCoul(RefOrig.BCoulFormVacModAPanelRepoQuot)
            FCoulFormVacModAPanelRepoQuot.InitParCoul(RefOrig.FCoulFormVacModAPanelRepoQuot)
            'PanelAltern
            BCoulFormVacModAPanelAlter.InitParCoul(RefOrig.BCoulFormVacModAPanelAlter)
            FCoulFormVacModAPanelAlter.InitParCoul(RefOrig.FCoulFormVacModAPanelAlter)
            'PanelDétailHr
            BCoulFormVacModAPanelHrDetail.InitParCoul(RefOrig.BCoulFormVacModAPanelHrDetail)
            FCoulFormVacModAPanelHrDetail.InitParCoul(RefOrig.FCoulFormVacModAPanelHrDetail)
            ' LblHrDetail has only an F field, so it is copied on its own after the PanelHrDetail
            ' pair.
            FCoulFormVacModALblHrDetail.InitParCoul(RefOrig.FCoulFormVacModALblHrDetail)
            'PanelBornage
            BCoulFormVacModAJplus.InitParCoul(RefOrig.BCoulFormVacModAJplus)
            ' Jplus and Jmoins are two separate B/F pairs, each copied from the field of the same
            ' name in RefOrig.
            FCoulFormVacModAJplus.InitParCoul(RefOrig.FCoulFormVacModAJplus)
            BCoulFormVacModAJmoins.InitParCoul(RefOrig.BCoulFormVacModAJmoins)
            FCoulFormVacModAJmoins.InitParCoul(RefOrig.FCoulFormVacModAJmoins)
            'PanelDurE!
            BCoulFormVacModAPanelDurEtCren.InitParCoul(RefOrig.BCoulFormVacModAPanelDurEtCren)
            FCoulFormVacModAPanelDurEtCren.InitParCoul(RefOrig.FCoulFormVacModAPanelDurEtCren)

            'Couleurs de fiche de vacation Modèle Y

            BCoulFormVacModY.InitParCoul(RefOrig.BCoulFormVacModY)
            ' The Model Y vacation group follows the same order and members as Model A, including
            ' the single F field for LblHrDetail.
            FCoulFormVacModY.InitParCoul(RefOrig.FCoulFormVacModY)
            BCoulFormVacModYPanelDep.InitParCoul(RefOrig.BCoulFormVacModYPanelDep)
            FCoulFormVacModYPanelDep.InitParCoul(RefOrig.FCoulFormVacModYPanelDep)
            BCoulFormVacModYPanelDebFin.InitParCoul(RefOrig.BCoulFormVacModYPanelDebFin)
            FCoulFormVacModYPanelDebFin.InitParCoul(RefOrig.FCoulFormVacModYPanelDebFin)
            'Qutot
            BCoulFormVacModYPanelRepoQuot.InitParCoul(RefOrig.BCoulFormVacModYPanelRepoQuot)
            FCoulFormVacModYPanelRepoQuot.InitParCoul(RefOrig.FCoulFormVacModYPanelRepoQuot)
            'PanelAltern
            BCoulFormVacModYPanelAlter.InitParCoul(RefOrig.BCoulFormVacModYPanelAlter)
            FCoulFormVacModYPanelAlter.InitParCoul(RefOrig.FCoulFormVacModYPanelAlter)
            'PanelDétailHr
            BCoulFormVacModYPanelHrDetail.InitParCoul(RefOrig.BCoulFormVacModYPanelHrDetail)
            FCoulFormVacModYPanelHrDetail.InitParCoul(RefOrig.FCoulFormVacModYPanelHrDetail)
            ' This F-only field is the Model Y counterpart of the Model A LblHrDetail line above,
            ' and it also has no B partner.
            FCoulFormVacModYLblHrDetail.InitParCoul(RefOrig.FCoulFormVacModYLblHrDetail)
            'PanelBornage
            BCoulFormVacModYJplus.InitParCoul(RefOrig.BCoulFormVacModYJplus)
            FCoulFormVacModYJplus.InitParCoul(RefOrig.FCoulFormVacModYJplus)
            BCoulFormVacModYJmoins.InitParCoul(RefOrig.BCoulFormVacModYJmoins)
            FCoulFormVacModYJmoins.InitParCoul(RefOrig.FCoulFormVacModYJmoins)

            'PanelDurE!
            BCoulFormVacModYPanelDurEtCren.InitParCoul(RefOrig.BCoulFormVacModYPanelDurEtCren)
            FCoulFormVacModYPanelDurEtCren.InitParCoul(RefOrig.FCoulFormVacModYPanelDurEtCren)

            'Couleurs de Form( Par ): Par1, Par2, Par3, Par4, Par3Panel(Sép, Anom, Alarm, temp)


            BCoulFormPar1.InitParCoul(RefOrig.BCoulFormPar1)
            ' Par forms are copied as four numbered B/F pairs, followed by one shared Par3Panels
            ' pair.
            FCoulFormPar1.InitParCoul(RefOrig.FCoulFormPar1)
            BCoulFormPar2.InitParCoul(RefOrig.BCoulFormPar2)
            FCoulFormPar2.InitParCoul(RefOrig.FCoulFormPar2)

            BCoulFormPar3.InitParCoul(RefOrig.BCoulFormPar3)
            FCoulFormPar3.InitParCoul(RefOrig.FCoulFormPar3)
            BCoulFormPar4.InitParCoul(RefOrig.BCoulFormPar4)
            FCoulFormPar4.InitParCoul(RefOrig.FCoulFormPar4)
            ' One Par3Panels pair covers all the panels listed in the comment above, so those
            ' panels share a single pair of colours.
            BCoulFormPar3Panels.InitParCoul(RefOrig.BCoulFormPar3Panels)
            FCoulFormPar3Panels.InitParCoul(RefOrig.FCoulFormPar3Panels)

            'Couleurs de form copie des Normes

            BCoulFormCopModA.InitParCoul(RefOrig.BCoulFormCopModA)
            ' The Model A copy group starts with the base pair, then one pair for each limit
            ' shown: MaxEtMinHeb, MaxHrConsec, MaxDeTouVa, CrenCons, MaxDeWET, MaxDeWECT,
            ' VacADispo and CyclePartiel.
            FCoulFormCopModA.InitParCoul(RefOrig.FCoulFormCopModA)
            BCoulFormCopModAMaxEtMinHeb.InitParCoul(RefOrig.BCoulFormCopModAMaxEtMinHeb)
            FCoulFormCopModAMaxEtMinHeb.InitParCoul(RefOrig.FCoulFormCopModAMaxEtMinHeb)
            BCoulFormCopModAMaxHrConsec.InitParCoul(RefOrig.BCoulFormCopModAMaxHrConsec)
            FCoulFormCopModAMaxHrConsec.InitParCoul(RefOrig.FCoulFormCopModAMaxHrConsec)
            BCoulFormCopModAMaxDeTouVa.InitParCoul(RefOrig.BCoulFormCopModAMaxDeTouVa)
            FCoulFormCopModAMaxDeTouVa.InitParCoul(RefOrig.FCoulFormCopModAMaxDeTouVa)
            ' The CrenCons pair appears only in the Model A copy group, and the Model Y group
            ' below has no such line.
            BCoulFormCopModACrenCons.InitParCoul(RefOrig.BCoulFormCopModACrenCons)
            FCoulFormCopModACrenCons.InitParCoul(RefOrig.FCoulFormCopModACrenCons)
            BCoulFormCopModAMaxDeWET.InitParCoul(RefOrig.BCoulFormCopModAMaxDeWET)
            FCoulFormCopModAMaxDeWET.InitParCoul(RefOrig.FCoulFormCopModAMaxDeWET)
            BCoulFormCopModAMaxDeWECT.InitParCoul(RefOrig.BCoulFormCopModAMaxDeWECT)
            FCoulFormCopModAMaxDeWECT.InitParCoul(RefOrig.FCoulFormCopModAMaxDeWECT)
            BCoulFormCopModAVacADispo.InitParCoul(RefOrig.BCoulFormCopModAVacADispo)
            FCoulFormCopModAVacADispo.InitParCoul(RefOrig.FCoulFormCopModAVacADispo)
            BCoulFormCopModACyclePartiel.InitParCoul(RefOrig.BCoulFormCopModACyclePartiel)
            FCoulFormCopModACyclePartiel.InitParCoul(RefOrig.FCoulFormCopModACyclePartiel)

            ' Panel1 to Panel4 are copied as four independent pairs, and none of them is derived
            ' from another.
            BCoulFormCopModAPanel1.InitParCoul(RefOrig.BCoulFormCopModAPanel1)
            FCoulFormCopModAPanel1.InitParCoul(RefOrig.FCoulFormCopModAPanel1)
            BCoulFormCopModAPanel2.InitParCoul(RefOrig.BCoulFormCopModAPanel2)
            FCoulFormCopModAPanel2.InitParCoul(RefOrig.FCoulFormCopModAPanel2)
            BCoulFormCopModAPanel3.InitParCoul(RefOrig.BCoulFormCopModAPanel3)
            FCoulFormCopModAPanel3.InitParCoul(RefOrig.FCoulFormCopModAPanel3)
            BCoulFormCopModAPanel4.InitParCoul(RefOrig.BCoulFormCopModAPanel4)
            FCoulFormCopModAPanel4.InitParCoul(RefOrig.FCoulFormCopModAPanel4)


            BCoulFormCopModY.InitParCoul(RefOrig.BCoulFormCopModY)
            ' The Model Y copy group mirrors Model A, minus CrenCons and plus MaxDeWELC.
            FCoulFormCopModY.InitParCoul(RefOrig.FCoulFormCopModY)
            BCoulFormCopModYMaxEtMinHeb.InitParCoul(RefOrig.BCoulFormCopModYMaxEtMinHeb)
            FCoulFormCopModYMaxEtMinHeb.InitParCoul(RefOrig.FCoulFormCopModYMaxEtMinHeb)
            BCoulFormCopModYMaxHrConsec.InitParCoul(RefOrig.BCoulFormCopModYMaxHrConsec)
            FCoulFormCopModYMaxHrConsec.InitParCoul(RefOrig.FCoulFormCopModYMaxHrConsec)
            BCoulFormCopModYMaxDeTouVa.InitParCoul(RefOrig.BCoulFormCopModYMaxDeTouVa)
            FCoulFormCopModYMaxDeTouVa.InitParCoul(RefOrig.FCoulFormCopModYMaxDeTouVa)
            BCoulFormCopModYMaxDeWET.InitParCoul(RefOrig.BCoulFormCopModYMaxDeWET)
            FCoulFormCopModYMaxDeWET.InitParCoul(RefOrig.FCoulFormCopModYMaxDeWET)
            BCoulFormCopModYMaxDeWECT.InitParCoul(RefOrig.BCoulFormCopModYMaxDeWECT)
            FCoulFormCopModYMaxDeWECT.InitParCoul(RefOrig.FCoulFormCopModYMaxDeWECT)
            'MaxWELC
            BCoulFormCopModYMaxDeWELC.InitParCoul(RefOrig.BCoulFormCopModYMaxDeWELC)
            ' The MaxDeWELC pair exists only on the Model Y side, so it has no Model A line to
            ' keep in step with.
            FCoulFormCopModYMaxDeWELC.InitParCoul(RefOrig.FCoulFormCopModYMaxDeWELC)

            BCoulFormCopModYVacADispo.InitParCoul(RefOrig.BCoulFormCopModYVacADispo)
            FCoulFormCopModYVacADispo.InitParCoul(RefOrig.FCoulFormCopModYVacADispo)
            BCoulFormCopModYCyclePartiel.InitParCoul(RefOrig.BCoulFormCopModYCyclePartiel)
            FCoulFormCopModYCyclePartiel.InitParCoul(RefOrig.FCoulFormCopModYCyclePartiel)

            ' As on the Model A side, the four Model Y panels are copied last within the copy
            ' group.
            BCoulFormCopModYPanel1.InitParCoul(RefOrig.BCoulFormCopModYPanel1)
            FCoulFormCopModYPanel1.InitParCoul(RefOrig.FCoulFormCopModYPanel1)
            BCoulFormCopModYPanel2.InitParCoul(RefOrig.BCoulFormCopModYPanel2)
            FCoulFormCopModYPanel2.InitParCoul(RefOrig.FCoulFormCopModYPanel2)
            BCoulFormCopModYPanel3.InitParCoul(RefOrig.BCoulFormCopModYPanel3)
            FCoulFormCopModYPanel3.InitParCoul(RefOrig.FCoulFormCopModYPanel3)
            BCoulFormCopModYPanel4.InitParCoul(RefOrig.BCoulFormCopModYPanel4)
            FCoulFormCopModYPanel4.InitParCoul(RefOrig.FCoulFormCopModYPanel4)


            BCoulOptInfo_Good.InitParCoul(RefOrig.BCoulOptInfo_Good)
            ' OptInfo is copied at three levels (Good, MiGood, NoGood), each with its own B/F
            ' pair.
            FCoulOptInfo_Good.InitParCoul(RefOrig.FCoulOptInfo_Good)
            BCoulOptInfo_MiGood.InitParCoul(RefOrig.BCoulOptInfo_MiGood)
            FCoulOptInfo_MiGood.InitParCoul(RefOrig.FCoulOptInfo_MiGood)
            BCoulOptInfo_NoGood.InitParCoul(RefOrig.BCoulOptInfo_NoGood)
            FCoulOptInfo_NoGood.InitParCoul(RefOrig.FCoulOptInfo_NoGood)


            BCoulFormAll.InitParCoul(RefOrig.BCoulFormAll)
            ' The FormAll base pair is set first, ahead of the LblOTT, Prs, button and label
            ' colours of the same family.
            FCoulFormAll.InitParCoul(RefOrig.FCoulFormAll)

            '  "Le LblOtt"

            BCoulFormAllLblOTT.InitParCoul(RefOrig.BCoulFormAllLblOTT)
            ' The FormAll LblOTT pair is separate from the Yll LblOTT pair copied further down.
            FCoulFormAllLblOTT.InitParCoul(RefOrig.FCoulFormAllLblOTT)

            '  Les Prs: Secon ("I")  et Prime (Soleil)

            BCoulFormAllPrsSecon.InitParCoul(RefOrig.BCoulFormAllPrsSecon)
            ' FormAll has both a PrsSecon and a PrsPrime pair, whereas the Yll family below copies
            ' only PrsPrime.
            FCoulFormAllPrsSecon.InitParCoul(RefOrig.FCoulFormAllPrsSecon)
            BCoulFormAllPrsPrime.InitParCoul(RefOrig.BCoulFormAllPrsPrime)
            FCoulFormAllPrsPrime.InitParCoul(RefOrig.FCoulFormAllPrsPrime)

            ' Les Btns (Bloqué, Zone Sél, Zone Sol, Filtré)

            BCoulFormAllBttnLLibre.InitParCoul(RefOrig.BCoulFormAllBttnLLibre)
            ' FormAll copies nine button pairs in this order: LLibre, Bloqué, Pass, ZoneSel,
            ' ZoneSol, Filtré, Forced, Externe and Indispo.
            FCoulFormAllBttnLLibre.InitParCoul(RefOrig.FCoulFormAllBttnLLibre)

            BCoulFormAllBttnBloqué.InitParCoul(RefOrig.BCoulFormAllBttnBloqué)
            ' Accented letters are part of these identifiers, so the destination and source names
            ' must match them exactly.
            FCoulFormAllBttnBloqué.InitParCoul(RefOrig.FCoulFormAllBttnBloqué)

            BCoulFormAllBttnPass.InitParCoul(RefOrig.BCoulFormAllBttnPass)
            FCoulFormAllBttnPass.InitParCoul(RefOrig.FCoulFormAllBttnPass)

            BCoulFormAllBttnZoneSel.InitParCoul(RefOrig.BCoulFormAllBttnZoneSel)
            FCoulFormAllBttnZoneSel.InitParCoul(RefOrig.FCoulFormAllBttnZoneSel)

            BCoulFormAllBttnZoneSol.InitParCoul(RefOrig.BCoulFormAllBttnZoneSol)
            FCoulFormAllBttnZoneSol.InitParCoul(RefOrig.FCoulFormAllBttnZoneSol)

            BCoulFormAllBttnFiltré.InitParCoul(RefOrig.BCoulFormAllBttnFiltré)
            ' Filtré, Forced, Externe and Indispo button colours exist only in the FormAll family,
            ' and the Yll button list stops at ZoneSol.
            FCoulFormAllBttnFiltré.InitParCoul(RefOrig.FCoulFormAllBttnFiltré)

            BCoulFormAllBttnForced.InitParCoul(RefOrig.BCoulFormAllBttnForced)
            FCoulFormAllBttnForced.InitParCoul(RefOrig.FCoulFormAllBttnForced)

            BCoulFormAllBttnExterne.InitParCoul(RefOrig.BCoulFormAllBttnExterne)
            FCoulFormAllBttnExterne.InitParCoul(RefOrig.FCoulFormAllBttnExterne)

            BCoulFormAllBttnIndispo.InitParCoul(RefOrig.BCoulFormAllBttnIndispo)
            FCoulFormAllBttnIndispo.InitParCoul(RefOrig.FCoulFormAllBttnIndispo)

            '  Les Lbl

            BCoulFormAllLbl.InitParCoul(RefOrig.BCoulFormAllLbl)
            ' The FormAll label pair closes the FormAll block before the LLc annex colours are
            ' copied.
            FCoulFormAllLbl.InitParCoul(RefOrig.FCoulFormAllLbl)

            'Llc Annexes (indicatrice de valeur absolue)

            BCoulLLcAnnexePos.InitParCoul(RefOrig.BCoulLLcAnnexePos)
            ' LLcAnnexe has two B fields, Pos and Neg, and both share the single F field copied
            ' next.
            BCoulLLcAnnexeNeg.InitParCoul(RefOrig.BCoulLLcAnnexeNeg)
            ' This single F field serves both the Pos and the Neg background cases above.
            FCoulLLcAnnexe.InitParCoul(RefOrig.FCoulLLcAnnexe)

            'FormAllANT !

            'ANT

            BCoulFormANTExced.InitParCoul(RefOrig.BCoulFormANTExced)
            ' ANT colours start with the Exced and Pourv pairs, then its buttons, Renfort and
            ' EcarDeVis.
            FCoulFormANTExced.InitParCoul(RefOrig.FCoulFormANTExced)

            BCoulFormANTPourv.InitParCoul(RefOrig.BCoulFormANTPourv)
            FCoulFormANTPourv.InitParCoul(RefOrig.FCoulFormANTPourv)

            '   Les Bttn

            BCoulFormANTBttnRes.InitParCoul(RefOrig.BCoulFormANTBttnRes)
            ' ANT button pairs are copied in this order: Res, Pre, Nom, Renfort, On and Of.
            FCoulFormANTBttnRes.InitParCoul(RefOrig.FCoulFormANTBttnRes)

            BCoulFormANTBttnPre.InitParCoul(RefOrig.BCoulFormANTBttnPre)
            FCoulFormANTBttnPre.InitParCoul(RefOrig.FCoulFormANTBttnPre)

            BCoulFormANTBttnNom.InitParCoul(RefOrig.BCoulFormANTBttnNom)
            FCoulFormANTBttnNom.InitParCoul(RefOrig.FCoulFormANTBttnNom)

            BCoulFormANTRenfort.InitParCoul(RefOrig.BCoulFormANTRenfort)
            FCoulFormANTRenfort.InitParCoul(RefOrig.FCoulFormANTRenfort)

            BCoulFormANTBttnOn.InitParCoul(RefOrig.BCoulFormANTBttnOn)
            FCoulFormANTBttnOn.InitParCoul(RefOrig.FCoulFormANTBttnOn)

            BCoulFormANTBttnOf.InitParCoul(RefOrig.BCoulFormANTBttnOf)
            FCoulFormANTBttnOf.InitParCoul(RefOrig.FCoulFormANTBttnOf)

            '  Ecar de Vis

            BCoulFormANTEcarDeVis.InitParCoul(RefOrig.BCoulFormANTEcarDeVis)
            ' EcarDeVis is the last ANT pair, and YNT has its own EcarDeVis copied later.
            FCoulFormANTEcarDeVis.InitParCoul(RefOrig.FCoulFormANTEcarDeVis)

            'FormAllATT


            '   LblCpt

            BCoulFormATTLblCptAtt.InitParCoul(RefOrig.BCoulFormATTLblCptAtt)
            ' The ATT family has three pairs: LblCptAtt, VisShared and LibreVis.
            FCoulFormATTLblCptAtt.InitParCoul(RefOrig.FCoulFormATTLblCptAtt)

            '   VisShared et Libre

            BCoulFormATTVisShared.InitParCoul(RefOrig.BCoulFormATTVisShared)
            FCoulFormATTVisShared.InitParCoul(RefOrig.FCoulFormATTVisShared)

            BCoulFormATTLibreVis.InitParCoul(RefOrig.BCoulFormATTLibreVis)
            ' LibreVis ends the ATT group, and YTT repeats these same three pairs later on.
            FCoulFormATTLibreVis.InitParCoul(RefOrig.FCoulFormATTLibreVis)

            'FormAll YLL


            BCoulFormYll.InitParCoul(RefOrig.BCoulFormYll)
            ' The Yll family mirrors FormAll but is smaller, with one Prs pair and five button
            ' pairs.
            FCoulFormYll.InitParCoul(RefOrig.FCoulFormYll)

            ' Le LblOtt

            BCoulFormYllLblOTT.InitParCoul(RefOrig.BCoulFormYllLblOTT)
            FCoulFormYllLblOTT.InitParCoul(RefOrig.FCoulFormYllLblOTT)

            '  Le Prs Prime

            BCoulFormYllPrsPrime.InitParCoul(RefOrig.BCoulFormYllPrsPrime)
            ' Only the Prime Prs pair exists for Yll, and no Secon pair is copied for this family.
            FCoulFormYllPrsPrime.InitParCoul(RefOrig.FCoulFormYllPrsPrime)

            ' Les Btn (Bloq' ,  ZoneSel, ZoneSol)

            BCoulFormYllBttnLLibre.InitParCoul(RefOrig.BCoulFormYllBttnLLibre)
            ' The five Yll button pairs follow the FormAll order up to ZoneSol: LLibre, Bloqué,
            ' Pass, ZoneSel and ZoneSol.
            FCoulFormYllBttnLLibre.InitParCoul(RefOrig.FCoulFormYllBttnLLibre)

            BCoulFormYllBttnBloqué.InitParCoul(RefOrig.BCoulFormYllBttnBloqué)
            FCoulFormYllBttnBloqué.InitParCoul(RefOrig.FCoulFormYllBttnBloqué)

            BCoulFormYllBttnPass.InitParCoul(RefOrig.BCoulFormYllBttnPass)
            FCoulFormYllBttnPass.InitParCoul(RefOrig.FCoulFormYllBttnPass)

            BCoulFormYllBttnZoneSel.InitParCoul(RefOrig.BCoulFormYllBttnZoneSel)
            FCoulFormYllBttnZoneSel.InitParCoul(RefOrig.FCoulFormYllBttnZoneSel)

            BCoulFormYllBttnZoneSol.InitParCoul(RefOrig.BCoulFormYllBttnZoneSol)
            FCoulFormYllBttnZoneSol.InitParCoul(RefOrig.FCoulFormYllBttnZoneSol)

            'Les Lbl

            BCoulFormYllLbl.InitParCoul(RefOrig.BCoulFormYllLbl)
            ' The Yll label pair closes the Yll block, mirroring the FormAll label pair.
            FCoulFormYllLbl.InitParCoul(RefOrig.FCoulFormYllLbl)

            'Jours

            BCoulLblJrsOk.InitParCoul(RefOrig.BCoulLblJrsOk)
            ' The Jrs label has separate Ok and Nk B fields that share the one F field on the next
            ' line.
            BCoulLblJrsNk.InitParCoul(RefOrig.BCoulLblJrsNk)
            ' This is the only F field for both Jrs states, following the same pattern as
            ' LLcAnnexe.
            FCoulLblJrs.InitParCoul(RefOrig.FCoulLblJrs)

            ' FormAll YNT (et lblot : déjà fait avant


            BCoulFormYNTExced.InitParCoul(RefOrig.BCoulFormYNTExced)
            ' The YNT group repeats the ANT sequence member for member, from Exced and Pourv
            ' through to EcarDeVis.
            FCoulFormYNTExced.InitParCoul(RefOrig.FCoulFormYNTExced)

            BCoulFormYNTPourv.InitParCoul(RefOrig.BCoulFormYNTPourv)
            FCoulFormYNTPourv.InitParCoul(RefOrig.FCoulFormYNTPourv)

            '   Les Bttn

            BCoulFormYNTBttnRes.InitParCoul(RefOrig.BCoulFormYNTBttnRes)
            ' YNT buttons follow the same order as the ANT buttons: Res, Pre, Nom, Renfort, On and
            ' Of.
            FCoulFormYNTBttnRes.InitParCoul(RefOrig.FCoulFormYNTBttnRes)

            BCoulFormYNTBttnPre.InitParCoul(RefOrig.BCoulFormYNTBttnPre)
            FCoulFormYNTBttnPre.InitParCoul(RefOrig.FCoulFormYNTBttnPre)

            BCoulFormYNTBttnNom.InitParCoul(RefOrig.BCoulFormYNTBttnNom)
            FCoulFormYNTBttnNom.InitParCoul(RefOrig.FCoulFormYNTBttnNom)

            BCoulFormYNTRenfort.InitParCoul(RefOrig.BCoulFormYNTRenfort)
            FCoulFormYNTRenfort.InitParCoul(RefOrig.FCoulFormYNTRenfort)

            BCoulFormYNTBttnOn.InitParCoul(RefOrig.BCoulFormYNTBttnOn)
            FCoulFormYNTBttnOn.InitParCoul(RefOrig.FCoulFormYNTBttnOn)

            BCoulFormYNTBttnOf.InitParCoul(RefOrig.BCoulFormYNTBttnOf)
            FCoulFormYNTBttnOf.InitParCoul(RefOrig.FCoulFormYNTBttnOf)

            '  Ecar de Vis

            BCoulFormYNTEcarDeVis.InitParCoul(RefOrig.BCoulFormYNTEcarDeVis)
            ' EcarDeVis closes the YNT group, as it closes the ANT group.
            FCoulFormYNTEcarDeVis.InitParCoul(RefOrig.FCoulFormYNTEcarDeVis)

            'Vow et NVow

            BCoulFormCopOptionVow.InitParCoul(RefOrig.BCoulFormCopOptionVow)
            ' The CopOptionVow pair is copied here, between the YNT and YTT blocks, and is not
            ' grouped with the copy forms above.
            FCoulFormCopOptionVow.InitParCoul(RefOrig.FCoulFormCopOptionVow)

            'FormAll YTT


            '   LblCpt

            BCoulFormYTTLblCptAtt.InitParCoul(RefOrig.BCoulFormYTTLblCptAtt)
            ' The YTT group mirrors ATT with the same three pairs in the same order.
            FCoulFormYTTLblCptAtt.InitParCoul(RefOrig.FCoulFormYTTLblCptAtt)

            '   VisShared et Libre

            BCoulFormYTTVisShared.InitParCoul(RefOrig.BCoulFormYTTVisShared)
            FCoulFormYTTVisShared.InitParCoul(RefOrig.FCoulFormYTTVisShared)

            BCoulFormYTTLibreVis.InitParCoul(RefOrig.BCoulFormYTTLibreVis)
            FCoulFormYTTLibreVis.InitParCoul(RefOrig.FCoulFormYTTLibreVis)

            'Label Panel Consigne

            BCoulFormLLaPanelCons.InitParCoul(RefOrig.BCoulFormLLaPanelCons)
            ' Consigne panel colours are copied once for LLa and once for LLy, each as its own B/F
            ' pair.
            FCoulFormLLaPanelCons.InitParCoul(RefOrig.FCoulFormLLaPanelCons)

            BCoulFormLLyPanelCons.InitParCoul(RefOrig.BCoulFormLLyPanelCons)
            FCoulFormLLyPanelCons.InitParCoul(RefOrig.FCoulFormLLyPanelCons)

            'Control de prise de cointrôle

            BCoulControl_Compt.InitParCoul(RefOrig.BCoulControl_Compt)
            ' The control section has three B fields (Compt, Regle, attri) and one F field (Comm),
            ' so it is not paired like the sections above.
            BCoulControl_Regle.InitParCoul(RefOrig.BCoulControl_Regle)
            ' Visual Basic identifiers are case-insensitive, so the lower-case "attri" here and
            ' "Attri" on the source side refer to names that match.
            BCoulControl_attri.InitParCoul(RefOrig.BCoulControl_Attri)
            FCoulControl_Comm.InitParCoul(RefOrig.FCoulControl_Comm)

            'Prs Ok et NOk
            BCoulPrs_Ok.InitParCoul(RefOrig.BCoulPrs_Ok)
            ' Prs Ok and NOk have B fields only, with no F partner.
            BCoulPrs_NOk.InitParCoul(RefOrig.BCoulPrs_NOk)
            ' TBarExpress is a single B field and is the last one Init copies.
            BCoulTBarExpress.InitParCoul(RefOrig.BCoulTBarExpress)
        End Sub

        ''' <summary>
        ''' Applies the same space-only trim to the current NomClr, whatever set it, and touches no
        ''' other field. Calling it right after Init changes nothing, because Init has already
        ''' trimmed the name, and calling it again is also harmless. NomClr must not be Nothing when
        ''' this is called.
        ''' </summary>
        Sub AuxNormes()
            'Cf remplissage 

            NomClr = NomClr.Trim(" "c)


        End Sub

#End Region

    End Structure

End Module
