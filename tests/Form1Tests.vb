''' <summary>
''' The jobs, through Form1 as the program builds it, shown under a display (xvfb-run).
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub StartMakesForm1TheMainForm()
        Dim mainForm As Form = Nothing
        ' Runs on the first Application.Idle, once the message loop started by the entry point is
        ' running, and closes the first open form so that the loop ends and Invoke returns; the
        ' Nothing check stops later Idle events from closing it again.
        Dim closeMainForm As EventHandler =
            Sub()
                If mainForm IsNot Nothing Then Return
                mainForm = Application.OpenForms(0)
                mainForm.Close()
            End Sub
        AddHandler Application.Idle, closeMainForm
        Try
            GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Finally
            ' Application.Idle is shared, so the handler is removed even on failure to keep it out
            ' of later tests.
            RemoveHandler Application.Idle, closeMainForm
        End Try
        Assert.IsType(Of Form1)(mainForm)
    End Sub

    <Fact>
    Public Sub GridShowsTheSevenExampleRows()
        Using form As New Form1
            Dim grid As UltraGrid = ShowGrid(form)
            Assert.Equal({"ID", "First", "Last", "SomeBoolean"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(column) column.Name))
            Assert.IsType(Of DataGridViewCheckBoxColumn)(grid.Columns("SomeBoolean"))
            Assert.Equal({"1 Joe King True", "2 Bob Cat False", "3 Sierra Nevada True", "4 Chocos R'awsum True",
                          "5 Paige Turner True", "6 Rusty Nail True", "7 Bob Radley False"},
                         grid.Rows.Select(Function(row) String.Join(" ", {"ID", "First", "Last", "SomeBoolean"}.Select(Function(key) row.Cells(key).Text))))
        End Using
    End Sub

    <Fact>
    Public Sub ClickSelectsWholeRowsWithTheSameFirstName()
        Using form As New Form1
            Dim grid As UltraGrid = ShowGrid(form)
            ' ID 2 is Bob Cat, and ID 7, Bob Radley, has the same first name, so the test expects
            ' both rows selected.
            Click(grid, 2)
            Assert.Equal({"2", "7"}, SelectedIDs(grid))
            Assert.False(grid.IsCurrentCellInEditMode)
            Click(grid, 1)
            Assert.Equal({"1"}, SelectedIDs(grid))
            Click(grid, 3)
            ' Row index 1 is ID 2; selecting it in code raises SelectionChanged too, so the test
            ' expects ID 7 to be matched as well while ID 3 stays selected.
            grid.Rows(1).Selected = True
            ' AfterSelectChange is raised through BeginInvoke, so it only runs once pending
            ' messages are pumped.
            Application.DoEvents()
            Assert.Equal({"2", "3", "7"}, SelectedIDs(grid))
        End Using
    End Sub

    <Fact>
    Public Sub RowsAddedAfterBindingAreShownAndMatched()
        Using form As New Form1
            Dim grid As UltraGrid = ShowGrid(form)
            form.PopulateSomeData()
            Application.DoEvents()
            ' The seven example rows are added a second time, giving 14, so clicking ID 7 is
            ' expected to select both Bob rows of each copy.
            Assert.Equal(14, grid.Rows.Count)
            Click(grid, 7)
            Assert.Equal({"2", "2", "7", "7"}, SelectedIDs(grid))
        End Using
    End Sub

    Private Shared Function ShowGrid(ByVal form As Form1) As UltraGrid
        form.Show()
        Application.DoEvents()
        Return DirectCast(form.Controls("UltraGrid1"), UltraGrid)
    End Function

    ''' <summary>
    ''' Makes a cell of the row with this ID the current one, as a click does.
    ''' </summary>
    Private Shared Sub Click(ByVal grid As UltraGrid, ByVal id As Integer)
        ' Column 1 is First; the row index is the ID minus one because the rows are in ID order.
        grid.CurrentCell = grid(1, id - 1)
        Application.DoEvents()
    End Sub

    Private Shared Function SelectedIDs(ByVal grid As UltraGrid) As IEnumerable(Of String)
        ' Sorting makes the result independent of the order in which rows were selected.
        Return grid.Selected.Rows.Select(Function(row) row.Cells("ID").Text).OrderBy(Function(id) id)
    End Function

End Class
