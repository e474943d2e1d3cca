' Stand-in for Microsoft Excel's automation objects (Excel can't run here), with only the members
' that 开始考试 calls. It shows no window. Workbooks.Open reads an .xlsx (sheet names, cell values
' and each sheet's first chart) or an XML Spreadsheet 2003 file; SaveAs writes XML Spreadsheet 2003
' with each sheet's name and cell values. Cell styles and AutoFilter are not carried, and there are
' no add-ins.
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core
Imports <xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
Imports <xmlns:c="http://schemas.openxmlformats.org/drawingml/2006/chart">
Imports <xmlns:a="http://schemas.openxmlformats.org/drawingml/2006/main">

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlWindowState
        xlNormal = -4143
    End Enum

    Public Enum XlFileFormat
        xlXMLSpreadsheet = 46
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>
        ''' Setting this to True shows no window here, unlike Excel, which then shows its main
        ''' window.
        ''' </summary>
        Public Property Visible As Boolean
        Public Property WindowState As XlWindowState
        Public Property Top As Double
        Public Property Left As Double
        Public Property Width As Double
        Public Property Height As Double
        Public ReadOnly Property Workbooks As New Workbooks()
        Public ReadOnly Property AddIns As New AddIns()

        Public Sub Quit()
            Workbooks.Clear()
        End Sub
    End Class

    Public Class AddIns
        ''' <summary>
        ''' This is always 0, and Item always throws, so this stub never has any add-ins, whereas
        ''' Excel lists the add-ins it has.
        ''' </summary>
        Public ReadOnly Property Count As Integer = 0

        Default Public ReadOnly Property Item(Index As Object) As AddIn
            Get
                Throw New ArgumentOutOfRangeException(NameOf(Index))
            End Get
        End Property
    End Class

    Public Class AddIn
        Public Property Installed As Boolean
    End Class

    Public Class Workbooks
        Inherits OpenFiles(Of Workbook)

        Public Function Open(Filename As String) As Workbook
            Return Add(New Workbook(Filename))
        End Function
    End Class

    Public Class Workbook
        Inherits OpenFile
        Public ReadOnly Property Worksheets As New Sheets()

        Friend Sub New(Filename As String)
            MyBase.New(Filename)
            ' Only an .xlsx package or an XML Spreadsheet 2003 file is read here; Excel also opens
            ' .xls, .csv and other formats, which this stub fails to load.
            If Bytes(0) = AscW("P"c) AndAlso Bytes(1) = AscW("K"c) Then
                ReadXlsx()
            Else
                For Each sheet In XDocument.Load(New MemoryStream(Bytes))...<ss:Worksheet>
                    Worksheets.List.Add(New Worksheet(sheet))
                Next
            End If
        End Sub

        Private Sub ReadXlsx()
            Using doc = SpreadsheetDocument.Open(New MemoryStream(Bytes), False)
                Dim book = doc.WorkbookPart
                Dim strings As New List(Of String)
                If book.SharedStringTablePart IsNot Nothing Then
                    strings = book.SharedStringTablePart.SharedStringTable.ChildElements.Select(Function(s) s.InnerText).ToList()
                End If
                For Each entry In book.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                    Dim part = CType(book.GetPartById(entry.Id), WorksheetPart)
                    Dim sheet As New Worksheet(entry.Name)
                    For Each cell In part.Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Cell)()
                        Dim kind = If(cell.DataType Is Nothing, "n", cell.DataType.InnerText)
                        Dim text = If(cell.CellValue Is Nothing, cell.InnerText, cell.CellValue.Text)
                        Dim type = "String"
                        Select Case kind
                            Case "s" : text = strings(CInt(text))
                            Case "n" : type = "Number"
                            Case "b" : type = "Boolean"
                        End Select
                        Dim ref = cell.CellReference.Value
                        Dim letters = ref.TakeWhile(Function(ch) Char.IsLetter(ch)).ToArray()
                        Dim col = letters.Aggregate(0, Function(n, ch) n * 26 + AscW(Char.ToUpper(ch)) - 64)
                        sheet.SetCell(CInt(ref.Substring(letters.Length)), col, <ss:Data ss:Type=<%= type %>><%= text %></ss:Data>)
                    Next
                    If part.DrawingsPart IsNot Nothing AndAlso part.DrawingsPart.ChartParts.Any() Then
                        sheet.FirstChart = New Chart(XDocument.Load(part.DrawingsPart.ChartParts.First().GetStream()))
                    End If
                    Worksheets.List.Add(sheet)
                Next
            End Using
        End Sub

        Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing)
            ' Any other format throws here, unlike Excel, which writes many formats; the saved
            ' file also drops styles, formulas and charts.
            If FileFormat <> XlFileFormat.xlXMLSpreadsheet Then
                Throw New NotSupportedException("Excel stand-in: only xlXMLSpreadsheet is written")
            End If
            Dim book = <?xml version="1.0"?>
                       <ss:Workbook>
                           <%= From sheet In Worksheets.List Select sheet.ToXml() %>
                       </ss:Workbook>
            book.Save(Filename)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A sheet by its number, from 1, or by its name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Return List.First(Function(s) String.Equals(s.Name, Index, StringComparison.OrdinalIgnoreCase))
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public ReadOnly Property Name As String
        ''' <summary>Row number to column number to the cell's ss:Data element.</summary>
        Private cells As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, XElement))
        Friend FirstChart As Chart

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Friend Sub New(sheet As XElement)
            Me.New(sheet.@ss:Name)
            Dim row = 0
            For Each rowXml In sheet.<ss:Table>.<ss:Row>
                row = If(rowXml.@ss:Index Is Nothing, row + 1, CInt(rowXml.@ss:Index))
                Dim col = 0
                For Each cellXml In rowXml.<ss:Cell>
                    col = If(cellXml.@ss:Index Is Nothing, col + 1, CInt(cellXml.@ss:Index))
                    If cellXml.<ss:Data>.Any() Then SetCell(row, col, New XElement(cellXml.<ss:Data>.First()))
                Next
            Next
        End Sub

        Friend Sub SetCell(row As Integer, col As Integer, data As XElement)
            If Not cells.ContainsKey(row) Then cells(row) = New SortedDictionary(Of Integer, XElement)
            cells(row)(col) = data
        End Sub

        Public ReadOnly Property UsedRange As Range
            Get
                ' The range covers only the rows from the first to the last row that has a cell,
                ' with no column bounds, unlike Excel's UsedRange, which is a rectangle of rows
                ' and columns.
                If cells.Count = 0 Then Return New Range(Me, 1, 1)
                Return New Range(Me, cells.Keys.First(), cells.Keys.Last())
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1048576)
            End Get
        End Property

        Public Function ChartObjects(Optional Index As Object = 1) As ChartObject
            ' Only the sheet's first chart, at index 1, can be reached, and a call without an
            ' index gives that chart rather than the collection Excel returns.
            If FirstChart Is Nothing OrElse CInt(Index) <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(Index))
            Return New ChartObject With {.Chart = FirstChart}
        End Function

        ''' <summary>Deletes rows first to last; the rows below move up.</summary>
        Friend Sub DeleteRows(first As Integer, last As Integer)
            Dim kept As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, XElement))
            For Each row In cells
                If row.Key < first Then kept(row.Key) = row.Value
                If row.Key > last Then kept(row.Key - (last - first + 1)) = row.Value
            Next
            cells = kept
        End Sub

        Friend Function ToXml() As XElement
            Dim table = <ss:Table/>
            Dim lastRow = 0
            For Each row In cells
                Dim rowXml = <ss:Row/>
                If row.Key <> lastRow + 1 Then rowXml.@ss:Index = row.Key
                Dim lastCol = 0
                For Each cell In row.Value
                    Dim cellXml = <ss:Cell><%= cell.Value %></ss:Cell>
                    If cell.Key <> lastCol + 1 Then cellXml.@ss:Index = cell.Key
                    rowXml.Add(cellXml)
                    lastCol = cell.Key
                Next
                table.Add(rowXml)
                lastRow = row.Key
            Next
            Return <ss:Worksheet ss:Name=<%= Name %>><%= table %></ss:Worksheet>
        End Function
    End Class

    ''' <summary>A block of whole rows, first to last.</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly first, last As Integer

        Friend Sub New(sheet As Worksheet, first As Integer, last As Integer)
            Me.sheet = sheet
            Me.first = first
            Me.last = last
        End Sub

        Public ReadOnly Property Rows As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return last - first + 1
            End Get
        End Property

        ''' <summary>Rows given as "first:last".</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                ' The index is read as absolute sheet rows, not as rows counted from this range's
                ' first row as in Excel, and ColumnIndex is ignored.
                Dim bounds = CStr(RowIndex).Split(":"c)
                Return New Range(sheet, CInt(bounds(0)), CInt(bounds(bounds.Length - 1)))
            End Get
        End Property

        Public Sub Delete()
            sheet.DeleteRows(first, last)
        End Sub
    End Class

    Public Class ChartObject
        Public Property Chart As Chart
    End Class

    ''' <summary>A sheet's chart, as its chart part in the .xlsx describes it.</summary>
    Public Class Chart
        Public ReadOnly Property ChartTitle As ChartTitle
        ''' <summary>Excel's chart type code.</summary>
        Public ReadOnly Property Type As Integer
        Private ReadOnly series As New List(Of Series)

        Friend Sub New(part As XDocument)
            Dim chart = part.<c:chartSpace>.<c:chart>
            If chart.<c:title>.Any() Then
                ChartTitle = New ChartTitle With {.Text = String.Concat(chart.<c:title>...<a:t>.Select(Function(t) t.Value))}
            End If
            Dim plot = chart.<c:plotArea>.Elements().First(Function(e) e.Name.LocalName.EndsWith("Chart"))
            Select Case plot.Name.LocalName
                Case "barChart" : Type = If(plot.<c:barDir>.@val = "bar", 2, 3)
                Case "bar3DChart" : Type = -4100
                Case "lineChart" : Type = 4
                Case "pieChart" : Type = 5
                Case "areaChart" : Type = 1
            End Select
            For Each ser In plot.<c:ser>
                series.Add(New Series With {.Formula = "=SERIES(" & ser.<c:tx>...<c:f>.Value & "," & ser.<c:cat>...<c:f>.Value & "," &
                                                       ser.<c:val>...<c:f>.Value & "," & (CInt(ser.<c:order>.@val) + 1) & ")"})
            Next
        End Sub

        Public Function SeriesCollection(Index As Object) As Series
            Return series(CInt(Index) - 1)
        End Function
    End Class

    Public Class ChartTitle
        Public Property Text As String
    End Class

    Public Class Series
        Public Property Formula As String
    End Class
End Namespace
