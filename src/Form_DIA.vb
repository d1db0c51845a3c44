''' <summary>
''' Form_DIA is a configurable message dialog. The constructor stores the box type, icon choice,
''' size and position, then calls Construire, which hides every control and shows, places and sizes
''' only the ones the box type needs. Two optional BackgroundWorkers run beside it: one closes the
''' form after a delay in seconds, the other cycles three large image lists so the icon blinks.
''' Actu_dim and Fermer change the text and run Construire again. The buttons set DialogResult and
''' close, and FormClosing saves the location in OBase.DIAPosX/DIAPosY, which the next Construire
''' reuses.
''' </summary>
Public Class Form_DIA


    Dim AttenDeFond As System.ComponentModel.BackgroundWorker   'Faire une attente sans figer l'UI
    Dim ClignotEnFond As System.ComponentModel.BackgroundWorker
    Dim ChronoCligno As System.Diagnostics.Stopwatch            'Vitesse du clignotement
    ''' <summary>
    ''' Number of seconds that AttenDeFond_DoWork waits before the completion handler closes the
    ''' form; it must be set before the wait worker starts.
    ''' </summary>
    Dim TempAttente As Integer
    ''' <summary>
    ''' Compared with the OBase.Box_* values in Construire to choose which buttons, panel and answer
    ''' box are shown.
    ''' </summary>
    Dim TypeBox As Integer
    ''' <summary>
    ''' A negative value means no icon. When a title is present it is offset by NbrIcoDeBase before
    ''' it is used as an image index.
    ''' </summary>
    Dim TypeIcon As Integer
    ''' <summary>
    ''' 1 selects the small image list and 2 the large one; only 2 can start blinking. Any other
    ''' value leaves BttnImage without an ImageList, so Construire places no icon.
    ''' </summary>
    Dim TaillIcon As Integer
    ''' <summary>
    ''' Offset added to TypeIcon when the form has a title, taken from OBase for the chosen icon
    ''' size.
    ''' </summary>
    Dim NbrIcoDeBase As Integer
    ''' <summary>
    ''' Target position. It is set from the constructor arguments or the quarter-of-parent default,
    ''' then replaced by OBase.DIAPosX/DIAPosY when those are set.
    ''' </summary>
    Dim Loc_X As Integer
    Dim Loc_Y As Integer
    Dim Hau_BttnImage As Integer                                'Si option message 2 le bouton image est plus haut
    ''' <summary>
    ''' Extra vertical offset for Message_01 next to a large icon: 10 for size 2, 0 for size 1.
    ''' </summary>
    Dim Marge_BigHau As Integer
    ''' <summary>
    ''' Height added under the icon: 20 when the title is empty and 10 when it is not.
    ''' </summary>
    Dim Hau_TitreVid As Integer
    ''' <summary>
    ''' Set to True before the wait worker starts so that FormClosing knows to cancel it.
    ''' </summary>
    Dim AttentEnCours As Boolean
    Dim ClignotEnCours As Boolean
    Dim SaisieActive As Boolean                                 'Activée lors de l'Evenement
    Public RéponseDIA As String                                 'Relayée aux modules appelants
    ''' <summary>
    ''' Half-period of the blink in milliseconds. The constructor assigns it just after starting the
    ''' worker, so the worker can see 0 for a moment.
    ''' </summary>
    Dim ClignoLaps As Integer                                    'Vitesse du clignotement
    ''' <summary>
    ''' Size last applied by the MoreSol/Stagne layout; a relayout resizes the form only when the
    ''' new size exceeds it in either dimension.
    ''' </summary>
    Dim OldLar As Integer                                       'Pour Liste Modifiable
    Dim OldHau As Integer                                       'Cad Reopen si + grand
    ''' <summary>
    ''' True when the last MoreSol/Stagne layout resized the form.
    ''' </summary>
    Public NewDim As Boolean
    ''' <summary>
    ''' Created on first need and reused on every later Construire call.
    ''' </summary>
    Dim PoliceMess02 As System.Drawing.Font                     'Police italique de Message_02


    ''' <summary>
    ''' Replaces the first message without a new layout, so the form keeps its current size. Only
    ''' spaces are trimmed, not tabs or line breaks.
    ''' </summary>
    Public Sub Actu_Mess1(Mess_01 As String)

        Message_01.Text = Mess_01.Trim(" ")

    End Sub

    ''' <summary>
    ''' Changes the first message and runs the full layout again, so the form size follows the new
    ''' text.
    ''' </summary>
    Public Sub Actu_dim(Mess_01 As String)

        Actu_Mess1(Mess_01)
        Construire()

    End Sub

    ''' <summary>
    ''' Shows the end-of-preparation texts with the Combi icon and lays the form out again. It then
    ''' places the form beside the companion form that matches OBase.CycleHebdo and starts a timed
    ''' close. ModAl chooses whether OBase.ProgressAll or OBase.ProgressYll is cleared.
    ''' </summary>
    Public Sub Fermer(Attente As Integer, ModAl As Boolean)

        Message_01.Text = LBase.Mess_PrepaFin_Txt & vbCrLf & vbCrLf
        Message_02.Text = LBase.Mess_Recherche_Start_Text
        TypeIcon = OBase.Ico_Combi
        Construire()

        'Pour chaque module align sur le cop ou dia appelant / differencions
        If OBase.CycleHebdo = True Then
            If BBase.MorfCop IsNot Nothing Then
                With BBase.MorfCop
                    ' Right of the companion form, 10 px apart, with bottoms aligned. For example,
                    ' a companion at (100,200) sized 300x400 and a dialog 150 high gives
                    ' (410,450).
                    Me.Location = New Point(.Location.X + .Size.Width + 10, .Location.Y + .Size.Height - Me.Size.Height)
                End With
            End If
        Else
            If OBase.FormCop IsNot Nothing Then
                With OBase.FormCop
                    Me.Location = New Point(.Location.X + .Size.Width + 10, .Location.Y + .Size.Height - Me.Size.Height)
                End With
            End If
        End If

        ' TempAttente is written before the worker starts because DoWork reads it. A value of 0
        ' ends the loop at once, so the form closes right away.
        TempAttente = Attente
        Attente_ReadyToGo()
        If ModAl = True Then
            OBase.ProgressAll = Nothing
        Else
            OBase.ProgressYll = Nothing
        End If

    End Sub

    ''' <summary>
    ''' PosX/PosY below 0 ask for a default position. TypIcon below 0 shows no icon. Attente greater
    ''' than 0 closes the form after that many seconds. TaiIcon 2 with one of the listed icons
    ''' starts the blink.
    ''' </summary>
    Public Sub New(ByVal Titr As String,
                   ByVal Mess_01 As String,
                   ByVal Mess_02 As String,
                   ByVal Sign As String,
                   ByVal TypBox As Integer,
                   ByVal TypIcon As Integer,
                   ByVal RépDéf As String,
                   ByVal PosX As Integer,
                   ByVal PosY As Integer,
                   ByVal Attente As Integer,
                   ByVal TaiIcon As Integer)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        OldLar = 0
        OldHau = 0
        TypeBox = TypBox
        TypeIcon = TypIcon
        TaillIcon = TaiIcon
        Hau_BttnImage = 0
        Loc_X = PosX
        Loc_Y = PosY
        ' If either coordinate is negative, both fall back to a quarter of the parent form size.
        ' For example, a parent of 1200x800 gives (300,200).
        If Loc_X < 0 Or Loc_Y < 0 Then  'Pas de set ?
            Loc_X = OBase.FormParent.Width \ 4
            Loc_Y = OBase.FormParent.Height \ 4
        End If

        Me.Text = Titr.Trim(" ")
        Me.Message_01.Text = Mess_01.Trim(" ")
        Me.Message_02.Text = Mess_02.Trim(" ")
        Me.Signe.Text = Sign             'Seulement Supprimé au Load
        Me.Réponse.Text = RépDéf.Trim(" ")

        With Me.BttnImage
            ' Hover and press colours equal the back colour, so the icon button shows no highlight
            ' when touched.
            .FlatAppearance.MouseOverBackColor = Me.BttnImage.BackColor
            .FlatAppearance.MouseDownBackColor = Me.BttnImage.BackColor
            Select Case TaillIcon
                Case 1
                    .Size = New Drawing.Size(57, 47)
                    .ImageList = PetitIconList
                    NbrIcoDeBase = OBase.NbrIco_01
                    ' The icon height is only counted in the form height when an icon is
                    ' requested.
                    If TypIcon > -1 Then
                        Hau_BttnImage = 50
                        Marge_BigHau = 0
                    End If

                Case 2
                    .Size = New Drawing.Size(85, 70)
                    .ImageList = GrosIconList1
                    NbrIcoDeBase = OBase.NbrIco_02
                    If TypIcon > -1 Then
                        Hau_BttnImage = 60
                        Marge_BigHau = 10
                    End If

            End Select
        End With

        ' The layout runs before the location is applied, because Construire can replace
        ' Loc_X/Loc_Y with the position saved at the last closing.
        Construire()

        TempAttente = Attente
        ' The timed close is only started for a positive delay.
        If TempAttente > 0 Then Attente_ReadyToGo()

        ' Only large icons blink, and each listed icon has its own speed. Any other icon stays
        ' still and starts no worker.
        If TaillIcon = 2 Then
            Select Case TypIcon
                Case Is = OBase.Ico_Cerveau
                    Clignotant_ReadyToGo()
                    ClignoLaps = 250

                Case Is = OBase.Ico_Stagne
                    Clignotant_ReadyToGo()
                    ClignoLaps = 180

                Case Is = OBase.Ico_Arrêt
                    Clignotant_ReadyToGo()
                    ClignoLaps = 250

                Case Is = OBase.Ico_Attente
                    Clignotant_ReadyToGo()
                    ClignoLaps = 250

                Case Is = OBase.Ico_Prépa
                    Clignotant_ReadyToGo()
                    ClignoLaps = 150

                Case Is = OBase.Ico_Combi
                    Clignotant_ReadyToGo()
                    ClignoLaps = 200

                Case Is = OBase.Ico_NoFound
                    Clignotant_ReadyToGo()
                    ClignoLaps = 130

                Case Is = OBase.Ico_Affichage
                    Clignotant_ReadyToGo()
                    ClignoLaps = 100

                Case Is = OBase.Ico_Admin
                    Clignotant_ReadyToGo()
                    ClignoLaps = 250
            End Select
        End If
        ' Construire only updates Loc_X/Loc_Y, so the position takes effect only here, at
        ' construction.
        Location = New Point(Loc_X, Loc_Y)
    End Sub

    Sub AttenDeFond_Close()

        ' Clearing AttentEnCours stops FormClosing from calling this again.
        AttenDeFond.CancelAsync()
        AttenDeFond.Dispose()
        AttentEnCours = False

    End Sub

    Sub ClignotEnFond_Close()

        ' Clearing ClignotEnCours is what ends the loop in ClignotEnFond_DoWork, because that loop
        ' tests this flag and not CancellationPending.
        ClignotEnFond.CancelAsync()
        ClignotEnFond.Dispose()
        ClignotEnCours = False

    End Sub

    Private Sub AttenDeFond_RunWorkerCompleted(ByVal sender As Object,
                                               ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The flag is cleared before Close so that the FormClosing this triggers does not try to
        ' cancel the worker that has just finished.
        AttentEnCours = False
        Me.Close()
    End Sub

    Private Sub ClignotEnFond_RunWorkerCompleted(ByVal sender As Object,
                                                 ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' The blink loop only ends when ClignotEnCours is cleared. The stopwatch is then stopped
        ' and the form closed.
        ChronoCligno.Stop()
        ClignotEnCours = False
        Me.Close()

    End Sub


    ''' <summary>
    ''' Spins until TempAttente seconds have passed since the start. For example, TempAttente 3
    ''' starting at 10:00:00 leaves the loop at 10:00:03 or later, and RunWorkerCompleted then
    ''' closes the form.
    ''' </summary>
    Private Sub AttenDeFond_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim DeLHeure As DateTime
        DeLHeure = DateTime.Now                                                                         'Start chrono
        Do While DateTime.Compare(Date.Now, DeLHeure.AddSeconds(TempAttente)) < 0                       '< si déjà passé
        Loop

    End Sub

    Private Sub ClignotEnFond_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim Index As Integer
        Dim Flach2 As Boolean
        Dim Binnn As Boolean

        ' The stopwatch is created on the worker thread. The completion handler stops it later.
        ChronoCligno = Stopwatch.StartNew                                               'Update // Ent et Sort
        Index = 0
        Do While ClignotEnCours = True

            Try
                ' If ClignoLaps is still 0, the division throws, and the empty Catch lets the loop
                ' keep going until the constructor sets it. Flach2 is True in odd periods. With
                ' 250 ms: at 600 ms, 600\250=2, so it is False; at 800 ms, 3, so it is True.
                If ChronoCligno.ElapsedMilliseconds > ClignoLaps Then                   'Eviter Overflow 
                    Flach2 = (ChronoCligno.ElapsedMilliseconds \ ClignoLaps) Mod 2 <> 0
                End If

            Catch ex As Exception

            End Try

            ' Binnn detects the change from off to on, so the image advances once per full
            ' 2*ClignoLaps cycle and not on every loop pass.
            If Flach2 = True Then
                If Binnn = True Then
                    Index = Index + 1
                    ' Index starts at 0, so the states run 1, 2, 0, 1… and the lists follow as
                    ' GrosIconList2, 3, 1, 2…
                    Dim Etat As Integer = Index Mod 3
                    ' The ImageList swap is posted to the UI thread with BeginInvoke. It is
                    ' skipped until the window handle exists. Etat is a new local on each pass, so
                    ' each lambda keeps its own value.
                    If Me.IsHandleCreated Then
                        Me.BeginInvoke(New MethodInvoker(Sub()
                                                             Select Case Etat                       '3 états pour le clignotement
                                                                 Case 0
                                                                     Me.BttnImage.ImageList = Me.GrosIconList1
                                                                 Case 1
                                                                     Me.BttnImage.ImageList = Me.GrosIconList2
                                                                 Case 2
                                                                     Me.BttnImage.ImageList = Me.GrosIconList3
                                                             End Select
                                                         End Sub))
                    End If
                    Binnn = False
                End If
            Else
                Binnn = True                                                            'OffOn 

            End If

            ' The stopwatch is restarted every 100 s to keep the elapsed value small.
            If ChronoCligno.ElapsedMilliseconds > 100000 Then
                ChronoCligno.Restart()
            End If
        Loop

    End Sub

    '////// PUBLIC                                                       
    Public Sub Attente_ReadyToGo()
        'Parano / déjà utiliser
        AttenDeFond = New System.ComponentModel.BackgroundWorker
        ' A new worker is made on each call, and its handlers are wired before RunWorkerAsync. The
        ' flag is set first so FormClosing can find the running worker.
        AddHandler AttenDeFond.RunWorkerCompleted, AddressOf AttenDeFond_RunWorkerCompleted
        AddHandler AttenDeFond.DoWork, AddressOf AttenDeFond_DoWork
        AttenDeFond.WorkerSupportsCancellation = True
        AttentEnCours = True
        AttenDeFond.RunWorkerAsync()
    End Sub

    Public Sub Clignotant_ReadyToGo()
        'Parano / déjà utiliser
        ClignotEnFond = New System.ComponentModel.BackgroundWorker
        ' Same pattern as the wait worker. ClignoLaps is assigned by the caller after this
        ' returns.
        AddHandler ClignotEnFond.RunWorkerCompleted, AddressOf ClignotEnFond_RunWorkerCompleted
        AddHandler ClignotEnFond.DoWork, AddressOf ClignotEnFond_DoWork
        ClignotEnFond.WorkerSupportsCancellation = True
        ClignotEnCours = True
        ClignotEnFond.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Recomputes the whole layout. Every control is hidden first, then the icon and messages are
    ''' placed, then the buttons for TypeBox are placed. Width and height are built up in
    ''' LMessage_01 and HMessage_01, and the form is fixed to that size by setting Minimum and
    ''' Maximum to the same value.
    ''' </summary>
    Public Sub Construire()

        Dim MargeExtérieure As Integer = 20
        Dim Largeur As Integer
        Dim Hauteur As Integer
        Dim HmFox As Integer
        Dim HMessage_01 As Integer
        Dim LMessage_01 As Integer
        Dim LMessage_02 As Integer
        Dim LPanel As Integer
        Dim RepX As Integer
        Dim RepY As Integer

        ' Box_NOk has no button area, so no room is kept for it.
        If TypeBox = OBase.Box_NOk Then 'Calculer La Hauteur de la Box
            HmFox = 0
        Else
            HmFox = 60                   'Margin entre texte et BttnOk - Le la Hauteur du Panel
        End If

        ' Hiding everything first lets each branch below show only what it needs, and it also
        ' clears what a previous call showed.
        For Each ControlP In Me.Controls
            ControlP.visible = False                     'Rien masquer / afficher / ajouter
        Next

        For Each Control In PanelBas.Controls
            Control.visible = False
        Next

        'Mettre en place si Txt modifier au load
        BttnOk.Text = "Ok"
        ' Captions are reset on every call because the Oui/Non branch replaces them.
        BttnCan.Text = LBase.COMForm_BttnAnnul_Txt
        BttnPanelOui.Text = "Ok"
        BttnPanelNon.Text = LBase.COMForm_BttnAnnul_Txt

        ' Position entrée issue de module
        If (OBase.DIAPosX > -1 And OBase.DIAPosY > -1) Then
            ' A position saved at the last closing overrides the constructor position for the next
            ' dialog.
            Loc_X = OBase.DIAPosX
            Loc_Y = OBase.DIAPosY
        End If

        'Positionner l'Image /  Juste si Enregistrer une Image / NB Un Texte Trop Long Influence la Lar
        If Not BttnImage.ImageList Is Nothing Then
            ' An empty title gives a white form, and the raw TypeIcon is used as the index with no
            ' offset. The appended space makes the title non-empty, so a second Construire call
            ' takes the titled branch and its offset.
            If String.IsNullOrEmpty(Me.Text) Then 'Si Pas de Titre
                Me.BackColor = Color.White
                Me.Text = Me.Text & " "           'Pour distinguer de l'absence d'icone
                Hau_TitreVid = MargeExtérieure                       'Marge sous lImage si Titre
                If TypeIcon > -1 Then
                    ' An index outside the list falls back to image 0.
                    If TypeIcon < BttnImage.ImageList.Images.Count Then     'Pour Fenetre Résumé Fonctionne
                        Me.BttnImage.ImageIndex = TypeIcon  'Si une icone choisi et pas dans la liste
                    Else
                        Me.BttnImage.ImageIndex = 0
                    End If
                    Me.BttnImage.Location = New Point(15, 10)                         'Margin commune verticale
                    Me.BttnImage.Visible = True
                End If
                Me.Réponse.BackColor = Color.OldLace
            Else
                Hau_TitreVid = 10                                         'Marge sous lImage si Pas de Titre
                If TypeIcon > -1 Then
                    ' For example, NbrIcoDeBase 5 and TypeIcon 2 give image 7 if the list has more
                    ' than 7 images; otherwise image 0 is used.
                    If TypeIcon + NbrIcoDeBase < BttnImage.ImageList.Images.Count Then   'Normal Titre
                        Me.BttnImage.ImageIndex = TypeIcon + NbrIcoDeBase
                    Else
                        Me.BttnImage.ImageIndex = 0
                    End If
                    Me.BttnImage.Location = New Point(15, MargeExtérieure)                         'Margin commune verticale
                    Me.BttnImage.Visible = True
                End If
                Me.Réponse.BackColor = Color.White
            End If
        End If

        ' Left edge of the text column: the icon's right edge plus 15. For example, a large icon
        ' at x 15 and 85 wide gives 115.
        LPanel = BttnImage.Location.X + BttnImage.Size.Width + 15
        LMessage_02 = LPanel
        ' With only one message, the width and height come from Message_01 alone.
        If String.IsNullOrEmpty(Message_02.Text) Then 'Positionner les messages Paramétrer Layout

            Message_01.Location = New Point(LPanel, BttnImage.Location.Y + 15 + Marge_BigHau)
            LMessage_01 = Message_01.Location.X + Message_01.Size.Width + MargeExtérieure + 20
            ' The form height adds the message bottom, the button area, the icon height and the
            ' margin that depends on the title.
            HMessage_01 = Message_01.Location.Y + Message_01.Size.Height + HmFox + Hau_BttnImage + Hau_TitreVid
            RepY = Message_01.Location.Y + Message_01.Size.Height + 40
            Message_02.Visible = False 'Plus simple que  Me ? Avec 2 Options enregistrer
        Else
            ' The italic font is used for the two record icons and for every large icon.
            If TypeIcon = OBase.Ico_EnregistrAll Or TypeIcon = OBase.Ico_EnregistrYll Or TaillIcon = 2 Then   'Pour difference avec option Normale
                If PoliceMess02 Is Nothing Then
                    PoliceMess02 = New System.Drawing.Font("Mongolian Baiti", 12, System.Drawing.FontStyle.Italic)
                End If
                Message_02.Font = PoliceMess02
            End If

            '            Titre Play                    '   
            '      Icone          Message 01           '
            '           Message 02

            Message_01.Location = New Point(LPanel, BttnImage.Location.Y + 10 + Marge_BigHau)
            If Not String.IsNullOrEmpty(Signe.Text) Then               'avec Possibilité d'Affiche un Signe
                ' When a sign is set, Message_02 is indented by 35 px and the sign is drawn just
                ' left of it and slightly higher.
                Message_02.Location = New Point(Message_01.Location.X + 35, Message_01.Location.Y + Message_01.Size.Height + 35)
                Signe.Location = New Point(Message_01.Location.X, Message_02.Location.Y - 8)
                Signe.Visible = True
            Else
                Message_02.Location = New Point(LMessage_02, Message_01.Location.Y + Message_01.Size.Height + 35)
            End If
            ' RepX is the right edge of the wider of the two messages, and it drives the form
            ' width.
            RepX = Message_01.Location.X + Message_01.Size.Width
            If Message_02.Location.X + Message_02.Size.Width > RepX Then
                RepX = Message_02.Location.X + Message_02.Size.Width
            End If

            LMessage_01 = RepX + MargeExtérieure + 20                                   'Pour BttnOK - ( si plus longs que x )+ PanelBas
            HMessage_01 = Message_02.Location.Y + Message_02.Size.Height + HmFox + Hau_BttnImage + Hau_TitreVid
            RepY = Message_02.Location.Y + Message_02.Size.Height + 20
            Message_02.Visible = True
        End If
        Message_01.Visible = True
        'Dimensionner et Positionner les Boutons
        Select Case TypeBox
            ' Box_NOk hides the bottom panel, so the form is only as large as the text.
            Case Is = OBase.Box_NOk
                PanelBas.Visible = False
                Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)

            Case Is = OBase.Box_Ok
                PanelBas.Visible = True
                BttnPanelOui.Visible = True
                Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)
                ' The panel is placed 86 px above the computed bottom edge, and its buttons sit at
                ' y 12 inside it.
                PanelBas.Location = New Point(0, HMessage_01 - 86)
                BttnPanelOui.Location = New Point(LMessage_01 - BttnPanelOui.Size.Width + MargeExtérieure - 50, 12)
                BttnPanelOui.Select()

            Case Is = OBase.Box_Rep_OkCancel
                BttnPanelNon.Text = LBase.COMForm_BttnAnnul_Txt
                PanelBas.Visible = True
                BttnPanelOui.Visible = True
                BttnPanelNon.Visible = True
                ' The form is widened when both buttons and their margins would not fit next to
                ' the text.
                If BttnPanelOui.Size.Width + BttnPanelNon.Size.Width + MargeExtérieure + 40 > LMessage_01 Then
                    LMessage_01 = BttnPanelOui.Size.Width + BttnPanelNon.Size.Width + MargeExtérieure + 40

                End If
                Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)
                PanelBas.Location = New Point(0, HMessage_01 - 86)
                ' Non is aligned to the right and Oui sits 10 px to its left. Non has the focus,
                ' so Enter picks it.
                BttnPanelNon.Location = New Point(LMessage_01 - BttnPanelNon.Size.Width - 30, 12)
                BttnPanelOui.Location = New Point(BttnPanelNon.Location.X - BttnPanelOui.Size.Width - 10, BttnPanelNon.Location.Y)
                BttnPanelNon.Select()

            Case Is = OBase.Box_Rep_OuiNon
                BttnPanelOui.Text = LBase.COMForm_BttnOui_Txt
                BttnPanelNon.Text = LBase.COMForm_BttnNon_Txt
                PanelBas.Visible = True
                BttnPanelOui.Visible = True
                BttnPanelNon.Visible = True
                If BttnPanelOui.Size.Width + BttnPanelNon.Size.Width + MargeExtérieure + 40 > LMessage_01 Then
                    LMessage_01 = BttnPanelOui.Size.Width + BttnPanelNon.Size.Width + MargeExtérieure + 40
                End If
                Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)
                PanelBas.Location = New Point(0, HMessage_01 - 86)
                BttnPanelNon.Location = New Point(LMessage_01 - BttnPanelNon.Size.Width - 30, 12)
                BttnPanelOui.Location = New Point(BttnPanelNon.Location.X - BttnPanelOui.Size.Width - 10, BttnPanelNon.Location.Y)
                BttnPanelNon.Select()


            ' The answer box is 280x20 under the messages. If the text is wide enough, the buttons
            ' are aligned to the right on the answer box's row. Otherwise they go right after the
            ' box, and the form grows to fit them.
            Case Is = OBase.Box_Rep_String
                Réponse.Size = New Drawing.Size(280, 20)
                Réponse.Location = New Point(LPanel, RepY)
                If Réponse.Location.X + Réponse.Size.Width + MargeExtérieure + 20 < LMessage_01 Then
                    BttnCan.Location = New Point(LMessage_01 - BttnCan.Size.Width - 60, Réponse.Location.Y - 5)
                    BttnOk.Location = New Point(BttnCan.Location.X - BttnOk.Size.Width - 10, BttnCan.Location.Y)
                    ' The right-aligned buttons are kept only when Ok stays clear of the answer
                    ' box; otherwise they move next to the box.
                    If BttnOk.Location.X + 20 > Réponse.Location.X + Réponse.Size.Width + MargeExtérieure Then
                        LMessage_01 = LMessage_01 + MargeExtérieure - 20
                    Else
                        BttnOk.Location = New Point(Réponse.Location.X + Réponse.Size.Width + 20, Réponse.Location.Y - 5)
                        BttnCan.Location = New Point(BttnOk.Location.X + BttnOk.Size.Width + 10, BttnOk.Location.Y)
                        LMessage_01 = BttnCan.Location.X + BttnCan.Size.Width + MargeExtérieure + 10
                    End If
                Else
                    ' When the answer box is wider than the text, Ok goes right of the box and
                    ' Cancel goes above it, at the level of Message_01.
                    BttnOk.Location = New Point(Réponse.Location.X + Réponse.Size.Width + 20, Réponse.Location.Y - 5)
                    BttnCan.Location = New Point(BttnOk.Location.X, Message_01.Location.Y - 5)
                    LMessage_01 = BttnCan.Location.X + BttnCan.Size.Width + MargeExtérieure + 10
                End If

                ' The height comes from the bottom of Ok plus 64.
                HMessage_01 = BttnOk.Location.Y + BttnOk.Size.Height + 64
                If Not String.IsNullOrEmpty(Message_02.Text) Then   'Si option message 2 le bouton image est plus haut
                    ' The second message sits 10 px higher here (25 instead of 35) to leave room
                    ' for the answer box.
                    Message_02.Location = New Point(LMessage_02, Message_01.Location.Y + Message_01.Size.Height + 25)
                End If
                Réponse.Visible = True
                BttnOk.Visible = True
                BttnCan.Visible = True
                Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)
                BttnOk.Select()

            ' Same placement as the string box, but with a shorter answer box, and the form is
            ' only resized when it needs more room.
            Case Is = OBase.Box_Rep_MoreSol, OBase.Box_Rep_Stagne
                If TypeBox = OBase.Box_Rep_MoreSol Then
                    Réponse.Size = New Drawing.Size(150, 25)
                Else
                    Réponse.Size = New Drawing.Size(100, 25)
                End If
                Réponse.Location = New Point(LPanel + 5, RepY)
                If Réponse.Location.X + Réponse.Size.Width + MargeExtérieure + 20 < LMessage_01 Then
                    BttnCan.Location = New Point(LMessage_01 - BttnCan.Size.Width - 60, Réponse.Location.Y - 5)
                    BttnOk.Location = New Point(BttnCan.Location.X - BttnOk.Size.Width - 10, BttnCan.Location.Y)
                    If BttnOk.Location.X + 20 > Réponse.Location.X + Réponse.Size.Width + MargeExtérieure Then
                        LMessage_01 = LMessage_01 + MargeExtérieure - 20
                    Else
                        BttnOk.Location = New Point(Réponse.Location.X + Réponse.Size.Width + 20, Réponse.Location.Y - 5)
                        BttnCan.Location = New Point(BttnOk.Location.X + BttnOk.Size.Width + 10, BttnOk.Location.Y)
                        LMessage_01 = BttnCan.Location.X + BttnCan.Size.Width + MargeExtérieure + 10
                    End If
                Else
                    BttnOk.Location = New Point(Réponse.Location.X + Réponse.Size.Width + MargeExtérieure - 20, Réponse.Location.Y - 5)
                    BttnCan.Location = New Point(BttnOk.Location.X, Message_01.Location.Y - 5)
                    LMessage_01 = BttnCan.Location.X + BttnCan.Size.Width + MargeExtérieure + 10
                End If

                HMessage_01 = BttnOk.Location.Y + BttnOk.Size.Height + 64
                Réponse.Visible = True
                BttnOk.Visible = True
                BttnCan.Visible = True
                ' The form is resized when either dimension exceeds the last one applied. For
                ' example, after 400x200, a new 380x220 is applied because 220 > 200, and it then
                ' becomes the reference.
                If OldHau < HMessage_01 Or OldLar < LMessage_01 Then
                    NewDim = True
                    Me.Size = New Drawing.Size(LMessage_01, HMessage_01)
                    Me.MaximumSize = New Drawing.Size(LMessage_01, HMessage_01)
                    Me.MinimumSize = New Drawing.Size(LMessage_01, HMessage_01)
                    OldLar = LMessage_01
                    OldHau = HMessage_01
                Else
                    NewDim = False
                End If
                BttnOk.Select()

        End Select
    End Sub

    Private Sub BttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnOk.Click

        ' Only this button copies the answer into RéponseDIA, trimmed of spaces. Cancel leaves it
        ' unchanged.
        DialogResult = DialogResult.OK
        RéponseDIA = Réponse.Text.Trim(" ")
        Me.Close()

    End Sub

    Private Sub BttnCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnCan.Click

        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub BttnPanelOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnPanelOui.Click

        DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BttnPanelCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnPanelNon.Click

        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub


    ''' <summary>
    ''' The position saved here is reused by the next Construire. Any running worker is stopped, and
    ''' clearing ClignotEnCours ends the blink loop.
    ''' </summary>
    Private Sub Form_DIA_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OBase.DIAPosX = Me.Location.X
        OBase.DIAPosY = Me.Location.Y
        If AttentEnCours = True Then AttenDeFond_Close()
        If ClignotEnCours = True Then ClignotEnFond_Close()

    End Sub

End Class
