Imports System.Drawing
Imports WindowsApplication

''' <summary>
''' Planning/Model > Capture and Session > Print, in both modes, on the example session with a task
''' placed in a cell of its model: the grid is copied from the 1600x1200 screen into a PNG.
''' </summary>
Public Class CaptureTests
    ' La session d'exemple du mode choisi, son planning ouvert.
    Private Shared Sub Importer(Nom As String, Hebdo As Boolean)
        ExampleTests.Préparer(Nom, Hebdo)
        If Hebdo Then CType(OBase.FormParent, Form_AIN).ModelMORFImport(0) Else CType(OBase.FormParent, Form_AIN).ModelFORMImport(0)
    End Sub

    ' Ouvre le modèle (Session > Ouvrir le modèle) et y pose la tâche M comme Form_YLL et Morf_YLL
    ' le font au dépôt : le jour la requiert (comme dans WeeklyRulesTests), MAJ_LLCLL la pose (son
    ' maintien confirmé), Rafraichir_BttnLLc la montre. Rend le bouton de la cellule.
    Private Shared Function PoserDansLeModèle(Hebdo As Boolean) As Control
        Dim Main = CType(OBase.FormParent, Form_AIN)
        If Hebdo Then
            Main.Ouvrir_Modèle_Morf(False)
            Dim Col = BBase.EcarKren
            With BBase.KlsYll
                Dim G = BBase.Klsgnt.lstGnt(.IdGnt_Col(Col))
                G.PrsReq(G.NbrDeReq).NomReq = "M" : G.NbrDeReq += 1
                BBase.Klsgnt.lstGnt(.IdGnt_Col(Col)) = G
                .ACTU_PrsPln(Col)
                Assert.True(.MAJ_LLCLL(Col, 0, BBase.Klsvac.Index_LstVak("M")))
            End With
            BBase.MorfYll.Rafraichir_BttnLLc(Col, 0)
            Return BBase.MorfYll.Controls.Find("Bttn" & Col, True).Single()
        End If
        Main.Ouvrir_Modèle_Form(False)
        Dim Kol = OBase.DebColYll + 1
        With OBase.ClsYll
            Dim G = OBase.ClsGnt.lstGnt(.IdGnt_Col(Kol))
            G.PrsReq(G.NbrDeReq).NomReq = "M" : G.NbrDeReq += 1
            OBase.ClsGnt.lstGnt(.IdGnt_Col(Kol)) = G
            .ACTU_PrsPln(Kol)
            Assert.True(.MAJ_LLCLL(Kol, 0, OBase.ClsVac.Index_LstVac("M")))
        End With
        OBase.FormYll.Rafraichir_BttnLLc(Kol, 0)
        Return OBase.FormYll.Controls.Find("Bttn" & Kol, True).Single()
    End Function

    ' Les pixels de l'image qui ont la couleur donnée.
    Private Shared Function Pixels(Fichier As String, Couleur As Color) As Integer
        Using B As New Bitmap(Fichier)
            Dim D = B.LockBits(New Rectangle(Point.Empty, B.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Dim Px(D.Stride * B.Height \ 4 - 1) As Integer
            Runtime.InteropServices.Marshal.Copy(D.Scan0, Px, 0, Px.Length)
            B.UnlockBits(D)
            Return Px.Count(Function(P) P = Couleur.ToArgb())
        End Using
    End Function

    ''' <summary>
    ''' The four capture items, in both modes, write their PNG in the session's capture folder under
    ''' the plain name typed; it shows the grid (the planning's day headers, the model's placed cell),
    ''' and the staff list, hidden for the shot, is back where it was.
    ''' </summary>
    <Fact>
    Public Sub CaptureItems_WriteThePngOfTheGrid_InTheCaptureFolder()
        Ui.Run(Sub()
                   For Each Hebdo In {False, True}
                       Importer("T14Capture" & If(Hebdo, "H", "M"), Hebdo)
                       Dim Dossier = OBase.RepDeCaptation.Replace("\"c, "/"c)
                       Dim Grille = If(Hebdo, CType(BBase.MorfAll, Form), OBase.FormAll).Controls.Find("Jour" & OBase.DebColAll, True).Single()
                       Dim Liste = If(Hebdo, CType(BBase.MorfAnt, Form), OBase.FormANT)
                       ' Chaque item une fois, ses deux formes (liste cachée ou non) partagées entre les modes ; le
                       ' second item du planning, le volet de droite fermé comme Ctrl+F4 le ferme.
                       For Each Item In If(Hebdo, {"CapturPlannSR", "CapturPlann", "CapturCycle"}, {"CapturPlann", "CapturPlannSR", "CapturCycleSR"})
                           If Item.StartsWith("CapturCycle") Then
                               Grille = PoserDansLeModèle(Hebdo)
                               Liste = If(Hebdo, CType(BBase.MorfYnt, Form), OBase.FormYNT)
                           End If
                           If Item = If(Hebdo, "CapturPlann", "CapturPlannSR") Then
                               Ui.Appel(If(Hebdo, CType(BBase.MorfAtt, Form), OBase.FormATT), "ProcessCmdKey", New Message(), Keys.Control Or Keys.F4)
                               Assert.True(If(Hebdo, CType(BBase.MorfAtt, Form), OBase.FormATT) Is Nothing)
                           End If
                           Dim Nom = Item & If(Hebdo, "H", "M") & ".png", Place = Liste.Location
                           Application.DoEvents() ' la grille se peint avant que le menu soit choisi
                           Ui.Fichier = Nom
                           Ui.Menu("TSMI_" & Item & "_Click")
                           Assert.Equal({Nom}, Directory.GetFiles(Dossier).Select(AddressOf Path.GetFileName))
                           Assert.True(Pixels(Path.Combine(Dossier, Nom), Grille.BackColor) >= Grille.Width * Grille.Height \ 2, Nom & " sans la grille")
                           Assert.True(Liste.Visible AndAlso Liste.Location = Place, Nom)
                           ' Le dossier est vidé : les dialogues de fichier de Mono font les vignettes de ses images sur un autre fil.
                           File.Delete(Path.Combine(Dossier, Nom))
                       Next
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Session > Print, from the planning and from the model view with its placed cell, in both
    ''' modes: each prints the capture to the default printer (the PDF printer that .ci/run sets
    ''' up), a new PDF holding the image, and leaves the staff list shown.
    ''' </summary>
    <Fact>
    Public Sub Print_PrintsThePlanningAndTheModel_ToThePdfPrinter()
        ' cups-pdf écrit dans ~/PDF de l'utilisateur tel que le système le connaît, quel que soit HOME.
        Dim Pdf = Path.Combine(File.ReadLines("/etc/passwd").Select(Function(L) L.Split(":"c)).First(Function(C) C(0) = Environment.UserName)(5), "PDF")
        Dim Avant = If(Directory.Exists(Pdf), Directory.GetFiles(Pdf), {})
        Dim Montrées As New List(Of Boolean)
        Ui.Run(Sub()
                   For Each Hebdo In {False, True}
                       Importer("T14Print" & If(Hebdo, "H", "M"), Hebdo)
                       Ui.Menu("TSMI_Print_Click")
                       Montrées.Add(If(Hebdo, CType(BBase.MorfAnt, Form), OBase.FormANT).Visible)
                       PoserDansLeModèle(Hebdo)
                       Ui.Menu("TSMI_Print_Click")
                       Montrées.Add(If(Hebdo, CType(BBase.MorfYnt, Form), OBase.FormYNT).Visible)
                   Next
               End Sub)
        Assert.Equal({True, True, True, True}, Montrées)
        ' Les PDF sont écrits après coup, une fois les travaux passés par CUPS.
        Dim Nouveaux As String() = {}, Limite = Now.AddSeconds(60)
        Do Until Nouveaux.Length >= 4 OrElse Now > Limite
            Threading.Thread.Sleep(500)
            Nouveaux = Directory.GetFiles(Pdf).Except(Avant).Where(Function(F) File.ReadAllText(F, Global.System.Text.Encoding.ASCII).Contains("%%EOF")).ToArray()
        Loop
        Assert.Equal(4, Nouveaux.Length)
        Assert.All(Nouveaux, Sub(F) Assert.Contains("/Subtype/Image", File.ReadAllText(F, Global.System.Text.Encoding.ASCII)))
    End Sub
End Class
