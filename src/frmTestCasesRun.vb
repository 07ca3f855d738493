' Loads a chosen set of test cases by GID into one data set, shows them in a read-only grid, and
' runs them one after another through an engine from a factory. Each row gets a Result of OK,
' ERROR or STOPPED, and the exception for that row is kept so the ellipsis button in the Result
' column can show it. During a run, observers attached to the engine (when it is a subject) drive
' two progress bars, pump the message loop after actions, and time test cases for instrumentation.
' A second subject wraps the stop button and forwards a stop message to the engine when the engine
' is an observer. The Finally block detaches what was attached, and after the loop the
' instrumentation counters are turned into a table the results button shows in a dialog.
Option Explicit On
Option Strict Off

Imports Telroro.Framework.Platform
Imports Telroro.Framework.Platform.DevPatterns
Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems
Imports Telroro.Framework.Platform.CommonHelpers.Counters
Imports Telroro.Framework.Platform.CommonHelpers.Counters.Administration
Imports Telroro.Framework.Windows.Components
Imports Telroro.Framework.Windows.Helper
Imports Telroro.Framework.Windows.Shared

''' <summary>
''' Form state lives in the fields below: the loaded test cases with their results, the exceptions
''' of the last run, and the instrumentation results of the last completed loop.
''' </summary>
Public Class frmTestCasesRun

