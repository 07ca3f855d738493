' Shows the "Instrumentation" table of a DataSet passed in by the caller in a read-only grid, with
' name, description and duration columns and a bold total row that sums the durations. The
' constructor stores the DataSet in a field. The Load handler then configures and binds the grid
' from that field. The save button proposes a timestamped file name and calls SaveAsFile, which
' writes the whole DataSet as XML once the user confirms the dialog.
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Windows.Helper

Public Class frmInstrumentationResults

#Region " Private and Public Variables "

''' <summary>
''' Both the grid binding and saving read this field; the save button does nothing while it is
''' Nothing.
''' </summary>
Private resultsDataSet As DataSet = Nothing

#End Region

#Region " Constructors/Destructors "

Public Sub New(ByVal theResultsDataSet As DataSet)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    ' Set the member to the data set sent as a parameter.
    resultsDataSet = theResultsDataSet

End Sub

#End Region

#Region " Form Events "

Private Sub frmInstrumentationResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    With Me.resultsGrid

        ESJanusUtil.Initialize(Me.resultsGrid)

        .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
        .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
        .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        .GroupByBoxVisible = False
        .FilterMode = Janus.Windows.GridEX.FilterMode.None
        .ColumnAutoResize = False

        Me.resultsGrid.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
        Me.resultsGrid.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True

        ESJanusUtil.Bind(Me.resultsGrid, Me.resultsDataSet, "Instrumentation")

        ' The columns are added to this new root table after binding, and each is made
        ' unselectable.
        .RootTable = New Janus.Windows.GridEX.GridEXTable
        ESJanusUtil.AddTextColumn(Me.resultsGrid, "Name", "Name", 80)
        .RootTable.Columns("Name").Selectable = False
        ESJanusUtil.AddTextColumn(Me.resultsGrid, "Description", "Description", 360)
        .RootTable.Columns("Description").Selectable = False
        ' FormatString(1) yields "#,0.0", so 1234.56 seconds displays as 1,234.6.
        ESJanusUtil.AddNumericColumn(Me.resultsGrid, "Duration", "Duration (sec)", 80, FormatString(1))
        .RootTable.Columns("Duration").Selectable = False
        ' The Sum here fills the total row switched on above, using the same one-decimal format.
        .RootTable.Columns("Duration").AggregateFunction = Janus.Windows.GridEX.AggregateFunction.Sum
        .RootTable.Columns("Duration").TotalFormatString = FormatString(1)

    End With

End Sub

Private Sub saveAsResultsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveAsResultsButton.Click

    ' If actually there are no results to save, just return.
    If Me.resultsDataSet Is Nothing Then
        Exit Sub
    End If

    Dim now As DateTime = Date.Now

    ' Builds the name from zero-padded year, month, day, hour, minute and second joined by
    ' underscores, so the names sort in time order. The empty directory makes SaveAsFile fall back
    ' to the data serialization path.
    Me.SaveAsFile("XML Files (*.xml)|*.xml", String.Empty, _
                                       String.Format("{0:0000}_{1:00}_{2:00}_{3:00}_{4:00}_{5:00}.xml", _
                                                     now.Year, _
                                                     now.Month, _
                                                     now.Day, _
                                                     now.Hour, _
                                                     now.Minute, _
                                                     now.Second))


End Sub

#End Region

#Region " Public Methods "

Public Function SaveAsFile(ByVal filter As String, _
                           ByVal initialDirectory As String, _
                           ByVal fileName As String) As Boolean


    Dim theSaveDialog As New System.Windows.Forms.SaveFileDialog()

    With theSaveDialog

        If initialDirectory <> String.Empty Then
            .InitialDirectory = initialDirectory
        Else
            .InitialDirectory = ESConstants.GetDirectoryPath(ESDirectoryPath.DataSerialization)
        End If

        .Filter = filter
        .FileName = fileName
        .RestoreDirectory = True
        .ValidateNames = True
        .CheckPathExists = True

    End With

    ' Cancelling returns False and writes nothing. Confirming returns True even when there was no
    ' DataSet to write.
    If theSaveDialog.ShowDialog() <> DialogResult.OK Then
        theSaveDialog.Dispose()
        Return False
    Else
        ' Save the dataset
        If Me.resultsDataSet IsNot Nothing Then
            Me.resultsDataSet.WriteXml(theSaveDialog.FileName)
        End If

        theSaveDialog.Dispose()
        theSaveDialog = Nothing

        Return True

    End If

End Function

''' <summary>
''' Appends one "0" per decimal place: 2 gives "#,0.00", while 0 or a negative count skips the loop
''' and leaves "#,0.".
''' </summary>
Private Function FormatString(ByVal numDecimals As Integer) As String

    Dim format As String = "#,0."
    For i As Integer = 1 To numDecimals
        format &= "0"
    Next
    Return format

End Function


#End Region

End Class
