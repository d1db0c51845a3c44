' Lays out the program's child forms inside the parent window. PosiMorf derives a few reference
' points from MorfCop, or failing that from MorfVac and from MorfAll or MorfYll depending on
' ModAll. It then places MorfDgt, MorfGnt, MorfVac and MorfLLa or MorfLLy according to which forms
' exist and which RecalForm flags are set. At the end it clears those flags, so later calls
' recompute only what has been flagged again, and an unflagged MorfGnt goes back to its saved
' position. Placer_MorfCop docks MorfCop either under MorfAll/MorfYll or near the bottom of
' FormParent. PosiMorfPlus calls it first, so PosiMorf reads MorfCop's new location, then flags
' every form for a full relayout.
Partial Module BBase

    Public Sub PosiMorf()
        ' Four coordinates drive every placement. I_PtDebH is the left edge where forms start
        ' beside MorfCop or MorfVac, and I_PtDebV is the top of that row. I_PtsInfoOkH and I_PtAnt
        ' are the Y just below the top form plus the StKGntLetMax gap, and I_PtAnt is later pushed
        ' below a visible MorfDgt. Any value left unset stays 0.
        Dim I_PtsInfoOkH, I_PtDebV, I_PtDebH, I_PtAnt, I As Integer
        Dim blocRef As Boolean = False
        ' MorfDgt's visibility is captured before anything moves. When it is True it also
        ' guarantees that MorfDgt exists, which later branches rely on when they read its bounds
        ' without a null check.
        If MorfDgt IsNot Nothing Then blocRef = MorfDgt.Visible
        ' PosiProCop only becomes True once a full pass has finished below. So the copy bar and
        ' its info are repositioned only on later calls, and only while a task is running in
        ' KlsAll or KlsYll.
        If PosiProCop Then
            If KlsAll.TachEnCours Or KlsYll.TachEnCours Then
                Call PosiMorf_BarreCop()
                Call PosiMorf_InfoCop()
            End If
        End If
        ' When MorfCop is present it is pinned to the left edge and becomes the anchor: other
        ' forms start to its right at its top, and lower rows start under it. Example: MorfCop at
        ' Y 40, 300 wide and 200 high, with a gap of 10, gives I_PtDebH 310, I_PtDebV 40, and 250
        ' for both I_PtsInfoOkH and I_PtAnt.
        If MorfCop IsNot Nothing Then
            MorfCop.Location = New Point(0, MorfCop.Location.Y)
            I_PtDebH = MorfCop.Location.X + MorfCop.Size.Width + StKGntLetMax
            I_PtDebV = MorfCop.Location.Y
            I_PtsInfoOkH = MorfCop.Location.Y + MorfCop.Size.Height + StKGntLetMax
            I_PtAnt = MorfCop.Location.Y + MorfCop.Size.Height + StKGntLetMax
        Else
            ' Without MorfCop, the horizontal start follows MorfVac's right edge, or 0 if MorfVac
            ' is missing. The vertical values sit just below MorfAll or MorfYll depending on
            ' ModAll; if that form is missing they stay 0.
            If MorfVac IsNot Nothing Then
                I_PtDebH = MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax
            Else
                I_PtDebH = 0
            End If
            If ModAll Then
                If MorfAll IsNot Nothing Then
                    I_PtDebV = MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax
                    I_PtsInfoOkH = MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax
                    I_PtAnt = MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax
                End If
            Else
                If MorfYll IsNot Nothing Then
                    I_PtDebV = MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax
                    I_PtsInfoOkH = MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax
                    I_PtAnt = MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax
                End If
            End If
        End If
        ' I_PtAnt is moved below a visible MorfDgt when MorfDgt reaches lower, so a MorfGnt placed
        ' at I_PtAnt cannot overlap it.
        If blocRef Then
            If MorfDgt.Location.Y + MorfDgt.Size.Height + StKGntLetMax > I_PtAnt Then
                I_PtAnt = MorfDgt.Location.Y + MorfDgt.Size.Height + StKGntLetMax
            End If
        End If
        ' ModAll selects the MorfAll/MorfAtt/MorfLLa set of forms. The Else part mirrors this
        ' logic with MorfYll/MorfYtt/MorfLLy.
        If ModAll Then
            If RecalFormDgt And MorfDgt IsNot Nothing Then
                ' Without MorfVac or MorfLLa, MorfDgt sits at the start point and MorfGnt goes to
                ' its right on the same row.
                If MorfVac Is Nothing Then
                    If MorfLLa Is Nothing Then
                        MorfDgt.Location = New Point(I_PtDebH, I_PtDebV)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(I_PtDebH + MorfDgt.Size.Width + StKGntLetMax, I_PtDebV)
                        End If
                    Else
                        ' With MorfLLa present, MorfLLa is right-aligned to MorfAtt's right edge
                        ' (MorfAtt must exist here), and MorfDgt is centred between the start
                        ' point and MorfLLa. Example: I_PtDebH 110, gap 10, MorfLLa.X 500 and
                        ' MorfDgt width 200 give I = (400 - 200) / 2 = 100, so MorfDgt.X is 200
                        ' with 100 free on each side. When LiDAllMax is not positive, MorfLLa is
                        ' not moved and the offset is just the gap.
                        If LiDAllMax > 0 Then
                            If RecalFormLLa And MorfLLa IsNot Nothing Then
                                MorfLLa.Location = New Point((MorfAtt.Location.X + MorfAtt.Size.Width) - MorfLLa.Size.Width, I_PtDebV)
                            End If
                            I = CInt(((MorfLLa.Location.X - (I_PtDebH - StKGntLetMax)) - MorfDgt.Size.Width) / 2)
                        Else
                            I = StKGntLetMax
                        End If
                        ' Here MorfDgt takes MorfLLa's Y rather than I_PtDebV, and MorfGnt moves
                        ' to the left edge at I_PtsInfoOkH.
                        MorfDgt.Location = New Point(Math.Abs((I_PtDebH - StKGntLetMax) + I), MorfLLa.Location.Y)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(0, I_PtsInfoOkH)
                        End If
                    End If
                Else
                    ' With MorfVac present, MorfVac goes to the left edge of the lower row and
                    ' MorfDgt goes to the start point. MorfGnt goes to the lower of MorfDgt's
                    ' bottom plus the gap and MorfVac's top. It sits under MorfDgt when there is
                    ' no MorfCop, and otherwise to the right of MorfVac.
                    MorfVac.Location = New Point(0, I_PtsInfoOkH)
                    MorfDgt.Location = New Point(I_PtDebH, I_PtDebV)
                    If RecalFormGnt And MorfGnt IsNot Nothing Then
                        Dim I_V1 As Integer = MorfDgt.Location.Y + MorfDgt.Size.Height + StKGntLetMax
                        If MorfVac.Location.Y > I_V1 Then I_V1 = MorfVac.Location.Y
                        If MorfCop Is Nothing Then
                            MorfGnt.Location = New Point(MorfDgt.Location.X, I_V1)
                        Else
                            MorfGnt.Location = New Point(MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax, I_V1)
                        End If
                    End If
                End If
            Else
                ' When MorfDgt is not flagged, only MorfGnt moves, plus MorfVac if it is flagged.
                ' With MorfDgt visible, MorfGnt goes beside MorfDgt, or to the lower left when
                ' MorfLLa exists, or beside MorfVac at I_PtAnt so that it clears MorfDgt.
                If blocRef Then
                    If MorfVac Is Nothing Then
                        If MorfLLa Is Nothing Then
                            If RecalFormGnt And MorfGnt IsNot Nothing Then
                                MorfGnt.Location = New Point(MorfDgt.Location.X + MorfDgt.Size.Width + StKGntLetMax, I_PtDebV)
                            End If
                        Else
                            If RecalFormGnt And MorfGnt IsNot Nothing Then
                                MorfGnt.Location = New Point(0, I_PtsInfoOkH)
                            End If
                        End If
                    Else
                        If RecalFormVac Then MorfVac.Location = New Point(0, I_PtsInfoOkH)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax, I_PtAnt)
                        End If
                    End If
                Else
                    ' When MorfDgt is hidden or missing, MorfGnt takes the start point itself, or
                    ' the lower row beside MorfVac.
                    If MorfVac Is Nothing Then
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(I_PtDebH, I_PtDebV)
                        End If
                    Else
                        If RecalFormVac Then MorfVac.Location = New Point(0, I_PtsInfoOkH)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax, I_PtsInfoOkH)
                        End If
                    End If
                End If
            End If
            ' MorfLLa is aligned again here so that it gets placed even when MorfDgt was not
            ' flagged. When the branch above already placed it, this produces the same position.
            If RecalFormLLa Then
                If MorfLLa IsNot Nothing Then
                    MorfLLa.Location = New Point((MorfAtt.Location.X + MorfAtt.Size.Width) - MorfLLa.Size.Width, I_PtDebV)
                End If
            End If
        Else
            If RecalFormDgt And MorfDgt IsNot Nothing Then
                If MorfVac Is Nothing Then
                    If MorfLLy Is Nothing Then
                        MorfDgt.Location = New Point(I_PtDebH, I_PtDebV)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(I_PtDebH + MorfDgt.Size.Width + StKGntLetMax, I_PtDebV)
                        End If
                    Else
                        If LiDYllMax > 0 Then
                            If RecalFormLLy Then
                                MorfLLy.Location = New Point((MorfYtt.Location.X + MorfYtt.Size.Width) - MorfLLy.Size.Width, I_PtDebV)
                            End If
                            ' This is the same centring as the MorfLLa case, measured against
                            ' MorfLLy, except that MorfDgt keeps I_PtDebV as its Y.
                            I = CInt(((MorfLLy.Location.X - (I_PtDebH - StKGntLetMax)) - MorfDgt.Size.Width) / 2)
                        Else
                            I = StKGntLetMax
                        End If
                        MorfDgt.Location = New Point(Math.Abs((I_PtDebH - StKGntLetMax) + I), I_PtDebV)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(0, I_PtsInfoOkH)
                        End If
                    End If
                Else
                    MorfVac.Location = New Point(0, I_PtsInfoOkH)
                    MorfDgt.Location = New Point(I_PtDebH, I_PtDebV)
                    If RecalFormGnt And MorfGnt IsNot Nothing Then
                        Dim I_V1 As Integer = MorfDgt.Location.Y + MorfDgt.Size.Height + StKGntLetMax
                        If MorfVac.Location.Y > I_V1 Then I_V1 = MorfVac.Location.Y
                        If MorfCop Is Nothing Then
                            MorfGnt.Location = New Point(MorfDgt.Location.X, I_V1)
                        Else
                            MorfGnt.Location = New Point(MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax, I_V1)
                        End If
                    End If
                End If
            Else
                If blocRef Then
                    If MorfVac Is Nothing Then
                        If MorfLLy Is Nothing Then
                            If RecalFormGnt And MorfGnt IsNot Nothing Then
                                MorfGnt.Location = New Point(
                                    MorfDgt.Location.X + MorfDgt.Size.Width + StKGntLetMax,
                                    I_PtDebV
                                )
                            End If
                        Else
                            If RecalFormGnt And MorfGnt IsNot Nothing Then
                                MorfGnt.Location = New Point(0, I_PtsInfoOkH)
                            End If
                        End If
                    Else
                        If RecalFormVac Then MorfVac.Location = New Point(0, I_PtsInfoOkH)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(
                                MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax,
                                I_PtAnt
                            )
                        End If
                    End If
                Else
                    If MorfVac Is Nothing Then
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(I_PtDebH, I_PtDebV)
                        End If
                    Else
                        If RecalFormVac Then MorfVac.Location = New Point(0, I_PtsInfoOkH)
                        If RecalFormGnt And MorfGnt IsNot Nothing Then
                            MorfGnt.Location = New Point(
                                MorfVac.Location.X + MorfVac.Size.Width + StKGntLetMax,
                                I_PtsInfoOkH
                            )
                        End If
                    End If
                End If
            End If
            If RecalFormLLy Then
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Location = New Point(
                        (MorfYtt.Location.X + MorfYtt.Size.Width) - MorfLLy.Size.Width,
                        I_PtDebV
                    )
                End If
            End If
        End If
        ' Every branch above moves MorfGnt only when RecalFormGnt is set. So an unflagged MorfGnt
        ' has not been touched and returns to the position saved in Klsgnt.
        If MorfGnt IsNot Nothing And Not RecalFormGnt Then
            MorfGnt.Location = New Point(Klsgnt.OldFormPosX, Klsgnt.OldFormPosY)
        End If
        ' The flags are consumed here. A caller must set them again, as PosiMorfPlus does, before
        ' the next pass if those forms are to be recomputed.
        RecalFormDgt = False
        RecalFormGnt = False
        RecalFormVac = False
        PosiProCop = True
        ' The forms are shown only after they have been placed, so they never appear at stale
        ' positions.
        If ModAll Then
            RecalFormLLa = False
            If MorfAll IsNot Nothing Then MorfAll.Visible = True
            If MorfAnt IsNot Nothing Then MorfAnt.Visible = True
            If MorfAtt IsNot Nothing Then MorfAtt.Visible = True
        Else
            RecalFormLLy = False
            If MorfYll IsNot Nothing Then MorfYll.Visible = True
            If MorfYnt IsNot Nothing Then MorfYnt.Visible = True
            If MorfYtt IsNot Nothing Then MorfYtt.Visible = True
        End If
        If MorfCop IsNot Nothing Then MorfCop.Visible = True
        Call Positionner_FormMES(True)
        Focus_Morfodulus()
    End Sub
    ''' <summary>
    ''' Docks MorfCop in one of two places. It goes just under MorfAll/MorfYll when at least bcop
    ''' (180) pixels remain below that form inside FormParent, and otherwise near the bottom of
    ''' FormParent.
    ''' </summary>
    Public Sub Placer_MorfCop()
        Dim bcop As Integer
        bcop = 180
        If MorfCop IsNot Nothing Then
            If ModAll Then
                If MorfAll IsNot Nothing Then
                    ' A Y of 0 is treated as "not yet placed", and only then is BAgencer decided
                    ' again; otherwise the earlier decision kept in the shared BAgencer field
                    ' stands. Example: MorfAll's bottom at 600 in a 900-high parent gives 780 <
                    ' 900, so MorfCop docks at 600 plus the gap.
                    If MorfCop.Location.Y = 0 Then _
                        BAgencer = (MorfAll.Location.Y + MorfAll.Size.Height + bcop) < FormParent.Size.Height
                    If BAgencer Then
                        MorfCop.Location = New Point(0, MorfAll.Location.Y + MorfAll.Size.Height + StKGntLetMax)
                    Else
                        ' Bottom mode reserves MorfLLa's height plus 84 when MorfLLa exists, and
                        ' 180 otherwise. MorfCop moves up to FormParent's height minus that amount
                        ' only if it lies lower or is still at 0; a higher position is left alone.
                        ' Example: height 900 and a MorfLLa 120 high give Y 696.
                        If MorfLLa IsNot Nothing Then bcop = MorfLLa.Size.Height + 84
                        If MorfCop.Location.Y > (FormParent.Size.Height - bcop) Or MorfCop.Location.Y = 0 Then _
                            MorfCop.Location = New Point(0, FormParent.Size.Height - bcop)
                    End If
                End If
            Else
                If MorfYll IsNot Nothing Then
                    If MorfCop.Location.Y = 0 Then _
                        BAgencer = (MorfYll.Location.Y + MorfYll.Size.Height + bcop) < FormParent.Size.Height
                    If BAgencer Then
                        MorfCop.Location = New Point(0, MorfYll.Location.Y + MorfYll.Size.Height + StKGntLetMax)
                    Else
                        If MorfLLy IsNot Nothing Then bcop = MorfLLy.Size.Height + 84
                        If MorfCop.Location.Y > (FormParent.Size.Height - bcop) Or MorfCop.Location.Y = 0 Then _
                            MorfCop.Location = New Point(0, FormParent.Size.Height - bcop)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places MorfCop before PosiMorf, because PosiMorf reads MorfCop's location to compute its
    ''' anchors. It then sets every RecalForm flag so the pass repositions all forms, and PosiMorf
    ''' clears the flags again.
    ''' </summary>
    Public Sub PosiMorfPlus()
        Call Placer_MorfCop()
        RecalFormDgt = True
        RecalFormGnt = True
        RecalFormVac = True
        RecalFormLLa = True
        RecalFormLLy = True
        Call PosiMorf()
    End Sub
    Public Sub main()
    End Sub
End Module