#Region "General Purpose Members"
    ''' <summary>
    ''' The session is passed to every business-object read and to each observer built during a run.
    ''' </summary>
    Private session As ESSession = LoginSession.GetCurrentSession(True)
    Private testCasesBO As IBLL.TestCases = BLLFactory.TestCases.Create()
    ''' <summary>
    ''' Holds the rows merged in the constructor; the grid binds to its "TestCases" table, and the
    ''' run writes the Result column of these same rows.
    ''' </summary>
    Private testCasesDataSet As BE.TestCases = New BE.TestCases()
    ''' <summary>
    ''' Maps a test case GID to the exception its last run raised; rows that ended OK or were never
    ''' reached have no entry.
    ''' </summary>
    Private testCasesExceptions As Hashtable = ESResMngr.CreateCIHashTable()
    ''' <summary>
    ''' Stays Nothing until a run finishes its loop and collects instrumentation data, so the show
    ''' button does nothing before the first run or after a run that fails before that point.
    ''' </summary>
    Private instrumentationResultsDataSet As DataSet = Nothing
#End Region

#Region "Public Constructors"
    Public Sub New(ByVal testCaseGIDs() As Guid)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Each GID is read separately and merged into one data set; whether a repeated GID gives
        ' one row or two depends on the typed table's primary key. An empty array leaves the grid
        ' empty and a run then completes at once.
        For Each testCaseGID As Guid In testCaseGIDs
            testCasesDataSet.Merge(testCasesBO.Read(session, testCaseGID), False)
        Next testCaseGID

        ' Marks the merged rows unchanged, so the Result values written by a run are the only
        ' pending changes on them.
        testCasesDataSet.AcceptChanges()
    End Sub

#End Region

#Region "Private Methods"
    Private Sub frmTestCasesRun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With testCasesGrid
            ' The grid is made read-only, with no group-by box, no filter row and no automatic
            ' column resizing.
            ESJanusUtil.Initialize(testCasesGrid)
            .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            .GroupByBoxVisible = False
            .FilterMode = Janus.Windows.GridEX.FilterMode.None
            .ColumnAutoResize = False
            ESJanusUtil.Bind(testCasesGrid, testCasesDataSet, "TestCases")

            ' A fresh root table is set after binding, and the three columns below are added to it
            ' explicitly with their pixel widths.
            .RootTable = New Janus.Windows.GridEX.GridEXTable()

            ESJanusUtil.AddTextColumn(testCasesGrid, "Name", "Name", 80)
            .RootTable.Columns("Name").Selectable = True

            ESJanusUtil.AddTextColumn(testCasesGrid, "Description", "Description", 360)
            .RootTable.Columns("Description").Selectable = True
            ' The Result column is filled by the run; its ellipsis button raises
            ' ColumnButtonClick, which shows the stored exception for that row.
            ESJanusUtil.AddTextColumn(testCasesGrid, "Result", "Result", 80)
            .RootTable.Columns("Result").Selectable = True
            ' Clicking this button on a row that ran without error shows nothing, because no
            ' exception is stored for it.
            .RootTable.Columns("Result").ButtonStyle = Janus.Windows.GridEX.ButtonStyle.Ellipsis

        End With
    End Sub

    ''' <summary>
    ''' Runs every loaded test case synchronously on the UI thread; progress, responsiveness and
    ''' stop handling come from the observers wired up before the loop.
    ''' </summary>
    Private Sub runTestCasesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles runTestCasesButton.Click
        ' Declining the confirmation returns before any state is touched, so earlier results and
        ' instrumentation data stay as they were.
        If Not ESMessageBox.Confirm("Start running test cases confirmation. Continue?", "") Then
            Exit Sub
        End If

        ' A new engine is created per run; its subject and observer roles are found with TypeOf
        ' checks below, and wiring that does not apply is skipped.
        Dim engine As Tests.IEngine.Engine = EngineFactory.Engine.Create()

        ' We have prepared observers regarding:
        '   a) Progression between testcases
        '   b) Progression inside one testcase according to the progression of its actions execution
        '   c) Instrumentation according to testcases execution
        '   d) Supplying ability to stop an execution
        '   >> Observers Code >>
        Dim testCasesEngineSubject As ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        Dim testCasesEngineObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        Dim testCasesProgressObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        Dim actionsProgressObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        Dim testCasesUIResponsiveObserver As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        ' Built unconditionally, unlike the other observers, because its InstrumentationData is
        ' read after the loop whether or not the engine accepted it.
        Dim testCasesInstrumentationObserver As RunTestCasesInstrumentationObserver = New RunTestCasesInstrumentationObserver(session)
        Dim testCaseSubject As ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        Dim testCasesSubjectObserverImpl As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) = Nothing
        '< < < < < < < < < < <

        If TypeOf engine Is ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
            testCasesEngineSubject = CType(engine, ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)))
            ' Receives the row count as the denominator of its "Test Cases:n/N" label text.
            testCasesProgressObserver = New RunTestCasesProgressObserver(session, runTestCasesProgressBar, _
                runTestCasesInfoLabel, testCasesDataSet._TestCases.Rows.Count)
            testCasesEngineSubject.AttachObserver(testCasesProgressObserver)
            actionsProgressObserver = New RunActionsProgressObserver(session, runActionsProgressBar, _
                runActionsInfoLabel)
            testCasesEngineSubject.AttachObserver(actionsProgressObserver)

            ' The loop blocks the UI thread, so this observer calls DoEvents after each action;
            ' without it the stop button click would not be handled until the whole run had ended.
            testCasesUIResponsiveObserver = New RunTestCasesUIResponsiveObserver
            testCasesEngineSubject.AttachObserver(testCasesUIResponsiveObserver)

            testCasesEngineSubject.AttachObserver(testCasesInstrumentationObserver)
        End If

        ' A new subject per run, so its stop-click flag starts false for every run; it listens to
        ' the stop button's Click event.
        testCaseSubject = New RunTestCasesSubject(session, stopActionsExecutionButton)
        ' The subject class implements both roles; this cast gives its observer side, used to hear
        ' back from the engine.
        testCasesSubjectObserverImpl = CType(testCaseSubject, IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)))
        If TypeOf engine Is IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
            testCasesEngineObserver = _
                CType(engine, IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)))
            ' The engine observes the stop-button subject, so a click sends the stop message to
            ' it; if the engine is not an observer, clicks notify an empty list and have no
            ' effect.
            testCaseSubject.AttachObserver(testCasesEngineObserver)

            If Not testCasesEngineSubject Is Nothing Then
                ' Letting the subject observe the engine lets a TESTCASE_EXECUTION_STOPPED message
                ' set the click flag, so later stop clicks in this run send nothing more.
                testCasesEngineSubject.AttachObserver(testCasesSubjectObserverImpl)
            End If
        End If

        ' Chooses between the "stopped" and "completed" messages shown after cleanup.
        Dim doAnExecutionStop As Boolean = False
        Try
            ESCursor.WaitOn(False)
            ' Cleared first so that, if the run throws before data is collected, the show button
            ' does not display the previous run's results.
            instrumentationResultsDataSet = Nothing
            stopActionsExecutionButton.Enabled = True            'Enable stop button to supply execution stop ability
            ' DoEvents lets clicks be processed during the run, which is why the run button must
            ' be disabled here to avoid a nested run.
            runTestCasesButton.Enabled = False                   'Disable the run button so a click during the run starts no second run
            runTestCasesProgressBar.Minimum = 0
            ' One step per test case; the progress observer calls PerformStep on
            ' POST_EXECUTE_TESTCASE, so with 3 rows the bar reaches 3 after the third test case.
            runTestCasesProgressBar.Maximum = testCasesDataSet._TestCases.Rows.Count
            runTestCasesProgressBar.Step = 1
            runTestCasesProgressBar.Value = 0
            ' Hashtable.Add throws on an existing key, so exceptions from the previous run must be
            ' removed before the same GIDs are added again.
            testCasesExceptions.Clear()

            Dim tc As BE.TestCases.TestCasesRow
            For Each tc In testCasesDataSet._TestCases.Rows
                ' Results from an earlier run are wiped so rows not reached in this run, such as
                ' those after a stop, show an empty Result.
                tc.SetResultNull()
            Next tc

            Dim testCase As BE.TestCases.TestCasesRow
            For Each testCase In testCasesDataSet._TestCases.Rows
                Try
                    ' Runs synchronously; the observers attached above are called from inside this
                    ' call as the engine notifies them.
                    engine.ExecuteTestCase(session, testCase.GID, New Dictionary(Of String, Object), Nothing)
                    testCase.Result = "OK"
                Catch ex As IEngine.Exceptions.TestCaseExecutionStoppedException
                    ' The specific stop exception is caught before the general one so a stop is
                    ' told apart from a failure.
                    doAnExecutionStop = True
                    testCase.Result = "STOPPED"
                    testCasesExceptions.Add(testCase.GID, ex)

                    ' Break from the Test Cases execution loop 
                    Exit For
                Catch ex As Exception
                    ' Any other failure marks only this row; the loop goes on with the next test
                    ' case.
                    testCase.Result = "ERROR"
                    testCasesExceptions.Add(testCase.GID, ex)
                End Try
            Next testCase

            ' Builds the results table from the counters now; if this throws, the Finally block
            ' still restores the UI, but the exception leaves the method and no end message is
            ' shown.
            instrumentationResultsDataSet = testCasesInstrumentationObserver.InstrumentationData
        Finally
            ' Runs after a stop, an error or a normal end, so observers never stay attached to an
            ' engine that is no longer in use.
            ESCursor.WaitOff()

            ' Every observer attached to the engine is detached, each guarded against Nothing
            ' because attachment only happened when the engine was a subject.
            If Not testCasesEngineSubject Is Nothing Then
                If Not testCasesProgressObserver Is Nothing Then
                    testCasesEngineSubject.DetachObserver(testCasesProgressObserver)
                End If

                If Not actionsProgressObserver Is Nothing Then
                    testCasesEngineSubject.DetachObserver(actionsProgressObserver)
                End If

                If Not testCasesUIResponsiveObserver Is Nothing Then
                    testCasesEngineSubject.DetachObserver(testCasesUIResponsiveObserver)
                End If

                If Not testCasesInstrumentationObserver Is Nothing Then
                    testCasesEngineSubject.DetachObserver(testCasesInstrumentationObserver)
                End If

                ' The subject's observer side is detached from the engine; its own observer list
                ' is emptied next.
                If Not testCasesSubjectObserverImpl Is Nothing Then
                    testCasesEngineSubject.DetachObserver(testCasesSubjectObserverImpl)
                End If
            End If

            If Not testCasesEngineObserver Is Nothing Then
                If Not testCaseSubject Is Nothing Then
                    ' Removing the engine empties the subject's list, and its DetachObserver then
                    ' drops the stop button reference.
                    testCaseSubject.DetachObserver(testCasesEngineObserver)
                End If
            End If

            ' Progress bars and labels are reset so the form shows no stale progress between runs.
            runTestCasesProgressBar.Value = 0
            runTestCasesInfoLabel.Text = String.Empty
            runActionsProgressBar.Value = 0
            runActionsInfoLabel.Text = String.Empty
            stopActionsExecutionButton.Enabled = False    'Disable the stop button to prevent repeated clicks
            runTestCasesButton.Enabled = True             'Enable the run button for the next run
        End Try

        ' The message reflects only whether the stop exception was caught; errors in single test
        ' cases still count as a completed run.
        If doAnExecutionStop Then
            ESMessageBox.Inform("Test Cases run stopped", "")
        Else
            ESMessageBox.Inform("Test Cases run completed", "")
        End If
    End Sub

    Private Sub showInstrumentationResultsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showInstrumentationResultsButton.Click
        ' Nothing to show until a run has collected instrumentation data.
        If instrumentationResultsDataSet Is Nothing Then
            Exit Sub
        End If

        Dim instrumentationResultsForm As Form = FormsFactory.TestCases.CreateInstrumentationResultsForm(Me.instrumentationResultsDataSet)
        instrumentationResultsForm.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the dialog returns.
        instrumentationResultsForm.Dispose()
    End Sub

    Private Sub testCasesGrid_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles testCasesGrid.ColumnButtonClick
        ' The column's DataMember is compared with the typed table's Result column name to find
        ' which button was clicked.
        Dim layoutColumnName As String = e.Column.DataMember

        Select Case layoutColumnName
            Case testCasesDataSet._TestCases.ResultColumn.ColumnName
                ' The grid row wraps a DataRowView; its Row is the typed test case row whose GID
                ' keys the exception table.
                Dim dr As BE.TestCases.TestCasesRow = CType(CType(testCasesGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.TestCasesRow)
                ' Rows that ran without error or were not reached have no stored exception, and
                ' the click does nothing.
                If testCasesExceptions.ContainsKey(dr.GID) Then
                    ESMessageBox.ReportException(CType(testCasesExceptions(dr.GID), Exception), "", "")
                End If
        End Select
    End Sub

#End Region

#Region "Helper Classes for the Implementation of the Test Case List Forms"

#Region "Progress Observers"

    ''' <summary>
    ''' Watches only POST_EXECUTE_ACTION and pumps pending window messages then, so repaints and
    ''' stop button clicks are handled between actions.
    ''' </summary>
    Private Class RunTestCasesUIResponsiveObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()

            Select Case messageID
                ' Make the UI proccessing while a test case is running
                Case "POST_EXECUTE_ACTION"
                    ' Any queued UI event can run here, inside the engine call, which is why the
                    ' run button is disabled for the whole run.
                    Application.DoEvents()
            End Select
        End Sub

    End Class

    ''' <summary>
    ''' Drives the test case progress bar and label from the engine's PRE and POST test case
    ''' messages, rereading each test case by GID to show its name and description.
    ''' </summary>
    Private Class RunTestCasesProgressObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        ''' <summary>
        ''' Keeps its own business object, separate from the form's, for the rereads done while
        ''' messages arrive.
        ''' </summary>
        Private testCasesBO As IBLL.TestCases = BLLFactory.TestCases.Create()
        Private testCaseDataSet As BE.TestCases = Nothing

        Private _session As ESSession = Nothing
        Private _progressBar As ProgressBar = Nothing
        Private _progressLabel As Label = Nothing
        ''' <summary>
        ''' Denominator shown in the label; the numerator comes from the progress bar value.
        ''' </summary>
        Private _numOfTestCasesToExecute As Integer = 0
        Private progressInfo As String = String.Empty

        Public Sub New(ByVal session As ESSession, ByVal progressBar As ProgressBar, ByVal progressLabel As Label, ByVal numOfTestCasesToExecute As Integer)
            _session = session
            _progressBar = progressBar
            _progressLabel = progressLabel
            _numOfTestCasesToExecute = numOfTestCasesToExecute
        End Sub

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()

            Select Case messageID
                Case "PRE_EXECUTE_TESTCASE"
                    ' Cleared first so stale text is not shown when the body has no GID or the
                    ' read does not return exactly one row.
                    testCaseDataSet = Nothing
                    progressInfo = String.Empty
                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)

                        ' Text is built only when exactly one row comes back; otherwise the label
                        ' shows an empty description.
                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCase As BE.TestCases.TestCasesRow = testCaseDataSet._TestCases.Rows(0)

                            ' With Name "Login" and a null Description this gives "Executing Test
                            ' Case (Login - ) ..."; when Name is null the GID takes its place.
                            Dim executionStartFormatedStr As String = "Executing Test Case ({0} - {1}) ..."
                            Dim executionStartInfo As String = String.Empty
                            If Not testCase.IsNameNull Then
                                If Not testCase.IsDescriptionNull Then
                                    executionStartInfo = String.Format(executionStartFormatedStr, testCase.Name, testCase.Description)
                                Else
                                    executionStartInfo = String.Format(executionStartFormatedStr, testCase.Name, String.Empty)
                                End If
                            Else
                                If Not testCase.IsDescriptionNull Then
                                    executionStartInfo = String.Format(executionStartFormatedStr, testCase.GID, testCase.Description)
                                Else
                                    executionStartInfo = String.Format(executionStartFormatedStr, testCase.GID, String.Empty)
                                End If
                            End If

                            progressInfo = executionStartInfo
                        End If
                    End If

                    ' The count shown is of finished test cases, so starting the second of three
                    ' shows "Test Cases:1/3 - Executing Test Case (...) ...".
                    SetProgressLabelText()
                Case "POST_EXECUTE_TESTCASE"
                    ' The step comes before the text is built, so finishing the second of three
                    ' shows "Test Cases:2/3"; progressInfo is not cleared here, so a failed read
                    ' leaves the start text in place.
                    Me._progressBar.PerformStep()

                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)

                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCase As BE.TestCases.TestCasesRow = testCaseDataSet._TestCases.Rows(0)

                            Dim execCompletionFormatedStr As String = "Test Case ({0} - {1}) execution completed"
                            Dim execCompletionInfo As String = String.Empty
                            If Not testCase.IsNameNull Then
                                If Not testCase.IsDescriptionNull Then
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.Name, testCase.Description)
                                Else
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.Name, String.Empty)
                                End If
                            Else
                                If Not testCase.IsDescriptionNull Then
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.GID, testCase.Description)
                                Else
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.GID, String.Empty)
                                End If
                            End If

                            progressInfo = execCompletionInfo
                        End If
                    End If

                    SetProgressLabelText()
            End Select
        End Sub

        ''' <summary>
        ''' Refresh repaints the label at once, since the UI thread is busy inside the engine and
        ''' would otherwise paint it later.
        ''' </summary>
        Private Sub SetProgressLabelText()
            Me._progressLabel.Text = String.Format("Test Cases:{0}/{1} - {2}", Me._progressBar.Value, Me._numOfTestCasesToExecute, progressInfo)
            Me._progressLabel.Refresh()
        End Sub

    End Class

    ''' <summary>
    ''' Drives the action progress bar: resized for each test case from its action row count,
    ''' stepped after each action, with the label naming the current action.
    ''' </summary>
    Private Class RunActionsProgressObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        Private testCasesBO As IBLL.TestCases = BLLFactory.TestCases.Create()
        Private testCaseDataSet As BE.TestCases = Nothing

        Private _session As ESSession = Nothing
        Private _progressBar As ProgressBar = Nothing
        Private _progressLabel As Label = Nothing
        ''' <summary>
        ''' Set from the test case's action rows at PRE_EXECUTE_TESTCASE and used as the label
        ''' denominator.
        ''' </summary>
        Private numOfActionsToExecute As Integer = 0
        Private numOfActionsExecuted As Integer = 0
        Private progressInfo As String = String.Empty

        Public Sub New(ByVal session As ESSession, ByVal progressBar As ProgressBar, ByVal progressLabel As Label)
            _session = session
            _progressBar = progressBar
            _progressLabel = progressLabel
        End Sub

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()

            Select Case messageID
                ' A new test case starts a new action count, so all counters and the text are
                ' reset before the read.
                Case "PRE_EXECUTE_TESTCASE"
                    testCaseDataSet = Nothing
                    numOfActionsToExecute = 0
                    numOfActionsExecuted = 0
                    progressInfo = String.Empty
                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)

                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCase As BE.TestCases.TestCasesRow = testCaseDataSet._TestCases.Rows(0)
                            ' Counts the action child rows of the one test case row read; stays 0
                            ' if the read does not return exactly one row.
                            numOfActionsToExecute = testCase.GetActionsRows().Length
                        End If
                    End If

                    ' The bar is rebuilt for each test case; with 4 actions it runs from 0 to 4 in
                    ' steps of 1.
                    _progressBar.Minimum = 0
                    _progressBar.Maximum = numOfActionsToExecute
                    _progressBar.Step = 1
                    _progressBar.Value = 0

                    SetProgressLabelText()
                Case "PRE_EXECUTE_ACTION"
                    progressInfo = String.Empty

                    ' Needs the data set read at PRE_EXECUTE_TESTCASE; without it, the action
                    ' cannot be found and the label shows no action text.
                    If m.GetBody.ContainsKey("actionGID") _
                        AndAlso Not testCaseDataSet Is Nothing Then
                        Dim actionGID As Guid = CType(m.GetBody.Item("actionGID"), Guid)
                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            ' The action is looked up by GID in the Actions table of that same
                            ' data set, so only actions belonging to the current test case are
                            ' expected.
                            Dim action As BE.TestCases.ActionsRow = testCaseDataSet.Actions.FindByGID(actionGID)

                            Dim executionStartFormatedStr As String = "Executing Action ({0} - {1}) ..."
                            Dim executionStartInfo As String = String.Empty
                            ' Same fallback as for test cases: the GID replaces a null Name, and
                            ' an empty string replaces a null Description.
                            If Not action.IsNameNull Then
                                If Not action.IsDescriptionNull Then
                                    executionStartInfo = String.Format(executionStartFormatedStr, action.Name, action.Description)
                                Else
                                    executionStartInfo = String.Format(executionStartFormatedStr, action.Name, String.Empty)
                                End If
                            Else
                                If Not action.IsDescriptionNull Then
                                    executionStartInfo = String.Format(executionStartFormatedStr, action.GID, action.Description)
                                Else
                                    executionStartInfo = String.Format(executionStartFormatedStr, action.GID, String.Empty)
                                End If
                            End If

                            progressInfo = executionStartInfo
                        End If
                    End If

                    SetProgressLabelText()
                Case "POST_EXECUTE_ACTION"
                    numOfActionsExecuted += 1
                    ' After the second of 4 actions the label reads "Actions:2/4 - Executing
                    ' Action (...) ..."; the text keeps the action just finished.
                    Me._progressBar.PerformStep()
                    SetProgressLabelText()
                Case "POST_EXECUTE_TESTCASE"
                    progressInfo = String.Empty

                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        ' The test case is read again and replaces the data set loaded at
                        ' PRE_EXECUTE_TESTCASE.
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)

                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCase As BE.TestCases.TestCasesRow = testCaseDataSet._TestCases.Rows(0)

                            Dim execCompletionFormatedStr As String = "Test Case ({0} - {1}) execution completed"
                            Dim execCompletionInfo As String = String.Empty
                            If Not testCase.IsNameNull Then
                                If Not testCase.IsDescriptionNull Then
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.Name, testCase.Description)
                                Else
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.Name, String.Empty)
                                End If
                            Else
                                If Not testCase.IsDescriptionNull Then
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.GID, testCase.Description)
                                Else
                                    execCompletionInfo = String.Format(execCompletionFormatedStr, testCase.GID, String.Empty)
                                End If
                            End If

                            progressInfo = execCompletionInfo
                        End If
                    End If

                    SetProgressLabelText()
            End Select
        End Sub

        ''' <summary>
        ''' The numerator is the bar value, so it matches the number of POST_EXECUTE_ACTION steps
        ''' since the last reset.
        ''' </summary>
        Private Sub SetProgressLabelText()
            Me._progressLabel.Text = String.Format("Actions:{0}/{1} - {2}", Me._progressBar.Value, Me.numOfActionsToExecute, progressInfo)
            Me._progressLabel.Refresh()
        End Sub

    End Class

