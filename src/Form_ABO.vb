Public NotInheritable Class Form_ABO

    ''' <summary>
    ''' Remplir les champs textes de la fenêtre :
    ''' </summary>
    Public Sub ActuTextAbout()
        ' The five description lines start as a single space. If the language index matches no
        ' case, the description box is still built from them: five spaces with line breaks, while
        ' the title, labels and button keep their previous text.
        Dim descript0 As String = " "
        Dim descript1 As String = " "
        Dim descript2 As String = " "
        Dim descript3 As String = " "
        Dim descript4 As String = " "

        ' Indexes 0 to 6 select French, English, Spanish, German, Italian, Russian and Turkish.
        ' Every case sets the same three labels, the title, the button and all five description
        ' lines, so a new language needs a case that sets all of them.
        Select Case My.Settings.ChoixLangue
            Case 0
                Me.Text = "A propos du Planificotron : "
                LabelProductName.Text = "Produit : Planificateur"
                descript0 = "Aide à la planification de tâches :"
                descript1 = " -  Créez des missions journalières."
                descript2 = " -  Attribuez des tâches au personnel."
                descript3 = " -  Fixez les objectifs de temps de travail."
                descript4 = " -  Demandez les solutions possibles."
                LabelVersion.Text = "Version : " & OBase.NumDeVersion
                ' The website text is the assembly company name with ".net" appended; a company
                ' name of "Foo" gives "Site web : Foo.net".
                LabelCompanyName.Text = "Site web : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Contrat de licence"

            Case 1
                Me.Text = "About the Planificotron :"
                LabelProductName.Text = "Product : Planner"
                descript0 = "Help with task planning :"
                descript1 = " -  Create daily missions."
                descript2 = " -  Assign tasks to staff."
                descript3 = " -  Set working time goals."
                descript4 = " -  Ask for possible solutions."
                LabelVersion.Text = "Version : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Website : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "License Agreement"

            Case 2
                Me.Text = "Sobre del Planificotron :"
                LabelProductName.Text = "Producto : Planificador"
                descript0 = "Ayuda con la planificación de tareas : "
                descript1 = " -  Crea misiones diarias."
                descript2 = " -  Asignar tareas al personal."
                descript3 = " -  Establecer objetivos de tiempo de trabajo."
                descript4 = " -  Pregunte por posibles soluciones."
                LabelVersion.Text = "Versión : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Sitio web : : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Acuerdo de licencia"

            Case 3
                Me.Text = "Über das Planificotron :"
                LabelProductName.Text = "Produkt : Planer"
                descript0 = "Hilfe bei der Aufgabenplanung :"
                descript1 = " -  Erstelle tägliche Missionen."
                descript2 = " -  Aufgaben an Mitarbeiter zuweisen."
                descript3 = " -  Arbeitszeitziele setzen."
                descript4 = " -  Nach möglichen Lösungen fragen."
                LabelVersion.Text = "Version : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Webseite : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Lizenzvereinbarung"

            Case 4
                Me.Text = "A proposito di Planificotron :"
                LabelProductName.Text = "Prodotto : Pianificatore"
                descript0 = "Aiuto con la pianificazione dei compiti :"
                descript1 = " -  Crea missioni giornaliere."
                descript2 = " -  Assegna compiti al personale."
                descript3 = " -  Imposta obiettivi per l'orario di lavoro."
                descript4 = " -  Richiedi possibili soluzioni."
                LabelVersion.Text = "Versione : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Sito web : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Contratto di licenza"

            Case 5
                Me.Text = "О Planificotron :"
                LabelProductName.Text = "Продукт : Планировщик"
                descript0 = "Помощь по планированию задач :"
                descript1 = " -  Создавать ежедневные миссии."
                descript2 = " -  Поставить задачи персоналу."
                descript3 = " -  Установить цели рабочего времени."
                descript4 = " -  Запросить возможные решения."
                LabelVersion.Text = "Версия : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Веб-сайт : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Лицензионное соглашение"

            Case 6
                Me.Text = "Planificotron Hakkında :"
                LabelProductName.Text = "Ürün : Planlayıcı"
                descript0 = "Görev planlama yardımı :"
                descript1 = " -  Günlük görevler oluştur."
                descript2 = " -  Görevleri personele atayın."
                descript3 = " -  Çalışma süresini ayarlayın."
                descript4 = " -  Olası çözümleri isteyin."
                LabelVersion.Text = "Sürüm : " & OBase.NumDeVersion
                LabelCompanyName.Text = "Web Sitesi : " & My.Application.Info.CompanyName & ".net"
                BttnContrat.Text = "Lisans Sözleşmesi"

            Case Else
        End Select

        ' The heading line is followed by one empty line and then the four bullet lines, all
        ' joined with CR-LF.
        TextBoxDescription.Text =
            descript0 & vbCrLf &
            vbCrLf &
            descript1 & vbCrLf &
            descript2 & vbCrLf &
            descript3 & vbCrLf &
            descript4
    End Sub

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.LabelCopyright.Text = My.Application.Info.Copyright.Substring(0, 13) & "2021"
        ' The language text is applied on every load. The method is public, so it can also be
        ' called on a window that is already open.
        ActuTextAbout()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Sub Construire()
        ' Making the maximum and minimum sizes equal to the current size stops the user from
        ' resizing the window.
        Me.MaximumSize = New Size(Me.Size.Width, Me.Size.Height)
        Me.MinimumSize = New Size(Me.Size.Width, Me.Size.Height)
        ' Integer division places the window's top-left corner at half the parent's width and
        ' height. A 1201×800 parent gives (600, 400).
        Me.Location = New Point(OBase.FormParent.Size.Width \ 2, OBase.FormParent.Size.Height \ 2)
    End Sub

    Private Sub BttnContrat_Click(sender As Object, e As EventArgs) Handles BttnContrat.Click
        ' The help window is created and given the shared parent as its MDI parent only when no
        ' instance is stored, so repeated clicks reuse the same window.
        If OBase.FormAID Is Nothing Then
            OBase.FormAID = New Form_AID
            OBase.FormAID.MdiParent = OBase.FormParent
        End If
        OBase.FormAID.Voir_Contrat()
    End Sub

    Private Sub Form_ABO_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing the shared reference on close stops it from pointing at this closed form. A
        ' check for Nothing, like the one used for FormAID, can then create a fresh window.
        OBase.FormABO = Nothing
    End Sub

End Class
