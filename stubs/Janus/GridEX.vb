' Stand-in for the Janus GridEX grid (Janus.Windows.GridEX): a DataGridView bound through the form's
' currency manager, with the root table, columns, rows, selection, filter and total row the forms use.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles

Namespace Janus.Windows.GridEX

    ''' <summary>
    ''' A grid of whole rows over a data source that it shares, through the form's binding context,
    ''' with the form's other bound controls.
    ''' </summary>
    Public Class GridEX
        Inherits DataGridView

#Region "Fields"
        ''' <summary>
        ''' Width of the ellipsis button drawn at the right of a cell.
        ''' </summary>
        Private Const EllipsisWidth As Integer = 18

        ''' <summary>
        ''' Height of the column header captions.
        ''' </summary>
        Private Const HeaderHeight As Integer = 23

        Private _allowAddNew As InheritableBoolean = InheritableBoolean.Default
        Private _allowDelete As InheritableBoolean = InheritableBoolean.Default
        Private _allowEdit As InheritableBoolean = InheritableBoolean.Default
        Private _filterMode As FilterMode = FilterMode.None
        Private _selectionMode As SelectionMode = SelectionMode.SingleSelection
        Private _totalRow As InheritableBoolean = InheritableBoolean.Default
        Private _rootTable As GridEXTable = New GridEXTable()

        ''' <summary>
        ''' The filter text box shown at the top when FilterMode is Automatic.
        ''' </summary>
        Private ReadOnly filterTextBox As TextBox

        ''' <summary>
        ''' The total row shown at the bottom when TotalRow is True.
        ''' </summary>
        Private ReadOnly totalLabel As Label

        ''' <summary>
        ''' The bound list whose changes recompute the total.
        ''' </summary>
        Private boundList As IBindingList
#End Region

        ''' <summary>
        ''' Raised when the ellipsis button of a cell is clicked.
        ''' </summary>
        Public Event ColumnButtonClick As EventHandler(Of ColumnActionEventArgs)

        Public Sub New()
            MyBase.New()
            Me.TotalRowFormatStyle = New GridEXFormatStyle(Me)
            Me.filterTextBox = New TextBox()
            Me.filterTextBox.Name = "filterTextBox"
            Me.filterTextBox.Visible = False
            AddHandler Me.filterTextBox.TextChanged, AddressOf Me.OnFilterTextChanged
            Me.totalLabel = New Label()
            Me.totalLabel.Name = "totalLabel"
            Me.totalLabel.Visible = False
            Me.totalLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.totalLabel.BackColor = SystemColors.Control
            Me.Controls.Add(Me.filterTextBox)
            Me.Controls.Add(Me.totalLabel)
            MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            Me.MultiSelect = False
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
        End Sub

