' Stand-in for the framework's Janus grid helper (Telroro.Framework.Windows.Helper.ESJanusUtil):
' sets up, binds and adds columns to the GridEX grids and multi-column combos.
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls

Namespace Telroro.Framework.Windows.Helper

    ''' <summary>
    ''' Set-up, binding and columns of grids and combos.
    ''' </summary>
    Public Class ESJanusUtil

#Region "Grid"
        ''' <summary>
        ''' The grid shows only the columns added to it.
        ''' </summary>
        Public Shared Sub Initialize(ByVal grid As GridEX)
            grid.AutoGenerateColumns = False
        End Sub

        ''' <summary>
        ''' Binds the grid to that member of the source through the form's binding context.
        ''' </summary>
        Public Shared Sub Bind(ByVal grid As GridEX, ByVal dataSource As Object, ByVal dataMember As String)
            grid.DataSource = dataSource
            grid.DataMember = dataMember
        End Sub

        Public Shared Sub AddTextColumn(ByVal grid As GridEX, ByVal key As String, ByVal caption As String, ByVal width As Integer)
            AddColumn(grid, New DataGridViewTextBoxColumn(), key, caption, width)
        End Sub

        ''' <summary>
        ''' A check box column.
        ''' </summary>
        Public Shared Sub AddBooleanColumn(ByVal grid As GridEX, ByVal key As String, ByVal caption As String, ByVal width As Integer)
            AddColumn(grid, New DataGridViewCheckBoxColumn(), key, caption, width)
        End Sub

        ''' <summary>
        ''' A right-aligned column showing its numbers with that format.
        ''' </summary>
        Public Shared Sub AddNumericColumn(ByVal grid As GridEX, ByVal key As String, ByVal caption As String, ByVal width As Integer, ByVal format As String)
            Dim column As New DataGridViewTextBoxColumn()
            column.DefaultCellStyle.Format = format
            column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            AddColumn(grid, column, key, caption, width)
        End Sub

        ''' <summary>
        ''' Adds the column to the grid's root table; its key and data member are the data column name.
        ''' </summary>
        Private Shared Sub AddColumn(ByVal grid As GridEX, ByVal column As DataGridViewColumn, ByVal key As String, ByVal caption As String, ByVal width As Integer)
            Dim gridColumn As GridEXColumn = CreateColumn(column, key, caption, width)
            grid.RootTable.Columns.Add(gridColumn)
            grid.Columns.Add(column)
        End Sub

        Private Shared Function CreateColumn(ByVal column As DataGridViewColumn, ByVal key As String, ByVal caption As String, ByVal width As Integer) As GridEXColumn
            column.Name = key
            column.DataPropertyName = key
            column.HeaderText = caption
            column.Width = width
            Return New GridEXColumn(column)
        End Function
#End Region

#Region "Combo"
        ''' <summary>
        ''' Binds the combo's Value to that member of the source.
        ''' </summary>
        Public Shared Sub Bind(ByVal combo As MultiColumnCombo, ByVal dataSource As Object, ByVal dataMember As String)
            combo.DataBindings.Add(New Binding("Value", dataSource, dataMember))
        End Sub

        ''' <summary>
        ''' Fills the combo's list from that member of the source; it shows the bound value, if any.
        ''' </summary>
        Public Shared Sub BindDropDown(ByVal combo As MultiColumnCombo, ByVal dataSource As Object, ByVal dataMember As String, ByVal displayMember As String, ByVal valueMember As String)
            combo.DisplayMember = displayMember
            combo.ValueMember = valueMember
            If dataMember = String.Empty Then
                combo.DataSource = dataSource
            Else
                combo.DataSource = CType(combo.BindingContext(dataSource, dataMember), CurrencyManager).List
            End If
            ' Filling the list selects its first item; the selection is the bound value or nothing.
            combo.SelectedIndex = -1
            For Each binding As Binding In combo.DataBindings
                binding.ReadValue()
            Next
        End Sub

        ''' <summary>
        ''' A column shown in the combo's drop-down.
        ''' </summary>
        Public Shared Sub AddTextColumn(ByVal combo As MultiColumnCombo, ByVal key As String, ByVal caption As String, ByVal width As Integer)
            combo.DropDownColumns.Add(CreateColumn(New DataGridViewTextBoxColumn(), key, caption, width))
        End Sub
#End Region

    End Class

End Namespace
