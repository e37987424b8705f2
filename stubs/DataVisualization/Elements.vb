' Stands in for the chart elements of System.Windows.Forms.DataVisualization 4.0.0.0 (namespace
' ...Charting): only the types and members that MITEVEX.exe calls, declared on the same types with
' the same signatures and base classes as the net48 reference assembly. They keep what they are
' given; Chart.vb draws it.

Public MustInherit Class ChartElement
    Protected Sub New()
    End Sub
    Public Property Tag As Object
End Class

Public MustInherit Class ChartNamedElement
    Inherits ChartElement
    Public Overridable Property Name As String = ""
End Class

' Every change to a collection asks the charts to draw again.
Public MustInherit Class ChartElementCollection(Of T As ChartElement)
    Inherits Collection(Of T)

    Friend Sub New()
    End Sub
    Protected Overrides Sub InsertItem(index As Integer, item As T)
        MyBase.InsertItem(index, item)
        ' Any change redraws every chart in the program, whereas the real collection invalidates
        ' only the chart that owns it.
        Chart.Redraw()
    End Sub
    Protected Overrides Sub SetItem(index As Integer, item As T)
        MyBase.SetItem(index, item)
        Chart.Redraw()
    End Sub
    Protected Overrides Sub RemoveItem(index As Integer)
        MyBase.RemoveItem(index)
        Chart.Redraw()
    End Sub
    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        Chart.Redraw()
    End Sub
End Class

Public MustInherit Class ChartNamedElementCollection(Of T As ChartNamedElement)
    Inherits ChartElementCollection(Of T)
End Class

Public Class ChartAreaCollection
    Inherits ChartNamedElementCollection(Of ChartArea)
End Class

Public Class LegendCollection
    Inherits ChartNamedElementCollection(Of Legend)
End Class

Public Class SeriesCollection
    Inherits ChartNamedElementCollection(Of Series)
End Class

Public Class TitleCollection
    Inherits ChartNamedElementCollection(Of Title)
End Class

''' <summary>
''' A text X value (or none) leaves the point's X at 0; the chart then places the points of that
''' series at 1, 2, 3 … and keeps the text as the label. A Y value that is not a number (such as
''' "--") gives an empty point.
''' </summary>
Public Class DataPointCollection
    Inherits ChartElementCollection(Of DataPoint)

    Public Function AddY(yValue As Double) As Integer
        Add(New DataPoint With {.pdY = yValue})
        Return Count - 1
    End Function

    Public Function AddXY(xValue As Object, ParamArray yValue() As Object) As Integer
        Dim oPoint As New DataPoint
        '
        If TypeOf xValue Is String Then
            oPoint.psLabel = xValue
        ElseIf xValue IsNot Nothing Then
            oPoint.pdX = CDbl(xValue)
        End If
        '
        If yValue.Length > 0 AndAlso IsNumeric(yValue(0)) Then
            oPoint.pdY = CDbl(yValue(0))
        Else
            oPoint.pbEmpty = True
        End If
        Add(oPoint)
        Return Count - 1
    End Function
End Class

Public Class DataPointCustomProperties
    Inherits ChartNamedElement
    Public Property Color As Color = Color.Empty
    Public Property BorderWidth As Integer = 1
    Public Property MarkerBorderWidth As Integer = 1
    ''' <summary>
    ''' Stored only: the stub's legend lists every enabled series, whereas the real one leaves out
    ''' series with this set to False.
    ''' </summary>
    Public Property IsVisibleInLegend As Boolean = True
    Public Property LegendText As String = ""
End Class

Public Class DataPoint
    Inherits DataPointCustomProperties
    Friend pdX As Double
    Friend pdY As Double
    Friend psLabel As String = ""
    Friend pbEmpty As Boolean
End Class

Public Class Series
    Inherits DataPointCustomProperties

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Property ChartArea As String = ""
    ''' <summary>
    ''' The stub draws every series as a line whatever this holds; the real Series defaults to
    ''' Column and draws by this type.
    ''' </summary>
    Public Property ChartType As SeriesChartType = SeriesChartType.Line
    Public ReadOnly Property EmptyPointStyle As New DataPointCustomProperties
    Public Property Legend As String = ""
    Public Property YAxisType As AxisType = AxisType.Primary
    Public Property Enabled As Boolean = True
    Public ReadOnly Property Points As New DataPointCollection
    Public Property XValueType As ChartValueType = ChartValueType.Auto
End Class

Public Class ChartArea
    Inherits ChartNamedElement

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Property AlignmentOrientation As AreaAlignmentOrientations = AreaAlignmentOrientations.Vertical
    Public ReadOnly Property AxisX As New Axis
    Public ReadOnly Property AxisY As New Axis
    Public ReadOnly Property AxisY2 As New Axis
    Public ReadOnly Property CursorX As New Cursor
    Public ReadOnly Property CursorY As New Cursor
End Class

''' <summary>Minimum and Maximum are NaN until set: the chart then takes them from the data.</summary>
Public Class Axis
    Inherits ChartNamedElement
    Public Property Enabled As AxisEnabled = AxisEnabled.Auto
    ''' <summary>
    ''' Stored only, like the grid and tick mark settings: the stub picks its own tick step, while
    ''' the real axis spaces labels and grid lines by a non-zero Interval.
    ''' </summary>
    Public Property Interval As Double
    Public Property IntervalOffset As Double
    Public Property IntervalAutoMode As IntervalAutoMode = IntervalAutoMode.FixedCount
    Public Property IntervalOffsetType As DateTimeIntervalType = DateTimeIntervalType.Auto
    Public Property IntervalType As DateTimeIntervalType = DateTimeIntervalType.Auto
    Public Property LineWidth As Integer = 1
    Public ReadOnly Property MajorGrid As New Grid
    Public ReadOnly Property MajorTickMark As New TickMark
    Public Property Title As String = ""
    Public Property IsStartedFromZero As Boolean = True
    Public Property Minimum As Double = Double.NaN
    Public Property Maximum As Double = Double.NaN
    Public Property TextOrientation As TextOrientation = TextOrientation.Auto
    Public ReadOnly Property ScaleView As New AxisScaleView
