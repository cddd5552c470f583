' Fills a BindingList with seven sample records in the constructor and binds it to an UltraGrid.
' Clicking a cell selects its whole row. After each selection change, every row whose First text
' matches a selected row is also selected, so picking one "Bob" row selects both Bob rows.
Imports System.ComponentModel

Public Class Form1
    ''' <summary>
    ''' Kept as a field so PopulateSomeData and the grid's DataSource share one list; a BindingList
    ''' reports later adds to the bound grid.
    ''' </summary>
    Private bogusData As New BindingList(Of someObject)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Populate Our Example Object
        PopulateSomeData()

        'Bind our data to the grid
        UltraGrid1.DataSource = bogusData

    End Sub

    Public Sub PopulateSomeData()

        bogusData.Add(New someObject With {.ID = 1, .First = "Joe", .Last = "King", .SomeBoolean = True})
        bogusData.Add(New someObject With {.ID = 2, .First = "Bob", .Last = "Cat", .SomeBoolean = False})
        ' IDs 2 and 7 share the First value "Bob", which exercises the matching done in the
        ' selection handler.
        bogusData.Add(New someObject With {.ID = 3, .First = "Sierra", .Last = "Nevada", .SomeBoolean = True})
        bogusData.Add(New someObject With {.ID = 4, .First = "Chocos", .Last = "R'awsum", .SomeBoolean = True})
        bogusData.Add(New someObject With {.ID = 5, .First = "Paige", .Last = "Turner", .SomeBoolean = True})
        bogusData.Add(New someObject With {.ID = 6, .First = "Rusty", .Last = "Nail", .SomeBoolean = True})
        bogusData.Add(New someObject With {.ID = 7, .First = "Bob", .Last = "Radley", .SomeBoolean = False})

    End Sub

    Private Sub UltraGrid1_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles UltraGrid1.AfterSelectChange

        'Get the selected rows
        For Each selectedRow As Infragistics.Win.UltraWinGrid.UltraGridRow In UltraGrid1.Selected.Rows
            'Loop through all rows
            For Each gridrow As Infragistics.Win.UltraWinGrid.UltraGridRow In UltraGrid1.Rows
                'Did we find the same row?
                If gridrow.Cells("First").Text = selectedRow.Cells("First").Text Then
                    ' The match compares displayed text only, so rows with different ID or Last
                    ' still join, and the selected row always matches itself.
                    gridrow.Selected = True
                End If
            Next
        Next

    End Sub

    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        'Allow multirow selection
        With UltraGrid1.DisplayLayout
            ' RowSelect turns a cell click into a row selection, which fills the Selected.Rows
            ' collection that the handler loops over.
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        End With
    End Sub

End Class
