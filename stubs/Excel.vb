' Stand-in for the Excel interop (Microsoft.Office.Interop.Excel), which is not served here. A
' workbook keeps its cells in memory; SaveAs writes them as an Excel 2003 XML (SpreadsheetML)
' file, which Excel and LibreOffice open.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public Property WindowState As XlWindowState = XlWindowState.xlNormal
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' Template is ignored; Excel would build the workbook from it.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Return New Workbook
        End Function
    End Class

    Public Class Workbook
        ' A new workbook has one sheet, named as in a German Excel.
        Public ReadOnly Property Worksheets As New Sheets

        Public Sub SaveAs(Filename As Object)
            Using writer As XmlWriter = XmlWriter.Create(CStr(Filename), New XmlWriterSettings With {.Indent = True})
                Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
                writer.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                writer.WriteStartElement("Workbook", ss)
                writer.WriteAttributeString("xmlns", "ss", Nothing, ss)
                For Each sheet As Worksheet In Worksheets.List
                    writer.WriteStartElement("Worksheet", ss)
                    writer.WriteAttributeString("Name", ss, sheet.Name)
                    writer.WriteStartElement("Table", ss)
                    For Each row In sheet.Cells.Values.GroupBy(Function(c) c.Key.Item1).OrderBy(Function(g) g.Key)
                        writer.WriteStartElement("Row", ss)
                        writer.WriteAttributeString("Index", ss, CStr(row.Key))
                        For Each cell In row.OrderBy(Function(c) c.Key.Item2)
                            writer.WriteStartElement("Cell", ss)
                            writer.WriteAttributeString("Index", ss, CStr(cell.Key.Item2))
                            writer.WriteStartElement("Data", ss)
                            ' Every cell is typed String, so saved numbers reopen as text, unlike
                            ' Excel's own saving.
                            writer.WriteAttributeString("Type", ss, "String")
                            writer.WriteString(CStr(cell.Value))
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        Next
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
            End Using
        End Sub

        ''' <summary>
        ''' SaveChanges is ignored and nothing happens, unlike Excel.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet) From {New Worksheet With {.Name = "Tabelle1"}}

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return List.First(Function(s) s.Name = CStr(Index))
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public ReadOnly Property Cells As New Range
    End Class

    ' The cells of a sheet, addressed as Cells(row, column).
    Public Class Range
        Friend ReadOnly Values As New Dictionary(Of Tuple(Of Integer, Integer), Object)

        ''' <summary>
        ''' Gives the value itself, whereas Excel's Cells(row, column) gives a Range holding it in
        ''' Value.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(Tuple.Create(CInt(RowIndex), CInt(ColumnIndex)), value)
                Return value
            End Get
            Set(value As Object)
                Values(Tuple.Create(CInt(RowIndex), CInt(ColumnIndex))) = value
            End Set
        End Property
    End Class

End Namespace
