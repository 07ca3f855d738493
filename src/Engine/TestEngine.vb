Imports System.Linq
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Tests.IEngine.Exceptions
Imports EngineMessage = Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)

Namespace Global.Telroro.Tests.Engine

    ''' <summary>
    ''' Runs test cases, lists and sets as tasks of the session. As a subject it sends the
    ''' PRE_/POST_EXECUTE_* messages and TESTCASE_EXECUTION_STOPPED; as an observer it receives
    ''' STOP_TESTCASE_EXECUTION.
    ''' </summary>
    Public Class TestEngine
        Implements IEngine.Engine, ISubject(Of EngineMessage), IObserver(Of EngineMessage)

#Region "Fields"

        Private observers As New List(Of IObserver(Of EngineMessage))

        ''' <summary>
        ''' Set by STOP_TESTCASE_EXECUTION, cleared when a top-level run starts.
        ''' </summary>
        Private stopRequested As Boolean = False

        ''' <summary>
        ''' While a list runs in threads: the thread that delivers the messages, the messages the
        ''' workers wait to have delivered, and the number of workers still running.
        ''' </summary>
        Private callingThread As Threading.Thread = Nothing
        Private pending As New Queue(Of TestEngineMessage)
        Private running As Integer = 0

#End Region

#Region "IEngine.Engine"

        ''' <summary>
        ''' Runs the case's actions that are not Inactive in SeqNum order.
        ''' </summary>
        Public Sub ExecuteTestCase(ByVal session As ESSession, ByVal testCaseGID As Guid, ByVal inArgs As IDictionary(Of String, Object), ByVal context As Object) Implements IEngine.Engine.ExecuteTestCase
            Me.stopRequested = False
            Me.RunTestCase(session, testCaseGID, inArgs)
        End Sub

        ''' <summary>
        ''' Runs the list's items that are not Inactive; throws one exception naming the failed cases.
        ''' </summary>
        Public Sub ExecuteList(ByVal session As ESSession, ByVal listGID As Guid, ByVal context As Object) Implements IEngine.Engine.ExecuteList
            Me.stopRequested = False
            Me.RunList(session, listGID)
        End Sub

        ''' <summary>
        ''' Runs the lists of the set file (table SetItems: SeqNum, fListGID) in SeqNum order;
        ''' throws one exception naming the failed lists.
        ''' </summary>
        Public Sub ExecuteSet(ByVal session As ESSession, ByVal setGID As Guid, ByVal context As Object) Implements IEngine.Engine.ExecuteSet
            Me.stopRequested = False
            Dim dataRoot As String = BLL.XmlFileStore(Of DataSet).DataRoot()
            Dim setDataSet As New DataSet()
            setDataSet.ReadXml(IO.Path.Combine(dataRoot, "Sets", setGID.ToString() & ".xml"))
            Dim failures As New List(Of KeyValuePair(Of String, Exception))
            If setDataSet.Tables.Contains("SetItems") Then
                For Each item As DataRow In setDataSet.Tables("SetItems").Rows.Cast(Of DataRow)().OrderBy(Function(r As DataRow) CInt(r("SeqNum")))
                    Dim listGID As New Guid(item("fListGID").ToString())
                    Try
                        Me.RunList(session, listGID)
                    Catch ex As TestCaseExecutionStoppedException
                        Throw
                    Catch ex As Exception
                        failures.Add(New KeyValuePair(Of String, Exception)(listGID.ToString(), ex))
                    End Try
                Next
            End If
            If failures.Count > 0 Then
                Throw New Exception(String.Format("Set {0}: {1} list(s) failed: {2}.", setGID, failures.Count, String.Join(", ", failures.Select(Function(f As KeyValuePair(Of String, Exception)) f.Key))), failures(0).Value)
            End If
        End Sub

#End Region

