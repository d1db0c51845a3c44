' Lets the user choose, for each of ten slots, either nothing or one background image from BGList,
' with a preview under each choice. The choices are stored together in the ThèmesSelect setting as
' one number, each slot being a digit in base TMax. The constructor unpacks the number, each combo
' change updates one digit, and OK packs the digits back and refreshes the parent form and
' Form_AIN.
Option Infer Off
Option Explicit On

Imports System
Imports System.Windows.Forms

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports System.Windows
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Public Class Form_PAL

    ''' <summary>
    ''' Stays False while a combo is refilled, so the change events raised by the refill leave
    ''' No_Thème untouched.
    ''' </summary>
    Private SaisieActive As Boolean = True
    Private ComboBG(0 To 9) As ComboBox
    Private ComboBG_Name(0 To 9) As String
    Private PicBox(0 To 9) As PictureBox
    ''' <summary>
    ''' Slot code: 0 means none and k means BGList(k - 1). It equals the combo item index.
    ''' </summary>
    Private No_Thème(0 To 9) As Integer
    Private TMax As Integer

    Private Sub Bttn_Paint3D(ByVal sender As Object,
                                 ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0,
                                  sender.Width,
                                  sender.Height),
                                  Border3DStyle.Raised)
    End Sub

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        Dim X As UInt64 = My.Settings.ThèmesSelect

        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel d'InitializeComponent().
        AddHandler OK_Button.Paint, AddressOf Bttn_Paint3D
        Text = "  " + FormPAR_Selection_Txt + "."
        ' The stored number decodes as it was saved only while BGList keeps the same count.
        TMax = BGList.Count + 1

        ' Unpacks slots 9 down to 1 by dividing by Puiss(TMax, i) and keeping the remainder for
        ' the lower slots. Slot 0 is the last remainder.
        For i As Integer = 9 To 1 Step -1
            No_Thème(i) = (X \ Puiss(TMax, i)) Mod TMax
            X = X Mod Puiss(TMax, i)
        Next
        No_Thème(0) = X

        Creer_GroupeBG()

        Size = New System.Drawing.Size(PicBox(9).Location.X + PicBox(9).Size.Width + 36, PicBox(9).Location.Y + PicBox(9).Size.Height + 58)
        OK_Button.Location = New System.Drawing.Point(ComboBG(5).Location.X - 10 - OK_Button.Size.Width \ 2, 20)

        ' Copies the colour of the parameters form in use and sits just below it.
        If CycleHebdo Then
            If MorfPar IsNot Nothing Then
                With MorfPar
                    Me.BackColor = .BackColor
                    Me.Location = New Point(.Location.X, .Location.Y + .Size.Height)
                End With
            End If
        Else
            If FormPar IsNot Nothing Then
                With FormPar
                    Me.BackColor = .BackColor
                    Me.Location = New Point(.Location.X, .Location.Y + .Size.Height)
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Item 0 is none and the models follow, numbered from 01, so the item index matches the slot
    ''' code.
    ''' </summary>
    Private Sub Rafraichir_ComboBG(j As Integer)

        SaisieActive = False
        With ComboBG(j)
            .Items.Clear()
            .Items.Add("  " + Aucun_Txt)
            For i As Integer = 0 To BGList.Count - 1
                If i + 1 < 10 Then
                    .Items.Add("  " + Form_AIN_MenuModèle_txt + " - " + "0" + (i + 1).ToString)
                Else
                    .Items.Add("  " + Form_AIN_MenuModèle_txt + " - " + (i + 1).ToString)
                End If

            Next
            .Text = .Items(No_Thème(j))
        End With
        SaisieActive = True
    End Sub

    Public Sub Rafraichir_PicBox(i As Integer)
        With PicBox(i)
            If No_Thème(i) > 0 Then
                .BackgroundImage = BGList(No_Thème(i) - 1)
                .Visible = True
            Else
                .Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns -1 when the sender is not one of the ten combos.
    ''' </summary>
    Private Function Index_ComboBG(ByRef Sender As Object) As Integer
        Dim i As Integer
        For i = 0 To 9
            If ComboBG_Name(i) = Sender.name Then Return i
        Next

        Return -1

    End Function

    Private Sub ComboBG_change(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not SaisieActive Then Return

        Dim i As Integer = Index_ComboBG(sender)

        If i > -1 Then
            No_Thème(i) = ComboBG(i).SelectedIndex
            Rafraichir_PicBox(i)
        End If

    End Sub

    Private Sub Creer_GroupeBG()

        For i As Integer = 0 To 9

            ComboBG(i) = New ComboBox
            With ComboBG(i)
                .Location = New System.Drawing.Point(20 + i * (ComboBG(i).Size.Width + 20), 60)
                .Font = New Font("Cambria", 11, FontStyle.Regular)
                .Size = New System.Drawing.Size(130, 25)
                .Name = "Combo_" & i
                ComboBG_Name(i) = .Name
            End With
            Me.Controls.Add(ComboBG(i))
            AddHandler ComboBG(i).SelectedIndexChanged, AddressOf ComboBG_change
            Rafraichir_ComboBG(i)

            PicBox(i) = New PictureBox
            With PicBox(i)
                .Location = New System.Drawing.Point(ComboBG(i).Location.X, ComboBG(i).Location.Y + ComboBG(i).Size.Height + 20)
                .Size = New System.Drawing.Size(130, 130)
                .BorderStyle = BorderStyle.Fixed3D
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            Me.Controls.Add(PicBox(i))
            Rafraichir_PicBox(i)
        Next
    End Sub

    ''' <summary>
    ''' Packs the codes with the same place values the constructor uses. BGAlea is True only when
    ''' some slot is set. Any failure resets the background settings to off, and the form closes
    ''' either way.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim MemoThèmeActif As UInt64 = 0
        Try
            For i As UInt32 = 0 To 9
                MemoThèmeActif = MemoThèmeActif + No_Thème(i) * Puiss(TMax, i)
            Next
            My.Settings.ThèmesSelect = MemoThèmeActif
            My.Settings.BGAlea = (My.Settings.ThèmesSelect > 0)

            If CycleHebdo Then MorfPar.Actu_CheckBGALea() Else FormPar.Actu_CheckBGALea()

            Form_AIN.INIT_ListOfThèmes()
            Form_AIN.TimThèmes_Action()

        Catch ex As Exception
            My.Settings.BGAlea = False
            My.Settings.NoBGa = 0
            My.Settings.NoBGy = 0
            My.Settings.ThèmesSelect = 0
        End Try

        Me.Close()

    End Sub


    ''' <summary>
    ''' Clears the global reference so that no code keeps using the closed form.
    ''' </summary>
    Private Sub Form_PAL_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormPAL = Nothing
    End Sub

End Class