#End Region

#Region "Instrumentation Observer"

    Partial Private Class RunTestCasesInstrumentationObserver
        Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        ''' <summary>
        ''' Session and business object used to reread test cases while messages arrive and while
        ''' the results table is built.
        ''' </summary>
        Private _session As ESSession
        Private testCasesBO As IBLL.TestCases
        Private testCaseDataSet As BE.TestCases

        ''' <summary>
        ''' Identifies the counter set inside testCasesAdmin into which durations are written and
        ''' from which they are read back as XML.
        ''' </summary>
        Private instrumentationSetGID As Guid
        Private testCasesAdmin As ICountersAdministration
        ''' <summary>
        ''' One counter shared across the run; it is started and stopped around one test case at a
        ''' time, so PRE and POST messages must come in pairs without nesting.
        ''' </summary>
        Private testCaseDurationCounter As IDurationCounter

        ''' <summary>
        ''' Builds a fresh data set on each read: the counter set's XML is loaded, then each counter
        ''' row whose GID resolves to exactly one test case becomes a row of the "Instrumentation"
        ''' table.
        ''' </summary>
        Public ReadOnly Property InstrumentationData() As DataSet
            Get
                Dim resultsDataSet As DataSet = New DataSet()
                ' ReadXml infers the tables from the XML, so values come back as strings and are
                ' parsed below.
                resultsDataSet.ReadXml(New System.IO.StringReader(Me.testCasesAdmin.ToXml(Me.instrumentationSetGID)))

                Dim instrumentationResultsDataSet As DataSet = New DataSet
                Dim mainTable As DataTable = New DataTable("Instrumentation")
                With mainTable.Columns
                    .Add("GID", GetType(Guid))
                    .Add("Name", GetType(String))
                    .Add("Description", GetType(String))
                    .Add("Duration", GetType(Decimal))
                End With
                ' Set GID column of the table as the primary key of the table
                mainTable.PrimaryKey = New DataColumn() {mainTable.Columns("GID")}
                instrumentationResultsDataSet.Tables.Add(mainTable)

                For Each instrumentationRow As DataRow In resultsDataSet.Tables("Counters").Rows
                    ' Rows without a GID column or with a null GID are skipped, as they cannot be
                    ' tied to a test case.
                    If instrumentationRow.Table.Columns.Contains("GID") _
                        AndAlso Not instrumentationRow.IsNull("GID") _
                            Then
                        ' The GID comes back as text from the XML and is parsed into a Guid.
                        Dim testCaseGID As Guid = New Guid(CType(instrumentationRow("GID"), String))

                        ' Counter rows whose GID no longer reads back as exactly one test case
                        ' produce no result row.
                        Me.testCaseDataSet = testCasesBO.Read(Me._session, testCaseGID)
                        If Me.testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCaseRow As BE.TestCases.TestCasesRow = Me.testCaseDataSet._TestCases.Rows(0)

                            Dim resultsDataRow As DataRow = mainTable.NewRow()
                            resultsDataRow("GID") = testCaseGID
                            ' Name prefers the counter's Code, then the test case Name, and is
                            ' DBNull when neither is set.
                            If instrumentationRow.Table.Columns.Contains("Code") _
                                AndAlso Not instrumentationRow.IsNull("Code") _
                                Then
                                resultsDataRow("Name") = instrumentationRow("Code")
                            Else
                                If Not testCaseRow.IsNameNull Then
                                    resultsDataRow("Name") = testCaseRow.Name
                                Else
                                    resultsDataRow("Name") = DBNull.Value
                                End If
                            End If

                            ' Description follows the same order: the counter's own value first,
                            ' then the test case's, then DBNull.
                            If instrumentationRow.Table.Columns.Contains("Description") _
                                AndAlso Not instrumentationRow.IsNull("Description") _
                                Then
                                resultsDataRow("Description") = instrumentationRow("Description")
                            Else
                                If Not testCaseRow.IsDescriptionNull Then
                                    resultsDataRow("Description") = testCaseRow.Description
                                Else
                                    resultsDataRow("Description") = DBNull.Value
                                End If
                            End If

                            If instrumentationRow.Table.Columns.Contains("Value") _
                                AndAlso Not instrumentationRow.IsNull("Value") _
                                Then
                                ' Parsed with the invariant culture so "1.25" means 1.25 under any
                                ' locale; a missing Value gives a duration of 0.
                                resultsDataRow("Duration") = Decimal.Parse(CType(instrumentationRow("Value"), String), Globalization.CultureInfo.InvariantCulture)
                            Else
                                resultsDataRow("Duration") = Decimal.Zero
                            End If

                            mainTable.Rows.Add(resultsDataRow)
                        End If
                    End If
                Next instrumentationRow

                ' The rows are returned as unchanged, as a finished result set.
                instrumentationResultsDataSet.AcceptChanges()

                Return instrumentationResultsDataSet
            End Get
        End Property

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()

            Select Case messageID
                Case "PRE_EXECUTE_TESTCASE"
                    ' Timing starts just before the engine runs a test case.
                    Me.testCaseDurationCounter.Start()
                Case "POST_EXECUTE_TESTCASE"
                    ' Stopped first so the duration covers only the execution, not the reread
                    ' below.
                    Me.testCaseDurationCounter.Stop()

                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        Me.testCaseDataSet = testCasesBO.Read(Me._session, testCaseGID)

                        If Me.testCaseDataSet._TestCases.Rows.Count = 1 Then
                            ' The duration in seconds is stored under the test case GID in the
                            ' set; a test case that does not read back as one row is timed but not
                            ' recorded.
                            Me.testCasesAdmin.AddCounterValue(Me.instrumentationSetGID, testCaseGID, Me.testCaseDurationCounter.DurationInSeconds)
                        End If
                    End If
            End Select
        End Sub
    End Class

#End Region

#Region "Subject of Observers"

    ''' <summary>
    ''' Sends the stop-button click to its observers, the engine when it is an observer, and also
    ''' observes the engine to learn when execution has already stopped.
    ''' </summary>
    Private Class RunTestCasesSubject
        Implements ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)), IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))

        Private _session As ESSession = Nothing
        ''' <summary>
        ''' WithEvents ties the Handles clause to whatever button this field holds; setting it to
        ''' Nothing also removes the Click handler.
        ''' </summary>
        Private WithEvents _stopButton As Button = Nothing
        Private stopButtonClickFlag As Boolean = False
        ''' <summary>
        ''' Observers are notified in the order they were attached.
        ''' </summary>
        Private observersList As IList(Of IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))) = New List(Of IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)))()

        Public Sub New(ByVal session As ESSession, ByVal stopButton As Button)
            _session = session
            _stopButton = stopButton
        End Sub

        Public Sub AttachObserver(ByVal o As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))) Implements ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)).AttachObserver
            ' No duplicate check: attaching the same observer twice makes it receive each message
            ' twice.
            Me.observersList.Add(o)
        End Sub

        Public Sub DetachObserver(ByVal o As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object))) Implements ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)).DetachObserver
            ' Remove takes out only the first match and does nothing for an observer that is not
            ' in the list.
            Me.observersList.Remove(o)
            ' The run detaches the last observer when it ends, and the stop button is let go then.
            If Me.observersList.Count = 0 Then
                ' Unhooking the button here means later clicks on the form's stop button no longer
                ' reach this instance after its run.
                _stopButton = Nothing
            End If
        End Sub

        Public Sub NotifyObservers(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)).NotifyObservers
            For Each o As IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) In Me.observersList
                ' Called on the UI thread from the click handler, while the engine call is in
                ' progress, through DoEvents.
                o.UpdateObserver(m)
            Next o
        End Sub

        Private Sub _stopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _stopButton.Click
            ' Check Flag to see if user clicked the Stop button before and a stop message has been issued to the observers
            If stopButtonClickFlag Then
                Exit Sub
            End If

            ' Mark first stop button click 
            stopButtonClickFlag = True

            ' The message carries only its header "STOP_TESTCASE_EXECUTION" and an empty body.
            NotifyObservers(New RunTestCasesMessage.StopTestCaseExecutionMessage)
        End Sub

        Public Sub UpdateObserver(ByVal m As IMessage(Of String, IDictionary(Of String, Object), Object)) Implements IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)).UpdateObserver
            Dim messageID As String = m.GetHeader()

            Select Case messageID
                Case "TESTCASE_EXECUTION_STOPPED"
                    ' A stop reported by the engine counts as if the button had been clicked, so
                    ' later clicks in this run are ignored.
                    stopButtonClickFlag = True
            End Select
        End Sub

