Imports System.Reflection
Imports System.Threading
Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Framework.Windows.Components
Imports Msg = Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)

''' <summary>
''' The Lists editor's jobs, opened from Tools > Lists Editor of the main window, and the engine's
''' rules for running a list.
''' </summary>
Public Class ListsWindowTests

#Region "Helpers"

    ''' <summary>
    ''' Opens the Lists editor from the main window's menu, drives it, then closes it answering
    ''' closeAnswers; returns what closing asked.
    ''' </summary>
    Private Shared Function Editor(ByVal drive As Action(Of Form), ByVal ParamArray closeAnswers() As Object) As List(Of String)
        ' Filled only in the Finally block inside the editor callback, with the questions asked
        ' while closing.
        Dim asked As List(Of String) = Nothing
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            ' The menu item opens the Lists editor as a dialog. The lambda is cast to Action(Of
            ' Form) so the overload that receives the opened window is chosen, not the answers
            ' ParamArray.
            Ui.Answering(Sub() Ui.Menu(main, "ListsEditorToolStripMenuItem"), CType(
                Sub(lists As Form)
                    Try
                        drive(lists)
                    Finally
                        ' Closing sits in Finally, so a failed assertion in drive still closes the
                        ' editor. Any question on closing is answered from closeAnswers in turn.
                        asked = Ui.Answering(Sub() lists.Close(), closeAnswers)
                    End Try
                End Sub, Action(Of Form)))
        End Using
        Return asked
    End Function

    ''' <summary>
    ''' The list as stored.
    ''' </summary>
    Private Shared Function ReadList(ByVal gid As Guid) As Telroro.Tests.BE.Lists
        ' Reads the list fresh from storage through the business layer, independent of what the
        ' form shows.
        Return Telroro.Tests.BLLFactory.Lists.Create().Read(LoginSession.GetCurrentSession(True), gid)
    End Function

    ''' <summary>
    ''' "SeqNum:Name" of each item, "(x)" when Inactive, in SeqNum order.
    ''' </summary>
    Private Shared Function Stored(ByVal gid As Guid) As String
        ' Select with an empty filter and a "SeqNum" sort returns every item row in SeqNum order,
        ' giving text such as "1:Login,5:Browse(x)".
        Return String.Join(",", From r As DataRow In ReadList(gid).ListItems.Select(String.Empty, "SeqNum") Select r("SeqNum").ToString() & ":" & r("Name").ToString() & If(CBool(r("Inactive")), "(x)", String.Empty))
    End Function

    ''' <summary>
    ''' The same for the rows the items grid shows, "?" when the item has no test case.
    ''' </summary>
    Private Shared Function Shown(ByVal lists As Form) As String
        ' Follows the grid's row order through each row's bound DataRowView. A new item with no
        ' test case shows as "2:?".
        Return String.Join(",", From row As DataGridViewRow In Ui.Find(Of DataGridView)(lists, "listItemsGrid").Rows
                                Let v As DataRowView = CType(row.DataBoundItem, DataRowView)
                                Select v("SeqNum").ToString() & ":" & v("Name").ToString() & If(CBool(v("Inactive")), "(x)", String.Empty) & If(IsDBNull(v("fTestCaseGID")), "?", String.Empty))
    End Function

    ''' <summary>
    ''' Clicks the row of the grid whose Name is name.
    ''' </summary>
    Private Shared Sub Pick(ByVal grid As DataGridView, ByVal name As String, Optional ByVal column As Integer = 1)
        ' GridNames gives the names in row order, so the index picks the matching row. Column 1 by
        ' default; Search passes 0 and the Inactive tick uses 3.
        grid.CurrentCell = grid.Rows(TestData.GridNames(grid).IndexOf(name)).Cells(column)
    End Sub

    ''' <summary>
    ''' Raises the grid's protected event method, as Windows Forms does for a user's click.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        ' The protected On* methods of DataGridView are found with NonPublic or Instance binding
        ' flags and invoked directly with a single event-args argument.
        GetType(DataGridView).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ''' <summary>
    ''' Clicks the ellipsis button of the current row's cell in that column.
    ''' </summary>
    Private Shared Sub Ellipsis(ByVal grid As DataGridView, ByVal key As String)
        Dim col As DataGridViewColumn = grid.Columns(key)
        ' The click point is 5 pixels inside the right edge and 5 pixels from the top of the
        ' current row's cell in that column, where the ellipsis button is drawn.
        Raise(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(col.Index, grid.CurrentCell.RowIndex, col.Width - 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
    End Sub

    ''' <summary>
    ''' Answers a test case search: checks what it lists, types the filter, selects the rows with
    ''' those names, then clicks button ("dbl" double-clicks the grid).
    ''' </summary>
    Private Shared Function Search(ByVal title As String, ByVal listed As String, ByVal filter As String, ByVal button As String, ByVal ParamArray names() As String) As Action(Of Form)
        Return Sub(dialog As Form)
                   Dim grid As DataGridView = Ui.Find(Of DataGridView)(dialog, "testCasesGrid")
                   Assert.Equal(title, dialog.Text)
                   ' Checks the rows the dialog lists before the filter is typed.
                   Assert.Equal(listed, String.Join(",", TestData.GridNames(grid)))
                   grid.Controls("filterTextBox").Text = filter
                   If names.Length > 0 Then
                       ' Making the first name's row current before selecting rows gives the
                       ' dialog a current row among the chosen ones.
                       Pick(grid, names(0), 0)
                   End If
                   For Each name As String In names
                       grid.Rows(TestData.GridNames(grid).IndexOf(name)).Selected = True
                   Next
                   If button = "dbl" Then
                       ' "dbl" picks with a double-click on the grid instead of pressing a button.
                       Raise(grid, "OnDoubleClick", EventArgs.Empty)
                   Else
                       Ui.ClickButton(dialog, button)
                   End If
               End Sub
    End Function

    ''' <summary>
    ''' Records the engine's messages and the threads they arrived on; Hook runs after each.
    ''' </summary>
    Private Class Recorder
        Implements IObserver(Of Msg)

        ''' <summary>
        ''' Every header in arrival order, across all runs of this recorder.
        ''' </summary>
        Public ReadOnly Headers As New List(Of String)
        ''' <summary>
        ''' The name of each item announced by PRE_EXECUTE_LISTITEM, in the order the items start.
        ''' </summary>
        Public ReadOnly Items As New List(Of String)
        ''' <summary>
        ''' The distinct managed thread IDs on which messages arrived; the threaded test expects
        ''' just the test thread.
        ''' </summary>
        Public ReadOnly Threads As New HashSet(Of Integer)
        ''' <summary>
        ''' A do-nothing default; tests replace it to delay or stop the run at chosen messages.
        ''' </summary>
        Public Hook As Action(Of String) = Sub(header As String)
                                           End Sub
        ''' <summary>
        ''' Each recorder owns one engine for all its runs, so stop requests and repeated runs reach
        ''' the same engine.
        ''' </summary>
        Public ReadOnly Engine As Telroro.Tests.IEngine.Engine = Telroro.Tests.EngineFactory.Engine.Create()

        Public Sub New()
            CType(Me.Engine, ISubject(Of Msg)).AttachObserver(Me)
        End Sub

        Public Sub UpdateObserver(ByVal m As Msg) Implements IObserver(Of Msg).UpdateObserver
            Me.Headers.Add(m.GetHeader())
            Me.Threads.Add(Thread.CurrentThread.ManagedThreadId)
            If m.GetHeader() = "PRE_EXECUTE_LISTITEM" Then
                ' Resolves the item name by reading the list from storage, using the list and item
                ' GIDs in the message body.
                Me.Items.Add(ReadList(CType(m.GetBody()("listGID"), Guid)).ListItems.FindByGID(CType(m.GetBody()("listItemGID"), Guid)).Name)
            End If
            ' Hook runs after the header is recorded, so a count in Hook already includes the
            ' current message.
            Me.Hook(m.GetHeader())
        End Sub

        ''' <summary>
        ''' Runs the list on the engine this observes; returns what it threw.
        ''' </summary>
        Public Function Run(ByVal listGID As Guid) As Exception
            Try
                Me.Engine.ExecuteList(LoginSession.GetCurrentSession(True), listGID, Nothing)
            Catch ex As Exception
                Return ex
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends the engine the stop request that the forms' Stop button sends.
        ''' </summary>
        Public Sub RequestStop()
            ' Sent through the engine's observer interface, in the same way as a message from a
            ' form.
            CType(Me.Engine, IObserver(Of Msg)).UpdateObserver(New StopMessage())
        End Sub
    End Class

    ''' <summary>
    ''' Saves root test cases with that many library actions each.
    ''' </summary>
    Private Shared Function Cases(ByVal actions As Integer, ByVal ParamArray names() As String) As Guid()
        ' Each name gets a case with `actions` default actions; the GIDs come back in the order of
        ' names.
        Return names.Select(Function(n As String) TestData.SaveCase(n, String.Empty, Enumerable.Range(0, actions).Select(Function(i As Integer) TestData.Act()).ToArray())).ToArray()
    End Function

