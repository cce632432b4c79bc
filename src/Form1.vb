''' <summary>
''' Drives a hidden Excel instance over Test.xls in the startup folder. Load opens the workbook and
''' binds Sheet1, the read and write buttons act on the cell named by the column picker and row
''' number, and Closed saves over the same file before quitting Excel. Another button lists sheet
''' names, and one reads Sheet1 separately through OLE DB into a grid. The shared fields wbook and
''' wsht are set in Load, so the cell buttons depend on Load having succeeded.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public fileName As String
    ''' <summary>
    ''' Created with the form, so one Excel process lives for the form's lifetime and ends only
    ''' through Quit in Closed.
    ''' </summary>
    Public xlapp As New Excel.Application
    Public wbook As Excel.Workbook
    Public wsht As Excel.Worksheet

#Region "button 2"


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Get the name of all the sheets in the workbook

        Dim arr As New ArrayList
        Dim X As Integer

        fileName = Application.StartupPath & "\Test.xls"
        xlapp.Visible = False
        ' The workbook opened at load stays open; opening it again would ask Excel, hidden, to
        ' discard the edits not yet saved.
        If wbook Is Nothing Then wbook = xlapp.Workbooks.Open(fileName)
        For Each sht As Excel.Worksheet In wbook.Sheets
            arr.Add(sht.Name)
        Next
        For X = 0 To arr.Count - 1
            MsgBox(arr.Item(X).ToString)
        Next

    End Sub

#End Region


#Region "readdata"

    Private Sub But_RdDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But_RdDat.Click
        ' Reads the contents of the cell
        Dim cell As String

        ' The address joins the column text and row number, so column "B" with row 3 gives "B3".
        cell = Me.AlphaUpDownCol.Text & Me.NumericUpDownRow.Value.ToString


        TextBox1.Text = wsht.Range(cell).Value

    End Sub

#End Region

#Region "writedata"
    Private Sub But_WrtDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles But_WrtDat.Click
        ' Writes data to the cell

        Dim cell As String
        Dim RowNum As Integer

        RowNum = Convert.ToInt32(Me.NumericUpDownRow.Value)
        ' Row 1 is never written: picking it moves the row control to 2 and returns, so that click
        ' writes nothing.
        If RowNum = 1 Then
            Me.NumericUpDownRow.Value = 2
            Exit Sub
        End If

        ' assemble the cell name from both controls
        cell = Me.AlphaUpDownCol.Text & RowNum.ToString


        wsht.Range(cell).Value = TextBox2.Text
        ' Reading the cell back shows the value as Excel stored it rather than the typed text.
        TextBox1.Text = CStr(wsht.Range(cell).Value)
    End Sub
#End Region

    Private Sub NumericUpDownRow_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownRow.ValueChanged

    End Sub

    Private Sub AlphaUpDownCol_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlphaUpDownCol.SelectedItemChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myDataSet As New DataSet
        Dim cn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Test.xls" & ";Extended Properties=""Excel 8.0;"""
        ' This reads the file on disk, not the open workbook, so edits from the write button show
        ' here only after Closed has saved them.
        Dim myDataAdapter As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Sheet1$]", cn)

        ' Fill the dataset.
        myDataAdapter.Fill(myDataSet)

        ' Bind the DataSet to the DataGrid control.
        Try
            ' "Table" is the name Fill gives the first table it creates in the DataSet.
            Me.myDataGrid.SetDataBinding(myDataSet, "Table")
        Catch exc As Exception
            MessageBox.Show("Error occurred: " & exc.ToString)
        End Try

    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' With alerts off, SaveAs overwrites the existing file without a prompt that the hidden
        ' Excel could not show.
        xlapp.DisplayAlerts = False
        Try
            wbook.SaveAs(fileName, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Excel.XlSaveAsAccessMode.xlNoChange, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "ERROR: " & fileName & " : File in use or protected")

        End Try

        ' Quit runs even when the save failed, and with alerts off the edits are then lost.
        xlapp.Quit()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sMySheet As String

        fileName = Application.StartupPath & "\Test.xls"
        sMySheet = "Sheet1"
        xlapp.Visible = False
        wbook = xlapp.Workbooks.Open(fileName)
        wsht = wbook.Sheets(sMySheet)
        TextBox1.Text = CStr(wsht.Range("A2").Value)
        ' Selecting the first entry gives the column picker text before any cell address is built.
        Me.AlphaUpDownCol.SelectedIndex = 0

    End Sub
End Class
