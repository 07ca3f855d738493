Namespace Global.Telroro.Tests.BE

    ''' <summary>
    ''' Typed data set of test cases: table TestCases and their Actions, related by fTestCaseGID.
    ''' Tables, columns and the relation are looked up by name, so Copy, Clone, Merge and ReadXml keep
    ''' the typed tables and rows.
    ''' </summary>
    Public Class TestCases
        Inherits DataSet

        ''' <summary>
        ''' The name of the relation from TestCases.GID to Actions.fTestCaseGID.
        ''' </summary>
        Friend Const ActionsRelationName As String = "TestCases_Actions"

        ''' <summary>
        ''' Creates the data set with both tables and their relation, which cascades a changed
        ''' test case GID to fTestCaseGID of its actions.
        ''' </summary>
        Public Sub New()
            MyBase.New("TestCases")
            Me.Tables.Add(New TestCasesDataTable())
            Me.Tables.Add(New ActionsDataTable())
            Me.Relations.Add(ActionsRelationName, Me._TestCases.Columns("GID"), Me.Actions.Columns("fTestCaseGID"))
        End Sub

#Region "Tables"

        ''' <summary>
        ''' The TestCases table.
        ''' </summary>
        Public ReadOnly Property _TestCases As TestCasesDataTable
            Get
                Return CType(Me.Tables("TestCases"), TestCasesDataTable)
            End Get
        End Property

        ''' <summary>
        ''' The Actions table.
        ''' </summary>
        Public ReadOnly Property Actions As ActionsDataTable
            Get
                Return CType(Me.Tables("Actions"), ActionsDataTable)
            End Get
        End Property

#End Region