#Region "Properties"
        ''' <summary>
        ''' True lets the user add rows.
        ''' </summary>
        Public Property AllowAddNew As InheritableBoolean
            Get
                Return Me._allowAddNew
            End Get
            Set(ByVal value As InheritableBoolean)
                Me._allowAddNew = value
                Me.AllowUserToAddRows = (value = InheritableBoolean.True)
            End Set
        End Property

        ''' <summary>
        ''' True lets the user delete rows.
        ''' </summary>
        Public Property AllowDelete As InheritableBoolean
            Get
                Return Me._allowDelete
            End Get
            Set(ByVal value As InheritableBoolean)
                Me._allowDelete = value
                Me.AllowUserToDeleteRows = (value = InheritableBoolean.True)
            End Set
        End Property

        ''' <summary>
        ''' True lets the user edit the cells of selectable columns; otherwise the grid is read-only.
        ''' </summary>
        Public Property AllowEdit As InheritableBoolean
            Get
                Return Me._allowEdit
            End Get
            Set(ByVal value As InheritableBoolean)
                Me._allowEdit = value
                For Each column As GridEXColumn In Me._rootTable.Columns
                    Me.ApplyColumnState(column)
                Next
            End Set
        End Property

        ''' <summary>
        ''' Whether the group-by box shows; this grid has none, so it is only kept.
        ''' </summary>
        Public Property GroupByBoxVisible As Boolean

        ''' <summary>
        ''' True stretches the columns to fill the grid's width.
        ''' </summary>
        Public Property ColumnAutoResize As Boolean
            Get
                Return Me.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            End Get
            Set(ByVal value As Boolean)
                Me.AutoSizeColumnsMode = If(value, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            End Set
        End Property

        ''' <summary>
        ''' Automatic shows a text box over the rows; its text keeps the rows whose shown columns
        ''' contain it, ignoring case.
        ''' </summary>
        Public Property FilterMode As FilterMode
            Get
                Return Me._filterMode
            End Get
            Set(ByVal value As FilterMode)
                Me._filterMode = value
                Me.filterTextBox.Visible = (value = FilterMode.Automatic)
                ' The box takes the top of a taller header band; the captions are drawn under it.
                Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                Me.ColumnHeadersHeight = HeaderHeight + If(value = FilterMode.Automatic, Me.filterTextBox.PreferredHeight, 0)
                Me.PerformLayout()
            End Set
        End Property

        ''' <summary>
        ''' Whole rows are selected; MultipleSelection allows more than one.
        ''' </summary>
        Public Shadows Property SelectionMode As SelectionMode
            Get
                Return Me._selectionMode
            End Get
            Set(ByVal value As SelectionMode)
                Me._selectionMode = value
                MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Me.MultiSelect = (value = SelectionMode.MultipleSelection)
            End Set
        End Property

        ''' <summary>
        ''' True shows, under the rows, the sums of the columns whose AggregateFunction is Sum.
        ''' </summary>
        Public Property TotalRow As InheritableBoolean
            Get
                Return Me._totalRow
            End Get
            Set(ByVal value As InheritableBoolean)
                Me._totalRow = value
                Me.UpdateTotal()
                Me.PerformLayout()
            End Set
        End Property

        ''' <summary>
        ''' The look of the total row.
        ''' </summary>
        Public ReadOnly Property TotalRowFormatStyle As GridEXFormatStyle

        ''' <summary>
        ''' The table whose columns the grid shows; a new table drops the shown columns.
        ''' </summary>
        Public Property RootTable As GridEXTable
            Get
                Return Me._rootTable
            End Get
            Set(ByVal value As GridEXTable)
                Me._rootTable = value
                Me.Columns.Clear()
                Me.UpdateTotal()
            End Set
        End Property

        ''' <summary>
        ''' The selected rows, in grid order.
        ''' </summary>
        Public ReadOnly Property SelectedItems As List(Of GridEXSelectedItem)
            Get
                Dim items As New List(Of GridEXSelectedItem)
                For Each row As DataGridViewRow In Me.Rows
                    If row.Selected AndAlso row.DataBoundItem IsNot Nothing Then
                        items.Add(New GridEXSelectedItem(New GridEXRow(row.DataBoundItem)))
                    End If
                Next
                Return items
            End Get
        End Property

        ''' <summary>
        ''' The currency manager the grid shares with the form's controls bound to the same source.
        ''' </summary>
        Private ReadOnly Property Manager As CurrencyManager
            Get
                If Me.DataSource Is Nothing OrElse Me.BindingContext Is Nothing Then
                    Return Nothing
                End If
                Return CType(Me.BindingContext(Me.DataSource, Me.DataMember), CurrencyManager)
            End Get
        End Property
#End Region

#Region "Rows"
        ''' <summary>
        ''' The current row, or Nothing when there is none.
        ''' </summary>
        Public Function GetRow() As GridEXRow
            Dim manager As CurrencyManager = Me.Manager
            If manager Is Nothing OrElse manager.Position < 0 OrElse manager.Position >= manager.Count Then
                Return Nothing
            End If
            Return New GridEXRow(manager.Current)
        End Function

        ''' <summary>
        ''' The value of the column with that key in the current row.
        ''' </summary>
        Public Function GetValue(ByVal key As String) As Object
            Return CType(Me.GetRow().DataRow, DataRowView)(Me._rootTable.Columns(key).DataMember)
        End Function

        ''' <summary>
        ''' Writes the value of the column with that key in the current row.
        ''' </summary>
        Public Sub SetValue(ByVal key As String, ByVal value As Object)
            CType(Me.GetRow().DataRow, DataRowView)(Me._rootTable.Columns(key).DataMember) = value
            Me.Invalidate()
        End Sub
