' Part of the Excel stand-in (see Application.vb): a chart sheet with its series, axes and legend.
Imports System.Globalization

Public Class Chart
    Inherits Sheet

    Private ReadOnly _series As New SeriesCollection
    Private ReadOnly _axes As New Dictionary(Of Integer, Axis)
    Public Property ChartType As Integer
    Public Property HasLegend As Boolean = True
    Public Property HasTitle As Boolean
    Public ReadOnly Property Legend As Legend

    Friend Sub New(name As String, book As Workbook)
        MyBase.New(name, book)
        Legend = New Legend(Me)
    End Sub

    ''' <summary>
    ''' The series collection, or with an index (from 1) one series.
    ''' </summary>
    Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return _series
        ' Only a numeric index is taken in this stub, unlike Excel, which also accepts a series
        ' name.
        Return _series.Items(CInt(Index) - 1)
    End Function

    ''' <summary>
    ''' The axis of a type (1 category/X, 2 value/Y) and group.
    ''' </summary>
    Public Function Axes(Type As Integer, Optional AxisGroup As Integer = 1) As Axis
        ' AxisGroup is ignored in this stub, so primary and secondary axes of one type share one
        ' object, unlike Excel.
        If Not _axes.ContainsKey(Type) Then _axes(Type) = New Axis
        Return _axes(Type)
    End Function

    Public Sub Deselect()
    End Sub

    ''' <summary>
    ''' The chart type, each series and each axis.
    ''' </summary>
    Friend Overrides Sub Show(out As IO.TextWriter)
        out.WriteLine("[" & Book.Name & "]" & Name & vbTab & "chart type " & ChartType & vbTab & "legend entries " & Legend.LegendEntries().count)
        For i As Integer = 0 To _series.Items.Count - 1
            Dim s As Series = _series.Items(i)
            out.WriteLine(String.Join(vbTab, "series " & (i + 1), s.Name, "X " & Text(s.XValues), "Y " & Text(s.Values),
                                      "line " & s.Format.Line.ForeColor.RGB.ToString("X6"), "type " & s.ChartType, "marker " & s.MarkerStyle))
        Next
        For Each type As Integer In _axes.Keys.OrderBy(Function(k) k)
            Dim a As Axis = _axes(type)
            out.WriteLine(String.Join(vbTab, "axis " & type, a.AxisTitle.Caption, Text(a.MinimumScale) & " to " & Text(a.MaximumScale),
                                      "major unit " & Text(a.MajorUnit), "scale type " & a.ScaleType))
        Next
    End Sub

    Private Shared Function Text(value As Object) As String
        If TypeOf value Is Array Then Return String.Join(",", CType(value, Array).Cast(Of Object).Select(Function(v) Text(v)))
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function
End Class

Public Class SeriesCollection
    Friend ReadOnly Items As New List(Of Series)

    Public Function NewSeries() As Series
        Items.Add(New Series)
        Return Items.Last()
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property
End Class

Public Class Series
    Public Property Name As String
    Public Property XValues As Object
    Public Property Values As Object
    Public Property ChartType As Integer
    Public Property MarkerStyle As Integer
    Public Property MarkerSize As Integer
    Public Property MarkerForegroundColor As Integer
    Public Property MarkerBackgroundColor As Integer
    Public ReadOnly Property Format As New ChartFormat
End Class

Public Class ChartFormat
    Public ReadOnly Property Line As New LineFormat
End Class

Public Class LineFormat
    Public ReadOnly Property ForeColor As New ColorFormat
    Public Property LineStyle As Integer
End Class

Public Class ColorFormat
    Public Property RGB As Integer
End Class

Public Class Axis
    Public Property HasTitle As Boolean
    Public ReadOnly Property AxisTitle As New AxisTitle
    Public Property MinimumScale As Object
    Public Property MaximumScale As Object
    Public Property MajorUnit As Object
    Public Property ScaleType As Integer = -4132
End Class

Public Class AxisTitle
    Public Property Caption As String
End Class

Public Class Legend
    Public ReadOnly Property Border As New LineFormat
    Private ReadOnly _entries As New LegendEntries

    Friend Sub New(chart As Chart)
        _entries.Chart = chart
    End Sub

    ''' <summary>
    ''' The legend entries, or with an index (from 1) one entry.
    ''' </summary>
    Public Function LegendEntries(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return _entries
        ' Any index gives a handle whose Delete only lowers the entry count, unlike Excel, where
        ' the entry at that index is removed.
        Return New LegendEntry(_entries)
    End Function
End Class

''' <summary>
''' The legend shows one entry a series until entries are deleted.
''' </summary>
Public Class LegendEntries
    Friend Deleted As Integer
    Friend Chart As Chart

    Public ReadOnly Property Count As Integer
        Get
            Return CType(Chart.SeriesCollection(), SeriesCollection).Count - Deleted
        End Get
    End Property
End Class

Public Class LegendEntry
    Private ReadOnly _entries As LegendEntries

    Friend Sub New(entries As LegendEntries)
        _entries = entries
    End Sub

    Public Sub Delete()
        _entries.Deleted += 1
    End Sub
End Class
