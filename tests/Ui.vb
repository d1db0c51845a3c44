Imports System.Threading
Imports WindowsApplication

''' <summary>
''' One window thread for all the tests, on which the program starts as its own Main starts it.
''' Each dialog that opens is noted (title and both lines) and answered: typed text first if a
''' test asked for it, then OK. When the program is closed, Fermé is set and the next test starts it again.
''' </summary>
Public NotInheritable Class Ui
    Private Shared Poste As Control
    Public Shared ReadOnly Vus As New List(Of String)
    Public Shared ATaper As String = Nothing
    ''' <summary>True: the next Yes/No question is answered No.</summary>
    Public Shared Non As Boolean
    ''' <summary>The name typed in the next file dialog; "" keeps the name the program proposes.</summary>
    Public Shared Fichier As String = Nothing
    Private Shared Vu As FileDialog
    Public Shared ReadOnly Fermé As New ManualResetEvent(False)
    Private Shared ReadOnly Relancer As New AutoResetEvent(False)

    Private Shared Sub Démarrer()
        If Poste IsNot Nothing Then Return
        Dim Prêt As New ManualResetEvent(False)
        Dim Fil As New Thread(
            Sub()
                Poste = New Control()
                Poste.CreateControl()
                Dim Fermeur As New System.Windows.Forms.Timer With {.Interval = 250}
                AddHandler Fermeur.Tick, AddressOf Répondre
                Fermeur.Start()
                Prêt.Set()
                WindowsApplication.My.MyProject.Application.Run({})
                ' A closed program starts again only when a test asks for it, never while the process ends.
                Do
                    Fermé.Set()
                    Relancer.WaitOne()
                    Dim Suite As New WindowsApplication.My.MyApplication
                    Suite.Run({})
                Loop
            End Sub)
        Fil.SetApartmentState(ApartmentState.STA)
        Fil.IsBackground = True
        Fil.Start()
        Prêt.WaitOne()
    End Sub

    Public Shared Sub Run(Action As Action)
        Démarrer()
        ' OBase is read on the window thread only: its first use runs the program's module set-up.
        ' A program closed by a test starts again for the next one.
        If Fermé.WaitOne(0) Then Fermé.Reset() : Relancer.Set()
        ' The program has started once its main window stands, with no dialog left open.
        Dim Limite = Now.AddMinutes(2)
        Do Until CBool(Poste.Invoke(Function() OBase.FormParent IsNot Nothing AndAlso Not OBase.FormParent.IsDisposed AndAlso OBase.FormParent.Enabled AndAlso
                                        Not Application.OpenForms.OfType(Of Form_DIA).Any(Function(D) D.Visible))) OrElse Now > Limite
            Thread.Sleep(200)
        Loop
        ' Mono's GDI+ can corrupt its heap when a finalizer frees a drawing object while the window thread draws
        ' text: the garbage of the last test is collected here, while the window thread waits (see run.sh).
        Poste.Invoke(Sub()
                         GC.Collect()
                         GC.WaitForPendingFinalizers()
                     End Sub)
        Dim Erreur As Exception = Nothing
        Dim Fait = Poste.BeginInvoke(Sub()
                                         Try
                                             Action()
                                         Catch ex As Exception
                                             Erreur = ex
                                         Finally
                                             ' Each test leaves the monthly mode set, whatever mode it chose.
                                             WindowsApplication.My.Settings.MainBase = True
                                         End Try
                                     End Sub)
        If Not Fait.AsyncWaitHandle.WaitOne(120000) Then Throw New TimeoutException()
        If Erreur IsNot Nothing Then Throw New Exception(Erreur.ToString(), Erreur)
    End Sub

    Private Const Membres = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>Calls the method of that name on the object, private or not, with these arguments.</summary>
    Public Shared Sub Appel(Cible As Object, Nom As String, ParamArray Args As Object())
        Cible.GetType().GetMethod(Nom, Membres).Invoke(Cible, Args)
    End Sub

    ''' <summary>Calls a menu handler of the main window as its menu item does.</summary>
    Public Shared Sub Menu(Handler As String)
        Appel(OBase.FormParent, Handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>The value of the object's field, or else property, of that name, private or not.</summary>
    Public Shared Function Champ(Of T)(Cible As Object, Nom As String) As T
        Dim F = Cible.GetType().GetField(Nom, Membres)
        Return CType(If(F IsNot Nothing, F.GetValue(Cible), Cible.GetType().GetProperty(Nom, Membres).GetValue(Cible)), T)
    End Function

    ''' <summary>The controls within C, at every depth.</summary>
    Public Shared Function Tous(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(E) {E}.Concat(Tous(E)))
    End Function

    Private Shared Sub Répondre(sender As Object, e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim Dia = TryCast(F, Form_DIA)
            If Dia IsNot Nothing AndAlso Dia.Visible Then
                Vus.Add(Dia.Text & "|" & Dia.Message_01.Text & "|" & Dia.Message_02.Text)
                If ATaper IsNot Nothing Then Dia.Réponse.Text = ATaper : ATaper = Nothing
                If Dia.BttnOk.Visible Then
                    Dia.BttnOk.PerformClick()
                ElseIf Non AndAlso Dia.BttnPanelNon.Visible Then
                    Non = False : Dia.BttnPanelNon.PerformClick()
                Else
                    Dia.BttnPanelOui.PerformClick()
                End If
            ElseIf F.Modal AndAlso F.GetType().Namespace <> "WindowsApplication" Then
                Const Privé = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                Dim Dialogue = TryCast(F.GetType().GetField("owner", Privé)?.GetValue(F), FileDialog)
                ' Mono's file dialog makes the thumbnails of the images it lists on a thread that waits on this
                ' one, and closing it waits on that thread: it is answered a tick after it is first seen.
                If Dialogue IsNot Nothing AndAlso Dialogue IsNot Vu Then Vu = Dialogue : Continue For
                If Dialogue IsNot Nothing AndAlso Fichier IsNot Nothing Then
                    ' Mono's file dialog closed with OK gives no name: the name is typed and Open/Save pressed.
                    If Fichier <> "" Then CType(GetType(FileDialog).GetField("fileNameComboBox", Privé).GetValue(Dialogue), ComboBox).Text = Fichier
                    Fichier = Nothing
                    GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Privé).Invoke(Dialogue, {Nothing, EventArgs.Empty})
                Else
                    ' A folder dialog takes the folder named in Fichier.
                    Dim Dossier = TryCast(F.GetType().GetField("owner", Privé)?.GetValue(F), FolderBrowserDialog)
                    If Dossier IsNot Nothing AndAlso Fichier IsNot Nothing Then Dossier.SelectedPath = Fichier : Fichier = Nothing
                    Vus.Add(F.Text)
                    F.DialogResult = DialogResult.OK
                End If
            End If
        Next
    End Sub
End Class
