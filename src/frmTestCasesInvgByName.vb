' Shows the test cases found for a text passed to the constructor in a read-only, multi-select
' grid sorted by name, and hands back the GIDs of the rows the user accepts. The load handler
' fetches the data and builds the grid. The Accept button or a double-click collects GIDs into a
' list and closes the form with OK, while Cancel closes it without adding anything. Callers read
' the list through GetAcceptedSelection after the form closes.
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Windows.Components
Imports Telroro.Framework.Windows
Imports Telroro.Framework.Windows.Shared
Imports Telroro.Framework.Windows.Helper
Imports Janus.Windows.GridEX

Public Class frmTestCasesInvgByName
    Implements Telroro.Tests.IPLL.AcceptSelection


#Region " Private Properties "

    Private session As Telroro.Framework.Platform.ESSession = Telroro.Framework.Windows.Components.LoginSession.GetCurrentSession(True)
    Private testCasesBO As Telroro.Tests.IBLL.TestCases = Telroro.Tests.BLLFactory.TestCases.Create()
    Private testCasesDataSet As Telroro.Tests.BE.TestCases
    Private testCasesDataView As DataView = Nothing

    ''' <summary>
    ''' Holds GID values, not rows, and is filled only by AcceptSelection.
    ''' </summary>
    Private selectedTestCasesGIDs As New ArrayList

    ''' <summary>
    ''' Search text kept from the constructor so the load handler can use it.
    ''' </summary>
    Private _invgText As String = String.Empty

#End Region

#Region " Constructors "

    Public Sub New(ByVal invgText As String)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Constructor Code
        _invgText = invgText

    End Sub

#End Region

#Region " Form Events "

    ' Performs form load operations.
    Private Sub frmTestCasesInvgByName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            ESCursor.WaitOn(False)
            ' Reading inside Try lets Finally restore the cursor even if ReadByName throws, though
            ' the exception still leaves Load.
            testCasesDataSet = testCasesBO.ReadByName(session, _invgText)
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
            .SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection

            ' No row filter is set, only current rows are shown and they are sorted by Name;
            ' because the grid is bound to this view, each grid row's DataRow is a DataRowView.
            testCasesDataView = New DataView(testCasesDataSet._TestCases, _
                                             String.Empty, "Name", DataViewRowState.CurrentRows)

            ESJanusUtil.Bind(testCasesGrid, testCasesDataView, String.Empty)


            ' The columns added below go into this new root table, which the Selectable settings
            ' then reach by name.
            .RootTable = New GridEXTable


            ESJanusUtil.AddTextColumn(testCasesGrid, "Name", "Name", 150)
            .RootTable.Columns("Name").Selectable = True

            ESJanusUtil.AddTextColumn(testCasesGrid, "Description", "Description", 530)
            .RootTable.Columns("Description").Selectable = True

        End With

    End Sub

#End Region

#Region "  Private Methods "

    ' Accepts current selection
    Private Sub AcceptSelection()

        ' With two or more rows selected, every selected row's GID is taken; with one or none, the
        ' grid's current row is used instead.
        If testCasesGrid.SelectedItems.Count > 1 Then

            For Each selItem As GridEXSelectedItem In testCasesGrid.SelectedItems

                ' The DataRowView from the bound view is unwrapped to its typed row to read GID.
                Dim row As Telroro.Tests.BE.TestCases.TestCasesRow = DirectCast(DirectCast(selItem.GetRow.DataRow, DataRowView).Row, Telroro.Tests.BE.TestCases.TestCasesRow)

                selectedTestCasesGIDs.Add(row.GID)

            Next

        Else

            ' If there is no current row, for example when the search found nothing, no GID is
            ' added, yet the form still closes with OK and the caller gets an empty list.
            If testCasesGrid.GetRow() IsNot Nothing AndAlso _
               testCasesGrid.GetRow().DataRow IsNot Nothing Then

                Dim row As Telroro.Tests.BE.TestCases.TestCasesRow = DirectCast(DirectCast(Me.testCasesGrid.GetRow.DataRow, DataRowView).Row, Telroro.Tests.BE.TestCases.TestCasesRow)

                selectedTestCasesGIDs.Add(row.GID)

            End If

        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub


#End Region


#Region " Private UI Events "

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        AcceptSelection()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub testCasesGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles testCasesGrid.DoubleClick

        AcceptSelection()

    End Sub


#End Region


#Region " Protected Events "

    ' Gets accepted selection.
    Public Function GetAcceptedSelection() As Object Implements Telroro.Tests.IPLL.AcceptSelection.GetAcceptedSelection

        ' Returns the list itself, so it only has content after an accept.
        Return Me.selectedTestCasesGIDs

    End Function

#End Region

End Class
