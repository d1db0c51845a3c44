' Drives the detail panel for the planning cell at ColCellEC and LinCellEC. It fills the team,
' vacation and extra-time combos, builds and colours up to 20 aptitude buttons, requirement labels
' and filter check boxes, and shows the cell's start-end span and its day, week and consecutive
' minute counts. Most refresh methods clear SaisieActive before changing controls and set it back
' afterwards, and CheckApt_Clicked does nothing while it is False, so changes made by code are not
' taken as user input. The Creer_ methods must fill the LblPrs, CheckApt and BttnApt slots before
' any refresh indexes them. A filter box click folds the ticked requirements into a bit mask,
' stores it on the cell, writes it to the cell's block unless a solution or temporary plan is
' active, and then calls RefreshAll_LLcEnCours.
Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form

#Region "Wcopie"
#End Region

    ''' <summary>
    ''' Re-enables every input of the panel, including all 20 aptitude buttons and filter boxes, so
    ''' both arrays must already hold 20 created controls.
    ''' </summary>
    Public Sub Déverrouillage()
        ComboGnt.Enabled = True
        CheckBloqued.Enabled = True
        CheckExterne.Enabled = True
        CheckDDispo.Enabled = True
        CheckForced.Enabled = True
        CombAnnexeHr.Enabled = True
        CombAnnexeMn.Enabled = True
        ComboJourHr.Enabled = True
        ComboJourMn.Enabled = True
        CheckPolyvac.Enabled = True

        For i As Integer = 0 To 19 Step 1
            BttnApt(i).Enabled = True
            CheckApt(i).Enabled = True
        Next i
    End Sub
    ''' <summary>
    ''' Shows the name of the team assigned to the current column, with SaisieActive cleared so any
    ''' handler that checks it ignores the change.
    ''' </summary>
    Public Sub Rafraichir_GntEnCours()
        SaisieActive = False
        ComboGnt.Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).NomGnt
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Rebuilds the team combo from ClsGnt.lstGnt in list order, so an item's index matches the
    ''' team's index in that list.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        SaisieActive = False
        ComboGnt.Items.Clear()
        For Each ElemntGnt In ClsGnt.lstGnt
            ComboGnt.Items.Add(ElemntGnt.NomGnt)
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' The start shown is always Debut(1). The end is the start plus the duration of range 2 for a
    ''' split vacation (BiPlage), or of range 1 otherwise. The text ends with a '=' separator so
    ''' TextComboVac can append the name, and it is a single space for Id_TouVa.
    ''' </summary>
    Private Function TextAmplitudeVac(ByVal UnVid As Integer) As String
        'Cette fonction renvoie le texte avec les horaires pour la vacation passée en entrée
        Dim UneStcVac As Stc_Vac
        Dim UneStcDat As DateTime
        Dim UnTSpDeb As TimeSpan
        Dim UnTSpDur As TimeSpan

        TextAmplitudeVac = " "

        If UnVid <> ClsVac.Id_TouVa Then
            UneStcVac = ClsVac.lstVac(UnVid)

            If UneStcVac.BiPlage Then
                UnTSpDeb = New TimeSpan(0, UneStcVac.Debut(2).hr, UneStcVac.Debut(2).mn, 0)
                UnTSpDur = New TimeSpan(0, UneStcVac.Duree(2).hr, UneStcVac.Duree(2).mn, 0)
                ' Adding the span to midnight today makes HH and mm wrap past 24 hours: a range
                ' starting at 22:00 that lasts 4:00 shows an end of 02, the Lbl_h_Txt text, then
                ' 00. With Debut(2) at 14:00 and Duree(2) of 3:30, the end reads 17, the Lbl_h_Txt
                ' text, then 30.
                UneStcDat = Today.Add(UnTSpDeb + UnTSpDur)
            Else
                UnTSpDeb = New TimeSpan(0, UneStcVac.Debut(1).hr, UneStcVac.Debut(1).mn, 0)
                UnTSpDur = New TimeSpan(0, UneStcVac.Duree(1).hr, UneStcVac.Duree(1).mn, 0)
                UneStcDat = Today.Add(UnTSpDeb + UnTSpDur)
            End If

            TextAmplitudeVac = " " & MhrEnStringNorm(UneStcVac.Debut(1)) _
                 & "  -  " & UneStcDat.ToString("HH") & " " & Lbl_h_Txt & " " & UneStcDat.ToString("mm") & "   =   "

            UneStcVac = Nothing
        End If

    End Function
    Private Function TextComboVac(ByVal UnVid As Integer) As String
        'Cette fonction renvoie le texte ajuté aux horaires pour la vacation passée en entrée
        'L'objectif, c'est de l'afficher dans la combo
        If (UnVid < 0) Or (UnVid > (ClsVac.lstVac.Count - 1)) Then UnVid = 0

        TextComboVac = TextAmplitudeVac(UnVid) & ClsVac.lstVac(UnVid).NomVac

    End Function
    Public Sub Rafraichir_ComboVac()
        'Rafraichit la combo des vacations
        Dim CentaineVac As Integer

        SaisieActive = False
        ComboVac.Items.Clear()

        ' Adds one item per lstVac entry in list order, so a combo index equals a vacation index.
        For CentaineVac = 0 To ClsVac.lstVac.Count - 1 Step 1
            ComboVac.Items.Add(TextComboVac(CentaineVac))
        Next

        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Uses the neutral label colours when the cell's ComptAnn extra minutes are zero. Otherwise
    ''' the back colour tells a positive amount from a negative one, and both share the annex fore
    ''' colour.
    ''' </summary>
    Private Sub Colorer_LblAnn()

        If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0 Then
            LblAnnexe.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
            LblAnnexe.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
        Else

            If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn > 0 Then
                LblAnnexe.BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexePos
            Else
                LblAnnexe.BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexeNeg
            End If
            LblAnnexe.ForeColor = QlsClr.ThèmEnCours.FCoulLLcAnnexe

        End If

    End Sub
    ''' <summary>
    ''' Maps ComptAnn minutes to an index in CombAnnexeHr. Integer division truncates toward zero,
    ''' so values under one hour either way give 12 for zero or positive and 13 for negative,
    ''' decided by the sign of Mod. Whole hours h give 12 - h when positive and 13 - h (that is 13 +
    ''' |h|) when negative. Examples: 150 gives 10, 30 gives 12, -30 gives 13 and -90 gives 14. From
    ''' 780 minutes up the rank is negative, which Afficher_GroupAnn treats as no item.
    ''' </summary>
    Private Function RangItem_CombAnnexeHr(ByVal Val As Integer) As Integer

        If Val \ 60 = 0 Then '<= cette condition sert à éliminer les cas 1h, 2h, 3h …
            If Val Mod 60 < 0 Then
                RangItem_CombAnnexeHr = 13
            Else
                RangItem_CombAnnexeHr = 12
            End If
        Else
            Val = Val \ 60
            If Val < 0 Then
                RangItem_CombAnnexeHr = 13 - Val
            Else
                RangItem_CombAnnexeHr = 12 - Val
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the index of the first item whose text, with spaces removed, converts by CInt to
    ''' Val, or -1 after every item has been checked. CInt throws if an item's text is not numeric.
    ''' </summary>
    Private Function RangItem_CombAnnexeHr_old(ByVal Val As Integer) As Integer
        Dim UneChaine As String

        For i As Integer = 0 To CombAnnexeHr.Items.Count - 1 Step 1
            UneChaine = CombAnnexeHr.Items(i)
            UneChaine = UneChaine.Replace(" ", "")
            If CInt(UneChaine) = Val Then
                RangItem_CombAnnexeHr_old = i
                Exit Function
            End If
        Next i
        RangItem_CombAnnexeHr_old = -1
    End Function
    Private Sub Afficher_GroupAnn()
        Dim RngCbAnThr As Integer

        SaisieActive = False
        CombAnnexeMn.Items.Clear()

        ' Refills the minute combo with the twelve steps 0, 5 … 55 each time the group is shown.
        For J As Integer = 0 To 55 Step 5
            CombAnnexeMn.Items.Add(J.ToString)
        Next J

        ' The label wording follows the sign of ComptAnn, in the same three cases as
        ' Colorer_LblAnn.
        If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0 Then
            LblAnnexe.Text = FormLLa_LblAnn_v1_Txt
        Else
            If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn > 0 Then
                LblAnnexe.Text = FormLLa_LblAnn_v2_Txt
            Else
                LblAnnexe.Text = FormLLa_LblAnn_v3_Txt
            End If
        End If

        CombAnnexeHr.Visible = True
        CombAnnexeMn.Visible = True
        LblExtraHr.Visible = True

        RngCbAnThr = RangItem_CombAnnexeHr(ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn)

        If RngCbAnThr > -1 Then
            CombAnnexeHr.Text = CombAnnexeHr.Items(RngCbAnThr)
            ' Minutes are shown without a sign because the hour item carries it: -90 Mod 60 is
            ' -30, displayed as 30 next to hour rank 14.
            If ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0 Then
                CombAnnexeMn.Text = ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn Mod 60
            Else
                CombAnnexeMn.Text = Math.Abs(ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn Mod 60)
            End If
        Else
            CombAnnexeHr.Text = ""
            CombAnnexeMn.Text = ""
        End If

        ' Colours are set last, after the texts, from the same ComptAnn value.
        Colorer_LblAnn()

        SaisieActive = True

    End Sub
    ''' <summary>
    ''' Creates requirement label slot No with a fixed size and adds it to the form's controls. No
    ''' position is set here.
    ''' </summary>
    Private Sub Creer_LblPrs(ByVal No As Integer)
        LblPrs(No) = New Windows.Forms.Label
        With LblPrs(No)
            .AutoEllipsis = True
            .Font = New Font("century", 9, FontStyle.Regular)
            .Name = "Prs_" & No
            .Size = New System.Drawing.Size(LblPrs_Lar, LblPrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(LblPrs(No))
    End Sub
    ''' <summary>
    ''' Creates filter check box slot No with a transparent background and the label height, and
    ''' routes its Click to CheckApt_Click.
    ''' </summary>
    Private Sub Creer_CheckApt(ByVal No As Integer)
        CheckApt(No) = New Windows.Forms.CheckBox
        With CheckApt(No)
            .Name = "CheckApt_" & No
            .Size = New System.Drawing.Size(CheckApt_Lar, LblPrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        Me.Controls.Add(CheckApt(No))
        AddHandler CheckApt(No).Click, New EventHandler(AddressOf CheckApt_Click)
    End Sub
    Private Sub Creer_BttnApt(ByVal No As Integer)
        BttnApt(No) = New Windows.Forms.Button
        With BttnApt(No)
            .Name = "Bttn_" & No
            .AutoEllipsis = True
            .Font = New Font("century", 8, FontStyle.Regular)
            .Size = New System.Drawing.Size(BttnApt_Lar, BttnApt_Hau)
            ' Buttons stack under LblChoix. Slot No sits 10 pixels below its bottom plus No times
            ' the button height and a 2-pixel gap; for example, slot 3 with height 20 sits 10 +
            ' 3*22 = 76 pixels down.
            .Location = New Point(LblChoix.Location.X - 6, LblChoix.Location.Y + LblChoix.Size.Height + 10 + No * (BttnApt_Hau + 2))
            .TextAlign = ContentAlignment.MiddleCenter
            ' Flat style with transparent hover and press colours keeps the back colour set by the
            ' Colorer methods visible. Painting is also routed to Bttn_Paint3D.
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.Transparent
            .FlatAppearance.MouseOverBackColor = Color.Transparent
        End With
        AddHandler BttnApt(No).Click, New EventHandler(AddressOf Bttnapt_Click)
        AddHandler BttnApt(No).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnApt(No))
    End Sub
    ''' <summary>
    ''' Sets normal aptitude button colours. The back colour depends on the ModAVoW flag of the team
    ''' on the current column.
    ''' </summary>
    Public Sub Colorer_NormApt(ByVal No As Integer)
        If ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
        Else
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        BttnApt(No).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub
    ''' <summary>
    ''' Recolours the aptitude buttons without touching their text or visibility. It walks exactly
    ''' the same entries, in the same order, as Rafraichir_BttnsApt, so both must change together or
    ''' a colour lands on the wrong button.
    ''' </summary>
    Public Sub Colorer_BttnsApt()
        Dim IndexVac As Integer
        Dim L As Integer
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            ' Slot 0 is the cell's current task: it gets forced colours for a forced, non-external
            ' cell and normal colours otherwise.
            If .Forced And Not .Externe Then
                BttnApt(0).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                BttnApt(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            Else
                Colorer_NormApt(0)
            End If
            L = 1
            ' In forced mode, every aptitude up to RangDerAct gets forced colours, except the one
            ' whose name matches the current task.
            If .Forced And Not .Externe Then
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
                    For i As Integer = 0 To ClsVac.RangDerAct Step 1
                        If Not (String.Equals(.VacApt(i).NomApt, ClsVac.lstVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac)) Then

                            BttnApt(L).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnApt(L).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced

                            L = L + 1
                        End If
                    Next i
                End With
            Else
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
                    If ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then

                        ' In respect mode (CRespect), only acquired aptitudes whose vacation index
                        ' is in the column's PrsPln list get a button.
                        For jAcqDgt As Integer = 0 To .Nbr_AcqPln - 1
                            IndexVac = ClsVac.Index_LstVac(.AcqForPln(jAcqDgt).NomAcq)
                            If ClsAll.PrsPln(ColCellEC).Contains(IndexVac) Then
                                If ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IndexVac) Then
                                    ' A filtered vacation swaps the Filtré palette, using the fore
                                    ' colour as back and the back colour as fore.
                                    BttnApt(L).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(L).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    Colorer_NormApt(L)
                                End If
                                L = L + 1
                            End If
                        Next jAcqDgt

                    Else

                        ' Otherwise, every aptitude up to RangDerAct that appears in PrsPln gets a
                        ' button.
                        For jVac As Integer = 0 To ClsVac.RangDerAct Step 1
                            IndexVac = ClsVac.Index_LstVac(.VacApt(jVac).NomApt)
                            If ClsAll.PrsPln(ColCellEC).Contains(IndexVac) Then
                                If ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IndexVac) Then
                                    BttnApt(L).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(L).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    Colorer_NormApt(L)
                                End If
                                L = L + 1
                            End If
                        Next jVac

                    End If
                End With
            End If
        End With

    End Sub
    ''' <summary>
    ''' Sets the text, visibility and colour of the aptitude buttons for the current cell. Slot 0 is
    ''' a '...' button, and the list comes from one of the three modes, chosen as in
    ''' Colorer_BttnsApt.
    ''' </summary>
    Public Sub Rafraichir_BttnsApt()
        Dim IndexVac As Integer
        Dim L As Integer

        SaisieActive = False

        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."

        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."

        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            If .Forced And Not .Externe Then
                BttnApt(0).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                BttnApt(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            Else
                Colorer_NormApt(0)
            End If

            L = 1
            If .Forced And Not .Externe Then 'Ici, il faut afficher toutes les vacs dispos
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
                    For i As Integer = 0 To ClsVac.RangDerAct Step 1
                        ' String.Equals compares ordinally and case-sensitively, so only an exact
                        ' match of the current task's name is left out.
                        If Not (String.Equals(.VacApt(i).NomApt, ClsVac.lstVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac)) Then

                            BttnApt(L).Visible = True
                            BttnApt(L).Text = .VacApt(i).NomApt
                            BttnApt(L).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnApt(L).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced

                            L = L + 1
                        End If
                    Next i
                End With
            Else
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
                    If ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then 'Ici, il faut afficher toutes les Aptitude acquises

                        For jAcqDgt As Integer = 0 To .Nbr_AcqPln - 1
                            IndexVac = ClsVac.Index_LstVac(.AcqForPln(jAcqDgt).NomAcq)
                            If ClsAll.PrsPln(ColCellEC).Contains(IndexVac) Then
                                BttnApt(L).Visible = True
                                BttnApt(L).Text = .AcqForPln(jAcqDgt).NomAcq
                                If ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IndexVac) Then
                                    BttnApt(L).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(L).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré

                                Else
                                    Colorer_NormApt(L)

                                End If
                                L = L + 1
                            End If
                        Next jAcqDgt

                    Else 'Ici, il faut afficher toutes les aptitudes

                        For jVac As Integer = 0 To ClsVac.RangDerAct Step 1
                            IndexVac = ClsVac.Index_LstVac(.VacApt(jVac).NomApt)
                            If ClsAll.PrsPln(ColCellEC).Contains(IndexVac) Then
                                BttnApt(L).Visible = True
                                BttnApt(L).Text = .VacApt(jVac).NomApt
                                If ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IndexVac) Then
                                    BttnApt(L).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(L).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré

                                Else
                                    Colorer_NormApt(L)

                                End If
                                L = L + 1
                            End If
                        Next jVac

                    End If
                End With
            End If
        End With
        ' L counts the filled buttons, slot 0 included, so the selected entries must number at
        ' most 19 for the 20-slot arrays. The remaining slots up to 19 are hidden.
        MaxBttnApt = L
        For I As Integer = MaxBttnApt To 19 Step 1
            BttnApt(I).Visible = False
        Next I

        ' Height reserved below the buttons: the LblChoix bottom plus 36, plus one button height
        ' and a 2-pixel gap per visible button. For example, 4 buttons of height 20 give 36 + 88 =
        ' 124 pixels.
        Hmrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 2 * 14 + 8 + MaxBttnApt * (BttnApt(0).Size.Height + 2)

        SaisieActive = True

    End Sub
    ''' <summary>
    ''' Recomputes the cell's filter mask from all visible, ticked boxes, not just box No, and then
    ''' handles the clicked requirement.
    ''' </summary>
    Private Sub CheckApt_Clicked(ByVal No As Integer)

        Dim ValFiltraV As Integer = 0
        Dim RefVacJaV As Integer = -1
        Dim RefApt As Integer

        If SaisieActive Then
            'parcourir toutes les vacations < i
            'vérifier si la planifiée est  unefois cochée
            'dans l'affirmative additionner
            '2^(la vac faite - la i pr eviter de prendre 1 jour et de faire un double emploi avec la i)


            ValFiltraV = 0

            With ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC))
                For j As Integer = 0 To .NbrDeReq - 1 Step 1
                    RefApt = ClsVac.Index_LstVac(.PrsReq(j).NomReq)
                    ' A requirement whose vacation equals the one just before it is skipped,
                    ' matching Rafraichir_LblPrs, which hides the box of such a repeat. Only
                    ' adjacent repeats are detected, since RefVacJaV holds the previous entry
                    ' alone.
                    If Not (RefApt = RefVacJaV) And RefApt > -1 Then
                        If CheckApt(j).Visible And CheckApt(j).Checked And ClsVac.RangAptDeTask(RefApt) > -1 Then
                            ' Each ticked aptitude adds 2 to the power of its RangAptDeTask rank;
                            ' for example, ticks on ranks 0 and 3 give 1 + 8 = 9. Requirements
                            ' with no rank add nothing.
                            ValFiltraV = CInt(ValFiltraV + Math.Pow(2, ClsVac.RangAptDeTask(RefApt)))
                        End If
                    End If
                    RefVacJaV = RefApt
                Next j

                ' If the clicked requirement is the cell's current task and MAJ_CllEnCours(0)
                ' returns True, the task is re-read from button 0's text. Its name is then copied
                ' into the block cell referenced by RefCll.
                If ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask = ClsVac.Index_LstVac(.PrsReq(No).NomReq) Then

                    If MAJ_CllEnCours(0) Then
                        ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask = ClsVac.Index_LstVac(BttnApt(0).Text)
                        With ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll
                            ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                        End With
                    End If

                End If

            End With

            ' The mask is always kept on the cell. It is written to the block and saved with
            ' Enreg_Bloc only when neither a solution in progress nor a temporary plan is active.
            ClsAll.LLcPln(ColCellEC, LinCellEC).FiltraV = ValFiltraV
            If Not ClsAll.SolutEnCours And Not ClsAll.PlanTempo Then
                'Si on a validé un plan à partir d'une solution
                'on est forcément en train de créer un plan
                'donc on ne passe jamais ici en pendant la faisabilité initiale
                'Par contre, on fait l'enregistrement du filtra_vac à chaque modif de la saisie et à la validation de la solution

                With ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll
                    ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = ClsAll.LLcPln(ColCellEC, LinCellEC).FiltraV
                    ClsBlp.Enreg_Bloc(.IdBlc)
                End With
            End If

            ' Refreshes after the cell and block are updated, so the displays read the new mask.
            RefreshAll_LLcEnCours()

        End If

    End Sub
    ''' <summary>
    ''' The Ok and Nok label colourings each pick the VoW or Jrs palette from the current team's
    ''' ModAVoW flag.
    ''' </summary>
    Public Sub Colorer_NormPrs_Ok(ByVal No As Integer)
        With LblPrs(No)
            If ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
                .BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            End If
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub
    Public Sub Colorer_NormPrs_Nok(ByVal No As Integer)
        With LblPrs(No)
            If ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
                .BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub
    ''' <summary>
    ''' Lists the current team's requirements as labels, coloured against the column's PrsPln list,
    ''' and decides which filter boxes can be used.
    ''' </summary>
    Public Sub Rafraichir_LblPrs()
        Dim IdGntEC As Integer
        Dim IndexVac As Integer
        Dim LaRefVacJaV As Integer
        Dim lstVacPrsEC As List(Of Integer)

        SaisieActive = False

        LaRefVacJaV = -1
        ' Works on a copy of PrsPln, so the removals below leave ClsAll's list intact.
        lstVacPrsEC = New List(Of Integer)
        lstVacPrsEC.Clear()
        For jlstPrs As Integer = 0 To ClsAll.PrsPln(ColCellEC).Count - 1 Step 1
            lstVacPrsEC.Add(ClsAll.PrsPln(ColCellEC)(jlstPrs))
        Next jlstPrs

        IdGntEC = ClsAll.IdGnt_Col(ColCellEC)

        ' The filter label shows only for a cell that is not forced, is available (DDispo) and is
        ' free (LLibre).
        LbLFiltraV.Visible = Not ClsAll.LLcPln(ColCellEC, LinCellEC).Forced And ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo _
                                       And ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre

        ' A team index past the end is clamped to the last team, so the team list must not be
        ' empty.
        If IdGntEC >= ClsGnt.lstGnt.Count Then
            IdGntEC = ClsGnt.lstGnt.Count - 1
        End If

        With ClsGnt.lstGnt(IdGntEC)


            For i As Integer = 0 To .NbrDeReq - 1 Step 1
                LblPrs(i).Visible = True
                LblPrs(i).Text = .PrsReq(i).NomReq

                IndexVac = ClsVac.Index_LstVac(.PrsReq(i).NomReq)

                ' Each PrsPln entry is consumed by one requirement. With PrsPln [5, 5] and three
                ' requirements for vacation 5, the first two get Nok colours and the third gets
                ' Ok.
                If lstVacPrsEC.Contains(IndexVac) Then

                    Colorer_NormPrs_Nok(i)
                    lstVacPrsEC.Remove(IndexVac)
                Else

                    Colorer_NormPrs_Ok(i)
                End If

                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
                    ' A box is offered only for an acquired aptitude or when CRespect is off,
                    ' never for an adjacent repeat of the previous vacation, and only on a free,
                    ' available, unforced cell.
                    If .AptEst_AcqForPln(IndexVac) Or Not ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then 'Pour que la checkbox ne soit pas active pour les vacations non acquises si vacations mod
                        If LaRefVacJaV <> IndexVac Then
                            CheckApt(i).Visible = Not ClsAll.LLcPln(ColCellEC, LinCellEC).Forced And ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre _
                                    And ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                        Else
                            CheckApt(i).Visible = False
                        End If
                    Else
                        CheckApt(i).Visible = False
                    End If
                End With

                ' The checked state comes from the cell's Filtrée flag and is set only for visible
                ' boxes, since CheckApt_Clicked reads hidden boxes as unticked.
                If CheckApt(i).Visible Then CheckApt(i).Checked = ClsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IndexVac)

                LaRefVacJaV = IndexVac
            Next i

            ' Slots from NbrDeReq up to 19 are hidden; NbrDeReq above 20 would exceed the arrays.
            For i As Integer = .NbrDeReq To 19 Step 1
                LblPrs(i).Visible = False
                CheckApt(i).Visible = False
            Next i

            ' Space taken by the labels: the BttnAPourv bottom plus 34, plus the label height and
            ' 4 pixels per requirement.
            Hmrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 2 * 17 + ClsGnt.lstGnt(IdGntEC).NbrDeReq * (LblPrs(0).Size.Height + 4)

        End With

        SaisieActive = True

    End Sub
    Public Sub Rafraichir_PanelRes()
        SaisieActive = False
        ' The Polyvac box shows the inverse of CRespect.
        CheckPolyvac.Checked = Not ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_CptJour()
        With ClsAll.LLcPln(ColCellEC, LinCellEC)

            ' Day total in minutes: the task's HTGlobal plus the cell's signed ComptAnn, read
            ' through the cell's own Coll and LLin. For example, 450 and -30 give 420.
            LblCptDurée.Text = MnsEnString(ClsVac.lstVac(ClsAll.LLcPln(.Coll, .LLin).IdTask).HTGlobal + ClsAll.LLcPln(.Coll, .LLin).ComptAnn)
        End With
    End Sub

    ''' <summary>
    ''' Order matters: the span and day count come first. Then CalculCompt_m is rerun for the cell's
    ''' column and each later column up to the first Sunday, whose CptHebdo_T holds the week total
    ''' that is shown.
    ''' </summary>
    Public Sub Rafraichir_HourPanels()
        Dim ColMon As Integer

        Rafraichir_Amplitude()

        Rafraichir_CptJour()

        With ClsAll.LLcPln(ColCellEC, LinCellEC)

            ColMon = .Coll
            ClsAll.CalculCompt_m(ColMon, .LLin, ClsAll.LLcPln(ColMon, .LLin).IdTask)
            ' If the cell is already on a Sunday the loop does not run; otherwise a Sunday column
            ' must exist later in JrsPln.
            Do While ClsAll.JrsPln(ColMon).DayOfWeek <> DayOfWeek.Sunday
                ColMon = ColMon + 1
                ClsAll.CalculCompt_m(ColMon, .LLin, ClsAll.LLcPln(ColMon, .LLin).IdTask)
            Loop

            LblCptHebdo.Text = MnsEnString(ClsAll.CptHebdo_T(ColMon, .LLin))

            If .IdTask <> ClsVac.Id_TouVa Then
                If .DDispo Then
                    ' The consecutive count spans from ConsecEnAmont columns before the cell to
                    ' ConsecEnAval columns after it; for example, Coll 10 with 2 and 1 covers
                    ' columns 8 to 11. Id_TouVa or an unavailable cell shows zero.
                    LblCptCons.Text = MnsEnString(ClsAll.CptConsec_m(.Coll - ClsAll.ConsecEnAmont(.Coll, .LLin), .Coll + ClsAll.ConsecEnAval(.Coll, .LLin), .LLin))
                Else
                    LblCptCons.Text = MnsEnString(0)
                End If
            Else
                LblCptCons.Text = MnsEnString(0)
            End If

        End With

    End Sub
    Public Sub Rafraichir_MaxMinHeb()
        SaisieActive = False
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            ' Weekly min and max are read from the block line only when the cell is linked to one
            ' (IdLin > -1); otherwise the labels keep their previous text.
            If .RefCll.IdLin > -1 Then
                ValMinHeb.Text = MnsEnString(ClsBlp.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin))
                ValMaxHeb.Text = MnsEnString(ClsBlp.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin))
            End If

        End With
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Applies the same span rule as TextAmplitudeVac, split over three labels, and formats the
    ''' start with MhrEnString. Id_TouVa blanks all three labels.
    ''' </summary>
    Public Sub Rafraichir_Amplitude()
        If ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask <> ClsVac.Id_TouVa Then
            Dim UneStcVac As Stc_Vac
            Dim UneStcDat As DateTime
            Dim UnTSpDeb As TimeSpan
            Dim UnTSpDur As TimeSpan

            UneStcVac = ClsVac.lstVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask)

            If UneStcVac.BiPlage Then
                UnTSpDeb = New TimeSpan(0, UneStcVac.Debut(2).hr, UneStcVac.Debut(2).mn, 0)
                UnTSpDur = New TimeSpan(0, UneStcVac.Duree(2).hr, UneStcVac.Duree(2).mn, 0)
                UneStcDat = Today.Add(UnTSpDeb + UnTSpDur)
            Else
                UnTSpDeb = New TimeSpan(0, UneStcVac.Debut(1).hr, UneStcVac.Debut(1).mn, 0)
                UnTSpDur = New TimeSpan(0, UneStcVac.Duree(1).hr, UneStcVac.Duree(1).mn, 0)
                UneStcDat = Today.Add(UnTSpDeb + UnTSpDur)
            End If

            LblDebPla.Text = MhrEnString(UneStcVac.Debut(1))
            Lblà.Text = " - "
            LblFinPla.Text = UneStcDat.ToString("HH") & " " & Lbl_h_Txt & " " & UneStcDat.ToString("mm")
            UneStcVac = Nothing
        Else
            LblDebPla.Text = " "
            Lblà.Text = " "
            LblFinPla.Text = " "
        End If
    End Sub
    ''' <summary>
    ''' Default colour of BttnVac for column iCol. Weekends come first. Inside PreColOtt..DerColOtt,
    ''' an active partial-cycle range PreColRet..DerColRet takes precedence; otherwise columns from
    ''' ColAuj on get the free colours and earlier ones the past colours. Columns outside that range
    ''' get the form colours.
    ''' </summary>
    Private Sub Colorer_BttnParDef(ByVal iCol As Integer, ByVal iLin As Integer)
        With BttnVac
            If ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
            Else
                If iCol >= ClsBlp.PreColOtt And iCol <= ClsBlp.DerColOtt Then
                    If ClsAll.CyclePartiel And (iCol >= ClsAll.PreColRet And iCol <= ClsAll.DerColRet) Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                    Else
                        If iCol >= ClsBlp.ColAuj Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnPass
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnPass
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                End If
            End If
        End With
    End Sub

End Class
