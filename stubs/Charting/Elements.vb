' Stand-in for System.Windows.Forms.DataVisualization.Charting, written for this project because
' Mono's copy of that assembly does not work: ChartAreas.Add throws NotImplementedException, and
' TitleCollection.Add(String) and Chart.ResetAutoValues() are missing. It offers only the members
' the programs in 001_* and 002_* use and draws plainly with GDI+ (see Chart.vb).
' This file: the chart elements (ChartArea, Axis, Legend, Title, Series, DataPoint) and their
' collections. Every change that alters the picture asks the owning Chart to repaint.
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    ' How a series is drawn; the values are those of the framework's enum.
    Public Enum SeriesChartType
        Point = 0
        Line = 3
        Column = 10
    End Enum

    ' Base of the named elements; knows the chart it has been added to.
    Public MustInherit Class ChartNamedElement
        Private _name As String = ""
        Friend Owner As Chart
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "") : Changed()
            End Set
        End Property
        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.ElementChanged()
        End Sub
    End Class

    ' A list of named elements, by index or by name. As in the framework, an element added
    ' without a name gets the next free one ("Series1" ...), and a name may be used only once.
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)
        Private ReadOnly _chart As Chart, _prefix As String
        Friend Sub New(chart As Chart, prefix As String)
            _chart = chart : _prefix = prefix
        End Sub
        ' The element of this name; ArgumentException if there is none.
        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New ArgumentException($"A chart element with the name '{name}' could not be found in the '{Me.GetType().Name}'.")
                Return Items(i)
            End Get
        End Property
        Public Overloads Function IndexOf(name As String) As Integer
            For i = 0 To Count - 1
                If Items(i).Name = name Then Return i
            Next
            Return -1
        End Function
        ' Asks the chart to repaint.
        Public Sub Invalidate()
            If _chart IsNot Nothing Then _chart.ElementChanged()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
            If item.Name = "" Then
                Dim n = Count + 1
                While IndexOf(_prefix & n) >= 0
                    n += 1
                End While
                item.Name = _prefix & n
            End If
            If IndexOf(item.Name) >= 0 Then Throw New ArgumentException($"A chart element with the name '{item.Name}' already exists in the '{Me.GetType().Name}'.")
            item.Owner = _chart
            MyBase.InsertItem(index, item)
            Invalidate()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Items(index).Owner = Nothing
            MyBase.RemoveItem(index)
            Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each e In Items
                e.Owner = Nothing
            Next
            MyBase.ClearItems()
            Invalidate()
        End Sub
    End Class

    Public Class ChartAreaCollection
        Inherits ChartNamedElementCollection(Of ChartArea)
        Friend Sub New(chart As Chart)
            MyBase.New(chart, "ChartArea")
        End Sub
    End Class

    Public Class LegendCollection
        Inherits ChartNamedElementCollection(Of Legend)
        Friend Sub New(chart As Chart)
            MyBase.New(chart, "Legend")
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)
        Friend Sub New(chart As Chart)
            MyBase.New(chart, "Series")
        End Sub
        ' Adds a new series of this name and returns it.
        Public Overloads Function Add(name As String) As Series
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class TitleCollection
        Inherits ChartNamedElementCollection(Of Title)
        Friend Sub New(chart As Chart)
            MyBase.New(chart, "Title")
        End Sub
        ' Adds a new title of this name and returns it; the name is also the text shown.
        Public Overloads Function Add(name As String) As Title
            Dim t As New Title With {.Name = name, .Text = name}
            Add(t)
            Return t
        End Function
    End Class

    ' A plotting area with an X and a Y axis.
    Public Class ChartArea
        Inherits ChartNamedElement
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public Sub New()
            AxisX = New Axis(Me)
            AxisY = New Axis(Me)
        End Sub
    End Class

    ' An axis; Minimum and Maximum are Double.NaN (the default) for automatic.
    Public Class Axis
        Private ReadOnly _area As ChartArea
        Private _title As String = "", _minimum As Double = Double.NaN, _maximum As Double = Double.NaN
        Friend Sub New(area As ChartArea)
            _area = area
        End Sub
        Public Property Title As String
            Get
                Return _title
            End Get
            Set(value As String)
                _title = If(value, "") : _area.Changed()
            End Set
        End Property
        Public Property Minimum As Double
            Get
                Return _minimum
            End Get
            Set(value As Double)
                _minimum = value : _area.Changed()
            End Set
        End Property
        Public Property Maximum As Double
            Get
                Return _maximum
            End Get
            Set(value As Double)
                _maximum = value : _area.Changed()
            End Set
        End Property
    End Class

    ' A legend; it lists the series that name it (and those naming none, if it is the first).
    Public Class Legend
        Inherits ChartNamedElement
    End Class

    ' A line of text at the top of the chart.
    Public Class Title
        Inherits ChartNamedElement
        Private _text As String = ""
        Private _font As New Font("Microsoft Sans Serif", 8.0F)
        Private _alignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "") : Changed()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Changed()
            End Set
        End Property
        ' Only the horizontal part (left, center, right) is used.
        Public Property Alignment As ContentAlignment
            Get
                Return _alignment
            End Get
            Set(value As ContentAlignment)
                _alignment = value : Changed()
            End Set
        End Property
    End Class

    ' A data series. ChartArea and Legend name the area and legend it belongs to; empty means
    ' the first one. LabelFormat is a .NET numeric format such as "#0.0"; empty means general.
    Public Class Series
        Inherits ChartNamedElement
        Private _chartArea As String = "", _legend As String = "", _labelFormat As String = ""
        Private _chartType As SeriesChartType = SeriesChartType.Column
        Private _isValueShownAsLabel As Boolean
        Public ReadOnly Property Points As DataPointCollection
        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
        Public Property ChartArea As String
            Get
                Return _chartArea
            End Get
            Set(value As String)
                _chartArea = If(value, "") : Changed()
            End Set
        End Property
        Public Property Legend As String
            Get
                Return _legend
            End Get
            Set(value As String)
                _legend = If(value, "") : Changed()
            End Set
        End Property
        Public Property ChartType As SeriesChartType
            Get
                Return _chartType
            End Get
            Set(value As SeriesChartType)
                _chartType = value : Changed()
            End Set
        End Property
        Public Property IsValueShownAsLabel As Boolean
            Get
                Return _isValueShownAsLabel
            End Get
            Set(value As Boolean)
                _isValueShownAsLabel = value : Changed()
            End Set
        End Property
        Public Property LabelFormat As String
            Get
                Return _labelFormat
            End Get
            Set(value As String)
                _labelFormat = If(value, "") : Changed()
            End Set
        End Property
    End Class

    ' One point: an X value and its Y value(s); only YValues(0) is drawn.
    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Sub New(xValue As Double, yValue As Double)
            Me.XValue = xValue : YValues = {yValue}
        End Sub
    End Class

    ' The points of a series. As in the framework, a series whose points all have X = 0 (only
    ' AddY was used) is drawn at X = 1, 2, 3 ...
    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)
        Private ReadOnly _series As Series
        Friend Sub New(series As Series)
            _series = series
        End Sub
        ' Add a point and return its index.
        Public Function AddY(yValue As Double) As Integer
            Add(New DataPoint(0, yValue))
            Return Count - 1
        End Function
        Public Function AddXY(xValue As Double, yValue As Double) As Integer
            Add(New DataPoint(xValue, yValue))
            Return Count - 1
        End Function
        ' Asks the chart to repaint.
        Public Sub Invalidate()
            _series.Changed()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, If(item, New DataPoint(0, Double.NaN))) : Invalidate()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As DataPoint)
            MyBase.SetItem(index, If(item, New DataPoint(0, Double.NaN))) : Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Invalidate()
        End Sub
    End Class

End Namespace
