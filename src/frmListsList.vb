' Lets the user browse the lists of test cases stored under a dotted namespace path, edit one list
' and its ordered items, and run it through a test engine. Two datasets of the same type are kept:
' listsDataSet feeds the read-only browse grid, and listDataSet is the edit buffer bound to the
' text boxes and the items grid. Each action that replaces or uses the buffer first commits
' pending grid edits, then offers to save after CheckListInEditModeForErrors flags items with no
' test case. The namespace combo moves the path one level down or back, and a lock flag keeps its
' ValueChanged handler quiet while the code sets the combo itself. A run links the engine, the
' progress display and a stop-button subject as observers, and detaches them again in a Finally
' block.
Imports Telroro.Framework.Windows.Shared
Imports Telroro.Framework.Windows.Helper
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Windows.Forms
Imports Telroro.Tests.IEngine
Imports Telroro.Tests.IPLL
Imports Telroro.Tests.BE
Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems
Imports Telroro.Framework.Helpers.IBLL
Imports Telroro.Framework.Helpers.BLLFactory
Imports Telroro.Framework.Helpers.BE

Public Class frmListsList

    ''' <summary>
    ''' Fetched once in the constructor and passed to every read, save, delete and run call, and to
    ''' the progress observer and stop subject built for a run.
    ''' </summary>
    Private session As Telroro.Framework.Platform.ESSession

#Region "Constructors"
    ''' <summary>
    ''' Creates the form with the current session, its business objects, the edit buffer and the
    ''' namespaces. The namespace combo stays locked until Load has bound it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Business objects and datasets are all created here, before Load, because Load reads
        ' namespaces and lists straight away through them.
        Me.session = Telroro.Framework.Windows.Components.LoginSession.GetCurrentSession(True)
        Me.listsBO = Telroro.Tests.BLLFactory.Lists.Create()
        Me.testCasesBO = Telroro.Tests.BLLFactory.TestCases.Create()
        Me.namespacesBO = Telroro.Framework.Helpers.BLLFactory.Namespaces.Create()
        Me.listDataSet = New Telroro.Tests.BE.Lists()
        Me.namespacesDataSet = New Telroro.Framework.Helpers.BE.Namespaces()
        ' These random GUIDs identify the two pseudo rows that ReadNamespaceNextLevel adds to the
        ' namespace combo. Being fresh per form, they are not expected to match the GID of any
        ' real namespace, which lets ValueChanged tell a pseudo row from a real one by comparing
        ' GUIDs.
        Me.emptyNextLevelGID = Guid.NewGuid()
        Me.backNextLevelGID = Guid.NewGuid()
        Me.nextLevelNamespaceCombo_ValueChanged_Locked = True
        ' Each listDataSet.Clear() in this form raises this event, so editing, creating, copying
        ' or deleting a list and changing namespace all blank the editors.
        AddHandler Me.listDataSet._Lists.TableCleared, AddressOf OnEditBufferCleared
    End Sub

    ''' <summary>
    ''' Once the edit buffer is emptied, the editors bound to it show nothing.
    ''' </summary>
    Private Sub OnEditBufferCleared(ByVal sender As Object, ByVal e As DataTableClearEventArgs)
        For Each editor As TextBox In New TextBox() {Me.listNameTextBox, Me.listDescriptionTextBox, Me.listCommentTextBox}
            editor.Text = String.Empty
        Next
        ' The check box is reset on its own because it binds Checked rather than Text.
        Me.listExecuteInThreadsCheckBox.Checked = False
    End Sub
#End Region

