Partial Module OBase

#Region "Coefficients d'affichage (Form_PAR : zoom des modules)"
    ' Zoom of each module, saved as My.Settings.CoeffAff0..6 by Form_AIN.RedimFORM.
    Public CoeffParamAff As Single = My.Settings.CoeffAff0
    Public CoeffTeamAff As Single = My.Settings.CoeffAff1
    Public CoeffMissAff As Single = My.Settings.CoeffAff2
    Public CoeffPersAff As Single = My.Settings.CoeffAff3
    Public CoeffCellAff As Single = My.Settings.CoeffAff4
    Public CoeffTaskAff As Single = My.Settings.CoeffAff5
    Public CoeffDistAff As Single = My.Settings.CoeffAff6
    ' Font offset of the Excel exports, 3 below the setting (Form_PAR.LicenceContactResources, Morf_PAR.LicenceContactResources).
    Public AjustFontExcel As Integer = My.Settings.TFontExcel - 3
#End Region

#Region "Dimensions des fenêtres de planning (ALL/YLL, ANT/YNT, ATT/YTT)"
    Public Const BttnNom_LarDef As Integer = 80     ' Largeur par défaut du bouton nom (80 => 72 ou 64)
    Public Const BttnPre_LarDef As Integer = 101    ' Largeur par défaut du bouton prénom (101 => 91 ou 81)
    Public Const LblOtt_Hau As Integer = 20         ' Ligne des OTT, en haut (Y = 1)
    Public Const BttnPrs_Hau As Integer = 20        ' Ligne des prestations
    Public Const LblJrs_Hau As Integer = 20         ' Ligne des jours (et des totaux en bas)
    Public Const LblLLC_Hau As Integer = 18         ' Compteurs sous les cellules
    ' Each header row sits 2 px under the one above; the planning starts 4 px under the days.
    Public Const Hmrg_Bord_BttnPrs As Integer = 1 + LblOtt_Hau + 2
    Public Const HMrg_Bord_LblJrs As Integer = Hmrg_Bord_BttnPrs + BttnPrs_Hau + 2
    Public Const HMrg_Bord_Pln As Integer = HMrg_Bord_LblJrs + LblJrs_Hau + 4
    Public Const Inter_V As Integer = 2             ' Ecart entre une ligne et ses options dessous
    Public Const MargEmpir As Integer = BordFenATT  ' Marge empirique du bord droit des fenêtres
    ' Form_ATT/Morf_ATT: hours spinner, ":" label and minutes spinner on each row.
    Public Const FLarUpDoHr As Integer = 46, FLarUpDoMn As Integer = 38
    Public Const MLarUpDoHr As Integer = 46, MLarUpDoMn As Integer = 38
    Public Const LarLblHr As Integer = 8
    Public Const LarFormATT As Integer = 4 + FLarUpDoHr + LarLblHr + FLarUpDoMn + Lar_Bords + BordFenATT

    ' Set by a page move of Form_AIN, cleared by the planning window that reads it.
    Public PageChange As Boolean

    ''' <summary>
    ''' Heights of the planning windows: the header rows, one step per line, the two footer rows
    ''' (LblLLC_Hau + 2, 3 px, LblLLC_Hau + 4) and 50 px of frame, title bar and scroll bar.
    ''' </summary>
    Public Sub InitHauForm()
        HauFormALL = HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau + SautLblAll) + 2 * LblLLC_Hau + 9 + 50
        HauFormYLL = HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll) + 2 * LblLLC_Hau + 9 + 50
    End Sub

    ''' <summary>
    ''' Brings a column range inside the columns shown (DebColAll..FinColAll), the only ones whose
    ''' controls exist.
    ''' </summary>
    Public Sub CadreColForAll(ByRef PreCol As Integer, ByRef DerCol As Integer)
        If PreCol < DebColAll Then PreCol = DebColAll
        If DerCol > FinColAll Then DerCol = FinColAll
    End Sub

    Public Sub CadreColForYll(ByRef PreCol As Integer, ByRef DerCol As Integer)
        If PreCol < DebColYll Then PreCol = DebColYll
        If DerCol > FinColYll Then DerCol = FinColYll
    End Sub
#End Region

