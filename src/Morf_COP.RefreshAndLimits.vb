' Keeps the option panel of Morf_COP in step with the settings held in OBase and My.Settings, in
' both directions. OBase.ModAll picks which settings set the same controls are bound to: the
' "A"/"Max" settings when it is true, and the "Y"/"Myx" settings otherwise. The SaisieActive flag
' gates every change handler. Rafraichir and the handlers clear it while they set control values
' in code, so those values are not written straight back. The two solution up-downs keep MaxSolChe
' at or above MaxSolRet and set their step from the value's size. To tell up-steps from down-steps
' they compare against Old_ values, which are stored separately for each mode.
Imports System.Drawing.Text
Imports System.Resources
Imports BBase = WindowsApplication.BaseCentral
Imports OBase = WindowsApplication.ObjetsBase
Partial Public Class Morf_COP
    Inherits Form


#Region "METHODE GENERALES"

    ''' <summary>
    ''' Rebuilds the whole panel from the current mode's settings. The form is forced TopMost, and
    ''' the handlers are muted until the last line, where SaisieActive goes back to True.
    ''' </summary>
    Public Sub Rafraichir()
        Me.TopMost = True
        ' Keeps every Checked or Value assignment below from reaching the change handlers, which
        ' would otherwise save the value they were just loaded from.
        SaisieActive = False
        ' Both main blocks run only when the active mode has rows (LiDAllMax or LiDYllMax above
        ' zero). With no rows, the method just re-arms SaisieActive.
        If If(OBase.ModAll, OBase.LiDAllMax > 0, OBase.LiDYllMax > 0) Then
            Colorer_CheckExpress()
            Rafraichir_Panel2()
            ' Set False again after the two calls above, so the checkbox and up-down updates that
            ' follow still bypass their handlers.
            SaisieActive = False
            CheckAgrég.Checked = OBase.My_Settings_Opt_Agrégat
            CheckMix.Checked = OBase.My_Settings_Opt_Mélange
            CheckAutoDeep.Checked = My.Settings.AutoDeep
            If OBase.ModAll Then

                ' The MorfAll buttons and labels for columns 0 to ColMaxAll are redrawn only when
                ' CyclePartiel differs from the value cached at the last refresh. The cache is
                ' then updated unconditionally.
                If ModAPartielEnCours <> BBase.KlsAll.CyclePartiel Then
                    BBase.MorfAll.Rafraichir_AllBttnLLc(0, OBase.ColMaxAll, False)
                    BBase.MorfAll.Rafraichir_AllLblLLc(0, OBase.ColMaxAll)
                    BBase.MorfAll.ColorAll_BttnPrs(0, OBase.ColMaxAll)
                End If
                ModAPartielEnCours = BBase.KlsAll.CyclePartiel

                ' A NumericUpDown throws if Value is set above Maximum, so each stored setting is
                ' lowered to the control's Maximum first, and the setting itself keeps the clipped
                ' value.
                If OBase.My_Settings_MaxSolChe > UpDoMaxSolChe.Maximum Then OBase.My_Settings_MaxSolChe = UpDoMaxSolChe.Maximum
                If OBase.My_Settings_MaxSolRet > UpDoMaxSolRet.Maximum Then OBase.My_Settings_MaxSolRet = UpDoMaxSolRet.Maximum

                UpDoMaxSolChe.Value = OBase.My_Settings_MaxSolChe
                UpDoMaxSolRet.Value = OBase.My_Settings_MaxSolRet

                CheckMaxAmplit.Checked = OBase.My_Settings_OptaMaxAmplit
                ' One checkbox stands for two exclusive settings and is ticked when either the
                ' plain or the strict variant is on.
                CheckMaxDeTouVa.Checked = OBase.My_Settings_OptaMaxDeTouVa Or OBase.My_Settings_OptaStricDeTouVa
                CheckCrenConsec.Checked = OBase.My_Settings_OptaCrenConsec
                CheckVacADispo.Checked = OBase.My_Settings_OptaVAD
                CheckMinHeb.Checked = OBase.My_Settings_OptaMinARéal

                ' The Deep mode setting drives four visibilities together: the menu button, the
                ' Bifur up-down and the Relance up-down appear, while CheckVariSol is hidden.
                CheckExpress.Checked = OBase.My_Settings_ModeDeepA
                BttnMenu.Visible = OBase.My_Settings_ModeDeepA
                CheckVariSol.Visible = Not OBase.My_Settings_ModeDeepA
                UpDoBifur.Visible = OBase.My_Settings_ModeDeepA
                UpDoRelance.Visible = OBase.My_Settings_ModeDeepA
            Else

                ' Only this mode forces CheckExpress visible. The ModAll branch leaves its
                ' visibility as it was.
                CheckExpress.Visible = True

                ' Same redraw-on-change cache as above, tracked separately for the Y side through
                ' ModYPartielEnCours.
                If ModYPartielEnCours <> BBase.KlsYll.CyclePartiel Then
                    BBase.MorfYll.Rafraichir_AllBttnLLc(0, OBase.ColMaxYll, False)
                    BBase.MorfYll.Rafraichir_AllLblLLc(0, OBase.ColMaxYll)
                    BBase.MorfYll.ColorAll_BttnPrs(0, OBase.ColMaxYll)
                End If
                ModYPartielEnCours = BBase.KlsYll.CyclePartiel

                If OBase.My_Settings_MyxSolChe > UpDoMaxSolChe.Maximum Then OBase.My_Settings_MyxSolChe = UpDoMaxSolChe.Maximum
                If OBase.My_Settings_MyxSolRet > UpDoMaxSolRet.Maximum Then OBase.My_Settings_MyxSolRet = UpDoMaxSolRet.Maximum

                UpDoMaxSolChe.Value = OBase.My_Settings_MyxSolChe
                UpDoMaxSolRet.Value = OBase.My_Settings_MyxSolRet

                CheckMaxAmplit.Checked = OBase.My_Settings_OptyMaxAmplit
                CheckMaxDeTouVa.Checked = OBase.My_Settings_OptyMaxDeTouVa Or OBase.My_Settings_OptyStricDeTouVa
                CheckCrenConsec.Checked = OBase.My_Settings_OptyCrenConsec
                CheckVacADispo.Checked = OBase.My_Settings_OptyVAD
                CheckMinHeb.Checked = OBase.My_Settings_OptyMinARéal

                CheckExpress.Checked = OBase.My_Settings_ModeDeepY
                BttnMenu.Visible = OBase.My_Settings_ModeDeepY
                CheckVariSol.Visible = Not OBase.My_Settings_ModeDeepY
                UpDoBifur.Visible = OBase.My_Settings_ModeDeepY
                UpDoRelance.Visible = OBase.My_Settings_ModeDeepY
            End If


            ' Colours are applied after the settings above, because each Colorer method reads the
            ' settings rather than the checkboxes.
            Colorer_OptionMaxAmplit()
            Colorer_OptionMaxDeTouVa()
            Colorer_OptionVacConsec()
            Afficher_DefZonRet()
            CheckVariSol.Checked = My.Settings.VariSol
            CheckExpress.Refresh()

            ' In VB, And binds tighter than Or, so this reads as "(ModAll and KlsAll busy) or (not
            ' ModAll and KlsYll busy)". Controls are locked only while the task of the active mode
            ' is running.
            If OBase.ModAll And BBase.KlsAll.TachEnCours = True Or Not OBase.ModAll And BBase.KlsYll.TachEnCours = True Then
                Verrouillage()
            Else
                Déverrouillage()
            End If
        End If

        ' Same data-present test as the first block. The bounds, the quotas display and the form's
        ' visibility are handled only when there is data.
        If If(OBase.ModAll, OBase.LiDAllMax > 0, OBase.LiDYllMax > 0) Then

            Rafraichir_CheckQuotas()

            ' Unlike the solution limits, Bifur is clamped at both ends before being shown. For
            ' example, a stored value below Minimum is raised to Minimum and saved back that way.
            With UpDoBifur
                If OBase.ModAll Then
                    If OBase.My_Settings_BifurA < .Minimum Then OBase.My_Settings_BifurA = .Minimum
                    If OBase.My_Settings_BifurA > .Maximum Then OBase.My_Settings_BifurA = .Maximum
                    .Value = OBase.My_Settings_BifurA
                Else
                    If OBase.My_Settings_BifurY < .Minimum Then OBase.My_Settings_BifurY = .Minimum
                    If OBase.My_Settings_BifurY > .Maximum Then OBase.My_Settings_BifurY = .Maximum
                    .Value = OBase.My_Settings_BifurY
                End If
            End With
            With UpDoRelance
                If OBase.ModAll Then
                    ' Relance is stored at 1000 times the shown value, so the bounds are scaled up
                    ' for the clamp and the stored value is integer-divided for display. For
                    ' example, 2500 shows as 2, and a Maximum of 30 caps the setting at 30000.
                    If OBase.My_Settings_RelanceA < (.Minimum * 1000) Then OBase.My_Settings_RelanceA = (.Minimum * 1000)
                    If OBase.My_Settings_RelanceA > (.Maximum * 1000) Then OBase.My_Settings_RelanceA = (.Maximum * 1000)
                    .Value = OBase.My_Settings_RelanceA \ 1000
                Else
                    If OBase.My_Settings_RelanceY < (.Minimum * 1000) Then OBase.My_Settings_RelanceY = (.Minimum * 1000)
                    If OBase.My_Settings_RelanceY > (.Maximum * 1000) Then OBase.My_Settings_RelanceY = (.Maximum * 1000)
                    .Value = OBase.My_Settings_RelanceY \ 1000
                End If
            End With

            Me.Visible = True
            ' The quotas button appears only when its checkbox is both visible and ticked, and
            ' Rafraichir_CheckQuotas has just set both.
            BttnQuotas.Visible = (CheckQuotas.Visible And CheckQuotas.Checked)
            Colorer_UpDoBifur()
            Colorer_UpDoRelance()
        End If

        ' Re-armed on every path, including the no-data path, so later user edits reach the
        ' handlers.
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Saves the spread limit at 60 times the displayed value, for example 5 becomes 300, to the
    ''' current mode's setting. It also mirrors that value into OBase so other code reads the new
    ''' limit without reloading My.Settings.
    ''' </summary>
    Private Sub UpDoLimitEcarNeg_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoEcarNeg.ValueChanged
        If SaisieActive Then
            If OBase.ModAll Then
                My.Settings.MaxEcarNeg = UpDoEcarNeg.Value * 60
                OBase.My_Settings_MaxEcarNeg = My.Settings.MaxEcarNeg
            Else
                My.Settings.MyxEcarNeg = UpDoEcarNeg.Value * 60
                OBase.My_Settings_MyxEcarNeg = My.Settings.MyxEcarNeg
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the step to the largest power of ten not above the value, capped at 100000000. For
    ''' example, 4500 gets a step of 1000, so the next click gives 5500 or 3500. Values under 10
    ''' step by 1.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoMaxSolChe()
        ' The direction is judged against the Old_ value of the current mode. That value must not
        ' yet be updated to the new value when this runs.
        If If(OBase.ModAll, Old_UpDoMaxSolChe < UpDoMaxSolChe.Value, Old_UpDoMyxSolChe < UpDoMaxSolChe.Value) Then
            If UpDoMaxSolChe.Value >= 100000000 Then
                UpDoMaxSolChe.Increment = 100000000
            Else
                If UpDoMaxSolChe.Value >= 10000000 Then
                    UpDoMaxSolChe.Increment = 10000000
                Else
                    If UpDoMaxSolChe.Value >= 1000000 Then
                        UpDoMaxSolChe.Increment = 1000000
                    Else
                        If UpDoMaxSolChe.Value >= 100000 Then
                            UpDoMaxSolChe.Increment = 100000
                        Else
                            If UpDoMaxSolChe.Value >= 10000 Then
                                UpDoMaxSolChe.Increment = 10000
                            Else
                                If UpDoMaxSolChe.Value >= 1000 Then
                                    UpDoMaxSolChe.Increment = 1000
                                Else
                                    If UpDoMaxSolChe.Value >= 100 Then
                                        UpDoMaxSolChe.Increment = 100
                                    Else
                                        If UpDoMaxSolChe.Value >= 10 Then
                                            UpDoMaxSolChe.Increment = 10
                                        Else
                                            UpDoMaxSolChe.Increment = 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' For a non-increase, the same step rule is written with strict "less than" tests. At
            ' exact powers of ten, for example 100, both branches give the same step.
            If UpDoMaxSolChe.Value < 10 Then
                UpDoMaxSolChe.Increment = 1
            Else
                If UpDoMaxSolChe.Value < 100 Then
                    UpDoMaxSolChe.Increment = 10
                Else
                    If UpDoMaxSolChe.Value < 1000 Then
                        UpDoMaxSolChe.Increment = 100
                    Else
                        If UpDoMaxSolChe.Value < 10000 Then
                            UpDoMaxSolChe.Increment = 1000
                        Else
                            If UpDoMaxSolChe.Value < 100000 Then
                                UpDoMaxSolChe.Increment = 10000
                            Else
                                If UpDoMaxSolChe.Value < 1000000 Then
                                    UpDoMaxSolChe.Increment = 100000
                                Else
                                    If UpDoMaxSolChe.Value < 10000000 Then
                                        UpDoMaxSolChe.Increment = 1000000
                                    Else
                                        If UpDoMaxSolChe.Value < 100000000 Then
                                            UpDoMaxSolChe.Increment = 10000000
                                        Else
                                            UpDoMaxSolChe.Increment = 100000000
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets other code set the limit, clipping the value into the control's range first. The
    ''' resulting ValueChanged saves it only if SaisieActive is true at that moment.
    ''' </summary>
    Public Sub Rafraichir_UDoMaxSolChe(NewVal As Long)
        If NewVal > UpDoMaxSolChe.Maximum Then NewVal = UpDoMaxSolChe.Maximum
        If NewVal < UpDoMaxSolChe.Minimum Then NewVal = UpDoMaxSolChe.Minimum
        UpDoMaxSolChe.Value = NewVal
    End Sub

    ''' <summary>
    ''' Saves the search-solution limit for the current mode and keeps MaxSolRet no greater than it.
    ''' It then recomputes the step and records the new value as Old_ for the next direction test.
    ''' </summary>
    Private Sub UDoMaxSolChe_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoMaxSolChe.ValueChanged
        If SaisieActive = True Then
            ' This correction applies only to downward moves that land on exactly 1.
            If If(OBase.ModAll, Old_UpDoMaxSolChe > UpDoMaxSolChe.Value, Old_UpDoMyxSolChe > UpDoMaxSolChe.Value) Then
                If UpDoMaxSolChe.Value = 1 Then
                    ' Handlers are muted because the corrective Value assignments below would
                    ' raise ValueChanged again.
                    SaisieActive = False
                    If OBase.ModAll Then
                        ' A down-step from an exact power of ten uses a step equal to that power
                        ' and ends on 1 here. The value is replaced by nine tenths of the old one,
                        ' for example 1000 becomes 900, so the user descends 1000, 900, 800 and so
                        ' on. Any other old value leaves 1 unchanged.
                        If Old_UpDoMaxSolChe = 10 Then UpDoMaxSolChe.Value = 9
                        If Old_UpDoMaxSolChe = 100 Then UpDoMaxSolChe.Value = 90
                        If Old_UpDoMaxSolChe = 1000 Then UpDoMaxSolChe.Value = 900
                        If Old_UpDoMaxSolChe = 10000 Then UpDoMaxSolChe.Value = 9000
                        If Old_UpDoMaxSolChe = 100000 Then UpDoMaxSolChe.Value = 90000
                        If Old_UpDoMaxSolChe = 1000000 Then UpDoMaxSolChe.Value = 900000
                        If Old_UpDoMaxSolChe = 10000000 Then UpDoMaxSolChe.Value = 9000000
                        If Old_UpDoMaxSolChe = 100000000 Then UpDoMaxSolChe.Value = 90000000
                    Else

                        If Old_UpDoMyxSolChe = 10 Then UpDoMaxSolChe.Value = 9
                        If Old_UpDoMyxSolChe = 100 Then UpDoMaxSolChe.Value = 90
                        If Old_UpDoMyxSolChe = 1000 Then UpDoMaxSolChe.Value = 900
                        If Old_UpDoMyxSolChe = 10000 Then UpDoMaxSolChe.Value = 9000
                        If Old_UpDoMyxSolChe = 100000 Then UpDoMaxSolChe.Value = 90000
                        If Old_UpDoMyxSolChe = 1000000 Then UpDoMaxSolChe.Value = 900000
                        If Old_UpDoMyxSolChe = 10000000 Then UpDoMaxSolChe.Value = 9000000
                        If Old_UpDoMyxSolChe = 100000000 Then UpDoMaxSolChe.Value = 90000000
                    End If
                    SaisieActive = True
                End If
            End If


            ' Rule: MaxSolChe ≥ MaxSolRet. Lowering Che below Ret pulls Ret down to the same
            ' number, and the setting, the saved setting, Old_ and Ret's step are all updated to
            ' match.
            If OBase.ModAll Then
                OBase.My_Settings_MaxSolChe = UpDoMaxSolChe.Value
                If OBase.My_Settings_MaxSolChe < OBase.My_Settings_MaxSolRet Then
                    ' Muted so that setting Ret does not run UDoMaxSolRet_ValueChanged, which
                    ' would push Che back up.
                    SaisieActive = False
                    UpDoMaxSolRet.Value = OBase.My_Settings_MaxSolChe
                    SaisieActive = True
                    OBase.My_Settings_MaxSolRet = OBase.My_Settings_MaxSolChe
                    My.Settings.MaxSolRet = OBase.My_Settings_MaxSolRet
                    ' Old_ is set before the step recomputation, so that call sees no increase and
                    ' uses its non-increase branch.
                    Old_UpDoMaxSolRet = UpDoMaxSolRet.Value
                    INIT_Incrément_UpDoMaxSolRet()
                End If
                My.Settings.MaxSolChe = OBase.My_Settings_MaxSolChe
            Else
                OBase.My_Settings_MyxSolChe = UpDoMaxSolChe.Value
                If OBase.My_Settings_MyxSolChe < OBase.My_Settings_MyxSolRet Then
                    SaisieActive = False
                    UpDoMaxSolRet.Value = OBase.My_Settings_MyxSolChe
                    SaisieActive = True
                    OBase.My_Settings_MyxSolRet = OBase.My_Settings_MyxSolChe
                    My.Settings.MyxSolRet = OBase.My_Settings_MyxSolRet
                    Old_UpDoMyxSolRet = UpDoMaxSolRet.Value
                    INIT_Incrément_UpDoMaxSolRet()
                End If
                My.Settings.MyxSolChe = OBase.My_Settings_MyxSolChe
            End If

            ' The order matters: the step is chosen while Old_ still holds the previous value, and
            ' only then is Old_ overwritten.
            INIT_Incrément_UpDoMaxSolChe()
            If OBase.ModAll Then
                Old_UpDoMaxSolChe = UpDoMaxSolChe.Value
            Else
                Old_UpDoMyxSolChe = UpDoMaxSolChe.Value
            End If
            ' Moves keyboard focus from the up-down to its label after every accepted change.
            LblMaxSolChe.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same power-of-ten step rule as for MaxSolChe, capped at 100. For example, 45 steps by 10 and
    ''' 250 steps by 100.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoMaxSolRet()
        If If(OBase.ModAll, Old_UpDoMaxSolRet < UpDoMaxSolRet.Value, Old_UpDoMyxSolRet < UpDoMaxSolRet.Value) Then
            If UpDoMaxSolRet.Value >= 100 Then
                UpDoMaxSolRet.Increment = 100
            Else
                If UpDoMaxSolRet.Value >= 10 Then
                    UpDoMaxSolRet.Increment = 10
                Else
                    UpDoMaxSolRet.Increment = 1
                End If
            End If
        Else
            If UpDoMaxSolRet.Value < 10 Then
                UpDoMaxSolRet.Increment = 1
            Else
                If UpDoMaxSolRet.Value < 100 Then
                    UpDoMaxSolRet.Increment = 10
                Else
                    UpDoMaxSolRet.Increment = 100
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the MaxSolChe handler, for the returned-solution limit. Here the rule is kept by
    ''' raising Che when Ret goes above it.
    ''' </summary>
    Private Sub UDoMaxSolRet_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoMaxSolRet.ValueChanged
        If SaisieActive = True Then

            ' The nine-tenths correction after landing on 1 only covers old values of 10, 100 and
            ' 1000, which fit this control's step cap of 100.
            If If(OBase.ModAll, Old_UpDoMaxSolRet > UpDoMaxSolRet.Value, Old_UpDoMyxSolRet > UpDoMaxSolRet.Value) Then
                If UpDoMaxSolRet.Value = 1 Then
                    SaisieActive = False
                    If OBase.ModAll Then
                        If Old_UpDoMaxSolRet = 10 Then UpDoMaxSolRet.Value = 9
                        If Old_UpDoMaxSolRet = 100 Then UpDoMaxSolRet.Value = 90
                        If Old_UpDoMaxSolRet = 1000 Then UpDoMaxSolRet.Value = 900
                    Else
                        If Old_UpDoMyxSolRet = 10 Then UpDoMaxSolRet.Value = 9
                        If Old_UpDoMyxSolRet = 100 Then UpDoMaxSolRet.Value = 90
                        If Old_UpDoMyxSolRet = 1000 Then UpDoMaxSolRet.Value = 900
                    End If
                    SaisieActive = True
                End If
            End If


            If OBase.ModAll Then
                OBase.My_Settings_MaxSolRet = UpDoMaxSolRet.Value
                ' Raising Ret above Che lifts Che to the same value. This keeps MaxSolChe ≥
                ' MaxSolRet from this side too.
                If OBase.My_Settings_MaxSolChe < OBase.My_Settings_MaxSolRet Then
                    SaisieActive = False
                    UpDoMaxSolChe.Value = OBase.My_Settings_MaxSolRet
                    ' Repaints Che at once, since focus and input stay on the Ret control.
                    UpDoMaxSolChe.Refresh()
                    SaisieActive = True
                    OBase.My_Settings_MaxSolChe = OBase.My_Settings_MaxSolRet
                    My.Settings.MaxSolChe = OBase.My_Settings_MaxSolChe
                    Old_UpDoMaxSolChe = UpDoMaxSolChe.Value
                    INIT_Incrément_UpDoMaxSolChe()
                End If
                My.Settings.MaxSolRet = OBase.My_Settings_MaxSolRet
            Else
                OBase.My_Settings_MyxSolRet = UpDoMaxSolRet.Value
                If OBase.My_Settings_MyxSolChe < OBase.My_Settings_MyxSolRet Then
                    SaisieActive = False
                    UpDoMaxSolChe.Value = OBase.My_Settings_MyxSolRet
                    UpDoMaxSolChe.Refresh()
                    SaisieActive = True
                    OBase.My_Settings_MyxSolChe = OBase.My_Settings_MyxSolRet
                    My.Settings.MyxSolChe = OBase.My_Settings_MyxSolChe
                    Old_UpDoMyxSolChe = UpDoMaxSolChe.Value
                    INIT_Incrément_UpDoMaxSolChe()
                End If
                My.Settings.MyxSolRet = OBase.My_Settings_MyxSolRet
            End If
            ' Step and Old_ follow the same order as in the Che handler: step first, then the old
            ' value is replaced.
            INIT_Incrément_UpDoMaxSolRet()
            If OBase.ModAll Then
                Old_UpDoMaxSolRet = UpDoMaxSolRet.Value
            Else
                Old_UpDoMyxSolRet = UpDoMaxSolRet.Value
            End If
            LblMaxSolChe.Focus()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Highlights CheckMinHeb with the theme colour of the current mode while its option is on.
    ''' Otherwise it takes Panel3's colours so it blends into the panel.
    ''' </summary>
    Public Sub Colorer_MinJournalier()
        If OBase.ModAll Then
            With CheckMinHeb
                If OBase.My_Settings_OptaMinARéal Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        Else
            With CheckMinHeb
                If OBase.My_Settings_OptyMinARéal Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same on/off colouring as Colorer_MinJournalier, applied to CheckMaxAmplit with the theme's
    ''' MaxDeWECT colours.
    ''' </summary>
    Private Sub Colorer_OptionMaxAmplit()
        If OBase.ModAll Then
            With CheckMaxAmplit
                If OBase.My_Settings_OptaMaxAmplit Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        Else
            With CheckMaxAmplit
                If OBase.My_Settings_OptyMaxAmplit Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows the strict/plain indicator whenever either variant is active. Image 0 marks the plain
    ''' variant and image 1 the strict one.
    ''' </summary>
    Public Sub Rafraichir_BttnTouVaStrict()
        If OBase.ModAll Then
            BttnTouVaStrict.Visible = OBase.My_Settings_OptaMaxDeTouVa Or OBase.My_Settings_OptaStricDeTouVa
            If OBase.My_Settings_OptaMaxDeTouVa Then BttnTouVaStrict.BackgroundImage = LstInter.Images(0)
            ' Assigned after the plain test, so the strict image wins if both flags are ever set.
            ' With neither flag set, the image is left as is and the button is hidden.
            If OBase.My_Settings_OptaStricDeTouVa Then BttnTouVaStrict.BackgroundImage = LstInter.Images(1)
        Else
            BttnTouVaStrict.Visible = OBase.My_Settings_OptyMaxDeTouVa Or OBase.My_Settings_OptyStricDeTouVa
            If OBase.My_Settings_OptyMaxDeTouVa Then BttnTouVaStrict.BackgroundImage = LstInter.Images(0)
            If OBase.My_Settings_OptyStricDeTouVa Then BttnTouVaStrict.BackgroundImage = LstInter.Images(1)
        End If

    End Sub

    ''' <summary>
    ''' The checkbox is coloured when either variant is on, and the indicator button is then updated
    ''' to match.
    ''' </summary>
    Private Sub Colorer_OptionMaxDeTouVa()
        If OBase.ModAll Then
            With CheckMaxDeTouVa
                If OBase.My_Settings_OptaMaxDeTouVa Or OBase.My_Settings_OptaStricDeTouVa Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        Else
            With CheckMaxDeTouVa
                If OBase.My_Settings_OptyMaxDeTouVa Or OBase.My_Settings_OptyStricDeTouVa Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        End If
        ' Kept here so every recolouring of this option also updates the indicator's visibility
        ' and image.
        Rafraichir_BttnTouVaStrict()
    End Sub
    ''' <summary>
    ''' On/off colouring for CheckCrenConsec, following the same theme-or-Panel3 pattern.
    ''' </summary>
    Private Sub Colorer_OptionVacConsec()
        If OBase.ModAll Then
            With CheckCrenConsec
                If OBase.My_Settings_OptaCrenConsec Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACrenCons
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACrenCons
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        Else
            With CheckCrenConsec
                If OBase.My_Settings_OptyCrenConsec Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCrenCons
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCrenCons
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Recolours BttnDefZone from the CyclePartiel state of the current mode. A true state uses the
    ''' form's general theme colours, and a false state uses the dedicated partial-cycle colours.
    ''' </summary>
    Private Sub Colorer_BttnDefZone()
        ' Same precedence as in Rafraichir: nothing is recoloured while the active mode's task is
        ' running, so the button keeps its existing colours.
        If Not (OBase.ModAll And BBase.KlsAll.TachEnCours = True Or Not OBase.ModAll And BBase.KlsYll.TachEnCours = True) Then
            With BttnDefZone
                If OBase.ModAll Then
                    If BBase.KlsAll.CyclePartiel Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                    End If
                Else
                    If BBase.KlsYll.CyclePartiel Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Saves the checkbox, then splits it into the two exclusive OBase flags according to the
    ''' separate strict setting.
    ''' </summary>
    Private Sub Check_OptionMaxDeTouVa_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckMaxDeTouVa.CheckedChanged
        If SaisieActive Then
            If OBase.ModAll Then
                My.Settings.OptaMaxDeTouVa = CheckMaxDeTouVa.Checked
                ' Checked with strict on gives Stric=True and Max=False. Checked with strict off
                ' gives the reverse. Unchecked clears both flags.
                OBase.My_Settings_OptaMaxDeTouVa = My.Settings.OptaMaxDeTouVa And Not My.Settings.MaxDeTouVaStrict
                OBase.My_Settings_OptaStricDeTouVa = My.Settings.OptaMaxDeTouVa And My.Settings.MaxDeTouVaStrict

                ' Other forms are told only if they exist: the Ant/Ynt form refreshes its matching
                ' up-down, and the All/Yll form rechecks its columns from PreColOtt to DerColOtt.
                If Not BBase.MorfAnt Is Nothing Then
                    BBase.MorfAnt.Rafraichir_UpDo_MaxDeTouVa()
                End If
                If Not BBase.MorfAll Is Nothing Then
                    BBase.MorfAll.ContrôlZon_LLcPln(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
                End If

            Else
                My.Settings.OptyMaxDeTouVa = CheckMaxDeTouVa.Checked
                OBase.My_Settings_OptyMaxDeTouVa = My.Settings.OptyMaxDeTouVa And Not My.Settings.MyxDeTouVaStrict
                OBase.My_Settings_OptyStricDeTouVa = My.Settings.OptyMaxDeTouVa And My.Settings.MyxDeTouVaStrict

                If Not BBase.MorfYnt Is Nothing Then
                    BBase.MorfYnt.Rafraichir_UpDo_MaxDeTouVa()
                End If
                If Not BBase.MorfYll Is Nothing Then
                    BBase.MorfYll.ContrôlZon_LLcPln(BBase.KlsYll.PreColOtt, BBase.KlsYll.DerColOtt)
                End If
            End If

            Colorer_OptionMaxDeTouVa()

            ' FormMES is recoloured last, after the OBase flags it may read have been updated.
            If Not OBase.FormMES Is Nothing Then
                OBase.FormMES.Colorer_ControlLib()
            End If
        End If
    End Sub

End Class
