' Lists the test cases of the namespace path held in currentNamespaceTextBox, edits one case and
' its ordered actions at a time, and runs that case through an engine with live progress and a
' stop button. The list grid reads testCasesDataSet, while the editors read testCaseDataSet, a
' separate edit buffer that holds at most one case and whose Actions table feeds actionsDataView,
' the actions grid and the action editors. Edit, new, copy, run, namespace change and close all
' start the same way: end pending edits, offer to save, validate, save through testCasesBO, and
' only then replace the buffer's contents. A run links the nested observer classes to the engine
' so engine messages drive the progress bar and the stop button sends a message back to the
' engine. The constructor must run before Load, and Load binds every control before it unlocks the
' namespace combo's ValueChanged handler.
Imports Telroro.Framework.Windows.Helper
Imports Telroro.Framework.Windows.Shared
Imports Telroro.Framework.Windows.Forms
Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems

Public Class frmTestCasesList

    Private session As Framework.Platform.ESSession


#Region "Private variables"
    ''' <summary>
    ''' While True, nextLevelNamespaceCombo_ValueChanged returns at once, so values set by code are
    ''' not taken as the user choosing a namespace; it is True from the constructor until the end of
    ''' Load, and again inside RefreshNextLevelNamespaceCombo and
    ''' RestoreNextLevelNamespaceComboPreviousValue.
    ''' </summary>
    Private nextLevelNamespaceCombo_ValueChanged_Locked As Boolean
    ''' <summary>
    ''' Combo value before the user's latest pick; RestoreNextLevelNamespaceComboPreviousValue puts
    ''' it back when saving fails, so the combo still matches the namespace shown.
    ''' </summary>
    Private nextLevelNamespaceComboPreviousValue As Object
    Private testCasesBO As IBLL.TestCases
    ''' <summary>
    ''' List source for testCasesGrid; it is refilled with Clear and Merge rather than replaced, so
    ''' the grid binding set in Load stays on this instance.
    ''' </summary>
    Private testCasesDataSet As BE.TestCases
    ''' <summary>
    ''' Edit buffer holding zero or one test case with its actions; every editor binds to it, and
    ''' each case switch empties and refills it in place.
    ''' </summary>
    Private testCaseDataSet As BE.TestCases
    Private actionsBO As IBLL.Actions
    ''' <summary>
    ''' Library of action types, read once in Load; it fills the action type drop-down and supplies
    ''' the Name, Description and Params copied into newly added actions.
    ''' </summary>
    Private actionsDataSet As BE.Actions
    ''' <summary>
    ''' Sorted by SeqNum and limited to current rows, so deleted actions drop out and a changed
    ''' SeqNum moves its row in the grid; the grid, the action editors, the type combo and the
    ''' currency manager all share this view and therefore one current row.
    ''' </summary>
    Private actionsDataView As DataView
    ''' <summary>
    ''' Used to move the current action to a given GID after adds, copies and moves, and to end the
    ''' pending edit on the current action row.
    ''' </summary>
    Private actionsCurrencyManager As CurrencyManagerAdapter
    ''' <summary>
    ''' Kept in a field so the Format handler can be attached to this binding after it is added.
    ''' </summary>
    Private actionSeqNumBinding As Binding
    Private actionTypesDataView As DataView
    Private namespacesBO As Framework.Helpers.IBLL.Namespaces
    Private namespacesDataSet As Framework.Helpers.BE.Namespaces
    Private namespacesDataView As DataView
    ''' <summary>
    ''' GIDs made fresh for each form and given to the two pseudo-rows added by
    ''' ReadNamespaceNextLevel, so the combo handler tells "select next level" and "go back one
    ''' level" apart from real namespaces.
    ''' </summary>
    Private emptyNextLevelGID As Guid
    Private backNextLevelGID As Guid
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Creates the form with the current session, its business objects, the edit buffer and the
    ''' namespaces. The namespace combo stays locked until Load has bound it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' The session returned here is passed to every business-object call and to the run
        ' observers.
        Me.session = Framework.Windows.Components.LoginSession.GetCurrentSession(True)
        Me.testCasesBO = BLLFactory.TestCases.Create()
        Me.actionsBO = BLLFactory.Actions.Create()
        Me.namespacesBO = Framework.Helpers.BLLFactory.Namespaces.Create()
        Me.testCaseDataSet = New BE.TestCases()
        Me.namespacesDataSet = New Framework.Helpers.BE.Namespaces()
        Me.emptyNextLevelGID = Guid.NewGuid()
        Me.backNextLevelGID = Guid.NewGuid()
        ' Load sets the combo during binding; this lock keeps those changes from being read as
        ' navigation until Load unlocks it at its end.
        Me.nextLevelNamespaceCombo_ValueChanged_Locked = True
        ' Each Clear of the edit buffer, done on edit, new, copy, delete and namespace change,
        ' reaches OnEditBufferCleared through this handler.
        AddHandler Me.testCaseDataSet._TestCases.TableCleared, AddressOf OnEditBufferCleared
    End Sub

    ''' <summary>
    ''' Once the edit buffer is emptied, the editors bound to it show nothing.
    ''' </summary>
    Private Sub OnEditBufferCleared(ByVal sender As Object, ByVal e As DataTableClearEventArgs)
        ' The seven text editors bound to the edit buffer or actionsDataView; the type combo is
        ' not a TextBox and is reset on its own below.
        For Each editor As TextBox In New TextBox() {Me.testCaseNameTextBox, Me.testCaseDescriptionTextBox, Me.testCaseCommentTextBox, Me.actionSeqNumTextBox, Me.actionNameTextBox, Me.actionDescriptionTextBox, Me.actionParamsTextBox}
            editor.Text = String.Empty
        Next
        Me.actionTypeCombo.Value = Nothing
    End Sub
#End Region

#Region "Nested classes"
    ''' <summary>
    ''' Shows one run's progress from engine message headers: at case start it reads the case to
    ''' count its actions, which become the progress bar's maximum, and each finished action steps
    ''' the bar and rewrites the label.
    ''' </summary>
    Private Class RunTestCaseProgressObserver
        Implements Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))

        ''' <summary>
        ''' This instance's own business object and dataset hold the reads made here, so a progress
        ''' read never touches the form's edit buffer.
        ''' </summary>
        Private testCasesBO As IBLL.TestCases = BLLFactory.TestCases.Create
        Private testCaseDataSet As BE.TestCases = Nothing
        Private _session As Framework.Platform.ESSession = Nothing
        Private _progressBar As ProgressBar = Nothing
        Private _progressLabel As Label = Nothing
        Private numOfActionsToExecute As Integer = 0
        Private numOfActionsExecuted As Integer = 0
        Private progressInfo As String = String.Empty

        Public Sub New(ByVal session As Framework.Platform.ESSession, ByVal progressBar As ProgressBar, ByVal progressLabel As Label)
            _session = session
            _progressBar = progressBar
            _progressLabel = progressLabel
        End Sub

        Public Sub UpdateObserver(ByVal m As Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) Implements Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).UpdateObserver
            ' Headers are plain strings; a header not listed here leaves progress unchanged.
            Select Case m.GetHeader
                Case "PRE_EXECUTE_TESTCASE"
                    ' Every counter resets at case start, so a run begins from zero even if this
                    ' observer got messages before.
                    testCaseDataSet = Nothing
                    numOfActionsToExecute = 0
                    numOfActionsExecuted = 0
                    progressInfo = String.Empty

                    ' If the body lacks "testCaseGID" or the read finds no single row,
                    ' numOfActionsToExecute stays 0 and the bar runs from 0 to 0.
                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)
                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCaseRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
                            ' Example: a case with 4 action rows gives a bar from 0 to 4 and the
                            ' label "Actions:0/4 - ".
                            numOfActionsToExecute = testCaseRow.GetActionsRows.Length
                        End If
                    End If

                    _progressBar.Minimum = 0
                    _progressBar.Maximum = numOfActionsToExecute
                    _progressBar.Step = 1
                    _progressBar.Value = 0

                    ' Show progress
                    Me.SetProgressLabelText()
                Case "PRE_EXECUTE_ACTION"
                    progressInfo = String.Empty

                    ' With no dataset loaded at case start, no action details can be looked up;
                    ' the label is still refreshed with empty info.
                    If m.GetBody.ContainsKey("actionGID") AndAlso Not testCaseDataSet Is Nothing Then
                        Dim actionGID As Guid = CType(m.GetBody.Item("actionGID"), Guid)
                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            ' The action is looked up in the dataset read at case start, so the
                            ' label shows stored names, not later unsaved edits.
                            Dim actionRow As BE.TestCases.ActionsRow = testCaseDataSet.Actions.FindByGID(actionGID)
                            Dim progressInfoTemplate As String = "Executing Action ({0} - {1}) ..."
                            Dim progressInfoText As String = String.Empty
                            ' The first placeholder takes Name, or the GID when Name is null; the
                            ' second takes Description or an empty string. Example: Name "Login"
                            ' with no description gives "Executing Action (Login - ) ...".
                            If Not actionRow.IsNameNull Then
                                If Not actionRow.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, actionRow.Name, actionRow.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, actionRow.Name, String.Empty)
                                End If
                            Else
                                If Not actionRow.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, actionRow.GID, actionRow.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, actionRow.GID, String.Empty)
                                End If
                            End If

                            progressInfo = progressInfoText

                        End If
                    End If

                    ' Show progress
                    Me.SetProgressLabelText()
                Case "POST_EXECUTE_ACTION"
                    ' The label shows the bar's Value, not this counter; PerformStep stops at
                    ' Maximum, so extra POST_EXECUTE_ACTION messages leave the bar full.
                    numOfActionsExecuted += 1
                    _progressBar.PerformStep()

                    ' Show progress
                    Me.SetProgressLabelText()
                Case "POST_EXECUTE_TESTCASE"
                    progressInfo = String.Empty

                    If m.GetBody.ContainsKey("testCaseGID") Then
                        Dim testCaseGID As Guid = CType(m.GetBody.Item("testCaseGID"), Guid)

                        ' The case is read again at the end, and its text uses the same
                        ' Name-or-GID and Description-or-empty fallback as the action text.
                        testCaseDataSet = testCasesBO.Read(_session, testCaseGID)
                        If testCaseDataSet._TestCases.Rows.Count = 1 Then
                            Dim testCaseRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)

                            Dim progressInfoTemplate As String = "Test Case ({0} - {1}) execution completed"
                            Dim progressInfoText As String = String.Empty
                            If Not testCaseRow.IsNameNull Then
                                If Not testCaseRow.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, testCaseRow.Name, testCaseRow.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, testCaseRow.Name, String.Empty)
                                End If
                            Else
                                If Not testCaseRow.IsDescriptionNull Then
                                    progressInfoText = String.Format(progressInfoTemplate, testCaseRow.GID, testCaseRow.Description)
                                Else
                                    progressInfoText = String.Format(progressInfoTemplate, testCaseRow.GID, String.Empty)
                                End If
                            End If

                            progressInfo = progressInfoText

                        End If
                    End If

                    ' Show progress
                    Me.SetProgressLabelText()
            End Select
        End Sub

        Private Sub SetProgressLabelText()
            ' Example: after 2 of 4 actions the label reads "Actions:2/4 - Executing Action (Login
            ' - ) ...". Refresh repaints the label at once, since the run keeps the UI thread
            ' busy.
            _progressLabel.Text = String.Format("Actions:{0}/{1} - {2}", _progressBar.Value, numOfActionsToExecute, progressInfo)
            _progressLabel.Refresh()
        End Sub

    End Class

    ''' <summary>
    ''' Links the form's stop button to the engine: the engine attaches to it as an observer and
    ''' gets a stop message on click, and it observes the engine so a stop the engine reports also
    ''' blocks later clicks.
    ''' </summary>
    Private Class RunTestCaseSubject
        Implements Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)),
                    Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))


        Private _session As Framework.Platform.ESSession = Nothing
        ''' <summary>
        ''' Declared WithEvents so the Handles clause below follows whatever button this field
        ''' holds; setting it to Nothing in DetachObserver unhooks Click.
        ''' </summary>
        Private WithEvents _stopButton As Button = Nothing
        Private _testCaseGID As Guid = Guid.Empty
        ''' <summary>
        ''' One-shot flag: the first click sends the stop message and later clicks do nothing;
        ''' TESTCASE_EXECUTION_STOPPED from the engine sets it as well.
        ''' </summary>
        Private stopButtonClickFlag As Boolean = False

        Private observersList As IList(Of Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))) = New List(Of Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)))

        Public Sub New(ByVal session As Framework.Platform.ESSession, ByVal stopButton As Button, ByVal testCaseGID As Guid)
            _session = session
            _stopButton = stopButton
            _testCaseGID = testCaseGID
        End Sub

        Public Sub AttachObserver(ByVal o As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))) Implements Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).AttachObserver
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
            ' Each attached observer receives the message in attach order.
            For Each observer As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) In observersList
                observer.UpdateObserver(m)
            Next
        End Sub

        Private Sub _stopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _stopButton.Click
            If stopButtonClickFlag Then
                ' Do nothing
            Else
                stopButtonClickFlag = True
                ' The message carries the GID of the case this subject was made for, so the
                ' receiver can match it to its run.
                Me.NotifyObservers(New RunTestCaseMessage.StopTestCaseExecutionMessage(_testCaseGID))
            End If
        End Sub

        Public Sub UpdateObserver(ByVal m As Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) Implements Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).UpdateObserver
            Select Case m.GetHeader
                ' The engine reporting a stop sets the flag, so a later click sends no further
                ' stop message.
                Case "TESTCASE_EXECUTION_STOPPED"
                    stopButtonClickFlag = True
            End Select
        End Sub


        ''' <summary>
        ''' Base for messages sent from this subject: the header is the message ID given to the
        ''' constructor, the body is a dictionary that subclasses fill, and there are no
        ''' attachments.
        ''' </summary>
        Private MustInherit Class RunTestCaseMessage
            Implements Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)

            Private _messageID As String
            ''' <summary>
            ''' Protected so subclass constructors can add their body entries.
            ''' </summary>
            Protected body As IDictionary(Of String, Object) = New Dictionary(Of String, Object)

            Public Sub New(ByVal messageID As String)
                _messageID = messageID
            End Sub

            Public Function GetAttacments() As Object Implements Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, IDictionary(Of String, Object), Object).GetAttacments
                Return Nothing
            End Function

            Public Function GetBody() As IDictionary(Of String, Object) Implements Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, IDictionary(Of String, Object), Object).GetBody
                Return body
            End Function

            Public Function GetHeader() As String Implements Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, IDictionary(Of String, Object), Object).GetHeader
                Return _messageID
            End Function

            Friend Class StopTestCaseExecutionMessage
                Inherits RunTestCaseMessage

                Public Sub New(ByVal testCaseGID As Guid)
                    ' Builds header "STOP_TESTCASE_EXECUTION" with the body key "testCaseGID"
                    ' holding the GID of the case to stop.
                    MyBase.New("STOP_TESTCASE_EXECUTION")
                    body.Add("testCaseGID", testCaseGID)
                End Sub
            End Class
        End Class
    End Class

    ''' <summary>
    ''' The run is a direct call on the UI thread, so after each action this observer pumps the
    ''' message loop; that lets the stop click and repaints be handled while the engine is still
    ''' working.
    ''' </summary>
    Private Class RunTestCaseUIResponsiveObserver
        Implements Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object))

        Public Sub UpdateObserver(ByVal m As Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) Implements Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)).UpdateObserver
            Select Case m.GetHeader
                Case "POST_EXECUTE_ACTION"
                    Application.DoEvents()
            End Select
        End Sub
    End Class