#End Region

#Region "Columns, filter and total"
        ''' <summary>
        ''' A column's cells are read-only unless the grid allows edit and the column is selectable.
        ''' </summary>
        Friend Sub ApplyColumnState(ByVal column As GridEXColumn)
            column.Column.ReadOnly = Not (Me._allowEdit = InheritableBoolean.True AndAlso column.Selectable)
        End Sub

        ''' <summary>
        ''' Shows the sum of each Sum column over the shown rows, formatted with its TotalFormatString.
        ''' </summary>
        Friend Sub UpdateTotal()
            ' The base constructor lays out and binds before this grid's fields are set.
            If Me.totalLabel Is Nothing Then
                Return
            End If
            Me.totalLabel.Visible = (Me._totalRow = InheritableBoolean.True)
            Dim style As FontStyle = If(Me.TotalRowFormatStyle.FontBold = TriState.True, FontStyle.Bold, FontStyle.Regular)
            If Me.totalLabel.Font.Style <> style Then
                Me.totalLabel.Font = New Font(Me.Font, style)
            End If
            Dim totals As New List(Of String)
            For Each column As GridEXColumn In Me._rootTable.Columns
                If column.AggregateFunction = AggregateFunction.Sum Then
                    Dim sum As Decimal = 0
                    If Me.boundList IsNot Nothing Then
                        For Each item As DataRowView In Me.boundList
                            If Not IsDBNull(item(column.DataMember)) Then
                                sum += Convert.ToDecimal(item(column.DataMember))
                            End If
                        Next
                    End If
                    totals.Add(sum.ToString(column.TotalFormatString))
                End If
            Next
            Me.totalLabel.Text = String.Join("  ", totals.ToArray())
        End Sub

        ''' <summary>
        ''' Follows the bound list, so the total is recomputed when its rows change.
        ''' </summary>
        Private Sub AttachList()
            If Me.boundList IsNot Nothing Then
                RemoveHandler Me.boundList.ListChanged, AddressOf Me.OnBoundListChanged
            End If
            Me.boundList = Nothing
            Dim manager As CurrencyManager = Me.Manager
            If manager IsNot Nothing Then
                Me.boundList = TryCast(manager.List, IBindingList)
            End If
            If Me.boundList IsNot Nothing Then
                AddHandler Me.boundList.ListChanged, AddressOf Me.OnBoundListChanged
            End If
            Me.UpdateTotal()
        End Sub

        ''' <summary>
        ''' Recomputes the total. When a row moves (its sort value changed), the current row stays on
        ''' the same item, which may now have another index.
        ''' </summary>
        Private Sub OnBoundListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Dim manager As CurrencyManager = Me.Manager
            If e.ListChangedType = ListChangedType.ItemMoved AndAlso manager IsNot Nothing Then
                If manager.Position = e.OldIndex Then
                    manager.Position = e.NewIndex
                ElseIf e.OldIndex < manager.Position AndAlso manager.Position <= e.NewIndex Then
                    manager.Position -= 1
                ElseIf e.NewIndex <= manager.Position AndAlso manager.Position < e.OldIndex Then
                    manager.Position += 1
                End If
            End If
            Me.UpdateTotal()
        End Sub

        ''' <summary>
        ''' Narrows the bound view to the rows where a shown column contains the filter text.
        ''' </summary>
        Private Sub OnFilterTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim view As IBindingListView = TryCast(Me.boundList, IBindingListView)
            If view Is Nothing Then
                Return
            End If
            If Me.filterTextBox.Text = String.Empty Then
                view.Filter = String.Empty
                Return
            End If
            ' LIKE takes *, %, [ and ] literally only inside brackets; quotes are doubled.
            Dim pattern As New System.Text.StringBuilder()
            For Each c As Char In Me.filterTextBox.Text
                If "*%[]".IndexOf(c) >= 0 Then
                    pattern.Append("[").Append(c).Append("]")
                ElseIf c = "'"c Then
                    pattern.Append("''")
                Else
                    pattern.Append(c)
                End If
            Next
            Dim conditions As New List(Of String)
            For Each column As GridEXColumn In Me._rootTable.Columns
                conditions.Add(String.Format("CONVERT([{0}], 'System.String') LIKE '*{1}*'", column.DataMember, pattern))
            Next
            view.Filter = String.Join(" OR ", conditions.ToArray())
        End Sub
