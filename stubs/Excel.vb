' Stand-in for Microsoft Excel, which is not on this machine (and there is no COM): only the
' members Form1 calls. It works on the real .xls file through NPOI.

Namespace Global.Excel

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Class Application
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ' The workbooks hold no file open, so there is nothing to let go.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Using stream As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
                Return New Workbook(New NPOI.HSSF.UserModel.HSSFWorkbook(stream))
            End Using
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly book As NPOI.HSSF.UserModel.HSSFWorkbook
        Public ReadOnly Property Sheets As New Sheets

        Friend Sub New(ByVal book As NPOI.HSSF.UserModel.HSSFWorkbook)
            Me.book = book
            For i As Integer = 0 To book.NumberOfSheets - 1
                Sheets.Add(New Worksheet(book.GetSheetAt(i)))
            Next
        End Sub

        ' Only the file name counts here; the other arguments are Excel's save options.
        Public Sub SaveAs(ByVal Filename As Object, ByVal ParamArray options() As Object)
            Using stream As New IO.FileStream(CStr(Filename), IO.FileMode.Create, IO.FileAccess.Write)
                book.Write(stream)
            End Using
        End Sub
    End Class

    ' The workbook's sheets in order, also looked up by name.
    Public Class Sheets
        Inherits ObjectModel.KeyedCollection(Of String, Worksheet)

        Protected Overrides Function GetKeyForItem(ByVal item As Worksheet) As String
            Return item.Name
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly sheet As NPOI.SS.UserModel.ISheet

        Friend Sub New(ByVal sheet As NPOI.SS.UserModel.ISheet)
            Me.sheet = sheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return sheet.SheetName
            End Get
        End Property

        Public Function Range(ByVal Cell As String) As Range
            Return New Range(sheet, New NPOI.SS.Util.CellReference(Cell))
        End Function
    End Class

    Public Class Range
        Private ReadOnly sheet As NPOI.SS.UserModel.ISheet
        Private ReadOnly ref As NPOI.SS.Util.CellReference

        Friend Sub New(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal ref As NPOI.SS.Util.CellReference)
            Me.sheet = sheet
            Me.ref = ref
        End Sub

        ' An empty cell reads as Nothing, a number as a Double, anything else as its text.
        Friend Shared Function ValueOf(ByVal row As NPOI.SS.UserModel.IRow, ByVal col As Integer) As Object
            Dim cell = If(row Is Nothing, Nothing, row.GetCell(col))
            If cell Is Nothing OrElse cell.CellType = NPOI.SS.UserModel.CellType.Blank Then Return Nothing
            If cell.CellType = NPOI.SS.UserModel.CellType.Numeric Then Return cell.NumericCellValue
            Return cell.ToString()
        End Function

        ' As typed into Excel, text that reads as a number is stored as a number.
        Public Property Value As Object
            Get
                Return ValueOf(sheet.GetRow(ref.Row), ref.Col)
            End Get
            Set(ByVal value As Object)
                Dim row = If(sheet.GetRow(ref.Row), sheet.CreateRow(ref.Row))
                Dim cell = If(row.GetCell(ref.Col), row.CreateCell(ref.Col))
                If IsNumeric(value) Then
                    cell.SetCellValue(CDbl(value))
                Else
                    cell.SetCellValue(CStr(value))
                End If
            End Set
        End Property
    End Class

End Namespace
