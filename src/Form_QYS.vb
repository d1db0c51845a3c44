' Builds at run time, and keeps up to date, a fixed-size tool window that gives each active task a
' column with an upper and a lower quota spinner, the theoretical bound beside each one, and a
' name label. A left block holds the two option check boxes, the Copy and Prorate buttons, and the
' status buttons. Construire creates everything in dependency order. Rafraichir then pushes the
' stored quotas in: Rafraichir_LblTheoQuotas clamps the model, Rafraichir_UpDoQuotas copies it
' into the spinners, and the status buttons are recoloured. User edits flow the other way through
' the ValueChanged and CheckedChanged handlers, which clamp, write into OBase.ClsQty.LstQuo at
' slot DernKoyll - PremKoyll, save, and notify other open forms. The SaisieActive flag is shared
' by all these paths, and the code's own writes to spinner values and check states are wrapped in
' False/True so the handlers ignore them.
Imports System.Math


''' <summary>
''' Per-task controls live in parallel arrays indexed by position 0..OBase.ClsVac.RangDerAct in the
''' task list. OBase.ClsVac.IdAptDansLstVac maps a position to its index in OBase.ClsQty.LstQuo, so
''' the two index spaces must not be mixed: arrays here use the position, quota entries use the
''' mapped index.
''' </summary>
Public Class Form_QYS
    ''' <summary>
    ''' Draws a sunken 3D edge around the whole client area on every repaint, framing the controls
    ''' built at run time.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub

    ''' <summary>
    ''' Tooltip shared by the quota controls. It stays Nothing while the InfoBulles setting is off,
    ''' and BullAide_init replaces it as a whole rather than updating it in place.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing
    Public Sub BullAide_init()
        ' Disposing the previous tooltip first lets this method be called again, for example after
        ' the setting changes, without two tooltips ending up attached to the same controls.
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        ' When the option is off the field is left Nothing and none of the help texts below are
        ' attached.
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .BackColor = Color.LemonChiffon
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                ' All these targets are created in Creer_GroupeTask, so this method can only run
                ' after it, which Construire arranges.
                .SetToolTip(Bttn_CalerMax, LBase.CaleQuotas_Txt)
                .SetToolTip(Bttn_CalerMin, LBase.CaleQuotas_Txt)
                .SetToolTip(Bttn_BloraMax, LBase.EtenQuotas_Txt)
                .SetToolTip(Bttn_BloraMin, LBase.EtenQuotas_Txt)
                .SetToolTip(LblEcartQuotMax, LBase.EcartQuotas_Aid_Txt)
                .SetToolTip(LblEcartQuotMin, LBase.EcartQuotas_Aid_Txt)
                Dim Ind As Integer
                ' Covers every created task column, hidden ones included, since all of them exist
                ' up to RangDerAct.
                For ind = 0 To OBase.ClsVac.rangderact
                    ' LblTheoMax displays the TheoQuotaMin value and LblTheoMin the TheoQuotaMax
                    ' value (see Rafraichir_LblTheoQuotas), so each label receives the help text
                    ' of the value it actually shows.
                    .SetToolTip(LblTheoMax(ind), LBase.LblTheoQuotaMin_Aid)
                    .SetToolTip(LblTheoMin(ind), LBase.LblTheoQuotaMax_Aid)
                Next ind
            End With
        End If
    End Sub


    ' ##############################################################################################################################################################
    ' ###################################################################  Dim   ###################################################################################
    ' ##############################################################################################################################################################
    Dim LblNomDeTask(19) As Label
    ''' <summary>
    ''' An upper bound of 19 gives 20 slots, one per task position; every loop over these arrays
    ''' runs to OBase.ClsVac.RangDerAct, which therefore must not exceed 19.
    ''' </summary>
    Dim LblTheoMax(19) As Label
    Dim LblTheoMin(19) As Label
    Dim LblInfEgal(19) As Label
    Dim LblSupEgal(19) As Label
    Dim LblEcartQuotMax As Label
    Dim LblEcartQuotMin As Label
    ''' <summary>
    ''' Snapshot of OBase.ClsYll.PEC_VacApt per position, taken by INIT_PECVacRep. It decides which
    ''' task columns are visible and counted in the layout, and PECVacRep_Changed compares it with
    ''' the live values.
    ''' </summary>
    Dim PECVacRep(19) As Boolean
    ''' <summary>
    ''' Spinners for the lower and upper quota of each position; their ValueChanged events are
    ''' routed to UpDoQuotaMin_Change and UpDoQuotaMax_Change.
    ''' </summary>
    Dim UpDoQuotaMin(19) As NumericUpDown
    Dim UpDoQuotaMax(19) As NumericUpDown
    ''' <summary>
    ''' Control names recorded at creation, so Index_UpDoQuoMin and Index_UpDoQuoMax can turn an
    ''' event sender back into its position.
    ''' </summary>
    Dim UpDoQuotaMin_Name(19) As String
    Dim UpDoQuotaMax_Name(19) As String
    Dim LblQuotaZon As Label
    Dim CheckQuotaMin As CheckBox
    Dim CheckQuotaMax As CheckBox
    Dim Bttn_BloraMax As Button
    Dim Bttn_BloraMin As Button
    Dim Bttn_CalerMax As Button
    Dim Bttn_CalerMin As Button
    ''' <summary>
    ''' Number of visible task columns placed so far. Creer_GroupeTask advances it only for visible
    ''' tasks, and Dimensionner uses its final value to size the extended window.
    ''' </summary>
    Dim PosX_DerNo As Integer
    ' Dims Compartimentage zones
    Dim Lar_Bord As Integer
    ' =================================================================
    Dim LocX_NomsDeTask As Integer
    Dim DebY_GroupRep As Integer
    Dim Ecart_NomsDeTask As Integer
    ' Bloc d'etiquettes des noms de tâches
    Dim Lar_LblNomDeTask As Integer
    ' Ecart encore, par rapport au bloc précédent
    Dim EcarDeLblQuotaZon As Integer
    ''' <summary>
    ''' Width of the left block (title label, check boxes and the two button pairs); the task
    ''' columns start after it plus EcarDeLblQuotaZon.
    ''' </summary>
    Dim Lar_LblPlusExtens As Integer
    ' Lignes
    Dim InterLin As Integer
    ' Numeric Up Down
    Dim Lar_UpDoQuo As Integer
    Dim Hau_UpDoQuo As Integer
    ' LblTheo
    Dim Lar_TheoMax As Integer
    Dim Lar_Sig As Integer
    Dim Ecart_LblUpDo As Integer
    ' CheckQuota
    Dim LarCheckQ As Integer
    Dim HauCheckQ As Integer

    ' BttnQuota
    Dim LarBttn As Integer
    Dim HauBttn As Integer
    Dim PosX_UpDo As Integer
    Dim SubEcart As Integer
    Dim SubIndex As Integer
    Dim BttnQuot_Lar As Integer
    Dim BttnQuot_Hau As Integer
    Dim TailleFont7 As Integer
    Dim TailleFont8 As Integer
    Dim TailleFont9 As Integer
    Dim TailleFont10 As Integer
    Dim TailleFont11 As Integer
    Dim TailleFont12 As Integer
    Dim TailleFont13 As Integer
    Dim CoeffAff As Single
    ''' <summary>
    ''' Derives every layout size from the display scale CoeffDistAff. With CoeffDistAff = 1 the
    ''' border is 8, a task label is 130 wide with columns 134 apart, and each left button is (220 -
    ''' 4) / 2 = 108 wide. It must run before Creer_GroupeTask, which reads all these fields, and
    ''' New calls it.
    ''' </summary>
    Sub InitDim()
        ' ==================================================================================================================================
        Lar_Bord = 8 * CoeffDistAff
        ' ==================================================================================================================================
        InterLin = 5 * CoeffDistAff
        ' ==================================================================================================================================
        Lar_LblPlusExtens = 220 * CoeffDistAff
        EcarDeLblQuotaZon = 10 * CoeffDistAff
        Lar_LblNomDeTask = 130 * CoeffDistAff
        ' The 4-pixel gap between task columns is added after scaling, so it stays 4 at every
        ' display scale.
        Ecart_NomsDeTask = Lar_LblNomDeTask + 4
        Lar_UpDoQuo = 50 * CoeffDistAff
        Hau_UpDoQuo = 20 * CoeffDistAff
        Lar_TheoMax = 40 * CoeffDistAff
        Lar_Sig = 20 * CoeffDistAff
        Ecart_LblUpDo = 25 * CoeffDistAff
        ' Offset of the spinners inside a task column, chosen so the spinner, the gap, the sign
        ' and the theoretical label fit the column. With CoeffDistAff = 1 it is 130 - 50 - 40 - 20
        ' - 25 + 26 = 21.
        PosX_UpDo = Lar_LblNomDeTask - Lar_UpDoQuo - Lar_TheoMax - Lar_Sig - Ecart_LblUpDo + (Lar_LblNomDeTask / 5)
        LarCheckQ = 180 * CoeffDistAff
        HauCheckQ = 25 * CoeffDistAff
        ' Two buttons sit side by side within the left block, with a 4-pixel gap between them.
        LarBttn = (Lar_LblPlusExtens - 4) / 2
        HauBttn = 26 * CoeffDistAff
        ' Vertical offset that centres a spinner against the taller button sharing its row, less 2
        ' pixels. With CoeffDistAff = 1 it is Truncate((26 - 20) / 2) - 2 = 1.
        SubEcart = Truncate((HauBttn - Hau_UpDoQuo) / 2) - 2
    End Sub


    ''' <summary>
    ''' Shared Paint handler that gives the flat buttons a raised 3D edge. The sender's Width and
    ''' Height are read late-bound, so it can only be attached to controls that have those members.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   New   #####################################################################
    ' ##########################################################################################################################################
    Public Sub New()
        ' ----------------------------------------------------------------
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' ----------------------------------------------------------------
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D
        ' ----------------------------------------------------------------
        ' Ajoutez le code d'initialisation après l'appel InitializeComponent().
        TailleFont7 = 7 * CoeffDistAff
        ' Font sizes are scaled once here by the same coefficient as the layout; for example, with
        ' CoeffDistAff = 0.8, TailleFont10 becomes 8 and TailleFont12 becomes 9.6 rounded into an
        ' Integer.
        TailleFont8 = 8 * CoeffDistAff
        TailleFont9 = 9 * CoeffDistAff
        TailleFont10 = 10 * CoeffDistAff
        TailleFont11 = 11 * CoeffDistAff
        TailleFont12 = 12 * CoeffDistAff
        TailleFont13 = 13 * CoeffDistAff
        InitDim()
        ' No task controls exist yet at this point; Construire creates them later.
        Visible = False

    End Sub


    ''' <summary>
    ''' Copies the current per-position flags from OBase.ClsYll.PEC_VacApt, so that the layout
    ''' Construire builds next rests on one consistent snapshot.
    ''' </summary>
    Sub INIT_PECVacRep()
        Dim Ind As Integer
        For ind = 0 To OBase.ClsVac.RangDerAct
            PECVacRep(ind) = (OBase.ClsYll.PEC_VacApt(ind))
        Next ind
    End Sub

    ''' <summary>
    ''' Returns True at the first position whose live flag differs from the snapshot. It returns
    ''' False when all positions match, and also when RangDerAct is -1, because the loop then does
    ''' not run.
    ''' </summary>
    Function PECVacRep_Changed() As Boolean
        Dim Ind As Integer
        PECVacRep_Changed = False
        For ind = 0 To OBase.ClsVac.rangderact
            If PECVacRep(ind) <> (OBase.ClsYll.PEC_VacApt(ind)) Then Return True
        Next ind
        Return False
    End Function
    ' ##########################################################################################################################################
    ' ########################################################   Index_UpDoQuo   ###############################################################
    ' ##########################################################################################################################################
    Private Function Index_UpDoQuoMin(ByRef Sender As Object) As Integer
        ' Linear search over the stored names. It returns -1 when the sender is not one of the
        ' lower-quota spinners, and the caller then ignores the event.
        Dim Ind As Integer
        For ind = 0 To OBase.ClsVac.rangderact
            If UpDoQuotaMin_Name(ind) = Sender.name Then Return ind
        Next ind
        Return -1
    End Function
    ''' <summary>
    ''' Same lookup for the upper-quota spinners, against UpDoQuotaMax_Name.
    ''' </summary>
    Private Function Index_UpDoQuoMax(ByRef Sender As Object) As Integer
        Dim Ind As Integer
        For ind = 0 To OBase.ClsVac.rangderact
            If UpDoQuotaMax_Name(ind) = Sender.name Then Return ind
        Next ind
        Return -1
    End Function

    ' ##########################################################################################################################################
    ' #################################################   UpDoQuota_min   Change   #############################################################
    ' ##########################################################################################################################################
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Name of the control last pressed with the mouse. Only "Form_QYS" is acted on by the palette
    ''' handlers, and MAJ_Thème clears it after use.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' Handles a user edit of a lower quota. It is ignored while SaisieActive is False, so the
    ''' code's own writes to spinners do not loop back into it.
    ''' </summary>
    Private Sub UpDoQuotaMin_Change(sender As Object, e As EventArgs)

        If SaisieActive Then
            Dim Ind_No_QuoMin = Index_UpDoQuoMin(sender)
            If Ind_No_QuoMin > -1 Then
                Dim Ind_No_Apt As Integer
                ' Maps the spinner position to its quota entry. A result of -1 means the position
                ' has no entry, and nothing is written.
                Ind_No_Apt = OBase.ClsVac.IdAptDansLstVac(Ind_No_QuoMin)

                If Ind_No_Apt > -1 Then

                    Dim ValTheoMax = OBase.ClsYll.TheoQuotaMax(Ind_No_Apt)
                    ' A lower quota may not exceed the theoretical maximum. For example, with
                    ' TheoQuotaMax 8, an entry of 10 is set back to 8, with SaisieActive off so
                    ' that the reentrant ValueChanged is ignored.
                    If UpDoQuotaMin(Ind_No_QuoMin).Value > ValTheoMax Then
                        SaisieActive = False
                        UpDoQuotaMin(Ind_No_QuoMin).Value = ValTheoMax
                        SaisieActive = True
                    End If
                    ' Quotas are stored per span width: slot DernKoyll - PremKoyll is the number
                    ' of selected columns minus one, so spans 3..7 and 10..14 both read and write
                    ' slot 4.
                    OBase.ClsQty.LstQuo(Ind_No_Apt).QuotaMin(OBase.DernKoyll - OBase.PremKoyll) = UpDoQuotaMin(Ind_No_QuoMin).Value

                    ' Keeps min ≤ max by raising the stored maximum to the new minimum. That
                    ' spinner is then reloaded through Rafraichir_UpDoQuotaMax, which mutes its
                    ' own handler.
                    If UpDoQuotaMax(Ind_No_QuoMin).Value < UpDoQuotaMin(Ind_No_QuoMin).Value Then
                        OBase.ClsQty.LstQuo(Ind_No_Apt).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = UpDoQuotaMin(Ind_No_QuoMin).Value
                        Rafraichir_UpDoQuotaMax(Ind_No_QuoMin)
                    End If

                    ' Saves only this task's entry. It then asks FormYNT, if open, to recolour its
                    ' buttons, recolours this row's spinners, and updates the status buttons, in
                    ' that order.
                    OBase.ClsQty.Enreg_EltQuo(OBase.ClsQty.LstQuo(Ind_No_Apt))
                    If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
                    Colorer_UpDoQuotas(Ind_No_QuoMin)
                    Rafraichir_BttnQuotas()
                End If
            End If
        End If
    End Sub

    ' ##########################################################################################################################################
    ' #################################################   UpDoQuota_max   Change   #############################################################
    ' ##########################################################################################################################################
    Private Sub UpDoQuotaMax_Change(sender As Object, e As EventArgs)

        ' Handles a user edit of an upper quota, with the same SaisieActive guard as the lower
        ' one.
        If SaisieActive Then

            Dim Ind_No_QuoMax = Index_UpDoQuoMax(sender)
            If Ind_No_QuoMax > -1 Then
                Dim Ind_No_Apt As Integer
                Ind_No_Apt = OBase.ClsVac.IdAptDansLstVac(Ind_No_QuoMax)
                If Ind_No_Apt > -1 Then
                    ' The upper quota is held between the theoretical minimum and maximum. For
                    ' example, with bounds 2..8, an entry of 9 becomes 8 and an entry of 1 becomes
                    ' 2.
                    Dim ValTheoMax = OBase.ClsYll.TheoQuotaMax(Ind_No_Apt)
                    If UpDoQuotaMax(Ind_No_QuoMax).Value > ValTheoMax Then
                        SaisieActive = False
                        UpDoQuotaMax(Ind_No_QuoMax).Value = ValTheoMax
                        SaisieActive = True
                    End If
                    ' ValTheoMax is reused here to hold the theoretical minimum.
                    ValTheoMax = OBase.ClsYll.TheoQuotaMin(Ind_No_Apt)
                    If UpDoQuotaMax(Ind_No_QuoMax).Value < ValTheoMax Then
                        SaisieActive = False
                        UpDoQuotaMax(Ind_No_QuoMax).Value = ValTheoMax
                        SaisieActive = True
                    End If
                    OBase.ClsQty.LstQuo(Ind_No_Apt).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = UpDoQuotaMax(Ind_No_QuoMax).Value
                    ' If the new maximum is below the current minimum, the stored minimum is
                    ' pulled down to it and that spinner is reloaded, keeping min ≤ max for this
                    ' span width.
                    If UpDoQuotaMax(Ind_No_QuoMax).Value < UpDoQuotaMin(Ind_No_QuoMax).Value Then
                        OBase.ClsQty.LstQuo(Ind_No_Apt).QuotaMin(OBase.DernKoyll - OBase.PremKoyll) = UpDoQuotaMax(Ind_No_QuoMax).Value
                        Rafraichir_UpDoQuotaMin(Ind_No_QuoMax)
                    End If
                    OBase.ClsQty.Enreg_EltQuo(OBase.ClsQty.LstQuo(Ind_No_Apt))
                    If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
                    Colorer_UpDoQuotas(Ind_No_QuoMax)
                    Rafraichir_BttnQuotas()
                End If
            End If
        End If
    End Sub
    ' ##########################################################################################################################################
    ' #######################################################   Rafraichir_BttnQuotas   ########################################################
    ' ##########################################################################################################################################
    Private Sub Rafraichir_BttnQuotas()
        If My.Settings.OptyQuotaMax Then Colorer_BttnQuotaMax()
        If My.Settings.OptyQuotaMin Then Colorer_BttnQuotaMin()
    End Sub

    ' ##########################################################################################################################################
    ' ########################################################   MAJ_Thème   ###################################################################
    ' ##########################################################################################################################################
    Private Sub MAJ_Thème()
        ' Writes the edited theme back into the colour list at its own slot, and saves that entry
        ' before anything is recoloured.
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        ' Only a press on the form surface (Form_QYS_MouseDown) selects something. In that case
        ' this form and the other listed forms that are open are recoloured.
        Select Case ControlNameSelected
            Case "Form_QYS"
                Colorer_Me()
                If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Colorer_Me()
                If OBase.FormDYS IsNot Nothing Then OBase.FormDYS.colorer_me()
                If OBase.FormRYS IsNot Nothing Then OBase.FormRYS.colorer_me()
        End Select
        ' Clearing the selection means a later palette choice does nothing until the form is
        ' pressed again.
        ControlNameSelected = ""
        Refresh()
    End Sub
    ' ##########################################################################################################################################
    ' ########################################################   PAL1/2_TSMI_Click   ###########################################################
    ' ##########################################################################################################################################
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QYS"
                    OBase.MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QYS"
                    OBase.MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If
        ' MAJ_Thème runs only when something was selected, since it also saves the theme entry.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, but with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QYS"
                    OBase.MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QYS"
                    OBase.MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub
    ' ##########################################################################################################################################
    ' ########################################################   Form_QYS   ####################################################################
    ' ##########################################################################################################################################
    Private Sub Form_QYS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_QYS"
    End Sub

    ' ##########################################################################################################################################
    ' ##########################################################################################################################################
    ' #############################################   Rafraichir_CheckQuota   ##################################################################
    ' ##########################################################################################################################################
    ' ##########################################################################################################################################

    ' ##########################################################################################################################################
    ' ########################################################   RafraichirCheckQuotaMax   #####################################################
    ' ##########################################################################################################################################
    Private Sub Rafraichir_CheckQuotaMax()

        ' Bold check-box text marks the upper-quota option as active and italic as inactive. The
        ' buttons, status button, gap label and each upper spinner follow the same setting.
        If My.Settings.OptyQuotaMax Then
            CheckQuotaMax.Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Bold)
        Else
            CheckQuotaMax.Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If
        Bttn_BloraMax.Enabled = My.Settings.OptyQuotaMax
        Bttn_CalerMax.Enabled = My.Settings.OptyQuotaMax
        BttnQuotaMax.Visible = My.Settings.OptyQuotaMax
        LblEcartQuotMax.Visible = My.Settings.OptyQuotaMax
        Dim Ind As Integer
        For Ind = 0 To OBase.ClsVac.RangDerAct
            UpDoQuotaMax(Ind).Enabled = My.Settings.OptyQuotaMax

        Next Ind
    End Sub

    ''' <summary>
    ''' Both status buttons open the same help page. The help form is created on first use as an MDI
    ''' child and reused while the FormAID reference is set.
    ''' </summary>
    Private Sub BttnQuotaMax_Click(sender As Object, e As EventArgs) Handles BttnQuotaMax.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    ''' <summary>
    ''' Same help page as BttnQuotaMax_Click, with the same lazy creation of FormAID.
    ''' </summary>
    Private Sub BttnQuotaMin_Click(sender As Object, e As EventArgs) Handles BttnQuotaMin.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    ' ##########################################################################################################################################
    ' ########################################################   RafraichirCheckQuotaMin   #####################################################
    ' ##########################################################################################################################################
    Private Sub Rafraichir_CheckQuotaMin()

        ' Same as Rafraichir_CheckQuotaMax, for the lower option, except that active text is
        ' regular rather than bold.
        If My.Settings.OptyQuotaMin Then
            CheckQuotaMin.Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
        Else
            CheckQuotaMin.Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If
        Bttn_BloraMin.Enabled = My.Settings.OptyQuotaMin
        Bttn_CalerMin.Enabled = My.Settings.OptyQuotaMin
        BttnQuotaMin.Visible = My.Settings.OptyQuotaMin
        LblEcartQuotMin.Visible = My.Settings.OptyQuotaMin
        Dim Ind As Integer
        For Ind = 0 To OBase.ClsVac.RangDerAct
            UpDoQuotaMin(Ind).Enabled = My.Settings.OptyQuotaMin
        Next Ind
    End Sub
    ' ##########################################################################################################################################
    ' ########################################################   Rafraichir_CheckQuotas   ####################################################
    ' ##########################################################################################################################################
    Public Sub Rafraichir_CheckQuotas()
        ' Setting Checked raises CheckedChanged. SaisieActive is dropped so CheckQuotaMax_change
        ' and CheckQuotaMin_change ignore these writes and do not store the settings back.
        ' SaisieActive ends True whatever it was on entry.
        SaisieActive = False
        CheckQuotaMax.Checked = My.Settings.OptyQuotaMax
        CheckQuotaMin.Checked = My.Settings.OptyQuotaMin
        Rafraichir_CheckQuotaMax()
        Rafraichir_CheckQuotaMin()
        SaisieActive = True
    End Sub

    ' ##########################################################################################################################################
    ' ##########################################################################################################################################
    ' ###########################################################################################################################################
    ' ######################################################################   Bttn_CheckQuota  #################################################
    ' ##########################################################################################################################################
    ' ##########################################################################################################################################

    ' ##########################################################################################################################################
    ' ######################################################################   CheckQuotaMin_change  #################################################
    ' ##########################################################################################################################################
    Private Sub CheckQuotaMin_change(sender As Object, e As EventArgs)

        ' While OBase.ClsYll.TachEnCours is set, the option cannot change: the box is put back to
        ' the stored setting with the handler muted. Otherwise the new state is stored in the
        ' settings and the dependent controls and forms are refreshed.
        If SaisieActive Then
            If OBase.ClsYll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMin.Checked = My.Settings.OptyQuotaMin
                SaisieActive = True
            Else
                ' The setting is stored first so that Rafraichir_CheckQuotaMin and the forms
                ' notified next read the new value.
                My.Settings.OptyQuotaMin = CheckQuotaMin.Checked
                Rafraichir_CheckQuotaMin()
                If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
                ' FormCop, if open, refreshes its own quota check boxes so both windows show the
                ' same option state.
                If FormCop IsNot Nothing Then FormCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################   Form_QYS_FormClosed  #################################################
    ' ##########################################################################################################################################

    Private Sub Form_QYS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the global reference so other code can tell this window is gone.
        FormQYS = Nothing
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################   CheckQuotaMax_change  #################################################
    ' ##########################################################################################################################################
    Private Sub CheckQuotaMax_change(sender As Object, e As EventArgs)
        ' Mirror of CheckQuotaMin_change for the upper-quota option, with the same revert while a
        ' task is in progress.
        If SaisieActive Then

            If OBase.ClsYll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMax.Checked = My.Settings.OptyQuotaMax
                SaisieActive = True
            Else
                My.Settings.OptyQuotaMax = CheckQuotaMax.Checked
                Rafraichir_CheckQuotaMax()
                If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
                If FormCop IsNot Nothing Then FormCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################################################################################
    ' #####################################################################   Bttn_Quotas  #################################################
    ' ######################################################################################################################################
    ' ##########################################################################################################################################

    ' ##########################################################################################################################################
    ' ######################################################################   Bttn_CalerMax_Clicked  #################################################
    ' ##########################################################################################################################################
    Private Sub Bttn_CalerMax_Clicked()

        ' Copies each task's OBase.ClsYll.VAttribAll_SurZon value into its upper quota for the
        ' current span width. The lower quota is lowered when needed so min ≤ max; for example, a
        ' value of 4 with a minimum of 6 gives max 4 and min 4.
        Dim Sal_Apt As Integer

        For Ind = 0 To OBase.ClsVac.RangDerAct
            Sal_Apt = OBase.ClsVac.IdAptDansLstVac(Ind)
            ' Positions without a valid entry (-1 or past the end of LstQuo) are skipped.
            If Sal_Apt > -1 And Sal_Apt < OBase.ClsQty.LstQuo.Count Then
                With OBase.ClsQty.LstQuo(Sal_Apt)
                    .QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = OBase.ClsYll.VAttribAll_SurZon(Sal_Apt)
                    If .QuotaMax(OBase.DernKoyll - OBase.PremKoyll) < .QuotaMin(OBase.DernKoyll - OBase.PremKoyll) Then .QuotaMin(OBase.DernKoyll - OBase.PremKoyll) = .QuotaMax(OBase.DernKoyll - OBase.PremKoyll)
                End With
            End If

        Next ind
        If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
        ' Several entries may change, so the whole quota file is saved rather than single entries.
        ' Rafraichir then reloads the check boxes, clamps, spinners and status buttons.
        OBase.ClsQty.Enreg_FiQuo()
        Rafraichir()

    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################   Bttn_CalerMin_Clicked  #################################################
    ' ##########################################################################################################################################
    Private Sub Bttn_CalerMin_Clicked()

        ' Same copy into the lower quotas. Here the upper quota is raised when it falls below; for
        ' example, a value of 7 with a maximum of 5 gives min 7 and max 7.
        Dim Sal_Apt As Integer

        For Ind = 0 To OBase.ClsVac.RangDerAct
            Sal_Apt = OBase.ClsVac.IdAptDansLstVac(Ind)
            If Sal_Apt > -1 And Sal_Apt < OBase.ClsQty.LstQuo.Count Then
                With OBase.ClsQty.LstQuo(Sal_Apt)
                    .QuotaMin(OBase.DernKoyll - OBase.PremKoyll) = OBase.ClsYll.VAttribAll_SurZon(Sal_Apt)
                    If .QuotaMax(OBase.DernKoyll - OBase.PremKoyll) < .QuotaMin(OBase.DernKoyll - OBase.PremKoyll) Then .QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = .QuotaMin(OBase.DernKoyll - OBase.PremKoyll)
                End With

            End If
        Next ind
        If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()
        OBase.ClsQty.Enreg_FiQuo()
        Rafraichir()
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################   Bttn_BloraMax_Clicked  #################################################
    ' ##########################################################################################################################################
    Private Sub Bttn_BloraMax_Clicked()
        ' Rescales every other span-width slot of each task's upper quota in proportion to width,
        ' from the current slot k = DernKoyll - PremKoyll, so slot j becomes QuotaMax(k) * (j + 1)
        ' / (k + 1). For k = 4 and QuotaMax(4) = 10, slot 0 gets 2 and slot 9 gets 20. For k = 0
        ' and a value of 3, slot 1 gets 6 and slot 99 gets 300.
        Dim Sal_Apt As Integer
        Dim Sal_Koy As Integer
        Dim ind_Koy As Integer
        Sal_Koy = OBase.DernKoyll - OBase.PremKoyll
        For Ind = 0 To OBase.ClsVac.RangDerAct
            Sal_Apt = OBase.ClsVac.IdAptDansLstVac(Ind)
            If Sal_Apt > -1 And Sal_Apt < OBase.ClsQty.LstQuo.Count Then
                ' The current slot is the base and is skipped, so the spinners, which show that
                ' slot, remain correct. Slots run up to 99, so each quota array needs at least 100
                ' entries.
                For ind_Koy = 0 To Sal_Koy - 1
                    OBase.ClsQty.LstQuo(Sal_Apt).QuotaMax(ind_Koy) = OBase.ClsQty.LstQuo(Sal_Apt).QuotaMax(Sal_Koy) * (ind_Koy + 1) / (Sal_Koy + 1)
                Next
                For ind_Koy = Sal_Koy + 1 To 99
                    OBase.ClsQty.LstQuo(Sal_Apt).QuotaMax(ind_Koy) = OBase.ClsQty.LstQuo(Sal_Apt).QuotaMax(Sal_Koy) * (ind_Koy + 1) / (Sal_Koy + 1)
                Next
            End If
        Next ind
        ' The whole file is saved, since every valid task may have changed; no screen refresh
        ' follows.
        OBase.ClsQty.Enreg_FiQuo()
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################################   Bttn_BloraMin_Clicked  #################################################
    ' ##########################################################################################################################################
    Private Sub Bttn_BloraMin_Clicked()
        ' Same proportional spread for the lower quotas, based on the current slot's QuotaMin.
        Dim Sal_Apt As Integer
        Dim Sal_Koy As Integer
        Dim ind_Koy As Integer
        Sal_Koy = OBase.DernKoyll - OBase.PremKoyll
        For Ind = 0 To OBase.ClsVac.RangDerAct
            Sal_Apt = OBase.ClsVac.IdAptDansLstVac(Ind)
            If Sal_Apt > -1 And Sal_Apt < OBase.ClsQty.LstQuo.Count Then

                For ind_Koy = 0 To Sal_Koy - 1

                    OBase.ClsQty.LstQuo(Sal_Apt).QuotaMin(ind_Koy) = OBase.ClsQty.LstQuo(Sal_Apt).QuotaMin(Sal_Koy) * (ind_Koy + 1) / (Sal_Koy + 1)
                Next
                For ind_Koy = Sal_Koy + 1 To 99
                    OBase.ClsQty.LstQuo(Sal_Apt).QuotaMin(ind_Koy) = OBase.ClsQty.LstQuo(Sal_Apt).QuotaMin(Sal_Koy) * (ind_Koy + 1) / (Sal_Koy + 1)
                Next
            End If
        Next ind
        OBase.ClsQty.Enreg_FiQuo()
    End Sub
    ' ##########################################################################################################################################
    ' ##########################################################################################################################################

    ' ##########################################################################################################################################
    ' ####################################################   ColorAll_LblNomDeTask   ###################################################
    ' ##########################################################################################################################################
    ' ##########################################################################################################################################
    Sub ColorAll_LblNomDeTask()
        ' Only visible tasks take their colour from OBase.ColorPoints at the same position; hidden
        ' ones keep the default label colours.
        Dim ind As Integer
        For ind = 0 To OBase.ClsVac.RangDerAct
            If PECVacRep(ind) Then
                With LblNomDeTask(ind)
                    .BackColor = OBase.ColorPoints(ind)
                    .ForeColor = Color.Black
                End With

            End If
        Next ind
    End Sub

    ' ##########################################################################################################################################
    ' ####################################################   Creer_GroupeTask   ########################################################
    ' ##########################################################################################################################################
    ' ##########################################################################################################################################
    Sub Creer_GroupeTask()
        ' #############################################################################################################
        ' -----------------------------------------------------------------------------------------------------------
        ' (Initialisation des positions des labels formant le bloc "noms des vacations avec leurs quota")
        ' #########################################################################################################################
        ' Position horizontale (semblable pour tous les éléments du bloc)
        LocX_NomsDeTask = Lar_Bord + Lar_LblPlusExtens + EcarDeLblQuotaZon
        ' Reset so the visible-column count starts from zero each time the group is built.
        PosX_DerNo = 0
        ' The two status buttons are sized here, before the gap labels are sized from them (button
        ' width plus 14).
        BttnQuot_Lar = 30 * CoeffDistAff
        BttnQuot_Hau = 24 * CoeffDistAff
        BttnQuotaMax.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)
        BttnQuotaMin.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)
        ' #################################################################################################################################################################
        ' Caracteristiques des labels "EcartMax", "EcartMin"
        LblEcartQuotMax = New Label
        ' The gap labels are created here but positioned only further down, once the status
        ' buttons have their locations.
        With LblEcartQuotMax
            .AutoSize = False
            .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotaMax"
            .TextAlign = ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMax)
        LblEcartQuotMin = New Label
        With LblEcartQuotMin
            .AutoSize = False
            .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotamin"
            .TextAlign = ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMin)

        ' ##################################################################################################################
        ' Caracteristiques de Lbl_QuotaZon
        LblQuotaZon = New Label
        ' Top-left label of the left block; its row is also the row of the task name labels, which
        ' reuse its Y.
        With LblQuotaZon
            .AutoSize = False
            .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Regular)
            ' Inset by the border width horizontally, and by the border plus 6 pixels vertically.
            .Location = New Point(Lar_Bord, Lar_Bord + 6)
            .Size = New Size(Lar_LblPlusExtens, LblLLC_Hau)
            .Name = "LblQuotaZon"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(LblQuotaZon)
        ' #############################################
        ' (Caracteristiques de l'elmt de la lecture      )
        ' #############################################
        BttnExtens.Location = New Point(Lar_Bord + Lar_LblPlusExtens - BttnExtens.Width, LblQuotaZon.Location.Y - InterLin)
        ' ##################################################################################################################
        ' (Caracteristiques des cases a cocher pour les quotas)
        ' (et des boutons pour copier les quotas des contraintes sur les quotas des tasks
        '==================================================================================================================
        ' (Caracteristiques de la case a cocher "Qmax")
        CheckQuotaMax = New CheckBox
        ' The left block stacks vertically from here: Qmax check box, Copy/Prorate max buttons,
        ' Qmin check box, Copy/Prorate min buttons. Each row's Y is derived from the previous
        ' row's bottom plus InterLin.
        With CheckQuotaMax
            .Location = New Point(Lar_Bord + 4, LblQuotaZon.Location.Y + LblQuotaZon.Size.Height + (2 * InterLin) + 15)
            .Size = New Size(LarCheckQ, HauCheckQ)
            .Name = "CheckQMax"
            .Text = "Quota Maximum :"
            .TextAlign = ContentAlignment.MiddleLeft
        End With

        Me.Controls.Add(CheckQuotaMax)
        ' The handler takes effect only while SaisieActive is True, so changes made during
        ' Construire are ignored.
        AddHandler CheckQuotaMax.CheckedChanged, AddressOf CheckQuotaMax_change
        ' (Caracteristiques du bouton pour caler les QuotaAmax)
        Bttn_CalerMax = New Button
        With Bttn_CalerMax
            .Location = New Point(LblQuotaZon.Location.X, CheckQuotaMax.Location.Y + CheckQuotaMax.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "CalerMax"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        ' A lambda wraps the parameterless click sub; MouseClick is raised for mouse clicks only,
        ' so keyboard activation of the button does nothing.
        AddHandler Bttn_CalerMax.MouseClick, Sub() Bttn_CalerMax_Clicked()
        AddHandler Bttn_CalerMax.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CalerMax)

        ' (Caracteristiques du bouton pour baisser de Max)elmts) a 1/2)
        Bttn_BloraMax = New Button
        With Bttn_BloraMax
            ' Right-aligned in the left block: its left edge is the block width minus one button
            ' width.
            .Location = New Point(LblQuotaZon.Location.X + Lar_LblPlusExtens - LarBttn, Bttn_CalerMax.Location.Y)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "ProraMax"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_BloraMax.MouseClick, Sub() Bttn_BloraMax_Clicked()
        AddHandler Bttn_BloraMax.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloraMax)

        ' (Caracteristiques de la case a cocher "Qmin")
        CheckQuotaMin = New CheckBox
        With CheckQuotaMin
            ' The lower check box starts two line gaps below the max button row, at the same X as
            ' the upper one.
            .Location = New Point(CheckQuotaMax.Location.X, Bttn_BloraMax.Location.Y + Bttn_BloraMax.Size.Height + (2 * InterLin))
            .Size = New Size(LarCheckQ, HauCheckQ)
            .Name = "CheckQMin"
            .Text = "Quota Minimum :"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(CheckQuotaMin)
        AddHandler CheckQuotaMin.CheckedChanged, AddressOf CheckQuotaMin_change
        ' (Caracteristiques du bouton pour caler les QuotaAmin)
        Bttn_CalerMin = New Button
        With Bttn_CalerMin
            .Location = New Point(Bttn_CalerMax.Location.X, CheckQuotaMin.Location.Y + CheckQuotaMin.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "CalerMin"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_CalerMin.MouseClick, Sub() Bttn_CalerMin_Clicked()
        AddHandler Bttn_CalerMin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CalerMin)

        ' (Caracteristiques du bouton pour baisser de Min)eltsa la 1/2)
        Bttn_BloraMin = New Button
        With Bttn_BloraMin
            .Location = New Point(Bttn_BloraMax.Location.X, Bttn_CalerMin.Location.Y)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "ProraMin"
            .Font = New System.Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_BloraMin.MouseClick, Sub() Bttn_BloraMin_Clicked()
        AddHandler Bttn_BloraMin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloraMin)

        ' #########################################################################################################################
        ' (Caracteristiques des labels "EcartMax", "EcartMin")
        ' #########################################################################################################################
        BttnQuotaMax.Location = New Point(Bttn_BloraMax.Location.X + Round(LarBttn \ 4), CheckQuotaMax.Location.Y - 2)
        ' The status button sits a quarter button width into the Prorate column, with the gap
        ' label 5 pixels to its right, each on its check box row.
        LblEcartQuotMax.Location = New Point(BttnQuotaMax.Location.X + BttnQuotaMax.Size.Width + 5, CheckQuotaMax.Location.Y)
        BttnQuotaMin.Location = New Point(BttnQuotaMax.Location.X, CheckQuotaMin.Location.Y - 2)
        LblEcartQuotMin.Location = New Point(LblEcartQuotMax.Location.X, CheckQuotaMin.Location.Y)

        ' #########################################################################################################################################
        ' ==========================================================================================================================================
        ' #########################################################################################################################################
        ' ### Pour chaque element < lbl + up + TheoLbl > du group < Ecart d'effectif minimum > ######################################################
        ' #########################################################################################################################################
        Dim Ind_Vac As Integer
        ' Builds one column of seven controls per task position. They are created even for hidden
        ' tasks, so every array slot up to RangDerAct is filled, but hidden ones get Visible
        ' False.
        For Ind_Vac = 0 To OBase.ClsVac.rangderact

            ' #########################################################################
            ' -------------------------------------------------------------------------
            LblNomDeTask(Ind_Vac) = New Label
            With LblNomDeTask(Ind_Vac)

                ' ########################################################################
                'Modifiez ces valeurs pour obtenir la position et la taille souhaitées.
                ' ########################################################################
                .AutoSize = False
                ' X uses PosX_DerNo, the number of visible columns before this one, so hidden
                ' tasks leave no gap. With CoeffDistAff = 1, LocX_NomsDeTask is 8 + 220 + 10 = 238
                ' and the third visible column starts at 238 + 134 * 2 = 506.
                .Location = New Point(LocX_NomsDeTask + (Ecart_NomsDeTask * PosX_DerNo), LblQuotaZon.Location.Y)
                .Size = New Size(Lar_LblNomDeTask, LblLLC_Hau)
                .Name = "NomVac_" & Ind_Vac
                .TextAlign = ContentAlignment.MiddleCenter
                ' The position is mapped straight to a list entry here, with no range check, so
                ' every position up to RangDerAct must have one.
                .Text = OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(Ind_Vac)).NomQuo
                .Font = New System.Drawing.Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = (PECVacRep(Ind_Vac))
            End With
            Me.Controls.Add(LblNomDeTask(Ind_Vac))

            ' ###########################################################################################################################
            ' -------------------------------------------------------------------------------------------------------------------------
            UpDoQuotaMax(Ind_Vac) = New NumericUpDown
            With UpDoQuotaMax(Ind_Vac)

                ' ########################################################################
                'Modifiez ces valeurs pour obtenir la position et la taille souhaitées.
                ' ########################################################################
                .AutoSize = False
                .Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                ' The upper spinner sits on the Copy-max row and the lower one on the Copy-min
                ' row, each SubEcart below the button's top.
                .Location = New Point(LblNomDeTask(Ind_Vac).Location.X + PosX_UpDo, Bttn_CalerMax.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoQMax_" & Ind_Vac
                ' Stored so Index_UpDoQuoMax can find this position from a ValueChanged sender.
                UpDoQuotaMax_Name(Ind_Vac) = .Name
                ' The spinners accept 0 to 999, 0 being the control's default Minimum;
                ' Rafraichir_UpDoQuotas skips stored values outside that range.
                .Maximum = 999
                .Visible = (PECVacRep(Ind_Vac))
            End With
            Me.Controls.Add(UpDoQuotaMax(Ind_Vac))
            ' Edits count only once Construire has set SaisieActive back to True.
            AddHandler UpDoQuotaMax(Ind_Vac).ValueChanged, AddressOf UpDoQuotaMax_Change

            ' ###################################################################################################
            ' --------------------------------------------------------------------------------------------------
            LblTheoMax(Ind_Vac) = New Label
            With LblTheoMax(Ind_Vac)
                ' ########################################################################
                '                Modifiez ces valeurs pour obtenir la position et la taille souhaitées.
                '========================================================================
                .AutoSize = False
                ' The theoretical label sits Ecart_LblUpDo to the right of the spinner; the sign
                ' label fills the last Lar_Sig pixels of that gap.
                .Location = New Point(UpDoQuotaMax(Ind_Vac).Location.X + Lar_UpDoQuo + Ecart_LblUpDo, UpDoQuotaMax(Ind_Vac).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMax_" & Ind_Vac
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Drawing.Font("Century", TailleFont13, FontStyle.Regular)
                .Visible = (PECVacRep(Ind_Vac))
            End With
            Me.Controls.Add(LblTheoMax(Ind_Vac))

            ' ####################################################################################################################################################
            ' ----------------------------------------------------------------------------------------------------------------------------------------------------
            LblSupEgal(Ind_Vac) = New Label
            With LblSupEgal(Ind_Vac)

                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMax(Ind_Vac).Location.X - Lar_Sig, LblTheoMax(Ind_Vac).Location.Y)
                .Name = "Sup_" & Ind_Vac
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = (PECVacRep(Ind_Vac))
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                ' The upper row reads "quota max ≥ theoretical minimum", matching the floor
                ' applied in UpDoQuotaMax_Change and Rafraichir_LblTheoQuotas.
                .Text = "≥"
            End With
            Me.Controls.Add(LblSupEgal(Ind_Vac))
            ' (Caracteristiques des groupes -> x - " " - Nb de boites textbox)
            UpDoQuotaMin(Ind_Vac) = New NumericUpDown
            With UpDoQuotaMin(Ind_Vac)

                ' ########################################################################
                'Modifiez ces valeurs pour obtenir la position et la taille souhaitées.
                ' ########################################################################
                .AutoSize = False
                .Font = New Drawing.Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                ' Same X as the upper spinner, so the two rows line up within the column.
                .Location = New Point(UpDoQuotaMax(Ind_Vac).Location.X, Bttn_CalerMin.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoQMin_" & Ind_Vac
                UpDoQuotaMin_Name(Ind_Vac) = .Name
                .Maximum = 999
                .Visible = (PECVacRep(Ind_Vac))
            End With
            Me.Controls.Add(UpDoQuotaMin(Ind_Vac))
            AddHandler UpDoQuotaMin(Ind_Vac).ValueChanged, AddressOf UpDoQuotaMin_Change

            ' ###################################################################################################
            ' --------------------------------------------------------------------------------------------------
            LblTheoMin(Ind_Vac) = New Label
            With LblTheoMin(Ind_Vac)
                ' ########################################################################
                '                Modifiez ces valeurs pour obtenir la position et la taille souhaitées.
                '========================================================================
                .AutoSize = False
                ' The lower theoretical label reuses the upper one's X and the lower spinner's Y.
                .Location = New Point(LblTheoMax(Ind_Vac).Location.X, UpDoQuotaMin(Ind_Vac).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMin_" & Ind_Vac
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Bold)
                .Visible = (PECVacRep(Ind_Vac))
            End With
            Me.Controls.Add(LblTheoMin(Ind_Vac))
            ' ####################################################################################################################################################
            ' ----------------------------------------------------------------------------------------------------------------------------------------------------
            LblInfEgal(Ind_Vac) = New Label
            With LblInfEgal(Ind_Vac)

                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMin(Ind_Vac).Location.X - Lar_Sig, LblTheoMin(Ind_Vac).Location.Y)
                .Name = "Inf_" & Ind_Vac
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Drawing.Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = (PECVacRep(Ind_Vac))
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                ' The lower row reads "quota min ≤ theoretical maximum", matching the cap applied
                ' in UpDoQuotaMin_Change.
                .Text = "≤"
            End With
            Me.Controls.Add(LblInfEgal(Ind_Vac))
            ' Only visible tasks advance the column count used for the next column and by
            ' Dimensionner.
            If PECVacRep(Ind_Vac) Then PosX_DerNo += 1
        Next Ind_Vac
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################   IniLang_QuotaZon   ########################################################
    ' ##########################################################################################################################################
    Public Sub IniLang_QuotaZon()

        ' With a single column selected the short text is used; otherwise the count is DernKoyll -
        ' PremKoyll + 1, so columns 3 to 7 give 5.
        If OBase.PremKoyll = OBase.DernKoyll Then
            LblQuotaZon.Text = PourUneCol_Txt
        Else
            LblQuotaZon.Text = Lbl_pour_Txt & (OBase.DernKoyll - OBase.PremKoyll + 1).ToString & COMForm_Colonnes_Txt
        End If
    End Sub
    ' ##########################################################################################################################################
    ' ######################################################   iniLang   ########################################################
    ' ##########################################################################################################################################
    Public Sub IniLang()

        ' The first two context-menu items take the palette captions.
        ContextMS_QYS.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_QYS.Items(1).Text = COMForm_Palette2_Txt

        ' When FormQAS exists, both windows get a title and are tagged as model and planning
        ' respectively; otherwise the model tag appears only with OBase.ModAll.
        If FormQAS Is Nothing Then

            If OBase.ModAll Then
                Me.Text = " " & QuotaZone_Txt & "   [ " & Form_AIN_MenuModèle_txt & " ]"
            Else
                Me.Text = "  " & QuotaZone_Txt
            End If
        Else

            Me.Text = " " & QuotaZone_Txt & "   [ " & Form_AIN_MenuModèle_txt & " ]"
            FormQAS.Text = " " & QuotaZone_Txt & "   [ " & Form_AIN_MenuPlanning_txt & " ]"
        End If
        IniLang_QuotaZon()
        CheckQuotaMin.Text = QuotaMin_Txt
        CheckQuotaMax.Text = QuotaMax_Txt

        Bttn_CalerMin.Text = LBase.Form_AIN_Copier_Txt
        Bttn_CalerMax.Text = LBase.Form_AIN_Copier_Txt
        Bttn_BloraMin.Text = LBase.Form_AIN_Prorat_Txt
        Bttn_BloraMax.Text = LBase.Form_AIN_Prorat_Txt

    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   BttnQuota...   #####################################################
    ' ##########################################################################################################################################
    Private Sub Colorer_BttnQuotaMax()
        ' The gap label shows EcartQuotaMax; a negative gap selects image 0 of a three-image
        ' group, anything else image 1.
        Dim Ecart = OBase.ClsYll.EcartQuotaMax
        LblEcartQuotMax.Text = Ecart.ToString
        If Ecart < 0 Then
            SubIndex = 0
        Else
            SubIndex = 1
        End If
        With BttnQuotaMax
            ' The image list is read as four groups of three, one group per display-scale band:
            ' below 0.78 offset 0, below 0.84 offset 3, below 0.9 offset 6, otherwise 9. For
            ' example, scale 0.8 with a negative gap gives index 3.
            If OBase.CoeffDistAff < 0.78 Then
                .ImageIndex = SubIndex
            Else
                If OBase.CoeffDistAff < 0.84 Then
                    .ImageIndex = SubIndex + 3
                Else
                    If OBase.CoeffDistAff < 0.9 Then .ImageIndex = SubIndex + 6 Else .ImageIndex = SubIndex + 9
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lower-quota version. QuotaMinTrop takes precedence and gives image 2, a positive gap gives
    ''' image 0, and anything else image 1. For example, scale 1, gap 3 and QuotaMinTrop false give
    ''' 0 + 9 = 9.
    ''' </summary>
    Private Sub Colorer_BttnQuotaMin()
        Dim Ecart = OBase.ClsYll.EcartQuotaMin
        Dim TropFaibl As Boolean = OBase.ClsYll.QuotaMinTrop
        LblEcartQuotMin.Text = Ecart.ToString
        If Ecart > 0 Or TropFaibl Then
            If TropFaibl Then
                SubIndex = 2
            Else
                SubIndex = 0
            End If

        Else
            SubIndex = 1
        End If
        With BttnQuotaMin
            If OBase.CoeffDistAff < 0.78 Then
                .ImageIndex = SubIndex
            Else
                If OBase.CoeffDistAff < 0.84 Then
                    .ImageIndex = SubIndex + 3
                Else
                    If OBase.CoeffDistAff < 0.9 Then .ImageIndex = SubIndex + 6 Else .ImageIndex = SubIndex + 9
                End If
            End If
        End With
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   Colorer_LblQuotaThéo   ################################################
    ' ##########################################################################################################################################
    Public Sub Colorer_LblQuotaThéo()
        ' Resets both theoretical labels of each position to black on transparent.
        Dim ind As Integer
        For ind = 0 To OBase.ClsVac.RangDerAct
            With LblTheoMax(ind)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblTheoMin(ind)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Next ind
    End Sub
    ' ##########################################################################################################################################
    ' ############################################################   Colorer_Me   ##########################################################
    ' ##########################################################################################################################################
    Public Sub Colorer_Me()
        ' With the white-background setting on and ExceptDistrib off, a stretched background image
        ' replaces the theme colour and the left-block labels go transparent over it. Otherwise
        ' the theme's background and foreground apply, and those labels copy the form colour.
        If My.Settings.WhitBG And
                        Not My.Settings.ExceptDistrib Then

            ' The image is picked from OBase.BGList by the NoBGy setting.
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblQuotaZon.BackColor = Color.Transparent
            CheckQuotaMin.BackColor = Color.Transparent
            CheckQuotaMax.BackColor = Color.Transparent
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModY
            Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModY
            LblQuotaZon.BackColor = Me.BackColor
            CheckQuotaMin.BackColor = Me.BackColor
            CheckQuotaMax.BackColor = Me.BackColor
        End If
        ' The gap labels stay black on transparent in both modes.
        With LblEcartQuotMax
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
        With LblEcartQuotMin
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
        Colorer_LblQuotaThéo()

    End Sub
    ' ##########################################################################################################################################
    ' ############################################################   Dimensionner   ############################################################
    ' ##########################################################################################################################################
    Public Sub Dimensionner()
        Dim Larg As Integer
        Dim Haut As Integer
        ' The window is extended only when asked for and at least one task exists; its width then
        ' covers every visible column.
        If OBase.QYSExtens And
                    OBase.ClsVac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            ' With CoeffDistAff = 1 and three visible columns: 238 + 134 * 3 + 8 + 12 = 660.
            Larg = LocX_NomsDeTask + (Ecart_NomsDeTask * PosX_DerNo) + Lar_Bord + 12
        Else
            BttnExtens.ImageIndex = 1
            ' The collapsed width shows only the left block. Above scale 1 the right margin is
            ' held at 16 instead of growing as 2 * Lar_Bord.
            If OBase.CoeffDistAff > 1 Then
                Larg = LocX_NomsDeTask + 16

            Else
                Larg = LocX_NomsDeTask + (2 * Lar_Bord)
            End If
        End If
        ' The height follows the lowest button row plus a fixed 52.
        Haut = Bttn_BloraMin.Location.Y + Bttn_BloraMin.Height + 52
        Me.Size = New Size(Larg, Haut)
        ' MaximumSize equal to Size, with a fixed tool-window border, keeps the window at exactly
        ' this size.
        Me.MaximumSize = New Size(Larg, Haut)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   Colorer_UpDoQuotas   ##################################################
    ' ##########################################################################################################################################
    Public Sub Colorer_UpDoQuotas(No As Integer)
        ' A task whose two quotas are equal gets white spinners; otherwise both get WhiteSmoke.
        If UpDoQuotaMax(No).Value = UpDoQuotaMin(No).Value Then
            UpDoQuotaMax(No).BackColor = Color.White
            UpDoQuotaMin(No).BackColor = Color.White
        Else
            UpDoQuotaMax(No).BackColor = Color.WhiteSmoke
            UpDoQuotaMin(No).BackColor = Color.WhiteSmoke
        End If

    End Sub
    ' ##########################################################################################################################################
    ' ############################################################   Rafraichir_UpDoQuotas   ###############################################
    ' ##########################################################################################################################################
    Public Sub Rafraichir_UpDoQuotaMin(No As Integer)
        ' Reloads one spinner from the model with its handler muted. SaisieActive is left True
        ' afterwards, the state the change handlers that call it are running in.
        SaisieActive = False
        UpDoQuotaMin(No).Value = OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(No)).QuotaMin(OBase.DernKoyll - OBase.PremKoyll)
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_UpDoQuotaMax(No As Integer)
        SaisieActive = False
        UpDoQuotaMax(No).Value = OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(No)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll)
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Reloads every spinner from the model. A stored value outside the spinner's Minimum..Maximum
    ''' is skipped, because setting NumericUpDown.Value out of range throws, so that spinner keeps
    ''' its previous value.
    ''' </summary>
    Public Sub Rafraichir_UpDoQuotas()
        Dim Valeur As Integer
        SaisieActive = False
        For ind = 0 To OBase.ClsVac.RangDerAct
            Valeur = OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMin(OBase.DernKoyll - OBase.PremKoyll)
            If Valeur >= UpDoQuotaMin(ind).Minimum And Valeur <= UpDoQuotaMin(ind).Maximum Then
                UpDoQuotaMin(ind).Value = Valeur
            End If
            Valeur = OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll)
            If Valeur >= UpDoQuotaMax(ind).Minimum And Valeur <= UpDoQuotaMax(ind).Maximum Then
                UpDoQuotaMax(ind).Value = Valeur
            End If
            ' ###########################################################################################################################
            ' -------------------------------------------------------------------------------------------------------------------------
            Colorer_UpDoQuotas(ind)
        Next ind
        SaisieActive = True
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   Rafraichir_LblTheoQuotas   ################################################
    ' ##########################################################################################################################################
    Public Sub Rafraichir_LblTheoQuotas()
        ' Shows the theoretical bounds and clamps the stored quotas of the current span width to
        ' them, then saves only what changed.
        Dim TheoMax As Integer
        Dim TheoMin As Integer
        Dim Modif As Boolean
        Dim ValModif As Integer
        Dim NoModif As Integer
        Dim NbModif As Integer = 0
        For ind = 0 To OBase.ClsVac.RangDerAct
            '=========================================================================================================================
            Modif = False

            ' Computed once per position, so both labels and both clamps use the same pair.
            TheoMax = OBase.ClsYll.TheoQuotaMax((OBase.ClsVac.IdAptDansLstVac(ind)))
            TheoMin = OBase.ClsYll.TheoQuotaMin((OBase.ClsVac.IdAptDansLstVac(ind)))
            ' ########################## HAUT ############################## HAUT #######################################################
            With LblTheoMax(ind)
                ' The upper-row label shows the theoretical minimum (the "≥" side) and, below, the
                ' lower-row label shows the theoretical maximum.
                .Text = TheoMin.ToString
                ' ##########################################################################################################################################
                ' --------------------------------------------------------------------------------------------------------------------------------------------------------
                If OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) > TheoMax Then
                    OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = TheoMax
                    Modif = True
                    NoModif = ind
                Else
                    If OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) < TheoMin Then
                        OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMax(OBase.DernKoyll - OBase.PremKoyll) = TheoMin
                        Modif = True
                        NoModif = ind

                    End If
                End If
            End With
            ' ######################################################################################## BAS ########################################################
            ' ---------------------------------------------------------------------------------------------------------------------------------------------------------
            With LblTheoMin(ind)
                .Text = TheoMax.ToString
                ' ##########################################################################################################################################
                ' --------------------------------------------------------------------------------------------------------------------------------------------------------
                If OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMin(OBase.DernKoyll - OBase.PremKoyll) > TheoMax Then
                    OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(ind)).QuotaMin(OBase.DernKoyll - OBase.PremKoyll) = TheoMax
                    Modif = True
                    NoModif = ind
                End If

            End With

            ' Counted once per task, even if both quotas moved.
            If Modif Then NbModif += 1
        Next ind
        ' Two or more changed tasks save the whole file, exactly one saves just that entry, and
        ' none saves nothing.
        If NbModif > 1 Then
            OBase.ClsQty.Enreg_FiQuo()
        Else

            ' NoModif holds the last changed position, which is the only one when NbModif is 1.
            If NbModif > 0 Then OBase.ClsQty.Enreg_EltQuo(OBase.ClsQty.LstQuo(OBase.ClsVac.IdAptDansLstVac(NoModif)))
        End If
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   Actu_ValQuotas   ######################################################
    ' ##########################################################################################################################################
    Public Sub Actu_ValQuotas()

        ' Order matters: the model is clamped first so the spinners then show clamped values, and
        ' the status buttons are computed last from the result.
        Rafraichir_LblTheoQuotas()
        Rafraichir_UpDoQuotas()
        Rafraichir_BttnQuotas()
    End Sub

    ' ##########################################################################################################################################
    ' ############################################################   Rafraichir General   ##################################################
    ' ##########################################################################################################################################
    Public Sub Rafraichir()
        ' The check boxes and their enabled states come first, then the values.
        Rafraichir_CheckQuotas()
        Actu_ValQuotas()
    End Sub
    ' ##########################################################################################################################################
    ' ############################################################   Construire   ##########################################################
    ' ##########################################################################################################################################
    Public Sub Construire()
        ' Handlers stay muted for the whole build and are re-enabled only at the end.
        SaisieActive = False
        ' #########################################################################################################
        ' ---------------------------------------------------------------------------------------------------------
        INIT_PECVacRep()
        ' Must follow INIT_PECVacRep, because visibility and column count depend on the snapshot,
        ' and must precede every step below, since they use the controls it creates; Dimensionner
        ' also needs the final PosX_DerNo.
        Creer_GroupeTask()
        ColorAll_LblNomDeTask()
        IniLang()
        ' Runs only when tooltips are on.
        If My.Settings.InfoBulles Then BullAide_init()
        Colorer_Me()
        Dimensionner()
        ' With FormQAS open in model mode, this window is placed under it. Otherwise it returns to
        ' the remembered location, and FormQAS, if open, is moved under it and shown.
        If FormQAS IsNot Nothing Then
            If OBase.ModAll Then
                Me.Location = New Point(FormQAS.Location.X, FormQAS.Location.Y + FormQAS.Size.Height)
            Else
                Me.Location = New Point(MemQYSLocX, MemQYSLocY)
                FormQAS.Location = New Point(Me.Location.X, Me.Location.Y + Me.Size.Height)
                FormQAS.Show()
            End If
        Else
            Me.Location = New Point(MemQYSLocX, MemQYSLocY)

        End If
        ' Spinner and check-box edits by the user take effect from here on.
        SaisieActive = True
    End Sub

    ' ##########################################################################################################################################
    ' ########################################################   BttnExtens_Click   ############################################################
    ' ##########################################################################################################################################
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click

        ' Ignored when there are no tasks, matching Dimensionner, which never extends in that
        ' case.
        If OBase.ClsVac.RangDerAct > -1 Then
            OBase.QYSExtens = Not OBase.QYSExtens
            ' The current position is remembered in MemQYSLocX/MemQYSLocY, which Construire reads
            ' to place the window.
            MemQYSLocX = Me.Location.X
            MemQYSLocY = Me.Location.Y
            Form_AIN.Ouvrir_QYS()
        End If

    End Sub

    ' ##########################################################################################################################################
    ' ########################################################   Form_QYS_Load   ###############################################################
    ' ##########################################################################################################################################
    Private Sub Form_QYS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