#End Region

#Region "Overrides"
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            Me.AttachList()
        End Sub

        Protected Overrides Sub OnDataMemberChanged(ByVal e As EventArgs)
            MyBase.OnDataMemberChanged(e)
            Me.AttachList()
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            Me.AttachList()
        End Sub

        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            Dim column As GridEXColumn = TryCast(e.Column.Tag, GridEXColumn)
            If column IsNot Nothing Then
                Me.ApplyColumnState(column)
            End If
        End Sub

        ''' <summary>
        ''' Places the filter box at the top and the total row at the bottom.
        ''' </summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If Me.totalLabel Is Nothing Then
                Return
            End If
            Dim area As Rectangle = Me.ClientRectangle
            Me.filterTextBox.SetBounds(area.Left, area.Top, area.Width, Me.filterTextBox.PreferredHeight)
            Me.totalLabel.SetBounds(area.Left, area.Bottom - Me.totalLabel.PreferredHeight, area.Width, Me.totalLabel.PreferredHeight)
        End Sub

        ''' <summary>
        ''' When a bound row goes, the row the grid makes current is also the bound current row, so the
        ''' form's editors show the row the grid marks.
        ''' </summary>
        Protected Overrides Sub OnRowsRemoved(ByVal e As DataGridViewRowsRemovedEventArgs)
            MyBase.OnRowsRemoved(e)
            Dim manager As CurrencyManager = Me.Manager
            If manager IsNot Nothing AndAlso Me.CurrentCell IsNot Nothing AndAlso Me.CurrentCell.RowIndex < manager.Count Then
                manager.Position = Me.CurrentCell.RowIndex
            End If
        End Sub

        ''' <summary>
        ''' A click on a check box ends the edit at once, so the data row holds the new value.
        ''' </summary>
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If TypeOf Me.CurrentCell Is DataGridViewCheckBoxCell AndAlso Me.IsCurrentCellInEditMode Then
                Me.EndEdit()
            End If
        End Sub

        ''' <summary>
        ''' Draws the column captions under the filter box, and the ellipsis button at the right of
        ''' the cells of Ellipsis columns.
        ''' </summary>
        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.ColumnIndex < 0 Then
                Return
            End If
            If e.RowIndex < 0 AndAlso Me.filterTextBox.Visible Then
                e.PaintBackground(e.ClipBounds, False)
                Dim caption As Rectangle = Rectangle.FromLTRB(e.CellBounds.Left + 2, e.CellBounds.Top + Me.filterTextBox.Height, e.CellBounds.Right - 2, e.CellBounds.Bottom)
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.Value), Me.Font, caption, Me.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                e.Handled = True
            ElseIf e.RowIndex >= 0 AndAlso Me.ColumnAt(e.ColumnIndex) IsNot Nothing AndAlso Me.ColumnAt(e.ColumnIndex).ButtonStyle = ButtonStyle.Ellipsis Then
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                Dim button As New Rectangle(e.CellBounds.Right - EllipsisWidth - 1, e.CellBounds.Top + 1, EllipsisWidth, e.CellBounds.Height - 3)
                ButtonRenderer.DrawButton(e.Graphics, button, "...", Me.Font, False, PushButtonState.Normal)
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' A click on the ellipsis button of a cell raises ColumnButtonClick for its column.
        ''' </summary>
        Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            Dim column As GridEXColumn = Me.ColumnAt(e.ColumnIndex)
            If e.RowIndex >= 0 AndAlso column IsNot Nothing AndAlso column.ButtonStyle = ButtonStyle.Ellipsis AndAlso e.X >= column.Column.Width - EllipsisWidth - 1 Then
                ' A click on the current cell starts its edit; it is ended so that values the
                ' handler writes are not overwritten by the editor's text.
                Me.EndEdit()
                Me.OnColumnButtonClick(New ColumnActionEventArgs(column))
            End If
        End Sub

        Protected Overridable Sub OnColumnButtonClick(ByVal e As ColumnActionEventArgs)
            RaiseEvent ColumnButtonClick(Me, e)
        End Sub

        ''' <summary>
        ''' The GridEXColumn shown at that column index, or Nothing.
        ''' </summary>
        Private Function ColumnAt(ByVal columnIndex As Integer) As GridEXColumn
            If columnIndex < 0 OrElse columnIndex >= Me.Columns.Count Then
                Return Nothing
            End If
            Return TryCast(Me.Columns(columnIndex).Tag, GridEXColumn)
        End Function
