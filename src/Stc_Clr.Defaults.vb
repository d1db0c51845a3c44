' Fills a color-theme structure with its built-in default palette. The init method sets the
' palette name to "Défaut" and sets two other fields to 0. It then passes one System.Drawing.Color
' to the Init method of each color member. Members come mostly in B/F pairs, grouped by form
' prefix, and most groups exist twice, as an A/Y variant. Because Stc_Clr is a Structure, init
' changes only the instance it is called on, and copies made before or after keep their own
' values.
Partial Module CBase
    Partial Public Structure Stc_Clr
        ''' <summary>
        ''' Takes no arguments and reads no member, so the palette is fixed in code. Another palette
        ''' must be produced by assigning members after this call. It must run on the stored
        ''' variable itself. Calling it on a copy, such as one returned by a property or a
        ''' collection indexer, leaves the stored structure unchanged.
        ''' </summary>
        Public Sub init()

            ' Literal name of the default palette. Code that recognises this palette by text must
            ' match it exactly, including the accented character.
            NomClr = "Défaut"
            ' Both fields are set to 0 here, so a freshly initialised palette never carries
            ' leftover values in them.
            Inutile1 = 0
            Inutile2 = 0
            ' Dgt A and Dgt Y groups match pair for pair except the main background: DarkSeaGreen
            ' here against Peru for Y. Editing a sub-pair in one group without the other makes the
            ' two variants diverge.
            BCoulFormDgtModA.Init(Color.DarkSeaGreen)
            FCoulFormDgtModA.Init(Color.Black)
            BCoulFormDgtModALblDep.Init(Color.Khaki)
            FCoulFormDgtModALblDep.Init(Color.Black)
            BCoulFormDgtModAPanelDep.Init(Color.Peru)
            FCoulFormDgtModAPanelDep.Init(Color.Black)
            BCoulFormDgtModALblVac.Init(Color.LightSteelBlue)
            FCoulFormDgtModALblVac.Init(Color.DarkBlue)
            BCoulFormDgtModASuffis.Init(Color.Teal)
            FCoulFormDgtModASuffis.Init(Color.Yellow)
            BCoulFormDgtModAAnomalie.Init(Color.DimGray)
            FCoulFormDgtModAAnomalie.Init(Color.White)
            ' Y main background is Peru, the same as both PanelDep backgrounds. On the Y form, a
            ' PanelDep panel does not stand out from its form by background color.
            BCoulFormDgtModY.Init(Color.Peru)
            FCoulFormDgtModY.Init(Color.Black)
            BCoulFormDgtModYLblDep.Init(Color.Khaki)
            FCoulFormDgtModYLblDep.Init(Color.Black)
            BCoulFormDgtModYPanelDep.Init(Color.Peru)
            FCoulFormDgtModYPanelDep.Init(Color.Black)
            BCoulFormDgtModYLblVac.Init(Color.LightSteelBlue)
            FCoulFormDgtModYLblVac.Init(Color.DarkBlue)
            BCoulFormDgtModYSuffis.Init(Color.Teal)
            FCoulFormDgtModYSuffis.Init(Color.Yellow)
            BCoulFormDgtModYAnomalie.Init(Color.DimGray)
            FCoulFormDgtModYAnomalie.Init(Color.White)

            ' Only backgrounds exist for the Ok/Nk pair, and no F member is set for them here, so
            ' their text color comes from elsewhere.
            BCoulLblVowOk.Init(Color.PaleTurquoise)
            BCoulLblVowNk.Init(Color.Thistle)

            ' Gnt A and Y differ only in the main pair: LightPink/Black against
            ' MediumPurple/White. Their panels share LightGray/Black.
            BCoulFormGntModA.Init(Color.LightPink)
            FCoulFormGntModA.Init(Color.Black)
            BCoulFormGntModAPanel.Init(Color.LightGray)
            FCoulFormGntModAPanel.Init(Color.Black)
            BCoulFormGntModY.Init(Color.MediumPurple)
            FCoulFormGntModY.Init(Color.White)
            BCoulFormGntModYPanel.Init(Color.LightGray)
            FCoulFormGntModYPanel.Init(Color.Black)

            ' Vac A differs from Vac Y only in the main pair: SteelBlue/Aqua here, RosyBrown/Black
            ' there. Every panel, J-plus/J-minus and HrDetail pair below is identical in the two
            ' groups.
            BCoulFormVacModA.Init(Color.SteelBlue)
            FCoulFormVacModA.Init(Color.Aqua)
            BCoulFormVacModAPanelDep.Init(Color.Plum)
            FCoulFormVacModAPanelDep.Init(Color.Black)
            BCoulFormVacModAPanelDebFin.Init(Color.LightSteelBlue)
            FCoulFormVacModAPanelDebFin.Init(Color.Firebrick)
            BCoulFormVacModAPanelRepoQuot.Init(Color.NavajoWhite)
            FCoulFormVacModAPanelRepoQuot.Init(Color.Black)
            BCoulFormVacModAPanelAlter.Init(Color.Tan)
            FCoulFormVacModAPanelAlter.Init(Color.Black)
            BCoulFormVacModAPanelHrDetail.Init(Color.PowderBlue)
            FCoulFormVacModAPanelHrDetail.Init(Color.MediumBlue)
            ' A foreground only, with no matching B member, unlike the neighbouring pairs.
            FCoulFormVacModALblHrDetail.Init(Color.Crimson)
            BCoulFormVacModAJplus.Init(Color.LightBlue)
            FCoulFormVacModAJplus.Init(Color.Black)
            BCoulFormVacModAJmoins.Init(Color.Wheat)
            FCoulFormVacModAJmoins.Init(Color.Black)
            BCoulFormVacModAPanelDurEtCren.Init(Color.MistyRose)
            FCoulFormVacModAPanelDurEtCren.Init(Color.Black)

            BCoulFormVacModY.Init(Color.RosyBrown)
            FCoulFormVacModY.Init(Color.Black)
            BCoulFormVacModYPanelDep.Init(Color.Plum)
            FCoulFormVacModYPanelDep.Init(Color.Black)
            BCoulFormVacModYPanelDebFin.Init(Color.LightSteelBlue)
            FCoulFormVacModYPanelDebFin.Init(Color.Firebrick)
            BCoulFormVacModYPanelRepoQuot.Init(Color.NavajoWhite)
            FCoulFormVacModYPanelRepoQuot.Init(Color.Black)
            BCoulFormVacModYPanelAlter.Init(Color.Tan)
            FCoulFormVacModYPanelAlter.Init(Color.Black)
            BCoulFormVacModYPanelHrDetail.Init(Color.PowderBlue)
            FCoulFormVacModYPanelHrDetail.Init(Color.MediumBlue)
            FCoulFormVacModYLblHrDetail.Init(Color.Crimson)
            BCoulFormVacModYJplus.Init(Color.LightBlue)
            FCoulFormVacModYJplus.Init(Color.Black)
            BCoulFormVacModYJmoins.Init(Color.Wheat)
            FCoulFormVacModYJmoins.Init(Color.Black)
            BCoulFormVacModYPanelDurEtCren.Init(Color.MistyRose)
            FCoulFormVacModYPanelDurEtCren.Init(Color.Black)

            ' Par1 to Par4 each get one pair. Par3Panels is set after Par4, but only its name ties
            ' it to Par3.
            BCoulFormPar1.Init(Color.Goldenrod)
            FCoulFormPar1.Init(Color.Black)

            BCoulFormPar2.Init(Color.LightSteelBlue)
            FCoulFormPar2.Init(Color.Black)

            BCoulFormPar3.Init(Color.Sienna)
            FCoulFormPar3.Init(Color.White)

            BCoulFormPar4.Init(Color.MediumOrchid)
            FCoulFormPar4.Init(Color.Black)
            ' Par3 itself has a White foreground, while its panels use Black on PaleTurquoise.
            BCoulFormPar3Panels.Init(Color.PaleTurquoise)
            FCoulFormPar3Panels.Init(Color.Black)

            ' Cop A and Y share most pairs. They differ in CrenCons (DarkOliveGreen here,
            ' DarkMagenta for Y) and in WECT (Firebrick here, PaleVioletRed for Y). Y also has an
            ' extra WELC pair.
            BCoulFormCopModA.Init(Color.LightSlateGray)
            FCoulFormCopModA.Init(Color.Black)
            BCoulFormCopModAMaxEtMinHeb.Init(Color.SaddleBrown)
            FCoulFormCopModAMaxEtMinHeb.Init(Color.White)
            BCoulFormCopModAMaxHrConsec.Init(Color.CornflowerBlue)
            FCoulFormCopModAMaxHrConsec.Init(Color.White)
            BCoulFormCopModAMaxDeTouVa.Init(Color.DarkSalmon)
            FCoulFormCopModAMaxDeTouVa.Init(Color.White)
            BCoulFormCopModACrenCons.Init(Color.DarkOliveGreen)
            FCoulFormCopModACrenCons.Init(Color.White)
            BCoulFormCopModAMaxDeWET.Init(Color.Olive)
            FCoulFormCopModAMaxDeWET.Init(Color.White)
            BCoulFormCopModAMaxDeWECT.Init(Color.Firebrick)
            FCoulFormCopModAMaxDeWECT.Init(Color.White)
            BCoulFormCopModAVacADispo.Init(Color.Blue)
            FCoulFormCopModAVacADispo.Init(Color.White)
            BCoulFormCopModACyclePartiel.Init(Color.MediumVioletRed)
            FCoulFormCopModACyclePartiel.Init(Color.Yellow)
            BCoulFormCopModAPanel1.Init(Color.MistyRose)
            FCoulFormCopModAPanel1.Init(Color.Black)
            BCoulFormCopModAPanel2.Init(Color.BurlyWood)
            FCoulFormCopModAPanel2.Init(Color.Black)
            BCoulFormCopModAPanel3.Init(Color.SeaShell)
            FCoulFormCopModAPanel3.Init(Color.Black)
            BCoulFormCopModAPanel4.Init(Color.Lavender)
            FCoulFormCopModAPanel4.Init(Color.Black)

            BCoulFormCopModY.Init(Color.LightSlateGray)
            FCoulFormCopModY.Init(Color.Black)
            BCoulFormCopModYMaxEtMinHeb.Init(Color.SaddleBrown)
            FCoulFormCopModYMaxEtMinHeb.Init(Color.White)
            BCoulFormCopModYMaxHrConsec.Init(Color.CornflowerBlue)
            FCoulFormCopModYMaxHrConsec.Init(Color.White)
            BCoulFormCopModYMaxDeTouVa.Init(Color.DarkSalmon)
            FCoulFormCopModYMaxDeTouVa.Init(Color.White)
            BCoulFormCopModYCrenCons.Init(Color.DarkMagenta)
            FCoulFormCopModYCrenCons.Init(Color.White)
            BCoulFormCopModYMaxDeWET.Init(Color.Olive)
            FCoulFormCopModYMaxDeWET.Init(Color.White)
            ' This WELC pair appears only in the Y group. It takes Firebrick, which the A group
            ' gives to its WECT pair.
            BCoulFormCopModYMaxDeWELC.Init(Color.Firebrick)
            FCoulFormCopModYMaxDeWELC.Init(Color.White)
            BCoulFormCopModYMaxDeWECT.Init(Color.PaleVioletRed)
            FCoulFormCopModYMaxDeWECT.Init(Color.White)
            BCoulFormCopModYVacADispo.Init(Color.Blue)
            FCoulFormCopModYVacADispo.Init(Color.White)
            BCoulFormCopModYCyclePartiel.Init(Color.MediumVioletRed)
            FCoulFormCopModYCyclePartiel.Init(Color.Yellow)
            BCoulFormCopModYPanel1.Init(Color.MistyRose)
            FCoulFormCopModYPanel1.Init(Color.Black)
            BCoulFormCopModYPanel2.Init(Color.BurlyWood)
            FCoulFormCopModYPanel2.Init(Color.Black)
            BCoulFormCopModYPanel3.Init(Color.SeaShell)
            FCoulFormCopModYPanel3.Init(Color.Black)
            BCoulFormCopModYPanel4.Init(Color.Lavender)
            FCoulFormCopModYPanel4.Init(Color.Black)

            ' Three OptInfo levels: Good is Chartreuse/Black, MiGood is DarkSeaGreen/White, NoGood
            ' is Tomato/White. Only the Good level uses dark text.
            BCoulOptInfo_Good.Init(Color.Chartreuse)
            FCoulOptInfo_Good.Init(Color.Black)
            BCoulOptInfo_MiGood.Init(Color.DarkSeaGreen)
            FCoulOptInfo_MiGood.Init(Color.White)
            BCoulOptInfo_NoGood.Init(Color.Tomato)
            FCoulOptInfo_NoGood.Init(Color.White)

            ' The All group sets more button states than the Yll group below: PrsSecon, Filtré,
            ' Forced, Externe and Indispo have no Yll counterpart.
            BCoulFormAll.Init(Color.Bisque)
            FCoulFormAll.Init(Color.Black)
            BCoulFormAllLblOTT.Init(Color.Tan)
            FCoulFormAllLblOTT.Init(Color.Black)
            BCoulFormAllPrsPrime.Init(Color.RosyBrown)
            FCoulFormAllPrsPrime.Init(Color.Yellow)
            BCoulFormAllPrsSecon.Init(Color.SaddleBrown)
            FCoulFormAllPrsSecon.Init(Color.Yellow)
            ' LLibre and Pass are both White/Black, so a button in either state looks the same by
            ' color alone.
            BCoulFormAllBttnLLibre.Init(Color.White)
            FCoulFormAllBttnLLibre.Init(Color.Black)
            BCoulFormAllBttnBloqué.Init(Color.DarkGray)
            FCoulFormAllBttnBloqué.Init(Color.White)
            BCoulFormAllBttnPass.Init(Color.White)
            FCoulFormAllBttnPass.Init(Color.Black)
            BCoulFormAllBttnZoneSel.Init(Color.DarkBlue)
            FCoulFormAllBttnZoneSel.Init(Color.Yellow)
            BCoulFormAllBttnZoneSol.Init(Color.SlateBlue)
            FCoulFormAllBttnZoneSol.Init(Color.Yellow)
            BCoulFormAllBttnFiltré.Init(Color.DodgerBlue)
            FCoulFormAllBttnFiltré.Init(Color.White)
            BCoulFormAllBttnForced.Init(Color.Crimson)
            FCoulFormAllBttnForced.Init(Color.Yellow)
            ' Externe and Indispo share the MediumBlue foreground but differ in background, Yellow
            ' against DarkOrange.
            BCoulFormAllBttnExterne.Init(Color.Yellow)
            FCoulFormAllBttnExterne.Init(Color.MediumBlue)
            BCoulFormAllBttnIndispo.Init(Color.DarkOrange)
            FCoulFormAllBttnIndispo.Init(Color.MediumBlue)
            BCoulFormAllLbl.Init(Color.OldLace)
            FCoulFormAllLbl.Init(Color.Black)

            ' The Pos and Neg backgrounds share the single FCoulLLcAnnexe foreground, so only the
            ' background tells the two cases apart.
            BCoulLLcAnnexePos.Init(Color.Aqua)
            BCoulLLcAnnexeNeg.Init(Color.Chartreuse)
            FCoulLLcAnnexe.Init(Color.Black)

            ' Yll differs from All in the main background (LightGray against Bisque), in LblOTT
            ' (BlanchedAlmond against Tan) and in Lbl (LightSlateGray/Yellow against
            ' OldLace/Black). The shared button states keep the same colors.
            BCoulFormYll.Init(Color.LightGray)
            FCoulFormYll.Init(Color.Black)
            BCoulFormYllLblOTT.Init(Color.BlanchedAlmond)
            FCoulFormYllLblOTT.Init(Color.Black)
            BCoulFormYllPrsPrime.Init(Color.RosyBrown)
            FCoulFormYllPrsPrime.Init(Color.Yellow)
            BCoulFormYllBttnLLibre.Init(Color.White)
            FCoulFormYllBttnLLibre.Init(Color.Black)
            BCoulFormYllBttnBloqué.Init(Color.DarkGray)
            FCoulFormYllBttnBloqué.Init(Color.White)
            BCoulFormYllBttnPass.Init(Color.White)
            FCoulFormYllBttnPass.Init(Color.Black)
            BCoulFormYllBttnZoneSel.Init(Color.DarkBlue)
            FCoulFormYllBttnZoneSel.Init(Color.Yellow)
            BCoulFormYllBttnZoneSol.Init(Color.SlateBlue)
            FCoulFormYllBttnZoneSol.Init(Color.Yellow)
            BCoulFormYllLbl.Init(Color.LightSlateGray)
            FCoulFormYllLbl.Init(Color.Yellow)

            ' Ok is Aquamarine and Nk is LightPink, both under the single FCoulLblJrs foreground.
            BCoulLblJrsOk.Init(Color.Aquamarine)
            BCoulLblJrsNk.Init(Color.LightPink)
            FCoulLblJrs.Init(Color.Black)

            ' ANT and YNT match except BttnNom: LightGray/Black here, DarkSlateGray/LightYellow
            ' for YNT.
            BCoulFormANTExced.Init(Color.PaleGreen)
            FCoulFormANTExced.Init(Color.Black)
            BCoulFormANTPourv.Init(Color.DarkRed)
            FCoulFormANTPourv.Init(Color.Yellow)
            BCoulFormANTBttnRes.Init(Color.Lavender)
            FCoulFormANTBttnRes.Init(Color.RoyalBlue)
            BCoulFormANTBttnPre.Init(Color.Gray)
            FCoulFormANTBttnPre.Init(Color.LightGoldenrodYellow)
            BCoulFormANTBttnNom.Init(Color.LightGray)
            FCoulFormANTBttnNom.Init(Color.Black)
            BCoulFormANTRenfort.Init(Color.LemonChiffon)
            FCoulFormANTRenfort.Init(Color.Black)
            BCoulFormANTBttnOn.Init(Color.Goldenrod)
            FCoulFormANTBttnOn.Init(Color.Black)
            BCoulFormANTBttnOf.Init(Color.LightYellow)
            FCoulFormANTBttnOf.Init(Color.Black)
            BCoulFormANTEcarDeVis.Init(Color.White)
            FCoulFormANTEcarDeVis.Init(Color.Black)

            BCoulFormYNTExced.Init(Color.PaleGreen)
            FCoulFormYNTExced.Init(Color.Black)
            BCoulFormYNTPourv.Init(Color.DarkRed)
            FCoulFormYNTPourv.Init(Color.Yellow)
            BCoulFormYNTBttnRes.Init(Color.Lavender)
            FCoulFormYNTBttnRes.Init(Color.RoyalBlue)
            ' Named for Cop but set inside the YNT group. Its position here only affects where a
            ' reader finds it.
            BCoulFormCopOptionVow.Init(Color.DodgerBlue)
            FCoulFormCopOptionVow.Init(Color.Yellow)
            BCoulFormYNTBttnPre.Init(Color.Gray)
            FCoulFormYNTBttnPre.Init(Color.LightGoldenrodYellow)
            BCoulFormYNTBttnNom.Init(Color.DarkSlateGray)
            FCoulFormYNTBttnNom.Init(Color.LightYellow)
            BCoulFormYNTRenfort.Init(Color.LemonChiffon)
            FCoulFormYNTRenfort.Init(Color.Black)
            BCoulFormYNTBttnOn.Init(Color.Goldenrod)
            FCoulFormYNTBttnOn.Init(Color.Black)
            BCoulFormYNTBttnOf.Init(Color.LightYellow)
            FCoulFormYNTBttnOf.Init(Color.Black)
            BCoulFormYNTEcarDeVis.Init(Color.White)
            FCoulFormYNTEcarDeVis.Init(Color.Black)

            ' ATT and YTT get identical pairs for all three members.
            BCoulFormATTLblCptAtt.Init(Color.DarkMagenta)
            FCoulFormATTLblCptAtt.Init(Color.White)
            BCoulFormATTVisShared.Init(Color.DarkKhaki)
            FCoulFormATTVisShared.Init(Color.White)
            BCoulFormATTLibreVis.Init(Color.Orchid)
            FCoulFormATTLibreVis.Init(Color.White)

            BCoulFormYTTLblCptAtt.Init(Color.DarkMagenta)
            FCoulFormYTTLblCptAtt.Init(Color.White)
            BCoulFormYTTVisShared.Init(Color.DarkKhaki)
            FCoulFormYTTVisShared.Init(Color.White)
            BCoulFormYTTLibreVis.Init(Color.Orchid)
            FCoulFormYTTLibreVis.Init(Color.White)

            ' LLa and LLy panels use the same LightSkyBlue/Black pair.
            BCoulFormLLaPanelCons.Init(Color.LightSkyBlue)
            FCoulFormLLaPanelCons.Init(Color.Black)
            BCoulFormLLyPanelCons.Init(Color.LightSkyBlue)
            FCoulFormLLyPanelCons.Init(Color.Black)

            ' Compt, Regle and Attri have distinct backgrounds but share the single White
            ' foreground in FCoulControl_Comm.
            BCoulControl_Compt.Init(Color.DarkGreen)
            BCoulControl_Regle.Init(Color.Indigo)
            BCoulControl_Attri.Init(Color.Maroon)
            FCoulControl_Comm.Init(Color.White)

            ' Ok is LightPink and NOk is Aquamarine, the reverse of the LblJrs Ok/Nk backgrounds
            ' set above. A maintainer aligning the two must change one pair explicitly.
            BCoulPrs_Ok.Init(Color.LightPink)
            BCoulPrs_NOk.Init(Color.Aquamarine)
            BCoulTBarExpress.Init(Color.BurlyWood)

        End Sub

    End Structure

End Module