#Region "Running"

        ''' <summary>
        ''' Sends PRE_EXECUTE_TESTCASE, runs the actions, and sends POST_EXECUTE_TESTCASE whatever
        ''' happened. Stops after the POST_EXECUTE_ACTION that follows a stop request.
        ''' </summary>
        Private Sub RunTestCase(ByVal session As ESSession, ByVal testCaseGID As Guid, ByVal inArgs As IDictionary(Of String, Object))
            Me.Send("PRE_EXECUTE_TESTCASE", "testCaseGID", testCaseGID)
            Try
                Dim testCaseDataSet As BE.TestCases = BLLFactory.TestCases.Create().Read(session, testCaseGID)
                If testCaseDataSet._TestCases.Rows.Count <> 1 Then
                    Throw New Exception(String.Format("Test case {0} was not found.", testCaseGID))
                End If
                Dim testCase As BE.TestCases.TestCasesRow = CType(testCaseDataSet._TestCases.Rows(0), BE.TestCases.TestCasesRow)
                Dim library As BE.Actions = BLLFactory.Actions.Create().ReadAll(session)
                Dim actions As IEnumerable(Of BE.TestCases.ActionsRow) = testCase.GetActionsRows().Where(Function(a As BE.TestCases.ActionsRow) Not a.Inactive).OrderBy(Function(a As BE.TestCases.ActionsRow) If(a.IsSeqNumNull, Integer.MaxValue, a.SeqNum))
                For Each action As BE.TestCases.ActionsRow In actions
                    Me.Send("PRE_EXECUTE_ACTION", "testCaseGID", testCaseGID, "actionGID", action.GID)
                    Try
                        Me.RunAction(session, testCase, action, library, inArgs)
                    Finally
                        Me.Send("POST_EXECUTE_ACTION", "testCaseGID", testCaseGID, "actionGID", action.GID)
                    End Try
                    If Me.stopRequested Then
                        Me.Send("TESTCASE_EXECUTION_STOPPED", "testCaseGID", testCaseGID)
                        Throw New TestCaseExecutionStoppedException(String.Format("The execution of test case '{0}' was stopped.", Me.DisplayName(testCase, "GID")))
                    End If
                Next
            Finally
                Me.Send("POST_EXECUTE_TESTCASE", "testCaseGID", testCaseGID)
            End Try
        End Sub

        ''' <summary>
        ''' Runs the action as the session task named by its action type, with the inArgs and then
        ''' the action's NAME=VALUE;... Params. Throws an exception that names the action and holds
        ''' the cause when the action fails.
        ''' </summary>
        Private Sub RunAction(ByVal session As ESSession, ByVal testCase As BE.TestCases.TestCasesRow, ByVal action As BE.TestCases.ActionsRow, ByVal library As BE.Actions, ByVal inArgs As IDictionary(Of String, Object))
            Dim cause As Exception = Nothing
            Dim actionType As BE.Actions.ActionsRow = Nothing
            If Not action.IsfActionGIDNull Then
                actionType = library._Actions.FindByGID(action.fActionGID)
            End If
            If actionType Is Nothing Then
                cause = New Exception("The action has no action type in the action library.")
            Else
                Dim args As New ESTaskInArgs()
                args.TaskID = actionType.Name
                For Each entry As KeyValuePair(Of String, Object) In inArgs
                    args.CustomInArgs(entry.Key) = entry.Value
                Next
                If Not action.IsParamsNull Then
                    For Each pair As String In action.Params.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim nameAndValue() As String = pair.Split(New Char() {"="c}, 2)
                        args.CustomInArgs(nameAndValue(0).Trim()) = If(nameAndValue.Length = 2, nameAndValue(1).Trim(), String.Empty)
                    Next
                End If
                Try
                    CType(session, IESTask).Run(args)
                    If action.ExpectedException Then
                        cause = New Exception("The action expected an exception, but the task ended without one.")
                    End If
                Catch ex As Exception
                    If Not action.ExpectedException Then
                        cause = ex
                    End If
                End Try
            End If
            If cause IsNot Nothing Then
                Throw New Exception(String.Format("Test case '{0}': action {1} '{2}' failed: {3}", Me.DisplayName(testCase, "GID"), If(action.IsSeqNumNull, String.Empty, action.SeqNum.ToString()), Me.DisplayName(action, "GID"), cause.Message), cause)
            End If
        End Sub

        ''' <summary>
        ''' Sends PRE_EXECUTE_LIST, runs the items (in threads when ExecuteInThreads is set), and
        ''' sends POST_EXECUTE_LIST whatever happened. A stop ends the list at once.
        ''' </summary>
        Private Sub RunList(ByVal session As ESSession, ByVal listGID As Guid)
            Me.Send("PRE_EXECUTE_LIST", "listGID", listGID)
            Try
                Dim listDataSet As BE.Lists = BLLFactory.Lists.Create().Read(session, listGID)
                If listDataSet._Lists.Rows.Count <> 1 Then
                    Throw New Exception(String.Format("List {0} was not found.", listGID))
                End If
                Dim list As BE.Lists.ListsRow = CType(listDataSet._Lists.Rows(0), BE.Lists.ListsRow)
                Dim items As List(Of BE.Lists.ListItemsRow) = list.GetListItemsRows().Where(Function(i As BE.Lists.ListItemsRow) Not i.Inactive).OrderBy(Function(i As BE.Lists.ListItemsRow) If(i.IsSeqNumNull, Integer.MaxValue, i.SeqNum)).ToList()
                Dim failures As New List(Of KeyValuePair(Of String, Exception))
                If list.ExecuteInThreads Then
                    Me.RunListItemsInThreads(session, listGID, items, failures)
                Else
                    For Each item As BE.Lists.ListItemsRow In items
                        Me.RunListItem(session, listGID, item, failures)
                    Next
                End If
                If failures.Count > 0 Then
                    Throw New Exception(String.Format("List '{0}': {1} test case(s) failed: {2}.", Me.DisplayName(list, "GID"), failures.Count, String.Join(", ", failures.Select(Function(f As KeyValuePair(Of String, Exception)) f.Key))), failures(0).Value)
                End If
            Finally
                Me.Send("POST_EXECUTE_LIST", "listGID", listGID)
            End Try
        End Sub

        ''' <summary>
        ''' Runs the item's test case between PRE_ and POST_EXECUTE_LISTITEM; a failure is added to
        ''' failures, a stop is thrown.
        ''' </summary>
        Private Sub RunListItem(ByVal session As ESSession, ByVal listGID As Guid, ByVal item As BE.Lists.ListItemsRow, ByVal failures As List(Of KeyValuePair(Of String, Exception)))
            Me.Send("PRE_EXECUTE_LISTITEM", "listGID", listGID, "listItemGID", item.GID)
            Try
                Me.RunTestCase(session, item.fTestCaseGID, New Dictionary(Of String, Object))
            Catch ex As TestCaseExecutionStoppedException
                Throw
            Catch ex As Exception
                SyncLock failures
                    failures.Add(New KeyValuePair(Of String, Exception)(Me.DisplayName(item, "fTestCaseGID"), ex))
                End SyncLock
            Finally
                Me.Send("POST_EXECUTE_LISTITEM", "listGID", listGID, "listItemGID", item.GID)
            End Try
        End Sub

        ''' <summary>
        ''' Runs every item on its own thread at the same time; this thread delivers the workers'
        ''' messages until all have ended. A stop is thrown once all have ended.
        ''' </summary>
        Private Sub RunListItemsInThreads(ByVal session As ESSession, ByVal listGID As Guid, ByVal items As List(Of BE.Lists.ListItemsRow), ByVal failures As List(Of KeyValuePair(Of String, Exception)))
            Dim stopped As Exception = Nothing
            Me.callingThread = Threading.Thread.CurrentThread
            Me.running = items.Count
            Try
                For Each item As BE.Lists.ListItemsRow In items
                    Dim worker As New Threading.Thread(
                        Sub()
                            Try
                                Me.RunListItem(session, listGID, item, failures)
                            Catch ex As TestCaseExecutionStoppedException
                                stopped = ex
                            Finally
                                SyncLock Me.pending
                                    Me.running -= 1
                                    Threading.Monitor.PulseAll(Me.pending)
                                End SyncLock
                            End Try
                        End Sub)
                    worker.Start()
                Next
                SyncLock Me.pending
                    Do While Me.running > 0 OrElse Me.pending.Count > 0
                        If Me.pending.Count = 0 Then
                            Threading.Monitor.Wait(Me.pending)
                        Else
                            Dim m As TestEngineMessage = Me.pending.Dequeue()
                            Try
                                Me.NotifyObservers(m)
                            Catch ex As Exception
                                m.Failure = ex
                            End Try
                            m.Delivered = True
                            Threading.Monitor.PulseAll(Me.pending)
                        End If
                    Loop
                End SyncLock
            Finally
                Me.callingThread = Nothing
            End Try
            If stopped IsNot Nothing Then
                Throw stopped
            End If
        End Sub

        ''' <summary>
        ''' Notifies the observers; on a worker thread, hands the message to the calling thread and
        ''' waits until it was delivered.
        ''' </summary>
        Private Sub Send(ByVal header As String, ByVal ParamArray keysAndValues() As Object)
            Dim m As New TestEngineMessage(header, keysAndValues)
            If Me.callingThread Is Nothing OrElse Me.callingThread Is Threading.Thread.CurrentThread Then
                Me.NotifyObservers(m)
                Return
            End If
            SyncLock Me.pending
                Me.pending.Enqueue(m)
                Threading.Monitor.PulseAll(Me.pending)
                Do Until m.Delivered
                    Threading.Monitor.Wait(Me.pending)
                Loop
            End SyncLock
            If m.Failure IsNot Nothing Then
                Throw m.Failure
            End If
        End Sub

        ''' <summary>
        ''' The row's Name, or its gidColumn when the name is null.
        ''' </summary>
        Private Function DisplayName(ByVal row As DataRow, ByVal gidColumn As String) As String
            If row.IsNull("Name") Then
                Return row(gidColumn).ToString()
            End If
            Return CStr(row("Name"))
        End Function

