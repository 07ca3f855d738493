Namespace Global.Telroro.Tests.BE

    ''' <summary>
    ''' Typed data set of the action-type library: table Actions with GID (key), Name, Description and
    ''' Params. The table and its columns are looked up by name, so Copy, Clone, Merge and ReadXml keep
    ''' the typed table and rows.
    ''' </summary>
    Public Class Actions
        Inherits DataSet

        ''' <summary>
        ''' Creates the data set with its table.
        ''' </summary>
        Public Sub New()
            MyBase.New("Actions")
            Me.Tables.Add(New ActionsDataTable())
        End Sub

        ''' <summary>
        ''' The Actions table.
        ''' </summary>
        Public ReadOnly Property _Actions As ActionsDataTable
            Get
                Return CType(Me.Tables("Actions"), ActionsDataTable)
            End Get
        End Property

#Region "Actions table and row"

        ''' <summary>
        ''' The Actions table.
        ''' </summary>
        Public Class ActionsDataTable
            Inherits DataTable

            ''' <summary>
            ''' Creates the table with its columns and key.
            ''' </summary>
            Public Sub New()
                MyBase.New("Actions")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("Name", GetType(String))
                Me.Columns.Add("Description", GetType(String))
                Me.Columns.Add("Params", GetType(String))
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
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
        ''' An action type: the Name is the TaskID the session runs, Params its default parameters.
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
            ''' The default parameters, NAME=VALUE pairs separated by semicolons.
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

        End Class

#End Region

    End Class

End Namespace
