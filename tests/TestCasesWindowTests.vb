''' <summary>
''' The Test Cases window's jobs, through the window as Sub Main creates it.
''' </summary>
Public Class TestCasesWindowTests

    ''' <summary>
    ''' The grid named name.
    ''' </summary>
    Private Shared Function Grid(ByVal main As Form, ByVal name As String) As DataGridView
        Return Ui.Find(Of DataGridView)(main, name)
    End Function

    ''' <summary>
    ''' The text the control named name shows.
    ''' </summary>
    Private Shared Function Text(ByVal main As Form, ByVal name As String) As String
        Return Ui.Find(Of Control)(main, name).Text
    End Function

    ''' <summary>
    ''' The texts the combo offers, in order.
    ''' </summary>
    Private Shared Function Offers(ByVal main As Form, ByVal name As String) As String()
        Dim combo As ComboBox = Ui.Find(Of ComboBox)(main, name)
        ' GetItemText applies the combo's display settings, so the texts match what the user sees.
        Return (From item As Object In combo.Items Select combo.GetItemText(item)).ToArray()
    End Function

    ''' <summary>
    ''' Chooses the item with that text in the combo and leaves it, as a user does.
    ''' </summary>
    Private Shared Sub Pick(ByVal main As Form, ByVal name As String, ByVal itemText As String)
        Dim combo As ComboBox = Ui.Find(Of ComboBox)(main, name)
        ' A text that is not offered gives index -1, which clears the selection instead of picking
        ' an item.
        combo.SelectedIndex = Array.IndexOf(Offers(main, name), itemText)
        For Each bound As Binding In combo.DataBindings
            ' WriteValue pushes the selection to the bound data at once, as leaving the combo
            ' would, instead of waiting for validation.
            bound.WriteValue()
        Next
        ' DoEvents lets the handlers that react to the change finish before the caller asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Makes the rows with those names the selection, the first one current.
    ''' </summary>
    Private Shared Sub SelectRows(ByVal grid As DataGridView, ByVal ParamArray names() As String)
        SelectBy(grid, "Name", names)
    End Sub

    ''' <summary>
    ''' Makes the rows whose column shows those values the selection, the first one current.
    ''' </summary>
    Private Shared Sub SelectBy(ByVal grid As DataGridView, ByVal column As String, ByVal ParamArray values() As Object)
        ' Values are compared as strings, so the Integer SeqNum 2 matches the string "2". A value
        ' that is not shown gives -1 and the Rows indexer throws.
        Dim shown As List(Of String) = (From row As DataGridViewRow In grid.Rows Select Convert.ToString(CType(row.DataBoundItem, DataRowView)(column))).ToList()
        ' The current cell is set before ClearSelection because making a cell current selects it.
        ' Clearing afterwards leaves exactly the listed rows selected.
        grid.CurrentCell = grid.Rows(shown.IndexOf(values(0).ToString())).Cells(0)
        grid.ClearSelection()
        For Each value As Object In values
            grid.Rows(shown.IndexOf(value.ToString())).Selected = True
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the check box of that column in the action with that SeqNum.
    ''' </summary>
    Private Shared Sub Tick(ByVal main As Form, ByVal seqNum As Integer, ByVal column As String)
        Dim actions As DataGridView = Grid(main, "actionsGrid")
        SelectBy(actions, "SeqNum", seqNum)
        ' The current row is kept and only the column changes, so the click targets that action's
        ' check box.
        actions.CurrentCell = actions.CurrentRow.Cells(column)
        ' OnCellContentClick is protected and is called by reflection. This runs the handlers a
        ' click on the check box would.
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(actions, New Object() {New DataGridViewCellEventArgs(actions.CurrentCell.ColumnIndex, actions.CurrentCell.RowIndex)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The actions as the grid shows them: "SeqNum Name".
    ''' </summary>
    Private Shared Function ShownActions(ByVal main As Form) As String()
        Return (From row As DataGridViewRow In Grid(main, "actionsGrid").Rows
                Let view As DataRowView = CType(row.DataBoundItem, DataRowView)
                Select view("SeqNum").ToString() & " " & view("Name").ToString()).ToArray()
    End Function

    ''' <summary>
    ''' The action the grid marks current and the one the editors show: "SeqNum Name".
    ''' </summary>
    Private Shared Function CurrentAction(ByVal main As Form) As String()
        ' The first entry comes from the grid's current row and the second from the editor boxes.
        ' They differ when the editors are not following the grid.
        Dim view As DataRowView = CType(Grid(main, "actionsGrid").CurrentRow.DataBoundItem, DataRowView)
        Return New String() {view("SeqNum").ToString() & " " & view("Name").ToString(), Text(main, "actionSeqNumTextBox") & " " & Text(main, "actionNameTextBox")}
    End Function

    ''' <summary>
    ''' The stored actions of the case in SeqNum order: "SeqNum Name".
    ''' </summary>
    Private Shared Function StoredActions(ByVal gid As Guid) As String()
        ' An empty filter with sort "SeqNum" returns every action in ascending SeqNum order,
        ' whatever the stored row order.
        Return (From row As DataRow In TestData.ReadCase(gid).Actions.Select(String.Empty, "SeqNum")
                Select row("SeqNum").ToString() & " " & row("Name").ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Opens the main window and loads the case with that name into the editors by Edit.
    ''' </summary>
    Private Shared Function OpenEditing(ByVal caseName As String) As Form
        Dim main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
        SelectRows(Grid(main, "testCasesGrid"), caseName)
        Ui.Click(main, "editTestCaseButton")
        Return main
    End Function

    <Fact>
    Public Sub NamespaceLevelsNavigateAndListTheirCases()
        TestData.Reset("A", "A.B", "C")
        TestData.SaveCase("Root", String.Empty)
        TestData.SaveCase("InA", "A")
        TestData.SaveCase("InAB", "A.B")
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            ' The two fixed entries come first, then the next-level names of the current level.
            Assert.Equal(New String() {"(go back one level)", "(select next level)", "A", "C"}, Offers(main, "nextLevelNamespaceCombo"))
            Pick(main, "nextLevelNamespaceCombo", "A")
            Assert.Equal("A", Text(main, "currentNamespaceTextBox"))
            Assert.Equal(New String() {"(go back one level)", "(select next level)", "B"}, Offers(main, "nextLevelNamespaceCombo"))
            Assert.Equal("(select next level)", Text(main, "nextLevelNamespaceCombo"))
            Assert.Equal(New String() {"InA"}, TestData.GridNames(Grid(main, "testCasesGrid")).ToArray())
            ' The case is saved after the window loaded its list, so it appears only after
            ' Refresh.
            TestData.SaveCase("InA2", "A")
            Ui.Click(main, "refreshTestCasesButton")
            Assert.Equal(New String() {"InA", "InA2"}, TestData.GridNames(Grid(main, "testCasesGrid")).OrderBy(Function(n As String) n).ToArray())
            Pick(main, "nextLevelNamespaceCombo", "B")
            Assert.Equal("A.B", Text(main, "currentNamespaceTextBox"))
            Assert.Equal(New String() {"InAB"}, TestData.GridNames(Grid(main, "testCasesGrid")).ToArray())
            ' Two steps back lead from A.B to the root.
            Pick(main, "nextLevelNamespaceCombo", "(go back one level)")
            Pick(main, "nextLevelNamespaceCombo", "(go back one level)")
            Assert.Equal(String.Empty, Text(main, "currentNamespaceTextBox"))
            Assert.Equal(New String() {"(go back one level)", "(select next level)", "A", "C"}, Offers(main, "nextLevelNamespaceCombo"))
            Assert.Equal(New String() {"Root"}, TestData.GridNames(Grid(main, "testCasesGrid")).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub EditorsGoBlankWhenANamespaceChangeEmptiesTheEditBuffer()
        TestData.Reset("A")
        TestData.SaveCase("Login", String.Empty, TestData.Act())
        Using main As Form = OpenEditing("Login")
            Dim editors() As String = {"testCaseNameTextBox", "testCaseDescriptionTextBox", "actionTypeCombo", "actionSeqNumTextBox", "actionNameTextBox", "actionParamsTextBox"}
            ' Moving to namespace A while Login is in edit must empty every editor.
            Pick(main, "nextLevelNamespaceCombo", "A")
            Assert.All(editors, Sub(name As String) Assert.Equal(String.Empty, Text(main, name)))
        End Using
    End Sub

    <Fact>
    Public Sub NewCaseIsSavedAndListedAfterRefresh()
        TestData.Reset()
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Ui.Click(main, "newTestCaseButton")
            Assert.Equal("(give a name)", Text(main, "testCaseNameTextBox"))
            Assert.Equal("(give a description)", Text(main, "testCaseDescriptionTextBox"))
            Ui.TypeText(main, "testCaseNameTextBox", "Checkout")
            Ui.Click(main, "saveTestCaseButton")
            Ui.Click(main, "refreshTestCasesButton")
            Assert.Equal(New String() {"Checkout"}, TestData.GridNames(Grid(main, "testCasesGrid")).ToArray())
            ' The stored case is found by the GID bound to the grid row. Its description stays the
            ' placeholder text because only the name was typed.
            Dim stored As DataRow = TestData.ReadCase(CType(CType(Grid(main, "testCasesGrid").Rows(0).DataBoundItem, DataRowView)("GID"), Guid))._TestCases.Rows(0)
            Assert.Equal("(give a description)", stored("Description"))
            ' With no edits since the save, New asks nothing.
            Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "newTestCaseButton"))
            Assert.Empty(shown)
        End Using
    End Sub

    <Fact>
    Public Sub EditByButtonAndDoubleClickLoadsTheCaseAndSaveStoresIt()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty, TestData.Act())
        TestData.SaveCase("Logout", String.Empty)
        Using main As Form = OpenEditing("Login")
            Assert.Equal("Login", Text(main, "testCaseNameTextBox"))
            Assert.Equal(New String() {"1 Login action 1"}, ShownActions(main))
            Ui.TypeText(main, "testCaseDescriptionTextBox", "Signs in")
            Ui.Click(main, "saveTestCaseButton")
            Assert.Equal("Signs in", TestData.ReadCase(login)._TestCases.Rows(0)("Description"))
            SelectRows(Grid(main, "testCasesGrid"), "Logout")
            ' OnDoubleClick is protected on Control and is called by reflection. The double click
            ' on the grid must load Logout as Edit does.
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid(main, "testCasesGrid"), New Object() {EventArgs.Empty})
            Assert.Equal("Logout", Text(main, "testCaseNameTextBox"))
            Assert.Empty(ShownActions(main))
            Ui.Click(main, "refreshTestCasesButton")
            SelectRows(Grid(main, "testCasesGrid"), "Login")
            ' After Refresh, the grid row shows the saved description.
            Assert.Equal("Signs in", CType(Grid(main, "testCasesGrid").CurrentRow.DataBoundItem, DataRowView)("Description"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyGivesNewGidsAndCopyTexts()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty, TestData.Act(), TestData.Act("MSGID=X"))
        Using main As Form = OpenEditing("Login")
            Ui.Click(main, "copyTestCaseButton")
            Assert.Equal("Login (Copy)", Text(main, "testCaseNameTextBox"))
            Assert.Equal("Login description (Copy)", Text(main, "testCaseDescriptionTextBox"))
            Ui.Click(main, "saveTestCaseButton")
            Ui.Click(main, "refreshTestCasesButton")
            Assert.Equal(New String() {"Login", "Login (Copy)"}, TestData.GridNames(Grid(main, "testCasesGrid")).OrderBy(Function(n As String) n).ToArray())
        End Using
        Dim files() As String = IO.Directory.GetFiles(IO.Path.Combine(TestData.Root(), "TestCases"))
        Assert.Equal(2, files.Length)
        ' Case files are named by case GID, so the one that is not login is the copy. Single
        ' throws unless exactly one such file exists.
        Dim copy As Guid = (From f As String In files Let g As Guid = New Guid(IO.Path.GetFileNameWithoutExtension(f)) Where g <> login Select g).Single()
        Dim original As BE.TestCases = TestData.ReadCase(login)
        Dim copied As BE.TestCases = TestData.ReadCase(copy)
        Assert.Equal(StoredActions(login), StoredActions(copy))
        ' Find looks up each copied action's GID in the original, so no action may keep its old
        ' GID.
        Assert.Empty(From a As DataRow In copied.Actions.Rows Where original.Actions.Rows.Find(a("GID")) IsNot Nothing)
        ' Every copied action must point to the copy's GID, not the original case.
        Assert.All(copied.Actions.Rows.Cast(Of DataRow)(), Sub(a As DataRow) Assert.Equal(copy, a("fTestCaseGID")))
    End Sub

    <Fact>
    Public Sub DeleteAsksTwiceAlsoForTheCaseInEdit()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty)
        Dim logout As Guid = TestData.SaveCase("Logout", String.Empty)
        Using main As Form = OpenEditing("Login")
            Dim testCases As DataGridView = Grid(main, "testCasesGrid")
            ' New replaces Login in edit, so deleting Logout next is a delete of a case that is
            ' not in edit.
            Ui.Click(main, "newTestCaseButton")
            SelectRows(testCases, "Logout")
            ' "No" to the second question must leave Logout stored.
            Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "deleteTestCaseButton"), "Yes", "No")
            Assert.Equal(New String() {"Delete test case (Logout)?", "Are you sure?"}, shown)
            Assert.Equal(1, TestData.ReadCase(logout)._TestCases.Rows.Count)
            Ui.Answering(Sub() Ui.Click(main, "deleteTestCaseButton"), "Yes", "Yes")
            ' After the delete, Logout's file still reads but holds no case row.
            Assert.Equal(0, TestData.ReadCase(logout)._TestCases.Rows.Count)
            SelectRows(testCases, "Login")
            ' The single question Edit raises here is answered "No".
            Ui.Answering(Sub() Ui.Click(main, "editTestCaseButton"), "No")
            shown = Ui.Answering(Sub() Ui.Click(main, "deleteTestCaseButton"), "Yes", "Yes")
            ' Deleting the case in edit first warns about the edit, then asks again.
            Assert.Equal("You have selected to delete a test case (Login) while it's in edit mode. Continue and delete it?", shown(0))
            Ui.Click(main, "saveTestCaseButton")
            ' Login is gone after the save that follows its delete.
            Assert.Equal(0, TestData.ReadCase(login)._TestCases.Rows.Count)
            Ui.Click(main, "refreshTestCasesButton")
            Assert.Empty(TestData.GridNames(testCases))
        End Using
    End Sub

    <Fact>
    Public Sub AddActionNumbersItUnderTheSelectedAndItsTypeFillsIt()
        TestData.Reset()
        Dim untyped As New TestData.ActionSpec() With {.TypeName = "NONE", .Params = "P=1"}
        Dim login As Guid = TestData.SaveCase("Login", String.Empty, TestData.Act(), TestData.Act(), untyped)
        Using main As Form = OpenEditing("Login")
            ' With SeqNum 2 selected, the new action takes 3 and the old action 3 moves to 4.
            SelectBy(Grid(main, "actionsGrid"), "SeqNum", 2)
            Ui.Click(main, "addActionButton")
            Assert.Equal(New String() {"1 Login action 1", "2 Login action 2", "3 ", "4 Login action 3"}, ShownActions(main))
            Assert.Equal(New String() {"3 ", "3 "}, CurrentAction(main))
            Pick(main, "actionTypeCombo", "GENERALBROADCAST")
            Assert.Equal("GENERALBROADCAST", Text(main, "actionNameTextBox"))
            Assert.Equal("Broadcasts a message to the session's listeners", Text(main, "actionDescriptionTextBox"))
            ' Picking the type fills the empty action with the type's name, description and
            ' default parameters.
            Assert.Equal("MSGID=DROPALLCACHES", Text(main, "actionParamsTextBox"))
            SelectBy(Grid(main, "actionsGrid"), "SeqNum", 4)
            Pick(main, "actionTypeCombo", "GENERALBROADCAST")
            ' For an action that already has parameters, picking a type keeps P=1 instead of the
            ' default.
            Assert.Equal("P=1", Text(main, "actionParamsTextBox"))
            Ui.Click(main, "saveTestCaseButton")
        End Using
        Assert.Equal(New String() {"1 Login action 1", "2 Login action 2", "3 GENERALBROADCAST", "4 Login action 3"}, StoredActions(login))
    End Sub

    <Fact>
    Public Sub EditedActionFieldsAndTickedFlagsAreSaved()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty, TestData.Act(), TestData.Act())
        Using main As Form = OpenEditing("Login")
            Tick(main, 1, "Inactive")
            Tick(main, 1, "ExpectedException")
            SelectBy(Grid(main, "actionsGrid"), "SeqNum", 2)
            ' The typed SeqNum shows in the grid at once, before any save.
            Ui.TypeText(main, "actionSeqNumTextBox", "5")
            Ui.TypeText(main, "actionNameTextBox", "Renamed")
            Ui.TypeText(main, "actionDescriptionTextBox", "Told")
            Ui.TypeText(main, "actionParamsTextBox", "MSGID=OTHER")
            Assert.Equal(New String() {"1 Login action 1", "5 Renamed"}, ShownActions(main))
            Ui.Click(main, "saveTestCaseButton")
        End Using
        Dim stored As DataRow() = TestData.ReadCase(login).Actions.Select(String.Empty, "SeqNum")
        ' Both ticked flags on action 1 must be stored as True.
        Assert.Equal(New Object() {1, True, True}, New Object() {stored(0)("SeqNum"), stored(0)("Inactive"), stored(0)("ExpectedException")})
        Assert.Equal(New Object() {5, "Renamed", "Told", "MSGID=OTHER", False, False}, New Object() {stored(1)("SeqNum"), stored(1)("Name"), stored(1)("Description"), stored(1)("Params"), stored(1)("Inactive"), stored(1)("ExpectedException")})
    End Sub

    <Fact>
    Public Sub DeleteCopyAndMoveActionsAreSavedInSeqNumOrder()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("T", String.Empty, TestData.Act(), TestData.Act(), TestData.Act(), TestData.Act())
        Using main As Form = OpenEditing("T")
            Dim actions As DataGridView = Grid(main, "actionsGrid")
            SelectBy(actions, "SeqNum", 2)
            Assert.Equal(New String() {"Delete action?"}, Ui.Answering(Sub() Ui.Click(main, "deleteActionButton"), "Yes"))
            ' After action 2 is deleted, the next action, 3, becomes current in grid and editors.
            Assert.Equal(New String() {"3 T action 3", "3 T action 3"}, CurrentAction(main))
            SelectBy(actions, "SeqNum", 3)
            Ui.Click(main, "copyActionButton")
            ' The copy goes in right after the source as 4, and the old 4 shifts to 5.
            Assert.Equal(New String() {"1 T action 1", "3 T action 3", "4 T action 3", "5 T action 4"}, ShownActions(main))
            Assert.Equal(New String() {"4 T action 3", "4 T action 3"}, CurrentAction(main))
            SelectBy(actions, "SeqNum", 1, 5)
            Ui.Click(main, "copyActionButton")
            ' The two selected actions are copied after the last selected one, as 6 and 7.
            Assert.Equal(New String() {"1 T action 1", "3 T action 3", "4 T action 3", "5 T action 4", "6 T action 1", "7 T action 4"}, ShownActions(main))
            Assert.Equal(New String() {"6 T action 1", "6 T action 1"}, CurrentAction(main))
            SelectBy(actions, "SeqNum", 5)
            Ui.Click(main, "moveUpActionButton")
            ' Moving up swaps SeqNums with the neighbour: 5 and 4 swap, then 4 and 3, so action 4
            ' ends as SeqNum 3. The gap at 2 is kept.
            Ui.Click(main, "moveUpActionButton")
            SelectBy(actions, "SeqNum", 1)
            Ui.Click(main, "moveDownActionButton")
            ' Moving SeqNum 1 down swaps it with 3, the next SeqNum, so action 1 takes 3 and
            ' action 4 takes 1.
            Assert.Equal(New String() {"3 T action 1", "3 T action 1"}, CurrentAction(main))
            Assert.Equal(New String() {"1 T action 4", "3 T action 1", "4 T action 3", "5 T action 3", "6 T action 1", "7 T action 4"}, ShownActions(main))
            Ui.Click(main, "saveTestCaseButton")
            ' Reloading after the save must show the same order as before.
            Ui.Click(main, "editTestCaseButton")
            Assert.Equal(New String() {"1 T action 4", "3 T action 1", "4 T action 3", "5 T action 3", "6 T action 1", "7 T action 4"}, ShownActions(main))
        End Using
        Assert.Equal(New String() {"1 T action 4", "3 T action 1", "4 T action 3", "5 T action 3", "6 T action 1", "7 T action 4"}, StoredActions(login))
    End Sub

    <Fact>
    Public Sub CopiedActionKeepsItsTextsWhenFocusLeavesTheType()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty, TestData.Act("MSGID=X"))
        Using main As Form = OpenEditing("Login")
            Ui.Click(main, "copyActionButton")
            ' Focus moves to the grid, leaving the type editor. The copied action's name and
            ' parameters must survive that.
            Ui.Find(Of Control)(main, "actionsGrid").Focus()
            Application.DoEvents()
            Assert.Equal(New String() {"2 Login action 1", "2 Login action 1"}, CurrentAction(main))
            Assert.Equal("MSGID=X", Text(main, "actionParamsTextBox"))
            Ui.Click(main, "saveTestCaseButton")
        End Using
        Assert.Equal(New String() {"1 Login action 1", "2 Login action 1"}, StoredActions(login))
    End Sub

    <Fact>
    Public Sub SavingAnActionWithoutTypeShowsTheErrorAndSavesNothing()
        TestData.Reset("A")
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Ui.Click(main, "newTestCaseButton")
            Ui.Click(main, "addActionButton")
            Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "saveTestCaseButton"), "OK")
            ' Saving an action with no type shows this error and stores nothing.
            Assert.Equal(New String() {"Select an action type from library for action 1"}, shown)
            ' "Yes" to "Save changes?" runs the same failing save, so the namespace change is
            ' cancelled.
            shown = Ui.Answering(Sub() Pick(main, "nextLevelNamespaceCombo", "A"), "Yes", "OK")
            Assert.Equal(New String() {"Save changes?", "Select an action type from library for action 1"}, shown)
            ' The window stays at the root and no case file exists.
            Assert.Equal(String.Empty, Text(main, "currentNamespaceTextBox"))
            Assert.Equal("(select next level)", Text(main, "nextLevelNamespaceCombo"))
            Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(TestData.Root(), "TestCases")))
        End Using
    End Sub

    <Fact>
    Public Sub LeavingUnsavedEditsAsksToSaveAndFollowsTheAnswer()
        TestData.Reset("A")
        Dim login As Guid = TestData.SaveCase("Login", String.Empty)
        Dim logout As Guid = TestData.SaveCase("Logout", String.Empty)
        Using main As Form = OpenEditing("Login")
            Ui.TypeText(main, "testCaseNameTextBox", "Login 2")
            SelectRows(Grid(main, "testCasesGrid"), "Logout")
            ' "Yes" saves Login's edit under its new name, then loads Logout.
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Ui.Click(main, "editTestCaseButton"), "Yes"))
            Assert.Equal("Login 2", TestData.ReadCase(login)._TestCases.Rows(0)("Name"))
            Assert.Equal("Logout", Text(main, "testCaseNameTextBox"))
            Ui.TypeText(main, "testCaseNameTextBox", "Logout 2")
            ' After "No", the editor still shows "Logout 2", so the copy does not replace the
            ' unsaved edit.
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Ui.Click(main, "copyTestCaseButton"), "No"))
            Assert.Equal("Logout 2", Text(main, "testCaseNameTextBox"))
            ' "No" to New drops the edit: the stored Logout keeps its name and the placeholder
            ' case is loaded.
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Ui.Click(main, "newTestCaseButton"), "No"))
            Assert.Equal("Logout", TestData.ReadCase(logout)._TestCases.Rows(0)("Name"))
            Assert.Equal("(give a name)", Text(main, "testCaseNameTextBox"))
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Ui.Click(main, "copyTestCaseButton"), "Yes"))
            Assert.Equal("(give a name) (Copy)", Text(main, "testCaseNameTextBox"))
            ' "Yes" to Copy saved the placeholder case, so three files exist before the copy
            ' itself is saved.
            Assert.Equal(3, IO.Directory.GetFiles(IO.Path.Combine(TestData.Root(), "TestCases")).Length)
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Pick(main, "nextLevelNamespaceCombo", "A"), "Yes"))
            Assert.Equal("A", Text(main, "currentNamespaceTextBox"))
            Ui.Click(main, "refreshTestCasesButton")
            ' The saved copy stays at the root, so namespace A lists nothing.
            Assert.Empty(TestData.GridNames(Grid(main, "testCasesGrid")))
            Ui.Click(main, "newTestCaseButton")
            ' "No" leaves the new case in A unsaved, and the root shows only the four saved cases.
            Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() Pick(main, "nextLevelNamespaceCombo", "(go back one level)"), "No"))
            Assert.Equal(New String() {"(give a name)", "(give a name) (Copy)", "Login 2", "Logout"}, TestData.GridNames(Grid(main, "testCasesGrid")).OrderBy(Function(n As String) n).ToArray())
            Assert.Empty(Ui.Answering(Sub() Ui.Click(main, "newTestCaseButton")))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithUnsavedEditsAsksToSave()
        TestData.Reset()
        Dim login As Guid = TestData.SaveCase("Login", String.Empty)
        Dim main As Form = OpenEditing("Login")
        Ui.TypeText(main, "testCaseNameTextBox", "Dropped")
        ' "No" closes the window without saving, and Login keeps its name.
        Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() main.Close(), "No"))
        Assert.True(main.IsDisposed)
        Assert.Equal("Login", TestData.ReadCase(login)._TestCases.Rows(0)("Name"))
        main = OpenEditing("Login")
        Ui.TypeText(main, "testCaseNameTextBox", "Kept")
        Ui.Click(main, "addActionButton")
        Dim shown As List(Of String) = Ui.Answering(Sub() main.Close(), "Yes", "OK", "No")
        ' The untyped action makes the save fail. "No" to "Exit without save?" keeps the window
        ' open.
        Assert.Equal(New String() {"Save changes?", "Select an action type from library for action 1", "Exit without save?"}, shown)
        Assert.True(main.Visible)
        Pick(main, "actionTypeCombo", "GENERALBROADCAST")
        ' With a type picked, "Yes" saves both the name and the action, then closes.
        Assert.Equal(New String() {"Save changes?"}, Ui.Answering(Sub() main.Close(), "Yes"))
        Assert.True(main.IsDisposed)
        Assert.Equal("Kept", TestData.ReadCase(login)._TestCases.Rows(0)("Name"))
        Assert.Equal(New String() {"1 GENERALBROADCAST"}, StoredActions(login))
    End Sub

End Class
