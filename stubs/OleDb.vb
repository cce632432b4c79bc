' Stand-in for OLE DB with the Jet provider (a Windows component; Mono's OleDb is not implemented):
' only what Form1 calls, "SELECT * FROM [Sheet$]" on an .xls file, read through NPOI.
' Compiled into the program, so that it is the type System.Data.OleDb.OleDbDataAdapter names there.

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Private ReadOnly selectCommandText As String
        Private ReadOnly connectionString As String

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.selectCommandText = selectCommandText
            Me.connectionString = selectConnectionString
        End Sub

        ' As Jet does for Excel files, the sheet's first row gives the column names. The table is
        ' named "Table", as Fill names it when no name is passed; returns the number of rows.
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Dim connection As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim sheetName As String = Text.RegularExpressions.Regex.Match(selectCommandText, "\[(.+)\$\]").Groups(1).Value
            Dim sheet As NPOI.SS.UserModel.ISheet
            Using stream As New IO.FileStream(CStr(connection("Data Source")), IO.FileMode.Open, IO.FileAccess.Read)
                sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet(sheetName)
            End Using
            Dim table As DataTable = dataSet.Tables.Add("Table")
            Dim header As NPOI.SS.UserModel.IRow = sheet.GetRow(sheet.FirstRowNum)
            For c As Integer = 0 To header.LastCellNum - 1
                table.Columns.Add(CStr(Global.Excel.Range.ValueOf(header, c)), GetType(Object))
            Next
            For r As Integer = sheet.FirstRowNum + 1 To sheet.LastRowNum
                Dim row As DataRow = table.NewRow()
                For c As Integer = 0 To table.Columns.Count - 1
                    row(c) = If(Global.Excel.Range.ValueOf(sheet.GetRow(r), c), DBNull.Value)
                Next
                table.Rows.Add(row)
            Next
            Return table.Rows.Count
        End Function
    End Class

End Namespace