#End Region

#Region "Window jobs"

    <Fact>
    Public Sub ListsAreCreatedCopiedEditedAndDeletedPerNamespace()
        ' After Reset with "A", the namespace combo lists A after its two fixed entries.
        TestData.Reset("A")
        Dim c() As Guid = Cases(1, "Login", "Logout")
        ' The second argument is the in-threads flag; the threaded tests pass True.
        Dim smoke As Guid = TestData.SaveList("Smoke", False, c)
        Dim asked As List(Of String) = Editor(
            Sub(lists As Form)
                Dim grid As DataGridView = Ui.Find(Of DataGridView)(lists, "listsGrid")
                Dim combo As ComboBox = Ui.Find(Of ComboBox)(lists, "nextLevelNamespaceCombo")
                Assert.Equal("(go back one level),(select next level),A", String.Join(",", From item As DataRowView In combo.Items Select item("Name")))
                Assert.Equal("Smoke", String.Join(",", TestData.GridNames(grid)))

                Ui.Click(lists, "newListButton")
                Ui.TypeText(lists, "listNameTextBox", "Nightly")
                Ui.TypeText(lists, "listCommentTextBox", "at 2am")
                Ui.Find(Of CheckBox)(lists, "listExecuteInThreadsCheckBox").Checked = True
                Ui.Click(lists, "saveListButton")
                Ui.Click(lists, "refreshListsButton")
                ' Refresh is needed for the saved list to appear. The names are sorted because the
                ' grid's row order is not the point here.
                Assert.Equal("Nightly,Smoke", String.Join(",", TestData.GridNames(grid).OrderBy(Function(n As String) n)))

                Pick(grid, "Smoke")
                Ui.Click(lists, "editListButton")
                ' Copy fills the fields with the name and description followed by " (Copy)"; the
                ' copy is stored only when saved.
                Ui.Click(lists, "copyListButton")
                Assert.Equal("Smoke (Copy)", Ui.Find(Of TextBox)(lists, "listNameTextBox").Text)
                Assert.Equal("Smoke description (Copy)", Ui.Find(Of TextBox)(lists, "listDescriptionTextBox").Text)
                Ui.Click(lists, "saveListButton")
                Ui.Click(lists, "refreshListsButton")
                Pick(grid, "Smoke (Copy)")
                Dim copy As Guid = CType(CType(grid.CurrentRow.DataBoundItem, DataRowView)("GID"), Guid)
                Assert.NotEqual(smoke, copy)
                Assert.Equal(Stored(smoke), Stored(copy))
                ' The copy stores the same items under new GIDs, with none shared with the
                ' original.
                Assert.Empty(ReadList(copy).ListItems.Select().Select(Function(r As DataRow) r("GID")).Intersect(ReadList(smoke).ListItems.Select().Select(Function(r As DataRow) r("GID"))))

                Pick(grid, "Nightly")
                ' Double-clicking a row loads that list's fields for editing.
                Raise(grid, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("at 2am", Ui.Find(Of TextBox)(lists, "listCommentTextBox").Text)
                Assert.True(Ui.Find(Of CheckBox)(lists, "listExecuteInThreadsCheckBox").Checked)

                Pick(grid, "Smoke (Copy)")
                ' Deleting asks twice; answering No to the second leaves all three lists.
                Dim questions As List(Of String) = Ui.Answering(Sub() Ui.Click(lists, "deleteListButton"), "Yes", "No")
                Assert.Equal(New String() {"Delete list (Smoke (Copy))?", "Are you sure?"}, questions.ToArray())
                Assert.Equal(3, grid.Rows.Count)
                Ui.Answering(Sub() Ui.Click(lists, "deleteListButton"), "Yes", "Yes")
                Assert.Equal("Nightly,Smoke", String.Join(",", TestData.GridNames(grid).OrderBy(Function(n As String) n)))
                ' An empty _Lists table shows that the copy was removed from storage.
                Assert.Equal(0, ReadList(copy)._Lists.Rows.Count)

                ' Index 2 is namespace A, which holds no lists; entering it clears the edit fields
                ' and both grids.
                combo.SelectedIndex = 2
                Assert.Equal("A", Ui.Find(Of TextBox)(lists, "currentNamespaceTextBox").Text)
                Assert.Equal(New Object() {String.Empty, String.Empty, False}, New Object() {Ui.Find(Of TextBox)(lists, "listNameTextBox").Text, Ui.Find(Of TextBox)(lists, "listCommentTextBox").Text, Ui.Find(Of CheckBox)(lists, "listExecuteInThreadsCheckBox").Checked})
                Assert.Empty(TestData.GridNames(grid))
                Assert.Equal(0, Ui.Find(Of DataGridView)(lists, "listItemsGrid").Rows.Count)
                ' Index 0 goes back one level to the root namespace and its two lists.
                combo.SelectedIndex = 0
                Assert.Equal(String.Empty, Ui.Find(Of TextBox)(lists, "currentNamespaceTextBox").Text)
                Assert.Equal(2, grid.Rows.Count)
            End Sub)
        ' Nothing was left unsaved, so closing asked nothing.
        Assert.Empty(asked)
    End Sub

    <Fact>
    Public Sub ListItemsAreAddedMovedCopiedTickedAndSavedInOrder()
        TestData.Reset()
        Dim smoke As Guid = TestData.SaveList("Smoke", False, Cases(1, "Login", "Browse", "Logout"))
        Editor(Sub(lists As Form)
                   Pick(Ui.Find(Of DataGridView)(lists, "listsGrid"), "Smoke")
                   Ui.Click(lists, "editListButton")
                   Dim grid As DataGridView = Ui.Find(Of DataGridView)(lists, "listItemsGrid")
                   Pick(grid, "Browse")
                   ' Starting from Login 1, Browse 2, Logout 3: up gives Browse, Login, Logout;
                   ' down twice gives Login, Logout, Browse, with SeqNums renumbered 1 to 3.
                   Ui.Click(lists, "moveUpListItemButton")
                   Ui.Click(lists, "moveDownListItemButton")
                   Ui.Click(lists, "moveDownListItemButton")
                   Assert.Equal("1:Login,2:Logout,3:Browse", Shown(lists))

                   Pick(grid, "Login")
                   ' Add inserts an empty item after the current row and takes SeqNum 2, shifting
                   ' Logout to 3 and Browse to 4. The new row becomes current.
                   Ui.Click(lists, "addListItemButton")
                   Assert.Equal("1:Login,2:?,3:Logout,4:Browse", Shown(lists))
                   Assert.Equal(1, grid.CurrentRow.Index)
                   Assert.Equal(New String() {"Delete test case?"}, Ui.Answering(Sub() Ui.Click(lists, "deleteListItemButton"), "Yes").ToArray())
                   Pick(grid, "Logout")
                   Ui.Click(lists, "copyListItemButton")
                   ' Deleting item 2 does not renumber the rest, hence the gap. The copy of Logout
                   ' goes right after it and shifts Browse to 5.
                   Assert.Equal("1:Login,3:Logout,4:Logout,5:Browse", Shown(lists))

                   Pick(grid, "Browse", 3)
                   grid.BeginEdit(True)
                   CType(grid.CurrentCell, DataGridViewCheckBoxCell).EditingCellFormattedValue = True
                   ' Marking the cell dirty pushes the ticked value into Browse's Inactive column.
                   grid.NotifyCurrentCellDirty(True)
                   Pick(grid, "Login")
                   grid.BeginEdit(True)
                   ' The new name sits in the editing control; the save that follows stores it as
                   ' "Sign in".
                   grid.EditingControl.Text = "Sign in"
                   Ui.Click(lists, "saveListButton")

                   Assert.True(grid.MultiSelect, "The items grid lets the user select one row only.")
                   grid.ClearSelection()
                   grid.Rows(0).Selected = True
                   grid.Rows(3).Selected = True
                   Ui.Click(lists, "copyListItemButton")
                   ' Copying two selected rows (Sign in and Browse) appends the copies at the end
                   ' as 6 and 7, and the first copy's row becomes current. The Browse copy is not
                   ' inactive.
                   Assert.Equal(4, grid.CurrentRow.Index)
                   Ui.Click(lists, "saveListButton")
                   ' Editing again reloads from storage, so the grid shows what was saved.
                   Ui.Click(lists, "editListButton")
                   Assert.Equal("1:Sign in,3:Logout,4:Logout,5:Browse(x),6:Sign in,7:Browse", Shown(lists))
               End Sub)
        Assert.Equal("1:Sign in,3:Logout,4:Logout,5:Browse(x),6:Sign in,7:Browse", Stored(smoke))
    End Sub

    <Fact>
    Public Sub EllipsisSearchFillsTheItemAndAppendsTheOtherCases()
        TestData.Reset()
        Cases(1, "Login", "Browse", "Logout")
        Editor(Sub(lists As Form)
                   Dim grid As DataGridView = Ui.Find(Of DataGridView)(lists, "listItemsGrid")
                   Ui.Click(lists, "newListButton")
                   Ui.Click(lists, "addListItemButton")
                   grid.CurrentCell = grid.Rows(0).Cells("Name")
                   grid.BeginEdit(True)
                   ' The typed "log" is the search text: the dialog lists Login and Logout but not
                   ' Browse.
                   grid.EditingControl.Text = "log"
                   Ui.Answering(Sub() Ellipsis(grid, "Name"), Search("Test Cases by Name", "Login,Logout", String.Empty, "Cancel", "Login"))
                   ' Cancel leaves the typed text and no test case.
                   Assert.Equal("1:log?", Shown(lists))
                   ' With two cases chosen, the first fills the current item (including its
                   ' description) and the other is appended as a new item.
                   Ui.Answering(Sub() Ellipsis(grid, "Name"), Search("Test Cases by Name", "Login,Logout", String.Empty, "OK", "Login", "Logout"))
                   Assert.Equal("1:Login,2:Logout", Shown(lists))
                   Assert.Equal("Login description", grid.Rows(0).Cells("Description").Value)

                   grid.CurrentCell = grid.Rows(1).Cells("Description")
                   grid.BeginEdit(True)
                   grid.EditingControl.Text = "DESCRIPTION"
                   ' With "DESCRIPTION" typed, all three cases are listed. The filter "brow"
                   ' narrows the list, and a double-click puts Browse into item 2 in place of
                   ' Logout.
                   Ui.Answering(Sub() Ellipsis(grid, "Description"), Search("Test Cases by Description", "Browse,Login,Logout", "brow", "dbl"))
                   Assert.Equal("1:Login,2:Browse", Shown(lists))
                   Ui.TypeText(lists, "listNameTextBox", "Found")
                   ' Every item has a test case, so saving raises no message.
                   Assert.Empty(Ui.Answering(Sub() Ui.Click(lists, "saveListButton")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ItemWithoutTestCaseIsNotSavedAndOnlyUnsavedEditsAskOnLeaving()
        TestData.Reset()
        Dim smoke As Guid = TestData.SaveList("Smoke", False, Cases(1, "Login"))
        Dim asked As List(Of String) = Editor(
            Sub(lists As Form)
                Pick(Ui.Find(Of DataGridView)(lists, "listsGrid"), "Smoke")
                Ui.Click(lists, "editListButton")
                ' Saving with no changes leaves nothing to ask about on closing.
                Ui.Click(lists, "saveListButton")
            End Sub)
        Assert.Empty(asked)

        asked = Editor(Sub(lists As Form)
                           Pick(Ui.Find(Of DataGridView)(lists, "listsGrid"), "Smoke")
                           Ui.Click(lists, "editListButton")
                           Ui.Click(lists, "addListItemButton")
                           Ui.TypeText(lists, "listNameTextBox", "Smoke 2")
                           ' The save is refused and names the item that lacks a test case;
                           ' storage keeps the old items.
                           Dim errors As List(Of String) = Ui.Answering(Sub() Ui.Click(lists, "saveListButton"), "OK")
                           Assert.Equal("Select a test case for list item 2", errors(0))
                           Assert.Equal("1:Login", Stored(smoke))
                           Ui.Answering(Sub() Ui.Click(lists, "deleteListItemButton"), "Yes")
                       End Sub, "Yes")
        Assert.Equal(New String() {"Save changes?"}, asked.ToArray())
        Assert.Equal("Smoke 2", ReadList(smoke)._Lists.Rows(0)("Name"))
    End Sub

    <Fact>
    Public Sub RunListShowsProgressAndStopsAlsoInThreads()
        TestData.Reset()
        ' Twenty actions per case keep each case running long enough for progress updates to
        ' appear.
        Dim c() As Guid = Cases(20, "Login", "Logout")
        TestData.SaveList("Smoke", False, c(0), c(1), c(0))
        ' The last action with X=1 is the one that fails, after twenty that pass.
        Dim bad As Guid = TestData.SaveCase("Bad", String.Empty, Enumerable.Range(0, 20).Select(Function(i As Integer) TestData.Act()).Concat({TestData.Act("X=1")}).ToArray())
        TestData.SaveList("Nightly", True, c(0), bad, c(1))
        Editor(Sub(lists As Form)
                   Dim label As Label = Ui.Find(Of Label)(lists, "runListInfoLabel")
                   Dim bar As ProgressBar = Ui.Find(Of ProgressBar)(lists, "runListProgressBar")
                   Dim stopButton As Button = Ui.Find(Of Button)(lists, "stopListExecutionButton")
                   Dim seen As New List(Of String)
                   Dim stopAt As String = "never"
                   AddHandler label.TextChanged,
                       Sub()
                           ' Each change of the label is recorded with the progress bar's value
                           ' and maximum, for example "... [1/3]".
                           seen.Add(String.Format("{0} [{1}/{2}]", label.Text, bar.Value, bar.Maximum))
                           Ui.Find(Of Button)(lists, "runListButton").PerformClick()
                           If label.Text.StartsWith(stopAt) AndAlso stopButton.Enabled Then
                               ' The stop click is queued with BeginInvoke, so it runs after this
                               ' handler returns.
                               lists.BeginInvoke(New Action(AddressOf stopButton.PerformClick))
                           End If
                       End Sub
                   Dim run As Func(Of String, List(Of String)) =
                       Function(name As String) As List(Of String)
                           Pick(Ui.Find(Of DataGridView)(lists, "listsGrid"), name)
                           Ui.Click(lists, "editListButton")
                           seen.Clear()
                           ' The first answer confirms the run; the second closes the final
                           ' report, whose text is the second question.
                           Return Ui.Answering(Sub() Ui.Click(lists, "runListButton"), "Yes", "OK")
                       End Function

                   Assert.Equal(New String() {"You selected to run list. Continue?", "List run successfully!!!"}, run("Smoke").ToArray())
                   ' The bar value matches the number of cases done: at 1/3 the second case,
                   ' Logout, is running.
                   Assert.Contains("Test Cases:0/3 - Executing Test Case (Login - Login description) ... [0/3]", seen)
                   Assert.Contains("Test Cases:1/3 - Executing Test Case (Logout - Logout description) ... [1/3]", seen)
                   Assert.Contains("Test Cases:3/3 - List (Smoke - Smoke description) execution completed [3/3]", seen)
                   Assert.Equal(String.Empty, label.Text)
                   Assert.False(stopButton.Enabled)

                   Dim message As String = run("Nightly")(1)
                   Assert.StartsWith("List 'Nightly': 1 test case(s) failed: Bad.", message)
                   ' Nightly runs its cases in threads, so Logout has already started while 0 or 1
                   ' cases are done.
                   Assert.Contains(seen, Function(line As String) line Like "Test Cases:[01]/3 - Executing Test Case (Logout*")
                   stopAt = "Test Cases:0/3 - Executing Test Case ("
                   ' The stop comes as soon as the first case starts; in threads, any of the three
                   ' may be the one reported as stopped.
                   message = run("Nightly")(1)
                   Assert.Matches("^The execution of test case '(Login|Bad|Logout)' was stopped\.", message)
                   Assert.Contains("Test Cases:3/3 - List (Nightly - Nightly description) execution completed [3/3]", seen)
               End Sub)
    End Sub

#End Region

#Region "Engine rules"

    <Fact>
    Public Sub ListRunsActiveItemsInSeqNumOrderAndCollectsFailures()
        TestData.Reset()
        Dim good() As Guid = Cases(1, "Login", "Browse", "Logout")
        Dim bad As Guid = TestData.SaveCase("Bad", String.Empty, TestData.Act("X=1"))
        Dim broken As Guid = TestData.SaveCase("Broken", String.Empty, TestData.Act(expectedException:=True))
        ' Items start in the order Login, Bad, Logout, Broken, Browse, with SeqNums 1 to 5.
        Dim gid As Guid = TestData.SaveList("Rules", False, good(0), bad, good(2), broken, good(1))
        Dim data As Telroro.Tests.BE.Lists = ReadList(gid)
        For Each item As Telroro.Tests.BE.Lists.ListItemsRow In data.ListItems.Rows
            ' Remaps SeqNums 1→4, 2→2, 3→1, 4→5, 5→3. Browse (3) is inactive, so the run order is
            ' Logout, Bad, Login, Broken.
            item.SeqNum = New Integer() {4, 2, 1, 5, 3}(item.SeqNum - 1)
            item.Inactive = (item.Name = "Browse")
        Next
        Telroro.Tests.BLLFactory.Lists.Create().Save(LoginSession.GetCurrentSession(True), data, String.Empty)

        Dim record As New Recorder()
        Dim failure As Exception = record.Run(gid)
        Assert.Equal(New String() {"Logout", "Bad", "Login", "Broken"}, record.Items.ToArray())
        ' Failing cases do not stop the list; their names are collected in run order into one
        ' failure.
        Assert.StartsWith("List 'Rules': 2 test case(s) failed: Bad, Broken.", failure.Message)
        Assert.Equal("PRE_EXECUTE_LIST", record.Headers.First())
        Assert.Equal("POST_EXECUTE_LIST", record.Headers.Last())
        ' Only the four active items start and finish.
        Assert.Equal(4, record.Headers.Where(Function(h As String) h = "POST_EXECUTE_LISTITEM").Count())
    End Sub

    <Fact>
    Public Sub ListInThreadsRunsItsCasesAtOnceAndReportsOnTheCallingThread()
        TestData.Reset()
        Dim c() As Guid = Cases(5, "Login", "Logout")
        Dim gid As Guid = TestData.SaveList("Nightly", True, c(0), TestData.SaveCase("Bad", String.Empty, TestData.Act("X=1")), c(1))
        Dim record As New Recorder()
        ' The first action waits, so the other cases show whether they started meanwhile.
        record.Hook = Sub(header As String)
                          ' Hook runs after Headers.Add, so a count of 1 means this is the very
                          ' first action of the run.
                          If header = "PRE_EXECUTE_ACTION" AndAlso record.Headers.Where(Function(h As String) h = header).Count() = 1 Then
                              Thread.Sleep(1000)
                          End If
                      End Sub
        Dim failure As Exception = record.Run(gid)
        Assert.StartsWith("List 'Nightly': 1 test case(s) failed: Bad.", failure.Message)
        Dim firstEnd As Integer = record.Headers.IndexOf("POST_EXECUTE_LISTITEM")
        ' Before the first item ends, two or three items have already started, showing that the
        ' cases run at once.
        Assert.InRange(record.Headers.Take(firstEnd).Where(Function(h As String) h = "PRE_EXECUTE_LISTITEM").Count(), 2, 3)
        ' Every message reached the observer on the test's own thread.
        Assert.Equal(New Integer() {Thread.CurrentThread.ManagedThreadId}, record.Threads.ToArray())
        Assert.Equal(3, record.Headers.Where(Function(h As String) h = "POST_EXECUTE_LISTITEM").Count())
        Assert.Equal("POST_EXECUTE_LIST", record.Headers.Last())
    End Sub

    <Fact>
    Public Sub StopEndsTheListAtOnceAndTheNextRunRunsAll()
        TestData.Reset()
        Dim gid As Guid = TestData.SaveList("Smoke", False, Cases(3, "Login", "Browse", "Logout"))
        Dim record As New Recorder()
        record.Hook = Sub(header As String)
                          If header = "POST_EXECUTE_ACTION" Then
                              ' A stop is asked after every action; the first one already ends the
                              ' list.
                              record.RequestStop()
                          End If
                      End Sub
        Assert.IsType(Of Telroro.Tests.IEngine.Exceptions.TestCaseExecutionStoppedException)(record.Run(gid))
        ' Only the first case started: the stop ends the whole list, not just the running case.
        Assert.Equal(New String() {"Login"}, record.Items.ToArray())
        Assert.Equal(1, record.Headers.Where(Function(h As String) h = "POST_EXECUTE_ACTION").Count())
        Assert.Contains("TESTCASE_EXECUTION_STOPPED", record.Headers)
        Assert.Equal("POST_EXECUTE_LIST", record.Headers.Last())

        record.Items.Clear()
        record.Hook = Sub(header As String)
                      End Sub
        ' The next run on the same engine runs every case, so no earlier stop carries over.
        Assert.Null(record.Run(gid))
        Assert.Equal(New String() {"Login", "Browse", "Logout"}, record.Items.ToArray())
    End Sub

#End Region

End Class
