' Holds a palette of named colors for the program's forms in one structure, Stc_The, and supplies
' Couleur, which turns the red, green and blue members of an Stc_Coul into an opaque
' System.Drawing.Color. Stc_The is pure data: after two Integer placeholders, every member is a
' Color field, and most come in pairs whose names differ only by a leading B or F. The comment
' banners group the fields into sets per form, often an A set and a Y set that mirror each other
' name for name, though not fully: MaxDeWELC, for instance, exists only in the Y copy set. Nothing
' here assigns the fields, so each holds Color.Empty until other code fills it, and Partial lets
' more members be declared elsewhere.
Partial Module CBase


    Partial Public Structure Stc_The

            'ndla par mise en page
            Dim Inutile1 As Integer 'Ajouter pour Bug Array en tout premiere case
            ''' <summary>
            ''' Both Integer placeholders come before every Color field, so no Color is the
            ''' structure's first field; deleting or moving them shifts the position of every later
            ''' field, which matters only to code that reaches fields by position rather than by
            ''' name.
            ''' </summary>
            Dim Inutile2 As Integer 'Ajouter pour Bug Array en tout premiere case
        'TAGCOUL
        '   ********                    ****************************         ****
            '           LES VOW MODIF AUTONOMA
            '           ----------------------

            Dim BCoulFormDgtModA As Color
            ''' <summary>
            ''' Inside a Structure, Dim declares a Public field, so every color below can be read
            ''' and written directly from any code that holds an Stc_The value; an unassigned field
            ''' keeps Color.Empty, whose IsEmpty is True.
            ''' </summary>
            Dim FCoulFormDgtModA As Color

            Dim BCoulFormDgtModALblDep As Color
            Dim FCoulFormDgtModALblDep As Color

            Dim BCoulFormDgtModAPanelDep As Color
            Dim FCoulFormDgtModAPanelDep As Color

            Dim BCoulFormDgtModALblVac As Color
            Dim FCoulFormDgtModALblVac As Color

            Dim BCoulFormDgtModASuffis As Color
            Dim FCoulFormDgtModASuffis As Color

            Dim BCoulFormDgtModAAnomalie As Color
            Dim FCoulFormDgtModAAnomalie As Color
            ''' <summary>
            ''' MaxrealOui and MaxrealNon are two alternative B colors with no F partner, unlike the
            ''' pairs around them, and the Y group below has no equivalent pair.
            ''' </summary>
            Dim BCoulFormDgtModAMaxrealOui As Color
            Dim BCoulFormDgtModAMaxrealNon As Color

            '           -------------------
            '           LES VOW MODIF YPSILON
            '           -------------------

            Dim BCoulFormDgtModY As Color
            ''' <summary>
            ''' The Y group repeats the A group's panel, label and anomaly pairs with Y in place of
            ''' A, so a change to one group's colors has a counterpart in the other.
            ''' </summary>
            Dim FCoulFormDgtModY As Color

            Dim BCoulFormDgtModYLblDep As Color
            Dim FCoulFormDgtModYLblDep As Color

            Dim BCoulFormDgtModYPanelDep As Color
            Dim FCoulFormDgtModYPanelDep As Color

            Dim BCoulFormDgtModYLblVac As Color
            Dim FCoulFormDgtModYLblVac As Color

            Dim BCoulFormDgtModYSuffis As Color
            Dim FCoulFormDgtModYSuffis As Color

            Dim BCoulFormDgtModYAnomalie As Color
            Dim FCoulFormDgtModYAnomalie As Color

            ''' <summary>
            ''' BCoulLblVowOk and BCoulLblVowNk form an either/or pair of B colors with no F field
            ''' and no A or Y in their names.
            ''' </summary>
            Dim BCoulLblVowOk As Color
            Dim BCoulLblVowNk As Color

            '     ******                                *******               *****
            '           LES GANTTS DE MODIF AUTONOMA
            '           ----------------------

            Dim BCoulFormGntModA As Color
            ''' <summary>
            ''' Each Gantt set holds one pair for the form itself and one pair for its panel; the Y
            ''' set below has the same four members.
            ''' </summary>
            Dim FCoulFormGntModA As Color
            Dim BCoulFormGntModAPanel As Color
            Dim FCoulFormGntModAPanel As Color

            '           -------------------
            '           LES GANTTS DE MODIF YPSILON
            '           -------------------

            Dim BCoulFormGntModY As Color
            Dim FCoulFormGntModY As Color
            Dim BCoulFormGntModYPanel As Color
            Dim FCoulFormGntModYPanel As Color

            ''' <summary>
            ''' The VacModA block pairs each panel with B and F colors, but
            ''' FCoulFormVacModALblHrDetail stands alone with no B twin.
            ''' </summary>
            Dim BCoulFormVacModA As Color
            Dim FCoulFormVacModA As Color
            Dim BCoulFormVacModAPanelDep As Color
            Dim FCoulFormVacModAPanelDep As Color
            Dim BCoulFormVacModAPanelDebFin As Color
            Dim FCoulFormVacModAPanelDebFin As Color
            Dim BCoulFormVacModAPanelRepoQuot As Color
            Dim FCoulFormVacModAPanelRepoQuot As Color
            Dim BCoulFormVacModAPanelAlter As Color
            Dim FCoulFormVacModAPanelAlter As Color
            Dim BCoulFormVacModAPanelHrDetail As Color
            Dim FCoulFormVacModAPanelHrDetail As Color
            Dim FCoulFormVacModALblHrDetail As Color
            Dim BCoulFormVacModAJmoins As Color
            Dim FCoulFormVacModAJmoins As Color
            Dim BCoulFormVacModAJPlus As Color
            Dim FCoulFormVacModAJPlus As Color
            Dim BCoulFormVacModAPanelDurEtCren As Color
            Dim FCoulFormVacModAPanelDurEtCren As Color

            ''' <summary>
            ''' The VacModY block repeats the VacModA layout member for member, including the lone F
            ''' field for the HrDetail label.
            ''' </summary>
            Dim BCoulFormVacModY As Color
            Dim FCoulFormVacModY As Color
            Dim BCoulFormVacModYPanelDep As Color
            Dim FCoulFormVacModYPanelDep As Color
            Dim BCoulFormVacModYPanelDebFin As Color
            Dim FCoulFormVacModYPanelDebFin As Color
            Dim BCoulFormVacModYPanelRepoQuot As Color
            Dim FCoulFormVacModYPanelRepoQuot As Color
            Dim BCoulFormVacModYPanelAlter As Color
            Dim FCoulFormVacModYPanelAlter As Color
            Dim BCoulFormVacModYPanelHrDetail As Color
            Dim FCoulFormVacModYPanelHrDetail As Color
            Dim FCoulFormVacModYLblHrDetail As Color
            Dim BCoulFormVacModYJmoins As Color
            Dim FCoulFormVacModYJmoins As Color
            Dim BCoulFormVacModYJPlus As Color
            Dim FCoulFormVacModYJPlus As Color
            Dim BCoulFormVacModYPanelDurEtCren As Color
            Dim FCoulFormVacModYPanelDurEtCren As Color
        
        '           LES FOMULAIRES PARAM
        '           ********************
        Dim BCoulFormPar1 As Color
        ''' <summary>
        ''' Par1 to Par4 each get one pair, and only Par3 has an extra pair for its panels.
        ''' </summary>
        Dim FCoulFormPar1 As Color

        Dim BCoulFormPar2 As Color
        Dim FCoulFormPar2 As Color

        Dim BCoulFormPar3 As Color
        Dim FCoulFormPar3 As Color

        Dim BCoulFormPar4 As Color
        Dim FCoulFormPar4 As Color

        Dim BCoulFormPar3Panels As Color
        Dim FCoulFormPar3Panels As Color

        '           LA COPIE DU SERVICE AUTONOMA
        '           ****************************
        Dim BCoulFormCopModA As Color
        ''' <summary>
        ''' The A copy set has one pair per section from MaxEtMinHeb to CyclePartiel, then four
        ''' panel pairs; it has no MaxDeWELC pair.
        ''' </summary>
        Dim FCoulFormCopModA As Color

        Dim BCoulFormCopModAMaxEtMinHeb As Color
        Dim FCoulFormCopModAMaxEtMinHeb As Color

        Dim BCoulFormCopModAMaxHrConsec As Color
        Dim FCoulFormCopModAMaxHrConsec As Color

        Dim BCoulFormCopModAMaxDeTouVa As Color
        Dim FCoulFormCopModAMaxDeTouVa As Color

        Dim BCoulFormCopModACrenCons As Color
        Dim FCoulFormCopModACrenCons As Color

        Dim BCoulFormCopModAMaxDeWET As Color
        Dim FCoulFormCopModAMaxDeWET As Color

        Dim BCoulFormCopModAMaxDeWECT As Color
        Dim FCoulFormCopModAMaxDeWECT As Color

        Dim BCoulFormCopModAVacADispo As Color
        Dim FCoulFormCopModAVacADispo As Color

        Dim BCoulFormCopModACyclePartiel As Color
        Dim FCoulFormCopModACyclePartiel As Color

        ''' <summary>
        ''' Panel1 to Panel4 are numbered pairs; each number is a distinct field, not an array
        ''' element, so a fifth panel needs new declarations.
        ''' </summary>
        Dim BCoulFormCopModAPanel1 As Color
        Dim FCoulFormCopModAPanel1 As Color
        Dim BCoulFormCopModAPanel2 As Color
        Dim FCoulFormCopModAPanel2 As Color
        Dim BCoulFormCopModAPanel3 As Color
        Dim FCoulFormCopModAPanel3 As Color
        Dim BCoulFormCopModAPanel4 As Color
        Dim FCoulFormCopModAPanel4 As Color

        '       LA COPIE DU SERVICE YPSILON
        '           ****************************
        Dim BCoulFormCopModY As Color
        ''' <summary>
        ''' The Y copy set follows the A copy set but adds the MaxDeWELC pair, so code copying
        ''' between the two sets cannot assume the same members.
        ''' </summary>
        Dim FCoulFormCopModY As Color

        Dim BCoulFormCopModYMaxEtMinHeb As Color
        Dim FCoulFormCopModYMaxEtMinHeb As Color

        Dim BCoulFormCopModYMaxHrConsec As Color
        Dim FCoulFormCopModYMaxHrConsec As Color

        Dim BCoulFormCopModYMaxDeTouVa As Color
        Dim FCoulFormCopModYMaxDeTouVa As Color

        Dim BCoulFormCopModYCrenCons As Color
        Dim FCoulFormCopModYCrenCons As Color

        Dim BCoulFormCopModYMaxDeWET As Color
        Dim FCoulFormCopModYMaxDeWET As Color

        Dim BCoulFormCopModYMaxDeWECT As Color
        Dim FCoulFormCopModYMaxDeWECT As Color

        ''' <summary>
        ''' MaxDeWELC exists only here; the A copy set stops at MaxDeWECT.
        ''' </summary>
        Dim BCoulFormCopModYMaxDeWELC As Color
        Dim FCoulFormCopModYMaxDeWELC As Color

        Dim BCoulFormCopModYVacADispo As Color
        Dim FCoulFormCopModYVacADispo As Color

        Dim BCoulFormCopModYCyclePartiel As Color
        Dim FCoulFormCopModYCyclePartiel As Color

        Dim BCoulFormCopModYPanel1 As Color
        Dim FCoulFormCopModYPanel1 As Color
        Dim BCoulFormCopModYPanel2 As Color
        Dim FCoulFormCopModYPanel2 As Color
        Dim BCoulFormCopModYPanel3 As Color
        Dim FCoulFormCopModYPanel3 As Color
        Dim BCoulFormCopModYPanel4 As Color
        Dim FCoulFormCopModYPanel4 As Color


        '        ******                     ************************************              *****

        Dim BCoulOptInfo_Good As Color
        ''' <summary>
        ''' Three levels, Good, MiGood and NoGood, each with a B and an F color, with no A or Y in
        ''' their names.
        ''' </summary>
        Dim FCoulOptInfo_Good As Color
        Dim BCoulOptInfo_MiGood As Color
        Dim FCoulOptInfo_MiGood As Color
        Dim BCoulOptInfo_NoGood As Color
        Dim FCoulOptInfo_NoGood As Color

        '           LA FORME LLA
        '           ****************************
        Dim BCoulFormAll As Color
        ''' <summary>
        ''' The All set covers the form, its labels and a range of button states, each as a B/F
        ''' pair.
        ''' </summary>
        Dim FCoulFormAll As Color

        Dim BCoulFormAllLblOTT As Color
        Dim FCoulFormAllLblOTT As Color

        Dim BCoulFormAllPrsSecon As Color
        Dim FCoulFormAllPrsSecon As Color

        Dim BCoulFormAllPrsPrime As Color
        Dim FCoulFormAllPrsPrime As Color

        Dim BCoulFormAllBttnLLibre As Color
        Dim FCoulFormAllBttnLLibre As Color

        ''' <summary>
        ''' Some names end in an accented é, such as Bloqué and Filtré; Visual Basic accepts Unicode
        ''' letters in identifiers, so every reference must use the same accented spelling.
        ''' </summary>
        Dim BCoulFormAllBttnBloqué As Color
        Dim FCoulFormAllBttnBloqué As Color

        Dim BCoulFormAllBttnPass As Color
        Dim FCoulFormAllBttnPass As Color

        Dim BCoulFormAllBttnZoneSel As Color
        Dim FCoulFormAllBttnZoneSel As Color

        Dim BCoulFormAllBttnZoneSol As Color
        Dim FCoulFormAllBttnZoneSol As Color

        Dim BCoulFormAllBttnFiltré As Color
            Dim FCoulFormAllBttnFiltré As Color

            Dim BCoulFormAllBttnForced As Color
        Dim FCoulFormAllBttnForced As Color

        Dim BCoulFormAllBttnExterne As Color
        Dim FCoulFormAllBttnExterne As Color

        Dim BCoulFormAllBttnIndispo As Color
        Dim FCoulFormAllBttnIndispo As Color

        Dim BCoulFormAllLbl As Color
        Dim FCoulFormAllLbl As Color

        ''' <summary>
        ''' AnnexePos and AnnexeNeg are alternative B colors that share the single FCoulLLcAnnexe.
        ''' </summary>
        Dim BCoulLLcAnnexePos As Color
        Dim BCoulLLcAnnexeNeg As Color
        Dim FCoulLLcAnnexe As Color

        '           LA FORME YLL
        '           ****************************
        Dim BCoulFormYll As Color
        ''' <summary>
        ''' The Yll set is shorter than the All set: it has no PrsSecon, Filtré, Forced, Externe or
        ''' Indispo pairs.
        ''' </summary>
        Dim FCoulFormYll As Color

        Dim BCoulFormYllLblOTT As Color
        Dim FCoulFormYllLblOTT As Color

        Dim BCoulFormYllPrsPrime As Color
        Dim FCoulFormYllPrsPrime As Color

        Dim BCoulFormYllBttnLLibre As Color
        Dim FCoulFormYllBttnLLibre As Color

        ''' <summary>
        ''' Lower-case yll here and capitalized Yll above differ only in case; Visual Basic
        ''' identifiers are case-insensitive, so both spellings name the same field and two names
        ''' differing only by case could not be declared together.
        ''' </summary>
        Dim BCoulFormyllBttnBloqué As Color
        Dim FCoulFormyllBttnBloqué As Color

        Dim BCoulFormyllBttnPass As Color
        Dim FCoulFormyllBttnPass As Color

        Dim BCoulFormyllBttnZoneSel As Color
        Dim FCoulFormyllBttnZoneSel As Color

        Dim BCoulFormyllBttnZoneSol As Color
        Dim FCoulFormyllBttnZoneSol As Color

        Dim BCoulFormYllLbl As Color
        Dim FCoulFormYllLbl As Color

        ''' <summary>
        ''' BCoulLblJrsOk and BCoulLblJrsNk are either/or B colors that share FCoulLblJrs.
        ''' </summary>
        Dim BCoulLblJrsOk As Color
        Dim BCoulLblJrsNk As Color
        Dim FCoulLblJrs As Color


        '           LES FORMES ANT NOUVELLE GENERATION
        '           **********************************
        Dim BCoulFormANTExced As Color
        ''' <summary>
        ''' The ANT set holds pairs for the Exced, Pourv and Renfort states, the Res, Pre and Nom
        ''' buttons, an On/Of button pair and EcarDeVis.
        ''' </summary>
        Dim FCoulFormANTExced As Color

        Dim BCoulFormANTPourv As Color
        Dim FCoulFormANTPourv As Color

        Dim BCoulFormANTBttnRes As Color
        Dim FCoulFormANTBttnRes As Color

        Dim BCoulFormANTBttnPre As Color
        Dim FCoulFormANTBttnPre As Color

        Dim BCoulFormANTBttnNom As Color
        Dim FCoulFormANTBttnNom As Color

        Dim BCoulFormANTRenfort As Color
        Dim FCoulFormANTRenfort As Color

        ''' <summary>
        ''' On and Of are separate pairs, so each state gets its own B and F colors rather than one
        ''' being derived from the other.
        ''' </summary>
        Dim BCoulFormANTBttnOn As Color
        Dim FCoulFormANTBttnOn As Color
        Dim BCoulFormANTBttnOf As Color
        Dim FCoulFormANTBttnOf As Color

        Dim BCoulFormANTEcarDeVis As Color
            Dim FCoulFormANTEcarDeVis As Color

            '           LES FORMES YNT NOUVELLE GENERATION
            '           **********************************
            Dim BCoulFormYNTExced As Color
            ''' <summary>
            ''' The YNT set repeats the ANT members with YNT in place of ANT.
            ''' </summary>
            Dim FCoulFormYNTExced As Color
            Dim BCoulFormYNTPourv As Color
            Dim FCoulFormYNTPourv As Color
            Dim BCoulFormYNTBttnRes As Color
            Dim FCoulFormYNTBttnRes As Color
        ''' <summary>
        ''' BCoulFormCopOptionVow and its F twin sit among the YNT fields but carry no YNT in their
        ''' names; code that uses them by name is unaffected by where they are declared.
        ''' </summary>
        Dim BCoulFormCopOptionVow As Color
        Dim FCoulFormCopOptionVow As Color
        Dim BCoulFormYNTBttnPre As Color
        Dim FCoulFormYNTBttnPre As Color
        Dim BCoulFormYNTBttnNom As Color
            Dim FCoulFormYNTBttnNom As Color
        Dim BCoulFormYNTRenfort As Color
            Dim FCoulFormYNTRenfort As Color
            Dim BCoulFormYNTBttnOn As Color
            Dim FCoulFormYNTBttnOn As Color
            Dim BCoulFormYNTBttnOf As Color
            Dim FCoulFormYNTBttnOf As Color
        Dim BCoulFormYNTEcarDeVis As Color
            Dim FCoulFormYNTEcarDeVis As Color

            '           LES FORMES A
            '           ****************************
            Dim BCoulFormATTLblCptAtt As Color
            ''' <summary>
            ''' The ATT set has three pairs, for LblCptAtt, VisShared and LibreVis; the YTT set
            ''' below has the same three.
            ''' </summary>
            Dim FCoulFormATTLblCptAtt As Color
            Dim BCoulFormATTVisShared As Color
            Dim FCoulFormATTVisShared As Color
            Dim BCoulFormATTLibreVis As Color
            Dim FCoulFormATTLibreVis As Color
            '           LES FORMES Y
            '           ****************************
            Dim BCoulFormYTTLblCptAtt As Color
            Dim FCoulFormYTTLblCptAtt As Color
            Dim BCoulFormYTTVisShared As Color
            Dim FCoulFormYTTVisShared As Color
            Dim BCoulFormYTTLibreVis As Color
            Dim FCoulFormYTTLibreVis As Color

            '  indication GGOP Vente de compteurs
            Dim BCoulFormLLaPanelCons As Color
            ''' <summary>
            ''' One pair for the LLa panel and one for the LLy panel, under the same banner.
            ''' </summary>
            Dim FCoulFormLLaPanelCons As Color
            Dim BCoulFormLLyPanelCons As Color
            Dim FCoulFormLLyPanelCons As Color
            ' *********************************

            Dim BCoulControl_Compt As Color
            ''' <summary>
            ''' Three B colors, for Compt, Regle and Attri, share one F field, FCoulControl_Comm.
            ''' </summary>
            Dim BCoulControl_Regle As Color
            Dim BCoulControl_Attri As Color
            Dim FCoulControl_Comm As Color

            ''' <summary>
            ''' Prs_Ok and Prs_NOk are B-only alternatives with no F partner.
            ''' </summary>
            Dim BCoulPrs_Ok As Color
            Dim BCoulPrs_NOk As Color

        '           LA TOOL BAR SEMAINES
        '           ********************
        
        Dim BCoulTBarExpress As Color

        
    End Structure 'Structure


    '@-------------------------------------------------------------------------------------------------------------------
Public Function Couleur(ByRef RefCoul As Stc_Coul) As Color
    ' Builds the color from EltRR, EltGG and EltBB as red, green and blue with alpha fixed at 255,
    ' so the result is always opaque; for example 200, 100 and 0 give an opaque color with R 200,
    ' G 100, B 0. Color.FromArgb throws ArgumentException if any component falls outside 0 to 255.
    ' The argument is passed ByRef, but the function only reads it, and assigning to Couleur sets
    ' the return value.
    Couleur = System.Drawing.Color.FromArgb(255, RefCoul.EltRR, RefCoul.EltGG, RefCoul.EltBB)
End Function 'Couleur


    '@-------------------------------------------------------------------------------------------------------------------


End Module 'Module
