' Stand-in for the vendor's grid (Infragistics.Win.UltraWinGrid), built on WinForms' DataGridView.
' Binding, rows, cells' text, row selection, CellClickAction, RowSelectors and the events
' InitializeLayout and AfterSelectChange work for real. The appearance, border, caption, scroll,
' header style, header click, group-by box and view style settings are the vendor grid's own
' drawing, sorting and grouping, which are not rebuilt: they are held as plain values only.
Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits DataGridView

        Private afterSelectChangePending As Boolean

        ''' <summary>
        ''' Raised when the grid lays out a new data source.
        ''' </summary>
        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)

        ''' <summary>
        ''' Raised after the user's selection changes; not again for the rows its handler selects.
        ''' </summary>
        Public Event AfterSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs)

        Public Sub New()
            ' The vendor's grid shows no row for adding new ones unless it is asked to.
            AllowUserToAddRows = False
            DisplayLayout = New UltraGridLayout(Me)
            Selected = New Selected(Me)
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout

        Public ReadOnly Property Selected As Selected

        ''' <summary>
        ''' Every row, in display order.
        ''' </summary>
        Public Shadows ReadOnly Property Rows As List(Of UltraGridRow)
            Get
                Return UltraGridRow.Wrap(MyBase.Rows)
            End Get
        End Property

        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
        End Sub

        ''' <summary>
        ''' A Ctrl-click adds the row to the selection, or takes it out: Mono's DataGridView would
        ''' clear the other rows first.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim row As Integer = HitTest(e.X, e.Y).RowIndex
            If ModifierKeys <> Keys.Control OrElse row < 0 OrElse SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
                MyBase.OnMouseDown(e)
                Return
            End If
            Dim before As List(Of DataGridViewRow) = SelectedRows.Cast(Of DataGridViewRow).ToList()
            Dim wasSelected As Boolean = MyBase.Rows(row).Selected
            MyBase.OnMouseDown(e)
            before.ForEach(Sub(selectedRow) selectedRow.Selected = True)
            MyBase.Rows(row).Selected = Not wasSelected
        End Sub

        ''' <summary>
        ''' A click or a key changes the selection in several steps: AfterSelectChange is raised
        ''' once, after the last of them, and not for the rows that its handler selects. A grid
        ''' without a window raises none, so none is raised when Mono's DataGridView clears its
        ''' rows on Dispose.
        ''' </summary>
        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If afterSelectChangePending OrElse Not IsHandleCreated Then Return
            afterSelectChangePending = True
            BeginInvoke(New MethodInvoker(AddressOf RaiseAfterSelectChange))
        End Sub

        Private Sub RaiseAfterSelectChange()
            RaiseEvent AfterSelectChange(Me, New AfterSelectChangeEventArgs)
            afterSelectChangePending = False
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Class AfterSelectChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class Selected
        Private ReadOnly grid As DataGridView

        Friend Sub New(ByVal grid As DataGridView)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' The rows selected when it is read, so that a handler may select more while it loops.
        ''' </summary>
        Public ReadOnly Property Rows As List(Of UltraGridRow)
            Get
                Return UltraGridRow.Wrap(grid.SelectedRows)
            End Get
        End Property
    End Class

    Public Class UltraGridRow
        Private ReadOnly row As DataGridViewRow

        Friend Sub New(ByVal row As DataGridViewRow)
            Me.row = row
        End Sub

        Friend Shared Function Wrap(ByVal rows As IEnumerable) As List(Of UltraGridRow)
            Return rows.Cast(Of DataGridViewRow).Select(Function(row) New UltraGridRow(row)).ToList()
        End Function

        Public ReadOnly Property Cells(ByVal key As String) As UltraGridCell
            Get
                Return New UltraGridCell(row.Cells(key))
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return row.Selected
            End Get
            Set(ByVal value As Boolean)
                row.Selected = value
            End Set
        End Property
    End Class

    Public Class UltraGridCell
        Private ReadOnly cell As DataGridViewCell

        Friend Sub New(ByVal cell As DataGridViewCell)
            Me.cell = cell
        End Sub

        ''' <summary>
        ''' The cell's displayed text.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return Convert.ToString(cell.FormattedValue)
            End Get
        End Property
    End Class

    Public Class UltraGridLayout
        Friend Sub New(ByVal grid As DataGridView)
            Override = New UltraGridOverride(grid)
        End Sub

        Public Property Appearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public ReadOnly Property Override As UltraGridOverride
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance
        Public Property BandLabelAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Property PromptAppearance As Appearance
    End Class

    Public Class UltraGridOverride
        Private ReadOnly grid As DataGridView
        Private cellClickActionValue As CellClickAction
        Private rowSelectorsValue As DefaultableBoolean

        Friend Sub New(ByVal grid As DataGridView)
            Me.grid = grid
        End Sub

        Public Property ActiveCellAppearance As Appearance
        Public Property ActiveRowAppearance As Appearance
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CardAreaAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property CellPadding As Integer
        Public Property GroupByRowAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property RowAppearance As Appearance
        Public Property TemplateAddRowAppearance As Appearance

        ''' <summary>
        ''' RowSelect: a click selects the whole row and does not edit the cell; Ctrl- and
        ''' Shift-click select several rows. EditAndSelectText: a click edits the cell.
        ''' </summary>
        Public Property CellClickAction As CellClickAction
            Get
                Return cellClickActionValue
            End Get
            Set(ByVal value As CellClickAction)
                cellClickActionValue = value
                Dim rowSelect As Boolean = value = CellClickAction.RowSelect
                grid.SelectionMode = If(rowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
                grid.ReadOnly = rowSelect
                grid.EditMode = DataGridViewEditMode.EditOnEnter
            End Set
        End Property

        ''' <summary>
        ''' False hides the row-selector column.
        ''' </summary>
        Public Property RowSelectors As DefaultableBoolean
            Get
                Return rowSelectorsValue
            End Get
            Set(ByVal value As DefaultableBoolean)
                rowSelectorsValue = value
                grid.RowHeadersVisible = value <> DefaultableBoolean.[False]
            End Set
        End Property
    End Class

    Public Enum CellClickAction
        EditAndSelectText
        RowSelect
    End Enum

    Public Enum HeaderClickAction
        SortMulti
    End Enum

    Public Enum ScrollBounds
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        Immediate
    End Enum

    Public Enum ViewStyleBand
        OutlookGroupBy
    End Enum

End Namespace
