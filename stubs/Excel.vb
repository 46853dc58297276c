' Stands in for Microsoft Excel's COM automation object ("Excel.Application"), for this program's
' exports only. The Excel buttons create it with CreateObject("Excel.Application"), put values into
' cells of the first sheet of a new workbook with Range("A1").Value = ..., save it with SaveAs and
' quit. Only those members exist here. SaveAs writes the cells as an .xlsx file through MiniExcel,
' each value at its address; cells between that were given no value stay empty. Where the file is
' there already, Excel asks whether to replace it unless DisplayAlerts is off; a hidden instance has
' nobody to answer, so here SaveAs then fails.
Imports MiniExcelLibs
Imports MiniExcelLibs.OpenXml

<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Public ReadOnly Property Workbooks As ExcelWorkbooks
    Public Property DisplayAlerts As Boolean = True

    Public Sub New()
        Workbooks = New ExcelWorkbooks(Me)
    End Sub

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    Private ReadOnly App As ExcelApplication

    Friend Sub New(ByVal app As ExcelApplication)
        Me.App = app
    End Sub

    Public Function Add() As ExcelWorkbook
        Return New ExcelWorkbook(App)
    End Function
End Class

Public Class ExcelWorkbook
    ''' <summary>A new workbook here has a single sheet, Worksheets(1).</summary>
    Private ReadOnly Sheet As New ExcelWorksheet
    Private ReadOnly App As ExcelApplication

    Friend Sub New(ByVal app As ExcelApplication)
        Me.App = app
    End Sub

    Public ReadOnly Property Worksheets(ByVal index As Integer) As ExcelWorksheet
        Get
            If index <> 1 Then Throw New ArgumentOutOfRangeException("index", index, "The workbook has one sheet.")
            Return Sheet
        End Get
    End Property

    ''' <summary>Writes the sheet to path as .xlsx, replacing a file that is already there only
    ''' while DisplayAlerts is off.</summary>
    Public Sub SaveAs(ByVal path As String)
        If App.DisplayAlerts AndAlso IO.File.Exists(path) Then
            Throw New Runtime.InteropServices.COMException("A file named '" & path & "' already exists; nobody answered whether to replace it.")
        End If
        Dim maxRow, maxCol As Integer
        For Each cell In Sheet.CellsByAddress.Values
            maxRow = Math.Max(maxRow, cell.Row)
            maxCol = Math.Max(maxCol, cell.Column)
        Next
        ' Row r of the list is sheet row r + 1; the key of column c is c, so every row has the same
        ' keys in column order.
        Dim rows As New List(Of Dictionary(Of String, Object))
        For r = 1 To maxRow
            Dim row As New Dictionary(Of String, Object)
            For c = 1 To maxCol
                row(CStr(c)) = Nothing
            Next
            rows.Add(row)
        Next
        For Each cell In Sheet.CellsByAddress.Values
            rows(cell.Row - 1)(CStr(cell.Column)) = cell.Value
        Next
        ' A plain sheet as Excel saves it: no table style, filter or frozen row, and nothing in a
        ' cell given no value or "" (which leaves an Excel cell empty too).
        Dim config As New OpenXmlConfiguration With {.TableStyles = TableStyles.None, .AutoFilter = False,
            .FreezeRowCount = 0, .WriteEmptyStringAsNull = True}
        MiniExcel.SaveAs(path, rows, printHeader:=False, excelType:=ExcelType.XLSX, configuration:=config,
            overwriteFile:=True)
    End Sub
End Class

Public Class ExcelWorksheet
    ''' <summary>The cells asked for so far, by address in capitals ("A1").</summary>
    Friend ReadOnly CellsByAddress As New Dictionary(Of String, ExcelRange)

    ''' <summary>One cell, by an address such as "A1" or "AB12".</summary>
    Public ReadOnly Property Range(ByVal address As String) As ExcelRange
        Get
            Dim key As String = address.ToUpperInvariant()
            If Not CellsByAddress.ContainsKey(key) Then CellsByAddress(key) = New ExcelRange(key)
            Return CellsByAddress(key)
        End Get
    End Property
End Class

Public Class ExcelRange
    Friend ReadOnly Row, Column As Integer

    Public Property Value As Object

    Friend Sub New(ByVal address As String)
        Dim m = Text.RegularExpressions.Regex.Match(address, "^([A-Z]{1,3})([1-9][0-9]{0,6})$")
        If Not m.Success Then Throw New ArgumentException("Not a cell address: " & address, "address")
        For Each ch In m.Groups(1).Value
            Column = Column * 26 + (AscW(ch) - AscW("A"c) + 1)
        Next
        Row = CInt(m.Groups(2).Value)
    End Sub
End Class