#Region "Support for Ntier"
    ''' <summary>
    ''' Set only while OnEditList clears and merges a list read from the server, so that
    ''' listExecuteInThreadsCheckBox_CheckedChanged leaves the row alone while the bound check box
    ''' is being refreshed.
    ''' </summary>
    Private onLoadingList As Boolean

    ''' <summary>
    ''' Builds the form in a fixed order: the namespace rows and the browse dataset must exist
    ''' before the grids and the combo are bound to them, and the combo lock is released only after
    ''' its first value has been set.
    ''' </summary>
    Private Sub frmListsList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the namespaces one level below the path held in currentNamespaceTextBox, plus the
        ' two pseudo rows, so the combo has rows before it is bound.
        ReadNamespaceNextLevel()
        namespacesDataView = New DataView(namespacesDataSet._Namespaces, String.Empty, "Name", DataViewRowState.CurrentRows)
        ' The browse grid is bound to this exact instance below; OnRefreshLists later clears and
        ' merges into it instead of replacing it, so the binding keeps working.
        listsDataSet = listsBO.ReadAll(session, currentNamespaceTextBox.Text)
        With listsGrid
            ESJanusUtil.Initialize(Me.listsGrid)
            .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            .GroupByBoxVisible = False
            .FilterMode = Janus.Windows.GridEX.FilterMode.None
            .ColumnAutoResize = False
            .SelectionMode = Janus.Windows.GridEX.SelectionMode.SingleSelection
            ESJanusUtil.Bind(Me.listsGrid, listsDataSet, "Lists")
            ' A fresh root table with explicitly added columns means only Name and Description
            ' appear in the browse grid.
            .RootTable = New Janus.Windows.GridEX.GridEXTable
            ESJanusUtil.AddTextColumn(Me.listsGrid, "Name", "Name", 80)
            .RootTable.Columns.Item("Name").Selectable = True
            ESJanusUtil.AddTextColumn(Me.listsGrid, "Description", "Description", 360)
            .RootTable.Columns.Item("Description").Selectable = True
        End With
        With listItemsGrid
            ESJanusUtil.Initialize(Me.listItemsGrid)
            .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
            ' Unlike the browse grid, the items grid can be edited in place and allows several
            ' rows to be selected, which copyListItemButton_Click uses to copy many items at once.
            .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            .GroupByBoxVisible = False
            .FilterMode = Janus.Windows.GridEX.FilterMode.None
            .ColumnAutoResize = False
            .SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
            ' The view is sorted on SeqNum and shows current rows only, so changing an item's
            ' SeqNum moves it in the grid and deleted items drop out. The insert and copy routines
            ' walk this view when shifting sequence numbers.
            listItemsDataView = New DataView(listDataSet.ListItems, String.Empty, "SeqNum", DataViewRowState.CurrentRows)
            ESJanusUtil.Bind(Me.listItemsGrid, listItemsDataView, String.Empty)
            .RootTable = New Janus.Windows.GridEX.GridEXTable
            With .RootTable
                ESJanusUtil.AddTextColumn(Me.listItemsGrid, "SeqNum", "ID", 30)
                .Columns("SeqNum").Selectable = True
                ESJanusUtil.AddTextColumn(Me.listItemsGrid, "Name", "Name", 150)
                With .Columns("Name")
                    .Selectable = True
                    ' The ellipsis buttons on Name and Description open the test case search
                    ' dialogs handled in listItemsGrid_ColumnButtonClick.
                    .ButtonStyle = Janus.Windows.GridEX.ButtonStyle.Ellipsis
                End With
                ESJanusUtil.AddTextColumn(Me.listItemsGrid, "Description", "Description", 530)
                With .Columns("Description")
                    .Selectable = True
                    .ButtonStyle = Janus.Windows.GridEX.ButtonStyle.Ellipsis
                End With
                ESJanusUtil.AddBooleanColumn(Me.listItemsGrid, "Inactive", "Inactive", 30)
                .Columns("Inactive").Selectable = True
            End With
        End With

        ' The "Lists.Name" style paths bind to the current row of the buffer's Lists table; the
        ' buffer is filled with one list at a time, which the rest of the code reads as Rows(0).
        listNameTextBox.DataBindings.Add(New Binding("Text", listDataSet, "Lists.Name"))
        listDescriptionTextBox.DataBindings.Add(New Binding("Text", listDataSet, "Lists.Description"))
        listCommentTextBox.DataBindings.Add(New Binding("Text", listDataSet, "Lists.Comment"))
        listExecuteInThreadsCheckBox.DataBindings.Add(New Binding("Checked", listDataSet, "Lists.ExecuteInThreads"))

        ' The combo shows namespace names and carries the GID as its value, so ValueChanged
        ' receives a Guid it can compare with the two pseudo GUIDs.
        ESJanusUtil.BindDropDown(nextLevelNamespaceCombo, namespacesDataView, String.Empty, "Name", "GID")
        ESJanusUtil.AddTextColumn(nextLevelNamespaceCombo, "Name", "Name", 380)

        ' Created after the items view exists; until this line the field is Nothing, which is why
        ' HandleIncompleteEditing checks it. MoveTo uses it to select an item by GID.
        listItemsCurrencyManager = New CurrencyManagerAdapter(Me, listItemsDataView)

        ' The lock set in the constructor is still on, so choosing the pseudo "(select next
        ' level)" row here does not trigger a namespace change. The value is also recorded so a
        ' failed save can restore it.
        nextLevelNamespaceCombo.Value = emptyNextLevelGID
        nextLevelNamespaceComboPreviousValue = nextLevelNamespaceCombo.Value
        nextLevelNamespaceCombo_ValueChanged_Locked = False
    End Sub

    ''' <summary>
    ''' Commits pending edits, then if the buffer has changes asks whether to save. Declining closes
    ''' and discards the changes; if validation or the save fails, the user chooses between closing
    ''' without saving and cancelling the close.
    ''' </summary>
    Private Sub frmListsList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                ' Sets column errors on items lacking a test case; HasErrors on the next line
                ' reads those errors.
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    If ESMessageBox.Confirm("Exit without save?", "") Then
                        ' Leaving Cancel False lets the close go ahead with the unsaved buffer
                        ' discarded.
                        e.Cancel = False
                    Else
                        e.Cancel = True
                    End If
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    If ESMessageBox.Confirm("Exit without save?", "") Then
                        e.Cancel = False
                    Else
                        e.Cancel = True
                    End If
                    Exit Sub
                End Try
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutESUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutESUnitToolStripMenuItem.Click
        ' Reads the Version setting from the Tests.xml configuration section and shows it in an
        ' information box.
        Dim versionNumber As String = Telroro.Framework.Helpers.Configurations.Sections.Settings("Tests.xml", "Version")
        ESMessageBox.Inform(String.Format("Version {0}", versionNumber), "ESUnit")
    End Sub

    ''' <summary>
    ''' Saves the whole buffer, the list row and its added, changed and deleted items, under the
    ''' current namespace path. AcceptChanges runs only after Save returns, so a failing save leaves
    ''' the changes pending and its exception reaches the caller, which reports it. The browse grid
    ''' is not updated here; a newly saved list shows there after OnRefreshLists.
    ''' </summary>
    Private Sub OnSaveList()
        Try
            ESCursor.WaitOn(False)
            listsBO.Save(session, listDataSet, currentNamespaceTextBox.Text)
            listDataSet.AcceptChanges()
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the list selected in the browse grid into the buffer. Pending buffer changes are saved
    ''' first if the user agrees; validation errors or a failed save stop the load, and declining
    ''' the save lets the Clear below discard them.
    ''' </summary>
    Private Sub OnEditList()
        If listsGrid.GetRow() Is Nothing OrElse listsGrid.GetRow.DataRow Is Nothing Then
            Exit Sub
        End If

        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Exit Sub
                End Try
            End If
        End If

        Dim list As Lists.ListsRow = CType(listsGrid.GetRow.DataRow, DataRowView).Row
        ' Browse rows are accepted after every read, refresh and delete, and the grid cannot edit
        ' them, so this check holds for rows shown there.
        If list.RowState = DataRowState.Unchanged Then
            Try
                ' The flag brackets Clear, Merge and AcceptChanges; AcceptChanges makes the loaded
                ' list the unchanged baseline, so HasChanges stays False until the user edits
                ' something.
                onLoadingList = True
                listDataSet.Clear()
                listDataSet.Merge(listsBO.Read(session, list.GID))
                listDataSet.AcceptChanges()
            Finally
                onLoadingList = False
            End Try
        End If
    End Sub

    Private Sub editListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editListButton.Click
        OnEditList()
    End Sub

    Private Sub listsGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listsGrid.DoubleClick
        OnEditList()
    End Sub

    ''' <summary>
    ''' Deletes the selected list on the server after a double confirmation. If the buffer holds
    ''' that same list (one row, not newly added, same GID) the user is warned it is being edited
    ''' and the buffer is emptied too; in every other case the buffer is left as it is.
    ''' </summary>
    Private Sub deleteListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteListButton.Click
        If listsGrid.GetRow() Is Nothing OrElse listsGrid.GetRow.DataRow Is Nothing Then
            Exit Sub
        End If
        Dim list As Lists.ListsRow = CType(listsGrid.GetRow.DataRow, DataRowView).Row
        ' Only a buffer with exactly one list can be the list being edited; an empty buffer goes
        ' to the plain delete path at the end.
        If listDataSet._Lists.Rows.Count = 1 Then
            Dim editedList As Lists.ListsRow = listDataSet._Lists.Rows(0)
            ' An Added row is a new list not yet saved, so its GID cannot be among the browse rows
            ' and the plain delete path is taken.
            If editedList.RowState <> DataRowState.Added Then
                If Object.Equals(list.GID, editedList.GID) Then
                    Dim questionToStartWith As String = "You have selected to delete a list ({0}) while it's in edit mode. Continue and delete it?"
                    Dim questionFormatted As String = String.Empty
                    ' The prompt names the list by Name, or by GID when the name is null.
                    If Not list.IsNameNull Then
                        questionFormatted = String.Format(questionToStartWith, list.Name)
                    Else
                        questionFormatted = String.Format(questionToStartWith, list.GID)
                    End If
                    If ESMessageBox.DoubleConfirm(questionFormatted, "Are you sure?", "") Then
                        Try
                            ' The server delete runs first; if it throws, the error is reported
                            ' and neither dataset is touched.
                            listsBO.Delete(session, list.GID)
                        Catch ex As Exception
                            ESMessageBox.ReportException(ex, "", "")
                            Exit Sub
                        End Try
                        ' Clearing and then accepting leaves the buffer empty with no pending
                        ' changes, so later save prompts are not raised for the deleted list.
                        listDataSet.Clear()
                        listDataSet.AcceptChanges()
                        listsGrid.GetRow.Delete()
                        ' Accepting the grid deletion keeps listsDataSet free of pending changes,
                        ' which refreshListsButton_Click requires before it will refresh.
                        listsDataSet.AcceptChanges()
                    End If
                Else
                    Dim questionToStartWith As String = "Delete list ({0})?"
                    Dim questionFormatted As String = String.Empty
                    If Not list.IsNameNull Then
                        questionFormatted = String.Format(questionToStartWith, list.Name)
                    Else
                        questionFormatted = String.Format(questionToStartWith, list.GID)
                    End If
                    If ESMessageBox.DoubleConfirm(questionFormatted, "Are you sure?", "") Then
                        Try
                            listsBO.Delete(session, list.GID)
                        Catch ex As Exception
                            ESMessageBox.ReportException(ex, "", "")
                            Exit Sub
                        End Try
                        listsGrid.GetRow.Delete()
                        listsDataSet.AcceptChanges()
                    End If
                End If
            Else
                Dim questionToStartWith As String = "Delete list ({0})?"
                Dim questionFormatted As String = String.Empty
                If Not list.IsNameNull Then
                    questionFormatted = String.Format(questionToStartWith, list.Name)
                Else
                    questionFormatted = String.Format(questionToStartWith, list.GID)
                End If
                If ESMessageBox.DoubleConfirm(questionFormatted, "Are you sure?", "") Then
                    Try
                        listsBO.Delete(session, list.GID)
                    Catch ex As Exception
                        ESMessageBox.ReportException(ex, "", "")
                        Exit Sub
                    End Try
                    listsGrid.GetRow.Delete()
                    listsDataSet.AcceptChanges()
                End If
            End If
        Else
            Dim questionToStartWith As String = "Delete list ({0})?"
            Dim questionFormatted As String = String.Empty
            If Not list.IsNameNull Then
                questionFormatted = String.Format(questionToStartWith, list.Name)
            Else
                questionFormatted = String.Format(questionToStartWith, list.GID)
            End If
            If ESMessageBox.DoubleConfirm(questionFormatted, "Are you sure?", "") Then
                Try
                    listsBO.Delete(session, list.GID)
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Exit Sub
                End Try
                listsGrid.GetRow.Delete()
                listsDataSet.AcceptChanges()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the browse grid for the current namespace path; nothing happens before Load has
    ''' created listsDataSet or while it holds pending changes. The edit buffer is not touched.
    ''' </summary>
    Private Sub refreshListsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshListsButton.Click
        If listsDataSet Is Nothing OrElse listsDataSet.HasChanges() Then
            ' do nothing
        Else
            OnRefreshLists()
        End If
    End Sub

    ''' <summary>
    ''' Moves the namespace path one level down or back when the user picks a combo row. Pending
    ''' buffer changes are offered for saving first; if validation or the save fails, the combo is
    ''' put back on its previous value and the path stays as it was.
    ''' </summary>
    Private Sub nextLevelNamespaceCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nextLevelNamespaceCombo.ValueChanged
        Dim nextLevelGID As Guid
        Dim namespaceRow As Telroro.Framework.Helpers.BE.Namespaces.NamespacesRow
        ' Set while the code itself assigns the combo's value, so those assignments do not run a
        ' namespace change.
        If nextLevelNamespaceCombo_ValueChanged_Locked Then
            ' do nothing
            Exit Sub
        End If
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    RestoreNextLevelNamespaceComboPreviousValue()
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    RestoreNextLevelNamespaceComboPreviousValue()
                    Exit Sub
                End Try
            Else
                ' do nothing
            End If
        End If
        ' The buffer is cleared even when the path does not change, for example when the pseudo
        ' "(select next level)" row is chosen, so declined changes are discarded here.
        listDataSet.Clear()
        nextLevelGID = nextLevelNamespaceCombo.Value
        If nextLevelGID.Equals(Me.emptyNextLevelGID) Then
            ' do nothing
        ElseIf nextLevelGID.Equals(Me.backNextLevelGID) Then
            ' Going back drops the last dotted segment: "A.B.C" becomes "A.B", a path without a
            ' dot such as "A" becomes empty, and an empty path is left alone.
            If currentNamespaceTextBox.Text = String.Empty Then
                ' do nothing
            ElseIf currentNamespaceTextBox.Text.IndexOf("."c) = -1 Then
                currentNamespaceTextBox.Text = String.Empty
                ' Each path change reloads the combo for the new level (which resets it to the
                ' pseudo row under the lock) and then the browse grid, in that order, both reading
                ' currentNamespaceTextBox.
                RefreshNextLevelNamespaceCombo()
                OnRefreshLists()
                listsGrid.Focus()
            Else
                currentNamespaceTextBox.Text = currentNamespaceTextBox.Text.Substring(0, currentNamespaceTextBox.Text.LastIndexOf("."c))
                RefreshNextLevelNamespaceCombo()
                OnRefreshLists()
                listsGrid.Focus()
            End If
        Else
            ' The combo holds only the rows read for the current level and the two pseudo rows, so
            ' a GID not found here is ignored.
            namespaceRow = namespacesDataSet._Namespaces.FindByGID(nextLevelGID)
            If namespaceRow Is Nothing Then
                ' do nothing
            ElseIf currentNamespaceTextBox.Text = String.Empty Then
                currentNamespaceTextBox.Text = namespaceRow.Name
                RefreshNextLevelNamespaceCombo()
                OnRefreshLists()
                listsGrid.Focus()
            Else
                ' Going down appends the chosen name: from "A" choosing "B" gives "A.B"; from the
                ' empty root it gives just "B".
                currentNamespaceTextBox.Text = currentNamespaceTextBox.Text & "." & namespaceRow.Name
                RefreshNextLevelNamespaceCombo()
                OnRefreshLists()
                listsGrid.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new list in the buffer after offering to save pending changes. The row gets a fresh
    ''' GID and placeholder name and description; it is in the Added state, so later actions raise
    ''' the save prompt, and the placeholders are saved as typed if not edited.
    ''' </summary>
    Private Sub newListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles newListButton.Click
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Exit Sub
                End Try
            Else
                ' do nothing
            End If
        End If
        listDataSet.Clear()
        Dim newList As Lists.ListsRow = listDataSet._Lists.NewListsRow
        newList.GID = Guid.NewGuid()
        newList.Name = "(give a name)"
        newList.Description = "(give a description)"
        listDataSet._Lists.AddListsRow(newList)
        listNameTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Validates and saves the buffer without asking; with no changes it does nothing. Unlike the
    ''' other actions, there is no "Save changes?" prompt because saving is the request.
    ''' </summary>
    Private Sub saveListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveListButton.Click
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            CheckListInEditModeForErrors()
            If listDataSet.HasErrors Then
                Dim dsErrors As New DataSetErrors
                dsErrors.ShowErrors(listDataSet, Me)
                dsErrors.Dispose()
                Exit Sub
            End If
            Try
                OnSaveList()
            Catch ex As Exception
                ESMessageBox.ReportException(ex, "", "")
                Exit Sub
            End Try
        Else
            ' do nothing
        End If
    End Sub

    ''' <summary>
    ''' Replaces the buffer with a copy of the loaded list under new GIDs, left unsaved. Pending
    ''' changes are offered for saving first; the copy is made only when the buffer has a list and
    ''' its list row is Unchanged, so a list row with declined edits or one never saved is not
    ''' copied.
    ''' </summary>
    Private Sub copyListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyListButton.Click
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Exit Sub
                End Try
            Else
                ' do nothing
            End If
        End If
        If listDataSet._Lists.Rows.Count = 0 Then
            ' do nothing
            Exit Sub
        End If
        Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
        If list.RowState <> DataRowState.Unchanged Then
            ' do nothing
            Exit Sub
        End If
        ' Copy duplicates the buffer's schema and rows; new GIDs are then given to the list and to
        ' each of its items so they do not clash with the source rows.
        Dim newListDS As Lists = listDataSet.Copy()
        Dim newList As Lists.ListsRow = newListDS._Lists.Rows(0)
        newList.GID = Guid.NewGuid()
        Dim listItems() As Lists.ListItemsRow = newList.GetListItemsRows
        For Each listItem As Lists.ListItemsRow In listItems
            listItem.GID = Guid.NewGuid()
        Next
        ' The copy's rows are accepted and then marked added before the merge, so saving inserts
        ' the list and its items as new ones.
        newListDS.AcceptChanges()
        newList.SetAdded()
        For Each listItem As Lists.ListItemsRow In listItems
            listItem.SetAdded()
        Next
        ' Clear empties the buffer and Merge brings in the copy's rows still marked as added, so
        ' the next save inserts them.
        listDataSet.Clear()
        listDataSet.Merge(newListDS)
        Dim currentList As Lists.ListsRow = listDataSet._Lists.Rows(0)
        ' Names and descriptions are marked as copies: "Smoke" becomes "Smoke (Copy)", while a
        ' null value gets the same placeholder a new list gets.
        If currentList.IsNameNull Then
            currentList.Name = "(give a name)"
        Else
            currentList.Name = currentList.Name & " (Copy)"
        End If
        If currentList.IsDescriptionNull Then
            currentList.Description = "(give a description)"
        Else
            currentList.Description = currentList.Description & " (Copy)"
        End If
        listNameTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Runs the list in the buffer through a test engine. A run needs exactly one list and no
    ''' pending changes, so declining the save prompt or a failed save ends here; the user then
    ''' confirms once more.
    ''' </summary>
    Private Sub runListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles runListButton.Click
        HandleIncompleteEditing()
        If listDataSet.HasChanges() Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                CheckListInEditModeForErrors()
                If listDataSet.HasErrors Then
                    Dim dsErrors As New DataSetErrors
                    dsErrors.ShowErrors(listDataSet, Me)
                    dsErrors.Dispose()
                    Exit Sub
                End If
                Try
                    OnSaveList()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Exit Sub
                End Try
            Else
                ' do nothing
            End If
        End If
        If listDataSet.HasChanges() OrElse listDataSet._Lists.Rows.Count <> 1 Then
            ' do nothing
            Exit Sub
        End If
        If ESMessageBox.Confirm("You selected to run list. Continue?", "") Then
            Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
            ' The observers are wired only for the interfaces the engine actually implements: as a
            ' subject it feeds the progress and responsiveness observers, and as an observer it
            ' listens to the stop-button subject.
            Dim testEngine As IEngine.Engine = EngineFactory.Engine.Create()

            Dim engineSubject As ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
            Dim progressObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
            Dim uiResponsiveObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
            Dim engineObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
            If TypeOf testEngine Is ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
                engineSubject = testEngine
                progressObserver = New RunListProgressObserver(session, runListProgressBar, runListInfoLabel)
                engineSubject.AttachObserver(progressObserver)
                uiResponsiveObserver = New RunListUIResponsiveObserver()
                engineSubject.AttachObserver(uiResponsiveObserver)
            End If
            ' A new RunListSubject is made per run, so its stop flag starts cleared for every run.
            Dim listSubject As ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = New RunListSubject(session, stopListExecutionButton, list.GID())
            Dim listSubjectObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = listSubject
            If TypeOf testEngine Is IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
                engineObserver = testEngine
                listSubject.AttachObserver(engineObserver)
                If engineSubject IsNot Nothing Then
                    ' When the engine is both subject and observer, the stop subject also listens
                    ' to the engine, which lets a TESTCASE_EXECUTION_STOPPED message block further
                    ' stop requests.
                    engineSubject.AttachObserver(listSubjectObserver)
                End If
            End If
            Try
                ' The stop button is enabled, and the run button disabled, only for the run;
                ' Finally switches them back.
                stopListExecutionButton.Enabled = True
                runListButton.Enabled = False
                Try
                    ESCursor.WaitOn(False)
                    ' ExecuteList is treated as returning only when the run ends, since the
                    ' success message follows it; during the call the responsiveness observer's
                    ' DoEvents lets the stop button's Click be handled.
                    testEngine.ExecuteList(session, list.GID, Nothing)
                Catch ex As Exception
                    ' Rethrowing sends the error to the outer Catch, after the inner Finally has
                    ' restored the cursor, where it is reported instead of the success message.
                    Throw

                Finally
                    ESCursor.WaitOff()
                End Try
                ESMessageBox.Inform("List run successfully!!!", "")
            Catch ex As Exception
                ESMessageBox.ReportException(ex, "", "")
            Finally
                ' Every observer attached above is detached whether the run succeeded or failed;
                ' detaching the engine from the stop subject empties that subject's list and
                ' releases the stop button.
                If engineSubject IsNot Nothing Then
                    If progressObserver IsNot Nothing Then
                        engineSubject.DetachObserver(progressObserver)
                    End If
                    If uiResponsiveObserver IsNot Nothing Then
                        engineSubject.DetachObserver(uiResponsiveObserver)
                    End If
                    If listSubjectObserver IsNot Nothing Then
                        engineSubject.DetachObserver(listSubjectObserver)
                    End If
                End If
                If engineObserver IsNot Nothing Then
                    If listSubject IsNot Nothing Then
                        listSubject.DetachObserver(engineObserver)
                    End If
                End If
                ' The progress bar, info label and buttons go back to their idle state for the
                ' next run.
                runListProgressBar.Value = 0
                runListInfoLabel.Text = String.Empty
                stopListExecutionButton.Enabled = False
                runListButton.Enabled = True
            End Try
        Else
            ' do nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds an empty item to the buffer's list and selects it. The first item gets SeqNum 1; with a
    ''' numbered item selected, the new one goes just below it; otherwise it goes after the highest
    ''' SeqNum.
    ''' </summary>
    Private Sub addListItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addListItemButton.Click
        If listDataSet._Lists.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
        Dim newListItem As Lists.ListItemsRow = listDataSet.ListItems.NewListItemsRow
        newListItem.GID = Guid.NewGuid()
        newListItem.fListGID = list.GID

        If list.GetListItemsRows().Length = 0 Then
            newListItem.SeqNum = 1
        Else
            If listItemsGrid.GetRow() IsNot Nothing AndAlso listItemsGrid.GetRow.DataRow IsNot Nothing Then
                Dim listItem As Lists.ListItemsRow = CType(listItemsGrid.GetRow.DataRow, DataRowView).Row
                If Not listItem.IsSeqNumNull Then
                    ' Items after the selected one are shifted to make room: with SeqNums 1, 2, 3
                    ' and item 2 selected, item 3 becomes 4 and the new item takes 3.
                    For Each dvRow As DataRowView In listItemsDataView
                        Dim dbItem As Lists.ListItemsRow = dvRow.Row
                        If Not dbItem.IsSeqNumNull AndAlso Not Object.Equals(listItem.GID, dbItem.GID) Then
                            If dbItem.SeqNum > listItem.SeqNum Then
                                dbItem.SeqNum += 1
                            End If
                        End If
                    Next
                    newListItem.SeqNum = listItem.SeqNum + 1
                Else
                    ' Starting at -1 means that when no item has a SeqNum the new item's SeqNum is
                    ' left unset rather than set to 0.
                    Dim currentMax As Integer = -1
                    For Each dbItem As Lists.ListItemsRow In list.GetListItemsRows
                        If dbItem.IsSeqNumNull Then
                            ' do nothing
                        ElseIf dbItem.SeqNum > currentMax Then
                            currentMax = dbItem.SeqNum
                        End If
                    Next
                    If currentMax > -1 Then
                        newListItem.SeqNum = currentMax + 1
                    End If
                End If
            Else
                Dim currentMax As Integer = -1
                For Each dbItem As Lists.ListItemsRow In list.GetListItemsRows
                    If dbItem.IsSeqNumNull Then
                        ' do nothing
                    ElseIf dbItem.SeqNum > currentMax Then
                        currentMax = dbItem.SeqNum
                    End If
                Next
                If currentMax > -1 Then
                    newListItem.SeqNum = currentMax + 1
                End If
            End If
        End If

        listDataSet.ListItems.AddListItemsRow(newListItem)
        ' Selects the new row by GID so the user can fill it in straight away.
        Me.listItemsCurrencyManager.MoveTo(newListItem.GID)
    End Sub

    ''' <summary>
    ''' Handles the ellipsis buttons of the items grid: Name and Description each open a test case
    ''' search dialog pre-filled with the cell's current text. When the dialog returns OK and
    ''' implements AcceptSelection, the selection is taken as an ArrayList of test case GIDs and
    ''' added through add_selected_test_cases.
    ''' </summary>
    Private Sub listItemsGrid_ColumnButtonClick(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles listItemsGrid.ColumnButtonClick
        Select Case e.Column.Key
            ' Case values are the typed dataset's column names, which match the column keys given
            ' to the items grid in Load.
            Case listDataSet.ListItems.NameColumn.ColumnName
                Dim nameValue As Object = listItemsGrid.GetValue(e.Column.Key)
                Dim nameSearch As String = String.Empty
                ' A null or DBNull cell starts the search with an empty string.
                If nameValue IsNot Nothing AndAlso Not Object.Equals(nameValue, DBNull.Value) Then
                    nameSearch = CType(nameValue, String)
                End If

                Dim searchForm As Form = FormsFactory.TestCases.CreateInvgByNameForm(nameSearch)
                With searchForm
                    .StartPosition = FormStartPosition.CenterParent
                    .ShowInTaskbar = False
                    .MinimizeBox = False
                    .MaximizeBox = False
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    If .ShowDialog() = DialogResult.OK Then
                        If TypeOf searchForm Is AcceptSelection Then
                            Dim acceptFromForm As AcceptSelection = searchForm
                            Dim selection As Object = acceptFromForm.GetAcceptedSelection()
                            If selection IsNot Nothing AndAlso TypeOf selection Is ArrayList Then
                                Dim selectedTestCaseGIDs As ArrayList = CType(selection, ArrayList)
                                add_selected_test_cases(selectedTestCaseGIDs)
                            End If
                        End If
                    End If
                    ' The dialog is disposed whichever button closed it.
                    .Dispose()
                End With
            Case listDataSet.ListItems.DescriptionColumn.ColumnName
                Dim description As Object = listItemsGrid.GetValue(e.Column.Key)
                Dim descriptionSearch As String = String.Empty
                If description IsNot Nothing AndAlso Not Object.Equals(description, DBNull.Value) Then
                    descriptionSearch = CType(description, String)
                End If

                Dim searchForm As Form = FormsFactory.TestCases.CreateInvgByDescriptionForm(descriptionSearch)
                With searchForm
                    .StartPosition = FormStartPosition.CenterParent
                    .ShowInTaskbar = False
                    .MinimizeBox = False
                    .MaximizeBox = False
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    If .ShowDialog() = DialogResult.OK Then
                        If TypeOf searchForm Is AcceptSelection Then
                            Dim acceptFromForm As AcceptSelection = searchForm
                            Dim selection As Object = acceptFromForm.GetAcceptedSelection()
                            If selection IsNot Nothing AndAlso TypeOf selection Is ArrayList Then
                                Dim selectedTestCaseGIDs As ArrayList = CType(selection, ArrayList)
                                add_selected_test_cases(selectedTestCaseGIDs)
                            End If
                        End If
                    End If
                    .Dispose()
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Fills the current item with the first selected test case and appends one new item at the end
    ''' for each further one: choosing three test cases fills the current row and adds two rows
    ''' numbered after the highest SeqNum. An empty selection changes nothing.
    ''' </summary>
    Private Sub add_selected_test_cases(ByVal selectedTestCasesGIDs As ArrayList)
        If selectedTestCasesGIDs.Count = 0 Then
            ' do nothing
            Exit Sub
        End If
        ' The current grid row is the one whose ellipsis button was clicked.
        Dim listItem As Lists.ListItemsRow = CType(listItemsGrid.GetRow.DataRow, DataRowView).Row
        Dim firstTestCaseGID As Guid = selectedTestCasesGIDs(0)
        Dim testCasesDataSet As TestCases = testCasesBO.Read(session, firstTestCaseGID)
        Dim firstTestCase As TestCases.TestCasesRow = testCasesDataSet._TestCases.Rows(0)
        listItem.fTestCaseGID = firstTestCase.GID
        If Not firstTestCase.IsNameNull Then
            ' Name and Description are written both to the grid cell and to the row, and a null
            ' value on the test case clears the item's value.
            listItemsGrid.SetValue(listDataSet.ListItems.NameColumn.ColumnName, firstTestCase.Name)
            listItem.Name = firstTestCase.Name
        Else
            listItemsGrid.SetValue(listDataSet.ListItems.NameColumn.ColumnName, DBNull.Value)
            listItem.SetNameNull()
        End If
        If Not firstTestCase.IsDescriptionNull Then
            listItemsGrid.SetValue(listDataSet.ListItems.DescriptionColumn.ColumnName, firstTestCase.Description)
            listItem.Description = firstTestCase.Description
        Else
            listItemsGrid.SetValue(listDataSet.ListItems.DescriptionColumn.ColumnName, DBNull.Value)
            listItem.SetDescriptionNull()
        End If
        ' The loop starts at index 1 because index 0 was used for the current row.
        For i As Integer = 1 To selectedTestCasesGIDs.Count - 1
            add_list_item_appending_at_the_end(selectedTestCasesGIDs(i))
        Next
    End Sub

    ''' <summary>
    ''' Reads one test case from the server and appends a new item for it to the buffer's list,
    ''' returning the new item's GID. The SeqNum is recomputed for each call, so consecutive calls
    ''' after a highest value of 5 give 6 and then 7.
    ''' </summary>
    Private Function add_list_item_appending_at_the_end(ByVal testCaseGID As Guid) As Guid
        Dim testCasesDataSet As TestCases = testCasesBO.Read(session, testCaseGID)
        Dim testCase As TestCases.TestCasesRow = testCasesDataSet._TestCases.Rows(0)

        Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
        Dim listItem As Lists.ListItemsRow = listDataSet.ListItems.NewListItemsRow()
        listItem.GID = Guid.NewGuid
        listItem.fListGID = list.GID

        Dim currentMax As Integer = -1
        For Each dbItem As Lists.ListItemsRow In list.GetListItemsRows
            If dbItem.IsSeqNumNull Then
                ' do nothing
            ElseIf dbItem.SeqNum > currentMax Then
                currentMax = dbItem.SeqNum
            End If
        Next
        If currentMax > -1 Then
            listItem.SeqNum = currentMax + 1
        End If

        listItem.fTestCaseGID = testCaseGID
        If Not testCase.IsNameNull Then
            listItem.Name = testCase.Name
        End If
        If Not testCase.IsDescriptionNull Then
            listItem.Description = testCase.Description
        End If

        listDataSet.ListItems.AddListItemsRow(listItem)

        Return listItem.GID
    End Function

    ''' <summary>
    ''' Removes the current item from the grid after confirmation. No renumbering happens, so
    ''' SeqNums may have gaps; the insert and move logic compares values and does not rely on
    ''' contiguous numbers.
    ''' </summary>
    Private Sub deleteListItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteListItemButton.Click
        If listItemsGrid.GetRow() Is Nothing OrElse listItemsGrid.GetRow.DataRow Is Nothing Then
            Exit Sub
        End If
        If ESMessageBox.Confirm("Delete test case?", "") Then
            listItemsGrid.GetRow.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Copies items. With several rows selected, each is copied to the end of the list in selection
    ''' order and the first copy is selected; with one row, the copy is inserted just under it.
    ''' </summary>
    Private Sub copyListItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyListItemButton.Click
        If listItemsGrid.SelectedItems.Count > 1 Then
            Dim selectedListItemsGIDs As ArrayList = New ArrayList
            ' GIDs are collected first so the copies are added after the walk over the grid's
            ' selection has finished.
            For Each selectedItem As Janus.Windows.GridEX.GridEXSelectedItem In listItemsGrid.SelectedItems
                Dim selectedListItem As Lists.ListItemsRow = CType(selectedItem.GetRow.DataRow, DataRowView).Row
                selectedListItemsGIDs.Add(selectedListItem.GID)
            Next
            Dim newListItemGID, firstNewListItemGID As Guid
            firstNewListItemGID = Guid.Empty
            newListItemGID = Guid.Empty
            For Each someGID As Guid In selectedListItemsGIDs
                newListItemGID = copy_list_item_appending_at_the_end(someGID)
                ' Guid.Empty marks "no copy yet", so only the first copy's GID is kept for
                ' selection.
                If firstNewListItemGID.Equals(Guid.Empty) Then
                    firstNewListItemGID = newListItemGID
                End If
            Next
            If Not firstNewListItemGID.Equals(Guid.Empty) Then
                listItemsCurrencyManager.MoveTo(firstNewListItemGID)
            End If
        Else
            If listItemsGrid.GetRow() IsNot Nothing AndAlso listItemsGrid.GetRow.DataRow IsNot Nothing Then
                Dim selectedListItem As Lists.ListItemsRow = CType(listItemsGrid.GetRow.DataRow, DataRowView).Row
                Dim newListItemGID As Guid = copy_list_item_appending_under(selectedListItem.GID)
                listItemsCurrencyManager.MoveTo(newListItemGID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts a copy of the given item just below it and returns the copy's GID; the test case,
    ''' name and description are copied when not null. Later items are shifted as in
    ''' addListItemButton_Click: copying item 2 of 1, 2, 3 makes the old 3 into 4 and gives the copy
    ''' 3. A source without a SeqNum gets the copy placed after the highest one.
    ''' </summary>
    Private Function copy_list_item_appending_under(ByVal listItemGID As Guid) As Guid
        Dim listItem As Lists.ListItemsRow = listDataSet.ListItems.FindByGID(listItemGID)
        Dim list As Lists.ListsRow = listItem.ListsRow
        Dim newListItem As Lists.ListItemsRow = listDataSet.ListItems.NewListItemsRow()
        newListItem.GID = Guid.NewGuid
        newListItem.fListGID = list.GID
        If Not listItem.IsSeqNumNull Then
            For Each dvRow As DataRowView In listItemsDataView
                Dim dbItem As Lists.ListItemsRow = dvRow.Row
                If Not dbItem.IsSeqNumNull AndAlso Not Object.Equals(listItem.GID, dbItem.GID) Then
                    If dbItem.SeqNum > listItem.SeqNum Then
                        dbItem.SeqNum += 1
                    End If
                End If
            Next
            newListItem.SeqNum = listItem.SeqNum + 1
        Else
            Dim currentMax As Integer = -1
            For Each dbItem As Lists.ListItemsRow In list.GetListItemsRows
                If dbItem.IsSeqNumNull Then
                    ' do nothing
                ElseIf dbItem.SeqNum > currentMax Then
                    currentMax = dbItem.SeqNum
                End If
            Next
            If currentMax > -1 Then
                newListItem.SeqNum = currentMax + 1
            End If
        End If
        If Not listItem.IsfTestCaseGIDNull Then
            newListItem.fTestCaseGID = listItem.fTestCaseGID
        End If
        If Not listItem.IsNameNull Then
            newListItem.Name = listItem.Name
        End If
        If Not listItem.IsDescriptionNull Then
            newListItem.Description = listItem.Description
        End If
        listDataSet.ListItems.AddListItemsRow(newListItem)
        Return newListItem.GID
    End Function

    ''' <summary>
    ''' Appends a copy of the given item after the highest SeqNum of its list and returns the copy's
    ''' GID; if no item has a SeqNum the copy's SeqNum stays unset.
    ''' </summary>
    Private Function copy_list_item_appending_at_the_end(ByVal listItemGID As Guid) As Guid
        Dim listItem As Lists.ListItemsRow = listDataSet.ListItems.FindByGID(listItemGID)
        Dim list As Lists.ListsRow = listItem.ListsRow
        Dim newListItem As Lists.ListItemsRow = listDataSet.ListItems.NewListItemsRow()
        newListItem.GID = Guid.NewGuid
        newListItem.fListGID = list.GID
        Dim currentMax As Integer = -1
        For Each dbItem As Lists.ListItemsRow In list.GetListItemsRows
            If dbItem.IsSeqNumNull Then
                ' do nothing
            ElseIf dbItem.SeqNum > currentMax Then
                currentMax = dbItem.SeqNum
            End If
        Next
        If currentMax > -1 Then
            newListItem.SeqNum = currentMax + 1
        End If
        If Not listItem.IsfTestCaseGIDNull Then
            newListItem.fTestCaseGID = listItem.fTestCaseGID
        End If
        If Not listItem.IsNameNull Then
            newListItem.Name = listItem.Name
        End If
        If Not listItem.IsDescriptionNull Then
            newListItem.Description = listItem.Description
        End If
        listDataSet.ListItems.AddListItemsRow(newListItem)
        Return newListItem.GID
    End Function

    ''' <summary>
    ''' Swaps SeqNums with the nearest numbered item above, which the SeqNum-sorted view then shows
    ''' in its new place. With SeqNums 1, 4, 7 and 7 selected, the item holding 4 is found, and the
    ''' two end up at 7 and 4. Items without a SeqNum are skipped, and nothing happens at the top.
    ''' </summary>
    Private Sub moveUpListItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveUpListItemButton.Click
        If listItemsGrid.GetRow() Is Nothing OrElse listItemsGrid.GetRow.DataRow Is Nothing Then
            Exit Sub
        End If
        Dim currentListItem As Lists.ListItemsRow = CType(listItemsGrid.GetRow.DataRow, DataRowView).Row
        If currentListItem.IsSeqNumNull Then
            Exit Sub
        End If
        Dim previousListItem As Lists.ListItemsRow = Nothing
        For Each someListItem As Lists.ListItemsRow In listDataSet.ListItems.Rows
            If Object.Equals(currentListItem.GID, someListItem.GID) Then
                ' do nothing
            ElseIf Not someListItem.IsSeqNumNull Then
                If someListItem.SeqNum < currentListItem.SeqNum Then
                    If previousListItem Is Nothing OrElse someListItem.SeqNum > previousListItem.SeqNum Then
                        previousListItem = someListItem
                    End If
                End If
            End If
        Next
        If previousListItem Is Nothing Then
            Exit Sub
        End If
        Dim previousSeqNum As Integer = previousListItem.SeqNum
        previousListItem.SeqNum = currentListItem.SeqNum
        currentListItem.SeqNum = previousSeqNum
    End Sub

    ''' <summary>
    ''' Mirror of the move up: swaps SeqNums with the nearest numbered item below, so with 1, 4, 7
    ''' and 1 selected the items holding 1 and 4 trade values. Nothing happens at the bottom.
    ''' </summary>
    Private Sub moveDownListItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveDownListItemButton.Click
        If listItemsGrid.GetRow() Is Nothing OrElse listItemsGrid.GetRow.DataRow Is Nothing Then
            Exit Sub
        End If
        Dim currentListItem As Lists.ListItemsRow = CType(listItemsGrid.GetRow.DataRow, DataRowView).Row
        If currentListItem.IsSeqNumNull Then
            Exit Sub
        End If
        Dim nextListItem As Lists.ListItemsRow = Nothing
        For Each someListItem As Lists.ListItemsRow In listDataSet.ListItems.Rows
            If Object.Equals(currentListItem.GID, someListItem.GID) Then
                ' do nothing
            ElseIf Not someListItem.IsSeqNumNull Then
                If someListItem.SeqNum > currentListItem.SeqNum Then
                    If nextListItem Is Nothing OrElse someListItem.SeqNum < nextListItem.SeqNum Then
                        nextListItem = someListItem
                    End If
                End If
            End If
        Next
        If nextListItem Is Nothing Then
            Exit Sub
        End If
        Dim nextSeqNum As Integer = nextListItem.SeqNum
        nextListItem.SeqNum = currentListItem.SeqNum
        currentListItem.SeqNum = nextSeqNum
    End Sub

    Private Sub listNameTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listNameTextBox.KeyUp
        ' Each Modifiers test compares against one key alone, so Enter alone moves the focus along
        ' name, description, comment, items grid, and so does a combination such as
        ' Ctrl+Shift+Enter, which equals none of them.
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            listDescriptionTextBox.Focus()
        End If
    End Sub

    Private Sub listDescriptionTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listDescriptionTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            listCommentTextBox.Focus()
        End If
    End Sub

    Private Sub listCommentTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listCommentTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            listItemsGrid.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Writes the check box state straight into the buffer's list row, besides the data binding;
    ''' skipped while OnEditList is loading a list and when the buffer does not hold exactly one
    ''' list.
    ''' </summary>
    Private Sub listExecuteInThreadsCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listExecuteInThreadsCheckBox.CheckedChanged
        If Me.onLoadingList Then
        Else
            If listDataSet._Lists.Rows.Count <> 1 Then
                Exit Sub
            End If
            Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
            list.ExecuteInThreads = Me.listExecuteInThreadsCheckBox.Checked
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Clears earlier row errors on each list and its items, then sets a column error on
    ''' fTestCaseGID for every item with no test case, so HasErrors and DataSetErrors can report it.
    ''' The item is named by SeqNum, else Name, else GID, for example "Select a test case for list
    ''' item 3".
    ''' </summary>
    Private Sub CheckListInEditModeForErrors()
        Dim list As Lists.ListsRow
        Dim listItem As Lists.ListItemsRow
        Dim errorTemplate As String
        Dim errorText As String
        For Each list In listDataSet._Lists.Rows
            list.ClearErrors()
            For Each listItem In list.GetListItemsRows
                listItem.ClearErrors()
                If listItem.IsfTestCaseGIDNull Then
                    errorTemplate = "Select a test case for list item {0}"
                    errorText = String.Empty
                    If Not listItem.IsSeqNumNull Then
                        errorText = String.Format(errorTemplate, listItem.SeqNum)
                    ElseIf Not listItem.IsNameNull Then
                        errorText = String.Format(errorTemplate, listItem.Name)
                    Else
                        errorText = String.Format(errorTemplate, listItem.GID)
                    End If
                    listItem.SetColumnError(listDataSet.ListItems.fTestCaseGIDColumn, errorText)
                End If
            Next
        Next
    End Sub

    ' Implemented for Handling (Closing) not (Completed) Incomplete Events in Grids 
    Private Sub HandleIncompleteEditing()
        FormUtil.HandleIncompleteEditingOnClosingForm(Me, listDataSet)

        ' Listeners might have been used on lists items data set, so the information on binding source maybe located in the associated datarow
        ' (the one the listItemsCurrencyManager points to) instead of the data set.
        If listItemsCurrencyManager IsNot Nothing AndAlso listItemsCurrencyManager.DataRow IsNot Nothing Then
            listItemsCurrencyManager.DataRow.EndEdit()
        End If
    End Sub
#End Region

#Region "Variables"


    ''' <summary>
    ''' listsBO reads, saves and deletes lists on the server; listsDataSet holds the browse grid's
    ''' lists for the current namespace; listDataSet is the edit buffer; the view and adapter drive
    ''' the items grid.
    ''' </summary>
    Private listsBO As Telroro.Tests.IBLL.Lists
    Private listsDataSet As Telroro.Tests.BE.Lists
    Private listDataSet As Telroro.Tests.BE.Lists
    Private listItemsDataView As DataView
    Private listItemsCurrencyManager As CurrencyManagerAdapter


#End Region


#Region "Test Cases"
    ''' <summary>
    ''' Used to read the test cases picked in the search dialogs and copy their GID, name and
    ''' description into items.
    ''' </summary>
    Private testCasesBO As Telroro.Tests.IBLL.TestCases
#End Region

#Region "Namespaces"
    Private namespacesBO As Telroro.Framework.Helpers.IBLL.Namespaces
    Private namespacesDataSet As Telroro.Framework.Helpers.BE.Namespaces
    Private namespacesDataView As DataView
    ''' <summary>
    ''' Reloads the namespaces one level below the current path and adds the two pseudo rows,
    ''' "(select next level)" and "(go back one level)", under the form's fixed GUIDs. AcceptChanges
    ''' keeps these rows from counting as pending changes.
    ''' </summary>
    Private Sub ReadNamespaceNextLevel()
        namespacesDataSet.Clear()
        namespacesDataSet.Merge(namespacesBO.ReadNextLevel(session, currentNamespaceTextBox.Text))
        Dim namespacesRow As Telroro.Framework.Helpers.BE.Namespaces.NamespacesRow = Nothing
        namespacesRow = namespacesDataSet._Namespaces.NewNamespacesRow()
        namespacesRow.GID = Me.emptyNextLevelGID
        namespacesRow.Name = "(select next level)"
        namespacesDataSet._Namespaces.AddNamespacesRow(namespacesRow)
        namespacesRow = namespacesDataSet._Namespaces.NewNamespacesRow()
        namespacesRow.GID = Me.backNextLevelGID
        namespacesRow.Name = "(go back one level)"
        namespacesDataSet._Namespaces.AddNamespacesRow(namespacesRow)
        namespacesDataSet.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The two pseudo GUIDs, the flag that silences ValueChanged, and the combo value to restore
    ''' when a namespace change is abandoned.
    ''' </summary>
    Private emptyNextLevelGID As Guid
    Private backNextLevelGID As Guid
    Private nextLevelNamespaceCombo_ValueChanged_Locked As Boolean
    Private nextLevelNamespaceComboPreviousValue As Object

    ''' <summary>
    ''' Reloads the combo for the current path and resets it to the pseudo "(select next level)"
    ''' row, recording that as the value to restore. The lock keeps the reset from running
    ''' ValueChanged again, and Finally releases it even if the read throws.
    ''' </summary>
    Private Sub RefreshNextLevelNamespaceCombo()
        Try
            nextLevelNamespaceCombo_ValueChanged_Locked = True
            Me.ReadNamespaceNextLevel()
            nextLevelNamespaceCombo.Value = Me.emptyNextLevelGID
            nextLevelNamespaceComboPreviousValue = nextLevelNamespaceCombo.Value
        Finally
            nextLevelNamespaceCombo_ValueChanged_Locked = False
        End Try
    End Sub

    ''' <summary>
    ''' Puts the combo back on its last recorded value under the lock, so abandoning a namespace
    ''' change does not start another one.
    ''' </summary>
    Private Sub RestoreNextLevelNamespaceComboPreviousValue()
        nextLevelNamespaceCombo_ValueChanged_Locked = True
        nextLevelNamespaceCombo.Value = nextLevelNamespaceComboPreviousValue
        nextLevelNamespaceCombo_ValueChanged_Locked = False
    End Sub
#End Region

#Region "Ntier Ops"
    ''' <summary>
    ''' Re-reads the lists of the current namespace into the same browse dataset the grid is bound
    ''' to. AcceptChanges leaves it without pending changes, which refreshListsButton_Click needs
    ''' before it refreshes again.
    ''' </summary>
    Private Sub OnRefreshLists()
        Try
            ESCursor.WaitOn(False)
            listsDataSet.Clear()
            listsDataSet.Merge(listsBO.ReadAll(session, currentNamespaceTextBox.Text))
            listsDataSet.AcceptChanges()
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Observes the engine during a run and pumps the window message queue with
    ''' Application.DoEvents after each POST_EXECUTE_ACTION message, letting the form repaint and
    ''' the stop button be clicked; other headers are ignored.
    ''' </summary>
    Private Class RunListUIResponsiveObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()
            Select Case messageID
                Case "POST_EXECUTE_ACTION"
                    Application.DoEvents()
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' Observes the engine during a run and drives the progress bar and info label from four
    ''' headers. PRE_EXECUTE_LIST reads the list from the server to size the bar by its item count,
    ''' PRE_EXECUTE_LISTITEM shows the item starting, POST_EXECUTE_LISTITEM steps the bar, and
    ''' POST_EXECUTE_LIST re-reads the list for the completion text.
    ''' </summary>
    Private Class RunListProgressObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        ''' <summary>
        ''' The observer creates its own business object and keeps the list it read, so it does not
        ''' touch the form's datasets.
        ''' </summary>
        Private listsBO As Telroro.Tests.IBLL.Lists = Telroro.Tests.BLLFactory.Lists.Create()
        Private listDataSet As Telroro.Tests.BE.Lists = Nothing

        Private _session As Telroro.Framework.Platform.ESSession = Nothing
        Private _progressBar As System.Windows.Forms.ProgressBar = Nothing
        Private _progressLabel As System.Windows.Forms.Label = Nothing

        ''' <summary>
        ''' The label shows the bar's Value against numOfListItemsToExecute; numOfListItemsExecuted
        ''' is only counted.
        ''' </summary>
        Private numOfListItemsToExecute As Integer = 0
        Private numOfListItemsExecuted As Integer = 0
        Private progressInfo As String = String.Empty

        Public Sub New(ByVal session As Telroro.Framework.Platform.ESSession, ByVal progressBar As System.Windows.Forms.ProgressBar, ByVal progressLabel As System.Windows.Forms.Label)
            _session = session
            _progressBar = progressBar
            _progressLabel = progressLabel
        End Sub

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()
            Select Case messageID
                Case "PRE_EXECUTE_LIST"
                    ' Everything from a previous run is reset before this run's list is read.
                    listDataSet = Nothing
                    numOfListItemsToExecute = 0
                    numOfListItemsExecuted = 0
                    progressInfo = String.Empty
                    If m.GetBody().ContainsKey("listGID") Then
                        Dim listGID As Guid = m.GetBody()("listGID")
                        listDataSet = listsBO.Read(_session, listGID)
                        If listDataSet._Lists.Rows.Count = 1 Then
                            Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
                            numOfListItemsToExecute = list.GetListItemsRows.Length
                        End If
                    End If
                    _progressBar.Minimum = 0
                    ' The maximum is the item count, or 0 when the body has no listGID or the read
                    ' does not return exactly one list.
                    _progressBar.Maximum = numOfListItemsToExecute
                    _progressBar.Step = 1
                    _progressBar.Value = 0
                    SetProgressLabelText()
                Case "PRE_EXECUTE_LISTITEM"
                    progressInfo = String.Empty
                    If m.GetBody().ContainsKey("listItemGID") AndAlso listDataSet IsNot Nothing Then
                        Dim listItemGID As Guid = CType(m.GetBody()("listItemGID"), Guid)
                        If listDataSet._Lists.Rows.Count = 1 Then
                            ' Items are looked up in the list read at PRE_EXECUTE_LIST; the text
                            ' shows Name, or GID when the name is null, and the description or an
                            ' empty string.
                            Dim listItem As Lists.ListItemsRow = listDataSet.ListItems.FindByGID(listItemGID)
                            Dim progressInfoTemplate As String = "Executing Test Case ({0} - {1}) ..."
                            Dim progressInfoText As String = String.Empty
                            If Not listItem.IsNameNull Then
                                If Not listItem.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, listItem.Name, listItem.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, listItem.Name, String.Empty)
                                End If
                            Else
                                If Not listItem.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, listItem.GID, listItem.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, listItem.GID, String.Empty)
                                End If
                            End If
                            progressInfo = progressInfoText
                        End If
                    End If
                    SetProgressLabelText()
                Case "POST_EXECUTE_LISTITEM"
                    numOfListItemsExecuted = numOfListItemsExecuted + 1
                    ' PerformStep adds Step, which is 1, and keeps Value within Maximum.
                    _progressBar.PerformStep()
                    SetProgressLabelText()
                Case "POST_EXECUTE_LIST"
                    progressInfo = String.Empty
                    If m.GetBody().ContainsKey("listGID") Then
                        Dim listGID As Guid = CType(m.GetBody()("listGID"), Guid)
                        listDataSet = listsBO.Read(_session, listGID)
                        If listDataSet._Lists.Rows.Count = 1 Then
                            Dim list As Lists.ListsRow = listDataSet._Lists.Rows(0)
                            Dim progressInfoTemplate As String = "List ({0} - {1}) execution completed"
                            Dim progressInfoText As String = String.Empty
                            If Not list.IsNameNull Then
                                If Not list.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, list.Name, list.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, list.Name, String.Empty)
                                End If
                            Else
                                If Not list.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, list.GID, list.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, list.GID, String.Empty)
                                End If
                            End If
                            progressInfo = progressInfoText
                        End If
                    End If
                    SetProgressLabelText()
            End Select
        End Sub

        ''' <summary>
        ''' Shows text such as "Test Cases:3/10 - Executing Test Case (Login - checks login) ...".
        ''' Refresh repaints the label at once, because the run keeps the UI thread busy between
        ''' messages.
        ''' </summary>
        Private Sub SetProgressLabelText()
            _progressLabel.Text = String.Format("Test Cases:{0}/{1} - {2}", _progressBar.Value, 
                numOfListItemsToExecute, progressInfo)
            _progressLabel.Refresh()
        End Sub
    End Class

    ''' <summary>
    ''' Links the stop button to a run. As a subject it sends STOP_TESTCASE_EXECUTION to its
    ''' observers, the engine among them, on the first click; as an observer of the engine it sets
    ''' the same flag when TESTCASE_EXECUTION_STOPPED arrives, so later clicks send nothing. A new
    ''' instance is made for each run, and the flag is never cleared.
    ''' </summary>
    Private Class RunListSubject
        Implements ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)), _
        IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        Private _session As ESSession
        ''' <summary>
        ''' Declared WithEvents so _stopButton_Click is hooked to the button's Click; assigning
        ''' Nothing to the field unhooks it.
        ''' </summary>
        Private WithEvents _stopButton As System.Windows.Forms.Button
        Private _listGID As Guid
        Private observersList As IList(Of IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)))
        Private stopButtonClickFlag As Boolean

        Public Sub New(ByVal session As Telroro.Framework.Platform.ESSession, ByVal stopButton As System.Windows.Forms.Button, ByVal listGID As Guid)
            observersList = New List(Of IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)))
            _session = session
            _stopButton = stopButton
            _listGID = listGID
            stopButtonClickFlag = False
        End Sub