#End Region

#Region "Public form methods"
    ''' <summary>
    ''' Runs once: reads namespaces, action types and the case list, sets up both grids, binds every
    ''' editor and the combos, and only then unlocks the namespace combo handler.
    ''' </summary>
    Private Sub frmTestCasesList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Loads the child namespaces of whatever path the current-namespace box holds when the
        ' form loads, plus the two pseudo-rows.
        Me.ReadNamespaceNextLevel()

        Me.namespacesDataView = New DataView(Me.namespacesDataSet._Namespaces, String.Empty, "Name", DataViewRowState.CurrentRows)

        ' Action types are read only here, so types added elsewhere while the form is open do not
        ' appear in the drop-down.
        Me.actionsDataSet = Me.actionsBO.ReadAll(session)
        Me.actionTypesDataView = New DataView(Me.actionsDataSet._Actions, String.Empty, "Name", DataViewRowState.CurrentRows)

        ' Case list for the current path; later refreshes clear and merge into this same instance.
        Me.testCasesDataSet = Me.testCasesBO.ReadAll(session, currentNamespaceTextBox.Text)

        With testCasesGrid
            ESJanusUtil.Initialize(testCasesGrid)
            .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            .GroupByBoxVisible = False
            .FilterMode = Janus.Windows.GridEX.FilterMode.None
            .ColumnAutoResize = False
            ' Multiple selection lets runTestCasesButton run several cases at once.
            .SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection

            ESJanusUtil.Bind(testCasesGrid, testCasesDataSet, "TestCases")

            .RootTable = New Janus.Windows.GridEX.GridEXTable
            ESJanusUtil.AddTextColumn(testCasesGrid, "Name", "Name", 80)
            .RootTable.Columns("Name").Selectable = True

            ESJanusUtil.AddTextColumn(testCasesGrid, "Description", "Description", 360)
            .RootTable.Columns("Description").Selectable = True
        End With

        With actionsGrid
            ESJanusUtil.Initialize(actionsGrid)
            .AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.False
            .AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
            ' Editing is on for the actions grid, but only the Inactive and ExpectedException
            ' columns below are selectable; the other fields change through the editors under the
            ' grid.
            .AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            .GroupByBoxVisible = False
            .FilterMode = Janus.Windows.GridEX.FilterMode.None
            .ColumnAutoResize = False
            .SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection

            ' The view wraps the edit buffer's Actions table, which later Clear and Merge calls
            ' keep, so this binding stays valid for every case loaded.
            actionsDataView = New DataView(testCaseDataSet.Actions, String.Empty, "SeqNum", DataViewRowState.CurrentRows)
            ESJanusUtil.Bind(actionsGrid, actionsDataView, String.Empty)

            .RootTable = New Janus.Windows.GridEX.GridEXTable
            ESJanusUtil.AddTextColumn(actionsGrid, "SeqNum", "ID", 30)
            .RootTable.Columns("SeqNum").Selectable = False

            ESJanusUtil.AddTextColumn(actionsGrid, "Name", "Name", 150)
            .RootTable.Columns("Name").Selectable = False

            ESJanusUtil.AddTextColumn(actionsGrid, "Description", "Description", 530)
            .RootTable.Columns("Description").Selectable = False

            ESJanusUtil.AddBooleanColumn(actionsGrid, "Inactive", "Inactive", 30)
            .RootTable.Columns("Inactive").Selectable = True

            ESJanusUtil.AddBooleanColumn(actionsGrid, "ExpectedException", "Exc", 30)
            .RootTable.Columns("ExpectedException").Selectable = True
        End With

        With testCaseNameTextBox
            ' The "TestCases.Name" path binds to the current row of the buffer's TestCases table,
            ' which is its only row when a case is loaded.
            .DataBindings.Add(New Binding("Text", testCaseDataSet, "TestCases.Name"))
        End With

        With testCaseDescriptionTextBox
            .DataBindings.Add(New Binding("Text", testCaseDataSet, "TestCases.Description"))
        End With

        With testCaseCommentTextBox
            .DataBindings.Add(New Binding("Text", testCaseDataSet, "TestCases.Comment"))
        End With

        ' The combo's value is bound to the current action's fActionGID; its drop-down lists
        ' action types by Name with GID as the value, and a change raises ColumnChanged, handled
        ' by OnActionColumnChanged.
        ESJanusUtil.Bind(actionTypeCombo, actionsDataView, "fActionGID")
        ESJanusUtil.BindDropDown(actionTypeCombo, actionTypesDataView, String.Empty, "Name", "GID")
        ESJanusUtil.AddTextColumn(actionTypeCombo, "Name", "Name", 80)
        ESJanusUtil.AddTextColumn(actionTypeCombo, "Description", "Description", 530)

        actionSeqNumBinding = New Binding("Text", actionsDataView, "SeqNum")
        With actionSeqNumTextBox
            .DataBindings.Add(actionSeqNumBinding)
        End With
        ' Format runs each time the binding pushes SeqNum to the text box.
        AddHandler actionSeqNumBinding.Format, AddressOf OnFormatStringToInteger

        With actionNameTextBox
            .DataBindings.Add(New Binding("Text", actionsDataView, "Name"))
        End With

        With actionDescriptionTextBox
            .DataBindings.Add(New Binding("Text", actionsDataView, "Description"))
        End With

        With actionParamsTextBox
            .DataBindings.Add(New Binding("Text", actionsDataView, "Params"))
        End With

        ESJanusUtil.BindDropDown(nextLevelNamespaceCombo, namespacesDataView, String.Empty, "Name", "GID")
        ESJanusUtil.AddTextColumn(nextLevelNamespaceCombo, "Name", "Name", 380)

        ' The adapter works on the same view as the grid and editors, so MoveTo repositions all of
        ' them together.
        Me.actionsCurrencyManager = New CurrencyManagerAdapter(Me, actionsDataView)

        ' The placeholder is the starting pick and is also recorded as the value to restore.
        Me.nextLevelNamespaceCombo.Value = Me.emptyNextLevelGID
        nextLevelNamespaceComboPreviousValue = Me.nextLevelNamespaceCombo.Value

        ' The buffer's Actions table is never replaced, so this one handler covers every case
        ' loaded during the form's life.
        AddHandler testCaseDataSet.Actions.ColumnChanged, AddressOf OnActionColumnChanged

        ' Unlocked last, so ValueChanged raised by the bindings above was ignored.
        nextLevelNamespaceCombo_ValueChanged_Locked = False
    End Sub

    ''' <summary>
    ''' e.Cancel is only set in the failure branches; if the user declines to save, the form closes
    ''' and the changes are dropped.
    ''' </summary>
    Private Sub frmTestCasesList_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Pending edits are committed first so HasChanges also counts values still sitting in the
        ' editors.
        Me.HandleIncompleteEditing()

        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                ' Errors here are the column errors just set by CheckTestCaseInEditModeForErrors.
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    ' After errors are shown, the user picks between closing without saving and
                    ' staying on the form to fix them.
                    If (ESMessageBox.Confirm("Exit without save?", "")) Then
                        e.Cancel = False
                    Else
                        e.Cancel = True
                    End If
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    If (ESMessageBox.Confirm("Exit without save?", "")) Then
                        e.Cancel = False
                    Else
                        e.Cancel = True
                    End If
                    Return
                End Try
            End If
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutESUnitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutESUnitToolStripMenuItem.Click
        ' The version text comes from the "Version" setting of the "Tests.xml" configuration
        ' section.
        Dim version As String = Framework.Helpers.Configurations.Sections.Settings("Tests.xml", "Version")
        ESMessageBox.Inform(String.Format("Version {0}", version), "ESUnit")
    End Sub

    ''' <summary>
    ''' Saves the edit buffer under the current namespace path. AcceptChanges runs only after Save
    ''' returns, so when Save throws the changes stay pending and HasChanges remains True; the
    ''' exception reaches the caller, which reports it, and Finally restores the cursor.
    ''' </summary>
    Private Sub OnSaveTestCase()
        Try
            ESCursor.WaitOn(False)

            testCasesBO.Save(session, testCaseDataSet, Me.currentNamespaceTextBox.Text)
            testCaseDataSet.AcceptChanges()
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the case selected in the list into the edit buffer, after offering to save the case
    ''' being edited.
    ''' </summary>
    Private Sub OnEditTestCase()
        ' With no selected data row, nothing is asked or changed.
        If testCasesGrid.GetRow Is Nothing OrElse testCasesGrid.GetRow.DataRow Is Nothing Then
            Return
        End If

        Me.HandleIncompleteEditing()

        ' If the user declines to save, the pending changes are dropped by the Clear below.
        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Return
                End Try
            End If
        End If

        ' This row comes from the list dataset, not from the buffer.
        Dim testCaseRow As BE.TestCases.TestCasesRow = CType(CType(testCasesGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.TestCasesRow)

        ' Only an Unchanged list row is loaded. Clear empties the buffer but keeps its bindings,
        ' Merge copies in the freshly read case and actions, and AcceptChanges makes them
        ' Unchanged so HasChanges stays False until the user edits.
        If testCaseRow.RowState = DataRowState.Unchanged Then
            testCaseDataSet.Clear()
            testCaseDataSet.Merge(Me.testCasesBO.Read(Me.session, testCaseRow.GID))
            testCaseDataSet.AcceptChanges()
        End If
    End Sub

    Private Sub editTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles editTestCaseButton.Click
        Me.OnEditTestCase()
    End Sub

    Private Sub testCasesGrid_DoubleClick(sender As System.Object, e As System.EventArgs) Handles testCasesGrid.DoubleClick
        Me.OnEditTestCase()
    End Sub

    ''' <summary>
    ''' Deletes the selected list case from the store after confirmation, and empties the edit
    ''' buffer too when that case is the one loaded in it.
    ''' </summary>
    Private Sub deleteTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles deleteTestCaseButton.Click
        If testCasesGrid.GetRow Is Nothing OrElse testCasesGrid.GetRow.DataRow Is Nothing Then
            Return
        End If

        Dim testCaseRow As BE.TestCases.TestCasesRow = CType(CType(testCasesGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.TestCasesRow)

        ' True when the buffer holds a loaded case; a new, unsaved case (Added) goes to the Else
        ' branch, since it cannot be the selected stored case.
        If testCaseDataSet._TestCases.Rows.Count = 1 AndAlso testCaseDataSet._TestCases.Rows(0).RowState <> DataRowState.Added Then
            ' Test Case is in edit mode or it was in edit mode.
            ' Test Case row from testCaseDataSet is the same row with test case row from testCasesDataSet due to merge operation in OnEditTestCase or OnNewTestCase methods.

            Dim editedTestCaseRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
            If editedTestCaseRow.RowState <> DataRowState.Added Then
                ' Compares GIDs to tell whether the selected list case is the one loaded in the
                ' buffer.
                If Object.Equals(testCaseRow.GID, editedTestCaseRow.GID) Then
                    ' Test case in edit mode is selected to be deleted 
                    Dim template As String = "You have selected to delete a test case ({0}) while it's in edit mode. Continue and delete it?"
                    Dim res As String = String.Empty
                    If Not testCaseRow.IsNameNull Then
                        res = String.Format(template, testCaseRow.Name)
                    Else
                        res = String.Format(template, testCaseRow.GID)
                    End If
                    ' The deletion goes ahead only when DoubleConfirm returns True.
                    If ESMessageBox.DoubleConfirm(res, "Are you sure?", "") Then
                        Try
                            ' The store is deleted from first; when that throws, the error is
                            ' reported and neither dataset changes.
                            Me.testCasesBO.Delete(Me.session, testCaseRow.GID)
                        Catch ex As Exception
                            ESMessageBox.ReportException(ex, "", "")
                            Return
                        End Try
                        ' Emptying and accepting the buffer leaves no pending changes, so later
                        ' actions do not offer to save the deleted case.
                        testCaseDataSet.Clear()
                        testCaseDataSet.AcceptChanges()
                        ' Deleting the grid row marks the list row Deleted, and AcceptChanges
                        ' removes it, leaving the list with no pending changes, which
                        ' refreshTestCasesButton requires.
                        testCasesGrid.GetRow.Delete()
                        testCasesDataSet.AcceptChanges()
                    End If
                Else
                    ' Test case in edit mode is not selected to be deleted. Test case in grid is selected to be deleted
                    Dim template As String = "Delete test case ({0})?"
                    Dim res As String = String.Empty
                    If Not testCaseRow.IsNameNull Then
                        res = String.Format(template, testCaseRow.Name)
                    Else
                        res = String.Format(template, testCaseRow.GID)
                    End If
                    If ESMessageBox.DoubleConfirm(res, "Are you sure?", "") Then
                        Try
                            Me.testCasesBO.Delete(Me.session, testCaseRow.GID)
                        Catch ex As Exception
                            ESMessageBox.ReportException(ex, "", "")
                            Return
                        End Try
                        ' Since testCaseRow belongs to grid datasource (not to in edit mode datasource) we don't need to clear in edit mode buffers (dataset)
                        testCasesGrid.GetRow.Delete()
                        ' As above, accepting keeps the list free of pending changes.
                        testCasesDataSet.AcceptChanges()
                    End If
                End If
            End If

        Else
            ' Test Case is not in edit mode
            ' Test Case row from testCaseDataSet is not the same row with test case row from testCasesDataSet due to merge operation in OnEditTestCase or OnNewTestCase methods.
            ' testCasesDataSet return rows  to testCasesGrid
            Dim template As String = "Delete test case ({0})?"
            Dim res As String = String.Empty
            If Not testCaseRow.IsNameNull Then
                res = String.Format(template, testCaseRow.Name)
            Else
                res = String.Format(template, testCaseRow.GID)
            End If
            ' Same confirm, delete and accept sequence as in the other branches; the buffer is
            ' left alone.
            If ESMessageBox.DoubleConfirm(res, "Are you sure?", "") Then
                Try
                    Me.testCasesBO.Delete(Me.session, testCaseRow.GID)
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Return
                End Try
                ' Since testCaseRow belongs to grid datasource (not to in edit mode datasource) we don't need to clear in edit mode buffers (dataset)
                testCasesGrid.GetRow.Delete()
                ' Accepting removes the deleted row so the list stays refreshable.
                testCasesDataSet.AcceptChanges()
            End If
        End If
    End Sub

    Private Sub refreshTestCasesButton_Click(sender As System.Object, e As System.EventArgs) Handles refreshTestCasesButton.Click
        ' Refreshes only when the list has no pending changes; otherwise the click does nothing.
        If Not testCasesDataSet Is Nothing AndAlso testCasesDataSet.HasChanges = False Then
            Me.OnRefreshTestCases()
        End If
    End Sub

    Private Sub runTestCasesButton_Click(sender As System.Object, e As System.EventArgs) Handles runTestCasesButton.Click
        ' Selected case GIDs are collected in the order of the grid's selection.
        Dim selectedTestCases As ArrayList = New ArrayList
        For Each gsi As Janus.Windows.GridEX.GridEXSelectedItem In testCasesGrid.SelectedItems
            Dim testCaseRow As BE.TestCases.TestCasesRow = CType(CType(gsi.GetRow.DataRow, DataRowView).Row, BE.TestCases.TestCasesRow)
            selectedTestCases.Add(testCaseRow.GID)
        Next

        If selectedTestCases.Count > 0 Then
            ' ToArray(GetType(Guid)) yields a typed Guid array for the run form, which is shown
            ' modally and disposed afterwards.
            Dim f As Form = FormsFactory.TestCases.CreateRunForm(selectedTestCases.ToArray(GetType(Guid)))
            f.ShowDialog()
            f.Dispose()
            f = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Turns a combo pick into navigation: the placeholder does nothing, "go back" drops the last
    ''' path segment, and a real namespace appends its name; each move reloads the combo and the
    ''' list for the new path.
    ''' </summary>
    Private Sub nextLevelNamespaceCombo_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nextLevelNamespaceCombo.ValueChanged
        If nextLevelNamespaceCombo_ValueChanged_Locked Then
            Return
        End If

        Me.HandleIncompleteEditing()

        ' Same save offer as the other switch points; when validation or saving fails, the combo
        ' is set back so it still matches the path shown.
        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    ' Restoring under the lock keeps this change from re-entering the handler.
                    Me.RestoreNextLevelNamespaceComboPreviousValue()
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Me.RestoreNextLevelNamespaceComboPreviousValue()
                    Return
                End Try
            End If
        End If

        ' The buffer is emptied before the pick is examined, so declined changes are dropped even
        ' when the pick turns out to be the placeholder.
        Me.testCaseDataSet.Clear()

        Dim nextNamespaceGID As Guid = Me.nextLevelNamespaceCombo.Value

        If nextNamespaceGID.Equals(emptyNextLevelGID) Then
            ' Nothing Selected do nothing
            Return
        End If

        ' Example: "A.B.C" becomes "A.B", "A" becomes the empty root, and at the root nothing
        ' happens.
        If nextNamespaceGID.Equals(backNextLevelGID) Then
            ' Back namespace selected

            If Me.currentNamespaceTextBox.Text = String.Empty Then
                ' Already in root level do nothing
                Return
            End If

            If Me.currentNamespaceTextBox.Text.IndexOf("."c) = -1 Then
                ' We are in first level go to root
                Me.currentNamespaceTextBox.Text = String.Empty
                Me.RefreshNextLevelNamespaceCombo()
                Me.OnRefreshTestCases()
                Me.testCasesGrid.Focus()
            Else
                ' Keeps everything before the last dot: "Tests.Web.Login" gives "Tests.Web".
                Me.currentNamespaceTextBox.Text = Me.currentNamespaceTextBox.Text.Substring(0, Me.currentNamespaceTextBox.Text.LastIndexOf("."c))
                Me.RefreshNextLevelNamespaceCombo()
                Me.OnRefreshTestCases()
                Me.testCasesGrid.Focus()
            End If
        Else
            ' A GID not found among the loaded namespaces ends the handler without navigating.
            Dim namespaceRow As Framework.Helpers.BE.Namespaces.NamespacesRow = Me.namespacesDataSet._Namespaces.FindByGID(nextNamespaceGID)

            If namespaceRow Is Nothing Then
                ' Do nothing
                Return
            End If

            ' Example: at the root, picking "A" gives "A"; at "A", picking "B" gives "A.B".
            If Me.currentNamespaceTextBox.Text = String.Empty Then
                Me.currentNamespaceTextBox.Text = namespaceRow.Name
            Else
                Me.currentNamespaceTextBox.Text = Me.currentNamespaceTextBox.Text & "." & namespaceRow.Name
            End If

            ' The combo is reloaded for the new path first, then the list is read for that same
            ' path, and focus moves to the list.
            Me.RefreshNextLevelNamespaceCombo()
            Me.OnRefreshTestCases()
            Me.testCasesGrid.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the buffer with a new unsaved case, after offering to save the current one.
    ''' </summary>
    Private Sub newTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles newTestCaseButton.Click
        Me.HandleIncompleteEditing()

        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Return
                End Try
            End If
        End If

        ' Emptied whether or not the user saved, so declined changes are dropped here.
        testCaseDataSet.Clear()

        ' The new row gets a fresh GID and placeholder texts; being Added, it makes HasChanges
        ' True, so any later switch offers to save it.
        Dim testCaseRow As BE.TestCases.TestCasesRow = testCaseDataSet._TestCases.NewTestCasesRow
        testCaseRow.GID = Guid.NewGuid
        testCaseRow.Name = "(give a name)"
        testCaseRow.Description = "(give a description)"
        testCaseDataSet._TestCases.AddTestCasesRow(testCaseRow)

        testCaseNameTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Validates and saves without asking; with no pending changes, the click does nothing.
    ''' </summary>
    Private Sub saveTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles saveTestCaseButton.Click
        Me.HandleIncompleteEditing()

        If testCaseDataSet.HasChanges Then
            Me.CheckTestCaseInEditModeForErrors()
            If testCaseDataSet.HasErrors Then
                Dim de As New DataSetErrors
                de.ShowErrors(testCaseDataSet, Me)
                de.Dispose()
                Return
            End If

            Try
                Me.OnSaveTestCase()
            Catch ex As Exception
                ESMessageBox.ReportException(ex, "", "")
                Return
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Duplicates the saved case in the buffer as a new case with new GIDs, after offering to save
    ''' the current one.
    ''' </summary>
    Private Sub copyTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles copyTestCaseButton.Click
        Me.HandleIncompleteEditing()

        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Return
                End Try
            End If
        End If

        If testCaseDataSet._TestCases.Rows.Count = 0 Then
            ' Nothing to do
        Else
            Dim tcRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
            ' Only an Unchanged case is copied: when the user declined to save, or the case is
            ' new, the row is not Unchanged and nothing happens.
            If tcRow.RowState = DataRowState.Unchanged Then
                ' Copy test case and all it's actions appended in the end of testcases or actions grid.
                Dim testCasesCopy As BE.TestCases = CType(testCaseDataSet.Copy, BE.TestCases)
                Dim testCasesCopyRow As BE.TestCases.TestCasesRow = CType(testCasesCopy._TestCases.Rows(0), BE.TestCases.TestCasesRow)

                ' The case and each action get new GIDs so the saved copy does not share keys with
                ' the original.
                testCasesCopyRow.GID = Guid.NewGuid
                Dim actionRow As BE.TestCases.ActionsRow
                For Each actionRow In testCasesCopyRow.GetActionsRows
                    actionRow.GID = Guid.NewGuid
                Next
                ' The copy is accepted and then marked Added before it is merged, so saving
                ' inserts the case and its actions as new ones.
                testCasesCopy.AcceptChanges()
                testCasesCopyRow.SetAdded()
                For Each actionRow In testCasesCopyRow.GetActionsRows
                    actionRow.SetAdded()
                Next

                ' After Clear and Merge, the buffer holds only the copy, still marked Added.
                testCaseDataSet.Clear()
                testCaseDataSet.Merge(testCasesCopy)

                Dim testCaseCopyRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)

                ' Example: Name "Login" becomes "Login (Copy)"; a null Name gets the placeholder.
                ' The same rule applies to Description.
                If testCaseCopyRow.IsNameNull Then
                    testCaseCopyRow.Name = "(give a name)"
                Else
                    testCaseCopyRow.Name = testCaseCopyRow.Name + " (Copy)"
                End If

                If testCaseCopyRow.IsDescriptionNull Then
                    testCaseCopyRow.Description = "(give a description)"
                Else
                    testCaseCopyRow.Description = testCaseCopyRow.Description + " (Copy)"
                End If

                testCaseNameTextBox.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the case in the buffer through a new engine on the UI thread, linking the progress,
    ''' UI-pump and stop objects for the run and unlinking them afterwards.
    ''' </summary>
    Private Sub runTestCaseButton_Click(sender As System.Object, e As System.EventArgs) Handles runTestCaseButton.Click
        Me.HandleIncompleteEditing()

        If testCaseDataSet.HasChanges Then
            If ESMessageBox.Confirm("Save changes?", "") Then
                Me.CheckTestCaseInEditModeForErrors()
                If testCaseDataSet.HasErrors Then
                    Dim de As New DataSetErrors
                    de.ShowErrors(testCaseDataSet, Me)
                    de.Dispose()
                    Return
                End If

                Try
                    Me.OnSaveTestCase()
                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                    Return
                End Try
            End If
        End If

        ' The run starts only with no pending changes and exactly one case loaded, and only after
        ' the user confirms; declining to save above leaves changes pending, so no run happens.
        If Not testCaseDataSet.HasChanges AndAlso testCaseDataSet._TestCases.Rows.Count = 1 AndAlso
            ESMessageBox.Confirm("You selected to run test case. Continue?", "") Then
            Dim testCaseRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
            Dim te As IEngine.Engine = EngineFactory.Engine.Create

            Dim testCaseExecutionSubject As Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing
            Dim engineAsObserverForTestCaseExecutionSubject As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing

            Dim testCaseProgressObserver As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing
            Dim uiResponsiveObserver As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing
            Dim testCaseSubject As Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing
            Dim testCaseSubjectAsObserverForTestCaseProgressObserver As Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)) = Nothing
            ' When the engine is a subject, the progress observer and the UI-pump observer receive
            ' its messages.
            If TypeOf te Is ISubject(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
                testCaseExecutionSubject = CType(te, Framework.Platform.DevPatterns.Observer.ISubject(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)))
                testCaseProgressObserver = New RunTestCaseProgressObserver(Me.session, Me.runTestCaseProgressBar, Me.runTestCaseInfoLabel)
                testCaseExecutionSubject.AttachObserver(testCaseProgressObserver)
                uiResponsiveObserver = New RunTestCaseUIResponsiveObserver
                testCaseExecutionSubject.AttachObserver(uiResponsiveObserver)
            End If

            ' The stop subject is always made, but it reaches the engine only if the engine is
            ' also an observer.
            testCaseSubject = New RunTestCaseSubject(Me.session, Me.stopTestCaseExecutionButton, testCaseRow.GID)
            testCaseSubjectAsObserverForTestCaseProgressObserver = CType(testCaseSubject, Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)))

            ' When the engine is an observer, it listens to the stop subject; when it is also a
            ' subject, the stop subject listens back for TESTCASE_EXECUTION_STOPPED.
            If TypeOf te Is IObserver(Of IMessage(Of String, IDictionary(Of String, Object), Object)) Then
                engineAsObserverForTestCaseExecutionSubject = CType(te, Framework.Platform.DevPatterns.Observer.IObserver(Of Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)))
                testCaseSubject.AttachObserver(engineAsObserverForTestCaseExecutionSubject)
                If Not testCaseExecutionSubject Is Nothing Then
                    testCaseExecutionSubject.AttachObserver(testCaseSubjectAsObserverForTestCaseProgressObserver)
                End If
            End If

            Try
                ' The stop button is enabled, and the run button disabled, only for the duration
                ' of a run. The Finally below switches them back.
                Me.stopTestCaseExecutionButton.Enabled = True
                ' Disabling the run button stops a second run from being started while this one is
                ' pumping messages.
                Me.runTestCaseButton.Enabled = False
                Try
                    ESCursor.WaitOn(False)
                    ' The call runs on the UI thread with an empty argument dictionary and Nothing
                    ' as its last argument; only the UI-pump observer lets the form react during
                    ' it.
                    te.ExecuteTestCase(Me.session, testCaseRow.GID, New Dictionary(Of String, Object), Nothing)
                Catch ex As Exception
                    ' Rethrowing sends the error to the outer Catch, which reports it and skips
                    ' the success message; the inner Finally restores the cursor first.
                    Throw
                Finally
                    ESCursor.WaitOff()
                End Try
                ' Reached only when ExecuteTestCase returns without throwing.
                ESMessageBox.Inform("Test Case run successfully!!!", "")
            Catch ex As Exception
                ESMessageBox.ReportException(ex, "", "")
            Finally
                ' Each observer attached above is detached in Finally, so the form's bar, label
                ' and button are unlinked even after a failed run.
                If Not testCaseExecutionSubject Is Nothing Then
                    If Not testCaseProgressObserver Is Nothing Then
                        testCaseExecutionSubject.DetachObserver(testCaseProgressObserver)
                    End If
                    If Not uiResponsiveObserver Is Nothing Then
                        testCaseExecutionSubject.DetachObserver(uiResponsiveObserver)
                    End If
                    If Not testCaseSubjectAsObserverForTestCaseProgressObserver Is Nothing Then
                        testCaseExecutionSubject.DetachObserver(testCaseSubjectAsObserverForTestCaseProgressObserver)
                    End If
                End If
                If Not engineAsObserverForTestCaseExecutionSubject Is Nothing Then
                    If Not testCaseSubject Is Nothing Then
                        ' Detaching the engine, the stop subject's only observer, makes it drop
                        ' the stop button as its DetachObserver does.
                        testCaseSubject.DetachObserver(engineAsObserverForTestCaseExecutionSubject)
                    End If
                End If
                ' Progress display and buttons go back to their idle state whatever the outcome.
                Me.runTestCaseProgressBar.Value = 0
                Me.runTestCaseInfoLabel.Text = String.Empty
                Me.stopTestCaseExecutionButton.Enabled = False
                Me.runTestCaseButton.Enabled = True
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Expects the buffer to hold a case: the new action takes that case's GID as its foreign key,
    ''' and its SeqNum depends on the selected action.
    ''' </summary>
    Private Sub addActionButton_Click(sender As System.Object, e As System.EventArgs) Handles addActionButton.Click
        Dim testCaseRow As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
        Dim actionRow As BE.TestCases.ActionsRow = testCaseDataSet.Actions.NewActionsRow
        actionRow.GID = Guid.NewGuid
        actionRow.fTestCaseGID = testCaseRow.GID

        ' SeqNum calculation
        ' If there is a selected action in action grid then the new action could be inserted under the selected one. 
        ' Its seqnumber should be higher than the actions under the selected one and equal to selected action seqnumber plus one. 
        ' The greater eqnumbers should be increased by 1.
        ' Seqnumber should be unique per testcase.
        If testCaseRow.GetActionsRows.Length = 0 Then
            ' The first action of a case gets SeqNum 1.
            actionRow.SeqNum = 1
        Else
            ' Example: SeqNums 1, 2, 3 with 2 selected: 3 becomes 4 and the new action gets 3.
            If Not actionsGrid.GetRow Is Nothing AndAlso Not actionsGrid.GetRow.DataRow Is Nothing Then
                Dim selectedActionRow As BE.TestCases.ActionsRow = CType(CType(actionsGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.ActionsRow)
                Debug.Assert(selectedActionRow.RowState = DataRowState.Unchanged, "selectedActionRow.Row.State should be Unchanged")

                If Not selectedActionRow.IsSeqNumNull Then
                    ' The view holds only current rows of the single loaded case, so only that
                    ' case's actions are shifted.
                    For Each drv As DataRowView In actionsDataView
                        Dim ar As BE.TestCases.ActionsRow = CType(drv.Row, BE.TestCases.ActionsRow)
                        If Not ar.IsSeqNumNull AndAlso Not Object.Equals(selectedActionRow.GID, ar.GID) AndAlso ar.SeqNum > selectedActionRow.SeqNum Then
                            ar.SeqNum += 1
                        End If
                    Next

                    actionRow.SeqNum = selectedActionRow.SeqNum + 1
                Else
                    ' A selected action without SeqNum falls back to appending at max + 1; when
                    ' every SeqNum is null, the new row's SeqNum stays null.
                    Dim maxSeqNum As Integer = -1
                    Dim ar As BE.TestCases.ActionsRow
                    For Each ar In testCaseRow.GetActionsRows
                        If Not ar.IsSeqNumNull Then
                            If ar.SeqNum > maxSeqNum Then
                                maxSeqNum = ar.SeqNum
                            End If
                        End If
                    Next
                    If maxSeqNum > -1 Then
                        actionRow.SeqNum = maxSeqNum + 1
                    End If
                End If
            Else
                ' With no selection the action is appended: SeqNums 1, 2, 5 give 6.
                Dim maxSeqNum As Integer = -1
                Dim ar As BE.TestCases.ActionsRow
                For Each ar In testCaseRow.GetActionsRows
                    If Not ar.IsSeqNumNull Then
                        If ar.SeqNum > maxSeqNum Then
                            maxSeqNum = ar.SeqNum
                        End If
                    End If
                Next
                If maxSeqNum > -1 Then
                    actionRow.SeqNum = maxSeqNum + 1
                End If
            End If
        End If

        ' The view re-sorts on add, and MoveTo makes the new action current so the type combo
        ' edits it.
        testCaseDataSet.Actions.AddActionsRow(actionRow)
        Me.actionsCurrencyManager.MoveTo(actionRow.GID)
        actionTypeCombo.Focus()
    End Sub

    ''' <summary>
    ''' Marks the selected action Deleted in the buffer; it is removed from the store on save.
    ''' Remaining SeqNums are not renumbered, so 1, 2, 3 minus 2 leaves 1, 3.
    ''' </summary>
    Private Sub deleteActionButton_Click(sender As System.Object, e As System.EventArgs) Handles deleteActionButton.Click
        If actionsGrid.GetRow Is Nothing OrElse actionsGrid.GetRow.DataRow Is Nothing Then
            Return
        End If

        If ESMessageBox.Confirm("Delete action?", "") Then
            actionsGrid.GetRow.Delete()
        End If
    End Sub

    Private Sub copyActionButton_Click(sender As System.Object, e As System.EventArgs) Handles copyActionButton.Click
        ' Several selected actions are each appended at the end; a single one is inserted right
        ' after itself.
        If actionsGrid.SelectedItems.Count > 1 Then
            ' Multiple actions copy
            Dim selectedActions As ArrayList = New ArrayList
            ' GIDs are gathered before any copy is added, so the loop works from a fixed list
            ' while new rows enter the view.
            For Each gsi As Janus.Windows.GridEX.GridEXSelectedItem In actionsGrid.SelectedItems
                Dim actionRow As BE.TestCases.ActionsRow = CType(CType(gsi.GetRow.DataRow, DataRowView).Row, BE.TestCases.ActionsRow)
                selectedActions.Add(actionRow.GID)
            Next

            Dim firstCopiedGID As Guid = Guid.Empty
            Dim lastActionGID As Guid = Guid.Empty
            For Each gid As Guid In selectedActions
                ' Each copy goes after the current maximum, so copies keep selection order:
                ' copying 2 and 4 of actions 1 to 5 gives 6 and 7.
                lastActionGID = copy_action_appending_at_the_end(gid)
                If firstCopiedGID.Equals(Guid.Empty) Then
                    ' First copied action. In multiple action copy only the selection of the first copied action is important.
                    firstCopiedGID = lastActionGID
                End If
            Next

            If Not firstCopiedGID.Equals(Guid.Empty) Then
                ' Only the first copy becomes current, and focus moves to its type combo.
                actionsCurrencyManager.MoveTo(firstCopiedGID)
                actionTypeCombo.Focus()
            End If
        Else
            ' Single action copy
            If Not actionsGrid.GetRow Is Nothing AndAlso Not actionsGrid.GetRow.DataRow Is Nothing Then
                Dim selectedActionRow As BE.TestCases.ActionsRow = CType(CType(actionsGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.ActionsRow)
                ' The copy is inserted right after its source, and the actions after it move down
                ' by one.
                Dim copiedActionGID As Guid = copy_action_appending_under(selectedActionRow.GID)
                actionsCurrencyManager.MoveTo(copiedActionGID)
                actionTypeCombo.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies one action into the slot right after it, using the same SeqNum rule as adding with a
    ''' selection, and returns the copy's GID. Only fActionGID, Name, Description and Params are
    ''' copied, each when not null; other columns keep the new row's defaults.
    ''' </summary>
    Private Function copy_action_appending_under(actionGID As Guid) As Guid
        Dim sourceaction As BE.TestCases.ActionsRow = testCaseDataSet.Actions.FindByGID(actionGID)
        Dim testCasesRow As BE.TestCases.TestCasesRow = sourceaction.TestCasesRow
        Dim thisaction As BE.TestCases.ActionsRow = testCaseDataSet.Actions.NewActionsRow

        thisaction.GID = Guid.NewGuid
        thisaction.fTestCaseGID = testCasesRow.GID

        ' SeqNum calculation
        ' New action could be inserted under the selected one. 
        ' Its seqnumber should be higher than the actions under the selected one and equal to selected action seqnumber plus one. 
        ' The greater eqnumbers should be increased by 1.
        ' Seqnumber should be unique per testcase.
        If Not sourceaction.IsSeqNumNull Then
            ' Example: copying 2 of 1, 2, 3 turns 3 into 4 and gives the copy 3.
            For Each drv As DataRowView In actionsDataView
                Dim ar As BE.TestCases.ActionsRow = CType(drv.Row, BE.TestCases.ActionsRow)
                If Not ar.IsSeqNumNull AndAlso Not Object.Equals(sourceaction.GID, ar.GID) AndAlso ar.SeqNum > sourceaction.SeqNum Then
                    ar.SeqNum += 1
                End If
            Next

            thisaction.SeqNum = sourceaction.SeqNum + 1
        Else
            ' A source without SeqNum sends the copy to max + 1, or leaves its SeqNum null when
            ' none has one.
            Dim maxSeqNum As Integer = -1
            Dim ar As BE.TestCases.ActionsRow
            For Each ar In testCasesRow.GetActionsRows
                If Not ar.IsSeqNumNull Then
                    If ar.SeqNum > maxSeqNum Then
                        maxSeqNum = ar.SeqNum
                    End If
                End If
            Next
            If maxSeqNum > -1 Then
                thisaction.SeqNum = maxSeqNum + 1
            End If
        End If

        ' Typed row getters throw on DBNull, so each column is copied only when set; fActionGID is
        ' set while the row is still detached, so OnActionColumnChanged, which acts only on Added
        ' rows, leaves the copied texts alone.
        If Not sourceaction.IsfActionGIDNull Then
            thisaction.fActionGID = sourceaction.fActionGID
        End If

        If Not sourceaction.IsNameNull Then
            thisaction.Name = sourceaction.Name
        End If

        If Not sourceaction.IsDescriptionNull Then
            thisaction.Description = sourceaction.Description
        End If

        If Not sourceaction.IsParamsNull Then
            thisaction.Params = sourceaction.Params
        End If

        ' Added to the buffer only after all fields are set; the new row is then Added and saved
        ' as a new action.
        testCaseDataSet.Actions.AddActionsRow(thisaction)

        Return thisaction.GID
    End Function

    ''' <summary>
    ''' Copies one action to the end of its case (max SeqNum + 1, or null SeqNum when none is set)
    ''' and returns the copy's GID; columns are copied as in copy_action_appending_under.
    ''' </summary>
    Private Function copy_action_appending_at_the_end(actionGID As Guid) As Guid
        Dim sourceaction As BE.TestCases.ActionsRow = testCaseDataSet.Actions.FindByGID(actionGID)

        Dim testCasesRow As BE.TestCases.TestCasesRow = sourceaction.TestCasesRow
        Dim thisaction As BE.TestCases.ActionsRow = testCaseDataSet.Actions.NewActionsRow

        thisaction.GID = Guid.NewGuid
        thisaction.fTestCaseGID = testCasesRow.GID

        ' The search is over the case's action rows, so with SeqNums 1, 2, 5 the copy gets 6.
        Dim maxSeqNum As Integer = -1
        Dim ar As BE.TestCases.ActionsRow
        For Each ar In testCasesRow.GetActionsRows
            If Not ar.IsSeqNumNull Then
                If ar.SeqNum > maxSeqNum Then
                    maxSeqNum = ar.SeqNum
                End If
            End If
        Next
        If maxSeqNum > -1 Then
            thisaction.SeqNum = maxSeqNum + 1
        End If

        If Not sourceaction.IsfActionGIDNull Then
            thisaction.fActionGID = sourceaction.fActionGID
        End If

        If Not sourceaction.IsNameNull Then
            thisaction.Name = sourceaction.Name
        End If

        If Not sourceaction.IsDescriptionNull Then
            thisaction.Description = sourceaction.Description
        End If

        If Not sourceaction.IsParamsNull Then
            thisaction.Params = sourceaction.Params
        End If

        testCaseDataSet.Actions.AddActionsRow(thisaction)

        Return thisaction.GID
    End Function


    ''' <summary>
    ''' Swaps the selected action's SeqNum with that of the nearest action above it, moving it up
    ''' one place in the sorted view.
    ''' </summary>
    Private Sub moveUpActionButton_Click(sender As System.Object, e As System.EventArgs) Handles moveUpActionButton.Click
        If actionsGrid.GetRow Is Nothing OrElse actionsGrid.GetRow.DataRow Is Nothing Then
            Return
        End If

        Dim actionRow As BE.TestCases.ActionsRow = CType(CType(actionsGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.ActionsRow)
        Debug.Assert(actionRow.RowState = DataRowState.Unchanged, "actionRow.RowState should be Unchanged.")

        If actionRow.IsSeqNumNull Then
            Return
        End If

        Dim changerRow As BE.TestCases.ActionsRow = Nothing
        Dim ar As BE.TestCases.ActionsRow
        ' The whole Actions table is scanned, skipping deleted rows, the selected row and rows
        ' without SeqNum.
        For Each ar In testCaseDataSet.Actions.Rows
            If ar.RowState = DataRowState.Deleted Then
                ' Do nothing
            ElseIf Object.Equals(actionRow.GID, ar.GID) Then
                ' Do nothing
            ElseIf ar.IsSeqNumNull Then
                ' Do nothing
            ElseIf Not ar.SeqNum < actionRow.SeqNum Then
                ' Do nothing
            ElseIf changerRow Is Nothing OrElse ar.SeqNum > changerRow.SeqNum Then
                ' Keeps the greatest SeqNum below the selected one. Example: SeqNums 1, 3, 4 with
                ' 4 selected picks 3; after the swap the selected action has 3 and the other 4.
                changerRow = ar
            End If
        Next

        If changerRow Is Nothing Then
            ' Do nothing
        Else
            ' The pending edit on the current row is ended before the swap, so values still in the
            ' editors are committed to that row before the view re-sorts.
            If Not actionsCurrencyManager Is Nothing AndAlso Not actionsCurrencyManager.DataRow Is Nothing Then
                actionsCurrencyManager.DataRow.EndEdit()
            End If
            Dim changerSeqNum As Integer = changerRow.SeqNum
            changerRow.SeqNum = actionRow.SeqNum
            actionRow.SeqNum = changerSeqNum
            If Not actionsCurrencyManager Is Nothing Then
                ' The swap re-sorts the view, so the moved action is found again by GID and made
                ' current.
                actionsCurrencyManager.MoveTo(actionRow.GID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of moving up: swaps SeqNum with the nearest action below.
    ''' </summary>
    Private Sub moveDownActionButton_Click(sender As System.Object, e As System.EventArgs) Handles moveDownActionButton.Click
        If actionsGrid.GetRow Is Nothing OrElse actionsGrid.GetRow.DataRow Is Nothing Then
            Return
        End If

        Dim actionRow As BE.TestCases.ActionsRow = CType(CType(actionsGrid.GetRow.DataRow, DataRowView).Row, BE.TestCases.ActionsRow)
        Debug.Assert(actionRow.RowState = DataRowState.Unchanged, "actionRow.RowState should be Unchanged.")

        If actionRow.IsSeqNumNull Then
            Return
        End If

        Dim changerRow As BE.TestCases.ActionsRow = Nothing
        Dim ar As BE.TestCases.ActionsRow
        For Each ar In testCaseDataSet.Actions.Rows
            If ar.RowState = DataRowState.Deleted Then
                ' Do nothing
            ElseIf Object.Equals(actionRow.GID, ar.GID) Then
                ' Do nothing
            ElseIf ar.IsSeqNumNull Then
                ' Do nothing
            ElseIf Not ar.SeqNum > actionRow.SeqNum Then
                ' Do nothing
            ElseIf changerRow Is Nothing OrElse ar.SeqNum < changerRow.SeqNum Then
                ' Keeps the smallest SeqNum above the selected one. Example: SeqNums 1, 3, 4 with
                ' 1 selected picks 3; after the swap the selected action has 3 and the other 1.
                changerRow = ar
            End If
        Next

        If changerRow Is Nothing Then
            ' Do nothing
        Else
            If Not actionsCurrencyManager Is Nothing AndAlso Not actionsCurrencyManager.DataRow Is Nothing Then
                actionsCurrencyManager.DataRow.EndEdit()
            End If
            Dim changerSeqNum As Integer = changerRow.SeqNum
            changerRow.SeqNum = actionRow.SeqNum
            actionRow.SeqNum = changerSeqNum
            If Not actionsCurrencyManager Is Nothing Then
                actionsCurrencyManager.MoveTo(actionRow.GID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When a new action's type is chosen, fills its Name, Description and Params from that action
    ''' type.
    ''' </summary>
    Private Sub OnActionColumnChanged(sender As System.Object, e As System.Data.DataColumnChangeEventArgs)
        Dim actionRow As BE.TestCases.ActionsRow = CType(e.Row, BE.TestCases.ActionsRow)

        Select Case e.Column.ColumnName
            Case testCaseDataSet.Actions.fActionGIDColumn.ColumnName
                ' Only Added rows are filled, so changing the type of a stored action keeps the
                ' user's texts.
                If actionRow.RowState = DataRowState.Added Then
                    ' Synchronize name, description and params with the selected action type
                    If Not Object.Equals(e.ProposedValue, DBNull.Value) Then
                        ' ProposedValue holds the GID just set on fActionGID; a GID not in the
                        ' library leaves the row unchanged.
                        Dim actionTypeRow As BE.Actions.ActionsRow = actionsDataSet._Actions.FindByGID(CType(e.ProposedValue, Guid))
                        If Not actionTypeRow Is Nothing Then
                            If Not actionTypeRow.IsNameNull Then
                                actionRow.Name = actionTypeRow.Name
                                ' The text boxes are set directly as well as the row, so they show
                                ' the new values at once.
                                actionNameTextBox.Text = actionRow.Name
                            End If
                            If Not actionTypeRow.IsDescriptionNull Then
                                actionRow.Description = actionTypeRow.Description
                                actionDescriptionTextBox.Text = actionRow.Description
                            End If
                            ' Each column is copied only when the type defines it; switching to a
                            ' type without Params keeps the Params already on the row.
                            If Not actionTypeRow.IsParamsNull Then
                                actionRow.Params = actionTypeRow.Params
                                actionParamsTextBox.Text = actionRow.Params
                            End If
                        End If
                    End If
                Else
                    ' Don`t synchronize name, description and params with the selected action type
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Refreshing the grid shows editor changes in the list.
    ''' </summary>
    Private Sub actionTypeCombo_Validated(sender As Object, e As System.EventArgs) Handles actionTypeCombo.Validated
        ' Update the action list grid
        Me.actionsGrid.Refresh()
    End Sub

    Private Sub actionSeqNumTextBox_Validated(sender As Object, e As System.EventArgs) Handles actionSeqNumTextBox.Validated
        Me.actionsGrid.Refresh()
    End Sub

    Private Sub actionNameTextBox_Validated(sender As Object, e As System.EventArgs) Handles actionNameTextBox.Validated
        Me.actionsGrid.Refresh()
    End Sub

    Private Sub actionDescriptionTextBox_Validated(sender As Object, e As System.EventArgs) Handles actionDescriptionTextBox.Validated
        Me.actionsGrid.Refresh()
    End Sub

    Private Sub testCaseNameTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles testCaseNameTextBox.KeyUp
        ' Enter without Control, Alt or Shift moves through the case fields in order: name,
        ' description, comment, then the actions grid.
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            testCaseDescriptionTextBox.Focus()
        End If
    End Sub

    Private Sub testCaseDescriptionTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles testCaseDescriptionTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            testCaseCommentTextBox.Focus()
        End If
    End Sub

    Private Sub testCaseCommentTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles testCaseCommentTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionsGrid.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves through the action fields in order: type, SeqNum, name, description, params,
    ''' then back to the actions grid.
    ''' </summary>
    Private Sub actionTypeCombo_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles actionTypeCombo.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionSeqNumTextBox.Focus()
        End If
    End Sub

    Private Sub actionSeqNumTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles actionSeqNumTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionNameTextBox.Focus()
        End If
    End Sub

    Private Sub actionNameTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles actionNameTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionDescriptionTextBox.Focus()
        End If
    End Sub

    Private Sub actionDescriptionTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles actionDescriptionTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionParamsTextBox.Focus()
        End If
    End Sub

    Private Sub actionParamsTextBox_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles actionParamsTextBox.KeyUp
        If e.KeyCode = Keys.Enter AndAlso e.Modifiers <> Keys.Control AndAlso e.Modifiers <> Keys.Alt AndAlso e.Modifiers <> Keys.Shift Then
            actionsGrid.Focus()
        End If
    End Sub


    ''' <summary>
    ''' When the binding asks for an Integer, the value's text is parsed with NumberStyles.Integer,
    ''' so " 12" gives 12 and non-numeric text throws FormatException; any other target type passes
    ''' the value through unchanged.
    ''' </summary>
    Private Sub OnFormatStringToInteger(sender As System.Object, cevent As System.Windows.Forms.ConvertEventArgs)
        If cevent.DesiredType Is GetType(Integer) Then
            cevent.Value = Integer.Parse(cevent.Value.ToString, Globalization.NumberStyles.Integer, Nothing)
        Else
            ' Do nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets the validation errors that callers test with HasErrors: each action without a type gets
    ''' a column error on fActionGID. Errors are cleared first so fixed rows stop reporting; the
    ''' message names the action by SeqNum, else Name, else GID, as in "Select an action type from
    ''' library for action 3".
    ''' </summary>
    Private Sub CheckTestCaseInEditModeForErrors()
        For Each tcRow As BE.TestCases.TestCasesRow In testCaseDataSet._TestCases.Rows
            tcRow.ClearErrors()
            Dim actionRow As BE.TestCases.ActionsRow
            For Each actionRow In tcRow.GetActionsRows
                actionRow.ClearErrors()

                If actionRow.IsfActionGIDNull Then
                    Dim template As String = "Select an action type from library for action {0}"
                    Dim res As String = String.Empty
                    If Not actionRow.IsSeqNumNull Then
                        res = String.Format(template, actionRow.SeqNum)
                    ElseIf Not actionRow.IsNameNull Then
                        res = String.Format(template, actionRow.Name)
                    Else
                        res = String.Format(template, actionRow.GID)
                    End If
                    actionRow.SetColumnError(testCaseDataSet.Actions.fActionGIDColumn, res)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Commits values still held by editors through FormUtil, then ends the edit on the current
    ''' action row, so HasChanges and the validation see everything the user typed.
    ''' </summary>
    Private Sub HandleIncompleteEditing()
        FormUtil.HandleIncompleteEditingOnClosingForm(Me, testCaseDataSet)
        If Not Me.actionsCurrencyManager Is Nothing AndAlso Not Me.actionsCurrencyManager.DataRow Is Nothing Then
            Me.actionsCurrencyManager.DataRow.EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the child namespaces of the current path and adds the two pseudo-rows; AcceptChanges
    ''' leaves every row Unchanged.
    ''' </summary>
    Private Sub ReadNamespaceNextLevel()
        namespacesDataSet.Clear()
        namespacesDataSet.Merge(Me.namespacesBO.ReadNextLevel(Me.session, Me.currentNamespaceTextBox.Text))

        Dim namespacesRow As Framework.Helpers.BE.Namespaces.NamespacesRow = Nothing

        namespacesRow = namespacesDataSet._Namespaces.NewNamespacesRow
        namespacesRow.GID = emptyNextLevelGID
        namespacesRow.Name = "(select next level)"
        namespacesDataSet._Namespaces.AddNamespacesRow(namespacesRow)

        namespacesRow = namespacesDataSet._Namespaces.NewNamespacesRow
        namespacesRow.GID = backNextLevelGID
        namespacesRow.Name = "(go back one level)"
        namespacesDataSet._Namespaces.AddNamespacesRow(namespacesRow)

        namespacesDataSet.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Locked while reloading, so resetting the combo to the placeholder does not navigate; Finally
    ''' unlocks it even if the read throws.
    ''' </summary>
    Private Sub RefreshNextLevelNamespaceCombo()
        Try
            Me.nextLevelNamespaceCombo_ValueChanged_Locked = True
            Me.ReadNamespaceNextLevel()
            Me.nextLevelNamespaceCombo.Value = Me.emptyNextLevelGID
            Me.nextLevelNamespaceComboPreviousValue = Me.nextLevelNamespaceCombo.Value
        Finally
            nextLevelNamespaceCombo_ValueChanged_Locked = False
        End Try
    End Sub

    ''' <summary>
    ''' Puts back the combo value recorded before the user's pick, under the lock so the handler is
    ''' not run again.
    ''' </summary>
    Private Sub RestoreNextLevelNamespaceComboPreviousValue()
        Me.nextLevelNamespaceCombo_ValueChanged_Locked = True
        Me.nextLevelNamespaceCombo.Value = Me.nextLevelNamespaceComboPreviousValue
        Me.nextLevelNamespaceCombo_ValueChanged_Locked = False
    End Sub

    ''' <summary>
    ''' Clear and Merge keep the list's instance and grid binding; AcceptChanges leaves the list
    ''' with no pending changes, as refreshTestCasesButton requires.
    ''' </summary>
    Private Sub OnRefreshTestCases()
        Try
            ESCursor.WaitOn(False)
            testCasesDataSet.Clear()
            testCasesDataSet.Merge(testCasesBO.ReadAll(session, Me.currentNamespaceTextBox.Text))
            testCasesDataSet.AcceptChanges()
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub

    Private Sub ListsEditorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ListsEditorToolStripMenuItem.Click
        ' The list editor opens maximized and modal, and is disposed when it closes.
        Dim f As Form = FormsFactory.Lists.CreateListForm
        With f
            .WindowState = FormWindowState.Maximized
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub SetsEditorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetsEditorToolStripMenuItem.Click
        Dim f As Form = FormsFactory.Sets.CreateListForm()
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the "GENERALBROADCAST" task with MSGID "DROPALLCACHES" through the session, cast to
    ''' IESTask; the cursor is restored in Finally, and errors are not caught here.
    ''' </summary>
    Private Sub ResetCacheToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ResetCacheToolStripMenuItem1.Click
        Try
            ESCursor.WaitOn(False)
            Dim deleteCachesTI As New Framework.Platform.ESTaskInArgs
            With deleteCachesTI
                .TaskID = "GENERALBROADCAST"
                .CustomInArgs("MSGID") = "DROPALLCACHES"
                CType(session, Framework.Platform.IESTask).Run(deleteCachesTI)
            End With
        Finally
            ESCursor.WaitOff()
        End Try
    End Sub

#End Region

End Class
