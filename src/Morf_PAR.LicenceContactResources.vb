' Edits the settings pages of the parameter form: schedule bounds, weekend work, licence and reset
' codes, backup restore and limits, a contact page opened in a browser, background themes,
' resource and combination limits, and spreadsheet cell and font sizes. Almost every handler acts
' only while SaisieActive is True. Code that sets a control itself clears that flag first and
' restores it afterwards, so the control's own change event does not run again. Each change is
' written to My.Settings or a mirrored My_Settings_ field, then pushed to Klsvac, KlsBlq, KlsByk
' or Form_AIN to refresh or save. Code entry runs from the text-change handlers into the Test_ or
' Voir_ methods, chosen by ParEnCours and ModeZozo.
Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

#Region "Formulaire_Général_10 methods"
    ''' <summary>
    ''' Although named after a different control, this handles UpDoHrFinPM. It keeps the last slot
    ''' at least AmplitudHoraireMin after the first slot by moving the first slot earlier, never the
    ''' last one later. For example, with AmplitudHoraireMin 4 and PremCren 10, choosing 12 gives 12
    ''' &lt; 14, so PremCren becomes 8 and UpDoHrDebAM shows 8.
    ''' </summary>
    Private Sub UpDoDernKren_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoHrFinPM.ValueChanged
        If SaisieActive Then
            ' The top hour is only allowed when UpDoMnDebPM is 0. Otherwise the spinner steps back
            ' one below Maximum.
            If UpDoHrFinPM.Value = UpDoHrFinPM.Maximum And UpDoMnDebPM.Value > 0 Then
                ' The flag is cleared so the assignment below does not re-enter this handler with
                ' the corrected value.
                SaisieActive = False
                UpDoHrFinPM.Value = UpDoHrFinPM.Maximum - 1
                SaisieActive = True
            End If
            My_Settings_DernCren = CInt(UpDoHrFinPM.Value)
            If My_Settings_DernCren < My_Settings_PremCren + AmplitudHoraireMin Then
                ' Setting UpDoHrDebAM here would otherwise fire its own change handler while this
                ' one is still running.
                SaisieActive = False
                My_Settings_PremCren = My_Settings_DernCren - AmplitudHoraireMin
                UpDoHrDebAM.Value = My_Settings_PremCren
                SaisieActive = True
            End If
            ' Hour 13 is the split point. Dimension_AmplitudHoraire runs only when the morning or
            ' afternoon availability differs from OldMatinOk or OldAprèmOk, not on every change.
            If OldMatinOk <> (My_Settings_PremCren < 13) Or OldAprèmOk <> (My_Settings_DernCren > 13) Then Dimension_AmplitudHoraire()
            ' Both bounds go into the first entry of Klsvac.LstVak, then everything is saved
            ' together so the stored bounds match the spinners.
            Klsvac.LstVak(0).InitPremCren(My_Settings_PremCren)
            Klsvac.LstVak(0).InitDernCren(My_Settings_DernCren)
            Klsvac.Enreg_TouVa()
        End If
    End Sub

    ''' <summary>
    ''' When neither checkbox differs from TravailSam and TravailDim, the form closes and no setting
    ''' is touched. Otherwise the new values are saved, KlsBlq and KlsByk update their files, the
    ''' page size is recomputed, and Form_AIN is told a restart is needed.
    ''' </summary>
    Private Sub BttnWEWorked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnWEWorked.Click
        If CheckSamWorked.Checked = TravailSam And CheckDimWorked.Checked = TravailDim Then
            Close()
            Exit Sub
        End If
        My.Settings.SamWorked = CheckSamWorked.Checked
        My.Settings.DimWorked = CheckDimWorked.Checked
        KlsBlq.ActuWE_In_FiBlc()
        KlsByk.ActuWE_In_FiBlc()
        ' DimWorked takes priority. It gives 7 whether or not SamWorked is set. SamWorked alone
        ' gives 6, and neither gives 5.
        If My.Settings.DimWorked Then
            My.Settings.TaillePageMorf = 7
        Else
            If My.Settings.SamWorked Then
                My.Settings.TaillePageMorf = 6
            Else
                My.Settings.TaillePageMorf = 5
            End If
        End If
        My.Forms.Form_AIN.Redémarrage_Requis()
        Close()
    End Sub

    ''' <summary>
    ''' Validates a typed licence code. Only a string of exactly 10 characters can pass. It must
    ''' equal IDEnCODELic() or TheChosenOne. The result sets the window title and is passed to
    ''' Dimensionner_UtilEnreg.
    ''' </summary>
    Private Sub Test_CODELic(ByVal Text_Li As String)
        Dim ID_EnrOK As Boolean = False
        Text_Li = Text_Li.Trim(" "c)
        ' An empty or non-numeric entry becomes "0" so the CLng below does not throw. That value
        ' has length 1, so it always fails the check.
        If Text_Li = "" Or Not IsNumeric(Text_Li) Then Text_Li = "0"
        My.Settings.CODELic = CLng(Text_Li)
        ' A numeric but short entry such as "12345" is still stored in CODELic, but ID_EnrOK stays
        ' False.
        If Text_Li.Length = 10 Then
            My.Settings.CODELic = CLng(Text_Li)
            ID_EnrOK = (My.Settings.CODELic = IDEnCODELic()) Or (My.Settings.CODELic = TheChosenOne)
        End If
        If ID_EnrOK Then Me.Text = "  " + FormPAR_LicOk_Txt Else Me.Text = "  " + FormPAR_LicNok_Txt
        Dimensionner_UtilEnreg(ID_EnrOK)
    End Sub

    ''' <summary>
    ''' Checks a reset code against IDEnCODERes of the current mail text, or TheChosenTwo. On a
    ''' match it removes the admin code from the first Klsvac entry, saves, and stores PartNoId() in
    ''' IDReset. A mismatch changes nothing, not even the title.
    ''' </summary>
    Private Sub Test_CODERes(ByVal Text_Code As String)
        Dim CodeResOk As Boolean = False
        Text_Code = Text_Code.Trim(" "c)
        If IsNumeric(Text_Code) Then
            If Text_Code.Length = 10 Then
                If (CLng(Text_Code) = IDEnCODERes(TextBox_Mail.Text)) Or (CLng(Text_Code) = TheChosenTwo) Then
                    Klsvac.LstVak(0).SupprimCodAdmin()
                    Klsvac.Enreg_TouVa()
                    ' The user-mode menu item stays enabled only if an admin code is still present
                    ' after the removal.
                    My.Forms.Form_AIN.TSMI_ModeUtil.Enabled = Not String.IsNullOrWhiteSpace(Klsvac.LstVak(0).CodAdmin().Trim(" "c))
                    My.Settings.IDReset = PartNoId()
                    Rafraichir(8)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Used in ModeZozo and on id edits. It turns a 9-character numeric id into IDEnreg and shows
    ''' the computed licence code. Nine digits always fit the Integer that CInt produces, since the
    ''' largest, 999999999, is below Integer.MaxValue.
    ''' </summary>
    Private Sub Voir_CODELic()
        Dim Id_txt As String
        Dim ID_EnrOK As Boolean = False
        Id_txt = TextBox_NoUt.Text.Trim(" "c)
        If IsNumeric(Id_txt) AndAlso Id_txt.Length = 9 Then
            My.Settings.IDEnreg = CInt(Id_txt)
            My.Settings.CODELic = IDEnCODELic()
            ' The flag is cleared so writing TextBox_NoLic does not trigger
            ' TextBox_Licence_TextChanged and then Test_CODELic.
            SaisieActive = False
            TextBox_NoLic.Text = My.Settings.CODELic.ToString
            SaisieActive = True
            ID_EnrOK = True
        End If
        ' PanelCouronne, the title and Dimensionner_UtilEnreg all follow whether the id was valid,
        ' not whether a licence was entered.
        PanelCouronne.Visible = ID_EnrOK
        If ID_EnrOK Then Me.Text = "  " + FormPAR_LicOk_Txt Else Me.Text = "  " + FormPAR_LicNok_Txt
        Dimensionner_UtilEnreg(ID_EnrOK)
    End Sub

    ''' <summary>
    ''' Like Voir_CODELic, but it stores the id in IDReset and displays the reset code derived from
    ''' the mail text. An invalid id leaves the settings and the text box untouched.
    ''' </summary>
    Private Sub Voir_CODERes()
        Dim Id_txt As String
        Id_txt = TextBox_NoUt.Text.Trim(" "c)
        If IsNumeric(Id_txt) AndAlso Id_txt.Length = 9 Then
            My.Settings.IDReset = CInt(Id_txt)
            SaisieActive = False
            TextBox_NoLic.Text = IDEnCODERes(TextBox_Mail.Text).ToString
            SaisieActive = True
        End If
    End Sub

    Private Sub TextBox_Licence_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_NoLic.TextChanged
        If SaisieActive Then
            Dim LicTxt As String = TextBox_NoLic.Text.Trim(" "c)
            ' The trim keeps characters at index 1 through 10. For example, "A1234567890" becomes
            ' "1234567890". The caret is then placed after the tenth character.
            If LicTxt.Length > 10 Then
                SaisieActive = False
                LicTxt = LicTxt.Substring(1, 10).Trim(" "c)
                TextBox_NoLic.Text = LicTxt
                TextBox_NoLic.Select(10, 1)
                SaisieActive = True
            End If
            ' ParEnCours chooses the check. 27 runs Test_CODELic and re-lays out the form, 31 runs
            ' Test_CODERes, and any other page ignores the text.
            Select Case ParEnCours
                Case 27
                    Test_CODELic(LicTxt)
                    Dimensionner()
                Case 31
                    Test_CODERes(LicTxt)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' On page 27, the mail is stored and the licence state is recomputed. On page 31, the reset
    ''' state is recomputed. ModeZozo chooses between showing the derived code and testing the
    ''' entered one.
    ''' </summary>
    Private Sub TextBox_Mail_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_Mail.TextChanged
        If SaisieActive Then
            Select Case ParEnCours
                Case 27
                    My.Settings.E_Mail = TextBox_Mail.Text.Trim(" "c)
                    ' Trim only removes spaces, so this catches mail text made only of tabs or
                    ' other whitespace and stores it as "".
                    If String.IsNullOrEmpty(My.Settings.E_Mail) Or String.IsNullOrWhiteSpace(My.Settings.E_Mail) Then My.Settings.E_Mail = ""
                    ' Outside ModeZozo the saved CODELic is retested. A stored 0 becomes "0" and
                    ' fails the length check.
                    If ModeZozo Then Voir_CODELic() Else Test_CODELic(My.Settings.CODELic.ToString)
                    Dimensionner()
                Case 31
                    If ModeZozo Then Voir_CODERes() Else Test_CODERes(TextBox_NoLic.Text)
            End Select
        End If
    End Sub

    Private Sub TextBox_NoInstall_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox_NoUt.TextChanged
        If SaisieActive Then
            Dim Id_txt As String = TextBox_NoUt.Text.Trim(" "c)
            ' Same trim rule as the licence box, but at 9 characters to match the id length that
            ' Voir_CODELic accepts.
            If Id_txt.Length > 9 Then
                SaisieActive = False
                Id_txt = Id_txt.Substring(1, 9).Trim(" "c)
                TextBox_NoUt.Text = Id_txt
                TextBox_NoUt.Select(9, 1)
                SaisieActive = True
            End If
            ' Voir_CODELic runs here whatever ParEnCours or ModeZozo is.
            Voir_CODELic()
            Dimensionner()
        End If
    End Sub

    Private Sub BttnBackUpOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnBackUpOk.Click
        ' Both bounds are checked, so Item never gets -1 (nothing selected) or an index past the
        ' end of AllRepBackUp.
        If ComboBackUp.SelectedIndex > -1 And ComboBackUp.SelectedIndex < AllRepBackUp.Count Then
            My.Forms.Form_AIN.RescueSess_MORF(AllRepBackUp.Item(ComboBackUp.SelectedIndex))
        End If
    End Sub

    Private Sub UpDoMaxBackUp_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMaxBackUp.ValueChanged
        ' The limit is saved only on user edits, never when the form fills the spinner itself.
        If SaisieActive Then My.Settings.MaxBackUp = CInt(UpDoMaxBackUp.Value)
    End Sub

    ''' <summary>
    ''' This handler and the four label handlers below all record the same name, "Form_PAR3", in
    ''' ControlNameSelected.
    ''' </summary>
    Private Sub PanelWarning_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelWarning.MouseDown
        ControlNameSelected = "Form_PAR3"
    End Sub

    Private Sub LblInfoMod1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblInfoMod1.MouseDown
        ControlNameSelected = "Form_PAR3"
    End Sub

    Private Sub LblInfoMod2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblInfoMod2.MouseDown
        ControlNameSelected = "Form_PAR3"
    End Sub

    Private Sub LblInfoMod3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblInfoMod3.MouseDown
        ControlNameSelected = "Form_PAR3"
    End Sub

    Private Sub LblModel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblModel.MouseDown
        ControlNameSelected = "Form_PAR3"
    End Sub

    ''' <summary>
    ''' Picks the contact page for the current ChoixLangue. Values 0 to 5 each have their own page,
    ''' and any other value gets the site root.
    ''' </summary>
    Private Function AdressInt() As String
        Select Case My.Settings.ChoixLangue
            Case 0
                Return "https://planning-vendor.example/contact/"
            Case 1
                Return "https://planning-vendor.example/en/contact-en/"
            Case 2
                Return "https://planning-vendor.example/es/contactar/"
            Case 3
                Return "https://planning-vendor.example/de/kontak/"
            Case 4
                Return "https://planning-vendor.example/it/contatto/"
            Case 5
                Return "https://planning-vendor.example/ru/контакт/"
            Case Else
                Return "https://planning-vendor.example/"
        End Select
    End Function

    ''' <summary>
    ''' Last resort after every named browser has failed. The address is passed to Process.Start
    ''' directly, and any exception is reported through MonDial_Ok with FormPAR_PbContact_Txt.
    ''' </summary>
    Private Sub OuvrIntParDéf()
        Dim pLauche As New Process
        Try
            System.Diagnostics.Process.Start(AdressInt)
        Catch Obje As Exception
            MonDial_Ok("", FormPAR_PbContact_Txt, "", Ico_Information)
        End Try
    End Sub

    ''' <summary>
    ''' Each OuvertPar function starts one browser executable with the contact address as its
    ''' argument. It returns False on any exception, such as a missing executable, and True when
    ''' Start returned. The five functions differ only in the executable name.
    ''' </summary>
    Public Function OuvertParBrave() As Boolean
        Try
            Dim pLauche As New Process
            Dim pStart As New ProcessStartInfo("Brave.exe")
            pStart.Arguments = AdressInt()
            System.Diagnostics.Process.Start(pStart)
        Catch Obje As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function OuvertParOpera() As Boolean
        Try
            Dim pLauche As New Process
            Dim pStart As New ProcessStartInfo("Opera.exe")
            pStart.Arguments = AdressInt()
            System.Diagnostics.Process.Start(pStart)
        Catch Obje As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function OuvertParFireFox() As Boolean
        Try
            Dim pLauche As New Process
            Dim pStart As New ProcessStartInfo("Firefox.exe")
            pStart.Arguments = AdressInt()
            System.Diagnostics.Process.Start(pStart)
        Catch Obje As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function OuvertParChrome() As Boolean
        Try
            Dim pLauche As New Process
            Dim pStart As New ProcessStartInfo("Chrome.exe")
            pStart.Arguments = AdressInt()
            System.Diagnostics.Process.Start(pStart)
        Catch Obje As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function OuvertParEdge() As Boolean
        Try
            Dim pLauche As New Process
            Dim pStart As New ProcessStartInfo("msedge.exe")
            pStart.Arguments = AdressInt()
            System.Diagnostics.Process.Start(pStart)
        Catch Obje As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Tries OuvertParChrome, OuvertParFireFox, OuvertParOpera, OuvertParBrave and OuvertParEdge in
    ''' that order. It stops at the first one that starts, and opens the default handler only when
    ''' all five fail.
    ''' </summary>
    Private Sub Bttn_Enr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bttn_Contact.Click
        If OuvertParChrome() Then Exit Sub
        If OuvertParFireFox() Then Exit Sub
        If OuvertParOpera() Then Exit Sub
        If OuvertParBrave() Then Exit Sub
        If OuvertParEdge() Then Exit Sub
        OuvrIntParDéf()
    End Sub

    Private Sub Bttn_Copier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bttn_Copier.Click
        ' The True argument asks the clipboard to keep the text after the application exits.
        Clipboard.SetDataObject(Lbl_NoUt.Text, True)
    End Sub

    Private Sub UpDoMaxDeTouVa_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMaxDeTouVa.ValueChanged
        ' The setting names (MhxDeTouVa, MhxVaConsec, MhxAmplit) differ from their control names.
        ' Each is written only on user edits.
        If SaisieActive Then My.Settings.MhxDeTouVa = CInt(UpDoMaxDeTouVa.Value)
    End Sub

    Private Sub UpDoMaxCreCons_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMaxCreCons.ValueChanged
        If SaisieActive Then My.Settings.MhxVaConsec = CInt(UpDoMaxCreCons.Value)
    End Sub

    Private Sub UpDoMaxAmplit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMaxAmplit.ValueChanged
        If SaisieActive Then My.Settings.MhxAmplit = CInt(UpDoMaxAmplit.Value)
    End Sub

#End Region

#Region "Formulaire_Général_9 methods"
    Private Sub ComboBG_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBG.SelectedIndexChanged
        If SaisieActive Then
            ' ModAll chooses which background index is saved, NoBGa or NoBGy. The duration bar
            ' colours and the session theme are then refreshed.
            If ModAll Then My.Settings.NoBGa = ComboBG.SelectedIndex Else My.Settings.NoBGy = ComboBG.SelectedIndex
            IniCoul_TBarDurée()
            My.Forms.Form_AIN.Rafraichir_ThèmeSession()
        End If
    End Sub

    Private Sub CheckBG_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBG.CheckedChanged
        If SaisieActive Then
            ' GroupeBG_Enable must run after WhitBG is saved, because it reads the new value to
            ' enable or disable the dependent controls.
            My.Settings.WhitBG = CheckBG.Checked
            GroupeBG_Enable()
            My.Forms.Form_AIN.Rafraichir_ThèmeSession()
            My.Forms.Form_AIN.TimThèmes_Action()
        End If
    End Sub

    Private Sub CheckSaufParam_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckSaufParam.CheckedChanged
        If SaisieActive Then
            My.Settings.ExceptParam = CheckSaufParam.Checked
            ' Same rule as in GroupeBG_Enable. CheckCop is usable when backgrounds are off or
            ' ExceptParam is on. MorfCop is checked for Nothing because that form may not be open.
            CheckCop.Enabled = Not My.Settings.WhitBG Or My.Settings.ExceptParam
            If MorfCop IsNot Nothing Then MorfCop.Rafraichir_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Colours the shared label by VMotor bands. Below 30 it uses five blues from dark to light,
    ''' from 30 to 79 it uses white, and from 80 up it uses five warm colours ending in Firebrick at
    ''' 7000 and above. For example, 150 gives Coral.
    ''' </summary>
    Public Sub Rafraichir_LblSpeed(ByVal VMotor As Integer)
        With Lbl_Times01_12pt
            If VMotor < 5 Then
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            Else
                If VMotor < 10 Then
                    .BackColor = Color.MediumBlue
                    .ForeColor = Color.White
                Else
                    If VMotor < 20 Then
                        .BackColor = Color.Blue
                        .ForeColor = Color.White
                    Else
                        If VMotor < 25 Then
                            .BackColor = Color.DodgerBlue
                            .ForeColor = Color.White
                        Else
                            If VMotor < 30 Then
                                .BackColor = Color.CornflowerBlue
                                .ForeColor = Color.White
                            Else
                                If VMotor < 80 Then
                                    .BackColor = Color.White
                                    .ForeColor = Color.Black
                                Else
                                    If VMotor < 200 Then
                                        .BackColor = Color.Coral
                                        .ForeColor = Color.White
                                    Else
                                        If VMotor < 600 Then
                                            .BackColor = Color.Tomato
                                            .ForeColor = Color.White
                                        Else
                                            If VMotor < 2000 Then
                                                .BackColor = Color.OrangeRed
                                                .ForeColor = Color.White
                                            Else
                                                If VMotor < 7000 Then
                                                    .BackColor = Color.Red
                                                    .ForeColor = Color.White
                                                Else
                                                    .BackColor = Color.Firebrick
                                                    .ForeColor = Color.White
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The text depends on the slider, not on VMotor. "/" is floating division, so Value 1
            ' with Maximum 3 gives 33.3, shown as "33 %".
            .Text = Math.Round(TrackBarRessources.Value / TrackBarRessources.Maximum * 100).ToString + " %"
        End With
    End Sub

    ''' <summary>
    ''' Same scheme as Rafraichir_LblSpeed with tighter bands (2, 4, 8, 12, 20, 30, 100, 400, 1000,
    ''' 4000). For example, 25 falls in the white band. The three Rafraichir_Lbl methods all write
    ''' Lbl_Times01_12pt, so the last one called sets it.
    ''' </summary>
    Public Sub Rafraichir_LblDeeps(ByVal VMotor As Integer)
        With Lbl_Times01_12pt
            If VMotor < 2 Then
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            Else
                If VMotor < 4 Then
                    .BackColor = Color.MediumBlue
                    .ForeColor = Color.White
                Else
                    If VMotor < 8 Then
                        .BackColor = Color.Blue
                        .ForeColor = Color.White
                    Else
                        If VMotor < 12 Then
                            .BackColor = Color.DodgerBlue
                            .ForeColor = Color.White
                        Else
                            If VMotor < 20 Then
                                .BackColor = Color.CornflowerBlue
                                .ForeColor = Color.White
                            Else
                                If VMotor < 30 Then
                                    .BackColor = Color.White
                                    .ForeColor = Color.Black
                                Else
                                    If VMotor < 100 Then
                                        .BackColor = Color.Coral
                                        .ForeColor = Color.White
                                    Else
                                        If VMotor < 400 Then
                                            .BackColor = Color.Tomato
                                            .ForeColor = Color.White
                                        Else
                                            If VMotor < 1000 Then
                                                .BackColor = Color.OrangeRed
                                                .ForeColor = Color.White
                                            Else
                                                If VMotor < 4000 Then
                                                    .BackColor = Color.Red
                                                    .ForeColor = Color.White
                                                Else
                                                    .BackColor = Color.Firebrick
                                                    .ForeColor = Color.White
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            .Text = Math.Round(TrackBarRessources.Value / TrackBarRessources.Maximum * 100).ToString + " %"
        End With
    End Sub

    ''' <summary>
    ''' The scale runs the other way. Small MemoMin values are red, 25 to 34 is white, and larger
    ''' values turn blue, ending in DarkBlue at 85 and above. For example, 40 gives CornflowerBlue.
    ''' </summary>
    Public Sub Rafraichir_LblMemoMin(ByVal MemoMin As Integer)
        With Lbl_Times01_12pt
            If MemoMin < 5 Then
                .BackColor = Color.Firebrick
                .ForeColor = Color.White
            Else
                If MemoMin < 10 Then
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                Else
                    If MemoMin < 15 Then
                        .BackColor = Color.OrangeRed
                        .ForeColor = Color.White
                    Else
                        If MemoMin < 20 Then
                            .BackColor = Color.Tomato
                            .ForeColor = Color.White
                        Else
                            If MemoMin < 25 Then
                                .BackColor = Color.Coral
                                .ForeColor = Color.White
                            Else
                                If MemoMin < 35 Then
                                    .BackColor = Color.White
                                    .ForeColor = Color.Black
                                Else
                                    If MemoMin < 45 Then
                                        .BackColor = Color.CornflowerBlue
                                        .ForeColor = Color.White
                                    Else
                                        If MemoMin < 55 Then
                                            .BackColor = Color.DodgerBlue
                                            .ForeColor = Color.White
                                        Else
                                            If MemoMin < 70 Then
                                                .BackColor = Color.Blue
                                                .ForeColor = Color.White
                                            Else
                                                If MemoMin < 85 Then
                                                    .BackColor = Color.MediumBlue
                                                    .ForeColor = Color.White
                                                Else
                                                    .BackColor = Color.DarkBlue
                                                    .ForeColor = Color.White
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Unlike the two methods above, this shows the slider value itself, not a share of
            ' Maximum.
            .Text = Math.Round(CDec(TrackBarRessources.Value)).ToString + " %"
        End With
    End Sub

    Public Sub Rafraichir_TrackBarRessources()
        SaisieActive = False
        ' A stored value outside the slider range is reset to 50 and saved before the assignment,
        ' since setting TrackBar.Value out of range throws.
        If My_Settings_FreeMem > TrackBarRessources.Maximum Or My_Settings_FreeMem < TrackBarRessources.Minimum Then
            My_Settings_FreeMem = 50
            My.Settings.FreeMem = My_Settings_FreeMem
        End If
        TrackBarRessources.Value = My_Settings_FreeMem
        Rafraichir_LblMemoMin(My_Settings_FreeMem)
        SaisieActive = True
    End Sub

    Private Sub TrackBarRessources_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarRessources.Scroll
        If SaisieActive Then
            My_Settings_FreeMem = TrackBarRessources.Value
            My.Settings.FreeMem = My_Settings_FreeMem
            Rafraichir_LblMemoMin(My_Settings_FreeMem)
        End If
    End Sub

    Private Sub Bttn_Defaut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bttn_Defaut.Click
        ' After the default of 30 is saved, the refresh below moves the slider and recolours the
        ' label.
        My.Settings.FreeMem = 30
        My_Settings_FreeMem = My.Settings.FreeMem
        Rafraichir_TrackBarRessources()
    End Sub

    Private Sub UpDoBGAlea_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoBGAlea.ValueChanged
        If SaisieActive Then
            My.Settings.BGLaps = CInt(UpDoBGAlea.Value)
            ' The new interval is handed to Form_AIN's theme timer immediately.
            My.Forms.Form_AIN.TimThèmes_Action()
        End If
    End Sub

    ''' <summary>
    ''' Every background option follows WhitBG. ComboBG is also disabled when BGAlea is set, so a
    ''' random background disables manual choice. CheckCop uses the opposite rule so it stays usable
    ''' when backgrounds are off.
    ''' </summary>
    Private Sub GroupeBG_Enable()
        CheckCop.Enabled = Not My.Settings.WhitBG Or My.Settings.ExceptParam
        ComboBG.Enabled = My.Settings.WhitBG And Not My.Settings.BGAlea
        CheckSaufParam.Enabled = My.Settings.WhitBG
        CheckSaufControl.Enabled = My.Settings.WhitBG
        CheckSaufDistrib.Enabled = My.Settings.WhitBG
        CheckBGAlea.Enabled = My.Settings.WhitBG
        UpDoBGAlea.Enabled = My.Settings.WhitBG
        Lbl_Times01_12pt.Enabled = My.Settings.WhitBG
        BttnSelecThèmes.Enabled = My.Settings.WhitBG
    End Sub

    Private Sub Ouvrir_FormPAL()
        ' The form is created once as an MDI child of FormParent. Later calls only show the same
        ' instance again.
        If FormPAL Is Nothing Then
            FormPAL = New Form_PAL
            FormPAL.MdiParent = FormParent
        End If
        FormPAL.Show()
    End Sub

    Private Sub TBarComb_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBarComb.Scroll
        ' The value is read before the SaisieActive check, but it is only used when the flag is
        ' set.
        Dim VLimC As Integer = TBarComb.Value
        If SaisieActive Then
            ' Maps slider positions onto a stepped scale. Positions 0 to 10 map to themselves.
            ' Positions 11 to 19 step by 10 (11 gives 20, 19 gives 100). Positions 20 to 28 step
            ' by 100 (28 gives 1000). Positions 29 to 37 step by 1000 (37 gives 10000). From 38
            ' up, the step is 10000 (38 gives 20000).
            If VLimC > 10 Then
                If VLimC > 19 Then
                    If VLimC > 28 Then
                        If VLimC > 37 Then
                            VLimC = (VLimC - 37) * 10000 + 10000
                        Else
                            VLimC = (VLimC - 28) * 1000 + 1000
                        End If
                    Else
                        VLimC = (VLimC - 19) * 100 + 100
                    End If
                Else
                    VLimC = (VLimC - 10) * 10 + 10
                End If
            End If
            My.Settings.MaxDeComb = VLimC
            ' The per-column limit is always the saved maximum times MultiComb. It is recomputed
            ' here and in the default button so the two stay in step.
            LimDeCombParKoll = My.Settings.MaxDeComb * MultiComb
            Rafraichir_LblValComb(VLimC)
        End If
    End Sub

    Private Sub BttnDéfComb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnDéfComb.Click
        ' On the stepped scale, 500 corresponds to slider position 23, since (23 - 19) * 100 + 100
        ' = 500.
        My.Settings.MaxDeComb = 500
        LimDeCombParKoll = My.Settings.MaxDeComb * MultiComb
        Actu_TrackBarComb()
        Rafraichir_LblValComb(My.Settings.MaxDeComb)
    End Sub

    ''' <summary>
    ''' Compares the font offset with the cell width and height offsets, each measured from its
    ''' slider's Minimum. The font may exceed the height offset by one step more than the width. The
    ''' more it exceeds them, the warmer the colour. Blues need room on both sides. For example,
    ''' width 5, height 5 and font 8 first match at the OrangeRed test (8 &gt; 5 + 2).
    ''' </summary>
    Private Sub Colorer_LblTailleFont()
        Dim LarComp As Integer = TBarLarCellExcell.Value - TBarLarCellExcell.Minimum
        Dim HauComp As Integer = TBarHauCellExcell.Value - TBarHauCellExcell.Minimum
        Dim MinComp As Integer = TBarTailleFont.Value - TBarTailleFont.Minimum
        With LblTailleFont
            If MinComp > LarComp + 4 Or MinComp > HauComp + 5 Then
                .BackColor = Color.Firebrick
                .ForeColor = Color.White
            Else
                If MinComp > LarComp + 3 Or MinComp > HauComp + 4 Then
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                Else
                    If MinComp > LarComp + 2 Or MinComp > HauComp + 3 Then
                        .BackColor = Color.OrangeRed
                        .ForeColor = Color.White
                    Else
                        If MinComp > LarComp + 1 Or MinComp > HauComp + 2 Then
                            .BackColor = Color.Tomato
                            .ForeColor = Color.White
                        Else
                            If MinComp > LarComp Or MinComp > HauComp + 1 Then
                                .BackColor = Color.Coral
                                .ForeColor = Color.White
                            Else
                                ' Blues are tested from most room to least. Width and height may
                                ' share the margin either way. For example, width 5, height 5 and
                                ' font 1 give DarkBlue, since 1 + 3 < 5 on both.
                                If (MinComp + 2 < LarComp And MinComp + 3 < HauComp) Or (MinComp + 3 < LarComp And MinComp + 2 < HauComp) Then
                                    .BackColor = Color.DarkBlue
                                    .ForeColor = Color.White
                                Else
                                    If (MinComp + 1 < LarComp And MinComp + 2 < HauComp) Or (MinComp + 2 < LarComp And MinComp + 1 < HauComp) Then
                                        .BackColor = Color.Blue
                                        .ForeColor = Color.White
                                    Else
                                        If (MinComp < LarComp And MinComp + 1 < HauComp) Or (MinComp + 1 < LarComp And MinComp < HauComp) Then
                                            .BackColor = Color.DodgerBlue
                                            .ForeColor = Color.White
                                        Else
                                            .BackColor = Color.White
                                            .ForeColor = Color.Black
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub TBarHauCellExcell_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBarHauCellExcell.Scroll
        If SaisieActive Then
            My.Settings.HauCellExcel = TBarHauCellExcell.Value
            ' The label shows the offset from the slider Minimum, the same measure
            ' Colorer_LblTailleFont uses.
            LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString
            Colorer_LblTailleFont()
        End If
    End Sub

    Private Sub TBarLarCellExcell_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBarLarCellExcell.Scroll
        If SaisieActive Then
            My.Settings.LarCellExcel = TBarLarCellExcell.Value
            LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString
            Colorer_LblTailleFont()
        End If
    End Sub

    Private Sub TBarTailleFont_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBarTailleFont.Scroll
        If SaisieActive Then
            My.Settings.TFontExcel = TBarTailleFont.Value
            ' The spreadsheet font adjustment is always the saved size minus 3. For example, 11
            ' gives 8. Unlike the cell labels, the font label shows the raw slider value.
            AjustFontExcel = My.Settings.TFontExcel - 3
            LblTailleFont.Text = TBarTailleFont.Value.ToString
            Colorer_LblTailleFont()
        End If
    End Sub

#End Region

End Class