End Class

Public Class Grid
    Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    Public Property Interval As Double
End Class

Public Class TickMark
    Inherits Grid
    Public Property TickMarkStyle As TickMarkStyle = TickMarkStyle.OutsideArea
End Class

Public Class Cursor
    Public Property IsUserEnabled As Boolean
    Public Property IsUserSelectionEnabled As Boolean
    Public Property LineColor As Color = Color.Red
    Friend pdPosition As Double = Double.NaN
End Class

Public Class AxisScaleView
    Public Property Zoomable As Boolean = True
End Class

Public Class Legend
    Inherits ChartNamedElement

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Property Alignment As StringAlignment = StringAlignment.Near
    ''' <summary>
    ''' Stored only: the stub draws the legend as one line above the plot, while the real legend
    ''' docks at the side named here.
    ''' </summary>
    Public Property Docking As Docking = Docking.Right
End Class

Public Class Title
    Inherits ChartNamedElement

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property
    Public Property Text As String = ""
    Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
    Private pbVisible As Boolean = True
    'Showing or hiding a title (as printing does) draws the charts again.
    Public Overridable Property Visible As Boolean
        Get
            Return pbVisible
        End Get
        Set(value As Boolean)
            pbVisible = value
            Chart.Redraw()
        End Set
    End Property
End Class

' The enumerations keep the reference assembly's values; only the members in use are named.
<Flags>
Public Enum AreaAlignmentOrientations
    None = 0
    Vertical = 1
    All = 3
End Enum

Public Enum AxisEnabled
    Auto = 0
    [True] = 1
    [False] = 2
End Enum

Public Enum IntervalAutoMode
    FixedCount = 0
    VariableCount = 1
End Enum

Public Enum DateTimeIntervalType
    Auto = 0
    Number = 1
End Enum

Public Enum ChartDashStyle
    NotSet = 0
    Solid = 5
End Enum

Public Enum Docking
    Top = 0
    Right = 1
End Enum

Public Enum SeriesChartType
    Line = 3
End Enum

Public Enum AxisType
    Primary = 0
    Secondary = 1
End Enum

Public Enum TextOrientation
    Auto = 0
    Stacked = 4
End Enum

Public Enum TickMarkStyle
    OutsideArea = 1
    InsideArea = 2
End Enum

Public Enum ChartValueType
    Auto = 0
    Int32 = 3
    [Date] = 9
End Enum
