' Partial Windows Forms class that loads its controls from values held on OBase and My.Settings,
' and writes user edits back to both. Every branch reads ModAll and picks one of two parallel sets
' of settings: the A set (Opta…, Max…) or the Y set (Opty…, Myx…). SaisieActive is the shared
' gate: refresh code clears it while it assigns control values, so the ValueChanged and
' CheckedChanged handlers here do nothing during those assignments. The handlers for UpDoMaxSolChe
' and UpDoMaxSolRet keep the Ret value from exceeding the Che value. They use the Old_… fields to
' tell whether a change went up or down, and they adapt each control's Increment to the size of
' its value.
Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the current mode's settings into the controls, clamps stored values to each control's
    ''' range, and then locks or unlocks the form. When the mode's LiD…Max is not positive, it only
    ''' sets TopMost and the visibility of the WELC and WECT boxes, and it leaves the form hidden.
    ''' </summary>
    Public Sub Rafraichir()
        TopMost = True
        SaisieActive = False

        Dim ModeCopActive As Boolean

        ' Example: in Y mode with LiDYllMax = 0, ModeCopActive is False and both big blocks below
        ' are skipped.
        If OBase.ModAll Then
            ModeCopActive = If(OBase.LiDAllMax > 0, True, False)
        Else
            ModeCopActive = If(OBase.LiDYllMax > 0, True, False)
        End If

        CheckMaxDeWELC.Visible = Not OBase.ModAll
        CheckMaxDeWECT.Visible = Not OBase.ModAll

        If ModeCopActive Then


            Colorer_CheckExpress()
            Rafraichir_Panel2()

            ' Cleared again so the check-box assignments below stay inert, whatever the two
            ' preceding calls left the flag as.
            SaisieActive = False
            CheckAgrég.Checked = OBase.My_Settings_Opt_Agrégat
            CheckMix.Checked = OBase.My_Settings_Opt_Mélange

            CheckAutoDeep.Checked = My.Settings.AutoDeep

            ' NumericUpDown throws ArgumentOutOfRangeException for a Value outside
            ' Minimum..Maximum. The stored threshold is therefore clamped first, and both the
            ' OBase copy and My.Settings are rewritten so they match what the control shows.
            With UpDoJrsConsec
                If OBase.My_Settings_SeuilJrsConsec < .Minimum Then
                    OBase.My_Settings_SeuilJrsConsec = .Minimum
                    My.Settings.SeuilJrsConsec = .Minimum
                End If

                If OBase.My_Settings_SeuilJrsConsec > .Maximum Then
                    OBase.My_Settings_SeuilJrsConsec = .Maximum
                    My.Settings.SeuilJrsConsec = .Maximum
                End If
                .Value = OBase.My_Settings_SeuilJrsConsec
            End With

            If OBase.ModAll Then
                ' Redraws columns 0..ColMaxAll of FormAll only when CyclePartiel has changed since
                ' the last refresh. ModAPartielEnCours caches the state seen last time.
                If Not ModAPartielEnCours = OBase.ClsAll.CyclePartiel Then
                    With OBase.FormAll
                        .Rafraichir_AllBttnLLc(0, OBase.ColMaxAll, False)
                        .Rafraichir_AllLblLLc(0, OBase.ColMaxAll)
                        .ColorAll_BttnPrs(0, OBase.ColMaxAll)
                    End With
                End If
                ModAPartielEnCours = OBase.ClsAll.CyclePartiel

                ' Capped to the control's Maximum before assignment. Unlike the JrsConsec clamp
                ' above, this changes only the OBase copy and leaves My.Settings as it was.
                If OBase.My_Settings_MaxSolChe > UpDoMaxSolChe.Maximum Then OBase.My_Settings_MaxSolChe = UpDoMaxSolChe.Maximum
                If OBase.My_Settings_MaxSolRet > UpDoMaxSolRet.Maximum Then OBase.My_Settings_MaxSolRet = UpDoMaxSolRet.Maximum

                UpDoMaxSolChe.Value = OBase.My_Settings_MaxSolChe
                UpDoMaxSolRet.Value = OBase.My_Settings_MaxSolRet

                CheckMaxDeTouVa.Checked = OBase.My_Settings_OptaMaxDeTouVa
                CheckMaxDeWET.Checked = OBase.My_Settings_OptaMaxDeWET
                CheckUniWE.Checked = OBase.My_Settings_OptaUniWE
                CheckVacADispo.Checked = OBase.My_Settings_OptaVAD
                CheckMinHeb.Checked = OBase.My_Settings_OptaMinARéal

                ' In deep mode A, BttnMenu, UpDoBifur and UpDoRelance are shown and CheckVariSol
                ' is hidden. Outside deep mode the reverse holds.
                CheckExpress.Checked = OBase.My_Settings_ModeDeepA
                BttnMenu.Visible = OBase.My_Settings_ModeDeepA

                CheckVariSol.Visible = Not OBase.My_Settings_ModeDeepA

                UpDoBifur.Visible = OBase.My_Settings_ModeDeepA
                UpDoRelance.Visible = OBase.My_Settings_ModeDeepA
            Else
                ' Only the Y branch forces CheckExpress visible.
                CheckExpress.Visible = True
                If Not ModYPartielEnCours = OBase.ClsYll.CyclePartiel Then
                    With OBase.FormYll
                        .Rafraichir_AllBttnLLc(0, OBase.ColMaxYll, False)
                        .Rafraichir_AllLblLLc(0, OBase.ColMaxYll)
                        .ColorAll_BttnPrs(0, OBase.ColMaxYll)
                    End With
                End If
                ModYPartielEnCours = OBase.ClsYll.CyclePartiel

                If OBase.My_Settings_MyxSolChe > UpDoMaxSolChe.Maximum Then OBase.My_Settings_MyxSolChe = UpDoMaxSolChe.Maximum
                If OBase.My_Settings_MyxSolRet > UpDoMaxSolRet.Maximum Then OBase.My_Settings_MyxSolRet = UpDoMaxSolRet.Maximum

                UpDoMaxSolChe.Value = OBase.My_Settings_MyxSolChe
                UpDoMaxSolRet.Value = OBase.My_Settings_MyxSolRet

                CheckMaxDeTouVa.Checked = OBase.My_Settings_OptyMaxDeTouVa
                CheckMaxDeWET.Checked = OBase.My_Settings_OptyMaxDeWET
                CheckUniWE.Checked = OBase.My_Settings_OptyUniWE
                CheckMaxDeWELC.Checked = OBase.My_Settings_OptyMaxDeWELC
                ' Read straight from My.Settings, whereas its neighbours read the OBase copies.
                CheckMaxDeWECT.Checked = My.Settings.OptyMaxDeWECT
                CheckVacADispo.Checked = OBase.My_Settings_OptyVAD
                CheckMinHeb.Checked = OBase.My_Settings_OptyMinARéal

                CheckExpress.Checked = OBase.My_Settings_ModeDeepY
                BttnMenu.Visible = OBase.My_Settings_ModeDeepY

                CheckVariSol.Visible = Not OBase.My_Settings_ModeDeepY

                UpDoBifur.Visible = OBase.My_Settings_ModeDeepY
                UpDoRelance.Visible = OBase.My_Settings_ModeDeepY
            End If

            Colorer_OptionMaxDeTouVa()
            Afficher_DefZonRet()

            CheckVariSol.Checked = My.Settings.VariSol

            CheckExpress.Refresh()


            ' And binds tighter than Or, so this reads (ModAll And ClsAll.TachEnCours) Or (Not
            ' ModAll And ClsYll.TachEnCours): the form locks when the current mode's task is
            ' running. And and Or do not short-circuit, so ClsAll and ClsYll are both dereferenced
            ' whatever the mode.
            If OBase.ModAll And OBase.ClsAll.TachEnCours Or Not OBase.ModAll And OBase.ClsYll.TachEnCours Then
                Verrouillage()
            Else
                Déverrouillage()
            End If

        End If

        If ModeCopActive Then
            ' Rafraichir_CheckQuotas ends by setting SaisieActive to True. The UpDoBifur and
            ' UpDoRelance assignments below therefore run with the handlers enabled.
            Rafraichir_CheckQuotas()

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
                    ' The Relance settings are stored at 1000 times the control's unit. Example:
                    ' with Minimum 1, a stored 200 is raised to 1000, and a stored 4500 displays
                    ' as 4 because \ truncates.
                    If OBase.My_Settings_RelanceA < .Minimum * 1000 Then OBase.My_Settings_RelanceA = .Minimum * 1000
                    If OBase.My_Settings_RelanceA > .Maximum * 1000 Then OBase.My_Settings_RelanceA = .Maximum * 1000
                    .Value = OBase.My_Settings_RelanceA \ 1000
                Else
                    If OBase.My_Settings_RelanceY < .Minimum * 1000 Then OBase.My_Settings_RelanceY = .Minimum * 1000
                    If OBase.My_Settings_RelanceY > .Maximum * 1000 Then OBase.My_Settings_RelanceY = .Maximum * 1000
                    .Value = OBase.My_Settings_RelanceY \ 1000
                End If
            End With


            ' The form is shown only when the mode is active. BttnQuotas appears only when
            ' CheckQuotas is both visible and checked.
            Visible = True
            BttnQuotas.Visible = CheckQuotas.Visible And CheckQuotas.Checked

            Colorer_UpDoBifur()
            Colorer_UpDoRelance()

        End If

        ' Re-enables the handlers at the end, on every path through the method.
        SaisieActive = True
    End Sub


    ''' <summary>
    ''' Stores the displayed value multiplied by 60 (5 becomes 300) into the current mode's setting.
    ''' It is skipped while a refresh has SaisieActive cleared.
    ''' </summary>
    Private Sub UpDoLimitEcarNeg_ValueChanged(sender As Object, e As EventArgs) _
    Handles UpDoEcarNeg.ValueChanged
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
    ''' Both branches set Increment to the largest power of ten not above Value: 1 below 10, capped
    ''' at 100000000. Example: Value 4500 gives 1000, so the next arrow press moves to 5500 or 3500.
    ''' AndAlso binds tighter than OrElse, so only the Old_ field of the current mode is compared.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoMaxSolChe()
        If OBase.ModAll AndAlso (Old_UpDoMaxSolChe < UpDoMaxSolChe.Value) OrElse
                (Not OBase.ModAll AndAlso (Old_UpDoMyxSolChe < UpDoMaxSolChe.Value)) Then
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
    ''' Clamps NewVal into the control's range so the assignment cannot throw. If the value changes
    ''' and SaisieActive is True, the assignment fires UDoMaxSolChe_ValueChanged, which then stores
    ''' the value.
    ''' </summary>
    Public Sub Rafraichir_UDoMaxSolChe(NewVal As Long)
        If NewVal > UpDoMaxSolChe.Maximum Then
            NewVal = UpDoMaxSolChe.Maximum
        End If

        If NewVal < UpDoMaxSolChe.Minimum Then
            NewVal = UpDoMaxSolChe.Minimum
        End If

        UpDoMaxSolChe.Value = NewVal
    End Sub

    ''' <summary>
    ''' Stores the Che value for the current mode and pulls Ret down when Ret would exceed it. It
    ''' then recomputes the Increment and records the value in Old_ for the next direction test.
    ''' </summary>
    Private Sub UDoMaxSolChe_ValueChanged(sender As Object, e As EventArgs) _
    Handles UpDoMaxSolChe.ValueChanged

        If SaisieActive Then

            'DIMINUTION DE 10 à 9-90-900 etc... en arrondissant les dizaines
            If OBase.ModAll AndAlso (Old_UpDoMaxSolChe > UpDoMaxSolChe.Value) OrElse
                    (Not OBase.ModAll AndAlso (Old_UpDoMyxSolChe > UpDoMaxSolChe.Value)) Then
                ' A decrease that lands on 1 from an old value of 10, 100, …, 100000000 becomes 9,
                ' 90, …, 90000000. Example: old 100 with Increment 100 gives 90, not 1.
                ' SaisieActive stays True here, so this assignment re-enters the handler. The
                ' nested call stores 90 and updates Old_, and the outer call then stores the same
                ' 90.
                If UpDoMaxSolChe.Value = 1 Then
                    If OBase.ModAll Then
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
                End If
            End If

            If OBase.ModAll Then
                'STOCK
                OBase.My_Settings_MaxSolChe = UpDoMaxSolChe.Value
                ' Keeps Ret ≤ Che. Example: Che set to 50 while Ret is 80 moves Ret to 50.
                ' SaisieActive is cleared around the assignment so the Ret handler does not run.
                ' The handler's bookkeeping (setting, Old_ value, Increment) is therefore done by
                ' hand below.
                If OBase.My_Settings_MaxSolChe < OBase.My_Settings_MaxSolRet Then

                    SaisieActive = False
                    UpDoMaxSolRet.Value = OBase.My_Settings_MaxSolChe
                    SaisieActive = True

                    OBase.My_Settings_MaxSolRet = OBase.My_Settings_MaxSolChe
                    My.Settings.MaxSolRet = OBase.My_Settings_MaxSolRet

                    Old_UpDoMaxSolRet = UpDoMaxSolRet.Value
                    INIT_Incrément_UpDoMaxSolRet()
                End If

                My.Settings.MaxSolChe = OBase.My_Settings_MaxSolChe
            Else
                'STOCK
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

            'ANTI TEMPO
            INIT_Incrément_UpDoMaxSolChe()
            ' Updated only after the Increment has been computed against the previous value, so
            ' the next change is compared with this one.
            If OBase.ModAll Then Old_UpDoMaxSolChe = UpDoMaxSolChe.Value Else Old_UpDoMyxSolChe = UpDoMaxSolChe.Value

            LblMaxSolChe.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same power-of-ten rule as for Che, capped at 100. Example: 45 gives 10 and 150 gives 100.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoMaxSolRet()
        If OBase.ModAll AndAlso (Old_UpDoMaxSolRet < UpDoMaxSolRet.Value) OrElse
                (Not OBase.ModAll AndAlso (Old_UpDoMyxSolRet < UpDoMaxSolRet.Value)) Then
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
    ''' Mirror of the Che handler for Ret. The power-of-ten rounding covers only old values 10, 100
    ''' and 1000.
    ''' </summary>
    Private Sub UDoMaxSolRet_ValueChanged(sender As Object, e As EventArgs) _
    Handles UpDoMaxSolRet.ValueChanged
        If SaisieActive Then

            'DIMINUTION DE 10 à 9-90-900 etc... en arrondissant les dizaines
            If OBase.ModAll AndAlso (Old_UpDoMaxSolRet > UpDoMaxSolRet.Value) OrElse
                    (Not OBase.ModAll AndAlso (Old_UpDoMyxSolRet > UpDoMaxSolRet.Value)) Then
                If UpDoMaxSolRet.Value = 1 Then
                    ' Unlike the Che handler, the flag is cleared here, so the rounding assignment
                    ' does not re-enter this handler.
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
                'STOCK
                OBase.My_Settings_MaxSolRet = UpDoMaxSolRet.Value
                ' Keeps Che ≥ Ret by raising Che to the new Ret. Example: Ret raised to 120 while
                ' Che is 100 moves Che to 120. Refresh repaints the control before input is
                ' re-enabled.
                If OBase.My_Settings_MaxSolChe < OBase.My_Settings_MaxSolRet Then
                    SaisieActive = False
                    UpDoMaxSolChe.Value = OBase.My_Settings_MaxSolRet
                    UpDoMaxSolChe.Refresh()
                    SaisieActive = True

                    OBase.My_Settings_MaxSolChe = OBase.My_Settings_MaxSolRet
                    My.Settings.MaxSolChe = OBase.My_Settings_MaxSolChe

                    Old_UpDoMaxSolChe = UpDoMaxSolChe.Value
                    INIT_Incrément_UpDoMaxSolChe()
                End If

                My.Settings.MaxSolRet = OBase.My_Settings_MaxSolRet
            Else
                'STOCK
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

            'ANTI TEMPO
            INIT_Incrément_UpDoMaxSolRet()
            ' Records the final Ret value, including any rounding done above, for the next
            ' direction check.
            If OBase.ModAll Then Old_UpDoMaxSolRet = UpDoMaxSolRet.Value Else Old_UpDoMyxSolRet = UpDoMaxSolRet.Value

            LblMaxSolChe.Focus()
        End If
    End Sub

    ''' <summary>
    ''' When the current mode's MinARéal option is on, the box takes the theme's highlight colours.
    ''' When it is off, it copies Panel4's colours.
    ''' </summary>
    Public Sub Colorer_OptMinHeb()
        If OBase.ModAll Then
            With CheckMinHeb
                If OBase.My_Settings_OptaMinARéal Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
                Else
                    .BackColor = Panel4.BackColor
                    .ForeColor = Panel4.ForeColor
                End If
            End With
        Else
            With CheckMinHeb
                If OBase.My_Settings_OptyMinARéal Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
                Else
                    .BackColor = Panel4.BackColor
                    .ForeColor = Panel4.ForeColor
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Colorer_OptMinHeb, falling back to Panel3's colours.
    ''' </summary>
    Private Sub Colorer_OptionMaxDeTouVa()
        If OBase.ModAll Then
            With CheckMaxDeTouVa
                If OBase.My_Settings_OptaMaxDeTouVa Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        Else
            With CheckMaxDeTouVa
                If OBase.My_Settings_OptyMaxDeTouVa Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
                Else
                    .BackColor = Panel3.BackColor
                    .ForeColor = Panel3.ForeColor
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Leaves the button untouched while the current mode's task runs, using the same
    ''' non-short-circuit test as Rafraichir. When CyclePartiel is True it takes the mode form's
    ''' colours; otherwise it takes the …CyclePartiel theme colours.
    ''' </summary>
    Private Sub Colorer_BttnDefZone()
        If Not (OBase.ModAll And OBase.ClsAll.TachEnCours Or Not OBase.ModAll And OBase.ClsYll.TachEnCours) Then
            With BttnDefZone
                If OBase.ModAll Then
                    If OBase.ClsAll.CyclePartiel Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                    End If
                Else
                    If OBase.ClsYll.CyclePartiel Then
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
    ''' Persists the option to My.Settings and the OBase copy. It refreshes the companion NT form if
    ''' one exists, re-runs the zone check and recolours the box. In A mode the check spans
    ''' ClsBlp.PreColOtt..DerColOtt; in Y mode it spans every column, 0..ColMaxYll.
    ''' </summary>
    Private Sub Check_OptionMaxDeTouVa_CheckedChanged(sender As Object, e As EventArgs) _
    Handles CheckMaxDeTouVa.CheckedChanged
        If SaisieActive Then
            If OBase.ModAll Then
                My.Settings.OptaMaxDeTouVa = CheckMaxDeTouVa.Checked
                OBase.My_Settings_OptaMaxDeTouVa = My.Settings.OptaMaxDeTouVa

                If OBase.FormANT IsNot Nothing Then OBase.FormANT.Rafraichir_UpDo_MaxDeTouVa()

                OBase.FormAll.ContrôlZon_LLcPln(OBase.ClsBlp.PreColOtt, OBase.ClsBlp.DerColOtt)
            Else
                My.Settings.OptyMaxDeTouVa = CheckMaxDeTouVa.Checked
                OBase.My_Settings_OptyMaxDeTouVa = My.Settings.OptyMaxDeTouVa

                If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Rafraichir_UpDo_MyxDeTouVa()

                OBase.FormYll.ContrôlZon_LLcPln(0, OBase.ColMaxYll)
            End If

            Colorer_OptionMaxDeTouVa()

            If OBase.FormMES IsNot Nothing Then OBase.FormMES.Colorer_ControlLib()
        End If
    End Sub

    ''' <summary>
    ''' Leaves SaisieActive True on exit even if it was False on entry. Calling it inside another
    ''' refresh therefore re-enables the handlers early.
    ''' </summary>
    Public Sub Rafraichir_CheckVacADispo()
        SaisieActive = False

        If OBase.ModAll Then
            CheckVacADispo.Checked = OBase.My_Settings_OptaVAD
        Else
            CheckVacADispo.Checked = OBase.My_Settings_OptyVAD
        End If

        SaisieActive = True
    End Sub
    ''' <summary>
    ''' The box is checked when either the max or the min quota option of the current mode is set.
    ''' The same exit rule for SaisieActive as Rafraichir_CheckVacADispo applies.
    ''' </summary>
    Public Sub Rafraichir_CheckQuotas()
        SaisieActive = False

        If OBase.ModAll Then
            CheckQuotas.Checked = My.Settings.OptaQuotaMax Or My.Settings.OptaQuotaMin
        Else
            CheckQuotas.Checked = My.Settings.OptyQuotaMax Or My.Settings.OptyQuotaMin
        End If

        BttnQuotas.Visible = CheckQuotas.Visible And CheckQuotas.Checked

        SaisieActive = True
    End Sub
    ''' <summary>
    ''' When the VAD option is off, resets the retained column range to the full range and clears
    ''' CyclePartiel. It then recolours and rebuilds the form. When the option is on, the range is
    ''' left unchanged.
    ''' </summary>
    Public Sub Rafraichir_OptionVAD()

        If OBase.ModAll Then
            If Not OBase.My_Settings_OptaVAD Then
                OBase.ClsAll.PreColRet = OBase.ClsBlp.PreColOtt
                OBase.ClsAll.DerColRet = OBase.ClsBlp.DerColOtt
                OBase.ClsAll.CyclePartiel = False
            End If
        Else
            If Not OBase.My_Settings_OptyVAD Then
                If OBase.ModèleCyclique Then
                    ' Cyclic Y models trim 7 columns from each end. Example: ColMaxYll 48 gives
                    ' columns 7..41.
                    OBase.ClsYll.PreColRet = 7
                    OBase.ClsYll.DerColRet = OBase.ColMaxYll - 7
                Else
                    OBase.ClsYll.PreColRet = OBase.ClsByc.PreColOtt
                    OBase.ClsYll.DerColRet = OBase.ClsByc.DerColOtt
                End If
                OBase.ClsYll.CyclePartiel = False
            End If
        End If

        Colorer_CheckVacADispo()

        ' The caption is saved and restored around construire, so the form's title survives the
        ' rebuild.
        Dim Titre As String = Text
        construire()
        Text = Titre
    End Sub
    ''' <summary>
    ''' Both quota controls are enabled or disabled together from LastFlexInOne of the current
    ''' mode's object.
    ''' </summary>
    Public Sub CheckQuotas_Enabled()
        If OBase.ModAll Then
            With OBase.ClsAll
                CheckQuotas.Enabled = .LastFlexInOne
                BttnQuotas.Enabled = .LastFlexInOne
            End With
        Else
            With OBase.ClsYll
                CheckQuotas.Enabled = .LastFlexInOne
                BttnQuotas.Enabled = .LastFlexInOne
            End With
        End If
    End Sub


End Class