#Region "ISubject implementation"

        Public Sub AttachObserver(ByVal o As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))) Implements Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).AttachObserver
            ' Observers are kept in attach order, and NotifyObservers calls them in that order.
            observersList.Add(o)
        End Sub


        Public Sub DetachObserver(ByVal o As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))) Implements Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).DetachObserver
            observersList.Remove(o)
            ' The run detaches the last observer when it ends, and the stop button is let go then.
            If observersList.Count = 0 Then
                _stopButton = Nothing
            End If
        End Sub

        Public Sub NotifyObservers(ByVal m As Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) Implements Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).NotifyObservers
            For Each someObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) In observersList
                someObserver.UpdateObserver(m)
            Next
        End Sub

#End Region

#Region "Control Event handlers"
        Private Sub _stopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _stopButton.Click
            ' Only the first click per run, and only before the engine reports a stop, sends the
            ' stop message.
            If stopButtonClickFlag Then
                Exit Sub
            End If
            stopButtonClickFlag = True
            NotifyObservers(New RunListMessage.StopTestCaseExecutionMessage())
        End Sub
#End Region

#Region "IObserver Implementation"

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim header As String = m.GetHeader()
            Select Case header
                Case "TESTCASE_EXECUTION_STOPPED"
                    ' Other headers are ignored; this one only blocks further stop messages.
                    stopButtonClickFlag = True
            End Select
        End Sub
