' Builds, lays out and refreshes this form: the per-row name buttons, the bottom panel, the
' localized texts, the solution button and the gap totals. Construire creates every control once
' in a fixed order, and Dessiner later moves the existing controls with the same geometry formulas
' as Creer_GroupBas, so the two must be changed together. The solution handlers move
' ClsYll.IdSolEnCours and all go through Montrer_LstSol, which imports the chosen solution and
' refreshes the other open forms. LblSol_TxtEnCours records which solution-button text is showing,
' so IniLang can apply it again in the current language.
Imports System.Drawing.Drawing2D

Imports System.Drawing.Text
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.Windows


Partial Public Class Form_YNT
    Inherits System.Windows.Forms.Form





#Region "Other Functions"



#Region "Bottom panel"
    ''' <summary>
    ''' Creates the bottom panel just below the last row. The label pair sits at the left.
    ''' Bttn_Stats stretches to the right form margin, and the three icon buttons share the row
    ''' above it. Every control is hidden when LiDYllMax is 0, and it must run after LiDYllMax and
    ''' the row metrics are set.
    ''' </summary>
    Private Sub Creer_GroupBas()
        Lbl_TitrEcarTot = New Label
        With Lbl_TitrEcarTot
            .AutoSize = False
            ' The Y value is the top of the slot a row with index LiDYllMax would take, which is
            ' the first free position under the rows.
            .Location = New Point(1, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Size = New Size(EcartDe_Lar, LblLLC_Hau + 2)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "TitrEcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            BackColor = QlsClr.ThèmEnCours.BCoulFormYll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            ' The colour lines just above have no leading dot, so inside this With block they set
            ' the colours of the form itself, not of the label.
            .Visible = LiDYllMax > 0
        End With
        Controls.Add(Lbl_TitrEcarTot)
        Lbl_EcarTot = New Label
        With Lbl_EcarTot
            .AutoSize = False
            .Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)
            .Size = New Size(Lbl_TitrEcarTot.Size.Width, LblLLC_Hau + 4)
            .Name = "EcarTot"
            .Font = New Font("Arial Unicode MS", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .Visible = LiDYllMax > 0
        End With
        Controls.Add(Lbl_EcarTot)
        Bttn_Stats = New Button
        With Bttn_Stats
            .AutoSize = False
            .Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
            ' The width fills from the left edge of the button up to the form width less
            ' MargEmpir, so the button follows any change of LarFormANT.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblLLC_Hau + 4)
            .Name = "Bttn_Stats"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDYllMax > 0
            .TabIndex = 1
        End With
        AddHandler Bttn_Stats.MouseClick, AddressOf Me.Bttn_Stats_Clicked
        AddHandler Bttn_Stats.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Stats)

        Bttn_Caler = New Windows.Forms.Button
        With Bttn_Caler
            .AutoSize = False
            .Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
            ' Three icon buttons share the Stats width less 4 pixels. Example: a width of 304
            ' gives (304-4)\3 = 100 pixels each.
            .Size = New Size((Bttn_Stats.Size.Width - 4) \ 3, LblLLC_Hau + 3)
            .Name = " Bttn_Caler"

            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 5
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDYllMax > 0
        End With
        AddHandler Bttn_Caler.MouseClick, AddressOf Me.Bttn_Caler_Clicked
        AddHandler Bttn_Caler.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Caler)
        Bttn_CopIni = New Windows.Forms.Button
        With Bttn_CopIni
            .AutoSize = False
            ' Right-aligned with Bttn_Stats. With a Stats width of 304 and an icon width of 100,
            ' this button starts 204 pixels right of Bttn_Caler.
            .Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_CopIni"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 7
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDYllMax > 0
        End With
        AddHandler Bttn_CopIni.MouseClick, AddressOf Me.Bttn_CopIni_Clicked
        AddHandler Bttn_CopIni.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_CopIni)
        ' Esp is half the space left between the outer two icon buttons, which centres
        ' Bttn_IniPar. Example: (204 - 200)\2 = 2, so IniPar spans 102 to 202, leaving a 2-pixel
        ' gap on each side.
        Dim Esp As Integer = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2
        Bttn_IniPar = New Windows.Forms.Button
        With Bttn_IniPar
            .AutoSize = False
            .Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + Esp, Lbl_TitrEcarTot.Location.Y)
            .Size = New Size(Bttn_Caler.Size.Width, LblLLC_Hau + 3)
            .Name = " Bttn_IniPar"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .ImageList = LstIcones
            .ImageIndex = 6
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = LiDYllMax > 0
        End With
        AddHandler Bttn_IniPar.MouseClick, AddressOf Me.Bttn_IniPar_Clicked
        AddHandler Bttn_IniPar.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_IniPar)
    End Sub