#Region "TestCases table and row"

        ''' <summary>
        ''' The TestCases table: GID (key), Name, Description, Comment, Result, Namespace.
        ''' </summary>
        Public Class TestCasesDataTable
            Inherits DataTable

            ''' <summary>
            ''' Creates the table with its columns and key.
            ''' </summary>
            Public Sub New()
                MyBase.New("TestCases")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("Description", GetType(String))
                Me.Columns.Add("Comment", GetType(String))
                Me.Columns.Add("Result", GetType(String))
                Me.Columns.Add("Namespace", GetType(String))
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
            End Sub

            ''' <summary>
            ''' The Result column.
            ''' </summary>
            Public ReadOnly Property ResultColumn As DataColumn
                Get
                    Return Me.Columns("Result")
                End Get
            End Property

            ''' <summary>
            ''' A new detached row of this table.
            ''' </summary>
            Public Function NewTestCasesRow() As TestCasesRow
                Return CType(Me.NewRow(), TestCasesRow)
            End Function

            ''' <summary>
            ''' Adds the row to this table.
            ''' </summary>
            Public Sub AddTestCasesRow(ByVal row As TestCasesRow)
                Me.Rows.Add(row)
            End Sub

            Protected Overrides Function GetRowType() As Type
                Return GetType(TestCasesRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New TestCasesRow(builder)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New TestCasesDataTable()
            End Function

        End Class

        ''' <summary>
        ''' A test case.
        ''' </summary>
        Public Class TestCasesRow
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
            ''' The result of the last run.
            ''' </summary>
            Public Property Result As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Result"))
                End Get
                Set(ByVal value As String)
                    Me("Result") = value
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
            ''' Sets Result to null.
            ''' </summary>
            Public Sub SetResultNull()
                Me("Result") = DBNull.Value
            End Sub

            ''' <summary>
            ''' The current actions of this test case.
            ''' </summary>
            Public Function GetActionsRows() As ActionsRow()
                Return CType(Me.GetChildRows(ActionsRelationName), ActionsRow())
            End Function

        End Class

#End Region

#Region "Actions table and row"

        ''' <summary>
        ''' The Actions table: GID (key), fTestCaseGID, SeqNum, Name, Description, Params, fActionGID,
        ''' Inactive and ExpectedException (False by default).
        ''' </summary>
        Public Class ActionsDataTable
            Inherits DataTable

            ''' <summary>
            ''' Creates the table with its columns and key.
            ''' </summary>
            Public Sub New()
                MyBase.New("Actions")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("fTestCaseGID", GetType(Guid))
                Me.Columns.Add("SeqNum", GetType(Integer))
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("Description", GetType(String))
                Me.Columns.Add("Params", GetType(String))
                Me.Columns.Add("fActionGID", GetType(Guid))
                Me.Columns.Add("Inactive", GetType(Boolean)).DefaultValue = False
                Me.Columns.Add("ExpectedException", GetType(Boolean)).DefaultValue = False
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
            End Sub

            ''' <summary>
            ''' The fActionGID column.
            ''' </summary>
            Public ReadOnly Property fActionGIDColumn As DataColumn
                Get
                    Return Me.Columns("fActionGID")
                End Get
            End Property

            ''' <summary>
            ''' A new detached row of this table.
            ''' </summary>
            Public Function NewActionsRow() As ActionsRow
                Return CType(Me.NewRow(), ActionsRow)
            End Function

            ''' <summary>
            ''' Adds the row to this table.
            ''' </summary>
            Public Sub AddActionsRow(ByVal row As ActionsRow)
                Me.Rows.Add(row)
            End Sub

            ''' <summary>
            ''' The row with that GID, or Nothing.
            ''' </summary>
            Public Function FindByGID(ByVal gid As Guid) As ActionsRow
                Return CType(Me.Rows.Find(gid), ActionsRow)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(ActionsRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ActionsRow(builder)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New ActionsDataTable()
            End Function

        End Class

        ''' <summary>
        ''' An action of a test case.
        ''' </summary>
        Public Class ActionsRow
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
            ''' The GID of the test case the action belongs to.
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
            ''' The position of the action in its test case.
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
            ''' The parameters, NAME=VALUE pairs separated by semicolons.
            ''' </summary>
            Public Property Params As String
                Get
                    Return CStr(TypedRowValue.Read(Me, "Params"))
                End Get
                Set(ByVal value As String)
                    Me("Params") = value
                End Set
            End Property

            ''' <summary>
            ''' The GID of the action type in the Actions library.
            ''' </summary>
            Public Property fActionGID As Guid
                Get
                    Return CType(TypedRowValue.Read(Me, "fActionGID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("fActionGID") = value
                End Set
            End Property

            ''' <summary>
            ''' Whether the action is skipped when the test case runs.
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
            ''' Whether the action passes only when its task throws.
            ''' </summary>
            Public Property ExpectedException As Boolean
                Get
                    Return CBool(TypedRowValue.Read(Me, "ExpectedException"))
                End Get
                Set(ByVal value As Boolean)
                    Me("ExpectedException") = value
                End Set
            End Property

            ''' <summary>
            ''' The test case the action belongs to.
            ''' </summary>
            Public ReadOnly Property TestCasesRow As TestCasesRow
                Get
                    Return CType(Me.GetParentRow(ActionsRelationName), TestCasesRow)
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
            ''' Whether Params is null.
            ''' </summary>
            Public Function IsParamsNull() As Boolean
                Return Me.IsNull("Params")
            End Function

            ''' <summary>
            ''' Whether fActionGID is null.
            ''' </summary>
            Public Function IsfActionGIDNull() As Boolean
                Return Me.IsNull("fActionGID")
            End Function

        End Class

#End Region

    End Class

    ''' <summary>
    ''' Reads the columns of the typed rows.
    ''' </summary>
    Friend NotInheritable Class TypedRowValue

        ''' <summary>
        ''' The value of the column; a null value throws StrongTypingException, as in generated
        ''' typed data sets.
        ''' </summary>
        Public Shared Function Read(ByVal row As DataRow, ByVal columnName As String) As Object
            If row.IsNull(columnName) Then
                Throw New StrongTypingException(String.Format("The value for column '{0}' in table '{1}' is DBNull.", columnName, row.Table.TableName), Nothing)
            End If
            Return row(columnName)
        End Function

    End Class

End Namespace
