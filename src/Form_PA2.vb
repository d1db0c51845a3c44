' Builds a color-picking dialog. The constructor creates 141 flat buttons, lays them out column by
' column and gives each a System.Drawing named color. It then sizes a panel holding a toggle, OK
' and Cancel in the bottom-right corner that the shorter columns leave free. Clicking a swatch
' copies its back color into CoulEnCours, and the toggle flips CoulForBack and relabels itself. OK
' and Cancel only set DialogResult and close, so the caller reads the two public fields
' afterwards.
Option Strict Off
Option Explicit On
Public Class Form_PA2
    Inherits System.Windows.Forms.Form

#Region "Paint des Boutons"
	''' <summary>
	''' Runs after the button's own drawing, so the raised 3D border is drawn over the full control
	''' bounds. Sender is used late-bound under Option Strict Off to read Width and Height, so it
	''' must be a control that has those members.
	''' </summary>
	Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
		ControlPaint.DrawBorder3D(e.Graphics, New System.Drawing.Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
	End Sub
#End Region


	''' <summary>
	''' DialogResult is set before Close so a ShowDialog caller gets OK. CoulEnCours and CoulForBack
	''' are public fields, so they can still be read on the form after it closes.
	''' </summary>
	Private Sub OK_Button_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles OK_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	Private Sub Cancel_Button_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

#Region "CouleurPotentielle"
	''' <summary>
	''' Highest index, not a count: the array below holds 141 buttons, numbered 0 to 140.
	''' </summary>
	Const BttnCoulMax As Integer = 140
	Dim BttnCoul(BttnCoulMax) As System.Windows.Forms.Button
	''' <summary>
	''' Row count of the two tallest columns; posYmax in the constructor uses it for the grid
	''' height.
	''' </summary>
	Const MaxLin_pourCoul As Integer = 18
	Const MaxCol_pourCoul As Integer = 9
	''' <summary>
	''' Swatch count for each of the 9 columns, filled in the constructor. The counts must add up to
	''' BttnCoulMax + 1, or some buttons are never given a location.
	''' </summary>
	Dim BttnCoul_ParCol(MaxCol_pourCoul - 1) As Integer
	''' <summary>
	''' True while the toggle shows the Form_AIN_Fond_Txt label and False for Form_AIN_Texte_Txt;
	''' flipped by BttnForeBack_Click.
	''' </summary>
	Public CoulForBack As Boolean = True
	Public CoulEnCours As System.Drawing.Color 'Option de Couleur courante de cette interface

	''' <summary>
	''' Takes no parameters; VB's relaxed delegate conversion lets it be attached to MouseClick. The
	''' clicked button is found by scanning for the one that has focus, because a click gives a
	''' button focus. If no button is focused, the index stays 0 and button 0's color is taken.
	''' </summary>
	Private Sub BttnCoul_Clicked()
		'Récupérer l'index de bouton qui a été cliqué
		Dim indexBttnEnCours As Integer
		For i As Integer = 0 To BttnCoulMax
			If BttnCoul(i).Focused Then indexBttnEnCours = i : Exit For
		Next
		CoulEnCours = BttnCoul(indexBttnEnCours).BackColor
	End Sub
	''' <summary>
	''' Swatch width, height and gap in pixels; the constructor derives the whole form and panel
	''' layout from these three values.
	''' </summary>
	Dim Lar_BttnCoul As Integer = 40
	Dim Hau_BttnCoul As Integer = 15
	Dim Inter As Integer = 5
	''' <summary>
	''' Finds the swatch's column by walking BttnCoul_ParCol, with stateI as the first index of
	''' column j. Example: i = 40 skips column 0 (0-17) and column 1 (18-35) and lands in column 2,
	''' which starts at 36, at row 4. That gives Location (10 + 2*45, 10 + 4*20) = (100, 90).
	''' </summary>
	Private Sub Creer_BttnCoul(ByVal i As Integer)
		Dim j As Integer
		BttnCoul(i) = New System.Windows.Forms.Button
		Dim stateI As Integer = 0 : j = 0
		With BttnCoul(i)
			' The loop does not exit on a match and runs through all 9 columns. The range test is
			' true for only one column, so Location is set once.
			Do
				If i >= stateI And i < stateI + BttnCoul_ParCol(j) Then
					.Location = New System.Drawing.Point(10 + j * (Lar_BttnCoul + Inter), 10 + (i - stateI) * (Hau_BttnCoul + Inter))
				End If
				stateI = stateI + BttnCoul_ParCol(j) : j = j + 1
			Loop Until j >= MaxCol_pourCoul
			.Size = New System.Drawing.Size(Lar_BttnCoul, Hau_BttnCoul)
			' Names run from Coul_0 to Coul_140, matching the array index.
			.Name = "Coul_" & i
			.FlatStyle = Windows.Forms.FlatStyle.Flat
		End With
		' Buttons are added to the form's own Controls, so their locations are relative to the
		' form's client area.
		Me.Controls.Add(BttnCoul(i))


		'Attribuer l'evenement de selection de la couleur
		AddHandler BttnCoul(i).MouseClick, AddressOf BttnCoul_Clicked
	End Sub
	''' <summary>
	''' Assigns the palette by index. It must run after every Creer_BttnCoul call, because it
	''' dereferences all 141 buttons. Button 0 gets Transparent and is hidden, so the first visible
	''' swatch sits in row 1 of column 0.
	''' </summary>
	Private Sub AttriCoul_ABttn()
		BttnCoul(0).BackColor = System.Drawing.Color.Transparent : BttnCoul(0).Visible = False
		BttnCoul(1).BackColor = System.Drawing.Color.Black
		BttnCoul(2).BackColor = System.Drawing.Color.DarkSlateGray
		BttnCoul(3).BackColor = System.Drawing.Color.DimGray
		BttnCoul(4).BackColor = System.Drawing.Color.Gray
		BttnCoul(5).BackColor = System.Drawing.Color.SlateGray
		BttnCoul(6).BackColor = System.Drawing.Color.LightSlateGray
		BttnCoul(7).BackColor = System.Drawing.Color.DarkGray
		BttnCoul(8).BackColor = System.Drawing.Color.Silver
		BttnCoul(9).BackColor = System.Drawing.Color.LightGray
		BttnCoul(10).BackColor = System.Drawing.Color.Gainsboro
		BttnCoul(11).BackColor = System.Drawing.Color.AliceBlue
		BttnCoul(12).BackColor = System.Drawing.Color.Azure
		BttnCoul(13).BackColor = System.Drawing.Color.AntiqueWhite
		BttnCoul(14).BackColor = System.Drawing.Color.LightGoldenrodYellow
		BttnCoul(15).BackColor = System.Drawing.Color.Snow
		BttnCoul(16).BackColor = System.Drawing.Color.SeaShell
		BttnCoul(17).BackColor = System.Drawing.Color.Bisque
		BttnCoul(18).BackColor = System.Drawing.Color.Beige
		BttnCoul(19).BackColor = System.Drawing.Color.BlanchedAlmond
		BttnCoul(20).BackColor = System.Drawing.Color.MintCream
		BttnCoul(21).BackColor = System.Drawing.Color.MistyRose
		BttnCoul(22).BackColor = System.Drawing.Color.Cornsilk
		BttnCoul(23).BackColor = System.Drawing.Color.FloralWhite
		BttnCoul(24).BackColor = System.Drawing.Color.GhostWhite
		BttnCoul(25).BackColor = System.Drawing.Color.Honeydew
		BttnCoul(26).BackColor = System.Drawing.Color.Ivory
		BttnCoul(27).BackColor = System.Drawing.Color.LavenderBlush
		BttnCoul(28).BackColor = System.Drawing.Color.Linen
		BttnCoul(29).BackColor = System.Drawing.Color.Moccasin
		BttnCoul(30).BackColor = System.Drawing.Color.NavajoWhite
		BttnCoul(31).BackColor = System.Drawing.Color.PaleGoldenrod
		BttnCoul(32).BackColor = System.Drawing.Color.OldLace
		BttnCoul(33).BackColor = System.Drawing.Color.PapayaWhip
		BttnCoul(34).BackColor = System.Drawing.Color.PeachPuff
		BttnCoul(35).BackColor = System.Drawing.Color.Wheat
		BttnCoul(36).BackColor = System.Drawing.Color.White
		BttnCoul(37).BackColor = System.Drawing.Color.WhiteSmoke
		BttnCoul(38).BackColor = System.Drawing.Color.LightYellow
		BttnCoul(39).BackColor = System.Drawing.Color.LemonChiffon
		BttnCoul(40).BackColor = System.Drawing.Color.Khaki
		BttnCoul(41).BackColor = System.Drawing.Color.Gold
		BttnCoul(42).BackColor = System.Drawing.Color.Yellow
		BttnCoul(43).BackColor = System.Drawing.Color.Orange
		BttnCoul(44).BackColor = System.Drawing.Color.DarkOrange
		BttnCoul(45).BackColor = System.Drawing.Color.SandyBrown
		BttnCoul(46).BackColor = System.Drawing.Color.Goldenrod
		BttnCoul(47).BackColor = System.Drawing.Color.DarkKhaki
		BttnCoul(48).BackColor = System.Drawing.Color.Tan
		BttnCoul(49).BackColor = System.Drawing.Color.BurlyWood
		BttnCoul(50).BackColor = System.Drawing.Color.DarkGoldenrod
		BttnCoul(51).BackColor = System.Drawing.Color.Peru
		BttnCoul(52).BackColor = System.Drawing.Color.SaddleBrown
		BttnCoul(53).BackColor = System.Drawing.Color.Sienna
		BttnCoul(54).BackColor = System.Drawing.Color.Maroon
		BttnCoul(55).BackColor = System.Drawing.Color.RosyBrown
		BttnCoul(56).BackColor = System.Drawing.Color.DarkSalmon
		BttnCoul(57).BackColor = System.Drawing.Color.Salmon
		BttnCoul(58).BackColor = System.Drawing.Color.Chocolate
		BttnCoul(59).BackColor = System.Drawing.Color.Coral
		BttnCoul(60).BackColor = System.Drawing.Color.LightCoral
		BttnCoul(61).BackColor = System.Drawing.Color.LightSalmon
		BttnCoul(62).BackColor = System.Drawing.Color.IndianRed
		BttnCoul(63).BackColor = System.Drawing.Color.DarkRed
		BttnCoul(64).BackColor = System.Drawing.Color.Brown
		BttnCoul(65).BackColor = System.Drawing.Color.Firebrick
		BttnCoul(66).BackColor = System.Drawing.Color.Crimson
		BttnCoul(67).BackColor = System.Drawing.Color.Red
		BttnCoul(68).BackColor = System.Drawing.Color.OrangeRed
		BttnCoul(69).BackColor = System.Drawing.Color.Tomato
		BttnCoul(70).BackColor = System.Drawing.Color.PaleVioletRed
		BttnCoul(71).BackColor = System.Drawing.Color.HotPink
		BttnCoul(72).BackColor = System.Drawing.Color.Pink
		BttnCoul(73).BackColor = System.Drawing.Color.LightPink
		BttnCoul(74).BackColor = System.Drawing.Color.Thistle
		BttnCoul(75).BackColor = System.Drawing.Color.Plum
		BttnCoul(76).BackColor = System.Drawing.Color.Violet
		BttnCoul(77).BackColor = System.Drawing.Color.Orchid
		BttnCoul(78).BackColor = System.Drawing.Color.MediumOrchid
		BttnCoul(79).BackColor = System.Drawing.Color.DeepPink
		BttnCoul(80).BackColor = System.Drawing.Color.Fuchsia
		BttnCoul(81).BackColor = System.Drawing.Color.Magenta
		BttnCoul(82).BackColor = System.Drawing.Color.MediumVioletRed
		BttnCoul(83).BackColor = System.Drawing.Color.Indigo
		BttnCoul(84).BackColor = System.Drawing.Color.Purple
		BttnCoul(85).BackColor = System.Drawing.Color.DarkMagenta
		BttnCoul(86).BackColor = System.Drawing.Color.DarkOrchid
		BttnCoul(87).BackColor = System.Drawing.Color.DarkViolet
		BttnCoul(88).BackColor = System.Drawing.Color.BlueViolet
		BttnCoul(89).BackColor = System.Drawing.Color.MediumPurple
		BttnCoul(90).BackColor = System.Drawing.Color.MediumSlateBlue
		BttnCoul(91).BackColor = System.Drawing.Color.SlateBlue
		BttnCoul(92).BackColor = System.Drawing.Color.DarkSlateBlue
		BttnCoul(93).BackColor = System.Drawing.Color.MidnightBlue
		BttnCoul(94).BackColor = System.Drawing.Color.DarkBlue
		BttnCoul(95).BackColor = System.Drawing.Color.Navy
		BttnCoul(96).BackColor = System.Drawing.Color.Blue
		BttnCoul(97).BackColor = System.Drawing.Color.MediumBlue
		BttnCoul(98).BackColor = System.Drawing.Color.RoyalBlue
		BttnCoul(99).BackColor = System.Drawing.Color.DodgerBlue
		BttnCoul(100).BackColor = System.Drawing.Color.DeepSkyBlue
		BttnCoul(101).BackColor = System.Drawing.Color.CornflowerBlue
		BttnCoul(102).BackColor = System.Drawing.Color.CadetBlue
		BttnCoul(103).BackColor = System.Drawing.Color.PaleTurquoise
		BttnCoul(104).BackColor = System.Drawing.Color.MediumTurquoise
		BttnCoul(105).BackColor = System.Drawing.Color.LightSkyBlue
		BttnCoul(106).BackColor = System.Drawing.Color.PowderBlue
		BttnCoul(107).BackColor = System.Drawing.Color.DarkTurquoise
		BttnCoul(108).BackColor = System.Drawing.Color.SteelBlue
		BttnCoul(109).BackColor = System.Drawing.Color.DarkCyan
		BttnCoul(110).BackColor = System.Drawing.Color.LightSteelBlue
		BttnCoul(111).BackColor = System.Drawing.Color.SkyBlue
		BttnCoul(112).BackColor = System.Drawing.Color.Lavender
		BttnCoul(113).BackColor = System.Drawing.Color.LightBlue
		BttnCoul(114).BackColor = System.Drawing.Color.Cyan
		BttnCoul(115).BackColor = System.Drawing.Color.LightCyan
		BttnCoul(116).BackColor = System.Drawing.Color.Turquoise
		BttnCoul(117).BackColor = System.Drawing.Color.Aqua
		BttnCoul(118).BackColor = System.Drawing.Color.MediumAquamarine
		BttnCoul(119).BackColor = System.Drawing.Color.Aquamarine
		BttnCoul(120).BackColor = System.Drawing.Color.SpringGreen
		BttnCoul(121).BackColor = System.Drawing.Color.YellowGreen
		BttnCoul(122).BackColor = System.Drawing.Color.GreenYellow
		BttnCoul(123).BackColor = System.Drawing.Color.LawnGreen
		BttnCoul(124).BackColor = System.Drawing.Color.Chartreuse
		BttnCoul(125).BackColor = System.Drawing.Color.Lime
		BttnCoul(126).BackColor = System.Drawing.Color.LimeGreen
		BttnCoul(127).BackColor = System.Drawing.Color.PaleGreen
		BttnCoul(128).BackColor = System.Drawing.Color.LightGreen
		BttnCoul(129).BackColor = System.Drawing.Color.SeaGreen
		BttnCoul(130).BackColor = System.Drawing.Color.MediumSpringGreen
		BttnCoul(131).BackColor = System.Drawing.Color.MediumSeaGreen
		BttnCoul(132).BackColor = System.Drawing.Color.DarkSeaGreen
		BttnCoul(133).BackColor = System.Drawing.Color.LightSeaGreen
		BttnCoul(134).BackColor = System.Drawing.Color.Teal
		BttnCoul(135).BackColor = System.Drawing.Color.Olive
		BttnCoul(136).BackColor = System.Drawing.Color.OliveDrab
		BttnCoul(137).BackColor = System.Drawing.Color.DarkOliveGreen
		BttnCoul(138).BackColor = System.Drawing.Color.Green
		BttnCoul(139).BackColor = System.Drawing.Color.ForestGreen
		' BttnCoulMax is 140, the last slot in the array.
		BttnCoul(BttnCoulMax).BackColor = System.Drawing.Color.DarkGreen
	End Sub
#End Region



	''' <summary>
	''' Labels the toggle from CoulForBack using two external strings. It is called at construction
	''' and after each toggle.
	''' </summary>
	Private Sub Affiche_BttnForeBack()
		If CoulForBack Then BttnForeBack.Text = Form_AIN_Fond_Txt _
		   Else BttnForeBack.Text = Form_AIN_Texte_Txt
	End Sub

	''' <summary>
	''' Each click switches between background and text mode; the selected color is left unchanged.
	''' </summary>
	Private Sub BttnForeBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BttnForeBack.Click
		CoulForBack = Not CoulForBack
		Affiche_BttnForeBack()
	End Sub

	''' <summary>
	''' Order matters here. InitializeComponent must create the designer controls before handlers
	''' and sizes are applied. The column counts must be set before the buttons are built, and the
	''' palette is assigned only after all buttons exist.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.InitializeComponent()

