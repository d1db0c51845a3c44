' Fills a Stc_The value from a Stc_Clr value one field at a time, and defines Stc_Coul, which
' holds one colour as three bytes. InitParClr copies Inutile1 and Inutile2 straight across. Every
' other line passes a RefClr field through Couleur and stores the result in the Stc_The field with
' the same name, where names are compared without regard to case, as Visual Basic does. Stc_Coul
' is filled either from a Color, keeping its R, G and B bytes, or from another Stc_Coul. Because
' Option Strict On is set, each Couleur result must convert to its target field's type without
' narrowing, or the file does not compile.
Option Strict On

Imports System.Security.Cryptography
Imports System.Reflection


Partial Module CBase


#Region "Init des style des controles du programme"
    Partial Structure Stc_The

        ''' <summary>
        ''' Overwrites the fields of this Stc_The from RefClr and assigns nothing to RefClr itself.
        ''' Stc_The is a Structure and this Sub writes through Me. It must therefore be called on a
        ''' variable, array element or field. If it is called on a value returned by a property or
        ''' function, the changes go to a temporary copy and are lost. Any Stc_The field not named
        ''' below keeps the value it had before the call.
        ''' </summary>
        Public Sub InitParClr(ByRef RefClr As Stc_Clr)
            ' Inutile1 and Inutile2 are the only fields copied without Couleur. Under Option
            ' Strict, their types in Stc_Clr must therefore convert to the Stc_Turn types with no
            ' narrowing. Every assignment after these two goes through Couleur.
            Me.Inutile1 = RefClr.Inutile1

            Me.Inutile2 = RefClr.Inutile2

            ' Each line reads one RefClr field, hands it to Couleur and stores the returned value
            ' in the Stc_The field of the same name. No right-hand side reads a field of Me, so
            ' the order of the lines does not change the result. A new B/F pair can go anywhere in
            ' its group. A field added to both structures but left out here is silently not
            ' copied.
            Me.BCoulFormDgtModA = Couleur(RefClr.BCoulFormDgtModA)
            Me.FCoulFormDgtModA = Couleur(RefClr.FCoulFormDgtModA)
            Me.BCoulFormDgtModALblDep = Couleur(RefClr.BCoulFormDgtModALblDep)
            Me.FCoulFormDgtModALblDep = Couleur(RefClr.FCoulFormDgtModALblDep)
            Me.BCoulFormDgtModAPanelDep = Couleur(RefClr.BCoulFormDgtModAPanelDep)
            Me.FCoulFormDgtModAPanelDep = Couleur(RefClr.FCoulFormDgtModAPanelDep)
            Me.BCoulFormDgtModALblVac = Couleur(RefClr.BCoulFormDgtModALblVac)
            Me.FCoulFormDgtModALblVac = Couleur(RefClr.FCoulFormDgtModALblVac)
            Me.BCoulFormDgtModASuffis = Couleur(RefClr.BCoulFormDgtModASuffis)
            Me.FCoulFormDgtModASuffis = Couleur(RefClr.FCoulFormDgtModASuffis)
            Me.BCoulFormDgtModAAnomalie = Couleur(RefClr.BCoulFormDgtModAAnomalie)
            Me.FCoulFormDgtModAAnomalie = Couleur(RefClr.FCoulFormDgtModAAnomalie)

            ' The ModY group mirrors the ModA group member for member (Form, LblDep, PanelDep,
            ' LblVac, Suffis, Anomalie). Nothing in the code checks that the two stay in step when
            ' one of them changes.
            Me.BCoulFormDgtModY = Couleur(RefClr.BCoulFormDgtModY)
            Me.FCoulFormDgtModY = Couleur(RefClr.FCoulFormDgtModY)
            Me.BCoulFormDgtModYLblDep = Couleur(RefClr.BCoulFormDgtModYLblDep)
            Me.FCoulFormDgtModYLblDep = Couleur(RefClr.FCoulFormDgtModYLblDep)
            Me.BCoulFormDgtModYPanelDep = Couleur(RefClr.BCoulFormDgtModYPanelDep)
            Me.FCoulFormDgtModYPanelDep = Couleur(RefClr.FCoulFormDgtModYPanelDep)
            Me.BCoulFormDgtModYLblVac = Couleur(RefClr.BCoulFormDgtModYLblVac)
            Me.FCoulFormDgtModYLblVac = Couleur(RefClr.FCoulFormDgtModYLblVac)
            Me.BCoulFormDgtModYSuffis = Couleur(RefClr.BCoulFormDgtModYSuffis)
            Me.FCoulFormDgtModYSuffis = Couleur(RefClr.FCoulFormDgtModYSuffis)
            Me.BCoulFormDgtModYAnomalie = Couleur(RefClr.BCoulFormDgtModYAnomalie)
            Me.FCoulFormDgtModYAnomalie = Couleur(RefClr.FCoulFormDgtModYAnomalie)

            ' BCoulLblVowOk and BCoulLblVowNk are copied without any F partner. A lone B field is
            ' therefore an accepted shape in this list. The Jrs and Prs fields further down follow
            ' the same pattern.
            Me.BCoulLblVowOk = Couleur(RefClr.BCoulLblVowOk)
            Me.BCoulLblVowNk = Couleur(RefClr.BCoulLblVowNk)

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormGntModA = Couleur(RefClr.BCoulFormGntModA)
            ' The Gnt fields again pair a ModA group with a ModY group of the same shape, a form
            ' and a panel each. Every line stands alone, so deleting one only leaves that single
            ' Stc_The field at its earlier value.
            Me.FCoulFormGntModA = Couleur(RefClr.FCoulFormGntModA)
            Me.BCoulFormGntModAPanel = Couleur(RefClr.BCoulFormGntModAPanel)
            Me.FCoulFormGntModAPanel = Couleur(RefClr.FCoulFormGntModAPanel)

            Me.BCoulFormGntModY = Couleur(RefClr.BCoulFormGntModY)
            Me.FCoulFormGntModY = Couleur(RefClr.FCoulFormGntModY)
            Me.BCoulFormGntModYPanel = Couleur(RefClr.BCoulFormGntModYPanel)
            Me.FCoulFormGntModYPanel = Couleur(RefClr.FCoulFormGntModYPanel)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormVacModA = Couleur(RefClr.BCoulFormVacModA)
            ' The Vac ModA group covers the form and several panels (Dep, DebFin, RepoQuot, Alter,
            ' HrDetail, DurEtCren), plus the Jmoins and JPlus pairs.
            Me.FCoulFormVacModA = Couleur(RefClr.FCoulFormVacModA)
            Me.BCoulFormVacModAPanelDep = Couleur(RefClr.BCoulFormVacModAPanelDep)
            Me.FCoulFormVacModAPanelDep = Couleur(RefClr.FCoulFormVacModAPanelDep)
            Me.BCoulFormVacModAPanelDebFin = Couleur(RefClr.BCoulFormVacModAPanelDebFin)
            Me.FCoulFormVacModAPanelDebFin = Couleur(RefClr.FCoulFormVacModAPanelDebFin)
            Me.BCoulFormVacModAPanelRepoQuot = Couleur(RefClr.BCoulFormVacModAPanelRepoQuot)
            Me.FCoulFormVacModAPanelRepoQuot = Couleur(RefClr.FCoulFormVacModAPanelRepoQuot)
            Me.BCoulFormVacModAPanelAlter = Couleur(RefClr.BCoulFormVacModAPanelAlter)
            Me.FCoulFormVacModAPanelAlter = Couleur(RefClr.FCoulFormVacModAPanelAlter)
            Me.BCoulFormVacModAPanelHrDetail = Couleur(RefClr.BCoulFormVacModAPanelHrDetail)
            Me.FCoulFormVacModAPanelHrDetail = Couleur(RefClr.FCoulFormVacModAPanelHrDetail)
            ' FCoulFormVacModALblHrDetail has no B counterpart here. The ModY group repeats this
            ' gap at its own LblHrDetail line.
            Me.FCoulFormVacModALblHrDetail = Couleur(RefClr.FCoulFormVacModALblHrDetail)
            Me.BCoulFormVacModAJmoins = Couleur(RefClr.BCoulFormVacModAJmoins)
            Me.FCoulFormVacModAJmoins = Couleur(RefClr.FCoulFormVacModAJmoins)
            ' The target is spelled JPlus and the source Jplus. Visual Basic identifiers ignore
            ' case, so both spellings name one member. Renaming either side to a genuinely
            ' different name would break the build.
            Me.BCoulFormVacModAJPlus = Couleur(RefClr.BCoulFormVacModAJplus)
            Me.FCoulFormVacModAJPlus = Couleur(RefClr.FCoulFormVacModAJplus)
            Me.BCoulFormVacModAPanelDurEtCren = Couleur(RefClr.BCoulFormVacModAPanelDurEtCren)
            Me.FCoulFormVacModAPanelDurEtCren = Couleur(RefClr.FCoulFormVacModAPanelDurEtCren)

            ' The Vac ModY group matches the ModA group line for line, including the lone F field
            ' for LblHrDetail and the mixed-case JPlus/Jplus names.
            Me.BCoulFormVacModY = Couleur(RefClr.BCoulFormVacModY)
            Me.FCoulFormVacModY = Couleur(RefClr.FCoulFormVacModY)
            Me.BCoulFormVacModYPanelDep = Couleur(RefClr.BCoulFormVacModYPanelDep)
            Me.FCoulFormVacModYPanelDep = Couleur(RefClr.FCoulFormVacModYPanelDep)
            Me.BCoulFormVacModYPanelDebFin = Couleur(RefClr.BCoulFormVacModYPanelDebFin)
            Me.FCoulFormVacModYPanelDebFin = Couleur(RefClr.FCoulFormVacModYPanelDebFin)
            Me.BCoulFormVacModYPanelRepoQuot = Couleur(RefClr.BCoulFormVacModYPanelRepoQuot)
            Me.FCoulFormVacModYPanelRepoQuot = Couleur(RefClr.FCoulFormVacModYPanelRepoQuot)
            Me.BCoulFormVacModYPanelAlter = Couleur(RefClr.BCoulFormVacModYPanelAlter)
            Me.FCoulFormVacModYPanelAlter = Couleur(RefClr.FCoulFormVacModYPanelAlter)
            Me.BCoulFormVacModYPanelHrDetail = Couleur(RefClr.BCoulFormVacModYPanelHrDetail)
            Me.FCoulFormVacModYPanelHrDetail = Couleur(RefClr.FCoulFormVacModYPanelHrDetail)
            Me.FCoulFormVacModYLblHrDetail = Couleur(RefClr.FCoulFormVacModYLblHrDetail)
            Me.BCoulFormVacModYJmoins = Couleur(RefClr.BCoulFormVacModYJmoins)
            Me.FCoulFormVacModYJmoins = Couleur(RefClr.FCoulFormVacModYJmoins)
            Me.BCoulFormVacModYJPlus = Couleur(RefClr.BCoulFormVacModYJplus)
            Me.FCoulFormVacModYJPlus = Couleur(RefClr.FCoulFormVacModYJplus)
            Me.BCoulFormVacModYPanelDurEtCren = Couleur(RefClr.BCoulFormVacModYPanelDurEtCren)
            Me.FCoulFormVacModYPanelDurEtCren = Couleur(RefClr.FCoulFormVacModYPanelDurEtCren)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////AllForm#P1
            Me.BCoulFormPar1 = Couleur(RefClr.BCoulFormPar1)
            ' Par1 to Par4 each get one B/F pair. Par3Panels is a separate pair from Par3, so its
            ' values come only from RefClr.BCoulFormPar3Panels and RefClr.FCoulFormPar3Panels,
            ' never from the Par3 fields.
            Me.FCoulFormPar1 = Couleur(RefClr.FCoulFormPar1)

            Me.BCoulFormPar2 = Couleur(RefClr.BCoulFormPar2)
            Me.FCoulFormPar2 = Couleur(RefClr.FCoulFormPar2)

            Me.BCoulFormPar3 = Couleur(RefClr.BCoulFormPar3)
            Me.FCoulFormPar3 = Couleur(RefClr.FCoulFormPar3)

            Me.BCoulFormPar4 = Couleur(RefClr.BCoulFormPar4)
            Me.FCoulFormPar4 = Couleur(RefClr.FCoulFormPar4)

            Me.BCoulFormPar3Panels = Couleur(RefClr.BCoulFormPar3Panels)
            Me.FCoulFormPar3Panels = Couleur(RefClr.FCoulFormPar3Panels)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////AllForm#8
            Me.BCoulFormCopModA = Couleur(RefClr.BCoulFormCopModA)
            ' The Cop ModA group copies the form pair, several rule-related pairs and four
            ' numbered panel pairs, Panel1 to Panel4.
            Me.FCoulFormCopModA = Couleur(RefClr.FCoulFormCopModA)
            Me.BCoulFormCopModAMaxEtMinHeb = Couleur(RefClr.BCoulFormCopModAMaxEtMinHeb)
            Me.FCoulFormCopModAMaxEtMinHeb = Couleur(RefClr.FCoulFormCopModAMaxEtMinHeb)
            Me.BCoulFormCopModAMaxHrConsec = Couleur(RefClr.BCoulFormCopModAMaxHrConsec)
            Me.FCoulFormCopModAMaxHrConsec = Couleur(RefClr.FCoulFormCopModAMaxHrConsec)
            Me.BCoulFormCopModAMaxDeTouVa = Couleur(RefClr.BCoulFormCopModAMaxDeTouVa)
            Me.FCoulFormCopModAMaxDeTouVa = Couleur(RefClr.FCoulFormCopModAMaxDeTouVa)
            Me.BCoulFormCopModACrenCons = Couleur(RefClr.BCoulFormCopModACrenCons)
            Me.FCoulFormCopModACrenCons = Couleur(RefClr.FCoulFormCopModACrenCons)
            Me.BCoulFormCopModAMaxDeWET = Couleur(RefClr.BCoulFormCopModAMaxDeWET)
            Me.FCoulFormCopModAMaxDeWET = Couleur(RefClr.FCoulFormCopModAMaxDeWET)
            Me.BCoulFormCopModAMaxDeWECT = Couleur(RefClr.BCoulFormCopModAMaxDeWECT)
            Me.FCoulFormCopModAMaxDeWECT = Couleur(RefClr.FCoulFormCopModAMaxDeWECT)
            Me.BCoulFormCopModAVacADispo = Couleur(RefClr.BCoulFormCopModAVacADispo)
            Me.FCoulFormCopModAVacADispo = Couleur(RefClr.FCoulFormCopModAVacADispo)
            Me.BCoulFormCopModACyclePartiel = Couleur(RefClr.BCoulFormCopModACyclePartiel)
            Me.FCoulFormCopModACyclePartiel = Couleur(RefClr.FCoulFormCopModACyclePartiel)
            Me.BCoulFormCopModAPanel1 = Couleur(RefClr.BCoulFormCopModAPanel1)
            Me.FCoulFormCopModAPanel1 = Couleur(RefClr.FCoulFormCopModAPanel1)
            Me.BCoulFormCopModAPanel2 = Couleur(RefClr.BCoulFormCopModAPanel2)
            Me.FCoulFormCopModAPanel2 = Couleur(RefClr.FCoulFormCopModAPanel2)
            Me.BCoulFormCopModAPanel3 = Couleur(RefClr.BCoulFormCopModAPanel3)
            Me.FCoulFormCopModAPanel3 = Couleur(RefClr.FCoulFormCopModAPanel3)
            Me.BCoulFormCopModAPanel4 = Couleur(RefClr.BCoulFormCopModAPanel4)
            Me.FCoulFormCopModAPanel4 = Couleur(RefClr.FCoulFormCopModAPanel4)

            Me.BCoulFormCopModY = Couleur(RefClr.BCoulFormCopModY)
            Me.FCoulFormCopModY = Couleur(RefClr.FCoulFormCopModY)
            Me.BCoulFormCopModYMaxEtMinHeb = Couleur(RefClr.BCoulFormCopModYMaxEtMinHeb)
            Me.FCoulFormCopModYMaxEtMinHeb = Couleur(RefClr.FCoulFormCopModYMaxEtMinHeb)
            Me.BCoulFormCopModYMaxHrConsec = Couleur(RefClr.BCoulFormCopModYMaxHrConsec)
            Me.FCoulFormCopModYMaxHrConsec = Couleur(RefClr.FCoulFormCopModYMaxHrConsec)
            Me.BCoulFormCopModYMaxDeTouVa = Couleur(RefClr.BCoulFormCopModYMaxDeTouVa)
            Me.FCoulFormCopModYMaxDeTouVa = Couleur(RefClr.FCoulFormCopModYMaxDeTouVa)
            Me.BCoulFormCopModYCrenCons = Couleur(RefClr.BCoulFormCopModYCrenCons)
            Me.FCoulFormCopModYCrenCons = Couleur(RefClr.FCoulFormCopModYCrenCons)
            Me.BCoulFormCopModYMaxDeWET = Couleur(RefClr.BCoulFormCopModYMaxDeWET)
            Me.FCoulFormCopModYMaxDeWET = Couleur(RefClr.FCoulFormCopModYMaxDeWET)
            Me.BCoulFormCopModYMaxDeWECT = Couleur(RefClr.BCoulFormCopModYMaxDeWECT)
            Me.FCoulFormCopModYMaxDeWECT = Couleur(RefClr.FCoulFormCopModYMaxDeWECT)
            ' MaxDeWELC appears only in the ModY Cop group, because the ModA group has no WELC
            ' pair. The two Cop groups are therefore not exact mirrors, and code that walks them
            ' side by side must allow for this.
            Me.BCoulFormCopModYMaxDeWELC = Couleur(RefClr.BCoulFormCopModYMaxDeWELC)
            Me.FCoulFormCopModYMaxDeWELC = Couleur(RefClr.FCoulFormCopModYMaxDeWELC)
            Me.BCoulFormCopModYVacADispo = Couleur(RefClr.BCoulFormCopModYVacADispo)
            Me.FCoulFormCopModYVacADispo = Couleur(RefClr.FCoulFormCopModYVacADispo)
            Me.BCoulFormCopModYCyclePartiel = Couleur(RefClr.BCoulFormCopModYCyclePartiel)
            Me.FCoulFormCopModYCyclePartiel = Couleur(RefClr.FCoulFormCopModYCyclePartiel)
            Me.BCoulFormCopModYPanel1 = Couleur(RefClr.BCoulFormCopModYPanel1)
            Me.FCoulFormCopModYPanel1 = Couleur(RefClr.FCoulFormCopModYPanel1)
            Me.BCoulFormCopModYPanel2 = Couleur(RefClr.BCoulFormCopModYPanel2)
            Me.FCoulFormCopModYPanel2 = Couleur(RefClr.FCoulFormCopModYPanel2)
            Me.BCoulFormCopModYPanel3 = Couleur(RefClr.BCoulFormCopModYPanel3)
            Me.FCoulFormCopModYPanel3 = Couleur(RefClr.FCoulFormCopModYPanel3)
            Me.BCoulFormCopModYPanel4 = Couleur(RefClr.BCoulFormCopModYPanel4)
            Me.FCoulFormCopModYPanel4 = Couleur(RefClr.FCoulFormCopModYPanel4)

            ' The OptInfo fields form a set of three B/F pairs (Good, MiGood, NoGood). Each pair
            ' is copied on its own, so any one can be changed in RefClr without affecting the
            ' other two.
            Me.BCoulOptInfo_Good = Couleur(RefClr.BCoulOptInfo_Good)
            Me.FCoulOptInfo_Good = Couleur(RefClr.FCoulOptInfo_Good)
            Me.BCoulOptInfo_MiGood = Couleur(RefClr.BCoulOptInfo_MiGood)
            Me.FCoulOptInfo_MiGood = Couleur(RefClr.FCoulOptInfo_MiGood)
            Me.BCoulOptInfo_NoGood = Couleur(RefClr.BCoulOptInfo_NoGood)
            Me.FCoulOptInfo_NoGood = Couleur(RefClr.FCoulOptInfo_NoGood)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormAll = Couleur(RefClr.BCoulFormAll)
            ' The All group starts with the form, the OTT label and the two Prs pairs.
            Me.FCoulFormAll = Couleur(RefClr.FCoulFormAll)
            Me.BCoulFormAllLblOTT = Couleur(RefClr.BCoulFormAllLblOTT)
            Me.FCoulFormAllLblOTT = Couleur(RefClr.FCoulFormAllLblOTT)
            Me.BCoulFormAllPrsSecon = Couleur(RefClr.BCoulFormAllPrsSecon)
            Me.FCoulFormAllPrsSecon = Couleur(RefClr.FCoulFormAllPrsSecon)
            Me.BCoulFormAllPrsPrime = Couleur(RefClr.BCoulFormAllPrsPrime)
            Me.FCoulFormAllPrsPrime = Couleur(RefClr.FCoulFormAllPrsPrime)

            ' Every button state has its own B/F pair, so one state can be recoloured in Stc_Clr
            ' without touching the rest.
            Me.BCoulFormAllBttnLLibre = Couleur(RefClr.BCoulFormAllBttnLLibre)
            Me.FCoulFormAllBttnLLibre = Couleur(RefClr.FCoulFormAllBttnLLibre)
            ' Names such as Bloqué and Filtré contain an accented letter and are ordinary Visual
            ' Basic identifiers. The source encoding must keep that character intact, or these
            ' lines stop matching the declared members.
            Me.BCoulFormAllBttnBloqué = Couleur(RefClr.BCoulFormAllBttnBloqué)
            Me.FCoulFormAllBttnBloqué = Couleur(RefClr.FCoulFormAllBttnBloqué)
            Me.BCoulFormAllBttnPass = Couleur(RefClr.BCoulFormAllBttnPass)
            Me.FCoulFormAllBttnPass = Couleur(RefClr.FCoulFormAllBttnPass)
            Me.BCoulFormAllBttnZoneSel = Couleur(RefClr.BCoulFormAllBttnZoneSel)
            Me.FCoulFormAllBttnZoneSel = Couleur(RefClr.FCoulFormAllBttnZoneSel)
            Me.BCoulFormAllBttnZoneSol = Couleur(RefClr.BCoulFormAllBttnZoneSol)
            Me.FCoulFormAllBttnZoneSol = Couleur(RefClr.FCoulFormAllBttnZoneSol)
            Me.BCoulFormAllBttnFiltré = Couleur(RefClr.BCoulFormAllBttnFiltré)
            Me.FCoulFormAllBttnFiltré = Couleur(RefClr.FCoulFormAllBttnFiltré)
            Me.BCoulFormAllBttnForced = Couleur(RefClr.BCoulFormAllBttnForced)
            Me.FCoulFormAllBttnForced = Couleur(RefClr.FCoulFormAllBttnForced)
            Me.BCoulFormAllBttnExterne = Couleur(RefClr.BCoulFormAllBttnExterne)
            Me.FCoulFormAllBttnExterne = Couleur(RefClr.FCoulFormAllBttnExterne)
            Me.BCoulFormAllBttnIndispo = Couleur(RefClr.BCoulFormAllBttnIndispo)
            Me.FCoulFormAllBttnIndispo = Couleur(RefClr.FCoulFormAllBttnIndispo)

            ' BCoulLLcAnnexePos and BCoulLLcAnnexeNeg are two B values that share the single
            ' FCoulLLcAnnexe.
            Me.BCoulLLcAnnexePos = Couleur(RefClr.BCoulLLcAnnexePos)
            Me.BCoulLLcAnnexeNeg = Couleur(RefClr.BCoulLLcAnnexeNeg)
            Me.FCoulLLcAnnexe = Couleur(RefClr.FCoulLLcAnnexe)

            Me.BCoulFormAllLbl = Couleur(RefClr.BCoulFormAllLbl)
            Me.FCoulFormAllLbl = Couleur(RefClr.FCoulFormAllLbl)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormYll = Couleur(RefClr.BCoulFormYll)
            ' The Yll group is smaller than the All group. It has no PrsSecon pair, and no Filtré,
            ' Forced, Externe or Indispo button pairs.
            Me.FCoulFormYll = Couleur(RefClr.FCoulFormYll)

            Me.BCoulFormYllLblOTT = Couleur(RefClr.BCoulFormYllLblOTT)
            Me.FCoulFormYllLblOTT = Couleur(RefClr.FCoulFormYllLblOTT)

            Me.BCoulFormYllPrsPrime = Couleur(RefClr.BCoulFormYllPrsPrime)
            Me.FCoulFormYllPrsPrime = Couleur(RefClr.FCoulFormYllPrsPrime)


            Me.BCoulFormYllBttnLLibre = Couleur(RefClr.BCoulFormYllBttnLLibre)
            Me.FCoulFormYllBttnLLibre = Couleur(RefClr.FCoulFormYllBttnLLibre)
            ' Target names here switch to lower-case yll, while some sources keep Yll and others
            ' use yll. Because identifiers ignore case, each line still pairs a Stc_The member
            ' with the Stc_Clr member whose name differs only in case.
            Me.BCoulFormyllBttnBloqué = Couleur(RefClr.BCoulFormYllBttnBloqué)
            Me.FCoulFormyllBttnBloqué = Couleur(RefClr.FCoulFormYllBttnBloqué)
            Me.BCoulFormyllBttnPass = Couleur(RefClr.BCoulFormYllBttnPass)
            Me.FCoulFormyllBttnPass = Couleur(RefClr.FCoulFormyllBttnPass)
            Me.BCoulFormyllBttnZoneSel = Couleur(RefClr.BCoulFormyllBttnZoneSel)
            Me.FCoulFormyllBttnZoneSel = Couleur(RefClr.FCoulFormYllBttnZoneSel)
            Me.BCoulFormyllBttnZoneSol = Couleur(RefClr.BCoulFormYllBttnZoneSol)
            Me.FCoulFormyllBttnZoneSol = Couleur(RefClr.FCoulFormyllBttnZoneSol)

            Me.BCoulFormYllLbl = Couleur(RefClr.BCoulFormYllLbl)
            Me.FCoulFormYllLbl = Couleur(RefClr.FCoulFormYllLbl)
            '/////////////////////////////////////////////////////////////////////

            Me.BCoulLblJrsOk = Couleur(RefClr.BCoulLblJrsOk)
            ' Like the Vow fields, BCoulLblJrsOk and BCoulLblJrsNk are two B values, but here they
            ' share one F value, FCoulLblJrs.
            Me.BCoulLblJrsNk = Couleur(RefClr.BCoulLblJrsNk)
            Me.FCoulLblJrs = Couleur(RefClr.FCoulLblJrs)

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormANTExced = Couleur(RefClr.BCoulFormANTExced)
            ' The ANT group pairs Exced and Pourv with button pairs (Res, Pre, Nom, On, Of),
            ' Renfort and EcarDeVis.
            Me.FCoulFormANTExced = Couleur(RefClr.FCoulFormANTExced)
            Me.BCoulFormANTPourv = Couleur(RefClr.BCoulFormANTPourv)
            Me.FCoulFormANTPourv = Couleur(RefClr.FCoulFormANTPourv)

            Me.BCoulFormANTBttnRes = Couleur(RefClr.BCoulFormANTBttnRes)
            Me.FCoulFormANTBttnRes = Couleur(RefClr.FCoulFormANTBttnRes)
            Me.BCoulFormANTBttnPre = Couleur(RefClr.BCoulFormANTBttnPre)
            Me.FCoulFormANTBttnPre = Couleur(RefClr.FCoulFormANTBttnPre)
            Me.BCoulFormANTBttnNom = Couleur(RefClr.BCoulFormANTBttnNom)
            Me.FCoulFormANTBttnNom = Couleur(RefClr.FCoulFormANTBttnNom)
            Me.BCoulFormANTRenfort = Couleur(RefClr.BCoulFormANTRenfort)
            Me.FCoulFormANTRenfort = Couleur(RefClr.FCoulFormANTRenfort)

            Me.BCoulFormANTBttnOn = Couleur(RefClr.BCoulFormANTBttnOn)
            Me.FCoulFormANTBttnOn = Couleur(RefClr.FCoulFormANTBttnOn)
            Me.BCoulFormANTBttnOf = Couleur(RefClr.BCoulFormANTBttnOf)
            Me.FCoulFormANTBttnOf = Couleur(RefClr.FCoulFormANTBttnOf)

            Me.BCoulFormANTEcarDeVis = Couleur(RefClr.BCoulFormANTEcarDeVis)
            Me.FCoulFormANTEcarDeVis = Couleur(RefClr.FCoulFormANTEcarDeVis)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormYNTExced = Couleur(RefClr.BCoulFormYNTExced)
            ' The YNT group repeats the ANT group's members in the same order.
            Me.FCoulFormYNTExced = Couleur(RefClr.FCoulFormYNTExced)
            Me.BCoulFormYNTPourv = Couleur(RefClr.BCoulFormYNTPourv)
            Me.FCoulFormYNTPourv = Couleur(RefClr.FCoulFormYNTPourv)

            Me.BCoulFormYNTBttnRes = Couleur(RefClr.BCoulFormYNTBttnRes)
            Me.FCoulFormYNTBttnRes = Couleur(RefClr.FCoulFormYNTBttnRes)

            ' BCoulFormCopOptionVow sits inside the YNT group but carries neither the ANT nor the
            ' YNT prefix. No assignment depends on another, so its position here does not affect
            ' the result.
            Me.BCoulFormCopOptionVow = Couleur(RefClr.BCoulFormCopOptionVow)
            Me.FCoulFormCopOptionVow = Couleur(RefClr.FCoulFormCopOptionVow)

            Me.BCoulFormYNTBttnPre = Couleur(RefClr.BCoulFormYNTBttnPre)
            Me.FCoulFormYNTBttnPre = Couleur(RefClr.FCoulFormYNTBttnPre)
            Me.BCoulFormYNTBttnNom = Couleur(RefClr.BCoulFormYNTBttnNom)
            Me.FCoulFormYNTBttnNom = Couleur(RefClr.FCoulFormYNTBttnNom)
            Me.BCoulFormYNTRenfort = Couleur(RefClr.BCoulFormYNTRenfort)
            Me.FCoulFormYNTRenfort = Couleur(RefClr.FCoulFormYNTRenfort)

            Me.BCoulFormYNTBttnOn = Couleur(RefClr.BCoulFormYNTBttnOn)
            Me.FCoulFormYNTBttnOn = Couleur(RefClr.FCoulFormYNTBttnOn)
            Me.BCoulFormYNTBttnOf = Couleur(RefClr.BCoulFormYNTBttnOf)
            Me.FCoulFormYNTBttnOf = Couleur(RefClr.FCoulFormYNTBttnOf)

            Me.BCoulFormYNTEcarDeVis = Couleur(RefClr.BCoulFormYNTEcarDeVis)
            Me.FCoulFormYNTEcarDeVis = Couleur(RefClr.FCoulFormYNTEcarDeVis)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormATTLblCptAtt = Couleur(RefClr.BCoulFormATTLblCptAtt)
            ' The ATT group copies three pairs: the CptAtt label, VisShared and LibreVis.
            Me.FCoulFormATTLblCptAtt = Couleur(RefClr.FCoulFormATTLblCptAtt)

            Me.BCoulFormATTVisShared = Couleur(RefClr.BCoulFormATTVisShared)
            Me.FCoulFormATTVisShared = Couleur(RefClr.FCoulFormATTVisShared)

            Me.BCoulFormATTLibreVis = Couleur(RefClr.BCoulFormATTLibreVis)
            Me.FCoulFormATTLibreVis = Couleur(RefClr.FCoulFormATTLibreVis)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormYTTLblCptAtt = Couleur(RefClr.BCoulFormYTTLblCptAtt)
            ' The YTT group mirrors the ATT group pair for pair.
            Me.FCoulFormYTTLblCptAtt = Couleur(RefClr.FCoulFormYTTLblCptAtt)

            Me.BCoulFormYTTVisShared = Couleur(RefClr.BCoulFormYTTVisShared)
            Me.FCoulFormYTTVisShared = Couleur(RefClr.FCoulFormYTTVisShared)

            Me.BCoulFormYTTLibreVis = Couleur(RefClr.BCoulFormYTTLibreVis)
            Me.FCoulFormYTTLibreVis = Couleur(RefClr.FCoulFormYTTLibreVis)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulFormLLaPanelCons = Couleur(RefClr.BCoulFormLLaPanelCons)
            ' The LLa and LLy PanelCons pairs are copied side by side, with one B/F pair for each.
            Me.FCoulFormLLaPanelCons = Couleur(RefClr.FCoulFormLLaPanelCons)
            Me.BCoulFormLLyPanelCons = Couleur(RefClr.BCoulFormLLyPanelCons)
            Me.FCoulFormLLyPanelCons = Couleur(RefClr.FCoulFormLLyPanelCons)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulControl_Compt = Couleur(RefClr.BCoulControl_Compt)
            ' Three B values (Compt, Regle, Attri) share the single F value FCoulControl_Comm.
            Me.BCoulControl_Regle = Couleur(RefClr.BCoulControl_Regle)
            Me.BCoulControl_Attri = Couleur(RefClr.BCoulControl_Attri)
            Me.FCoulControl_Comm = Couleur(RefClr.FCoulControl_Comm)
            '/////////////////////////////////////////////////////////////////////

            '/////////////////////////////////////////////////////////////////////
            Me.BCoulPrs_Ok = Couleur(RefClr.BCoulPrs_Ok)
            ' BCoulPrs_Ok, BCoulPrs_NOk and BCoulTBarExpress are copied as B values with no F
            ' partner. This is the last group, so the method ends once they are written.
            Me.BCoulPrs_NOk = Couleur(RefClr.BCoulPrs_NOk)
            Me.BCoulTBarExpress = Couleur(RefClr.BCoulTBarExpress)
            '/////////////////////////////////////////////////////////////////////
        End Sub

    End Structure
#End Region

    ''' <summary>
    ''' Holds one colour as three separate bytes with no alpha byte. Being a Structure, it is copied
    ''' on assignment. A value that has not been filled has all three bytes at zero until Init or
    ''' InitParCoul runs.
    ''' </summary>
    Structure Stc_Coul

        ''' <summary>
        ''' Each component is a Byte, so it holds 0 to 255, the same range as the Color properties
        ''' it is filled from. No conversion or clamping is needed.
        ''' </summary>
        Public EltRR As Byte
        Public EltGG As Byte
        Public EltBB As Byte


        ''' <summary>
        ''' Stores only the R, G and B of EdiCoul, and the alpha channel is discarded. For example,
        ''' a colour built with Color.FromArgb(128, 10, 20, 30) gives EltRR = 10, EltGG = 20 and
        ''' EltBB = 30, and the 128 is kept nowhere. Like InitParClr, this must be called on a
        ''' variable, not on a temporary copy.
        ''' </summary>
        Public Sub Init(ByVal EdiCoul As Color)

            ' The order of the three assignments does not matter, because each reads a different
            ' property of the EdiCoul parameter and writes a different field.
            Me.EltRR = EdiCoul.R
            Me.EltGG = EdiCoul.G
            Me.EltBB = EdiCoul.B

        End Sub

        ''' <summary>
        ''' Copies all three bytes from RefCoul into this value. RefCoul is passed ByRef and is
        ''' never written here. If a variable is passed to its own InitParCoul, each byte is
        ''' assigned to itself and the value does not change.
        ''' </summary>
        Public Sub InitParCoul(ByRef RefCoul As Stc_Coul)

            ' Each byte is copied directly with no conversion, so the result matches RefCoul
            ' exactly, component for component.
            Me.EltRR = RefCoul.EltRR
            Me.EltGG = RefCoul.EltGG
            Me.EltBB = RefCoul.EltBB

        End Sub

    End Structure

End Module