#Region "The messages that the Subject passes through the Observers"

        ' Each message will include a Header (string message) and a Body (Collection)
        ' Also will provide two get functions
        ' - One for filling the header of the message 
        ' - One for taking the body of the message for processing by receiving observer

        Private MustInherit Class RunTestCasesMessage
            Implements IMessage(Of String, IDictionary(Of String, Object), Object)

            ''' <summary>
            ''' The header each observer switches on through GetHeader.
            ''' </summary>
            Private _messageID As String

            Public Sub New(ByVal messageID As String)
                _messageID = messageID
            End Sub

            ''' <summary>
            ''' Empty unless a subclass fills it; the stop message leaves it empty.
            ''' </summary>
            Protected body As IDictionary(Of String, Object) = New Dictionary(Of String, Object)()


            ''' <summary>
            ''' These messages carry no attachments.
            ''' </summary>
            Public Function GetAttacments() As Object Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetAttacments
                Return Nothing
            End Function

            Public Function GetBody() As IDictionary(Of String, Object) Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetBody
                ' Returns the dictionary itself, not a copy, so every receiver sees the same
                ' instance.
                Return Me.body
            End Function

            Public Function GetHeader() As String Implements IMessage(Of String, IDictionary(Of String, Object), Object).GetHeader
                Return Me._messageID
            End Function

            ''' <summary>
            ''' Message the subject sends when the stop button is first clicked in a run.
            ''' </summary>
            Friend Class StopTestCaseExecutionMessage

                Inherits RunTestCasesMessage

                Public Sub New()
                    ' The header string is what the receiving engine sees; changing it changes how
                    ' the engine recognises the stop request.
                    MyBase.New("STOP_TESTCASE_EXECUTION")
                End Sub

            End Class

        End Class

#End Region

    End Class

#End Region

#End Region

End Class