#End Region

    End Class

    ''' <summary>
    ''' The grid's table: its columns, looked up by key.
    ''' </summary>
    Public Class GridEXTable

        Public ReadOnly Property Columns As New GridEXColumnCollection()

    End Class

    ''' <summary>
    ''' Columns by key.
    ''' </summary>
    Public Class GridEXColumnCollection
        Inherits KeyedCollection(Of String, GridEXColumn)

        Protected Overrides Function GetKeyForItem(ByVal item As GridEXColumn) As String
            Return item.Key
        End Function

    End Class

    ''' <summary>
    ''' A shown column over one data column.
    ''' </summary>
    Public Class GridEXColumn

        Private _selectable As Boolean = True
        Private _aggregateFunction As AggregateFunction = AggregateFunction.None
        Private _totalFormatString As String = String.Empty

        ''' <summary>
        ''' The grid column that shows it.
        ''' </summary>
        Friend ReadOnly Column As DataGridViewColumn

        Friend Sub New(ByVal column As DataGridViewColumn)
            Me.Column = column
            column.Tag = Me
        End Sub

        ''' <summary>
        ''' The column's key: the name of its data column.
        ''' </summary>
        Public ReadOnly Property Key As String
            Get
                Return Me.Column.Name
            End Get
        End Property

        ''' <summary>
        ''' The name of the data column shown.
        ''' </summary>
        Public ReadOnly Property DataMember As String
            Get
                Return Me.Column.DataPropertyName
            End Get
        End Property

        ''' <summary>
        ''' False: the cells cannot be edited.
        ''' </summary>
        Public Property Selectable As Boolean
            Get
                Return Me._selectable
            End Get
            Set(ByVal value As Boolean)
                Me._selectable = value
                If Me.Grid IsNot Nothing Then
                    Me.Grid.ApplyColumnState(Me)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ellipsis gives the cells a button that raises the grid's ColumnButtonClick.
        ''' </summary>
        Public Property ButtonStyle As ButtonStyle

        ''' <summary>
        ''' Sum shows the column's sum in the total row.
        ''' </summary>
        Public Property AggregateFunction As AggregateFunction
            Get
                Return Me._aggregateFunction
            End Get
            Set(ByVal value As AggregateFunction)
                Me._aggregateFunction = value
                If Me.Grid IsNot Nothing Then
                    Me.Grid.UpdateTotal()
                End If
            End Set
        End Property

        ''' <summary>
        ''' The format of the column's total.
        ''' </summary>
        Public Property TotalFormatString As String
            Get
                Return Me._totalFormatString
            End Get
            Set(ByVal value As String)
                Me._totalFormatString = value
                If Me.Grid IsNot Nothing Then
                    Me.Grid.UpdateTotal()
                End If
            End Set
        End Property

        Private ReadOnly Property Grid As GridEX
            Get
                Return TryCast(Me.Column.DataGridView, GridEX)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A row of the grid.
    ''' </summary>
    Public Class GridEXRow

        Friend Sub New(ByVal dataRow As Object)
            Me.DataRow = dataRow
        End Sub

        ''' <summary>
        ''' The bound item: a DataRowView.
        ''' </summary>
        Public ReadOnly Property DataRow As Object

        ''' <summary>
        ''' Deletes the row from the data.
        ''' </summary>
        Public Sub Delete()
            CType(Me.DataRow, DataRowView).Delete()
        End Sub

    End Class

    ''' <summary>
    ''' A selected row of the grid.
    ''' </summary>
    Public Class GridEXSelectedItem

        Private ReadOnly row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            Me.row = row
        End Sub

        Public Function GetRow() As GridEXRow
            Return Me.row
        End Function

    End Class

    ''' <summary>
    ''' The column whose button was clicked.
    ''' </summary>
    Public Class ColumnActionEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridEXColumn

    End Class

End Namespace