#Region "Couleurs"
    ' Colour of each task by its rank among active tasks, saved as My.Settings.Color0..19.
    Public CoulTâches() As Color = {My.Settings.Color0, My.Settings.Color1, My.Settings.Color2, My.Settings.Color3,
                                    My.Settings.Color4, My.Settings.Color5, My.Settings.Color6, My.Settings.Color7,
                                    My.Settings.Color8, My.Settings.Color9, My.Settings.Color10, My.Settings.Color11,
                                    My.Settings.Color12, My.Settings.Color13, My.Settings.Color14, My.Settings.Color15,
                                    My.Settings.Color16, My.Settings.Color17, My.Settings.Color18, My.Settings.Color19}
    ' The same array, so a colour changed in CoulTâches shows at once in cells and charts.
    Public ColorPoints() As Color = CoulTâches

    ' Solution button and Form_COP while a search runs.
    Public ReadOnly BCoulOptInfo_Rech As Color = Color.Gold
    Public ReadOnly FCoulOptInfo_Rech As Color = Color.Black

    Private ListeBG As List(Of Image)
    ''' <summary>
    ''' Background images BG_00 to BG_69, read from the resources on first use.
    ''' </summary>
    Public ReadOnly Property BGList As List(Of Image)
        Get
            If ListeBG Is Nothing Then
                ListeBG = New List(Of Image)
                For i As Integer = 0 To 69
                    ListeBG.Add(CType(My.Resources.ResourceManager.GetObject("BG_" & i.ToString("00")), Image))
                Next
            End If
            Return ListeBG
        End Get
    End Property

    ''' <summary>
    ''' The duration trackbar cannot be transparent: it takes the colour the theme holds for it.
    ''' </summary>
    Public Sub IniCoul_TBarDurée()
        QlsClr.ThèmEnCours.BCoulTBarExpress = CBase.Couleur(MonThème.BCoulTBarExpress)
    End Sub
#End Region

#Region "Boutons et redimensionnement"
    ''' <summary>
    ''' Flat "system" button of the given colour; its relief is drawn by the form's Bttn_Paint3D.
    ''' </summary>
    Public Sub Set_BttnSys(Bttn As Button, Coul As Color)
        With Bttn
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .BackColor = Coul
            .UseVisualStyleBackColor = False
        End With
    End Sub

    ' Designer bounds and font size of each control, kept until the control is disposed.
    Private TaillesIni As New Dictionary(Of Control, KeyValuePair(Of Rectangle, Single))

    ''' <summary>
    ''' Records the original bounds and font size of the controls and of their children. A control
    ''' already recorded keeps its first values, so scaling never compounds.
    ''' </summary>
    Public Sub InitControlSizesRecursive(Ctrls As Control.ControlCollection)
        For Each Ctrl As Control In Ctrls
            If Not TaillesIni.ContainsKey(Ctrl) Then
                TaillesIni.Add(Ctrl, New KeyValuePair(Of Rectangle, Single)(Ctrl.Bounds, Ctrl.Font.Size))
                AddHandler Ctrl.Disposed, Sub(s As Object, e As EventArgs) TaillesIni.Remove(CType(s, Control))
            End If
            InitControlSizesRecursive(Ctrl.Controls)
        Next
    End Sub

    ''' <summary>
    ''' Scales the recorded font, position and size of the controls and of their children by Coeff.
    ''' </summary>
    Public Sub ResizeControlsRecursive(Ctrls As Control.ControlCollection, Coeff As Double)
        For Each Ctrl As Control In Ctrls
            If TaillesIni.ContainsKey(Ctrl) Then
                With TaillesIni(Ctrl)
                    Ctrl.Font = New Font(Ctrl.Font.FontFamily, CSng(.Value * Coeff), Ctrl.Font.Style)
                    Ctrl.Bounds = New Rectangle(CInt(.Key.X * Coeff), CInt(.Key.Y * Coeff), CInt(.Key.Width * Coeff), CInt(.Key.Height * Coeff))
                End With
            End If
            ResizeControlsRecursive(Ctrl.Controls, Coeff)
        Next
    End Sub
#End Region

#Region "PDF"
    ''' <summary>
    ''' Sets the text of a PDF cell in Helvetica of the given style and colour, at TailleMax points
    ''' or less, so that it fits the cell width LarCell (in points) less the cell padding.
    ''' Style takes the System.Drawing.FontStyle or iTextSharp Font values (same numbers).
    ''' </summary>
    Public Function AjustTextToCell(Cellule As iTextSharp.text.pdf.PdfPCell, Writer As iTextSharp.text.pdf.PdfWriter, TailleMax As Single,
                                    Style As Integer, Coul As iTextSharp.text.BaseColor, LarCell As Single) As iTextSharp.text.pdf.PdfPCell
        Dim Texte As String = Cellule.Phrase.Content
        Dim Place As Single = LarCell - Cellule.EffectivePaddingLeft - Cellule.EffectivePaddingRight
        Dim Taille As Single = TailleMax
        Dim Police As iTextSharp.text.Font = iTextSharp.text.FontFactory.GetFont("Helvetica", Taille, Style, Coul)
        Do While Taille > 1 And Police.GetCalculatedBaseFont(False).GetWidthPoint(Texte, Taille) > Place
            Taille -= 1
        Loop
        Cellule.Phrase = New iTextSharp.text.Phrase(Texte, iTextSharp.text.FontFactory.GetFont("Helvetica", Taille, Style, Coul))
        Return Cellule
    End Function
#End Region

    ' Shown in Form_ABO.
    Public ReadOnly NumDeVersion As String = My.Application.Info.Version.ToString

End Module