#Region "Sur le Thème Graphique"
		AddHandler Me.OK_Button.Paint, AddressOf Bttn_Paint3D
		AddHandler Me.Cancel_Button.Paint, AddressOf Bttn_Paint3D
		AddHandler Me.BttnForeBack.Paint, AddressOf Bttn_Paint3D
#End Region

#Region "Préparation des attributs de couleur"
		' Columns 0 and 1 hold 18 swatches and columns 2 to 8 hold 15: 2*18 + 7*15 = 141, one per
		' button.
		BttnCoul_ParCol(0) = MaxLin_pourCoul
		BttnCoul_ParCol(1) = MaxLin_pourCoul
		BttnCoul_ParCol(2) = 15
		BttnCoul_ParCol(3) = 15
		BttnCoul_ParCol(4) = 15
		BttnCoul_ParCol(5) = 15
		BttnCoul_ParCol(6) = 15
		BttnCoul_ParCol(7) = 15
		BttnCoul_ParCol(8) = 15


		' Grid extent: 9 columns of 45 px give 405, and 18 rows of 20 px give 360.
		Dim posXmax As Integer = (9 * (Lar_BttnCoul + Inter))
		Dim posYmax As Integer = (MaxLin_pourCoul * (Hau_BttnCoul + Inter))
		For i As Integer = 0 To BttnCoulMax
			Creer_BttnCoul(i)
		Next
		' The panel is seven swatches wide with six gaps, 7*40 + 6*5 = 310, and 2*15 + 2*5 = 40
		' high.
		Dim Lar_BttnOk As Integer : Lar_BttnOk = (7 * Lar_BttnCoul + 6 * Inter)
		Dim Hau_BttnOK As Integer : Hau_BttnOK = (2 * Hau_BttnCoul + 2 * Inter)
		With PanelOk
			' Anchored at the bottom-right of the grid, at (405 - 310, 360 - 40) = (95, 320). This
			' puts it over the three rows that columns 2 to 8 leave empty.
			.Location = New System.Drawing.Point(posXmax - Lar_BttnOk, posYmax - Hau_BttnOK)
			.Size = New System.Drawing.Size(Lar_BttnOk, Hau_BttnOK)
		End With
		' With Option Strict Off the division yields a Double, (310 - 35) / 6 = 45.83. Assigning
		' it to Integer rounds it to 46 rather than truncating it.
		Dim Lar_BttnFondTexto As Integer : Lar_BttnFondTexto = (Lar_BttnOk - 7 * Inter) / 6
		With BttnForeBack
			.Location = New System.Drawing.Point(2 * Inter, Inter)
			' The toggle takes three slot widths plus a gap: 3*46 + 5 = 143 wide and 30 high, at
			' (10, 5).
			.Size = New System.Drawing.Size(3 * Lar_BttnFondTexto + Inter, 2 * Hau_BttnCoul)
		End With
		With OK_Button
			' OK follows the toggle after three gaps, at x = 10 + 143 + 15 = 168, and is one slot
			' (46) wide.
			.Location = New System.Drawing.Point(BttnForeBack.Location.X + BttnForeBack.Size.Width + 3 * Inter, Inter)
			.Size = New System.Drawing.Size(Lar_BttnFondTexto, 2 * Hau_BttnCoul)
		End With
		With Cancel_Button
			.Location = New System.Drawing.Point(OK_Button.Location.X + OK_Button.Size.Width + 2 * Inter, Inter)
			' Cancel starts at x = 168 + 46 + 10 = 224 and takes the rest of the 310 width, 310 -
			' 224 = 86. Here .Location is Cancel_Button's own, set on the line above.
			.Size = New System.Drawing.Size(Lar_BttnOk - .Location.X, 2 * Hau_BttnCoul)
            .Text = COMForm_BttnAnnul_Txt
		End With
		' Adds 15 px to the 405 x 360 grid extent, giving 420 x 375. This is the outer size of the
		' form, borders included.
		Me.Size = New System.Drawing.Size(posXmax + 15, posYmax + 15)

		' Read before AttriCoul_ABttn runs, so CoulEnCours starts with button 0's default back
		' color, not the Transparent assigned next.
		CoulEnCours = BttnCoul(0).BackColor
		AttriCoul_ABttn()
		Affiche_BttnForeBack()
#End Region
	End Sub

End Class
