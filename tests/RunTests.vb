Imports System.Text.RegularExpressions

''' <summary>
''' Running test cases through the windows as the program opens them: the case in edit, the Run
''' window of the selected cases and its instrumentation results.
''' </summary>
Public Class RunTests

    ''' <summary>
    ''' Opens the main window with the case of that name loaded for edit.
    ''' </summary>
    Private Shared Function EditCase(ByVal name As String) As Form
        Dim main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
        Dim grid As DataGridView = Ui.Find(Of DataGridView)(main, "testCasesGrid")
        ' The row is looked up by name in the grid's current order. A name that is not listed
        ' gives IndexOf -1, and the Rows indexer then throws instead of picking some other case.
        grid.CurrentCell = grid.Rows(TestData.GridNames(grid).IndexOf(name)).Cells(0)
        Ui.Click(main, "editTestCaseButton")
        Return main
    End Function

    ''' <summary>
    ''' Records every text the label shows.
    ''' </summary>
    Private Shared Function Texts(ByVal root As Control, ByVal labelName As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim label As Label = Ui.Find(Of Label)(root, labelName)
        ' The handler stays attached after this returns, so the returned list keeps filling for as
        ' long as the label changes. Read it only after the run. The text the label shows at the
        ' time of this call is not recorded; only later changes are.
        AddHandler label.TextChanged, Sub() seen.Add(label.Text)
        Return seen
    End Function

    ''' <summary>
    ''' A timer that clicks the button once, as soon as it is enabled.
    ''' </summary>
    Private Shared Function ClickWhenEnabled(ByVal root As Control, ByVal buttonName As String) As Timer
        Dim button As Button = Ui.Find(Of Button)(root, buttonName)
        ' A 1 ms Windows Forms timer ticks only while the UI thread pumps messages. It can
        ' therefore fire in the middle of a click that runs a long job, as long as that job lets
        ' messages through.
        Dim timer As New Timer() With {.Interval = 1}
        AddHandler timer.Tick,
            Sub()
                ' The timer stops before the click, so the button is clicked once even if it stays
                ' enabled on later ticks.
                If button.Enabled Then
                    timer.Stop()
                    button.PerformClick()
                End If
            End Sub
        timer.Start()
        ' The caller disposes the timer with Using. That ends the polling in a test where the
        ' button never becomes enabled.
        Return timer
    End Function

    ''' <summary>
    ''' The values of that column in the grid's rows, in order.
    ''' </summary>
    Private Shared Function Values(ByVal grid As DataGridView, ByVal column As String) As List(Of String)
        ' Values come from the bound DataRowView, not from the cell's formatted text. The grid
        ' must therefore be bound to a DataView, and a column missing from the table throws.
        Return (From row As DataGridViewRow In grid.Rows Select Value = CType(row.DataBoundItem, DataRowView)(column).ToString()).ToList()
    End Function

    ''' <summary>
    ''' Clicks the ellipsis button of the Result cell of that row of the Run window.
    ''' </summary>
    Private Shared Sub ClickResultEllipsis(ByVal grid As DataGridView, ByVal row As Integer)
        Dim column As DataGridViewColumn = grid.Columns("Result")
        ' The Result cell is made current first, so the grid's click handling finds the same cell
        ' as the event arguments.
        grid.CurrentCell = grid.Rows(row).Cells(column.Index)
        ' The point is relative to the cell: 5 pixels in from its right edge and 5 down, where the
        ' ellipsis is drawn. For a column 100 wide, X is 95.
        Dim click As New DataGridViewCellMouseEventArgs(column.Index, row, column.Width - 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' OnCellMouseClick is protected, so it is called by reflection. This runs the grid's
        ' CellMouseClick handlers as a real left click would.
        grid.GetType().GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {click})
    End Sub

    ''' <summary>
    ''' Selects the rows of those names in the main window and clicks its Run button; the Run window
    ''' it opens gets script, posted so that the dialogs the script opens are answered in order.
    ''' </summary>
    Private Shared Function RunSelected(ByVal main As Form, ByVal names() As String, ByVal script As Action(Of Form), ByVal ParamArray answers() As Object) As List(Of String)
        Dim grid As DataGridView = Ui.Find(Of DataGridView)(main, "testCasesGrid")
        ' Clearing first means only the named rows are selected, whatever the grid selected when
        ' the window opened.
        grid.ClearSelection()
        For Each name As String In names
            grid.Rows(TestData.GridNames(grid).IndexOf(name)).Selected = True
        Next
        ' The Run window is the first thing answered. Its entry posts script to the window's
        ' message queue with BeginInvoke, so script runs after the code that receives the window
        ' returns. The caller's answers follow in order.
        Dim all As New List(Of Object) From {New Action(Of Form)(Sub(run As Form) run.BeginInvoke(New MethodInvoker(Sub() script(run))))}
        all.AddRange(answers)
        Return Ui.Answering(Sub() Ui.Click(main, "runTestCasesButton"), all.ToArray())
    End Function

    <Fact>
    Public Sub RunCaseInEditShowsProgressAndSuccess()
        TestData.Reset()
        TestData.SaveCase("Login", String.Empty, TestData.Act(), TestData.Act())
        Using main As Form = EditCase("Login")
            Dim seen As List(Of String) = Texts(main, "runTestCaseInfoLabel")
            Dim runButton As Button = Ui.Find(Of Button)(main, "runTestCaseButton")
            ' Every label change clicks Run again while the case is running. The assertion below
            ' expects only the two texts of the first run, so these extra clicks must raise no
            ' prompt.
            AddHandler Ui.Find(Of Label)(main, "runTestCaseInfoLabel").TextChanged, Sub() runButton.PerformClick()

            ' "Yes" answers the run confirmation and "OK" answers the success message; their texts
            ' are checked below.
            Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "runTestCaseButton"), "Yes", "OK")

            Assert.Equal(New String() {"You selected to run test case. Continue?", "Test Case run successfully!!!"}, shown.ToArray())
            ' For two actions there are seven texts: the 0/2 start, then for each action an
            ' "Executing" text followed by the same text with the count stepped up, then
            ' completion, and last an empty text as the label clears.
            Assert.Equal(New String() {"Actions:0/2 - ", "Actions:0/2 - Executing Action (Login action 1 - ) ...", "Actions:1/2 - Executing Action (Login action 1 - ) ...",
                "Actions:1/2 - Executing Action (Login action 2 - ) ...", "Actions:2/2 - Executing Action (Login action 2 - ) ...",
                "Actions:2/2 - Test Case (Login - Login description) execution completed", String.Empty}, seen.ToArray())
            ' Once the run has ended, the Stop button must be disabled again.
            Assert.False(Ui.Find(Of Button)(main, "stopTestCaseExecutionButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RunCaseInEditReportsTheFailingAction()
        TestData.Reset()
        EngineTests.WithActionType("UNSERVED",
            Sub()
                ' The first action passes. The second uses the type UNSERVED, so the second text
                ' shown must report action 2 as failing with a NotSupportedException.
                TestData.SaveCase("Pay", String.Empty, TestData.Act(), New TestData.ActionSpec() With {.TypeName = "UNSERVED"})
                Using main As Form = EditCase("Pay")
                    Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "runTestCaseButton"), "Yes", "OK")

                    ' Two texts: the run confirmation and the failure report, with no success
                    ' message.
                    Assert.Equal(2, shown.Count)
                    Assert.StartsWith("Test case 'Pay': action 2 'Pay action 2' failed: Task 'UNSERVED' is not served by this session.", shown(1))
                    Assert.Contains("NotSupportedException", shown(1))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub StopButtonStopsTheCaseInEdit()
        TestData.Reset()
        ' Two hundred actions make the run last long enough for the timer's Stop click to land
        ' before the last action.
        TestData.SaveCase("Long", String.Empty, Enumerable.Range(1, 200).Select(Function(i As Integer) TestData.Act()).ToArray())
        Using main As Form = EditCase("Long")
            Dim seen As List(Of String) = Texts(main, "runTestCaseInfoLabel")
            ' Stop is clicked as soon as the run enables it.
            Using timer As Timer = ClickWhenEnabled(main, "stopTestCaseExecutionButton")

                Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "runTestCaseButton"), "Yes", "OK")

                Assert.StartsWith("The execution of test case 'Long' was stopped.", shown(1))
                ' The last recorded text is the cleared label, so the second to last is the
                ' completion text. Its captured count of done actions must stay under 200.
                Dim last As Match = Regex.Match(seen(seen.Count - 2), "^Actions:(\d+)/200 - Test Case \(Long - Long description\) execution completed$")
                Assert.True(last.Success AndAlso CInt(last.Groups(1).Value) < 200, seen(seen.Count - 2))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RunWindowRunsTheSelectedCases()
        TestData.Reset()
        TestData.SaveCase("Good", String.Empty, TestData.Act(), TestData.Act())
        ' Act with an empty string gives an action that the run rejects for lacking MSGID, as the
        ' assertion on shown(3) expects.
        TestData.SaveCase("Bad", String.Empty, TestData.Act(String.Empty))
        ' This case is saved but not selected, so the Run window must list only Good and Bad.
        TestData.SaveCase("Unselected", String.Empty, TestData.Act())
        Dim listed As New List(Of String)
        Dim results As New List(Of String)
        ' Both lists stay Nothing until script runs inside the Run window.
        Dim caseTexts As List(Of String) = Nothing
        Dim actionTexts As List(Of String) = Nothing
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Dim shown As List(Of String) = RunSelected(main, New String() {"Good", "Bad"},
                Sub(run As Form)
                    Dim grid As DataGridView = Ui.Find(Of DataGridView)(run, "testCasesGrid")
                    ' The Run window's order is not fixed by the test. Every later lookup
                    ' therefore goes through IndexOf on listed rather than fixed positions.
                    listed.AddRange(TestData.GridNames(grid))
                    caseTexts = Texts(run, "runTestCasesInfoLabel")
                    actionTexts = Texts(run, "runActionsInfoLabel")
                    Ui.Click(run, "runTestCasesButton")
                    results.AddRange(Values(grid, "Result"))
                    ClickResultEllipsis(grid, listed.IndexOf("Bad"))
                    ' Good's ellipsis is clicked too. With only four texts expected, it must open
                    ' no dialog; only Bad's click adds its failure report.
                    ClickResultEllipsis(grid, listed.IndexOf("Good"))
                    run.Close()
                End Sub, "Yes", "OK", "OK")

            Assert.Equal(New String() {"Bad", "Good"}, listed.OrderBy(Function(n As String) n).ToArray())
            ' Results are paired to names by position in listed: Good must be OK and Bad must be
            ' ERROR.
            Assert.Equal(New String() {"OK", "ERROR"}, New String() {results(listed.IndexOf("Good")), results(listed.IndexOf("Bad"))})
            ' The four texts are the Run window entry, the confirmation, the completion message
            ' and Bad's failure details.
            Assert.Equal(4, shown.Count)
            Assert.Equal("Test Cases run completed", shown(2))
            Assert.StartsWith("Test case 'Bad': action 1 'Bad action 1' failed: GENERALBROADCAST needs the argument MSGID.", shown(3))
            ' The case label counts done cases. It shows 0/2 while the first case runs, 1/2 when
            ' it completes and while the second runs, and 2/2 at the end, then clears.
            Assert.Equal(New String() {"Test Cases:0/2 - Executing Test Case (" & listed(0) & " - " & listed(0) & " description) ...",
                "Test Cases:1/2 - Test Case (" & listed(0) & " - " & listed(0) & " description) execution completed",
                "Test Cases:1/2 - Executing Test Case (" & listed(1) & " - " & listed(1) & " description) ...",
                "Test Cases:2/2 - Test Case (" & listed(1) & " - " & listed(1) & " description) execution completed", String.Empty}, caseTexts.ToArray())
            Assert.Contains("Actions:1/2 - Executing Action (Good action 2 - ) ...", actionTexts)
            ' Bad still ends with "execution completed" and a 1/1 count even though its only
            ' action failed.
            Assert.Contains("Actions:1/1 - Test Case (Bad - Bad description) execution completed", actionTexts)
        End Using
    End Sub

    <Fact>
    Public Sub RunWindowIgnoresItsRunButtonWhileItRuns()
        TestData.Reset()
        ' Twenty passing actions before one failing action give many action-label changes during
        ' the run, and the case must end as ERROR.
        TestData.SaveCase("Bad", String.Empty, Enumerable.Range(1, 20).Select(Function(i As Integer) TestData.Act()).Concat({TestData.Act(String.Empty)}).ToArray())
        Dim results As New List(Of String)
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Dim shown As List(Of String) = RunSelected(main, New String() {"Bad"},
                Sub(run As Form)
                    Dim runButton As Button = Ui.Find(Of Button)(run, "runTestCasesButton")
                    ' Every action-label change clicks Run again mid-run. The expected texts hold
                    ' a single confirmation, so these clicks must start nothing.
                    AddHandler Ui.Find(Of Label)(run, "runActionsInfoLabel").TextChanged, Sub() runButton.PerformClick()
                    Ui.Click(run, "runTestCasesButton")
                    results.AddRange(Values(Ui.Find(Of DataGridView)(run, "testCasesGrid"), "Result"))
                    run.Close()
                End Sub, "Yes", "OK")

            ' Skip(1) drops the Run window's own entry.
            Assert.Equal(New String() {"Start running test cases confirmation. Continue?", "Test Cases run completed"}, shown.Skip(1).ToArray())
            ' One ERROR row shows the ignored clicks neither reran the case nor reset its result.
            Assert.Equal(New String() {"ERROR"}, results.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RunWindowStopButtonStopsTheRun()
        TestData.Reset()
        For Each name As String In New String() {"Long", "Longer"}
            TestData.SaveCase(name, String.Empty, Enumerable.Range(1, 200).Select(Function(i As Integer) TestData.Act()).ToArray())
        Next
        Dim names As New List(Of String)
        Dim results As New List(Of String)
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Dim shown As List(Of String) = RunSelected(main, New String() {"Long", "Longer"},
                Sub(run As Form)
                    Dim grid As DataGridView = Ui.Find(Of DataGridView)(run, "testCasesGrid")
                    ' The Using ends the timer when the run returns, whether or not Stop was ever
                    ' clicked.
                    Using timer As Timer = ClickWhenEnabled(run, "stopActionsExecutionButton")
                        Ui.Click(run, "runTestCasesButton")
                    End Using
                    ' Names are read in grid order, so names(0) is the row whose result is checked
                    ' first.
                    names.AddRange(Values(grid, "Name"))
                    results.AddRange(Values(grid, "Result"))
                    ClickResultEllipsis(grid, 0)
                    run.Close()
                End Sub, "Yes", "OK", "OK")

            ' The first row is STOPPED and the second has no result. Stopping ends the whole run,
            ' not only the current case.
            Assert.Equal(New String() {"STOPPED", String.Empty}, results.ToArray())
            Assert.Equal("Test Cases run stopped", shown(2))
            ' The ellipsis of row 0 opens the stop report, the fourth text.
            Assert.StartsWith("The execution of test case '" & names(0) & "' was stopped.", shown(3))
        End Using
    End Sub

    <Fact>
    Public Sub InstrumentationResultsShowDurationsTotalAndSaveAsXml()
        TestData.Reset()
        TestData.SaveCase("First", String.Empty, TestData.Act())
        TestData.SaveCase("Second", String.Empty, TestData.Act(), TestData.Act())
        Dim rows As New List(Of String)
        Dim durations As New List(Of Decimal)
        Dim total As Label = Nothing
        Dim proposed As String = String.Empty
        Dim folder As String = String.Empty
        ' The stopwatch times only the Run click, giving an upper bound for the durations the run
        ' records.
        Dim clock As New Diagnostics.Stopwatch()
        ' The file name stamp has one-second precision. A stamp taken in the same second as an
        ' exact start time could sort before it, so the lower bound is moved one second earlier.
        Dim started As Date = Date.Now.AddSeconds(-1)
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Dim shown As List(Of String) = RunSelected(main, New String() {"First", "Second"},
                Sub(run As Form)
                    clock.Start()
                    Ui.Click(run, "runTestCasesButton")
                    clock.Stop()
                    Ui.Click(run, "showInstrumentationResultsButton")
                    run.Close()
                End Sub, "Yes", "OK",
                New Action(Of Form)(
                    Sub(results As Form)
                        For Each row As DataGridViewRow In Ui.Find(Of DataGridView)(results, "resultsGrid").Rows
                            Dim item As DataRowView = CType(row.DataBoundItem, DataRowView)
                            rows.Add(item("Name").ToString() & "|" & item("Description").ToString())
                            durations.Add(CDec(item("Duration")))
                        Next
                        ' The total label is a child control of the results grid, so it is found
                        ' in the grid's Controls by name, not on the form.
                        total = CType(Ui.Find(Of DataGridView)(results, "resultsGrid").Controls("totalLabel"), Label)
                        ' Save As and Close are posted, so they run after this answer returns and
                        ' the Save As dialog is answered next.
                        results.BeginInvoke(New MethodInvoker(
                            Sub()
                                Ui.Click(results, "saveAsResultsButton")
                                results.Close()
                            End Sub))
                    End Sub),
                New Action(Of Form)(
                    Sub(saveAs As Form)
                        ' The combo whose text ends in ".xml" holds the proposed file name. The
                        ' folder combo is told apart by its runtime type name.
                        For Each box As ComboBox In saveAs.Controls.OfType(Of ComboBox)()
                            If box.Text.EndsWith(".xml") Then
                                proposed = box.Text
                            ElseIf box.GetType().Name = "DirComboBox" Then
                                folder = box.Text
                            End If
                        Next
                        Ui.ClickButton(saveAs, "Save")
                    End Sub))

            Assert.Equal(New String() {"First|First description", "Second|Second description"}, rows.OrderBy(Function(r As String) r).ToArray())
            ' Each duration must be positive, and their sum must not exceed the stopwatch's
            ' seconds, because all of them were measured inside the timed click.
            Assert.True(durations.All(Function(d As Decimal) d > 0) AndAlso durations.Sum() <= CDec(clock.Elapsed.TotalSeconds), String.Join(" ", durations))
            ' The total uses the "#,0.0" format: a sum of 1234.56 shows as "1,234.6".
            Assert.Equal(durations.Sum().ToString("#,0.0"), total.Text)
            Assert.True(total.Visible AndAlso total.Font.Bold)
            ' The proposed name must be exactly the timestamp to the second followed by ".xml".
            ' Any other shape makes ParseExact throw.
            Dim stamp As Date = Date.ParseExact(proposed, "yyyy_MM_dd_HH_mm_ss'.xml'", Globalization.CultureInfo.InvariantCulture)
            Assert.InRange(stamp, started, Date.Now)
            Assert.Equal("DataSerialization", folder)
            ' The saved file lies in the DataSerialization folder under the program's base
            ' directory, the folder the dialog proposed.
            Dim file As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DataSerialization", proposed)
            Dim saved As New DataSet()
            saved.ReadXml(file)
            ' The file is deleted so repeated runs leave no saved results behind.
            IO.File.Delete(file)
            ' One Instrumentation row is expected for each of the two run cases.
            Assert.Equal(2, saved.Tables("Instrumentation").Rows.Count)
        End Using
    End Sub

End Class
