' Shows paged help and contract pictures in a fixed-size, scrollable window, in one of seven
' interface languages chosen by My.Settings.ChoixLangue. A per-language routine fills two lookup
' arrays and the topic combo. Corresp_Index turns a slot number into a topic number, and
' Nbr_Images turns that topic number into a page count. Voir_Contrat, Voir_Aide and the combo
' handler each pick a slot, reset the page to 1 and call Saisir_Image. Saisir_Image writes the
' page label and hands off to a per-language routine that assigns the matching embedded resource
' image. The previous and next buttons cycle Num_Image within the page count, SaisieActive blocks
' image loading while the combo is being refilled, and Rafraichir_Index must have run before any
' page is shown.
Imports System.Globalization.DateTimeFormatInfo
''' <summary>
''' One instance serves both the contract view and the help view. Which one is on screen depends
''' only on which public method ran last, because both views share the same slot, page and table
''' fields.
''' </summary>
Public Class Form_AID
    ''' <summary>
    ''' Corresp_Index maps a slot to a topic number: slot 0 is the contract view and slots 1 to 20
    ''' are the combo entries. Nbr_Images is indexed by the topic number, not by the slot, and holds
    ''' that topic's page count. Both arrays have 101 elements (0 to 100), and unset elements stay
    ''' 0. No_Index is the current slot and Num_Image is the 1-based page on screen.
    ''' </summary>
    Dim Corresp_Index(100), No_Index, Nbr_Images(100), Num_Image As Integer
    ''' <summary>
    ''' While this is False, every Saisir_ImagIn routine skips its image assignment.
    ''' Rafraichir_Index clears it around the combo refill and sets it again before loading a page;
    ''' it starts False until the first refresh.
    ''' </summary>
    Dim SaisieActive As Boolean

    ''' <summary>
    ''' Shows the contract pages. It uses slot 0, which every language table maps to topic 0 with
    ''' two pages, hides the index combo and its label, and places the window a quarter of the way
    ''' across the parent.
    ''' </summary>
    Public Sub Voir_Contrat()
        Dim largeur, hauteur As Integer

        ' The height leaves 67 pixels of the parent's height free, and the width keeps a 3:4
        ' portrait ratio. For a 1000-pixel-tall parent this gives 933 high and 933 × 0.75 =
        ' 699.75, which the Integer assignment rounds to 700 wide.
        hauteur = OBase.FormParent.Size.Height - 67
        largeur = hauteur * 0.75
        ' Size, MaximumSize and MinimumSize all get the same value, so the user cannot resize the
        ' window.
        Me.Size = New Size(largeur, hauteur)
        Me.MaximumSize = New Size(largeur, hauteur)
        Me.MinimumSize = New Size(largeur, hauteur)
        ' The scroll area is 20 pixels narrower and 67 pixels shorter than the window; with the
        ' 700 × 933 example it becomes 680 × 866. AutoScroll then lets the user scroll the picture
        ' when it is larger than the client area.
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Me.AutoScroll = True
        ' Integer division puts the left edge at a quarter of the parent's width, so a 1600-wide
        ' parent gives x = 400, with the top edge at y = 0.
        Me.Location = New Point(OBase.FormParent.Size.Width \ 4, 0)
        ' The picture starts 5 pixels below the bottom of the TS_AID toolbar, so the toolbar never
        ' covers it.
        Me.PicturBoxAID.Location = New System.Drawing.Point(0, TS_AID.Location.Y + TS_AID.Size.Height + 5)
        ' The picture spans the full window width and is 50 pixels taller than the space left
        ' under the toolbar. With a 933-high window and a 25-high toolbar that is 933 − 30 + 50 =
        ' 953.
        Me.PicturBoxAID.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height - (TS_AID.Size.Height + 5) + 50)
        ' These three assignments build Bottom Or Left Or Right. Top is not included, so when the
        ' form changes size the box keeps its height and holds its distance from the bottom edge.
        PicturBoxAID.Anchor = AnchorStyles.Bottom
        PicturBoxAID.Anchor = PicturBoxAID.Anchor Or AnchorStyles.Left
        PicturBoxAID.Anchor = PicturBoxAID.Anchor Or AnchorStyles.Right
        ' The contract view has no topic list and no TSSB_Aide button, so all three are hidden
        ' here; Voir_Aide shows them again.
        TSLbl_Index.Visible = False
        TSCombo_Index.Visible = False
        TSSB_Aide.Visible = False
        ' The window becomes visible before the page is chosen; the picture is filled by the
        ' Saisir_Image call at the end.
        Me.Visible = True

        ' Slot 0 selects topic 0. The page counter restarts at 1 so the next and previous buttons
        ' count from the first page.
        No_Index = 0
        Num_Image = 1
        ' The paging controls appear only for topics with more than one page. Topic 0 has 2 in
        ' every language table, so they show here. This reads Nbr_Images, which the constructor
        ' fills through Rafraichir_Index before this method can run.
        TS_BttnPréc.Visible = Nbr_Images(Corresp_Index(0)) > 1
        ' The next button and the page label copy the previous button's visibility, so all three
        ' appear or hide together.
        TS_BttnSuiv.Visible = TS_BttnPréc.Visible
        TSLbl_NoPage.Visible = TS_BttnPréc.Visible
        ' Loads page 1. Num_Image already holds 1, so the first next click moves to page 2.
        Saisir_Image(1)

    End Sub

    ''' <summary>
    ''' Runs when the user picks a topic. Combo position p selects slot p + 1, because slot 0 is
    ''' kept for the contract view. For example, position 0 gives slot 1, which every table maps to
    ''' topic 5 with four pages.
    ''' </summary>
    Private Sub TSCombo_Index_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSCombo_Index.SelectedIndexChanged
        No_Index = Me.TSCombo_Index.SelectedIndex + 1
        ' A newly chosen topic always starts on its first page, whatever page the previous topic
        ' was showing.
        Num_Image = 1
        ' The buttons and page label show only when the new topic has more than one page. Picking
        ' a one-page topic such as topic 8 hides them, so the user cannot page past its only
        ' picture.
        TS_BttnPréc.Visible = Nbr_Images(Corresp_Index(No_Index)) > 1
        TS_BttnSuiv.Visible = TS_BttnPréc.Visible
        TSLbl_NoPage.Visible = TS_BttnPréc.Visible
        ' If this event fires while Rafraichir_Index has SaisieActive set to False, Saisir_Image
        ' still rewrites the page label but leaves the picture unchanged.
        Saisir_Image(1)
    End Sub

    ''' <summary>
    ''' Opens the help view on a given slot, shows the topic combo and places the window against the
    ''' right edge of the parent. Index is used directly as a slot into Corresp_Index: slots 0 to 20
    ''' are filled by the language tables, and slots 21 to 100 hold 0 and so show topic 0. Values
    ''' outside 0 to 100 raise IndexOutOfRangeException. The combo's displayed entry is not changed
    ''' to match Index.
    ''' </summary>
    Public Sub Voir_Aide(Index As Integer)
        Dim largeur, hauteur As Integer

        ' Same sizing as Voir_Contrat: the parent height minus 67, with a width of three quarters
        ' of that, fixed by equal minimum and maximum sizes.
        hauteur = OBase.FormParent.Size.Height - 67
        largeur = hauteur * 0.75
        Me.Size = New Size(largeur, hauteur)
        Me.MaximumSize = New Size(largeur, hauteur)
        Me.MinimumSize = New Size(largeur, hauteur)
        ' Scroll area and AutoScroll match the contract view, so both views scroll the same
        ' picture layout.
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Me.AutoScroll = True
        ' Right-aligned with a 20-pixel margin: a 1600-wide parent and a 700-wide window give x =
        ' 880. TS_CaleDroit docks with the same formula.
        Me.Location = New Point(OBase.FormParent.Size.Width - Me.Width - 20, 0)
        ' Picture placement and size repeat the contract view: 5 pixels under the toolbar, full
        ' width, 50 pixels taller than the remaining height.
        Me.PicturBoxAID.Location = New System.Drawing.Point(0, TS_AID.Location.Y + TS_AID.Size.Height + 5)
        Me.PicturBoxAID.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height - (TS_AID.Size.Height + 5) + 50)
        ' The combined anchor is again Bottom, Left and Right without Top.
        PicturBoxAID.Anchor = AnchorStyles.Bottom
        PicturBoxAID.Anchor = PicturBoxAID.Anchor Or AnchorStyles.Left
        PicturBoxAID.Anchor = PicturBoxAID.Anchor Or AnchorStyles.Right
        ' Unlike the contract view, the help view shows the topic combo, its label and the
        ' TSSB_Aide button.
        TSLbl_Index.Visible = True
        TSCombo_Index.Visible = True
        TSSB_Aide.Visible = True
        Me.Visible = True

        ' Index goes straight into No_Index. For example, Index = 3 is the slot that maps to topic
        ' 7, which has five pages.
        No_Index = Index
        Num_Image = 1
        ' This reads the Index argument instead of No_Index, but both hold the same value after
        ' the assignment above.
        TS_BttnPréc.Visible = Nbr_Images(Corresp_Index(Index)) > 1
        TS_BttnSuiv.Visible = TS_BttnPréc.Visible
        TSLbl_NoPage.Visible = TS_BttnPréc.Visible
        ' Shows the first page of the chosen topic; Num_Image was reset to match.
        Saisir_Image(1)

    End Sub
    ''' <summary>
    ''' Fills the French lookup tables and combo labels. Each block pairs a slot with a topic in
    ''' Corresp_Index and a page count in Nbr_Images, then usually adds a label. Because the combo
    ''' handler maps position p to slot p + 1, the label added in one block selects the next block's
    ''' slot. Slot 0 is reached only through Voir_Contrat.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_FR()
        ' Slot 0 is the contract view's topic 0, with two pages, matching the two page cases for
        ' topic 0 in Saisir_ImagIn_FR.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        ' The label text is rewritten on each refresh, so switching language also switches this
        ' caption.
        TSLbl_Index.Text = "Index"
        ' Clearing first makes repeated calls replace the list instead of appending a second copy
        ' of it.
        TSCombo_Index.Items.Clear()
        ' Combo position 0; choosing it sets No_Index to 1, which the next block maps to topic 5.
        TSCombo_Index.Items.Add("  Commencer une session")

        ' Topic numbers are not contiguous (5 to 15, then 18, 19, 20, 22, 25, 27, 30, 40, 50).
        ' Nbr_Images is indexed by these topic numbers, so its elements for unused topics stay 0.
        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Exemple de session")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Recherche de solutions")

        ' Topic 7 has five pages, matching the five page cases for topic 7 in Saisir_ImagIn_FR.
        ' The count here and the cases there have to agree. A higher count makes the next button
        ' reach pages that keep the old picture, and a lower one makes it wrap before the last
        ' picture.
        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Le mode Express")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Complément")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  Module TÂCHES")

        ' Topic 10 is the other five-page topic; its label is the one added after this block, at
        ' combo position 6.
        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  Module MISSIONS")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  Module PERSONNEL")

        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  Module CELLULE")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  Module EQUIPE")

        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  Module OBJECTIFS")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Distribution des tâches")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Quotas de tâches")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Placer une tâche")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  Placer une indisponibilité")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Sélectionner une zone")

        ' Slot 16 maps to topic 25, which Saisir_ImagIn_FR serves with a single picture whose
        ' resource name has no page suffix.
        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Planification du personnel")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  Le Modèle")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Modifier l'affichage")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        ' F.A.Q is position 19, so choosing it sets No_Index to 20, which the block below maps to
        ' topic 50.
        TSCombo_Index.Items.Add("  F.A.Q")

        ' Last slot. It has no label of its own, since the F.A.Q entry above is the one that
        ' reaches it.
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1

    End Sub

    ''' <summary>
    ''' English version of the same tables. Every Corresp_Index and Nbr_Images value matches the
    ''' French routine and only the label texts differ, so a topic or page-count change must be
    ''' repeated in all seven routines.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_EN()
        ' As in every language, slot 0 is topic 0 with two pages, reached only through
        ' Voir_Contrat.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "Index"
        ' Emptied before refilling, so calling Rafraichir_Index twice leaves 20 entries, not 40.
        TSCombo_Index.Items.Clear()
        ' Position 0 here selects slot 1 through the combo handler, the same as the French list.
        TSCombo_Index.Items.Add("  Start a session")

        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Example of session")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Search for solutions")

        ' Topic 7 again has five pages; the English page routine has cases 1 to 5 for it.
        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Express mode")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Complement")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  TASKS module")

        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  MISSIONS module")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  PERSONNEL module")

        ' Slot 8 maps to topic 12 with three pages, matching Saisir_ImagIn_EN's three cases for
        ' topic 12.
        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  CELL module")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  TEAM module")

        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  OBJECTIVES module")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Distribution of tasks")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Task quotas")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Placing a task")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  Placing an unavailability")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Select a zone")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Personnel planning")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  The model")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Change display")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  F.A.Q")

        ' The final slot is reached through the "F.A.Q" label added in the previous block.
        Corresp_Index(20) = 50

        Nbr_Images(50) = 1
    End Sub

    ''' <summary>
    ''' Spanish version; the numbers written are identical to the French and English tables, and
    ''' only the labels and the "Índice" caption change.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_ES()
        ' Topic 0 keeps two pages, so the contract view shows its paging buttons in Spanish too.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "Índice"
        ' The list is rebuilt from empty, so no entries from a previous language remain.
        TSCombo_Index.Items.Clear()
        TSCombo_Index.Items.Add("  Iniciar una sesión")

        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Ejemplo de sesión")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Búsqueda de soluciones")

        ' Slot 3, topic 7, five pages: the page counter wraps from 5 back to 1 for this topic.
        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  El modo Expreso")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Complemento")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  Módulo TAREAS")

        ' Slot 6 is topic 10, the second five-page topic.
        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  Módulo MISIONES")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  Módulo PERSONAL")

        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  Módulo CELDA")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  Módulo EQUIPO")

        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  Módulo OBJETIVOS")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Distribución de tareas")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Cuotas de tareas")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Colocar una tarea")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  Colocar una indisponibilidad")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Seleccionar una zona")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Planificación del personal")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  El Modelo")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Cambiar visualización")

        ' Slot 19 is topic 40, one picture; its label is "Preguntas frecuentes", added on the next
        ' line at position 19, which selects slot 20.
        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  Preguntas frecuentes")

        ' Slot 20 maps to topic 50 and is reached from the last combo entry.
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1

    End Sub

    ''' <summary>
    ''' German version; same slots, topics and page counts as the other languages, with German
    ''' labels.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_DE()
        ' Slot 0, used only by the contract view, maps to topic 0 with two pages.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "Index"
        ' Clearing prevents the German labels from being added after the previous language's
        ' entries.
        TSCombo_Index.Items.Clear()
        TSCombo_Index.Items.Add("  Starten Sie eine Sitzung")

        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Sitzungbeispiel")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Suche nach Lösungen")

        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Der Express-Modus")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Komplement")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  AUFGABEN Modul")

        ' Slot 6 maps to topic 10, whose five pages match the five cases in Saisir_ImagIn_DE.
        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  MISSIONEN Modul")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  PERSONAL Modul")

        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  CELL Modul")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  MANNSCHAFT Modul")

        ' Slot 10 maps to topic 14 with two pages, so the paging buttons appear for the entry that
        ' selects it.
        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  ZIELE Modul")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Aufgabenverteilung")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Aufgabenquoten")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Eine Aufgabe platzieren")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  Einen Ruhetag platzieren")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Auswählen einer Zone")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Personalplanung")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  Das Model")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Anzeige ändern")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  Häufig gestellte Fragen")

        ' The last slot, topic 50, is reached through the "Häufig gestellte Fragen" entry.
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1
    End Sub

    ''' <summary>
    ''' Italian version of the tables and labels; the numbers written agree with every other
    ''' language.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_IT()
        ' Topic 0, two pages, for the contract view.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "Indice"
        ' Removes earlier entries before the Italian list is added.
        TSCombo_Index.Items.Clear()
        TSCombo_Index.Items.Add("  Inizia una sessione")

        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Esempio di sessione")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  La ricerca di soluzioni")

        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Il modo Rapido")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Complemento")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  Modulo COMPITI")

        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  modulo MISSIONI")

        ' Slot 7 maps to topic 11 with two pages; Saisir_ImagIn_IT has exactly two cases for it.
        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  modulo PERSONALE")

        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  Modulo CELLA")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  Modulo SQUADRA")

        ' Slot 10, topic 14, two pages.
        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  Modulo OBIETTIVI")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Distribuzione dei compiti")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Quote dei compiti")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Posizionare un compito")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  Posizionare un'indisponibilità")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Seleziona una zona")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Pianificazione del personale")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  Il Modello")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Cambiare la visualizzazione")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  Domande frequenti")

        ' Slot 20, topic 50, one page, reached through "Domande frequenti".
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1
    End Sub

    ''' <summary>
    ''' Russian version of the tables and labels, with the same numbers as every other language.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_RU()
        ' Slot 0 to topic 0 with two pages, as in the other languages.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "Indice"
        ' Clearing lets a switch to Russian replace whatever list was loaded before.
        TSCombo_Index.Items.Clear()
        TSCombo_Index.Items.Add("  Начать сеанс")

        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Пример сеанса")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Поиск решения")

        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Быстрый режим")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  Дополнительные сведения")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  Модуль ЗАДАЧИ")

        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  Модуль МИССИИ")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  модуль ПЕРСОНАЛ")

        ' Slot 8 maps to topic 12, three pages, matching the three Russian page cases.
        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  Модуль ЯЧЕЙКА")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  Модуль КОМАНДА")

        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  Модуль ЦЕЛИ")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Распределение задач")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Квоты задач")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Добавить задачу")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        ' This label at position 14 selects slot 15, which the next block maps to topic 22.
        TSCombo_Index.Items.Add("  Добавить недоступность")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Выберите область")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Планирование персонала")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  Модель")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Изменить дисплей")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  Частые вопросы")

        ' Slot 20, topic 50, one page; the last combo entry selects it.
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1
    End Sub

    ''' <summary>
    ''' Turkish version; same slots, topics and page counts, with Turkish labels and the "İndeks"
    ''' caption.
    ''' </summary>
    Private Sub Rafraichir_IndexIn_TR()
        ' Slot 0 is again topic 0 with two pages.
        Corresp_Index(0) = 0
        Nbr_Images(0) = 2
        TSLbl_Index.Text = "İndeks"
        ' The combo is emptied before the Turkish entries are added.
        TSCombo_Index.Items.Clear()
        TSCombo_Index.Items.Add("  Bir oturum başlat")

        ' Slot 1 maps to topic 5 with four pages; the first combo entry, added just above, selects
        ' it.
        Corresp_Index(1) = 5
        Nbr_Images(5) = 4
        TSCombo_Index.Items.Add("  Örnek oturum")

        Corresp_Index(2) = 6
        Nbr_Images(6) = 3
        TSCombo_Index.Items.Add("  Çözüm arama")

        Corresp_Index(3) = 7
        Nbr_Images(7) = 5
        TSCombo_Index.Items.Add("  Ekspres mod")

        Corresp_Index(4) = 8
        Nbr_Images(8) = 1
        TSCombo_Index.Items.Add("  İlave bilgi")

        Corresp_Index(5) = 9
        Nbr_Images(9) = 1
        TSCombo_Index.Items.Add("  GÖREVLER modülü")

        ' Slot 6, topic 10, five pages.
        Corresp_Index(6) = 10
        Nbr_Images(10) = 5
        TSCombo_Index.Items.Add("  MİSYONLAR modülü")

        Corresp_Index(7) = 11
        Nbr_Images(11) = 2
        TSCombo_Index.Items.Add("  PERSONEL modülü")

        Corresp_Index(8) = 12
        Nbr_Images(12) = 3
        TSCombo_Index.Items.Add("  HÜCRE modülü")

        Corresp_Index(9) = 13
        Nbr_Images(13) = 1
        TSCombo_Index.Items.Add("  TAKIM Modülü")

        Corresp_Index(10) = 14
        Nbr_Images(14) = 2
        TSCombo_Index.Items.Add("  HEDEFLER Modülü")

        Corresp_Index(11) = 15
        Nbr_Images(15) = 1
        TSCombo_Index.Items.Add("  Görevlerin dağıtımı")

        Corresp_Index(12) = 18
        Nbr_Images(18) = 1
        TSCombo_Index.Items.Add("  Görev kotaları")

        Corresp_Index(13) = 19
        Nbr_Images(19) = 1
        TSCombo_Index.Items.Add("  Bir görev yerleştir")

        Corresp_Index(14) = 20
        Nbr_Images(20) = 1
        TSCombo_Index.Items.Add("  İzin günlerini yerleştirin")

        Corresp_Index(15) = 22
        Nbr_Images(22) = 1
        TSCombo_Index.Items.Add("  Alan seçin")

        Corresp_Index(16) = 25
        Nbr_Images(25) = 1
        TSCombo_Index.Items.Add("  Personel planlaması")

        Corresp_Index(17) = 27
        Nbr_Images(27) = 1
        TSCombo_Index.Items.Add("  Model")

        Corresp_Index(18) = 30
        Nbr_Images(30) = 1
        TSCombo_Index.Items.Add("  Arayüzü düzenle")

        Corresp_Index(19) = 40
        Nbr_Images(40) = 1
        TSCombo_Index.Items.Add("  S.S.S")

        ' Slot 20, topic 50, reached through the "S.S.S" entry.
        Corresp_Index(20) = 50
        Nbr_Images(50) = 1
    End Sub

    ''' <summary>
    ''' Rebuilds the tables and combo for the language in My.Settings.ChoixLangue: 0 runs the FR
    ''' routine, then EN, ES, DE, IT, RU and TR up to 6. It then shows page 1 of the current slot.
    ''' Values outside 0 to 6 match no case and load no table. No_Index and Num_Image are not reset
    ''' here.
    ''' </summary>
    Public Sub Rafraichir_Index()

        Select Case My.Settings.ChoixLangue
            Case 0
                Rafraichir_IndexIn_FR()
            Case 1
                Rafraichir_IndexIn_EN()
            Case 2
                Rafraichir_IndexIn_ES()
            Case 3
                Rafraichir_IndexIn_DE()
            Case 4
                Rafraichir_IndexIn_IT()
            Case 5
                Rafraichir_IndexIn_RU()
            Case 6
                Rafraichir_IndexIn_TR()
        End Select
        ' Closes the image gate while the combo text changes, so any SelectedIndexChanged raised
        ' by the next line does not assign a picture.
        SaisieActive = False
        ' Shows the first entry's text in the combo after the refill.
        TSCombo_Index.Text = TSCombo_Index.Items(0)
        ' Reopens the gate before the explicit load below; without it the Saisir_ImagIn routines
        ' would skip every later page.
        SaisieActive = True
        ' Reloads page 1 in the new language. The label's page total comes from the freshly filled
        ' Nbr_Images.
        Saisir_Image(1)
    End Sub
    ''' <summary>
    ''' InitializeComponent must run first, because Rafraichir_Index writes to TSCombo_Index,
    ''' TSLbl_Index and PicturBoxAID, which it creates. The refresh then fills the tables before
    ''' Voir_Contrat or Voir_Aide can read them.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Rafraichir_Index()
        ' Rafraichir_Index has already set this to True; it stays enabled for the paging and combo
        ' handlers.
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Assigns the French picture for page No of the topic in Corresp_Index(No_Index). Both the
    ''' topic and the page are matched by Select Case. A topic listed with no body, a topic not
    ''' listed, a page number with no case, or SaisieActive being False all leave PicturBoxAID.Image
    ''' unchanged.
    ''' </summary>
    Private Sub Saisir_ImagIn_FR(No As Integer)
        ' Skipped while Rafraichir_Index refills the combo, so that refill cannot trigger image
        ' loads.
        If SaisieActive Then
            ' The current slot is turned into its topic number here; the case values below are
            ' topic numbers, not slots.
            Select Case Corresp_Index(No_Index)
                ' Topic 0 is the contract view, with two pages.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_FR_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_FR_02
                    End Select
                ' Topics 1 and 2 have no body; no Rafraichir_IndexIn routine maps a slot to them.
                case 1
                case 2
                ' Topic 5 has pages 1 to 4, the same four that Nbr_Images(5) counts.
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_FR_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_FR_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_FR_Ex_de_Sessions_03
                    End Select
                ' Topic 7 has pages 1 to 5. Page 5 is the last before the next button wraps back
                ' to 1.
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_FR_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_FR_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_FR_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Complément_01
                    End Select
                ' Topic 10 also has five pages, matching Nbr_Images(10).
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_FR_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_FR_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_FR_Module_TÂCHES_05
                    End Select
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_FR_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_FR_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Placer_un_congé_01
                    End Select
                ' Topic 25 has a single resource whose name carries no page number.
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_FR_FAQ_01
                    End Select
                ' These topic numbers have no pictures. A match here leaves the current image in
                ' place, and Saisir_Image keeps it because the object has not changed.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' English counterpart of Saisir_ImagIn_FR. It has the same topics, the same page cases and the
    ''' same SaisieActive gate, and uses _EN resources, with Contrat_2LPlan_EN for topic 0.
    ''' </summary>
    Private Sub Saisir_ImagIn_EN(No As Integer)
        ' Nothing is assigned while the combo is being refilled.
        If SaisieActive Then
            ' Translates the slot into its topic before matching.
            Select Case Corresp_Index(No_Index)
                ' Contract pages for the English view: pages 1 and 2.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_EN_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_EN_02
                    End Select
                ' Topics 1 and 2 match but assign nothing.
                Case 1
                Case 2
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_EN_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_EN_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_EN_Ex_de_Sessions_03
                    End Select
                ' Five pages, in line with Nbr_Images(7) = 5 in the English table.
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_EN_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_EN_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_EN_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Complément_01
                    End Select
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_EN_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_EN_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_EN_Module_TÂCHES_05
                    End Select
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_EN_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_EN_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Sélectionner_Zone
                    End Select
                ' Topic 27 has one English picture; any other page number keeps the current image.
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Planification_01

                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_EN_FAQ_01
                    End Select
                ' Topics without pictures; the image shown before the call stays visible.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Spanish counterpart: the same topic and page structure, with _ES resources.
    ''' </summary>
    Private Sub Saisir_ImagIn_ES(No As Integer)
        ' The gate is shared with every other language routine.
        If SaisieActive Then
            ' Topic lookup through the current slot.
            Select Case Corresp_Index(No_Index)
                ' Two contract pages in Spanish.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_ES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_ES_02
                    End Select
                ' No picture is assigned for topics 1 and 2.
                Case 1
                Case 2
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_ES_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_ES_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_ES_Ex_de_Sessions_03
                    End Select
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_ES_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_ES_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_ES_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Complément_01
                    End Select
                ' Topic 10: five Spanish pages, matching the five-page count in the table.
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_ES_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_ES_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_ES_Module_TÂCHES_05
                    End Select
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_ES_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_ES_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_ES_FAQ_01
                    End Select
                ' Empty cases; the current picture is kept.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' German counterpart: the same topics and pages, with _DE resources.
    ''' </summary>
    Private Sub Saisir_ImagIn_DE(No As Integer)
        ' Skips assignment while SaisieActive is False.
        If SaisieActive Then
            ' The slot is mapped to its topic before matching.
            Select Case Corresp_Index(No_Index)
                ' Contract topic 0, pages 1 and 2.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_DE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_DE_02
                    End Select
                ' Topics 1 and 2 leave the picture unchanged.
                Case 1
                Case 2
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_DE_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_DE_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_DE_Ex_de_Sessions_03
                    End Select
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_DE_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_DE_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_DE_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Complément_01
                    End Select
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_DE_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_DE_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_DE_Module_TÂCHES_05
                    End Select
                ' Topic 11 has two pages, consistent with Nbr_Images(11) = 2.
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_DE_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_DE_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_DE_FAQ_01
                    End Select
                ' These topics assign nothing, so Saisir_Image keeps the existing image.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Italian counterpart: the same structure, with _IT resources.
    ''' </summary>
    Private Sub Saisir_ImagIn_IT(No As Integer)
        ' Gate checked before any resource is read.
        If SaisieActive Then
            ' Matching is on the topic from Corresp_Index, not on No_Index.
            Select Case Corresp_Index(No_Index)
                ' Italian contract pages 1 and 2.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_IT_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_IT_02
                    End Select
                ' Topics 1 and 2 are no-ops.
                Case 1
                Case 2
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_IT_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_IT_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_IT_Ex_de_Sessions_03
                    End Select
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_IT_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_IT_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_IT_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Complément_01
                    End Select
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_IT_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_IT_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_IT_Module_TÂCHES_05
                    End Select
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Module_MISSIONS_02
                    End Select
                ' Topic 12 has three pages, as counted by Nbr_Images(12).
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_IT_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_IT_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_IT_FAQ_01
                    End Select
                ' No pictures for these topics; the current one stays.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Russian counterpart: the same structure, with _RU resources.
    ''' </summary>
    Private Sub Saisir_ImagIn_RU(No As Integer)
        ' Image loading is suppressed during the combo refill.
        If SaisieActive Then
            ' The slot is turned into a topic through Corresp_Index.
            Select Case Corresp_Index(No_Index)
                ' Russian contract pages 1 and 2.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_RU_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_RU_02
                    End Select
                ' Topics 1 and 2 assign nothing.
                Case 1
                Case 2
                ' Topic 5 has four pages, matching Nbr_Images(5).
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_RU_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_RU_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_RU_Ex_de_Sessions_03
                    End Select
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_RU_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_RU_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_RU_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Complément_01
                    End Select
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_RU_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_RU_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_RU_Module_TÂCHES_05
                    End Select
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_RU_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_RU_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_RU_FAQ_01
                    End Select
                ' Empty topics; the previous picture remains displayed.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Turkish counterpart: the same structure, with _TR resources.
    ''' </summary>
    Private Sub Saisir_ImagIn_TR(No As Integer)
        ' Same SaisieActive gate as the other languages.
        If SaisieActive Then
            ' Topic lookup through the current slot.
            Select Case Corresp_Index(No_Index)
                ' Turkish contract pages 1 and 2.
                Case 0
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_TR_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.Contrat_2LPlan_TR_02
                    End Select
                ' Topics 1 and 2 leave the picture as it was.
                Case 1
                Case 2
                Case 5
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Commencer_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Commencer_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_TR_Commencer_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_TR_Commencer_04
                    End Select
                Case 6
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Ex_de_Sessions_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Ex_de_Sessions_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_TR_Ex_de_Sessions_03
                    End Select
                Case 7
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Recherche_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Recherche_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_TR_Recherche_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_TR_Recherche_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_TR_Recherche_05
                    End Select
                Case 8
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_ModExpress_01
                    End Select
                Case 9
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Complément_01
                    End Select
                Case 10
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_TÂCHES_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Module_TÂCHES_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_TR_Module_TÂCHES_03
                        Case 4
                            PicturBoxAID.Image = My.Resources.A_TR_Module_TÂCHES_04
                        Case 5
                            PicturBoxAID.Image = My.Resources.A_TR_Module_TÂCHES_05
                    End Select
                ' Topic 11 has two Turkish pages.
                Case 11
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_MISSIONS_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Module_MISSIONS_02
                    End Select
                Case 12
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_PERSONNEL_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Module_PERSONNEL_02
                        Case 3
                            PicturBoxAID.Image = My.Resources.A_TR_Module_PERSONNEL_03
                    End Select
                Case 13
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_CELLULE_01
                    End Select
                Case 14
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_EQUIPE_01
                        Case 2
                            PicturBoxAID.Image = My.Resources.A_TR_Module_EQUIPE_02
                    End Select
                Case 15
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Module_OBJECTIFS_01
                    End Select
                Case 18
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Distribution_01
                    End Select
                Case 19
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Quotas_01
                    End Select
                Case 20
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Placer_une_tache_01
                    End Select
                Case 22
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Placer_un_congé_01
                    End Select
                Case 25
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Sélectionner_Zone
                    End Select
                Case 27
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Planification_01
                    End Select
                Case 30
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_Le_Modèle_01
                    End Select
                Case 40
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_L_Affichage_01
                    End Select
                Case 50
                    Select Case No
                        Case 1
                            PicturBoxAID.Image = My.Resources.A_TR_FAQ_01
                    End Select
                ' These topics assign no picture; Saisir_Image keeps the current one.
                Case 3
                Case 4
                Case 16
                Case 17
                Case 21
                Case 23
                Case 24
                Case 26
                Case 28
                Case 29
                Case 31
                Case 32
                Case 33
                Case 34
                Case 35
                Case 36
                Case 37
                Case 38
                Case 39
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Central page loader. It writes the localized "page n / total" label, lets the language
    ''' routine assign the picture, then disposes the replaced picture. The total comes from
    ''' Nbr_Images(Corresp_Index(No_Index)), so with slot 3 (topic 7) and No = 2 the French label
    ''' reads "Page - 2 / 5".
    ''' </summary>
    Private Sub Saisir_Image(No As Integer)
        ' Kept so it can be disposed after the swap; assigning a new Image to a PictureBox does
        ' not dispose the old one.
        Dim ancienneImage As Image = PicturBoxAID.Image
        ' Uses the same language setting as Rafraichir_Index. Values outside 0 to 6 match no case
        ' and leave both the label and the picture unchanged.
        Select Case My.Settings.ChoixLangue
            Case 0
                ' The label is written before the gate in the language routine is checked, so it
                ' updates even while SaisieActive is False.
                TSLbl_NoPage.Text = "Page - " & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_FR(No)
            Case 1
                TSLbl_NoPage.Text = "Page - " & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_EN(No)
            Case 2
                TSLbl_NoPage.Text = "Página - " & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_ES(No)
            Case 3
                TSLbl_NoPage.Text = "Seite - " & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_DE(No)
            Case 4
                TSLbl_NoPage.Text = "Pagina - " & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_IT(No)
            Case 5
                ' The Russian and Turkish labels have no space between the dash and the page
                ' number, for example "Sayfa -2 / 5".
                TSLbl_NoPage.Text ="Страница -" & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_RU(No)
            Case 6
                TSLbl_NoPage.Text = "Sayfa -" & No.ToString & " / " & Nbr_Images(Corresp_Index(No_Index)).ToString
                Saisir_ImagIn_TR(No)
        End Select
        ' Disposes the previous image only when the language routine put a different object in
        ' place. When nothing was assigned (gate closed, unknown topic or unknown page), the old
        ' image is still displayed and must stay alive. The Nothing check covers the first call,
        ' when the box may be empty.
        If ancienneImage IsNot Nothing AndAlso ancienneImage IsNot PicturBoxAID.Image Then ancienneImage.Dispose()
    End Sub

    ''' <summary>
    ''' Clears OBase.FormAID once the window closes, so that field no longer refers to a closed
    ''' form.
    ''' </summary>
    Private Sub Form_AID_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        OBase.FormAID = Nothing
    End Sub

    ''' <summary>
    ''' Next page with wrap-around: with five pages, page 5 becomes 6, exceeds the count and returns
    ''' to 1. For a one-page topic the button is hidden, but a click would still reload page 1.
    ''' </summary>
    Private Sub TS_BttnSuiv_Click(sender As Object, e As EventArgs) Handles TS_BttnSuiv.Click
        Num_Image = Num_Image + 1
        If Num_Image > Nbr_Images(Corresp_Index(No_Index)) Then Num_Image = 1
        Saisir_Image(Num_Image)
    End Sub

    ''' <summary>
    ''' Previous page with wrap-around: from page 1 the counter drops to 0 and jumps to the last
    ''' page, for example 5 for topic 7.
    ''' </summary>
    Private Sub TS_BttnPréc_Click(sender As Object, e As EventArgs) Handles TS_BttnPréc.Click
        Num_Image = Num_Image - 1
        If Num_Image < 1 Then Num_Image = Nbr_Images(Corresp_Index(No_Index))
        Saisir_Image(Num_Image)
    End Sub

    ''' <summary>
    ''' Docks the window at the parent's top-left corner.
    ''' </summary>
    Private Sub TS_CaleGauche_Click(sender As Object, e As EventArgs) Handles TS_CaleGauche.Click
        Me.Location = New Point(0, 0)
    End Sub

    ''' <summary>
    ''' Docks against the parent's right edge with the same 20-pixel margin Voir_Aide uses; a
    ''' 1600-wide parent and a 700-wide window give x = 880.
    ''' </summary>
    Private Sub TS_CaleDroit_Click_1(sender As Object, e As EventArgs) Handles TS_CaleDroit.Click
        Me.Location = New Point(OBase.FormParent.Size.Width - Me.Width - 20, 0)
    End Sub

    ''' <summary>
    ''' Moves the window to the top edge while keeping its current horizontal position.
    ''' </summary>
    Private Sub TS_CaleHaut_Click(sender As Object, e As EventArgs) Handles TS_CaleHaut.Click
        Me.Location = New Point(Me.Location.X, 0)
    End Sub

End Class