#End Region

#Region "MESSAGE DEFINITIONS"
        ''' <summary>
        ''' A minimal message: the header is the message id passed to the constructor, the body
        ''' starts as an empty dictionary, and there are no attachments.
        ''' </summary>
        Private MustInherit Class RunListMessage
            Implements IMessage(Of String, IDictionary(Of String, Object), Object)

            Private _messageID As String
            Protected body As IDictionary(Of String, Object)

            Public Sub New(ByVal messageID As String)
                body = New Dictionary(Of String, Object)
                _messageID = messageID
            End Sub

            Public Function GetAttacments() As Object Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetAttacments
                Return Nothing
            End Function

            Public Function GetBody() As IDictionary(Of String, Object) Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetBody
                Return body
            End Function

            Public Function GetHeader() As String Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetHeader
                Return _messageID
            End Function

            ''' <summary>
            ''' Carries the header STOP_TESTCASE_EXECUTION with an empty body; RunListSubject sends
            ''' one when the stop button is first clicked.
            ''' </summary>
            Friend Class StopTestCaseExecutionMessage
                Inherits RunListMessage

                Public Sub New()
                    MyBase.New("STOP_TESTCASE_EXECUTION")

                End Sub
            End Class
        End Class
#End Region


    End Class

    ''' <summary>
    ''' Runs the GENERALBROADCAST task through the session with MSGID set to DROPALLCACHES. The cast
    ''' needs the session to implement IESTask; a failed cast or task goes past this handler once
    ''' Finally has restored the cursor.
    ''' </summary>
    Private Sub ResetCacheToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetCacheToolStripMenuItem1.Click
        Try
            ESCursor.WaitOn(False)
            Dim args As New ESTaskInArgs()
            args.TaskID = "GENERALBROADCAST"
            args.CustomInArgs("MSGID") = "DROPALLCACHES"
            CType(session, IESTask).Run(args)
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub
End Class
