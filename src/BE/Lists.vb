Namespace Global.Telroro.Tests.BE

    ''' <summary>
    ''' Typed data set of lists: table Lists and their ListItems, related by fListGID. Tables,
    ''' columns and the relation are looked up by name, so Copy, Clone, Merge and ReadXml keep the
    ''' typed tables and rows.
    ''' </summary>
    Public Class Lists
        Inherits DataSet

        ''' <summary>
        ''' The name of the relation from Lists.GID to ListItems.fListGID.
        ''' </summary>
        Friend Const ListItemsRelationName As String = "Lists_ListItems"

        ''' <summary>
        ''' Creates the data set with both tables and their relation, which cascades a changed list
        ''' GID to fListGID of its items.
        ''' </summary>
        Public Sub New()
            MyBase.New("Lists")
            Me.Tables.Add(New ListsDataTable())
            Me.Tables.Add(New ListItemsDataTable())
            Me.Relations.Add(ListItemsRelationName, Me._Lists.Columns("GID"), Me.ListItems.Columns("fListGID"))
        End Sub

#Region "Tables"

        ''' <summary>
        ''' The Lists table.
        ''' </summary>
        Public ReadOnly Property _Lists As ListsDataTable
            Get
                Return CType(Me.Tables("Lists"), ListsDataTable)
            End Get
        End Property

        ''' <summary>
        ''' The ListItems table.
        ''' </summary>
        Public ReadOnly Property ListItems As ListItemsDataTable
            Get
                Return CType(Me.Tables("ListItems"), ListItemsDataTable)
            End Get
        End Property

#End Region

