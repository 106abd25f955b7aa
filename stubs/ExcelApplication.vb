' Stand-in for Excel (there is no COM here): CreateObject("Excel.Application") finds this class by
' its ProgId. It keeps the cells that Export sets and, when made visible, prints the sheet on
' standard output, a row a line, cells separated by tabs. Compiled in only where the OS is not Windows.
<System.Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Private ReadOnly cellValues As New Dictionary(Of (Integer, Integer), Object)
    Private lastRow, lastColumn As Integer

    ' The workbooks, a new workbook and its worksheets all stand for the one sheet.
    Public ReadOnly Property Workbooks As Object
        Get
            Return Me
        End Get
    End Property

    Public Function Add() As Object
        Return Me
    End Function

    Public Function Worksheets(ByVal index As Object) As Object
        Return Me
    End Function

    Public WriteOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
        Set(ByVal value As Object)
            cellValues((row, column)) = value
            lastRow = Math.Max(lastRow, row) : lastColumn = Math.Max(lastColumn, column)
        End Set
    End Property

    Public WriteOnly Property Visible As Boolean
        Set(ByVal value As Boolean)
            If Not value Then Return
            For row As Integer = 1 To lastRow
                Dim line(lastColumn - 1) As String
                For column As Integer = 1 To lastColumn
                    Dim cell As Object = Nothing
                    cellValues.TryGetValue((row, column), cell)
                    line(column - 1) = Convert.ToString(cell)
                Next
                Console.WriteLine(String.Join(vbTab, line))
            Next
        End Set
    End Property
End Class
