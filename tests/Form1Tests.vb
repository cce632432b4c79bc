' Drives the program's own Form1 on a fresh copy of the shipped Test.xls (Sheet1: Name, Colour,
' Count; Apple Red 3, Banana Yellow 5, Cherry Red 12; then Sheet2 and Sheet3).
Public Class Form1Tests
    Implements IDisposable

    ' Form1 opens Test.xls beside the program: under the test runner, the runner's folder.
    Private ReadOnly workbook As String = IO.Path.Combine(Application.StartupPath, "Test.xls")
    ''' <summary>
    ''' The Form1 the constructor shows; Dispose closes it only if a test has not already closed it.
    ''' </summary>
    Private ReadOnly form As Excel_Stuff.Form1
    Private ReadOnly messages As New List(Of Form)

    Public Sub New()
        ' Overwriting any earlier copy gives each test the same starting data, and the copy must
        ' exist before Open, since Form1 reads the workbook when shown.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Test.xls"), workbook, True)
        form = Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form.Visible Then form.Close()
        ' One test replaces the workbook with a directory of the same name, so cleanup deletes
        ' whichever of the two is there.
        If IO.Directory.Exists(workbook) Then IO.Directory.Delete(workbook) Else IO.File.Delete(workbook)
    End Sub

    Private Shared Function Open() As Excel_Stuff.Form1
        Dim opened As New Excel_Stuff.Form1
        opened.Show()
        Return opened
    End Function

    Private Shared Function Find(ByVal owner As Form, ByVal name As String) As Object
        ' The search includes nested containers, and index 0 throws when no control has the name.
        ' Returning Object lets callers set SelectedIndex, Value or Text through late binding.
        Return owner.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Read(ByVal owner As Form, ByVal column As Integer, ByVal row As Integer) As String
        ' Column index 0 is A. For example, Read(form, 2, 4) selects C4 and returns "12", Cherry's
        ' count.
        Find(owner, "AlphaUpDownCol").SelectedIndex = column
        Find(owner, "NumericUpDownRow").Value = row
        Find(owner, "But_RdDat").PerformClick()
        Return Find(owner, "TextBox1").Text
    End Function

    ' Runs the action and closes each message box it shows, keeping them in messages.
    Private Sub Answering(ByVal action As Action)
        ' This Windows Forms timer ticks on the UI thread, so it still fires while a modal message
        ' box runs its own message loop. Each tick collects and closes every open form other than
        ' the test's own.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' ToList copies OpenForms first, because closing a form changes
                                   ' that collection during the loop.
                                   For Each shown As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If shown IsNot form Then messages.Add(shown) : shown.Close()
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Stop()
    End Sub

    Private Shared Function MessageText(ByVal box As Form) As String
        ' Reads the box's private msgbox_text field by reflection, since the box's caption is kept
        ' in Text.
        Return box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
    End Function

    <Fact>
    Public Sub StartShowsA2AndColumnA()
        Assert.Equal("Apple", Find(form, "TextBox1").Text)
        Assert.Equal("A", Find(form, "AlphaUpDownCol").Text)
    End Sub

    <Fact>
    Public Sub ReadShowsTheChosenCell()
        Assert.Equal("12", Read(form, 2, 4))
        ' H9 lies outside the sample data, so the read gives an empty string.
        Assert.Equal("", Read(form, 7, 9))
    End Sub

    <Fact>
    Public Sub WriteWritesTheCellButNeverRowOne()
        Find(form, "TextBox2").Text = "Green"
        Find(form, "NumericUpDownRow").Value = 1
        Find(form, "But_WrtDat").PerformClick()
        ' Asking to write at row 1 moves the row to 2, and the header cell Name stays unchanged.
        Assert.Equal(2D, Find(form, "NumericUpDownRow").Value)
        Assert.Equal("Apple", Find(form, "TextBox1").Text)
        Assert.Equal("Name", Read(form, 0, 1))

        Find(form, "AlphaUpDownCol").SelectedIndex = 1
        Find(form, "NumericUpDownRow").Value = 3
        Find(form, "But_WrtDat").PerformClick()
        Assert.Equal("Green", Find(form, "TextBox1").Text)
        Assert.Equal("Green", Read(form, 1, 3))
    End Sub

    <Fact>
    Public Sub GetSheetNameShowsEachSheetAndLeavesReadOnSheet1()
        Answering(Sub() Find(form, "Button2").PerformClick())
        Assert.Equal({"Sheet1", "Sheet2", "Sheet3"}, messages.Select(AddressOf MessageText))
        Assert.Equal("Apple", Read(form, 0, 2))
    End Sub

    <Fact>
    Public Sub GetsDataFromFileShowsSheet1WithItsHeaderRowAsColumnNames()
        Find(form, "Button1").PerformClick()
        Dim grid As DataGrid = Find(form, "myDataGrid")
        Assert.Equal("Table", grid.DataMember)
        Dim table As DataTable = CType(grid.DataSource, DataSet).Tables("Table")
        Assert.Equal({"Name", "Colour", "Count"}, table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        ' Count comes back as the Double 5.0, because numeric cells are read as Double.
        Assert.Equal({"Banana", "Yellow", 5.0}, table.Rows(1).ItemArray)
        Assert.Equal(3, table.Rows.Count)
    End Sub

    <Fact>
    Public Sub CloseSavesTheWorkbook()
        Find(form, "TextBox2").Text = "42"
        ' Read selects C3 as the cell that the write goes to.
        Read(form, 2, 3)
        Find(form, "But_WrtDat").PerformClick()
        form.Close()
        ' A new Form1 loads the workbook again from the file, so it sees only what closing saved.
        Dim reopened = Open()
        Assert.Equal("42", Read(reopened, 2, 3))
        reopened.Close()
    End Sub

    <Fact>
    Public Sub CloseTellsWhenTheWorkbookCannotBeSaved()
        IO.File.Delete(workbook)
        ' A directory where the workbook was makes saving on close fail.
        IO.Directory.CreateDirectory(workbook)
        Answering(Sub() form.Close())
        Assert.Equal("ERROR: " & form.fileName & " : File in use or protected", messages.Single().Text)
    End Sub

End Class
