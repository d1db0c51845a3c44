' Builds the row of buttons along the top of the form and keeps a set of per-line up-down controls
' in step with the records held in ClsDgt.lstDgt. Each line index i is mapped to a record through
' ClsYll.IdDgt_Lin(i). The Change handlers find i from the sender's name and write the control's
' value into that record. The Rafraichir methods work the other way: they clamp each record into
' its control's Minimum..Maximum range and then copy it into Value. The shared flag SaisieActive
' separates the two directions, so that values assigned by code are not written back through the
' handlers.
Imports System.ComponentModel


Partial Public Class Form_YNT

    Inherits Form

#Region "Déclarations"

#Region "Dynamiques"

#End Region
#Region "Designer"

#End Region

#End Region


#Region "Dynamiques"


    ' Creer_GroupHaut.
    Private Sub Creer_GroupHaut()

        ' Reset and Chercher only appear when there is at least one line (LiDYllMax > 0). Both
        ' also carry the form's context menu and a MouseDown handler in addition to the click
        ' handler.
        Bttn_Res = New Button
        With Bttn_Res
            .Location = New Point(1, 1)
            .Size = New Size(BttnHaut_Lar + 2, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Res"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Reset"
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDYllMax > 0)
            .ContextMenuStrip = ContextMS_YNT
        End With
        AddHandler Bttn_Res.MouseDown, AddressOf Bttn_Res_MouseDown
        AddHandler Bttn_Res.MouseClick, AddressOf Bttn_Res_Clicked
        AddHandler Bttn_Res.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Res)

        ' Each button starts 1 pixel right of the previous one (its X plus its Width plus 1), so
        ' creation order fixes the left-to-right order: Reset, Mémo back, Chercher, Mémo forward,
        ' delete. With Reset at X=1 and width BttnHaut_Lar+2, this one starts at BttnHaut_Lar+4.
        Bttn_BackUpPrec = New Button
        With Bttn_BackUpPrec
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "KeepSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Mémo"
            ' The two Mémo buttons mirror each other: icon 2 on the left with the text pushed
            ' right here, and icon 3 on the right with the text pushed left on the forward button.
            .TextAlign = ContentAlignment.MiddleRight
            .ImageList = LstIcones
            .ImageIndex = 2
            .ImageAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.White
            .Visible = False
        End With