#Region "Lists table and row"

        ''' <summary>
        ''' The Lists table: GID (key), Name, Description, Comment, ExecuteInThreads (False by
        ''' default), Namespace.
        ''' </summary>
        Public Class ListsDataTable
            Inherits DataTable

            ''' <summary>
            ''' Creates the table with its columns and key.
            ''' </summary>
            Public Sub New()
                MyBase.New("Lists")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("Description", GetType(String))
                Me.Columns.Add("Comment", GetType(String))
                Me.Columns.Add("ExecuteInThreads", GetType(Boolean)).DefaultValue = False
                Me.Columns.Add("Namespace", GetType(String))
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
            End Sub

            ''' <summary>
            ''' A new detached row of this table.
            ''' </summary>
            Public Function NewListsRow() As ListsRow
                Return CType(Me.NewRow(), ListsRow)
            End Function

            ''' <summary>
            ''' Adds the row to this table.
            ''' </summary>
            Public Sub AddListsRow(ByVal row As ListsRow)
                Me.Rows.Add(row)
            End Sub

            Protected Overrides Function GetRowType() As Type
                Return GetType(ListsRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ListsRow(builder)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New ListsDataTable()
            End Function

        End Class

        ''' <summary>
        ''' A list.
        ''' </summary>
        Public Class ListsRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>
            ''' The key.
            ''' </summary>
            Public Property GID As Guid
                Get
                    Return CType(TypedRowValue.Read(Me, "GID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("GID") = value
                End Set
            End Property

            ''' <summary>
            ''' The name.
            ''' </summary>
            Public Property Name As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Name"))
                End Get
                Set(ByVal value As String)
                    Me("Name") = value
                End Set
            End Property

            ''' <summary>
            ''' The description.
            ''' </summary>
            Public Property Description As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Description"))
                End Get
                Set(ByVal value As String)
                    Me("Description") = value
                End Set
            End Property

            ''' <summary>
            ''' Whether the list's test cases run at the same time, each on its own thread.
            ''' </summary>
            Public Property ExecuteInThreads As Boolean
                Get
                    Return CBool(TypedRowValue.Read(Me, "ExecuteInThreads"))
                End Get
                Set(ByVal value As Boolean)
                    Me("ExecuteInThreads") = value
                End Set
            End Property

            ''' <summary>
            ''' Whether Name is null.
            ''' </summary>
            Public Function IsNameNull() As Boolean
                Return Me.IsNull("Name")
            End Function

            ''' <summary>
            ''' Whether Description is null.
            ''' </summary>
            Public Function IsDescriptionNull() As Boolean
                Return Me.IsNull("Description")
            End Function

            ''' <summary>
            ''' The current items of this list.
            ''' </summary>
            Public Function GetListItemsRows() As ListItemsRow()
                Return CType(Me.GetChildRows(ListItemsRelationName), ListItemsRow())
            End Function

        End Class

#End Region

#Region "ListItems table and row"

        ''' <summary>
        ''' The ListItems table: GID (key), fListGID, SeqNum, Name, Description, Inactive (False by
        ''' default), fTestCaseGID.
        ''' </summary>
        Public Class ListItemsDataTable
            Inherits DataTable

            ''' <summary>
            ''' Creates the table with its columns and key.
            ''' </summary>
            Public Sub New()
                MyBase.New("ListItems")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("fListGID", GetType(Guid))
                Me.Columns.Add("SeqNum", GetType(Integer))
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("Description", GetType(String))
                Me.Columns.Add("Inactive", GetType(Boolean)).DefaultValue = False
                Me.Columns.Add("fTestCaseGID", GetType(Guid))
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
            End Sub

            ''' <summary>
            ''' The Name column.
            ''' </summary>
            Public ReadOnly Property NameColumn As DataColumn
                Get
                    Return Me.Columns("Name")
                End Get
            End Property

            ''' <summary>
            ''' The Description column.
            ''' </summary>
            Public ReadOnly Property DescriptionColumn As DataColumn
                Get
                    Return Me.Columns("Description")
                End Get
            End Property

            ''' <summary>
            ''' The fTestCaseGID column.
            ''' </summary>
            Public ReadOnly Property fTestCaseGIDColumn As DataColumn
                Get
                    Return Me.Columns("fTestCaseGID")
                End Get
            End Property

            ''' <summary>
            ''' A new detached row of this table.
            ''' </summary>
            Public Function NewListItemsRow() As ListItemsRow
                Return CType(Me.NewRow(), ListItemsRow)
            End Function

            ''' <summary>
            ''' Adds the row to this table.
            ''' </summary>
            Public Sub AddListItemsRow(ByVal row As ListItemsRow)
                Me.Rows.Add(row)
            End Sub

            ''' <summary>
            ''' The row with that GID, or Nothing.
            ''' </summary>
            Public Function FindByGID(ByVal gid As Guid) As ListItemsRow
                Return CType(Me.Rows.Find(gid), ListItemsRow)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(ListItemsRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ListItemsRow(builder)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New ListItemsDataTable()
            End Function

        End Class

        ''' <summary>
        ''' An item of a list: a test case to run.
        ''' </summary>
        Public Class ListItemsRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>
            ''' The key.
            ''' </summary>
            Public Property GID As Guid
                Get
                    Return CType(TypedRowValue.Read(Me, "GID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("GID") = value
                End Set
            End Property

            ''' <summary>
            ''' The GID of the list the item belongs to.
            ''' </summary>
            Public Property fListGID As Guid
                Get
                    Return CType(TypedRowValue.Read(Me, "fListGID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("fListGID") = value
                End Set
            End Property

            ''' <summary>
            ''' The position of the item in its list.
            ''' </summary>
            Public Property SeqNum As Integer
                Get
                    Return CInt(TypedRowValue.Read(Me, "SeqNum"))
                End Get
                Set(ByVal value As Integer)
                    Me("SeqNum") = value
                End Set
            End Property

            ''' <summary>
            ''' The name.
            ''' </summary>
            Public Property Name As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Name"))
                End Get
                Set(ByVal value As String)
                    Me("Name") = value
                End Set
            End Property

            ''' <summary>
            ''' The description.
            ''' </summary>
            Public Property Description As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Description"))
                End Get
                Set(ByVal value As String)
                    Me("Description") = value
                End Set
            End Property

            ''' <summary>
            ''' Whether the item is skipped when the list runs.
            ''' </summary>
            Public Property Inactive As Boolean
                Get
                    Return CBool(TypedRowValue.Read(Me, "Inactive"))
                End Get
                Set(ByVal value As Boolean)
                    Me("Inactive") = value
                End Set
            End Property

            ''' <summary>
            ''' The GID of the test case the item runs.
            ''' </summary>
            Public Property fTestCaseGID As Guid
                Get
                    Return CType(TypedRowValue.Read(Me, "fTestCaseGID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("fTestCaseGID") = value
                End Set
            End Property

            ''' <summary>
            ''' The list the item belongs to.
            ''' </summary>
            Public ReadOnly Property ListsRow As ListsRow
                Get
                    Return CType(Me.GetParentRow(ListItemsRelationName), ListsRow)
                End Get
            End Property

            ''' <summary>
            ''' Whether SeqNum is null.
            ''' </summary>
            Public Function IsSeqNumNull() As Boolean
                Return Me.IsNull("SeqNum")
            End Function

            ''' <summary>
            ''' Whether Name is null.
            ''' </summary>
            Public Function IsNameNull() As Boolean
                Return Me.IsNull("Name")
            End Function

            ''' <summary>
            ''' Whether Description is null.
            ''' </summary>
            Public Function IsDescriptionNull() As Boolean
                Return Me.IsNull("Description")
            End Function

            ''' <summary>
            ''' Whether fTestCaseGID is null.
            ''' </summary>
            Public Function IsfTestCaseGIDNull() As Boolean
                Return Me.IsNull("fTestCaseGID")
            End Function

            ''' <summary>
            ''' Sets Name to null.
            ''' </summary>
            Public Sub SetNameNull()
                Me("Name") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Sets Description to null.
            ''' </summary>
            Public Sub SetDescriptionNull()
                Me("Description") = DBNull.Value
            End Sub

        End Class

#End Region

    End Class

End Namespace
