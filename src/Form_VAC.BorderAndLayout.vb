' Lays out the form's controls in code and gives the form and chosen panels raised 3D borders.
' Construire hides the form, then sizes and places each control from fixed pixel sizes. Most rows
' are built right to left from a right edge, and later controls take their positions from controls
' already placed. It then fills the hour and minute combos, creates the ComboBan grid with its row
' and column labels, and scales everything by OBase.CoeffTaskAff. The paint handlers draw borders
' over the full bounds of the form or control, so they must run after normal painting.
Partial Public Class Form_VAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing when Coeff is exactly 1, so the unscaled layout stays as Construire built it.
    ''' Otherwise it passes the whole Me.Controls collection to OBase, calling
    ''' InitControlSizesRecursive before ResizeControlsRecursive.
    ''' </summary>
    Private Sub Redim_Controls(ByVal Coeff As Double)
        If Coeff <> 1 Then
            OBase.InitControlSizesRecursive(Me.Controls)
            OBase.ResizeControlsRecursive(Me.Controls, Coeff)
        End If
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it draws only on controls whose Paint event is attached with
    ''' AddHandler. sender.Width and sender.Height are resolved by late binding on the Object.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    Private Sub Panel_PaintBump(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Bump)
    End Sub
    Private Sub Panel_PaintRaised(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub
    ''' <summary>
    ''' Paints on the window DC rather than the Paint event's Graphics, so the border is drawn over
    ''' the form's outer Width and Height and not only its client area.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = Form_VAC.GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                ' The Graphics is disposed when the Using block ends, which is before ReleaseDC,
                ' so the DC is no longer in use when it is handed back.
                Using g As Graphics = Graphics.FromHdc(hdc)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                Form_VAC.ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every Paint of the form, so the outer border is redrawn each time the client area is
    ''' repainted.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub
    Public Sub Construire()
        Me.Visible = False

        Dim Hau_Cbo As Integer
        Dim Lar_Cbo As Integer
        Dim Hau_Bttn As Integer
        Dim Lar_Bttn As Integer

        Lar_Cbo = 100
        ' The Integer assignment rounds the Double result: 100 / 4.3 = 23.26 gives a combo height
        ' of 23.
        Hau_Cbo = Lar_Cbo / 4.3
        Lar_Bttn = 109
        Hau_Bttn = BttnVacSuiv.Height + 1
        LblJ_Lar = 84
        LblJ_Hau = 25
        ' These form-level fields are start values. With the numbers here, EcartL_LblJ = 84 + 6 =
        ' 90 and EcartH_Ban = 25 + 2 = 27. EcartH_Ban is replaced at the end of this method.
        EcartL_LblJ = LblJ_Lar + 3 * 2
        Dim Ecart_LblJ_Cbo As Integer = 1
        EcartH_Ban = LblJ_Hau + Ecart_LblJ_Cbo * 2
        LblReg_Lar = 120
        ComboVac.Size = New Size(Lar_Cbo, Hau_Cbo)
        BttnActiver.Size = New Size(Lar_Bttn, Hau_Bttn)
        Dim Lar_CbJ As Integer
        Dim Marge1, Marge3, Lar_BttnVac As Integer
        Dim Hau_CbJ As Integer = 21
        Dim ML As Integer = 10
        Dim MH As Integer = 8
        Lar_CbJ = 50
        CombDebutHr1.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDebutHr2.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDebutMn1.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDebutMn2.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDureeHr1.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDureeHr2.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDureeMn1.Size = New Size(Lar_CbJ, Hau_CbJ)
        CombDureeMn2.Size = New Size(Lar_CbJ, Hau_CbJ)
        PanelDepend.Location = New Point(6, 7)
        ' The panel is wide enough for the combo, the button and 14 px of padding: 100 + 109 + 14
        ' = 223.
        PanelDepend.Size = New Size(ComboVac.Size.Width + BttnActiver.Size.Width + 14, BttnActiver.Size.Height + 14)
        Dim LFen As Integer = PanelDepend.Size.Width
        Dim LFen1 As Integer
        ' Uses whichever of the start row and duration row has the wider leading label, adding 2 *
        ' ML = 20 of side margin and 6 px for the gaps.
        If LblDebutVac1.Size.Width > LblDureeVac1.Size.Width Then
            LFen1 = 2 * ML + LblDebutVac1.Size.Width + CombDebutHr1.Width + LblDebutHr1.Width + CombDebutMn1.Width + 3 * 2
        Else
            LFen1 = 2 * ML + LblDureeVac1.Size.Width + CombDureeHr1.Width + LblDureeHr1.Width + CombDureeMn1.Width + 3 * 2
        End If
        ' After this test, PanelDepend.Size.Width always equals LFen. The start-row combos below
        ' are right-aligned against that width, so they line up with the right edge of the
        ' PanelDebFin panels. When the panel is widened, its height becomes the combo height + 16
        ' (39 before scaling).
        If LFen1 > LFen Then
            LFen = LFen1
            PanelDepend.Size = New Size(LFen, ComboVac.Size.Height + 16)
        End If
        ' Height holds one combo row, one label row and 7 * 8 / 2 = 28 px of vertical margin.
        PanelDebFin1.Size = New Size(LFen, CombDebutHr1.Size.Height + LblHrFin1.Size.Height + 7 * MH / 2)
        PanelDebFin2.Size = New Size(PanelDebFin1.Size.Width, PanelDebFin1.Size.Height)
        ' Centres the combo and the button vertically in PanelDepend. Odd leftovers are rounded by
        ' the Integer assignment.
        Marge1 = (PanelDepend.Size.Height - ComboVac.Size.Height) / 2
        ComboVac.Location = New Point(5, Marge1)
        Marge1 = (PanelDepend.Size.Height - BttnActiver.Size.Height) / 2
        BttnActiver.Location = New Point(ComboVac.Location.X + ComboVac.Size.Width + 4, Marge1 + 1)
        BttnVacPréc.Location = New Point(PanelDepend.Location.X + PanelDepend.Size.Width + 4, PanelDepend.Location.Y + BttnActiver.Location.Y)
        BttnVacSuiv.Location = New Point(BttnVacPréc.Location.X + BttnVacPréc.Size.Width + 2, BttnVacPréc.Location.Y)
        PanelDebFin1.Location = New Point(PanelDepend.Location.X, PanelDepend.Location.Y + PanelDepend.Size.Height + 8)
        PanelDebFin2.Location = New Point(BttnVacSuiv.Location.X + BttnVacSuiv.Size.Width + 4, PanelDebFin1.Location.Y)
        LblDebutVac1.Location = New Point(ML, MH + 2)
        ' Each start row is built right to left: the minute combo sits ML from the right edge,
        ' then its label and the hour combo follow with 2 px gaps. The end row below reuses these
        ' X positions.
        CombDebutMn1.Location = New Point(PanelDepend.Size.Width - CombDebutMn1.Size.Width - ML, MH)
        LblDebutHr1.Location = New Point(CombDebutMn1.Location.X - LblDebutHr1.Size.Width - 2, LblDebutVac1.Location.Y)
        CombDebutHr1.Location = New Point(LblDebutHr1.Location.X - CombDebutHr1.Size.Width - 2, MH)
        LblFinVac1.Location = New Point(LblDebutVac1.Location.X, PanelDebFin1.Size.Height - LblFinVac1.Size.Height - MH)
        LblHrFin1.Location = New Point(CombDebutHr1.Location.X + 2, LblFinVac1.Location.Y)
        LblFinHr1.Location = New Point(LblDebutHr1.Location.X, LblFinVac1.Location.Y)
        LblMnFin1.Location = New Point(CombDebutMn1.Location.X + 2, LblFinVac1.Location.Y)
        LblDebutVac2.Location = New Point(ML, MH + 2)
        CombDebutMn2.Location = New Point(PanelDepend.Size.Width - CombDebutMn2.Size.Width - ML, MH)
        LblDebutHr2.Location = New Point(CombDebutMn2.Location.X - LblDebutHr2.Size.Width - 2, LblDebutVac2.Location.Y)
        CombDebutHr2.Location = New Point(LblDebutHr2.Location.X - CombDebutHr2.Size.Width - 2, MH)
        LblFinVac2.Location = New Point(LblDebutVac2.Location.X, PanelDebFin2.Size.Height - LblFinVac2.Size.Height - MH)
        LblHrFin2.Location = New Point(CombDebutHr2.Location.X + 2, LblFinVac2.Location.Y)
        LblFinHr2.Location = New Point(LblDebutHr2.Location.X, LblFinVac2.Location.Y)
        LblMnFin2.Location = New Point(CombDebutMn2.Location.X + 2, LblFinVac2.Location.Y)
        ' Two buttons fill the width of PanelDebFin2 left of BttnExtensV. For example, a width of
        ' 223 and a button of 25 give (223 - 25 - 6) / 2 = 96 each.
        Lar_BttnVac = (PanelDebFin2.Size.Width - BttnExtensV.Size.Width - 6) / 2
        BttnSupprVac.Size = New Size(Lar_BttnVac, Hau_Bttn)
        BttnAjoutVac.Size = New Size(Lar_BttnVac, Hau_Bttn)
        BttnRenomVac.Size = New Size(Lar_BttnVac, Hau_Bttn)
        ' BttnSupprVac and BttnAjoutVac get the same size and position.
        BttnSupprVac.Location = New Point(PanelDebFin2.Location.X, BttnVacSuiv.Location.Y)
        BttnAjoutVac.Location = New Point(BttnSupprVac.Location.X, BttnSupprVac.Location.Y)
        BttnRenomVac.Location = New Point(BttnSupprVac.Location.X + Lar_BttnVac + 2, BttnSupprVac.Location.Y)
        ' Right-aligns BttnExtensV with the right edge of PanelDebFin2.
        BttnExtensV.Location = New Point(PanelDebFin2.Location.X + PanelDebFin2.Size.Width - BttnExtensV.Size.Width, BttnSupprVac.Location.Y)
        ' Adding the panel's location turns panel-relative X values into the panel's container
        ' coordinates, so the duration row lines up under the start row columns.
        CombDureeHr1.Location = New Point(PanelDebFin1.Location.X + CombDebutHr1.Location.X, PanelDebFin1.Location.Y + PanelDebFin1.Size.Height + MH)
        LblDureeVac1.Location = New Point(PanelDebFin1.Location.X + LblFinVac1.Location.X, CombDureeHr1.Location.Y + 2)
        LblDureeHr1.Location = New Point(PanelDebFin1.Location.X + LblFinHr1.Location.X, LblDureeVac1.Location.Y)
        CombDureeMn1.Location = New Point(PanelDebFin1.Location.X + CombDebutMn1.Location.X, CombDureeHr1.Location.Y)
        CombDureeHr2.Location = New Point(PanelDebFin2.Location.X + CombDebutHr2.Location.X, PanelDebFin2.Location.Y + PanelDebFin2.Size.Height + MH)
        LblDureeVac2.Location = New Point(PanelDebFin2.Location.X + LblFinVac2.Location.X, CombDureeHr2.Location.Y + 2)
        LblDureeHr2.Location = New Point(PanelDebFin2.Location.X + LblFinHr2.Location.X, LblDureeVac2.Location.Y)
        CombDureeMn2.Location = New Point(PanelDebFin2.Location.X + CombDebutMn2.Location.X, CombDureeHr2.Location.Y)
        BttnAjoutPlageH.Size = New Size(PanelDebFin1.Size.Width, LblJ_Hau)
        BttnAjoutPlageH.Location = New Point(PanelDebFin1.Location.X, CombDureeHr1.Location.Y + CombDureeHr1.Size.Height + MH)
        BttnSupprPlageH.Size = New Size(PanelDebFin1.Size.Width, LblJ_Hau)
        BttnSupprPlageH.Location = New Point(PanelDebFin2.Location.X, BttnAjoutPlageH.Location.Y)
        BttnExtensH.Location = New Point(BttnExtensV.Location.X, BttnSupprPlageH.Location.Y + BttnSupprPlageH.Size.Height + MH)
        Marge3 = 6
        ComboHrRepoQuot.Size = New Size(Lar_CbJ, Hau_CbJ)
        ComboMnRepoQuot.Size = New Size(Lar_CbJ, Hau_CbJ)
        ' Fixed width of 294 and a height of one combo plus Marge3 above and below: 21 + 12 = 33.
        PanelRepoQuot.Size = New Size(294, Hau_CbJ + 2 * Marge3)
        ' Ends 4 px left of BttnExtensV and has its top aligned with BttnExtensH.
        PanelRepoQuot.Location = New Point(BttnExtensV.Location.X - 4 - PanelRepoQuot.Size.Width, BttnExtensH.Location.Y)
        ' Same right-to-left chain as the start rows: minute combo, label, hour combo, and then
        ' LblRepoQuot 8 px further left.
        ComboMnRepoQuot.Location = New Point(PanelRepoQuot.Size.Width - ComboMnRepoQuot.Size.Width - 6, Marge3)
        LblHrAv.Location = New Point(ComboMnRepoQuot.Location.X - LblHrAv.Size.Width - 2, ComboMnRepoQuot.Location.Y + 2)
        ComboHrRepoQuot.Location = New Point(LblHrAv.Location.X - ComboHrRepoQuot.Size.Width - 2, ComboMnRepoQuot.Location.Y)
        Dim Marge30 As Integer = 20
        LblRepoQuot.Location = New Point(ComboHrRepoQuot.Location.X - LblRepoQuot.Size.Width - 8, ComboMnRepoQuot.Location.Y + 2)
        LblType.Location = New Point(LblDureeVac1.Location.X, PanelRepoQuot.Location.Y + MH)
        LblType.Size = New Size(52, Hau_CbJ)
        BttnVacDeNuit.Size = New Size(62, PanelRepoQuot.Size.Height)
        BttnVacDeNuit.Location = New Point((PanelRepoQuot.Location.X - LblType.Location.X) / 2, PanelRepoQuot.Location.Y)
        ' Spans from the left edge of PanelDebFin1 to 4 px short of BttnExtensV.
        PanelAlter.Size = New Size(BttnExtensV.Location.X - 4 - PanelDebFin1.Location.X, PanelRepoQuot.Size.Height)
        ComboHrInact.Size = New Size(Lar_CbJ, Hau_CbJ)
        ComboMnInact.Size = New Size(Lar_CbJ, Hau_CbJ)
        PanelAlter.Location = New Point(PanelDebFin1.Location.X, PanelRepoQuot.Location.Y + PanelRepoQuot.Size.Height + 4)
        ComboMnInact.Location = New Point(PanelAlter.Size.Width - ComboMnInact.Size.Width - 6, Marge3)
        LblHrAp.Location = New Point(ComboMnInact.Location.X - LblHrAp.Size.Width - 2, ComboMnInact.Location.Y + 2)
        ComboHrInact.Location = New Point(LblHrAp.Location.X - ComboHrInact.Size.Width - 2, ComboMnInact.Location.Y)
        LblAlter1.Location = New Point(8, ComboHrInact.Location.Y + 2)
        LblAlter2.Location = New Point(ComboHrInact.Location.X - LblAlter2.Size.Width - 24, ComboHrInact.Location.Y + 2)
        ' Tall enough to cover PanelRepoQuot, the 4 px gap and PanelAlter stacked beside it.
        BttnExtensH.Size = New Size(BttnExtensV.Size.Width, PanelRepoQuot.Size.Height + PanelAlter.Size.Height + 4)
        ' Room for three label rows (headings, LblCompta, LblReport) and five Marge3 gaps.
        PanelDetail.Size = New Size(BttnExtensV.Location.X + BttnExtensV.Size.Width - PanelDebFin1.Location.X, 3 * LblCompta.Size.Height + 5 * Marge3)
        PanelDetail.Location = New Point(PanelDebFin1.Location.X, PanelAlter.Location.Y + PanelAlter.Size.Height + 4)
        ' Only LblJour's height is read here, so its position can still be set later.
        LblCompta.Location = New Point(10, LblJour.Size.Height + 2 * Marge3)
        LblReport.Location = New Point(10, LblCompta.Location.Y + LblCompta.Size.Height + Marge3)
        ' Reuses Marge30 as the column gap, one ninth of the panel width. The columns are placed
        ' right to left: total, then nuit, then jour.
        Marge30 = PanelDetail.Size.Width / 9
        LblTotal.Location = New Point(PanelDetail.Size.Width - LblTotal.Size.Width - Marge30, Marge3)
        LblNuit.Location = New Point(LblTotal.Location.X - LblNuit.Size.Width - Marge30, LblTotal.Location.Y)
        LblJour.Location = New Point(LblNuit.Location.X - LblJour.Size.Width - Marge30, LblTotal.Location.Y)
        ' Value labels take their column's X from the heading labels and their row's Y from
        ' LblCompta or LblReport.
        LblJC.Location = New Point(LblJour.Location.X, LblCompta.Location.Y)
        LblNC.Location = New Point(LblNuit.Location.X, LblCompta.Location.Y)
        LblTC.Location = New Point(LblTotal.Location.X, LblCompta.Location.Y)
        LblJR.Location = New Point(LblJour.Location.X, LblReport.Location.Y)
        LblNR.Location = New Point(LblNuit.Location.X, LblReport.Location.Y)
        LblTR.Location = New Point(LblTotal.Location.X, LblReport.Location.Y)
        LblExclus.Location = New Point(LblDureeVac1.Location.X, PanelDetail.Location.Y + PanelDetail.Size.Height + 2 * MH)
        Dim Num As Integer
        ' Items are appended without clearing first, so a second call to Construire adds duplicate
        ' entries. This loop adds hours 0 to 23, which is 24 items.
        For Num = 0 To 23
            CombDebutHr1.Items.Add(Num.ToString)
            ComboHrRepoQuot.Items.Add(Num.ToString)
            ComboHrInact.Items.Add(Num.ToString)
        Next
        ' Adds minutes in steps of 5: 0, 5, through 55, which is 12 items.
        For Num = 0 To 59 Step 5
            CombDebutMn1.Items.Add(Num.ToString)
            CombDebutMn2.Items.Add(Num.ToString)
            ComboMnRepoQuot.Items.Add(Num.ToString)
            ComboMnInact.Items.Add(Num.ToString)
        Next
        ' The duration hour list stops at 12, which gives 13 items.
        For Num = 0 To 12
            CombDureeHr1.Items.Add(Num.ToString)
        Next
        For Num = 0 To 59 Step 5
            CombDureeMn1.Items.Add(Num.ToString)
            CombDureeMn2.Items.Add(Num.ToString)
        Next
        Dim i1, i2 As Integer
        For i1 = 0 To 4
            ' Index 2 is skipped, which matches the column that the ComboBan loop skips.
            If i1 <> 2 Then Creer_LblJ(i1)
        Next
        ' Creates 10 rows, each with one LblRegEx and four ComboBan in columns 0, 1, 3 and 4.
        For i1 = 0 To 9
            Creer_LblRegEx(i1)
            For i2 = 0 To 4
                If i2 = 2 Then Continue For
                Creer_ComboBan(i1, i2)
            Next
        Next
        ' Runs after the dynamic controls exist, so they are scaled along with the rest of the
        ' form.
        Redim_Controls(OBase.CoeffTaskAff)
        ' Replaces the start value of EcartH_Ban with the actual row spacing after scaling. This
        ' needs ComboBan(0, 0) and ComboBan(1, 0), which the loop above creates.
        EcartH_Ban = ComboBan(1, 0).Location.Y - ComboBan(0, 0).Location.Y
    End Sub
End Class
