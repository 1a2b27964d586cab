' Stand-in for Excel ("Excel.Application"), the host program that AldaVel_F03 drives by late binding.
' It is not Excel: it keeps workbooks, sheets, cells, defined names and charts in memory, with only
' the members AldaVel_F03 calls. Workbooks.Open reads the sheet names and defined names of an .xlsx;
' setting Visible to True shows the workbooks the plain way, as text on standard output.
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

<ComVisible(True), ProgId("Excel.Application")>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
    Public Property CutCopyMode As Object
    Public Property DisplayAlerts As Boolean = True
    Public Property WindowState As Integer

    ''' <summary>
    ''' Ends Excel: its workbooks are closed unsaved.
    ''' </summary>
    Public Sub Quit()
        Workbooks.Books.Clear()
    End Sub

    Private _visible As Boolean
    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If value Then
                For Each book As Workbook In Workbooks.Books
                    For Each sheet As Sheet In book.Items
                        sheet.Show(Console.Out)
                    Next
                Next
            End If
        End Set
    End Property
End Class

Public Class Workbooks
    Friend ReadOnly Books As New List(Of Workbook)
    Private _added As Integer

    ''' <summary>
    ''' Opens an .xlsx: its sheets (chart sheets as charts) and its defined names, without cells.
    ''' </summary>
    Public Function Open(Filename As String, Optional [ReadOnly] As Object = Nothing) As Workbook
        Dim book As New Workbook(IO.Path.GetFileName(Filename.Replace("\"c, "/"c)))
        Using zip As ZipArchive = ZipFile.OpenRead(Filename)
            Dim ns As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Dim rid As XName = XName.Get("id", "http://schemas.openxmlformats.org/officeDocument/2006/relationships")
            Dim workbookXml As XDocument = XDocument.Load(zip.GetEntry("xl/workbook.xml").Open())
            Dim rels As XDocument = XDocument.Load(zip.GetEntry("xl/_rels/workbook.xml.rels").Open())
            For Each sheet As XElement In workbookXml.Descendants(ns + "sheet")
                Dim type As String = rels.Root.Elements().First(Function(r) r.@Id = sheet.Attribute(rid).Value).@Type
                book.Items.Add(If(type.EndsWith("/chartsheet"), CType(New Chart(sheet.@name, book), Sheet), New Worksheet(sheet.@name, book)))
            Next
            For Each name As XElement In workbookXml.Descendants(ns + "definedName")
                Dim ref As Match = Regex.Match(name.Value, "^'?([^'!]+)'?!\$?([A-Z]*)\$?(\d+)")
                Dim column As Integer = 0
                For Each letter As Char In ref.Groups(2).Value
                    column = column * 26 + AscW(letter) - AscW("A"c) + 1
                Next
                book.Worksheets(ref.Groups(1).Value).Names(name.@name) = New Integer() {CInt(ref.Groups(3).Value), Math.Max(column, 1)}
            Next
        End Using
        Books.Add(book)
        Return book
    End Function

    ''' <summary>
    ''' A new workbook "BookN" with one worksheet "Sheet1".
    ''' </summary>
    Public Function Add() As Workbook
        _added += 1
        Dim book As New Workbook("Book" & _added)
        book.Items.Add(New Worksheet("Sheet1", book))
        Books.Add(book)
        Return book
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Name As String
    Friend ReadOnly Items As New List(Of Sheet)

    Friend Sub New(name As String)
        Me.Name = name
    End Sub

    Public Function Sheets(name As String) As Sheet
        Return Items.First(Function(s) s.Name = name)
    End Function

    Public Function Worksheets(name As String) As Worksheet
        Return CType(Sheets(name), Worksheet)
    End Function

    Public Function Charts(name As String) As Chart
        Return CType(Sheets(name), Chart)
    End Function
End Class

Public MustInherit Class Sheet
    Public ReadOnly Property Name As String
    Friend Book As Workbook

    Friend Sub New(name As String, book As Workbook)
        Me.Name = name
        Me.Book = book
    End Sub

    ''' <summary>
    ''' Moves this sheet, from whatever workbook, to stand before Before in its workbook.
    ''' </summary>
    Public Sub Move(Before As Sheet)
        Book.Items.Remove(Me)
        Book = Before.Book
        Book.Items.Insert(Book.Items.IndexOf(Before), Me)
    End Sub

    Public Sub Delete()
        Book.Items.Remove(Me)
    End Sub

    Public Sub [Select]()
    End Sub

    Friend MustOverride Sub Show(out As IO.TextWriter)
End Class