#End Region

    ''' <summary>
    ''' Takes both texts from the record that ClsYll.IdDgt_Lin maps to this row. The name colour is
    ''' applied between the two texts.
    ''' </summary>
    Private Sub Afficher_NomsPrenoms(Lin As Integer)
        Bttn_Nom(Lin).Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin)).NomDgt
        Colorer_Bttn_Nom(Lin)
        Bttn_Pre(Lin).Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lin)).PrenomDgt
    End Sub
    ''' <summary>
    ''' Reapplies every language-dependent caption. It needs the bottom panel to exist already,
    ''' because it writes to Lbl_TitrEcarTot and Bttn_Stats.
    ''' </summary>
    Public Sub IniLang()
        Text = " " & LBase.FormANT_MainTit_Txt & " : " & NomSessEnCours
        ContextMS_YNT.Items.Item(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_YNT.Items.Item(1).Text = LBase.COMForm_Palette2_Txt
        Bttn_Res.Text = LBase.FormANT_Bttn_Res1_Txt
        Colorer_Bttn_Che()
        Bttn_Fin.Text = LBase.FormANT_Bttn_Fin_Txt
        Bttn_Blo.Text = LBase.FormANT_Bttn_Blo_Txt
        Bttn_BackUpPrec.Text = LBase.FormANT_Bttn_BackUp_Txt
        Bttn_BackUpSuiv.Text = LBase.FormANT_Bttn_BackUp_Txt
        Bttn_Switch.Text = LBase.formynt_Bttn_Switch_Txt
        Actu_BttnTypeCpt()
        Bttn_CptN.Text = LBase.COMForm_Nuit_Txt
        Bttn_CptJ.Text = LBase.COMForm_Jour_Txt
        ' LblSol_TxtEnCours is set where the solution text changes. Values 0 to 3 pick the
        ' caption, and any other value leaves the current text unchanged.
        Select Case LblSol_TxtEnCours
            Case 0 : Bttn_Sol.Text = ""
            Case 1 : Bttn_Sol.Text = LBase.FormANT_LblSol_v1_Txt
            Case 2 : Bttn_Sol.Text = LBase.FormANT_LblSol_v2_Txt
            Case 3 : Bttn_Sol.Text = LBase.FormANT_LblSol_v3_Txt
        End Select
        If AffichEcarDeZon Then Lbl_TitrEcarTot.Text = LBase.COMForm_Somme_Txt Else Lbl_TitrEcarTot.Text = LBase.COMForm_Total_Txt
        If AfficheStat Then Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v1_Txt Else Bttn_Stats.Text = LBase.FormANT_Bttn_Stats_v2_Txt
    End Sub
    ''' <summary>
    ''' Moves the existing controls after a layout or display setting changes, without creating any
    ''' control. The form is hidden during the moves so it does not repaint in steps, and equal
    ''' Minimum and Maximum sizes keep it from being resized.
    ''' </summary>
    Public Sub Dessiner()

        Visible = False
        Size = New Size(LarFormANT, HauFormYLL)
        MaximumSize = New Size(LarFormANT, HauFormYLL)
        MinimumSize = New Size(LarFormANT, HauFormYLL)
        For Lin As Integer = 0 To LiDYllMax - 1
            ' Every row sits at HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll). Example: row
            ' 2 with a 20-pixel button and a 4-pixel gap lands 48 pixels below the top margin.
            Bttn_BloqLin(Lin).Location = New Point(1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            Bttn_Pre(Lin).Location = New Point(1 + BttnSubRes_Lar + 1, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            Bttn_Nom(Lin).Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))

            Bttn_EcarDeVis(Lin).Visible = Not My.Settings.FormYllReduct

            If Not My.Settings.FormYllReduct Then
                Positionner_GroupOpt(Lin)
            End If

            Montrer_LigneVisée(Lin)
            ' The statistics labels show only when statistics are on and the reduced layout is
            ' off.
            Lbl_MinHeb(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_MyxDeWELC(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_MyxDeWECT(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_HrConsec(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_MyxDeTouVa(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_VacConsec(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct
            Lbl_MyxDeWET(Lin).Visible = AfficheStat And Not My.Settings.FormYllReduct

        Next
        ' These positions repeat the formulas in Creer_GroupBas and must stay identical to them.
        Lbl_TitrEcarTot.Location = New Point(1, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        Lbl_EcarTot.Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)
        Bttn_Stats.Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)

        Bttn_Caler.Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)

        Bttn_CopIni.Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)

        Dim Esp As Integer = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2
        Bttn_IniPar.Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + Esp, Lbl_TitrEcarTot.Location.Y)

        ' The four bottom buttons are disabled in the reduced layout and while a ClsYll task is
        ' running.
        Bttn_Stats.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Visible = True
    End Sub
    ''' <summary>
    ''' Builds the whole form once. SaisieActive is False for the whole build and is set True only
    ''' at the end. The row-button fonts are prepared before any row button is created, the rows are
    ''' created before the bottom panel, and IniLang runs after all controls exist.
    ''' </summary>
    Public Sub Construire()


        SaisieActive = False
        Size = New Size(LarFormANT, HauFormYLL)
        MaximumSize = New Size(LarFormANT, HauFormYLL)
        MinimumSize = New Size(LarFormANT, HauFormYLL)
        ' The form is placed at the top-left corner of its container or screen.
        Location = New Point(0, 0)
        Creer_GroupHaut()
        Creer_GroupSol()
        Creer_GroupAff()


        IniTFont_Bttn_Pre()
        IniTFont_Bttn_Nom()
        For Lin As Integer = 0 To LiDYllMax - 1
            Creer_Bttn_BloqLin(Lin)
            Creer_Bttn_Pre(Lin)
            Creer_Bttn_Nom(Lin)
            Creer_GroupOpt(Lin)
            Bttn_EcarDeVis(Lin).Visible = Not My.Settings.FormYllReduct
            Montrer_LigneVisée(Lin)
        Next
        Rafraichir_AllUpDo()
        Creer_GroupBas()

        Bttn_Stats.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        IniLang()
        ' The backup and help steps run only when there is at least one row.
        If LiDYllMax > 0 Then
            Actu_BttnTypeCpt()
            If ClsYll.LstBackSol IsNot Nothing Then
                ' The backup navigation and delete buttons appear only when more than one backup
                ' exists. A Nothing list is treated like an empty one.
                Bttn_BackUpPrec.Visible = ClsYll.LstBackSol.Count > 1
                Bttn_BackUpSuiv.Visible = ClsYll.LstBackSol.Count > 1
                Bttn_SupprBackUp.Visible = ClsYll.LstBackSol.Count > 1
            Else
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            End If
            If My.Settings.InfoBulles Then BullAide_init()
        End If

        Rafraichir_Thème()

        SaisieActive = True
    End Sub
#Region "Alls Refreshs"
    ''' <summary>
    ''' The two refresh routines differ only in their first call: AllRefresh recomputes the gap
    ''' texts, while AllShow calls Montrer_EcarDeVisOtt.
    ''' </summary>
    Public Sub AllRefresh()
        Rafraichir_EcarDeVisOtt()
        Rafraichir_LblStat()
    End Sub
    Public Sub AllShow()
        Montrer_EcarDeVisOtt()
        Rafraichir_LblStat()
    End Sub
#End Region

#Region "Bttn Sol Refresh"
    Private Sub Colorer_Bttn_Sol()
        ' Colours are left unchanged while a task is running in the active mode. ModAll chooses
        ' whether ClsAll or ClsYll is checked.
        If Not (ModAll And ClsAll.TachEnCours) And Not (Not ModAll And ClsYll.TachEnCours) Then
            ' No retained solution gives the NoGood colours. Retained solutions give MiGood when
            ' StopReChe is set and Good otherwise.
            If ClsYll.NumDeSolRet > 0 Then
                If ClsYll.StopReChe Then
                    Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood

                Else
                    Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_Good

                End If
            Else
                Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
                Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood

            End If

        End If

    End Sub


    ''' <summary>
    ''' Builds the live search caption: an optional relaunch countdown, a blinking heart, the
    ''' free-memory percentage, the solution count and the best total of LstSol(0). It requires at
    ''' least one entry in LstSol.
    ''' </summary>
    Public Sub Afficher_NbrSol(tempo As Integer)
        Dim FreeMem As Single = FreeMem_Value()
        Dim RelanceTime As String = ""

        With ClsYll
            If My_Settings_RelanceY > 0 And My_Settings_ModeDeepY Then
                ' Seconds left before relaunch, truncated. Example: StartRelance 15000 and 9500 ms
                ' elapsed give 5500\1000 = 5. Under one second it gives 0, which shows the
                ' lightning sign instead.
                Dim T As Integer = (.StartRelance - ChronoYllQuest.ElapsedMilliseconds) \ 1000
                If T = 0 Then RelanceTime = "⚡" & "     " Else RelanceTime = T.ToString & LBase.Seconds_Txt & "   "
            End If
            If .NumDeSolFound > 1 Then
                ' Integer division binds tighter than Mod, so the heart switches every 6*FreeMem
                ' milliseconds. Example: 50 % free gives a 300 ms period, and less free memory
                ' blinks faster. With a single solution the black heart is always shown.
                If ChronoYllQuest.ElapsedMilliseconds \ (6 * FreeMem) Mod 2 = 0 Then
                    Bttn_Sol.Text = RelanceTime & "🖤 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & MnsEnString(.LstSol(0).TotEcarot)
                Else
                    Bttn_Sol.Text = RelanceTime & "💛 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & MnsEnString(.LstSol(0).TotEcarot)
                End If
            Else
                Bttn_Sol.Text = RelanceTime & "🖤 " & FreeMem.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solution_Txt & MnsEnString(.LstSol(0).TotEcarot)
            End If
            ' The button is forced to repaint only when tempo is odd, which halves the immediate
            ' redraws.
            If tempo Mod 2 > 0 Then Bttn_Sol.Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Updates the caption only during even 400 ms windows, so the countdown text is rewritten in
    ''' bursts.
    ''' </summary>
    Public Sub Afficher_Relance()
        If ChronoYllQuest.ElapsedMilliseconds \ 400 Mod 2 = 0 Then
            Dim T As Integer = (ClsYll.StartRelance - ChronoYllQuest.ElapsedMilliseconds) \ 1000
            ' T is computed the same way as in Afficher_NbrSol. A value of 0 switches to the
            ' relaunch-in-progress caption.
            If T = 0 Then Bttn_Sol.Text = LBase.FormCop_RelanCherche_Txt Else Bttn_Sol.Text = LBase.FormCop_Relance_Auto_Txt & T.ToString & LBase.Seconds_Txt
            Bttn_Sol.Refresh()

        End If

    End Sub
#End Region
    ''' <summary>
    ''' Shows the solution at ClsYll.IdSolEnCours and propagates it to the other open forms.
    ''' NewLstSol tells it whether the list has just been replaced.
    ''' </summary>
    Private Sub Montrer_LstSol(NewLstSol As Boolean)
        ' ReadyForReset is a one-shot flag, cleared here so the reset button is shown only once
        ' per request.
        If ClsYll.ReadyForReset Then
            ClsYll.ReadyForReset = False
            Montrer_BttnReset()
        End If
        If ClsYll.LstSol.Count > 0 Then
            With ClsYll
                .Import_Sol(.LstSol(.IdSolEnCours))
                ' "Solution n of m" uses a 1-based n and appears only when the search depth
                ' reached DernKoyll and some solution was retained. Otherwise the v2 caption is
                ' recorded as state 2 for IniLang.
                If .NivDeProf >= DernKoyll And .NumDeSolRet > 0 Then
                    Bttn_Sol.Text = LBase.FormANT_SolNo_Txt & (.IdSolEnCours + 1).ToString & LBase.FormANT_Sur_Txt & .LstSol.Count.ToString
                Else
                    Bttn_Sol.Text = LBase.FormANT_LblSol_v2_Txt
                    LblSol_TxtEnCours = 2
                End If
                If FormYll IsNot Nothing Then
                    ' A cyclic model restores the backup and unlocks the rows on every call. The
                    ' other model does that only for a new list and then always refreshes the
                    ' session again with True.
                    If ModèleCyclique Then
                        .Restit_BackLib()

                        FormYll.Rafraichir_Session(False)

                        BloqBack_AllLin(False)
                    Else
                        If NewLstSol Then
                            .Restit_BackLib()

                            FormYll.Rafraichir_Session(False)
                            BloqBack_AllLin(False)
                        End If
                        FormYll.Rafraichir_Session(True)
                    End If
                End If

            End With
            If FormLLy IsNot Nothing Then FormLLy.Rafraichir
            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
            If FormDYS IsNot Nothing Then FormDYS.Vaptitudes()
            If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
        Else
            Bttn_Sol.Text = LBase.FormANT_LblSol_v3_Txt
            LblSol_TxtEnCours = 3

        End If
    End Sub
    ''' <summary>
    ''' Steps back one solution and wraps from the first to the last. First it restores the
    ''' selection zone to the bounds saved with the current backup, erasing the old zone, if they
    ''' differ.
    ''' </summary>
    Private Sub Bttn_SolPrec_Clicked(sender As Object, e As EventArgs)

        With ClsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 Then
                    If PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        FormYll.Effacer_ZoneSelect(PremKoyll, DernKoyll)
                        PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours -= 1
                    ' With an empty LstSol this gives -1, and Montrer_LstSol then takes its empty
                    ' branch without indexing the list.
                    If .IdSolEnCours < 0 Then .IdSolEnCours = .LstSol.Count - 1
                    Montrer_LstSol(False)
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Jumps to the first solution, using the same zone restoration as the step buttons. Unlike
    ''' them, it needs a non-empty list.
    ''' </summary>
    Private Sub Bttn_Sol_Clicked(sender As Object, e As EventArgs)
        With ClsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 And .LstSol.Count > 0 Then
                    If PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        FormYll.Effacer_ZoneSelect(PremKoyll, DernKoyll)
                        PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours = 0
                    Montrer_LstSol(False)
                End If
            End If
        End With

    End Sub
    Private Sub Bttn_SolSuiv_Clicked(sender As Object, e As EventArgs)
        With ClsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 Then
                    If PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        FormYll.Effacer_ZoneSelect(PremKoyll, DernKoyll)
                        PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours += 1
                    ' Wraps past the last solution back to index 0.
                    If .IdSolEnCours > .LstSol.Count - 1 Then .IdSolEnCours = 0
                    Montrer_LstSol(False)
                End If
            End If
        End With

    End Sub
    Private Sub Bttn_copisol_Clicked(sender As Object, e As EventArgs)
        With ClsYll
            ' Copying is refused with a wait dialog while a task runs.
            If .TachEnCours Then MonDial_Ok("", LBase.FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger) Else .CopiePlan()
        End With
    End Sub
    ''' <summary>
    ''' Reloads the solution list saved with the current backup. The backup index must be inside the
    ''' range of the saved end-of-search colours.
    ''' </summary>
    Private Sub RESTIT_LstSolFromBack()
        With ClsYll
            If .IdBackEnCours >= 0 And .IdBackEnCours < .BColorEndQuest.Count Then
                .RECUP_LstSolFromBack()
                Bttn_SolPrec.Visible = .NumDeSolRet > 1
                Bttn_SolSuiv.Visible = .NumDeSolRet > 1
                ' Bttn_BloqAll and the step buttons are never visible together. The step buttons
                ' need more than one retained solution.
                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
                Bttn_Sol_AuMax(.NumDeSolRet)
                Bttn_Sol.Visible = True
                Montrer_LstSol(True)
                ' The saved colours are applied after Montrer_LstSol, so they replace any colour
                ' set during that refresh.
                Bttn_Sol.BackColor = .BColorEndQuest(.IdBackEnCours)
                Bttn_Sol.ForeColor = .FColorEndQuest(.IdBackEnCours)
                If FormCop IsNot Nothing Then FormCop.RestituBackSol(False)
            Else
                Bttn_Sol.Visible = False
                If FormCop IsNot Nothing Then FormCop.RestitFormDéfaut()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Chooses the check button's caption, colours and report code. IdRapport 0 is normal; 1 means
    ''' UneVacRestApourv is set; 2 means EcartQuotaMax is negative; 3 means EcartQuotaMin is
    ''' positive; 4 comes from either the search-hours test or QuotaMinTrop. The code is passed on
    ''' to the tooltip.
    ''' </summary>
    Public Sub Colorer_Bttn_Che()
        Dim UneVac As Boolean = False
        Dim IdRapport As Integer
        Dim FlexUnique As Boolean = ClsYll.FlexInOne
        Dim QuotaTrop As Boolean = False
        Dim EcartQuotaMin As Boolean = False
        Dim QuotaMinTrop As Boolean = False
        With Bttn_Che
            If My_Settings_OptyVAD Then
                ' UneVacRestApourv is read only when FlexInOne is off and FullVAD is on. Otherwise
                ' UneVac stays False.
                If Not FlexUnique And ClsYll.FullVAD Then UneVac = ClsYll.UneVacRestApourv
                If UneVac Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                    IdRapport = 1
                Else
                    If ClsYll.UneVacManque_HorRech Or Not ClsYll.HorRechADispOk Then
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        IdRapport = 4
                    Else
                        .Text = LBase.FormANT_Bttn_Che_v0_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTExced
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTExced
                        IdRapport = 0
                    End If
                End If
            Else
                .Text = LBase.FormANT_Bttn_Che_v0_Txt
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTExced
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTExced
                IdRapport = 0
            End If

            ' The quota checks run only when no other anomaly was found and FlexInOne is set. The
            ' maximum quota is checked before the minimum.
            If IdRapport = 0 And FlexUnique Then
                If My.Settings.OptyQuotaMax Then QuotaTrop = ClsYll.EcartQuotaMax < 0
                If QuotaTrop Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    IdRapport = 2
                Else
                    If My.Settings.OptyQuotaMin Then
                        QuotaMinTrop = ClsYll.QuotaMinTrop
                        EcartQuotaMin = ClsYll.EcartQuotaMin > 0
                    End If
                    If EcartQuotaMin Or QuotaMinTrop Then
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        ' A positive EcartQuotaMin takes precedence, giving code 3. QuotaMinTrop
                        ' alone gives code 4.
                        If EcartQuotaMin Then IdRapport = 3 Else IdRapport = 4

                    End If
                End If
            End If

        End With
        BullAide_BttnChe(IdRapport)

    End Sub
    ''' <summary>
    ''' Writes each row's gap text and the totals. Rows where DgtRen is True are shown but left out
    ''' of both sums.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt()

        Dim ectot As Integer = 0
        Dim EctDomOri As Integer
        ' In zone mode, rows show EcarDeCpt_SurZon. The displayed total sums those absolute
        ' values, while EctDomOri separately sums the absolute EcarDe_VisOtt values.
        If AffichEcarDeZon Then
            For Lin = 0 To LiDYllMax - 1
                With ClsYll
                    Bttn_EcarDeVis(Lin).Text = MnsEnString(ClsYll.EcarDeCpt_SurZon(Lin))
                    If Not .DgtRen(Lin) Then
                        ectot += Math.Abs(ClsYll.EcarDeCpt_SurZon(Lin))
                        EctDomOri += Math.Abs(.EcarDe_VisOtt(Lin))
                    End If

                End With
            Next

        Else

            For Lin As Integer = 0 To LiDYllMax - 1
                With ClsYll
                    ' Outside zone mode the sign is flipped for display. Example: row values 30,
                    ' -45 and 10, with the third row's DgtRen True, show -30, 45 and -10, and the
                    ' total is 30 + 45 = 75.
                    Bttn_EcarDeVis(Lin).Text = MnsEnString(-.EcarDe_VisOtt(Lin))
                    If .DgtRen(Lin) = False Then
                        ectot += Math.Abs(.EcarDe_VisOtt(Lin))
                    End If
                    ' In this mode the original total equals the displayed one.
                    EctDomOri = ectot
                End With
            Next

        End If

        ' ClsYll.Lbl_EcarTot always receives the EcarDe_VisOtt total, whatever the display mode.
        ' Nothing is written when there are no rows.
        If LiDYllMax > 0 Then
            Lbl_EcarTot.Text = MnsEnString(ectot)
            ClsYll.Lbl_EcarTot = MnsEnString(EctDomOri)
        End If

    End Sub

#End Region
End Class
