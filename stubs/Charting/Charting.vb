' Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization), used because
' Mono's version is a stub that throws NotImplementedException. Only the members the program calls,
' written from the program's own calls. What the program sets is kept as plain data (areas, series,
' points with X/Y values, colours, chart types); painting draws one simple bar per point.
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        StackedBar
        Pie
        Pyramid
    End Enum

    Public Enum ChartValueType
        Int32
        [String]
        Time
    End Enum

    Public Enum ChartColorPalette
        None
        Light
    End Enum

    Public Enum PointSortOrder
        Ascending
        Descending
    End Enum

    ''' <summary>Chart element that the collections find by name.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Owner As Chart
    End Class

    ''' <summary>
    ''' Elements by position or by name. An element added without a name gets the prefix and the first
    ''' free number ("Series1", "ChartArea1"...), as the framework does.
    ''' </summary>
    Public Class ChartNamedElementCollection(Of T As {ChartNamedElement, New})
        Inherits Collection(Of T)
        Private ReadOnly Owner As Chart, Prefix As String

        Friend Sub New(owner As Chart, prefix As String)
            Me.Owner = owner : Me.Prefix = prefix
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("No chart element named '" & name & "'.")
                Return Me(i)
            End Get
        End Property

        Public Overloads Function IndexOf(name As String) As Integer
            For i = 0 To Count - 1
                If Me(i).Name = name Then Return i
            Next
            Return -1
        End Function

        Public Overloads Function Add(name As String) As T
            Dim e As New T With {.Name = name}
            Add(e)
            Return e
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            If String.IsNullOrEmpty(item.Name) Then
                Dim n = 1
                While IndexOf(Prefix & n) >= 0 : n += 1 : End While
                item.Name = Prefix & n
            End If
            item.Owner = Owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)(Me, "ChartArea")
        Public ReadOnly Property Series As New ChartNamedElementCollection(Of Series)(Me, "Series")
        Public ReadOnly Property Legends As New ChartNamedElementCollection(Of Legend)(Me, "Legend")
        Public ReadOnly Property DataManipulator As New DataManipulator(Me)
        Public Property Palette As ChartColorPalette
        Public Property PaletteCustomColors As Color() = {}

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' One row per point index; in each row the series' bars follow one another, each as long as its
        ''' first Y value against the longest row. Colour: the point's, else the custom palette's.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rows = If(Series.Count = 0, 0, Series.Max(Function(s) s.Points.Count))
            If rows = 0 Then Return
            Dim lengths = Enumerable.Range(0, rows).Select(Function(i) Series.Where(Function(s) i < s.Points.Count).Sum(Function(s) Math.Max(0, s.Points(i).YValues(0)))).ToArray()
            Dim longest = lengths.Max()
            If longest <= 0 Then Return
            Dim h = CSng(ClientSize.Height / rows)
            For i = 0 To rows - 1
                Dim x = 0.0F
                For k = 0 To Series.Count - 1
                    If i >= Series(k).Points.Count Then Continue For
                    Dim p = Series(k).Points(i)
                    Dim w = CSng(ClientSize.Width * Math.Max(0, p.YValues(0)) / longest)
                    Dim c = If(Not p.Color.IsEmpty, p.Color, If(PaletteCustomColors.Length > 0, PaletteCustomColors(k Mod PaletteCustomColors.Length), Color.SteelBlue))
                    Using b As New SolidBrush(c)
                        e.Graphics.FillRectangle(b, x, i * h + 1, w, Math.Max(1, h - 2))
                    End Using
                    x += w
                Next
            Next
        End Sub
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public Property BackColor As Color
        Public Property BorderColor As Color = Color.Black
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle

        ''' <summary>Axes are scaled when the chart paints, so this only asks for a repaint.</summary>
        Public Sub RecalculateAxesScale()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
        Public Property Inclination As Integer = 30
        Public Property PointDepth As Integer = 100
        Public Property PointGapDepth As Integer = 100
    End Class

    Public Class Axis
        Public Property LineColor As Color = Color.Black
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class Grid
        Public Property Interval As Double
    End Class

    Public Class Legend
        Inherits ChartNamedElement
    End Class

    Public Class Series
        Inherits ChartNamedElement
        Private ReadOnly Props As New Dictionary(Of String, String)

        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType
        Public Property Legend As String = ""
        Public Property IsVisibleInLegend As Boolean = True
        Public Property Font As Font
        Public Property LabelForeColor As Color = Color.Black
        Public Property MarkerStep As Integer = 1
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public ReadOnly Property Points As New DataPointCollection

        ''' <summary>One custom property ("StackedGroupName", "PyramidPointGap"...); Nothing when not set.</summary>
        Default Public Property Item(name As String) As String
            Get
                Dim v As String = Nothing
                Props.TryGetValue(name, v)
                Return v
            End Get
            Set(value As String)
                Props(name) = value
            End Set
        End Property

        ''' <summary>All custom properties as "Name=Value, Name=Value".</summary>
        Public Property CustomProperties As String
            Get
                Return String.Join(", ", Props.Select(Function(p) p.Key & "=" & p.Value))
            End Get
            Set(value As String)
                Props.Clear()
                For Each pair In value.Split(","c)
                    Dim kv = pair.Split("="c)
                    If kv.Length = 2 Then Props(kv(0).Trim()) = kv(1).Trim()
                Next
            End Set
        End Property
    End Class

    Public Class DataPoint
        ''' <summary>0 when the X value given was text; the text is then the AxisLabel.</summary>
        Public Property XValue As Double
        Public Property AxisLabel As String = ""
        ''' <summary>Dates are kept as OLE Automation dates, as the framework does.</summary>
        Public Property YValues As Double()
        Public Property Color As Color
        Public Property ToolTip As String = ""
        Public Property Label As String = ""
        Public Property LabelForeColor As Color = Color.Black
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Public Function AddXY(xValue As Object, ParamArray yValue() As Object) As Integer
            Dim p As New DataPoint With {.YValues = yValue.Select(AddressOf ToDouble).ToArray()}
            If TypeOf xValue Is String Then p.AxisLabel = CStr(xValue) Else p.XValue = ToDouble(xValue)
            Add(p)
            Return Count - 1
        End Function

        ''' <summary>Replaces the points with one point per X value, Y values taken at the same position.</summary>
        Public Sub DataBindXY(xValue As IEnumerable, ParamArray yValues() As IEnumerable)
            Clear()
            Dim xs = xValue.Cast(Of Object)().ToArray()
            Dim ys = yValues.Select(Function(y) y.Cast(Of Object)().ToArray()).ToArray()
            For i = 0 To xs.Length - 1
                Dim n = i
                AddXY(xs(i), ys.Select(Function(y) y(n)).ToArray())
            Next
        End Sub

        Private Shared Function ToDouble(v As Object) As Double
            If TypeOf v Is DateTime Then Return CDate(v).ToOADate()
            Return Convert.ToDouble(v)
        End Function
    End Class

    Public Class DataManipulator
        Private ReadOnly Owner As Chart

        Friend Sub New(owner As Chart)
            Me.Owner = owner
        End Sub

        ''' <summary>Sorts the points of the named series by their first Y value (the program sorts by "Y" only).</summary>
        Public Sub Sort(pointSortOrder As PointSortOrder, sortBy As String, seriesName As String)
            Dim pts = Owner.Series(seriesName).Points
            Dim sorted = If(pointSortOrder = PointSortOrder.Descending,
                            pts.OrderByDescending(Function(p) p.YValues(0)), pts.OrderBy(Function(p) p.YValues(0))).ToList()
            pts.Clear()
            sorted.ForEach(AddressOf pts.Add)
            Owner.Invalidate()
        End Sub
    End Class

End Namespace
