Imports Telroro.Tests.IPLL
Imports Janus.Windows.GridEX
Imports Telroro.Framework.Windows.Shared
Imports Telroro.Framework.Windows.Helper
Imports Telroro.Tests.BE
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Windows.Components

''' <summary>
''' Form for the selection of testcases to be used in a set
''' </summary>
Public Class frmTestCasesInvgByDescription
    Implements AcceptSelection

    Private session As ESSession = LoginSession.GetCurrentSession(True)

    Private testCasesBO As IBLL.TestCases = BLLFactory.TestCases.Create()

    Private testCasesDataSet As TestCases

    Private testCasesDataView As DataView = Nothing

    ''' <summary>
    ''' This list is only ever appended to. GetAcceptedSelection hands out this same list, not a
    ''' copy.
    ''' </summary>
    Private selectedTestCasesGIDs As New ArrayList

    Private _invgText As String = String.Empty

    ''' <summary>
    ''' Constructor sets the invgText
    ''' </summary>
    Public Sub New(ByVal invgText As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _invgText = invgText
    End Sub

    ''' <summary>
    ''' Loads test cases based on the invgText
    ''' </summary>
    Private Sub frmTestCasesInvgByDescription_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The cursor is restored even if the read fails. The exception then leaves Load before the
        ' grid is set up.
        Try
            ESCursor.WaitOn(False)

            testCasesDataSet = testCasesBO.ReadByDescription(session, _invgText)

        Finally
            ESCursor.WaitOff()
        End Try

        With testCasesGrid
            ESJanusUtil.Initialize(testCasesGrid)
            .AllowAddNew = InheritableBoolean.False
            .AllowDelete = InheritableBoolean.False
            .AllowEdit = InheritableBoolean.False
            .GroupByBoxVisible = False
            .FilterMode = FilterMode.Automatic
            .ColumnAutoResize = False
            .SelectionMode = SelectionMode.MultipleSelection

            ' Sorted by Description. CurrentRows leaves out deleted rows, and the empty filter
            ' keeps all the others.
            testCasesDataView = New DataView(testCasesDataSet._TestCases, String.Empty, "Description", DataViewRowState.CurrentRows)
            ESJanusUtil.Bind(testCasesGrid, testCasesDataView, String.Empty)

            ' This is a fresh root table, so only the two columns added below are shown.
            .RootTable = New GridEXTable()
            ESJanusUtil.AddTextColumn(testCasesGrid, "Description", "Description", 530)
            .RootTable.Columns("Description").Selectable = True
            ESJanusUtil.AddTextColumn(testCasesGrid, "Name", "Name", 150)
            .RootTable.Columns("Name").Selectable = True
        End With
    End Sub

    ''' <summary>
    ''' Accept the selection
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        AcceptSelection()
    End Sub

    ''' <summary>
    ''' Cancel selection
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Set the DialogResult to OK and close
    ''' </summary>
    Private Sub AcceptSelection()
        ' Multiple rows selected, loops selected rows
        If testCasesGrid.SelectedItems.Count > 1 Then

            Dim item As GridEXSelectedItem

            For Each item In testCasesGrid.SelectedItems
                ' Each grid row wraps a DataRowView. Unwrapping it gives the typed row that
                ' carries the GID.
                Dim csRowSelected As TestCases.TestCasesRow = CType(CType(item.GetRow().DataRow, DataRowView).Row, TestCases.TestCasesRow)

                selectedTestCasesGIDs.Add(csRowSelected.GID)
            Next

            ' One line row
        Else
            ' With zero or one selected item, the current row is used instead. Nothing is added
            ' when there is no current row or it has no data row.
            If testCasesGrid.GetRow IsNot Nothing Then
                If testCasesGrid.GetRow.DataRow IsNot Nothing Then
                    Dim csRowSelected As TestCases.TestCasesRow = CType(CType(testCasesGrid.GetRow.DataRow, DataRowView).Row, TestCases.TestCasesRow)

                    selectedTestCasesGIDs.Add(csRowSelected.GID)
                End If
            End If
        End If

        ' The result is OK even when no GID was collected, so callers must check for an empty
        ' list.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Accept the selection on double click
    ''' </summary>
    Private Sub testCasesGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles testCasesGrid.DoubleClick
        ' Double-click accepts the whole current selection, not only the clicked row.
        AcceptSelection()
    End Sub

    ''' <summary>
    ''' Returns the array of the guids of the selected testcases
    ''' </summary>
    Public Function GetAcceptedSelection() As Object Implements Telroro.Tests.IPLL.AcceptSelection.GetAcceptedSelection
        Return selectedTestCasesGIDs
    End Function
End Class
