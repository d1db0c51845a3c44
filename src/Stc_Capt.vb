''' <summary>
''' Holds the bitmap and its Graphics for one capture. Each Edit_ method creates both and disposes
''' them before returning. Marge adds 4 pixels to the image height.
''' </summary>
Public Structure Stc_Capt
    Public ImaForm As Bitmap
    Public GraForm As Graphics
    Public DateCapt As DateTime
    Public Const Marge As Integer = 4


    ''' <summary>
    ''' The part of the block at Pos that the bitmap and the screen hold: X11 copies nothing
    ''' outside the screen, where Windows copies black.
    ''' </summary>
    Private Shared Function BlocVisible(Pos As Point, Bloc As Size, Ima As Image) As Size
        Return Rectangle.Intersect(Rectangle.Intersect(New Rectangle(Pos, Bloc), New Rectangle(Pos, Ima.Size)), Screen.PrimaryScreen.Bounds).Size
    End Function

    ''' <summary>
    ''' The path with the system's separator in place of "\": GDI+ (Image.Save, Image.FromFile)
    ''' under Mono does not map "\" as the file functions do.
    ''' </summary>
    Friend Shared Function CheminGdi(Chemin As String) As String
        Return Chemin.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' Captures the planning windows. With ForPrint, the PNG goes to RepDeCaptation and its path is
    ''' left in ImaChem; otherwise a save dialog asks for the name. Reduct hides FormANT and shows
    ''' FormALE for the shot.
    ''' </summary>
    Public Sub Edit_FORMAll(ByVal ForPrint As Boolean, ByVal Reduct As Boolean)
        ' Nothing is captured unless both FormAll and FormANT exist.
        If (FormAll IsNot Nothing And FormANT IsNot Nothing) Then
            Dim LaFE_Pos As New Point(0, 45) ' Décalage de la position de la capture en Y (45 pour capturer le menu aussi) 
            Dim LaFP_Pos As New Point(0, 0)
            Dim TompoTit As String = FormAll.Text

            ' The title is swapped so the shot carries the menu name and the current combo text.
            ' TompoTit keeps the old title so it can be restored once the copy is taken.
            FormAll.Text = " " & Form_AIN_MenuPlanning_txt & "  :  " & ClsBlp.CombOtText(ClsBlp.IdCombOttEnCours) & "."

            If Reduct Then ' cache la liste et abs ou rapa---------------------------------

                FormANT.Visible = False

                If FormALE Is Nothing Then ' Si FormEll n'est pas ouverte, on l'ô pour la caprure d'écran
                    FormALE = New Form_ALE ' On crée une nouvelle occurence, et on tente d'ouvrir le fichier XML
                    FormALE.MdiParent = FormParent
                    FormALE.Visible = True
                    FormALE.Construire()
                End If

                ' FormAll moves to X = 102, and FormATT is pinned to FormAll's right edge, so the
                ' windows form one strip for the capture.
                FormAll.Location = New Point(102, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If FormATT IsNot Nothing Then : FormATT.Location = New Point(FormAll.Location.X + FormAll.Size.Width, FormAll.Location.Y) : End If
                ' Refresh repaints the moved forms now, and DoEvents their controls (X11 repaints a
                ' moved window only from the message loop), so the screen copy sees the new layout.
                FormALE.Refresh() ' Dimatage complet de la Form---------------------- ???
                FormAll.Refresh()
                FormATT?.Refresh() : Application.DoEvents()

                ' Width is the three panes side by side plus 2 pixels. Height is FormAll alone
                ' plus Marge. Example: 100 + 600 + 300 + 2 = 1002 wide, and 500 + 4 = 504 high.
                ImaForm = New Bitmap(If(FormATT?.Width, 0) + FormAll.Width + FormALE.Width + 2, FormAll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                ' CopyFromScreen reads screen coordinates, so LaFE_Pos is measured from the
                ' top-left of the screen, not from FormAll. The block (the three Size values added)
                ' is cut to the bitmap and to the screen: only what the screen holds is copied.
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, FormALE.Size + FormAll.Size + If(FormATT?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)

                ' FormALE is closed whether this method opened it or it was already open.
                FormALE.Close()
                FormANT.Visible = True
                ' Puts FormAll back to the right of the list pane at X = LarFormANT, with FormATT
                ' right after it.
                FormAll.Location = New Point(LarFormANT, 0) ' Ajustement du format des Forms  Attention coordonnées dans clc... ? ******
                If FormATT IsNot Nothing Then : FormATT.Location = New Point(FormAll.Location.X + FormAll.Size.Width, FormAll.Location.Y) : End If


            Else ' On ne reduit pas

                ImaForm = New Bitmap(FormANT.Width + FormAll.Width + If(FormATT?.Width, 0) + 2, FormAll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, FormANT.Size + FormAll.Size + If(FormATT?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)
            End If ' Fin de cette tentative de raboutage d'imag

            FormAll.Text = TompoTit

            If ForPrint Then ' Dans un Print, copie de l'image alloué dans le rep de travail ' Puis assigné à printableimage() via ImaChem 
                ' DateCapt keeps the time used in the file name.
                DateCapt = Now
                ' The stamp is ten digits, from month down to second. Two prints in the same
                ' second build the same path: the second image is not saved, and ImaChem points at
                ' the first file.
                ImaChem = RepDeCaptation & "\Tmp_" & DateCapt.ToString("MMddHHmmss") & ".png" ' stv dans répertoire des images de travail
                ' When RepDeCaptation does not exist, nothing is written, but ImaChem is still set
                ' to the path.
                If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then
                    If Not My.Computer.FileSystem.FileExists(ImaChem) Then
                        ImaForm.Save(CheminGdi(ImaChem), System.Drawing.Imaging.ImageFormat.Png)
                    End If
                End If


            Else ' Pour une copie d'ecran on demande-----------------------

                ' Dialogue pour retour d'un nom ou prm_fic _SavDg.FileName 
                Dim Sav_Dia As New SaveFileDialog()
                Dim FileName As String, CnDate As DateTime
                Sav_Dia.InitialDirectory = RepDeCaptation
                CnDate = Now
                ' Substring(0, 4) throws unless Form_AIN_MenuPlanning_txt has at least 4
                ' characters.
                Sav_Dia.FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                Sav_Dia.Filter = Form_AIN_ImageFilter_Txt
                Sav_Dia.OverwritePrompt = False
                If Sav_Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then : FileName = Sav_Dia.FileName
                    ' OverwritePrompt is off, so this check alone keeps an existing file from
                    ' being replaced. The user gets MonDial_Ok instead, and the image is dropped.
                    If Not My.Computer.FileSystem.FileExists(FileName.Trim(" "c)) Then ' Anti-mitraillage
                        If String.IsNullOrEmpty(FileName) Then ' a wrong name should be detected before
                            ' The fallback name has no folder and no extension; ".png" is added by
                            ' the save below.
                            DateCapt = Now : FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                        Else
                            ' The test is case-sensitive. Only a lower-case ".png" is removed, so
                            ' "Shot.PNG" is saved as "Shot.PNG.png".
                            If FileName.Substring(FileName.Length - 4, 4) = ".png" Then
                                FileName = FileName.Substring(0, FileName.Length - 4)
                            End If
                        End If
                        ImaForm.Save(CheminGdi(FileName & ".png"), System.Drawing.Imaging.ImageFormat.Png)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                    End If
                End If
            End If ' end if for print
            ' Both are disposed on every path, including a cancelled dialog or a refused name.
            ImaForm.Dispose() : GraForm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as Edit_FORMAll for MorfAll, MorfAnt, MorfALE and MorfAtt, with the title text
    ''' taken from KlsBlq.
    ''' </summary>
    Public Sub Edit_MORFAll(ByVal ForPrint As Boolean, ByVal Reduct As Boolean)
        If (MorfAll IsNot Nothing And MorfAnt IsNot Nothing) Then
            Dim LaFE_Pos As New Point(0, 45) ' décalage ... 
            Dim LaFP_Pos As New Point(0, 0)
            Dim TompoTit As String = MorfAll.Text
            MorfAll.Text = " " & Form_AIN_MenuPlanning_txt & "  :  " & KlsBlq.CombOtText(KlsBlq.IdCombOttEnCours) & "."

            If Reduct Then ' cahce la liste et abs ou rapa---------------------------------

                MorfAnt.Visible = False

                If MorfALE Is Nothing Then ' Si FormEll n'est pas ouverte, on l'ô pour la caprure d'écran
                    MorfALE = New Morf_ALE ' On crée une nouvelle occurence, et on tente d'ouvrir le fichier XML
                    MorfALE.MdiParent = FormParent
                    MorfALE.Visible = True
                    MorfALE.Construire()
                End If

                MorfAll.Location = New Point(102, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If MorfAtt IsNot Nothing Then : MorfAtt.Location = New Point(MorfAll.Location.X + MorfAll.Size.Width, MorfAll.Location.Y) : End If
                MorfALE.Refresh() ' Dimatage complet de la Form---------------------- ???
                MorfAll.Refresh() : MorfAtt?.Refresh() : Application.DoEvents()

                ImaForm = New Bitmap(MorfALE.Width + MorfAll.Width + If(MorfAtt?.Width, 0) + 2, MorfAll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, MorfALE.Size + MorfAll.Size + If(MorfAtt?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)

                MorfALE.Close()
                MorfAnt.Visible = True
                MorfAll.Location = New Point(LarFormANT, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If MorfAtt IsNot Nothing Then : MorfAtt.Location = New Point(MorfAll.Location.X + MorfAll.Size.Width, MorfAll.Location.Y) : End If

            Else ' Pas de reduc de taille...

                ImaForm = New Bitmap(MorfAnt.Width + MorfAll.Width + If(MorfAtt?.Width, 0) + 2,
                                     MorfAll.Height + Marge, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, MorfAnt.Size + MorfAll.Size + If(MorfAtt?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)
            End If ' Fin de cette tentative de raboutage d'imag
            MorfAll.Text = TompoTit
            If ForPrint Then ' Dans un Print, on alloue automat un nom generique dans le rep de travail
                ' on stocke l ancien sous un nom lié à la date
                DateCapt = Now
                ' The same ten-digit stamp applies: a second print within the same second keeps
                ' the first file and path.
                ImaChem = RepDeCaptation & "\Tmp_" & DateCapt.ToString("MMddHHmmss") & ".png" ' stv dans répertoire des images de travail
                If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then
                    If Not My.Computer.FileSystem.FileExists(ImaChem) Then
                        ImaForm.Save(CheminGdi(ImaChem), System.Drawing.Imaging.ImageFormat.Png)
                    End If
                End If
            Else ' Pour une copie d'ecran on demande où et sous quel nom-----------------------
                Dim Sav_Dia As New SaveFileDialog()
                Dim FileName As String, CnDate As DateTime
                Sav_Dia.InitialDirectory = RepDeCaptation
                CnDate = Now
                ' Substring(0, 4) needs at least 4 characters in Form_AIN_MenuPlanning_txt.
                Sav_Dia.FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                Sav_Dia.Filter = Form_AIN_ImageFilter_Txt
                Sav_Dia.OverwritePrompt = False ' Anti-mitraillags
                If Sav_Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then : FileName = Sav_Dia.FileName
                    ' With OverwritePrompt off, this check is what refuses an existing file.
                    If Not My.Computer.FileSystem.FileExists(FileName.Trim(" "c)) Then ' Anti-mitraillage
                        If String.IsNullOrEmpty(FileName) Then ' a wrong name should be detected before
                            DateCapt = Now : FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                        Else
                            ' Only a lower-case ".png" is stripped here as well.
                            If FileName.Substring(FileName.Length - 4, 4) = ".png" Then
                                FileName = FileName.Substring(0, FileName.Length - 4)
                            End If
                        End If
                        ImaForm.Save(CheminGdi(FileName & ".png"), System.Drawing.Imaging.ImageFormat.Png)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                    End If
                End If

            End If
            ImaForm.Dispose()
            GraForm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for FormYll, FormYNT, FormYLE and FormYTT, with the title text taken from
    ''' ClsByc.
    ''' </summary>
    Public Sub Edit_FORMYll(ByVal ForPrint As Boolean, ByVal Reduct As Boolean)
        If (FormYll IsNot Nothing And FormYNT IsNot Nothing) Then
            Dim LaFE_Pos As New Point(0, 45) ' décalage 
            Dim LaFP_Pos As New Point(0, 0)
            Dim TompoTit As String = FormYll.Text
            FormYll.Text = " " & Form_AIN_MenuModèle_txt & "  :  " & ClsByc.CombOtText(ClsByc.IdCombOttEnCours) & "."

            If Reduct Then ' cahce la liste et abs ou rapa---------------------------------

                FormYNT.Visible = False

                If FormYLE Is Nothing Then ' Si FormEll n'est pas ouverte, on l'ô pour la caprure d'écran
                    FormYLE = New Form_YLE ' On crée une nouvelle occurence, et on tente d'ouvrir le fichier XML
                    FormYLE.MdiParent = FormParent
                    FormYLE.Visible = True
                    FormYLE.Construire()
                End If

                FormYll.Location = New Point(102, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If FormYTT IsNot Nothing Then : FormYTT.Location = New Point(FormYll.Location.X + FormYll.Size.Width, FormYll.Location.Y) : End If
                FormYLE.Refresh() ' Dimatage complet de la Form---------------------- ???
                FormYll.Refresh() : FormYTT?.Refresh() : Application.DoEvents()

                ImaForm = New Bitmap(FormYLE.Width + FormYll.Width + If(FormYTT?.Width, 0) + 2, FormYll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, FormYLE.Size + FormYll.Size + If(FormYTT?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)

                FormYLE.Close()
                FormYNT.Visible = True
                FormYll.Location = New Point(LarFormANT, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If FormYTT IsNot Nothing Then : FormYTT.Location = New Point(FormYll.Location.X + FormYll.Size.Width, FormYll.Location.Y) : End If


            Else ' Pas de cahce..

                ImaForm = New Bitmap(FormYNT.Width + FormYll.Width + If(FormYTT?.Width, 0) + 2, FormYll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, FormYNT.Size + FormYll.Size + If(FormYTT?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)
            End If ' Fin de cette tentative de raboutage d'imag
            FormYll.Text = TompoTit

            If ForPrint Then ' Dans un Print, on alloue automat un nom generique dans le rep de travail
                ' on stocke l ancien sous un nom lié à la date
                DateCapt = Now
                ImaChem = RepDeCaptation & "\Tmp_" & DateCapt.ToString("MMddHHmmss") & ".png" ' stv dans répertoire des images de travail
                If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then
                    If Not My.Computer.FileSystem.FileExists(ImaChem) Then
                        ImaForm.Save(CheminGdi(ImaChem), System.Drawing.Imaging.ImageFormat.Png)
                    End If
                End If
            Else ' Pour une copie d'ecran on demande où et sous quel nom-----------------------
                Dim Sav_Dia As New SaveFileDialog()
                Dim FileName As String, CnDate As DateTime
                Sav_Dia.InitialDirectory = RepDeCaptation
                CnDate = Now
                ' Model names take the first 5 characters of Form_AIN_MenuModèle_txt, which must
                ' be at least that long.
                Sav_Dia.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                Sav_Dia.Filter = Form_AIN_ImageFilter_Txt
                Sav_Dia.OverwritePrompt = False ' Anti-mitraillags
                If Sav_Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then : FileName = Sav_Dia.FileName
                    If Not My.Computer.FileSystem.FileExists(FileName.Trim(" "c)) Then ' Anti-mitraillage
                        If String.IsNullOrEmpty(FileName) Then ' a wrong name should be detected before
                            DateCapt = Now : FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                        Else
                            If FileName.Substring(FileName.Length - 4, 4) = ".png" Then
                                FileName = FileName.Substring(0, FileName.Length - 4)
                            End If
                        End If
                        ImaForm.Save(CheminGdi(FileName & ".png"), System.Drawing.Imaging.ImageFormat.Png)
                        ' Enforce image archivage 
                        ClsYll.CapturDirectory = My.Computer.FileSystem.GetParentPath(FileName)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                    End If
                End If
            End If
            ImaForm.Dispose()
            GraForm.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Same sequence for MorfYll, MorfYnt, MorfYLE and MorfYtt, with a week range in the title
    ''' instead of combo text.
    ''' </summary>
    Public Sub Edit_MORFYLL(ByVal ForPrint As Boolean, ByVal Reduct As Boolean)
        Dim LeLun As Date
        ' LeLun is read before the form check, so KlsYll.Hrs_Pln is called even when nothing is
        ' captured.
        LeLun = KlsYll.Hrs_Pln(DebColYll)
        If (MorfYll IsNot Nothing And MorfYnt IsNot Nothing) Then
            Dim LaFE_Pos As New Point(0, 45) ' décalage de 45 pour capturer le menu
            Dim LaFP_Pos As New Point(0, 0)
            Dim TompoTit As String = MorfYll.Text
            ' The title shows a seven-day span, from LeLun through LeLun + 6 days.
            MorfYll.Text = " " & Form_AIN_MenuModèle_txt & "  :  " & Lbl_Du_Txt & " " & LeLun.ToShortDateString() & " " & Lbl_au_Txt & " " & LeLun.AddDays(6).ToShortDateString() & "."

            If Reduct Then ' cahce la liste et abs ou rapa---------------------------------

                MorfYnt.Visible = False

                If MorfYLE Is Nothing Then ' Si FormEll n'est pas ouverte, on l'ô pour la caprure d'écran
                    MorfYLE = New Morf_YLE ' On crée une nouvelle occurence, et on tente d'ouvrir le fichier XML
                    MorfYLE.MdiParent = FormParent
                    MorfYLE.Visible = True
                    MorfYLE.Construire()
                End If

                MorfYll.Location = New Point(102, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If MorfYtt IsNot Nothing Then : MorfYtt.Location = New Point(MorfYll.Location.X + MorfYll.Size.Width, MorfYll.Location.Y) : End If
                MorfYLE.Refresh() ' Dimatage complet de la Form---------------------- ???
                MorfYll.Refresh() : MorfYtt?.Refresh() : Application.DoEvents()

                ImaForm = New Bitmap(MorfYLE.Width + MorfYll.Width + If(MorfYtt?.Width, 0) + 2, MorfYll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, MorfYLE.Size + MorfYll.Size + If(MorfYtt?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)

                MorfYLE.Close()
                MorfYnt.Visible = True
                MorfYll.Location = New Point(LarFormANT, 0) ' Ajustement du format des Forms  Attention coorddoneés dans clc... ? ******
                If MorfYtt IsNot Nothing Then : MorfYtt.Location = New Point(MorfYll.Location.X + MorfYll.Size.Width, MorfYll.Location.Y) : End If

            Else ' Pas de reduc de taille

                ImaForm = New Bitmap(MorfYnt.Width + MorfYll.Width + If(MorfYtt?.Width, 0) + 2, MorfYll.Height + Marge,
                                     System.Drawing.Imaging.PixelFormat.Format32bppArgb) ' So + antialisaing
                GraForm = Graphics.FromImage(ImaForm) ' parent peut être n'imp., seulement une form MDI impliquée
                GraForm.CopyFromScreen(LaFE_Pos, LaFP_Pos, BlocVisible(LaFE_Pos, MorfYnt.Size + MorfYll.Size + If(MorfYtt?.Size, Size.Empty), ImaForm), CopyPixelOperation.SourceCopy)
            End If ' Fin de cette tentative de raboutage d'imag
            MorfYll.Text = TompoTit
            If ForPrint Then ' Dans un Print, on alloue automat un nom generique dans le rep de travail
                ' on stocke l ancien sous un nom lié à la date
                DateCapt = Now
                ImaChem = RepDeCaptation & "\Tmp_" & DateCapt.ToString("MMddHHmmss") & ".png" ' stv dans répertoire des images de travail

                If My.Computer.FileSystem.DirectoryExists(RepDeCaptation) Then
                    If Not My.Computer.FileSystem.FileExists(ImaChem) Then
                        ImaForm.Save(CheminGdi(ImaChem), System.Drawing.Imaging.ImageFormat.Png)
                    End If
                End If

            Else ' Pour une copie d'ecran on demande où et sous quel nom-----------------------

                Dim Sav_Dia As New SaveFileDialog()
                Dim FileName As String, CnDate As DateTime
                Sav_Dia.InitialDirectory = RepDeCaptation
                CnDate = Now
                Sav_Dia.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                Sav_Dia.Filter = Form_AIN_ImageFilter_Txt
                Sav_Dia.OverwritePrompt = False ' Anti-mitraillags

                If Sav_Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then : FileName = Sav_Dia.FileName

                    If Not My.Computer.FileSystem.FileExists(FileName.Trim(" "c)) Then ' Anti-mitraillage
                        If String.IsNullOrEmpty(FileName) Then ' a wrong name should be detected before
                            DateCapt = Now : FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & "_" & CnDate.ToString("yy-MM-dd_HH-mm-ss")
                        Else
                            If FileName.Substring(FileName.Length - 4, 4) = ".png" Then
                                FileName = FileName.Substring(0, FileName.Length - 4)
                            End If
                        End If
                        ImaForm.Save(CheminGdi(FileName & ".png"), System.Drawing.Imaging.ImageFormat.Png)
                    Else
                        MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                    End If
                End If
            End If
            ImaForm.Dispose()
            GraForm.Dispose()
        End If
    End Sub

End Structure