#End Region

#Region "ISubject and IObserver"

        Public Sub AttachObserver(ByVal o As IObserver(Of EngineMessage)) Implements ISubject(Of EngineMessage).AttachObserver
            Me.observers.Add(o)
        End Sub

        Public Sub DetachObserver(ByVal o As IObserver(Of EngineMessage)) Implements ISubject(Of EngineMessage).DetachObserver
            Me.observers.Remove(o)
        End Sub

        ''' <summary>
        ''' Notifies the observers in attach order, over a copy of the list so that an observer may
        ''' detach during the notification.
        ''' </summary>
        Public Sub NotifyObservers(ByVal m As EngineMessage) Implements ISubject(Of EngineMessage).NotifyObservers
            For Each observer As IObserver(Of EngineMessage) In New List(Of IObserver(Of EngineMessage))(Me.observers)
                observer.UpdateObserver(m)
            Next
        End Sub

        ''' <summary>
        ''' STOP_TESTCASE_EXECUTION marks a stop for the next action boundary.
        ''' </summary>
        Public Sub UpdateObserver(ByVal m As EngineMessage) Implements IObserver(Of EngineMessage).UpdateObserver
            If m.GetHeader() = "STOP_TESTCASE_EXECUTION" Then
                Me.stopRequested = True
            End If
        End Sub

#End Region

        ''' <summary>
        ''' A message of the engine: a header, a body built from key/value pairs, no attachments.
        ''' Delivered and Failure tell a worker thread that the calling thread delivered it.
        ''' </summary>
        Private Class TestEngineMessage
            Implements EngineMessage

            Private header As String
            Private body As New Dictionary(Of String, Object)
            Public Delivered As Boolean = False
            Public Failure As Exception = Nothing

            Public Sub New(ByVal header As String, ByVal keysAndValues() As Object)
                Me.header = header
                For i As Integer = 0 To keysAndValues.Length - 1 Step 2
                    Me.body.Add(CStr(keysAndValues(i)), keysAndValues(i + 1))
                Next
            End Sub

            Public Function GetHeader() As String Implements EngineMessage.GetHeader
                Return Me.header
            End Function

            Public Function GetBody() As IDictionary(Of String, Object) Implements EngineMessage.GetBody
                Return Me.body
            End Function

            Public Function GetAttacments() As Object Implements EngineMessage.GetAttacments
                Return Nothing
            End Function

        End Class

    End Class

End Namespace
