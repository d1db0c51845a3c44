' Handles the settings form's input events for licence and reset codes, the contact page, row
' permutation, background themes, the memory threshold, the combination limit and spreadsheet
' export sizes. Most handlers return at once when the shared SaisieActive flag is False. Code that
' writes to controls clears that flag around the write, so the change events it raises do nothing,
' and then sets it again. Edited values go straight into My.Settings, and each dependent form that
' is not Nothing is asked to refresh. Licence input flows from the text boxes' TextChanged
' handlers, which branch on ParEnCours 27 or 31, into Test_ and Voir_ routines that compare codes
' with values computed by OBase.
Imports VB = Microsoft.VisualBasic
Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Caps the combined hour and minute spinners at 72 hours. For example, 71 h 59 min is 4319
    ''' minutes and is accepted, while 72 h 5 min is 4325 minutes, which is at least 4320, so it
    ''' snaps to 72 h 0 min.
    ''' </summary>
    Private Sub UpDoHrBasObj_ValueChanged(sender As Object, e As EventArgs) Handles UpDoHrBasObj.ValueChanged

        If Not SaisieActive Then Return

        If UpDoHrBasObj.Value * 60 + UpDoMnBasObj.Value >= 72 * 60 Then

            ' Cleared so the two value writes below re-enter this handler and the minute handler
            ' and return at once, instead of recursing.
            SaisieActive = False

            UpDoHrBasObj.Value = 72
            UpDoMnBasObj.Value = 0

            SaisieActive = True

        End If

        UpDoHrBasObj.BackColor = Color.White
        UpDoMnBasObj.BackColor = Color.White

        Actualisation_Objectifs()

    End Sub

    ''' <summary>
    ''' Mirrors the hour handler with the same 72-hour cap, so either spinner can trigger the snap.
    ''' </summary>
    Private Sub UpDoMnBasObj_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMnBasObj.ValueChanged

        If Not SaisieActive Then Return

        If UpDoHrBasObj.Value * 60 + UpDoMnBasObj.Value >= 72 * 60 Then

            SaisieActive = False

            UpDoHrBasObj.Value = 72
            UpDoMnBasObj.Value = 0

            SaisieActive = True

        End If

        UpDoHrBasObj.BackColor = Color.White
        UpDoMnBasObj.BackColor = Color.White

        Actualisation_Objectifs()

    End Sub

    ''' <summary>
    ''' Stores the code in My.Settings.CODELic before any check, so an invalid entry replaces the
    ''' stored code, with blank or non-numeric text becoming 0. Only a string of exactly 10
    ''' characters can pass, and it must equal OBase.IDEnCODELic() or OBase.TheChosenOne. The result
    ''' sets the window title and is passed to Dimensionner_UtilEnreg.
    ''' </summary>
    Private Sub Test_CODELic(Text_Li As String)

        Dim BLParam = False

        Text_Li = Text_Li.Trim(" ")

        If Text_Li = "" Or Not IsNumeric(Text_Li) Then Text_Li = "0"

        My.Settings.CODELic = CLng(Text_Li)

        ' The length is that of the trimmed text, so leading zeros count: "0123456789" has 10
        ' characters although it parses to 123456789.
        If Text_Li.Length = 10 Then

            My.Settings.CODELic = CLng(Text_Li)

            BLParam = (My.Settings.CODELic = OBase.IDEnCODELic()) Or (My.Settings.CODELic = OBase.TheChosenOne)

        End If


        If BLParam Then

            Me.Text = "  " + LBase.FormPAR_LicOk_Txt

        Else

            Me.Text = "  " + LBase.FormPAR_LicNok_Txt

        End If

        Dimensionner_UtilEnreg(BLParam)

    End Sub

    ''' <summary>
    ''' Only a 10-digit code equal to OBase.IDEnCODERes of the mail text, or to OBase.TheChosenTwo,
    ''' has any effect. Any other input changes nothing, not even the title.
    ''' </summary>
    Private Sub Test_CODERes(Text_Code As String)

        Dim BLParam = False

        Text_Code = Text_Code.Trim(" ")

        If IsNumeric(Text_Code) Then

            If Text_Code.Length = 10 Then

                If CLng(Text_Code) = OBase.IDEnCODERes(TextBox_Mail.Text) Or CLng(Text_Code) = OBase.TheChosenTwo Then

                    ' The admin code is removed from the first lstVac entry and all entries are
                    ' saved before the menu item is re-evaluated. The menu item is enabled only if
                    ' that entry still has a non-blank CodAdmin.
                    OBase.ClsVac.lstVac(0).SupprimCodAdmin()

                    OBase.ClsVac.Enreg_TouVa()

                    ' CodAdmin must not be Nothing here, because Trim is called on it before the
                    ' whitespace test.
                    Form_AIN.TSMI_ModeUtil.Enabled = Not String.IsNullOrWhiteSpace((OBase.ClsVac.lstVac(0).CodAdmin).Trim(" "))

                    ' After the reset, a new PartNoId() value is stored as IDReset, and
                    ' Rafraichir(8) then runs.
                    My.Settings.IDReset = PartNoId()

                    Rafraichir(8)

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Computes and displays a licence code rather than checking one. A 9-digit user number from
    ''' TextBox_NoUt is stored as IDEnreg before IDEnCODELic() is called, and the result is saved
    ''' and shown in TextBox_NoLic.
    ''' </summary>
    Private Sub Voir_CODELic()

        Dim Cod_ID As String

        Dim BLParam = False

        Cod_ID = TextBox_NoUt.Text

        Cod_ID = Cod_ID.Trim(" ")

        If IsNumeric(Cod_ID) Then

            If Cod_ID.Length = 9 Then

                ' Any 9-digit number is at most 999999999, so CInt cannot overflow here.
                My.Settings.IDEnreg = CInt(Cod_ID)

                My.Settings.CODELic = OBase.IDEnCODELic()

                ' Suppresses TextBox_NoLic's TextChanged handler, so the computed code is not
                ' immediately run through Test_CODELic.
                SaisieActive = False

                TextBox_NoLic.Text = My.Settings.CODELic.ToString

                SaisieActive = True

                BLParam = True

            End If

        End If

        ' The panel is visible only when a 9-digit number was accepted.
        PanelCouronne.Visible = BLParam

        If BLParam Then

            Me.Text = "  " + LBase.FormPAR_LicOk_Txt

        Else

            Me.Text = "  " + LBase.FormPAR_LicNok_Txt

        End If

        Dimensionner_UtilEnreg(BLParam)

    End Sub

    ''' <summary>
    ''' Works like Voir_CODELic but for the reset code. The value shown depends on both the user
    ''' number, stored as IDReset, and the mail text. Invalid input leaves the box untouched and
    ''' changes neither the title nor the layout.
    ''' </summary>
    Private Sub Voir_CODERes()

        Dim Cod_ID As String

        Cod_ID = TextBox_NoUt.Text

        Cod_ID = Cod_ID.Trim(" ")

        If IsNumeric(Cod_ID) Then

            If Cod_ID.Length = 9 Then

                My.Settings.IDReset = CInt(Cod_ID)

                SaisieActive = False

                TextBox_NoLic.Text = OBase.IDEnCODERes(TextBox_Mail.Text).ToString

                SaisieActive = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Trims the entry, caps it at ten characters and then dispatches on ParEnCours. Page 27
    ''' validates the licence and resizes the form, and page 31 checks the reset code. Any other
    ''' page gets only the truncation.
    ''' </summary>
    Private Sub TextBox_Licence_TextChanged(sender As Object, e As EventArgs) Handles TextBox_NoLic.TextChanged


        If Not SaisieActive Then Return

        Dim Textcode = TextBox_NoLic.Text.Trim(" ")

        If Textcode.Length > 10 Then

            SaisieActive = False

            ' Keeps ten characters starting at index 1. For example, "12345678901" becomes
            ' "2345678901". The length test above guarantees at least 11 characters, so Substring
            ' cannot throw.
            Textcode = Textcode.Substring(1, 10).Trim(" ")

            TextBox_NoLic.Text = Textcode

            TextBox_NoLic.Select(10, 1)

            SaisieActive = True

        End If

        Select Case ParEnCours

            Case 27

                Test_CODELic(Textcode)

                Dimensionner()

            Case 31

                Test_CODERes(Textcode)

        End Select


    End Sub

    ''' <summary>
    ''' The mail text matters because both IDEnCODERes and the stored E_Mail use it. On each page
    ''' the code is either regenerated under ModeZozo or revalidated.
    ''' </summary>
    Private Sub TextBox_Mail_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Mail.TextChanged

        If Not SaisieActive Then Return

        Select Case ParEnCours

            Case 27

                My.Settings.E_Mail = TextBox_Mail.Text.Trim(" ")

                ' A blank or whitespace-only address is stored as an empty string.
                If String.IsNullOrEmpty(My.Settings.E_Mail) Or String.IsNullOrWhiteSpace(My.Settings.E_Mail) Then

                    My.Settings.E_Mail = ""

                End If

                If ModeZozo Then

                    Voir_CODELic()

                Else

                    ' Revalidates using the stored Long, not the text box. Leading zeros are
                    ' therefore lost, and a stored code below 1000000000 fails the 10-character
                    ' test.
                    Test_CODELic(My.Settings.CODELic.ToString)

                End If

                Dimensionner()

            Case 31

                If ModeZozo Then

                    Voir_CODERes()

                Else

                    Test_CODERes(TextBox_NoLic.Text)

                End If

        End Select

    End Sub

    ''' <summary>
    ''' The user number is capped at nine characters in the same way as the licence box. After that,
    ''' the licence is always regenerated, whatever the values of ParEnCours and ModeZozo.
    ''' </summary>
    Private Sub TextBox_NoUt_TextChanged(sender As Object, e As EventArgs) Handles TextBox_NoUt.TextChanged

        If Not SaisieActive Then Return

        Dim Textcode = TextBox_NoUt.Text.Trim(" ")

        If Textcode.Length > 9 Then

            SaisieActive = False

            Textcode = Textcode.Substring(1, 9).Trim(" ")

            TextBox_NoUt.Text = Textcode

            TextBox_NoUt.Select(9, 1)

            SaisieActive = True

        End If

        Voir_CODELic()

        Dimensionner()

    End Sub

    ''' <summary>
    ''' This spinner and the three MaxDeTouVa, MaxVaConsec and MaxHrConsec spinners write through
    ''' only while SaisieActive is True, so filling them in code leaves My.Settings unchanged.
    ''' </summary>
    Private Sub UpDoMaxBackUp_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMaxBackUp.ValueChanged

        If SaisieActive Then My.Settings.MaxBackUp = UpDoMaxBackUp.Value

    End Sub

    Private Sub Lbl_01_12pt_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ComboBackUp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBackUp.SelectedIndexChanged

    End Sub

    Private Sub Lbl_Const02_12pt_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The seven trackbars at indices 0 to 6 hold percentages, each divided by 100 into a
    ''' coefficient; for example, 125 becomes 1.25. All seven are assigned before AppliquerZoomMod
    ''' applies them, and the form then closes.
    ''' </summary>
    Private Sub BttnZoomModOk_Click(sender As Object, e As EventArgs) Handles BttnZoomModOk.Click

        OBase.CoeffParamAff = TrackBarZoomMod(0).Value / 100.0

        OBase.CoeffTeamAff = TrackBarZoomMod(1).Value / 100.0

        OBase.CoeffMissAff = TrackBarZoomMod(2).Value / 100.0

        OBase.CoeffPersAff = TrackBarZoomMod(3).Value / 100.0

        OBase.CoeffCellAff = TrackBarZoomMod(4).Value / 100.0

        OBase.CoeffTaskAff = TrackBarZoomMod(5).Value / 100.0

        OBase.CoeffDistAff = TrackBarZoomMod(6).Value / 100.0

        AppliquerZoomMod()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Picks the contact page for ChoixLangue values 0 to 5. Any other value falls back to the same
    ''' page as 0.
    ''' </summary>
    Private Function AdressInt() As String

        Select Case My.Settings.ChoixLangue

            Case 0

                Return "https://www.site-contact.example/contact/"


            Case 1

                Return "https://www.site-contact.example/en/contact-en/"


            Case 2

                Return "https://www.site-contact.example/es/contactar/"


            Case 3

                Return "https://www.site-contact.example/de/kontak/"


            Case 4

                Return "https://www.site-contact.example/it/contatto/"


            Case 5

                Return "https://www.site-contact.example/ru/контакт/"

            Case Else

                Return "https://www.site-contact.example/contact/"

        End Select

    End Function

    ''' <summary>
    ''' The last resort: hands the address itself to Process.Start and shows an information dialog
    ''' if that throws.
    ''' </summary>
    Private Sub OuvrIntParDéf()

        Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

        Try

            Process.Start(AdressInt())

        Catch ex As Exception
            MonDial_Ok("", LBase.FormPAR_PbContact_Txt, "", Ico_Information)
        End Try

    End Sub

    ''' <summary>
    ''' Each OuvertPar function launches one named browser executable with the address as its
    ''' argument. It returns True when Process.Start does not throw, and False on any exception,
    ''' such as an executable that cannot be found.
    ''' </summary>
    Public Function OuvertParBrave() As Boolean

        Try

            Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

            Dim Process As New ProcessStartInfo("Brave.exe")

            Process.Arguments = AdressInt()

            System.Diagnostics.Process.Start(Process)

        Catch ex As Exception

            Return False

        End Try

        Return True


    End Function


    Public Function OuvertParOpera() As Boolean

        Try

            Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

            Dim Process As New ProcessStartInfo("Opera.exe")

            Process.Arguments = AdressInt()

            System.Diagnostics.Process.Start(Process)

        Catch ex As Exception

            Return False

        End Try

        Return True


    End Function

    Public Function OuvertParFireFox() As Boolean

        Try

            Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

            Dim Process As New ProcessStartInfo("Firefox.exe")

            Process.Arguments = AdressInt()

            System.Diagnostics.Process.Start(Process)

        Catch ex As Exception

            Return False

        End Try

        Return True


    End Function

    Public Function OuvertParChrome() As Boolean

        Try

            Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

            Dim Process As New ProcessStartInfo("Chrome.exe")

            Process.Arguments = AdressInt()

            System.Diagnostics.Process.Start(Process)

        Catch ex As Exception

            Return False

        End Try

        Return True


    End Function

    Public Function OuvertParEdge() As Boolean

        Try

            Dim Navigateur As System.Diagnostics.Process = New System.Diagnostics.Process()

            Dim Process As New ProcessStartInfo("msedge.exe")

            Process.Arguments = AdressInt()

            System.Diagnostics.Process.Start(Process)

        Catch ex As Exception

            Return False

        End Try

        Return True


    End Function

    ''' <summary>
    ''' Tries the five launchers in the order written and stops at the first that starts. Only when
    ''' all five fail does it fall back to OuvrIntParDéf.
    ''' </summary>
    Private Sub Bttn_Enr_Click(sender As Object, e As EventArgs) Handles Bttn_Contact.Click

        If OuvertParChrome() Then Return

        If OuvertParFireFox() Then Return

        If OuvertParOpera() Then Return

        If OuvertParBrave() Then Return

        If OuvertParEdge() Then Return

        OuvrIntParDéf()

    End Sub

    Private Sub Bttn_Copier_Click(sender As Object, e As EventArgs) Handles Bttn_Copier.Click

        ' Passing True keeps the copied text on the clipboard after the application exits.
        Clipboard.SetDataObject(Lbl_NoUt.Text, True)


    End Sub

    Private Sub UpDoMaxDeTouVa_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMaxDeTouVa.ValueChanged

        If SaisieActive Then My.Settings.MaxDeTouVa = UpDoMaxDeTouVa.Value

    End Sub

    Private Sub UpDoMaxVaCons_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMaxVaCons.ValueChanged

        If SaisieActive Then My.Settings.MaxVaConsec = UpDoMaxVaCons.Value

    End Sub

    Private Sub UpDoMaxHrConsec_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMaxHrConsec.ValueChanged

        If SaisieActive Then My.Settings.MaxHrConsec = UpDoMaxHrConsec.Value

    End Sub

    ''' <summary>
    ''' Swaps the rows selected in ComboDgt1 and ComboDgt2 in ClsAll or ClsYll, depending on ModAll.
    ''' The swap covers either the whole cycle or only columns PremKo to DernKo. Nothing happens
    ''' when there are no rows or both selections are the same.
    ''' </summary>
    Private Sub BttnPermut_Click(sender As Object, e As EventArgs) Handles BttnPermut.Click

        ' Comparisons bind tighter than Or, so this is True when the current cell's row is either
        ' of the two swapped rows.
        Dim BL_Remonter = LinCellEC = ComboDgt1.SelectedIndex Or LinCellEC = ComboDgt2.SelectedIndex

        If ModAll Then

            If LiDAllMax <= 0 Then Return

            If ComboDgt1.SelectedIndex = ComboDgt2.SelectedIndex Then Return

            If RadioPermutSurCyc.Checked Then

                ' A whole-cycle swap covers columns 0 to ColMaxAll here, whereas the ClsYll branch
                ' uses ClsByc.PreColOtt to DerColOtt.
                ClsAll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, 0, ColMaxAll)

            Else

                ClsAll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, PremKoall, DernKoall)

                ' For a partial swap, the LLa form is refreshed only if the current cell also lies
                ' inside the swapped column range.
                BL_Remonter = BL_Remonter And ColCellEC >= PremKoall And ColCellEC <= DernKoall


            End If

            ' Each dependent form is refreshed only if it is open. Only this branch updates
            ' FormSta.
            If FormAll IsNot Nothing Then FormAll.AllRefresh(0, ColMaxAll, False)

            If FormANT IsNot Nothing Then FormANT.AllRefresh()

            If FormATT IsNot Nothing Then FormATT.AllRefresh()

            If FormLLa IsNot Nothing Then If BL_Remonter Then FormLLa.Rafraichir()

            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()

            If FormDAS IsNot Nothing Then FormDAS.Rafraichir()

            If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()

            If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)

            MonDial_Ok(LBase.Permutation_effectuée_Txt + "  👍", "   •  " + LBase.Pensez_à_enregistrer_Txt + LBase.OuBien_Txt + "   •  " + LBase.FormALL_Plantempo_Txt, LBase.Form_AIN_SuppriMess_Txt + vbNewLine + vbNewLine + LBase.Menu_Txt + LBase.Form_AIN_MenuOptions_txt + "  ⌲  " + LBase.Form_AIN_MessAtt_Txt, Ico_EnregistrAll)

            Form_AIN.PLANSUSPEND(True)

        Else

            If LiDYllMax <= 0 Then Return

            If ComboDgt1.SelectedIndex = ComboDgt2.SelectedIndex Then Return

            If RadioPermutSurCyc.Checked Then

                ClsYll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, ClsByc.PreColOtt, ClsByc.DerColOtt)

            Else

                ClsYll.PermutLin(ComboDgt1.SelectedIndex, ComboDgt2.SelectedIndex, PremKoyll, DernKoyll)

                BL_Remonter = BL_Remonter And ColCellEC >= PremKoyll And ColCellEC <= DernKoyll


            End If

            If FormYll IsNot Nothing Then FormYll.AllRefresh(0, ColMaxYll, False)

            If FormYNT IsNot Nothing Then FormYNT.AllRefresh()

            If FormYTT IsNot Nothing Then FormYTT.AllRefresh()

            If FormLLy IsNot Nothing Then If BL_Remonter Then FormLLy.Rafraichir()

            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()

            If FormDYS IsNot Nothing Then FormDYS.Rafraichir()

            If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che()

            MonDial_Ok(LBase.Permutation_effectuée_Txt + "  👍", "   •  " + LBase.Pensez_à_enregistrer_Txt + LBase.OuBien_Txt + "   •  " + LBase.FormALL_Plantempo_Txt, LBase.Form_AIN_SuppriMess_Txt + vbNewLine + vbNewLine + LBase.Menu_Txt + LBase.Form_AIN_MenuOptions_txt + "  ⌲  " + LBase.Form_AIN_MessAtt_Txt, Ico_EnregistrYll)

            Form_AIN.PLANSUSPEND(True)

        End If

    End Sub

    ''' <summary>
    ''' The background index is stored separately for each mode, in NoBGa or NoBGy. The duration bar
    ''' colours are then rebuilt before the session theme refreshes.
    ''' </summary>
    Private Sub ComboBG_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBG.SelectedIndexChanged

        If Not SaisieActive Then Return

        If ModAll Then

            My.Settings.NoBGa = ComboBG.SelectedIndex

        Else

            My.Settings.NoBGy = ComboBG.SelectedIndex

        End If
        OBase.IniCoul_TBarDurée()

        Form_AIN.Rafraichir_ThèmeSession()

    End Sub

    ''' <summary>
    ''' Every background option depends on WhitBG, and ComboBG also requires random backgrounds to
    ''' be off. CheckCop follows the opposite rule: it is enabled when WhitBG is off or ExceptParam
    ''' is on.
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


    ''' <summary>
    ''' Saves the setting first, so GroupeBG_Enable, the theme refresh and TimThèmes_Action all read
    ''' the new value.
    ''' </summary>
    Private Sub CheckBG_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBG.CheckedChanged

        If SaisieActive Then

            My.Settings.WhitBG = CheckBG.Checked

            GroupeBG_Enable()

            Form_AIN.Rafraichir_ThèmeSession()

            Form_AIN.TimThèmes_Action()

        End If


    End Sub

    Private Sub CheckSaufParam_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufParam.CheckedChanged

        If SaisieActive Then

            My.Settings.ExceptParam = CheckSaufParam.Checked

            ' Recomputes the same CheckCop rule as GroupeBG_Enable, since ExceptParam has just
            ' changed.
            CheckCop.Enabled = Not My.Settings.WhitBG Or My.Settings.ExceptParam

            If FormCop IsNot Nothing Then

                FormCop.Rafraichir_Thème()

            End If

        End If


    End Sub

    Private Sub CheckSaufControl_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufControl.CheckedChanged

        If SaisieActive Then

            My.Settings.ExceptControl = CheckSaufControl.Checked

            If FormMES IsNot Nothing Then FormMES.Rafraichir_Thème()
        End If

    End Sub

    Private Sub CheckSaufDistrib_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaufDistrib.CheckedChanged

        If SaisieActive Then

            My.Settings.ExceptDistrib = CheckSaufDistrib.Checked

            If FormDAS IsNot Nothing Then FormDAS.Rafraichir_Thème()

            If FormDYS IsNot Nothing Then FormDYS.Rafraichir_Thème()

            If FormQAS IsNot Nothing Then FormQAS.Colorer_Me()

            If FormQYS IsNot Nothing Then FormQYS.Colorer_Me()

            If FormRAS IsNot Nothing Then FormRAS.Colorer_Me()

            If FormRYS IsNot Nothing Then FormRYS.Colorer_Me()

        End If


    End Sub

    ''' <summary>
    ''' Colours the label by band. Values below 25 get shades of red, 25 to 34 gets black on white,
    ''' and 35 and above get deepening blues up to dark blue from 85 on. For example, 50 falls in
    ''' the under-55 band and gets DodgerBlue.
    ''' </summary>
    Public Sub Rafraichir_LblMemoMin(MemoMin As Integer)


        With Lbl_Times01_12pt

            If MemoMin < 5 Then


                .BackColor = Color.Firebrick
                .ForeColor = Color.White


            ElseIf MemoMin < 10 Then


                .BackColor = Color.Red
                .ForeColor = Color.White

            ElseIf MemoMin < 15 Then


                .BackColor = Color.OrangeRed
                .ForeColor = Color.White

            ElseIf MemoMin < 20 Then


                .BackColor = Color.Tomato
                .ForeColor = Color.White

            ElseIf MemoMin < 25 Then


                .BackColor = Color.Coral
                .ForeColor = Color.White

            ElseIf MemoMin < 35 Then

                .BackColor = Color.White
                .ForeColor = Color.Black

            ElseIf MemoMin < 45 Then

                .BackColor = Color.CornflowerBlue
                .ForeColor = Color.White

            ElseIf MemoMin < 55 Then

                .BackColor = Color.DodgerBlue
                .ForeColor = Color.White


            ElseIf MemoMin < 70 Then

                .BackColor = Color.Blue
                .ForeColor = Color.White

            ElseIf MemoMin < 85 Then

                .BackColor = Color.MediumBlue
                .ForeColor = Color.White

            Else

                .BackColor = Color.DarkBlue
                .ForeColor = Color.White


            End If

            ' The text comes from TrackBarRessources.Value, not from MemoMin. Both callers pass
            ' the value that is in the trackbar, so the two agree.
            .Text = Math.Round(CDec(TrackBarRessources.Value)).ToString + " %"

        End With



    End Sub

    ''' <summary>
    ''' An out-of-range stored value is replaced by 50 and saved before it reaches the trackbar,
    ''' because setting Value outside Minimum to Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Rafraichir_TrackBarRessources()

        SaisieActive = False

        If OBase.My_Settings_FreeMem > TrackBarRessources.Maximum Or OBase.My_Settings_FreeMem < TrackBarRessources.Minimum Then

            OBase.My_Settings_FreeMem = 50

            My.Settings.FreeMem = OBase.My_Settings_FreeMem

        End If

        TrackBarRessources.Value = OBase.My_Settings_FreeMem

        Rafraichir_LblMemoMin(OBase.My_Settings_FreeMem)

        SaisieActive = True


    End Sub

    Private Sub TrackBarRessources_Scroll(sender As Object, e As EventArgs) Handles TrackBarRessources.Scroll


        If SaisieActive Then

            ' Keeps the OBase copy and My.Settings equal.
            OBase.My_Settings_FreeMem = TrackBarRessources.Value

            My.Settings.FreeMem = OBase.My_Settings_FreeMem

            Rafraichir_LblMemoMin(OBase.My_Settings_FreeMem)

        End If

    End Sub

    Private Sub UpDoBGAlea_ValueChanged(sender As Object, e As EventArgs) Handles UpDoBGAlea.ValueChanged


        If SaisieActive Then

            My.Settings.BGLaps = UpDoBGAlea.Value

            Form_AIN.TimThèmes_Action()

        End If

    End Sub
    ''' <summary>
    ''' Creates the form once as an MDI child and reuses the same instance on later calls.
    ''' </summary>
    Private Sub Ouvrir_FormPAL()

        If FormPAL Is Nothing Then

            FormPAL = New Form_PAL

            FormPAL.MdiParent = FormParent

        End If

        FormPAL.Show()


    End Sub

    ''' <summary>
    ''' Maps the bar position onto a stepped scale. Positions 0 to 10 are used as they are.
    ''' Positions 11 to 19 step by 10 (11→20, 19→100), 20 to 28 step by 100 (20→200, 28→1000), 29 to
    ''' 37 step by 1000 (29→2000, 37→10000), and positions above 37 step by 10000 (38→20000).
    ''' </summary>
    Private Sub TBarComb_Scroll(sender As Object, e As EventArgs) Handles TBarComb.Scroll

        With TBarComb

            Dim NRab As Integer = .Value

            If SaisieActive Then

                If NRab > 10 Then

                    If NRab > 19 Then

                        If NRab > 28 Then

                            If NRab > 37 Then

                                NRab = (NRab - 37) * 10000 + 10000

                            Else

                                NRab = (NRab - 28) * 1000 + 1000

                            End If

                        Else

                            NRab = (NRab - 19) * 100 + 100

                        End If

                    Else

                        NRab = (NRab - 10) * 10 + 10

                    End If

                Else


                End If

                My.Settings.MaxDeComb = NRab

                ' The per-column limit is MaxDeComb times MultiComb and is recomputed wherever
                ' MaxDeComb changes.
                LimDeCombParKoll = My.Settings.MaxDeComb * MultiComb

                Rafraichir_LblValComb(NRab)

            End If

        End With

    End Sub

    Private Sub BttnDéfComb_Click(sender As Object, e As EventArgs) Handles BttnDéfComb.Click


        ' On the scroll scale, 500 corresponds to position 23, since (23 − 19) × 100 + 100 = 500.
        My.Settings.MaxDeComb = 500

        LimDeCombParKoll = My.Settings.MaxDeComb * MultiComb

        Actu_TrackBarComb()

        Rafraichir_LblValComb(My.Settings.MaxDeComb)

    End Sub

    ''' <summary>
    ''' Compares the font offset with the width and height offsets, each measured from its
    ''' trackbar's minimum. Reds mean the font exceeds the width or height by growing margins. Blues
    ''' mean the font is well below both, and white covers everything in between. For example, width
    ''' 10, height 10 and font 13 first matches the third test, 13 &gt; 12, and gets OrangeRed.
    ''' </summary>
    Private Sub Colorer_LblTailleFont()

        Dim ExcelLar As Integer = TBarLarCellExcell.Value - TBarLarCellExcell.Minimum

        Dim ExcelHau As Integer = TBarHauCellExcell.Value - TBarHauCellExcell.Minimum

        Dim ExcelTFo As Integer = TBarTailleFont.Value - TBarTailleFont.Minimum

        With LblTailleFont


            If ExcelTFo > ExcelLar + 4 Or ExcelTFo > ExcelHau + 5 Then

                .BackColor = Color.Firebrick
                .ForeColor = Color.White

            ElseIf ExcelTFo > ExcelLar + 3 Or ExcelTFo > ExcelHau + 4 Then

                .BackColor = Color.Red
                .ForeColor = Color.White

            ElseIf ExcelTFo > ExcelLar + 2 Or ExcelTFo > ExcelHau + 3 Then

                .BackColor = Color.OrangeRed
                .ForeColor = Color.White

            ElseIf ExcelTFo > ExcelLar + 1 Or ExcelTFo > ExcelHau + 2 Then

                .BackColor = Color.Tomato
                .ForeColor = Color.White

            ElseIf ExcelTFo > ExcelLar Or ExcelTFo > ExcelHau + 1 Then

                .BackColor = Color.Coral
                .ForeColor = Color.White

            ElseIf ExcelTFo + 2 < ExcelLar And ExcelTFo + 3 < ExcelHau Or ExcelTFo + 3 < ExcelLar And ExcelTFo + 2 < ExcelHau Then

                .BackColor = Color.DarkBlue
                .ForeColor = Color.White

            ElseIf ExcelTFo + 1 < ExcelLar And ExcelTFo + 2 < ExcelHau Or ExcelTFo + 2 < ExcelLar And ExcelTFo + 1 < ExcelHau Then

                .BackColor = Color.Blue
                .ForeColor = Color.White

            ElseIf ExcelTFo < ExcelLar And ExcelTFo + 1 < ExcelHau Or ExcelTFo + 1 < ExcelLar And ExcelTFo < ExcelHau Then

                .BackColor = Color.DodgerBlue
                .ForeColor = Color.White

            Else

                .BackColor = Color.White
                .ForeColor = Color.Black

            End If

        End With


    End Sub

    Private Sub TBarHauExcell_Scroll(sender As Object, e As EventArgs) Handles TBarHauCellExcell.Scroll

        If SaisieActive Then

            My.Settings.HauCellExcel = TBarHauCellExcell.Value

            ' The label shows the offset above the minimum, whereas LblTailleFont shows the raw
            ' font value.
            LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString

            Colorer_LblTailleFont()

        End If


    End Sub

    Private Sub TBarLarExcell_Scroll(sender As Object, e As EventArgs) Handles TBarLarCellExcell.Scroll

        If SaisieActive Then

            My.Settings.LarCellExcel = TBarLarCellExcell.Value

            LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString

            Colorer_LblTailleFont()

        End If


    End Sub

    Private Sub TBarTailleFont_Scroll(sender As Object, e As EventArgs) Handles TBarTailleFont.Scroll

        If SaisieActive Then

            My.Settings.TFontExcel = TBarTailleFont.Value

            ' AjustFontExcel is always kept at TFontExcel minus 3, both here and in the defaults.
            OBase.AjustFontExcel = My.Settings.TFontExcel - 3

            LblTailleFont.Text = TBarTailleFont.Value.ToString

            Colorer_LblTailleFont()

        End If


    End Sub

    ''' <summary>
    ''' The default values must lie within each trackbar's range, or assigning Value throws.
    ''' SaisieActive is cleared while the controls are set, and colouring runs after it is restored.
    ''' </summary>
    Private Sub BttnDéfExcel_Click(sender As Object, e As EventArgs) Handles BttnDéfExcel.Click


        With My.Settings

            .LarCellExcel = 15
            .HauCellExcel = 15
            .TFontExcel = 5
            OBase.AjustFontExcel = .TFontExcel - 3

            SaisieActive = False

            TBarLarCellExcell.Value = My.Settings.LarCellExcel
            LblLarCellExcell.Text = (TBarLarCellExcell.Value - TBarLarCellExcell.Minimum).ToString

            TBarHauCellExcell.Value = My.Settings.HauCellExcel
            LblHauCellExcell.Text = (TBarHauCellExcell.Value - TBarHauCellExcell.Minimum).ToString

            TBarTailleFont.Value = My.Settings.TFontExcel

            LblTailleFont.Text = TBarTailleFont.Value.ToString

            SaisieActive = True

        End With

        Colorer_LblTailleFont()

    End Sub

    Private Sub CheckRépartExcel_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLightExcel.CheckedChanged

        If SaisieActive Then

            ' The setting is stored inverted: a checked box means FullExcel is False.
            My.Settings.FullExcel = Not CheckLightExcel.Checked

        End If


    End Sub

End Class
