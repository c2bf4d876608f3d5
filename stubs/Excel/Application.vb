' Stand-in for Excel's automation object (ProgId Excel.Application), which these machines lack.
' It holds only the members that frmMain's export calls, late bound, and does the work through
' NPOI's HSSF: Open reads a real .xls, Range(...).Value writes a cell, SaveAs writes a real .xls.
<ProgId("Excel.Application")>
Public Class Application
    Public Property DisplayAlerts As Boolean = True
    Public ReadOnly Property Workbooks As New Workbooks

    ' Excel ends its process here; the stand-in runs in the program's own, so there is nothing to end.
    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Public Function Open(ByVal Filename As String) As Workbook
        Using Stream As New FileStream(Filename, FileMode.Open, FileAccess.Read)
            Return New Workbook(New HSSFWorkbook(Stream))
        End Using
    End Function
End Class

Public Class Workbook
    Private ReadOnly Book As HSSFWorkbook

    Friend Sub New(ByVal Book As HSSFWorkbook)
        Me.Book = Book
    End Sub

    Public Function Worksheets(ByVal Name As String) As Worksheet
        Return New Worksheet(Book.GetSheet(Name))
    End Function

    Public Sub SaveAs(ByVal Filename As String)
        Using Stream As New FileStream(Filename, FileMode.Create)
            Book.Write(Stream)
        End Using
    End Sub

    Public Sub Close()
        Book.Close()
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly Sheet As ISheet

    Friend Sub New(ByVal Sheet As ISheet)
        Me.Sheet = Sheet
    End Sub

    Public Function Range(ByVal Address As String) As Range
        Dim Ref As New CellReference(Address)
        Dim Row As IRow = If(Sheet.GetRow(Ref.Row), Sheet.CreateRow(Ref.Row))
        Return New Range(If(Row.GetCell(Ref.Col), Row.CreateCell(Ref.Col)))
    End Function
End Class

Public Class Range
    Private ReadOnly Cell As ICell

    Friend Sub New(ByVal Cell As ICell)
        Me.Cell = Cell
    End Sub

    Public WriteOnly Property Value As Object
        Set(ByVal NewValue As Object)
            Cell.SetCellValue(Convert.ToString(NewValue))
        End Set
    End Property
End Class
