' Gathers shared helpers: message dialogs placed next to whichever working form is open, a
' control-message window fed with defect counts, numeric identifiers derived from user settings,
' stopwatches that add up elapsed time, and arithmetic and text formatting for hour-and-minute
' values held in Stc_Mhr. Module-level flags steer the helpers: CycleHebdo picks the forms and
' objects held in BBase or this module's own, and ModAll picks the All side or the Yll side. The
' dialog wrappers compute a screen position, call a Réponse_ routine and, if that throws, fall
' back to a standard message box. Stop, ReStart and ChronAttendre need a stopwatch to exist, and
' within this module only the Start routines create one.
Partial Module OBase

    ''' <summary>
    ''' Last-resort anchor for dialog placement: when no working form is open, dialogs open a
    ''' quarter of its width and height in, so it must be set before any MonDial_ call reaches that
    ''' branch.
    ''' </summary>
    Public FormParent As Form
    ''' <summary>
    ''' When True, dialog placement and the FormMES checks read the forms and objects held in BBase;
    ''' when False they use FormCop, FormPar, FormAll, FormYll, FormLLa and FormLLy.
    ''' </summary>
    Public CycleHebdo As Boolean
    ''' <summary>
    ''' Icon codes are passed as the TypIcon arguments; Box_ codes select the button set handed to
    ''' the Réponse_ routines and Form_DIA.
    ''' </summary>
    Public Const Ico_Interdiction As Int32 = 1 , Ico_Engrenage As Integer = 3 , Box_Ok As Int32 = 1 , Box_Rep_OkCancel As Int32 = 2 , Box_Rep_OuiNon As Int32 = 3
    ''' <summary>
    ''' Screen position at which MonDial_PopUp opens its Form_DIA.
    ''' </summary>
    Public DIAPosX As Integer , DIAPosY As Integer
    ''' <summary>
    ''' Selects the All side (True) or the Yll side (False) for placement, the FormMES checks and
    ''' ChronAttendre.
    ''' </summary>
    Public ModAll As Boolean


    ''' <summary>
    ''' Shows an OK dialog with a signature line and returns True when it is acknowledged. Placement
    ''' is 15 px right of the Cop form's right edge and 49 px below its top; without that form, 5 px
    ''' inside the Par form's right edge; without either, a quarter into FormParent. Example: a Cop
    ''' form at (100, 200) with width 400 puts the dialog at (515, 249).
    ''' </summary>
    Public Function MonDial_Ok_Sign(Titr As String , Mess01 As String , Sign As String , Mess02 As String , TypIcon As Integer) As Boolean

        Dim intX As Integer , intY As Integer

        If CycleHebdo Then
            If BBase.MorfCop IsNot Nothing Then
                intX = BBase.MorfCop.Location.X + BBase.MorfCop.Size.Width + 15
                intY = BBase.MorfCop.Location.Y + 49
            Else
                If BBase.MorfPar IsNot Nothing Then
                    intX = BBase.MorfPar.Location.X + BBase.MorfPar.Size.Width - 5
                    intY = BBase.MorfPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        Else
            If FormCop IsNot Nothing Then
                intX = FormCop.Location.X + FormCop.Size.Width + 15
                intY = FormCop.Location.Y + 49
            Else
                If FormPar IsNot Nothing Then
                    intX = FormPar.Location.X + FormPar.Size.Width - 5
                    intY = FormPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        End If

        ' Any exception from the custom dialog drops to MsgBox, which shows the two messages
        ' separated by a blank line and leaves Sign out.
        Try
            Return Réponse_Bool_Sign(Titr , Mess01 , Mess02 , Sign , Box_Ok , TypIcon , intX , intY)
        Catch ex As System.Exception
            Return MsgBox(Mess01 & vbNewLine & vbNewLine & Mess02 , MsgBoxStyle.OkOnly , Titr) = MsgBoxResult.Ok
        End Try
    End Function

    ''' <summary>
    ''' OK dialog aligned with the left edge of the All or Yll form (chosen by ModAll) and 55 px
    ''' below its top.
    ''' </summary>
    Public Function MonDial_BigOk(Titr As String , Mess01 As String , Mess02 As String , TypIcon As Integer) As Boolean

        Dim intX As Integer = 0 , intY As Integer = 0

        If CycleHebdo Then
            If ModAll Then
                If BBase.MorfAll IsNot Nothing Then
                    intX = BBase.MorfAll.Location.X
                    intY = BBase.MorfAll.Location.Y + 55
                End If
            Else
                If BBase.MorfYll IsNot Nothing Then
                    intX = BBase.MorfYll.Location.X
                    intY = BBase.MorfYll.Location.Y + 55
                End If
            End If
        Else
            If ModAll Then
                If FormAll IsNot Nothing Then
                    intX = FormAll.Location.X
                    intY = FormAll.Location.Y + 55
                End If
            Else
                If FormYll IsNot Nothing Then
                    intX = FormYll.Location.X
                    intY = FormYll.Location.Y + 55
                End If
            End If
        End If
        ' (0, 0) serves as the "no form" marker, so a form whose position yields X 0 and Y 0 (its
        ' top at -55) is also sent to the FormParent fallback.
        If (intX = 0) And (intY = 0) Then
            intX = FormParent.Width \ 4
            intY = FormParent.Height \ 4
        End If
        Try
            Return Réponse_BoolBig(Titr , Mess01 , Mess02 , Box_Ok , TypIcon , intX , intY)
        Catch ex As System.Exception
            ' CBool of the DialogResult is True for any nonzero result; with only an OK button
            ' this fallback returns True when the box closes.
            Return CBool(MessageBox.Show(Mess01 & vbNewLine & vbNewLine & Mess02 , Titr ,
                                            MessageBoxButtons.OK , MessageBoxIcon.Exclamation , MessageBoxDefaultButton.Button1))
        End Try
    End Function

    ''' <summary>
    ''' Same placement and fallback as MonDial_Ok_Sign, shown through the large-format
    ''' Réponse_BoolBig_Sign.
    ''' </summary>
    Public Function MonDial_BigOk_Sign(Titr As String , Mess01 As String , Sign As String , Mess02 As String , TypIcon As Integer) As Boolean

        Dim intX As Integer , intY As Integer

        If CycleHebdo Then
            If BBase.MorfCop IsNot Nothing Then
                intX = BBase.MorfCop.Location.X + BBase.MorfCop.Size.Width + 15
                intY = BBase.MorfCop.Location.Y + 49
            Else
                If BBase.MorfPar IsNot Nothing Then
                    intX = BBase.MorfPar.Location.X + BBase.MorfPar.Size.Width - 5
                    intY = BBase.MorfPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        Else
            If FormCop IsNot Nothing Then
                intX = FormCop.Location.X + FormCop.Size.Width + 15
                intY = FormCop.Location.Y + 49
            Else
                If FormPar IsNot Nothing Then
                    intX = FormPar.Location.X + FormPar.Size.Width - 5
                    intY = FormPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        End If

        Try
            Return Réponse_BoolBig_Sign(Titr , Mess01 , Mess02 , Sign , Box_Ok , TypIcon , intX , intY)
        Catch ex As System.Exception
            Return MsgBox(Mess01 & vbNewLine & vbNewLine & Mess02 , MsgBoxStyle.OkOnly , Titr) = MsgBoxResult.Ok
        End Try
    End Function

    ''' <summary>
    ''' Same placement as MonDial_Ok_Sign; returns True only when OK is chosen.
    ''' </summary>
    Public Function MonDial_OkCancel(Titr As String , Mess01 As String , Mess02 As String , TypIcon As Integer) As Boolean

        Dim intX As Integer , intY As Integer

        If CycleHebdo Then
            If BBase.MorfCop IsNot Nothing Then
                intX = BBase.MorfCop.Location.X + BBase.MorfCop.Size.Width + 15
                intY = BBase.MorfCop.Location.Y + 49
            Else
                If BBase.MorfPar IsNot Nothing Then
                    intX = BBase.MorfPar.Location.X + BBase.MorfPar.Size.Width - 5
                    intY = BBase.MorfPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        Else
            If FormCop IsNot Nothing Then
                intX = FormCop.Location.X + FormCop.Size.Width + 15
                intY = FormCop.Location.Y + 49
            Else
                If FormPar IsNot Nothing Then
                    intX = FormPar.Location.X + FormPar.Size.Width - 5
                    intY = FormPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        End If

        Try
            Return Réponse_Bool(Titr , Mess01 , Mess02 , Box_Rep_OkCancel , TypIcon , intX , intY)
        Catch ex As System.Exception
            ' The fallback makes the second button (Cancel) the default, so pressing Enter alone
            ' returns False.
            Return MsgBox(Mess01 & vbNewLine & vbNewLine & Mess02 , MsgBoxStyle.OkCancel Or
                         MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 , Titr) = MsgBoxResult.Ok
        End Try
    End Function

    ''' <summary>
    ''' Yes/No variant with the same placement; True only for Yes, and the fallback box defaults to
    ''' No.
    ''' </summary>
    Public Function MonDial_OuiNon(Titr As String , Mess01 As String , Mess02 As String , TypIcon As Integer) As Boolean

        Dim intX As Integer , intY As Integer

        If CycleHebdo Then
            If BBase.MorfCop IsNot Nothing Then
                intX = BBase.MorfCop.Location.X + BBase.MorfCop.Size.Width + 15
                intY = BBase.MorfCop.Location.Y + 49
            Else
                If BBase.MorfPar IsNot Nothing Then
                    intX = BBase.MorfPar.Location.X + BBase.MorfPar.Size.Width - 5
                    intY = BBase.MorfPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        Else
            If FormCop IsNot Nothing Then
                intX = FormCop.Location.X + FormCop.Size.Width + 15
                intY = FormCop.Location.Y + 49
            Else
                If FormPar IsNot Nothing Then
                    intX = FormPar.Location.X + FormPar.Size.Width - 5
                    intY = FormPar.Location.Y + 49
                Else
                    intX = FormParent.Width \ 4
                    intY = FormParent.Height \ 4
                End If
            End If
        End If

        Try
            Return Réponse_Bool(Titr , Mess01 , Mess02 , Box_Rep_OuiNon , TypIcon , intX , intY)
        Catch ex As System.Exception
            Return MsgBox(Mess01 & vbNewLine & vbNewLine & Mess02 , MsgBoxStyle.YesNo Or
                          MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 , Titr) = MsgBoxResult.Yes
        End Try
    End Function

    ''' <summary>
    ''' Notice shown modally at DIAPosX/DIAPosY; Attente is passed through to Form_DIA as its wait
    ''' value.
    ''' </summary>
    Public Sub MonDial_PopUp(Titr As String , Mess01 As String , Mess02 As String , TypIcon As Integer , Attente As Integer)

        ' Nothing is shown unless at least one of ClsAll, ClsYll, BBase.KlsAll or BBase.KlsYll
        ' exists.
        If (ClsAll Is Nothing And ClsYll Is Nothing) And (BBase.KlsAll Is Nothing And BBase.KlsYll Is Nothing) Then Exit Sub

        Dim dia = New Form_DIA(Titr , Mess01 , Mess02 , "" , Box_Ok , TypIcon , "" , DIAPosX , DIAPosY , Attente , 2)

        ' ShowDialog blocks the caller until the form closes.
        dia.ShowDialog()
    End Sub

    ''' <summary>
    ''' Late-bound WScript.Shell Popup: the box closes by itself after intSecondsToWait seconds, and
    ''' btnTypeAndIcon is passed as Popup's button and icon flags. It exits under the same condition
    ''' as MonDial_PopUp.
    ''' </summary>
    Public Sub MessagePopUp_Old(strMessage As String , intSecondsToWait As Integer , strTitle As String , btnTypeAndIcon As Integer)

        If (ClsAll Is Nothing And ClsYll Is Nothing) And (BBase.KlsAll Is Nothing And BBase.KlsYll Is Nothing) Then Exit Sub

        Dim objShell As Object = CreateObject("Wscript.Shell")
        objShell.Popup(strMessage , intSecondsToWait , strTitle , btnTypeAndIcon)

        ' Releases this reference to the COM object.
        objShell = Nothing
    End Sub

    ''' <summary>
    ''' Shows the notice only when the MessAttente user setting is on.
    ''' </summary>
    Public Sub AttentePopUp(strTitle As String , strMess1 As String , strMess2 As String , TypIcon As Integer , intSecondsToWait As Integer)
        If My.Settings.MessAttente = True Then MonDial_PopUp(strTitle , strMess1 , strMess2 , TypIcon , intSecondsToWait)
    End Sub

    Public Sub Message_TâcheUnknown(VacUnknown As String)

        ' The task name is trimmed of outer spaces and wrapped in brackets, e.g. "  X1 " becomes
        ' "[ X1 ]."; no second message is given.
        MonDial_Ok(LectureFic_Txt , Tâche_Inconnue_Txt & " [ " & VacUnknown.Trim(" "c) & " ]." , "" , Ico_Interdiction)
    End Sub

    Public Sub Message_MisaTouVa(MisAT As Integer)

        ' Counts above 1 use the plural text prefixed by the count; 0 and 1 both get the singular
        ' text, with no number. The notice is passed a wait value of 3.
        If MisAT > 1 Then
            MonDial_PopUp(Mess_MisaTouVa_Titr_Txt , MisAT.ToString & Mess_MisaTouVa_2_Txt , "" , Ico_Engrenage , 3)
        Else
            MonDial_PopUp(Mess_MisaTouVa_Titr_Txt , Mess_MisaTouVa_1_Txt , "" , Ico_Engrenage , 3)
        End If
    End Sub

    ''' <summary>
    ''' Places FormMES 10 px left of the LLa or LLy form with their tops aligned, then makes it
    ''' visible and activates it.
    ''' </summary>
    Public Sub Positionner_FormMES(Recentrer As Boolean)
        If FormMES Is Nothing Then Exit Sub
        ' Runs only on the first placement (PosInit set) or when recentring is forced; clearing
        ' PosInit below means later calls with Recentrer False leave the form where it is.
        If Not (FormMES.PosInit Or Recentrer) Then Exit Sub

        If CycleHebdo Then
            If ModAll Then
                ' The chosen LL form must exist here; MessAnomOk checks for it before FormMES is
                ' created.
                FormMES.Location = New Point(BBase.MorfLLa.Location.X - FormMES.Size.Width - 10 , BBase.MorfLLa.Location.Y)
            Else
                FormMES.Location = New Point(BBase.MorfLLy.Location.X - FormMES.Size.Width - 10 , BBase.MorfLLy.Location.Y)
            End If
        Else
            If ModAll Then
                FormMES.Location = New Point(FormLLa.Location.X - FormMES.Size.Width - 10 , FormLLa.Location.Y)
            Else
                FormMES.Location = New Point(FormLLy.Location.X - FormMES.Size.Width - 10 , FormLLy.Location.Y)
            End If
        End If

        FormMES.Visible = True
        FormMES.Activate()
        FormMES.Show()
        FormMES.PosInit = False
        Exit Sub
    End Sub

    ''' <summary>
    ''' True when the side chosen by ModAll has no task in progress and its LL form exists, which is
    ''' the condition Ouverture_FormMES needs before creating FormMES.
    ''' </summary>
    Public Function MessAnomOk() As Boolean

        If CycleHebdo Then
            ' And and Or do not short-circuit, so both KlsAll and KlsYll are read whatever ModAll
            ' is; both must be non-null.
            MessAnomOk = (ModAll And Not BBase.KlsAll.TachEnCours) Or (Not ModAll And Not BBase.KlsYll.TachEnCours)
            ' The form check runs only when no task is in progress.
            If MessAnomOk Then MessAnomOk = (ModAll And BBase.MorfLLa IsNot Nothing) Or (Not ModAll And BBase.MorfLLy IsNot Nothing)
        Else
            ' Same test on ClsAll and ClsYll, both of which must be non-null here.
            MessAnomOk = (ModAll And Not ClsAll.TachEnCours) Or (Not ModAll And Not ClsYll.TachEnCours)
            If MessAnomOk Then MessAnomOk = (ModAll And FormLLa IsNot Nothing) Or (Not ModAll And FormLLy IsNot Nothing)
        End If
    End Function

    ''' <summary>
    ''' Creates FormMES lazily, only if the FenContrôl setting is on and MessAnomOk agrees. It
    ''' returns whether a form now exists, so a form that is already open is reused and reported as
    ''' True even if the setting has since been turned off.
    ''' </summary>
    Public Function Ouverture_FormMES() As Boolean
        If My.Settings.FenContrôl Then
            If FormMES Is Nothing And MessAnomOk() Then FormMES = New Form_MES
        End If
        Ouverture_FormMES = FormMES IsNot Nothing
    End Function

    ''' <summary>
    ''' Sends six defect counts for a location to FormMES and repositions the form without forcing a
    ''' recentre.
    ''' </summary>
    Public Sub Message_ContrôlLoc(RangDgt As Integer , DéfR As Integer , DéfA As Integer , DéfC As Integer , DéfH As Integer , DéfO As Integer , DéfL As Integer)
        ' A form already open receives the counts even when all are zero; otherwise nothing
        ' happens unless some count is positive.
        If (DéfR > 0 Or DéfA > 0 Or DéfC > 0 Or DéfH > 0 Or DéfO > 0 Or DéfL > 0) Or (FormMES IsNot Nothing) Then
            If Ouverture_FormMES() Then
                FormMES.MessaContrôlLoc(RangDgt , DéfR , DéfA , DéfC , DéfH , DéfO , DéfL)
                Positionner_FormMES(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same gate and flow as Message_ContrôlLoc, for line checks.
    ''' </summary>
    Public Sub Message_ContrôlLin(RangDgt As Integer , DéfR As Integer , DéfA As Integer , DéfC As Integer , DéfH As Integer , DéfO As Integer , DéfL As Integer)
        If (DéfR > 0 Or DéfA > 0 Or DéfC > 0 Or DéfH > 0 Or DéfO > 0 Or DéfL > 0) Or (FormMES IsNot Nothing) Then
            If Ouverture_FormMES() Then
                FormMES.MessaContrôlLin(RangDgt , DéfR , DéfA , DéfC , DéfH , DéfO , DéfL)
                Positionner_FormMES(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same gate and flow for zone checks, without a rank argument.
    ''' </summary>
    Public Sub Message_ContrôlZone(DéfR As Integer , DéfA As Integer , DéfC As Integer , DéfH As Integer , DéfO As Integer , DéfL As Integer)
        If (DéfR > 0 Or DéfA > 0 Or DéfC > 0 Or DéfH > 0 Or DéfO > 0 Or DéfL > 0) Or (FormMES IsNot Nothing) Then
            If Ouverture_FormMES() Then
                FormMES.MessaContrôlZone(DéfR , DéfA , DéfC , DéfH , DéfO , DéfL)
                Positionner_FormMES(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same gate and flow for cycle checks.
    ''' </summary>
    Public Sub Message_ContrôlCycle(DéfR As Integer , DéfA As Integer , DéfC As Integer , DéfH As Integer , DéfO As Integer , DéfL As Integer)
        If (DéfR > 0 Or DéfA > 0 Or DéfC > 0 Or DéfH > 0 Or DéfO > 0 Or DéfL > 0) Or (FormMES IsNot Nothing) Then
            If Ouverture_FormMES() Then
                FormMES.MessaContrôlCycle(DéfR , DéfA , DéfC , DéfH , DéfO , DéfL)
                Positionner_FormMES(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the title, a blank line, then the count with the plural or singular suffix; e.g. 3
    ''' gives the title, two new lines, "3" and Mess_Dépendance_2_Txt.
    ''' </summary>
    Public Function MessageDepend(NDep As Integer) As String
        If NDep > 1 Then
            MessageDepend = Mess_Dépendance_Titr_Txt & vbNewLine & vbNewLine & NDep.ToString & Mess_Dépendance_2_Txt
        Else
            MessageDepend = Mess_Dépendance_Titr_Txt & vbNewLine & vbNewLine & NDep.ToString & Mess_Dépendance_1_Txt
        End If
    End Function

    ''' <summary>
    ''' Returns a nine-digit number in which every digit is 1 to 9, so it lies between 111,111,111
    ''' and 999,999,999 and fits an Integer.
    ''' </summary>
    Public Function PartNoId() As Integer
        Dim ValId As Integer = 0 ,
            Mltpl As Integer ,
            Nbr As Integer ,
            Rng As Integer

        ' Seconds since midnight, taken modulo 1000, plus 1, give a repeat count of 1 to 1000;
        ' e.g. 3,723 seconds give 724.
        Nbr = CInt(Math.Abs(DateDiff(DateInterval.Second , Today , Now)) Mod 1000 + 1)
        Mltpl = Nbr
        ' Randomize seeds Rnd from the system timer.
        Randomize()

        For x As Integer = 1 To Mltpl                                       ' On lance le dés x fois
            ' ValId is reset on each pass, so only the final pass's digits are returned; earlier
            ' passes only advance the Rnd sequence.
            ValId = 0
            For Rng = 0 To 8
                ' Rnd is below 1, so Int(9 * Rnd() + 1) yields 1 to 9 and never 10.
                Nbr = CInt(Int((9 * Rnd()) + 1))                            ' Dés
                ValId += Nbr * 10 ^ Rng                                     ' On range x unité , x dizaine , x centaine etc. 
            Next Rng                                                        ' ce qui va créer un N° à 9 chiffres
        Next
        Return ValId
    End Function

    ''' <summary>
    ''' Combines the IDEnreg setting with the sum of the e-mail's UTF-16 code units: Acos turns
    ''' IDEnreg / 1e9 into an angle from 0 to π, which is scaled to 0 to 2e10 and rounded. Example:
    ''' IDEnreg 500,000,000 gives Acos(0.5) = π/3, so 6,666,666,667 plus the character sum.
    ''' </summary>
    Public Function IDEnCODELic() As Int64
        Dim pos As Integer , Ids As Integer = 0
        ' A null or blank address is stored back as an empty string, which then adds nothing to
        ' the sum.
        If String.IsNullOrEmpty(My.Settings.E_Mail) = True Or String.IsNullOrWhiteSpace(My.Settings.E_Mail) = True Then My.Settings.E_Mail = ""
        Dim N As Integer = My.Settings.E_Mail.Length
        For pos = 1 To N
            Ids += AscW(My.Settings.E_Mail(pos - 1))
        Next
        ' IDEnreg must lie within ±1,000,000,000 for Acos to return a number.
        Return CLng(Math.Round(Math.Acos(My.Settings.IDEnreg / 1000000000) * 2 / Math.PI * 10000000000.0) + Ids)
    End Function

    ''' <summary>
    ''' Same formula as IDEnCODELic, using the IDReset setting and the given address trimmed of
    ''' spaces; the argument must not be Nothing, since Trim runs first.
    ''' </summary>
    Public Function IDEnCODERes(ByVal String_EMail As String) As Int64
        Dim pos As Integer , Ids As Integer = 0
        String_EMail = String_EMail.Trim(" "c)
        If String.IsNullOrEmpty(String_EMail) = True Or String.IsNullOrWhiteSpace(String_EMail) = True Then String_EMail = ""
        Dim N As Integer = String_EMail.Length
        For pos = 1 To N
            Ids += AscW(String_EMail(pos - 1))
        Next
        Return CLng(Math.Round(Math.Acos(My.Settings.IDReset / 1000000000) * 2 / Math.PI * 10000000000.0) + Ids)
    End Function

#Region "CHRONOS"

    ''' <summary>
    ''' Starts a fresh stopwatch for the All side, zeroes the accumulated milliseconds and clears
    ''' ClsAll.Interrupt, so ClsAll must exist.
    ''' </summary>
    Public Sub ChronoAllStart()
        OBase.ChronoAllQuest = Stopwatch.StartNew()
        OBase.ChronoAllMesure = 0
        OBase.ClsAll.Interrupt = False
    End Sub

    ''' <summary>
    ''' Adds the running segment to ChronoAllMesure and stops; with ReStart between calls,
    ''' successive segments add up and paused time is left out.
    ''' </summary>
    Public Sub ChronoAllStop()
        OBase.ChronoAllMesure = CInt(OBase.ChronoAllMesure + OBase.ChronoAllQuest.ElapsedMilliseconds)
        OBase.ChronoAllQuest.Stop()
    End Sub

    ''' <summary>
    ''' Restart zeroes the elapsed time, so the next Stop adds only the time since this call and no
    ''' segment is counted twice.
    ''' </summary>
    Public Sub ChronoAllReStart()
        OBase.ChronoAllQuest.Restart()
        OBase.ClsAll.Interrupt = False
    End Sub

    ''' <summary>
    ''' Splits the accumulated milliseconds into hours, minutes and whole seconds; 3,725,400 ms give
    ''' "1 : 2 : 5", with no zero padding.
    ''' </summary>
    Public Function ChronoAllResult() As String
        Dim Hr As Integer , Mn As Integer , Sc As Integer
        Hr = OBase.ChronoAllMesure \ 3600000
        Mn = (OBase.ChronoAllMesure - Hr * 3600000) \ 60000
        Sc = (OBase.ChronoAllMesure - Hr * 3600000 - Mn * 60000) \ 1000
        Return Hr.ToString & " : " & Mn.ToString & " : " & Sc.ToString
    End Function

    ''' <summary>
    ''' Yll counterpart of the All routines above, with the same call order and a reset of
    ''' ClsYll.Interrupt.
    ''' </summary>
    Public Sub ChronoYllStart()
        OBase.ChronoYllQuest = Stopwatch.StartNew()
        OBase.ChronoYllMesure = 0
        OBase.ClsYll.Interrupt = False
    End Sub

    Public Sub ChronoYllStop()
        OBase.ChronoYllMesure = CInt(OBase.ChronoYllMesure + OBase.ChronoYllQuest.ElapsedMilliseconds)
        OBase.ChronoYllQuest.Stop()
    End Sub

    Public Sub ChronoYllReStart()
        OBase.ChronoYllQuest.Restart()
        OBase.ClsYll.Interrupt = False
    End Sub

    Public Function ChronoYllResult() As String
        Dim Hr As Integer , Mn As Integer , Sc As Integer
        Hr = OBase.ChronoYllMesure \ 3600000
        Mn = (OBase.ChronoYllMesure - Hr * 3600000) \ 60000
        Sc = (OBase.ChronoYllMesure - Hr * 3600000 - Mn * 60000) \ 1000
        Return Hr.ToString & " : " & Mn.ToString & " : " & Sc.ToString
    End Function

    ''' <summary>
    ''' Busy-waits Attente seconds on the stopwatch of the side chosen by ModAll, holding the
    ''' calling thread throughout. That stopwatch must be running, or its elapsed time never reaches
    ''' Cmd and the loop does not end.
    ''' </summary>
    Public Sub ChronAttendre(Attente As Integer)
        Dim Cmd As Integer , Val As Integer
        If ModAll Then
            Cmd = CInt(OBase.ChronoAllQuest.ElapsedMilliseconds + Attente * 1000)
            Do While ChronoAllQuest.ElapsedMilliseconds < Cmd
                Val = 0
            Loop
        Else
            Cmd = CInt(ChronoYllQuest.ElapsedMilliseconds + Attente * 1000)
            Do While ChronoYllQuest.ElapsedMilliseconds < Cmd
                Val = 0
            Loop
        End If
    End Sub

#End Region


#Region "Math Mhr"

    ''' <summary>
    ''' Total minutes from hours and minutes: 2 h 30 gives 150.
    ''' </summary>
    Public Function MhrEnMns(ByRef Mhr As Stc_Mhr) As Integer

        Return Mhr.hr * 60 + Mhr.mn

    End Function

    ''' <summary>
    ''' \ and Mod truncate toward zero, so a negative total makes both fields negative: -75 gives hr
    ''' -1 and mn -15.
    ''' </summary>
    Public Function MnsEnMhr(ByRef Mns As Integer) As Stc_Mhr

        Dim Mhro As New Stc_Mhr
        Mhro.hr = Mns \ 60
        Mhro.mn = Mns Mod 60
        Return Mhro
    End Function

    ''' <summary>
    ''' Divides total minutes by N with integer division before converting, so 2 h 30 / 4 gives 150
    ''' \ 4 = 37, i.e. 0 h 37; N = 0 throws DivideByZeroException.
    ''' </summary>
    Public Function Div(Mhr1 As Stc_Mhr , N As Integer) As Stc_Mhr

        Div = New Stc_Mhr
        Dim x As Single = (Mhr1.hr * 60 + Mhr1.mn) \ N
        Div.hr = CInt(x \ 60)
        Div.mn = CInt(x Mod 60)
    End Function

    ''' <summary>
    ''' Adds field by field and carries one hour when the minutes reach 60, assuming each input has
    ''' minutes 0 to 59. Example: 1 h 45 + 2 h 30 gives 75 minutes, so 4 h 15.
    ''' </summary>
    Public Function Somme(Mhr1 As Stc_Mhr , Mhr2 As Stc_Mhr) As Stc_Mhr

        Somme = New Stc_Mhr
        Somme.mn = Mhr1.mn + Mhr2.mn
        If Somme.mn >= 60 Then
            Somme.hr = Mhr1.hr + Mhr2.hr + 1
            Somme.mn = Somme.mn - 60
        Else
            Somme.hr = Mhr1.hr + Mhr2.hr
        End If
    End Function

    ''' <summary>
    ''' Takes the absolute value of each field separately.
    ''' </summary>
    Public Function Absolue(Mhr As Stc_Mhr) As Stc_Mhr

        Absolue = New Stc_Mhr
        Absolue.hr = Math.Abs(Mhr.hr)
        Absolue.mn = Math.Abs(Mhr.mn)
    End Function

    ''' <summary>
    ''' Works through total minutes, so both fields share one sign: 1 h 10 minus 2 h 30 is -80,
    ''' giving hr -1 and mn -20.
    ''' </summary>
    Public Function Soustract(Mhr1 As Stc_Mhr , Mhr2 As Stc_Mhr) As Stc_Mhr

        Soustract = New Stc_Mhr
        Dim x As Integer = (Mhr1.hr - Mhr2.hr) * 60 + Mhr1.mn - Mhr2.mn
        Soustract.hr = x \ 60
        Soustract.mn = x Mod 60
    End Function

    ''' <summary>
    ''' Compares the fields without normalising, so 1 h 00 and 0 h 60 are unequal.
    ''' </summary>
    Public Function Egalité(ByRef Mhr1 As Stc_Mhr , ByRef Mhr2 As Stc_Mhr) As Boolean

        If Mhr1.hr = Mhr2.hr And Mhr1.mn = Mhr2.mn Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Examples, with Lbl_h_Txt shown as h: hr 0, mn -5 gives "- 00 h 05"; hr -1, mn -20 gives "-1
    ''' h 20"; hr 3, mn 7 gives "03 h 07".
    ''' </summary>
    Public Function MhrEnStringNorm(Mhr As Stc_Mhr) As String

        Dim Rest As String = ""
        ' Minutes below 10 get a leading zero, and hours 1 to 9 are padded to two digits. The "-
        ' " prefix is written only when hr is 0; otherwise the sign comes from hr itself.
        If Math.Abs(Mhr.mn) < 10 Then
            If Mhr.hr = 0 Then
                If Mhr.mn < 0 Then
                    Rest = "- " & "00 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "00 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                End If
            Else
                If Mhr.hr > 9 Or Mhr.hr < 0 Then
                    Rest = Mhr.hr.ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "0" & Mhr.hr.ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                End If
            End If
        Else
            If Mhr.hr = 0 Then
                If Mhr.mn < 0 Then
                    ' With hr 0 and negative minutes of 10 or more, the hour is written as a
                    ' single 0.
                    Rest = "- " & "0 " & Lbl_h_Txt & " " & "" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "00 " & Lbl_h_Txt & " " & "" & Math.Abs(Mhr.mn).ToString
                End If
            Else
                If Mhr.hr > 9 Or Mhr.hr < 0 Then
                    Rest = Mhr.hr.ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "0" & Mhr.hr.ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mhr.mn).ToString
                End If
            End If
        End If
        MhrEnStringNorm = Rest.Trim(" "c)
    End Function

    ''' <summary>
    ''' Hours unpadded, a separate "- " sign and two-digit minutes: hr -2, mn -5 gives "- 2 h 05".
    ''' When hr is nonzero only its sign is shown, so hr 1, mn -5 prints "1 h 05".
    ''' </summary>
    Public Function MhrEnString(Mhr As Stc_Mhr) As String
        ' non normalisé , ni mis en forme
        Dim Rest As String = ""
        If Math.Abs(Mhr.mn) < 10 Then
            If Mhr.hr = 0 Then
                If Mhr.mn < 0 Then
                    Rest = "- " & "0 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "0 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                End If
            Else
                If Mhr.hr < 0 Then
                    Rest = "- " & Math.Abs(Mhr.hr).ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = Mhr.hr.ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mhr.mn).ToString
                End If
            End If
        Else
            If Mhr.hr = 0 Then
                If Mhr.mn < 0 Then
                    Rest = "- " & "0 " & Lbl_h_Txt & " " & "" & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = "0 " & Lbl_h_Txt & " " & "" & Math.Abs(Mhr.mn).ToString
                End If
            Else
                If Mhr.hr < 0 Then
                    Rest = "- " & Math.Abs(Mhr.hr).ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mhr.mn).ToString
                Else
                    Rest = Mhr.hr.ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mhr.mn).ToString
                End If
            End If
        End If
        MhrEnString = Rest.Trim(" "c)
    End Function

    ''' <summary>
    ''' Writes "h.mm", where the digits after the dot are minutes, not a decimal fraction: 7 h 05
    ''' gives "7.05", 7 h 30 gives "7.30", whole hours give no dot and zero gives an empty string.
    ''' </summary>
    Public Function MhrEnStringLit(Mhr As Stc_Mhr) As String
        ' non normalisé , ni mis en forme, à fin légale
        Dim Rest As String = ""

        If Mhr.mn = 0 Then
            If Mhr.hr = 0 Then
                Rest = ""
            Else
                Rest = Mhr.hr.ToString
            End If
        Else
            If Math.Abs(Mhr.mn) < 10 Then
                If Mhr.hr = 0 Then
                    If Mhr.mn < 0 Then
                        Rest = "- " & "0.0" & Math.Abs(Mhr.mn).ToString
                    Else
                        Rest = "0.0" & Math.Abs(Mhr.mn).ToString
                    End If
                Else
                    ' With hr nonzero the sign comes from hr's own text, and the minutes print
                    ' unsigned.
                    Rest = Mhr.hr.ToString & ".0" & Math.Abs(Mhr.mn).ToString
                End If
            Else
                If Mhr.hr = 0 Then
                    If Mhr.mn < 0 Then
                        Rest = "- " & "0." & Math.Abs(Mhr.mn).ToString
                    Else
                        Rest = "0." & Math.Abs(Mhr.mn).ToString
                    End If
                Else
                    Rest = Mhr.hr.ToString & "." & Math.Abs(Mhr.mn).ToString
                End If
            End If
        End If

        MhrEnStringLit = Rest.Trim(" "c)
    End Function

    ''' <summary>
    ''' Same layout as MhrEnString, worked from a minute total: -75 gives hr -1, mn -15, printed "-
    ''' 1 h 15".
    ''' </summary>
    Public Function MnsEnString(MhrEnMns As Integer) As String
        ' non normalisé , ni mis en forme
        Dim Hr As Integer , Mn As Integer
        Dim Rest As String = ""

        Hr = MhrEnMns \ 60
        Mn = MhrEnMns Mod 60

        If Math.Abs(Mn) < 10 Then
            If Hr = 0 Then
                If Mn < 0 Then
                    Rest = "- " & "0 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mn).ToString
                Else
                    Rest = "0 " & Lbl_h_Txt & " " & "0" & Math.Abs(Mn).ToString
                End If
            Else
                If Hr < 0 Then
                    Rest = "- " & Math.Abs(Hr).ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mn).ToString
                Else
                    Rest = Hr.ToString & " " & Lbl_h_Txt & " " & "0" & Math.Abs(Mn).ToString
                End If
            End If
        Else
            If Hr = 0 Then
                If Mn < 0 Then
                    Rest = "- " & "0 " & Lbl_h_Txt & " " & "" & Math.Abs(Mn).ToString
                Else
                    Rest = "0 " & Lbl_h_Txt & " " & Math.Abs(Mn).ToString
                End If
            Else
                If Hr < 0 Then
                    Rest = "- " & Math.Abs(Hr).ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mn).ToString
                Else
                    Rest = Hr.ToString & " " & Lbl_h_Txt & " " & Math.Abs(Mn).ToString
                End If
            End If
        End If
        MnsEnString = Rest.Trim(" "c)
    End Function

    ''' <summary>
    ''' "h.mm" form of a minute total: 125 gives "2.05", 120 gives "2", 0 gives an empty string.
    ''' </summary>
    Public Function MnsEnStringLit(MhrEnMns As Integer) As String
        ' non normalisé , ni mis en forme, à fin légale
        Dim Hr As Integer , Mn As Integer
        Dim Rest As String = ""

        Hr = MhrEnMns \ 60
        Mn = MhrEnMns Mod 60

        If Mn = 0 Then
            If Hr = 0 Then
                Rest = ""
            Else
                Rest = Hr.ToString
            End If
        Else
            If Math.Abs(Mn) < 10 Then
                If Hr = 0 Then
                    If Mn < 0 Then
                        Rest = "- " & "0.0" & Math.Abs(Mn).ToString
                    Else
                        Rest = "0.0" & Math.Abs(Mn).ToString
                    End If
                Else
                    Rest = Hr.ToString & ".0" & Math.Abs(Mn).ToString
                End If
            Else
                If Hr = 0 Then
                    If Mn < 0 Then
                        Rest = "- " & "0." & Math.Abs(Mn).ToString
                    Else
                        Rest = "0." & Math.Abs(Mn).ToString
                    End If
                Else
                    Rest = Hr.ToString & "." & Math.Abs(Mn).ToString
                End If
            End If
        End If

        MnsEnStringLit = Rest.Trim(" "c)
    End Function

#End Region


#Region "Durées"

    ''' <summary>
    ''' Formats seconds as minutes and seconds separated by double spaces: 125.4 gives Mn 2, Sc 5,
    ''' so "2  mn  05  s"; 45 gives "45  s"; values under 1 are shown as they are, e.g. "0.5  s".
    ''' </summary>
    Public Function SecEnString(Sec As Single) As String
        Dim Rest As String = "" , Mn As Integer , Sc As Single

        If Sec >= 1 Then
            ' \ on a Single converts to a whole number first and Sc uses the rounded value, so the
            ' two agree: 89.6 becomes 90, giving "1  mn  30  s".
            Mn = CInt(Sec \ 60)
            Sc = CSng(Math.Round(Sec) Mod 60)
        Else : Sc = Sec
        End If


        If Mn = 0 Then
            Rest = Sc.ToString & "  s"
        Else
            If Sc < 10 Then
                If Sc = 0 Then
                    Rest = Mn.ToString & "  mn"
                Else
                    Rest = Mn.ToString & "  mn" & "  0" & Sc.ToString & "  s"
                End If
            Else
                Rest = Mn.ToString & "  mn" & "  " & Sc.ToString & "  s"
            End If
        End If
        SecEnString = Rest.Trim(" "c)
    End Function

    ''' <summary>
    ''' Floating-point division formatted with the current culture: 1500 gives "1.5" (or "1,5" under
    ''' a comma culture) followed by Seconds_Txt.
    ''' </summary>
    Public Function MilliSecEnString(Sec As Integer) As String

        Return (Sec / 1000).ToString & Seconds_Txt
    End Function

#End Region


End Module