#Disable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_BackUpPrec.MouseClick, AddressOf Bttn_BackUpPrec_Clicked
#Enable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_BackUpPrec.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_BackUpPrec)

        Bttn_Che = New Button
        With Bttn_Che
            .Location = New Point(Bttn_BackUpPrec.Location.X + Bttn_BackUpPrec.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 14, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Che"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Chercher"
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = (LiDYllMax > 0)
            .ContextMenuStrip = ContextMS_YNT
        End With
        AddHandler Bttn_Che.MouseDown, AddressOf Bttn_Che_MouseDown
        AddHandler Bttn_Che.MouseClick, AddressOf Bttn_Che_Clicked
        AddHandler Bttn_Che.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Che)

        Bttn_BackUpSuiv = New Button
        With Bttn_BackUpSuiv
            .Location = New Point(Bttn_Che.Location.X + Bttn_Che.Size.Width + 1, 1)
            .Size = New Size(BttnHaut_Lar + 6, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "RestitSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Mémo"
            .TextAlign = ContentAlignment.MiddleLeft
            .ImageList = LstIcones
            .ImageIndex = 3
            .ImageAlign = ContentAlignment.MiddleRight
            .BackColor = Color.White
            .Visible = False
        End With
#Disable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_BackUpSuiv.MouseClick, AddressOf Bttn_BackUpSuiv_Clicked
#Enable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_BackUpSuiv.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_BackUpSuiv)

        Bttn_SupprBackUp = New Button
        With Bttn_SupprBackUp
            .Location = New Point(Bttn_BackUpSuiv.Location.X + Bttn_BackUpSuiv.Size.Width + 1, 1)
            ' Width takes whatever remains up to LarFormANT minus the right margin MargEmpir, so
            ' this button absorbs any change in the widths of the four before it. It stays
            ' positive only while their total fits inside LarFormANT - MargEmpir.
            .Size = New Size(LarFormANT - .Location.X - MargEmpir, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "SupprSol"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstIcones
            .ImageIndex = 4
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.White
            .Visible = False
        End With
#Disable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_SupprBackUp.MouseClick, AddressOf Bttn_SupprBackUp_Clicked
#Enable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_SupprBackUp.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_SupprBackUp)

        ' Arrêt shares Reset's slot at (1,1) and starts hidden, drawn in white on red.
        Bttn_Fin = New Button
        With Bttn_Fin
            .Location = New Point(1, 1)
            .Size = New Size(BttnHaut_Lar, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Fin"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Arrêt"
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.White
            .BackColor = Color.Red
            .Visible = False
        End With
#Disable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_Fin.MouseClick, AddressOf Bttn_Fin_Clicked
#Enable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_Fin.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Fin)

        Dim LargEcarANT As Integer = (EcarUtil - 2 - BttnHaut_Lar) / 2
        Bttn_Blo = New Button
        With Bttn_Blo
            ' Starts exactly at Reset's right edge, with no 1-pixel gap, and ends at LarFormANT -
            ' 1 - MargEmpir. When shown, it covers roughly the span of the Mémo, Chercher and
            ' delete buttons as one wide bar.
            .Location = New Point(Bttn_Res.Location.X + Bttn_Res.Size.Width, 1)
            .Size = New Size(LarFormANT - 2 - MargEmpir - Bttn_Res.Size.Width, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Bttn_Blo"
            .Font = New Font("Courier New", TailleFont8, FontStyle.Regular)
            .Text = "Informations"
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.Black
            .BackColor = Color.LightSteelBlue
            .Visible = False
        End With
#Disable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_Blo.MouseClick, AddressOf Bttn_Blo_Clicked
#Enable Warning BC42016 ' Conversion implicite de 'MouseEventHandler' en 'EventHandler'.
        AddHandler Bttn_Blo.Paint, AddressOf Bttn_Paint3D
        Controls.Add(Bttn_Blo)

    End Sub


#End Region

    ''' <summary>
    ''' Linear search of the stored control names against the sender's Name, read late-bound through
    ''' Object. Returns the first matching line index, or -1 when nothing matches or when LiDYllMax
    ''' is 0. Sender is only read, never reassigned.
    ''' </summary>
    Private Function Index_UpDo_HrConsec(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_HrConsec_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Whenever SaisieActive is False, as during the per-field refreshers, a value change is
    ''' ignored, so values set by code are not pushed back into the record.
    ''' </summary>
    Private Sub UpDo_HrConsec_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_HrConsec(sender)
        If (ind > -1) Then
            ' The control shows hours but the record keeps minutes, hence the factor 60: a control
            ' value of 3 is stored as 180. The line index is translated through IdDgt_Lin before
            ' indexing lstDgt.
            ClsDgt.Modiff_MyxMnsConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_HrConsec(ind).Value * 60)
            If (Not FormYll Is Nothing) Then
                ' Only the consecutive-hours, consecutive-count and TouVa handlers ask FormYll,
                ' when it exists, to re-check the line. The WET, WELC and WECT handlers skip this
                ' call.
                FormYll.ContrôlLin_IFnoSel(ind)
            End If
        End If
    End Sub

    Private Function Index_UpDo_MyxDeWET(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_MyxDeWET_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Same lookup-then-write sequence as the hours handler, but the value is stored unchanged and
    ''' FormYll is not notified.
    ''' </summary>
    Private Sub UpDo_MyxDeWET_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_MyxDeWET(sender)
        If (ind > -1) Then
            ClsDgt.Modiff_MyxDeWET(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_MyxDeWET(ind).Value)
        End If
    End Sub

    Private Function Index_UpDo_MyxDeTouVa(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_MyxDeTouVa_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub UpDo_MyxDeTouVa_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_MyxDeTouVa(sender)
        If (ind > -1) Then
            ClsDgt.Modiff_MyxDeTouVa(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_MyxDeTouVa(ind).Value)
            If (Not FormYll Is Nothing) Then
                FormYll.ContrôlLin_IFnoSel(ind)
            End If
            ' Recolouring comes after the write, so the colour reflects the value just stored.
            Colorer_MyxDeTouVa(ind)
        End If
    End Sub

    Private Function Index_UpDo_MyxDeWELC(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_MyxDeWELC_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Stores the WELC value as shown, with no FormYll check and no recolouring.
    ''' </summary>
    Private Sub UpDo_MyxDeWELC_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_MyxDeWELC(sender)
        If (ind > -1) Then
            ClsDgt.Modiff_MyxDeWELC(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_MyxDeWELC(ind).Value)
        End If
    End Sub

    Private Function Index_UpDo_MyxDeWECT(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_MyxDeWECT_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Stores the WECT value as shown, with no FormYll check and no recolouring.
    ''' </summary>
    Private Sub UpDo_MyxDeWECT_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_MyxDeWECT(sender)
        If (ind > -1) Then
            ClsDgt.Modiff_MyxDeWECT(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_MyxDeWECT(ind).Value)
        End If
    End Sub

    Private Function Index_UpDo_VacConsec(ByRef Sender As Object) As Integer
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            If (UpDo_VacConsec_Name(i) = Sender.Name) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub UpDo_VacConsec_Change(ByVal sender As Object, ByVal e As EventArgs)
        If (Not SaisieActive) Then
            Return
        End If
        Dim ind As Integer = Index_UpDo_VacConsec(sender)
        If (ind > -1) Then
            ' The count is passed straight through, unlike the hours control, whose value is
            ' multiplied by 60.
            ClsDgt.Modiff_MyxVaConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(ind)), UpDo_VacConsec(ind).Value)
            If (Not FormYll Is Nothing) Then
                FormYll.ContrôlLin_IFnoSel(ind)
            End If
        End If
    End Sub

    ''' <summary>
    ''' SaisieActive stays False for the whole loop, so assigning Value does not re-enter
    ''' UpDo_MyxDeTouVa_Change. It is set back to True at the end whatever its value on entry.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MyxDeTouVa()
        SaisieActive = False
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            ' The control is visible only when all four conditions hold. And evaluates every
            ' operand, so ClsYll.DgtLib(i) is read even when statistics are shown.
            UpDo_MyxDeTouVa(i).Visible = ((Not AfficheStat) And My_Settings_OptyMaxDeTouVa And ClsYll.DgtLib(i) And (Not My.Settings.FormYllReduct))
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            ' Clamps the record before the assignment below: a value under Minimum is raised to it
            ' and one over Maximum is lowered, so with a range of 0..10 a stored 14 becomes 10.
            ' fDgt still holds the pre-clamp value, which is why the next lines read lstDgt again
            ' instead of using fDgt.
            If (UpDo_MyxDeTouVa(i).Minimum > fDgt.MyxDeTouVa) Then ClsDgt.Modiff_MyxDeTouVa(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), UpDo_MyxDeTouVa(i).Minimum)
            If (UpDo_MyxDeTouVa(i).Maximum < fDgt.MyxDeTouVa) Then ClsDgt.Modiff_MyxDeTouVa(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), UpDo_MyxDeTouVa(i).Maximum)
            UpDo_MyxDeTouVa(i).Value = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).MyxDeTouVa
            fDgt = Nothing
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same clamp-then-assign sequence as the TouVa refresher, applied to WELC, without
    ''' recolouring.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MyxDeWELC()
        SaisieActive = False
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            UpDo_MyxDeWELC(i).Visible = ((Not AfficheStat) And My_Settings_OptyMaxDeWELC And ClsYll.DgtLib(i) And (Not My.Settings.FormYllReduct))
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            If (UpDo_MyxDeWELC(i).Minimum > fDgt.MyxDeWELC) Then ClsDgt.Modiff_MyxDeWELC(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), UpDo_MyxDeWELC(i).Minimum)
            If (UpDo_MyxDeWELC(i).Maximum < fDgt.MyxDeWELC) Then ClsDgt.Modiff_MyxDeWELC(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), UpDo_MyxDeWELC(i).Maximum)
            UpDo_MyxDeWELC(i).Value = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).MyxDeWELC
            fDgt = Nothing
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same clamp-then-assign sequence for WECT. Its visibility reads the setting directly from
    ''' My.Settings.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MyxDeWECT()
        SaisieActive = False
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            UpDo_MyxDeWECT(i).Visible = ((Not AfficheStat) And My.Settings.OptyMaxDeWECT And ClsYll.DgtLib(i) And (Not My.Settings.FormYllReduct))
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            If (UpDo_MyxDeWECT(i).Minimum > fDgt.MyxDeWECT) Then ClsDgt.Modiff_MyxDeWECT(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWECT(i).Minimum))
            If (UpDo_MyxDeWECT(i).Maximum < fDgt.MyxDeWECT) Then ClsDgt.Modiff_MyxDeWECT(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWECT(i).Maximum))
            UpDo_MyxDeWECT(i).Value = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).MyxDeWECT
            fDgt = Nothing
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same clamp-then-assign sequence for WET, with SaisieActive cleared for the duration.
    ''' </summary>
    Public Sub Rafraichir_UpDo_MyxDeWET()
        SaisieActive = False
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            UpDo_MyxDeWET(i).Visible = ((Not AfficheStat) And My_Settings_OptyMaxDeWET And ClsYll.DgtLib(i) And (Not My.Settings.FormYllReduct))
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            If (UpDo_MyxDeWET(i).Minimum > fDgt.MyxDeWET) Then ClsDgt.Modiff_MyxDeWET(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWET(i).Minimum))
            If (UpDo_MyxDeWET(i).Maximum < fDgt.MyxDeWET) Then ClsDgt.Modiff_MyxDeWET(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWET(i).Maximum))
            UpDo_MyxDeWET(i).Value = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)).MyxDeWET
            fDgt = Nothing
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Refreshes all six controls of every line in two passes. The first pass clamps each record
    ''' into its controls' ranges. The second re-reads each record and assigns every value, so the
    ''' copies taken in the first pass are never used for display. This method leaves SaisieActive
    ''' unchanged, so whether these assignments reach the Change handlers depends on the flag's
    ''' state when it is called.
    ''' </summary>
    Private Sub Rafraichir_AllUpDo()
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            ' Hours are compared as whole hours using integer division: 150 minutes counts as 2.
            ' With Minimum 3 the record is reset to 180 minutes, and with Maximum 1 it is reset to
            ' 60.
            If (UpDo_HrConsec(i).Minimum > fDgt.MyxMnsConsec \ 60) Then ClsDgt.Modiff_MyxMnsConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_HrConsec(i).Minimum * 60))
            If (UpDo_HrConsec(i).Maximum < fDgt.MyxMnsConsec \ 60) Then ClsDgt.Modiff_MyxMnsConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_HrConsec(i).Maximum * 60))
            ' The remaining fields are compared and stored in their own units, with CInt applied
            ' to each bound before it is written.
            If (UpDo_VacConsec(i).Minimum > fDgt.MyxVaConsec) Then ClsDgt.Modiff_MyxVaConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_VacConsec(i).Minimum))
            If (UpDo_VacConsec(i).Maximum < fDgt.MyxVaConsec) Then ClsDgt.Modiff_MyxVaConsec(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_VacConsec(i).Maximum))
            If (UpDo_MyxDeTouVa(i).Minimum > fDgt.MyxDeTouVa) Then ClsDgt.Modiff_MyxDeTouVa(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeTouVa(i).Minimum))
            If (UpDo_MyxDeTouVa(i).Maximum < fDgt.MyxDeTouVa) Then ClsDgt.Modiff_MyxDeTouVa(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeTouVa(i).Maximum))
            If (UpDo_MyxDeWET(i).Minimum > fDgt.MyxDeWET) Then ClsDgt.Modiff_MyxDeWET(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWET(i).Minimum))
            If (UpDo_MyxDeWET(i).Maximum < fDgt.MyxDeWET) Then ClsDgt.Modiff_MyxDeWET(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWET(i).Maximum))
            If (UpDo_MyxDeWELC(i).Minimum > fDgt.MyxDeWELC) Then ClsDgt.Modiff_MyxDeWELC(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWELC(i).Minimum))
            If (UpDo_MyxDeWELC(i).Maximum < fDgt.MyxDeWELC) Then ClsDgt.Modiff_MyxDeWELC(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWELC(i).Maximum))
            If (UpDo_MyxDeWECT(i).Minimum > fDgt.MyxDeWECT) Then ClsDgt.Modiff_MyxDeWECT(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWECT(i).Minimum))
            If (UpDo_MyxDeWECT(i).Maximum < fDgt.MyxDeWECT) Then ClsDgt.Modiff_MyxDeWECT(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i)), CInt(UpDo_MyxDeWECT(i).Maximum))
            fDgt = Nothing
        Next
        ' Reading lstDgt again here picks up every correction made by the first pass.
        For i As Integer = 0 To LiDYllMax - 1 Step 1
            Dim fDgt As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
            ' Integer division drops leftover minutes in the display, so a record of 150 minutes
            ' shows as 2.
            UpDo_HrConsec(i).Value = fDgt.MyxMnsConsec \ 60
            UpDo_VacConsec(i).Value = fDgt.MyxVaConsec
            UpDo_MyxDeTouVa(i).Value = fDgt.MyxDeTouVa
            UpDo_MyxDeWET(i).Value = fDgt.MyxDeWET
            UpDo_MyxDeWELC(i).Value = fDgt.MyxDeWELC
            UpDo_MyxDeWECT(i).Value = fDgt.MyxDeWECT
            ' Colouring comes after all values are set, so it uses the clamped TouVa value.
            Colorer_MyxDeTouVa(i)
            fDgt = Nothing
        Next
    End Sub

End Class
