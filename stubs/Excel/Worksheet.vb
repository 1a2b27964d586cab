' Part of the Excel stand-in (see Application.vb): a worksheet's cells and defined names, and ranges.
Imports System.Globalization

Public Class Worksheet
    Inherits Sheet

    ''' <summary>
    ''' Defined names of this sheet: name -> {row, column} of its top-left cell.
    ''' </summary>
    Friend ReadOnly Names As New Dictionary(Of String, Integer())
    Friend ReadOnly Values As New Dictionary(Of Tuple(Of Integer, Integer), Object)
    Friend ReadOnly Formats As New Dictionary(Of Tuple(Of Integer, Integer), String)

    Friend Sub New(name As String, book As Workbook)
        MyBase.New(name, book)
    End Sub

    ''' <summary>
    ''' The range of a defined name, or the range between two corner ranges.
    ''' </summary>
    Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
        If TypeOf cell1 Is String Then
            Dim at As Integer() = Names(CStr(cell1))
            Return New Range(Me, at(0), at(1), at(0), at(1))
        End If
        Dim first As Range = CType(cell1, Range)
        Dim last As Range = CType(If(cell2, cell1), Range)
        Return New Range(Me, first.Row, first.Column, last.Row2, last.Column2)
    End Function

    Public Function Cells(row As Integer, column As Integer) As Range
        Return New Range(Me, row, column, row, column)
    End Function

    ''' <summary>
    ''' Inserts a row: the cells from that row down, and the names there, move down one row.
    ''' </summary>
    Friend Sub InsertRow(row As Integer)
        ShiftDown(Values, row)
        ShiftDown(Formats, row)
        For Each at As Integer() In Names.Values
            If at(0) >= row Then at(0) += 1
        Next
    End Sub

    Private Shared Sub ShiftDown(Of T)(table As Dictionary(Of Tuple(Of Integer, Integer), T), row As Integer)
        Dim moved As List(Of KeyValuePair(Of Tuple(Of Integer, Integer), T)) = table.Where(Function(cell) cell.Key.Item1 >= row).ToList()
        For Each cell As KeyValuePair(Of Tuple(Of Integer, Integer), T) In moved
            table.Remove(cell.Key)
        Next
        For Each cell As KeyValuePair(Of Tuple(Of Integer, Integer), T) In moved
            table(Tuple.Create(cell.Key.Item1 + 1, cell.Key.Item2)) = cell.Value
        Next
    End Sub

    Friend Shared Function Address(row As Integer, column As Integer) As String
        Dim letters As String = ""
        Do While column > 0
            letters = ChrW(AscW("A"c) + (column - 1) Mod 26) & letters
            column = (column - 1) \ 26
        Loop
        Return letters & row
    End Function

    ''' <summary>
    ''' Each filled cell, row by row: address, value and number format.
    ''' </summary>
    Friend Overrides Sub Show(out As IO.TextWriter)
        out.WriteLine("[" & Book.Name & "]" & Name)
        For Each key As Tuple(Of Integer, Integer) In Values.Keys.OrderBy(Function(k) k.Item1).ThenBy(Function(k) k.Item2)
            Dim format As String = Nothing
            Formats.TryGetValue(key, format)
            out.WriteLine(Address(key.Item1, key.Item2) & vbTab & Convert.ToString(Values(key), CultureInfo.InvariantCulture) & vbTab & format)
        Next
    End Sub
End Class

Public Class Range
    Private ReadOnly _sheet As Worksheet
    Public ReadOnly Property Row As Integer
    Public ReadOnly Property Column As Integer
    Friend ReadOnly Row2 As Integer
    Friend ReadOnly Column2 As Integer

    Friend Sub New(sheet As Worksheet, row As Integer, column As Integer, row2 As Integer, column2 As Integer)
        _sheet = sheet
        Me.Row = row
        Me.Column = column
        Me.Row2 = row2
        Me.Column2 = column2
    End Sub

    Private Iterator Function Keys() As IEnumerable(Of Tuple(Of Integer, Integer))
        For r As Integer = Row To Row2
            For c As Integer = Column To Column2
                Yield Tuple.Create(r, c)
            Next
        Next
    End Function

    Public Function Offset(rowOffset As Integer, columnOffset As Integer) As Range
        Return New Range(_sheet, Row + rowOffset, Column + columnOffset, Row2 + rowOffset, Column2 + columnOffset)
    End Function

    ''' <summary>
    ''' The top-left cell's value. Set: a 2-D array fills the block from the top-left cell, any
    ''' other value every cell of the range; an empty string empties them.
    ''' </summary>
    Public Property Value As Object
        Get
            Dim found As Object = Nothing
            _sheet.Values.TryGetValue(Tuple.Create(Row, Column), found)
            Return found
        End Get
        Set(value As Object)
            Dim block As Array = TryCast(value, Array)
            If block IsNot Nothing AndAlso block.Rank = 2 Then
                For r As Integer = 0 To block.GetLength(0) - 1
                    For c As Integer = 0 To block.GetLength(1) - 1
                        _sheet.Values(Tuple.Create(Row + r, Column + c)) = block.GetValue(r, c)
                    Next
                Next
            Else
                For Each key As Tuple(Of Integer, Integer) In Keys()
                    If value Is Nothing OrElse value.Equals("") Then _sheet.Values.Remove(key) Else _sheet.Values(key) = value
                Next
            End If
        End Set
    End Property

    Public WriteOnly Property NumberFormatLocal As String
        Set(value As String)
            For Each key As Tuple(Of Integer, Integer) In Keys()
                _sheet.Formats(key) = value
            Next
        End Set
    End Property

    Public Sub ClearContents()
        Value = Nothing
    End Sub

    Public Sub Insert()
        _sheet.InsertRow(Row)
    End Sub

    ''' <summary>
    ''' The range's columns; AutoFit has nothing to do in a text-only workbook.
    ''' </summary>
    Public ReadOnly Property EntireColumn As Range
        Get
            Return Me
        End Get
    End Property

    Public Sub AutoFit()
    End Sub
End Class
