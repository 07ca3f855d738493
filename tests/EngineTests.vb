Imports Telroro.Framework.Platform.DevPatterns.Observer
Imports Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems
Imports Telroro.Framework.Windows.Components
Imports Telroro.Tests.IEngine.Exceptions
Imports EngineMessage = Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)

''' <summary>
''' The engine's rules, through the engine EngineFactory creates and an observer of the test.
''' </summary>
Public Class EngineTests

    ''' <summary>
    ''' Records each message as its header and its body values, GIDs shown as case and action names;
    ''' sends STOP_TESTCASE_EXECUTION back to the engine at PRE_EXECUTE_ACTION of the action named StopAt.
    ''' </summary>
    Private Class Recorder
        Implements IObserver(Of EngineMessage)

        ''' <summary>
        ''' Holds one line per message received, the header followed by comma-joined key=name pairs;
        ''' Run clears it before each run so it covers only that run.
        ''' </summary>
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>
        ''' Maps the case GID and each action GID to its name. A body value that is not a key here
        ''' is shown as "?", as for a case that was never stored.
        ''' </summary>
        Public ReadOnly Names As New Dictionary(Of Object, String)
        ''' <summary>
        ''' Compared with the name of the action announced by each PRE_EXECUTE_ACTION; on a match
        ''' the recorder asks its engine to stop.
        ''' </summary>
        Public StopAt As String = String.Empty
        ''' <summary>
        ''' Set by Run to the engine the recorder is attached to, so a stop request goes back to the
        ''' same engine that is sending the messages.
        ''' </summary>
        Public Engine As IObserver(Of EngineMessage)

        ''' <summary>
        ''' Reads each given case from TestData: row 0 of _TestCases gives the case name, and every
        ''' action row maps its GID to its name. With no cases, Names stays empty and every value
        ''' prints as "?".
        ''' </summary>
        Public Sub New(ByVal ParamArray cases() As Guid)
            For Each gid As Guid In cases
                Dim data As Telroro.Tests.BE.TestCases = TestData.ReadCase(gid)
                Me.Names(gid) = CStr(data._TestCases.Rows(0)("Name"))
                For Each action As DataRow In data.Actions.Rows
                    Me.Names(action("GID")) = CStr(action("Name"))
                Next
            Next
        End Sub

        Public Sub UpdateObserver(ByVal m As EngineMessage) Implements IObserver(Of EngineMessage).UpdateObserver
            ' Each body entry becomes key=name, for example "actionGID=Order action 4".
            Dim values As IEnumerable(Of String) = From entry As KeyValuePair(Of String, Object) In m.GetBody() Select entry.Key & "=" & If(Me.Names.ContainsKey(entry.Value), Me.Names(entry.Value), "?")
            Me.Seen.Add(m.GetHeader() & " " & String.Join(",", values))
            ' The stop is sent from inside the observer call, while the action is still running.
            ' The tests expect that action to finish and still report POST_EXECUTE_ACTION.
            If m.GetHeader() = "PRE_EXECUTE_ACTION" AndAlso Me.Names(m.GetBody()("actionGID")) = Me.StopAt Then
                Me.Engine.UpdateObserver(New StopMessage())
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Runs the case with a new engine and the recorder attached; returns the exception it threw or Nothing.
    ''' </summary>
    Private Shared Function Run(ByVal recorder As Recorder, ByVal gid As Guid, Optional ByVal inArgs As Dictionary(Of String, Object) = Nothing) As Exception
        ' Each call creates a new engine. The recorder is attached through the ISubject interface
        ' and keeps a reference to that engine for stop requests.
        Dim engine As Telroro.Tests.IEngine.Engine = Telroro.Tests.EngineFactory.Engine.Create()
        CType(engine, ISubject(Of EngineMessage)).AttachObserver(recorder)
        recorder.Engine = CType(engine, IObserver(Of EngineMessage))
        recorder.Seen.Clear()
        Try
            ' A missing inArgs becomes an empty dictionary. Any exception is caught and returned
            ' so the tests can assert on its type and message.
            engine.ExecuteTestCase(LoginSession.GetCurrentSession(True), gid, If(inArgs, New Dictionary(Of String, Object)), Nothing)
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs body with an extra action type of that name in the library file, then restores the file.
    ''' </summary>
    Friend Shared Sub WithActionType(ByVal name As String, ByVal body As Action)
        Dim file As String = IO.Path.Combine(TestData.Root(), "Actions.xml")
        ' The file text is read before any change, so the Finally block restores the library
        ' exactly even if body fails.
        Dim original As String = IO.File.ReadAllText(file)
        Dim library As New Telroro.Tests.BE.Actions()
        library.ReadXml(file)
        ' The new row gets a fresh GID, the name in both its second and third columns, and an
        ' empty fourth column.
        library.Tables(0).Rows.Add(Guid.NewGuid(), name, name, String.Empty)
        library.WriteXml(file)
        Try
            body()
        Finally
            IO.File.WriteAllText(file, original)
        End Try
    End Sub

    <Fact>
    Public Sub ActionsRunInSeqNumOrderAndInactiveAreSkipped()
        TestData.Reset()
        Dim gid As Guid = TestData.SaveCase("Order", String.Empty, TestData.Act(), TestData.Act(inactive:=True), TestData.Act(), TestData.Act())
        Dim data As Telroro.Tests.BE.TestCases = TestData.ReadCase(gid)
        For Each action As DataRow In data.Actions.Rows
            ' Reverses the order: SeqNum 1→40, 2→30, 3→20 and 4→10. Action 2 is inactive, so the
            ' expected run order is 4, 3, 1.
            action("SeqNum") = 50 - 10 * CInt(action("SeqNum"))
        Next
        Telroro.Tests.BLLFactory.TestCases.Create().Save(LoginSession.GetCurrentSession(True), data, String.Empty)
        Dim recorder As New Recorder(gid)

        Assert.Null(Run(recorder, gid))
        ' Action 2 has no PRE/POST pair because inactive actions are skipped entirely.
        Assert.Equal(New String() {"PRE_EXECUTE_TESTCASE testCaseGID=Order",
            "PRE_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 4", "POST_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 4",
            "PRE_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 3", "POST_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 3",
            "PRE_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 1", "POST_EXECUTE_ACTION testCaseGID=Order,actionGID=Order action 1",
            "POST_EXECUTE_TESTCASE testCaseGID=Order"}, recorder.Seen.ToArray())
    End Sub

    <Fact>
    Public Sub ExpectedExceptionPassesOnlyWhenTheTaskThrows()
        TestData.Reset()
        ' No MSGID in the params: the task throws unless the run's inArgs give one.
        Dim gid As Guid = TestData.SaveCase("Expect", String.Empty, TestData.Act(String.Empty, expectedException:=True))
        Dim recorder As New Recorder(gid)

        ' With no MSGID the task throws, which the expected-exception action counts as a pass, so
        ' Run returns Nothing.
        Assert.Null(Run(recorder, gid))
        ' With MSGID given, the task ends normally, so the action fails for lacking the exception
        ' it expected.
        Dim failure As Exception = Run(recorder, gid, New Dictionary(Of String, Object) From {{"MSGID", "NONE"}})
        Assert.Equal("Test case 'Expect': action 1 'Expect action 1' failed: The action expected an exception, but the task ended without one.", failure.Message)
        Assert.Equal("POST_EXECUTE_TESTCASE testCaseGID=Expect", recorder.Seen.Last())
    End Sub

    <Fact>
    Public Sub FailingActionEndsTheCaseNamingTheActionAndCause()
        TestData.Reset()
        WithActionType("UNSERVED",
            Sub()
                ' UNSERVED exists in the action library for the duration of WithActionType, but
                ' the session does not serve it, so action 2 fails.
                Dim gid As Guid = TestData.SaveCase("Broken", String.Empty, TestData.Act(), New TestData.ActionSpec() With {.TypeName = "UNSERVED"}, TestData.Act())
                Dim recorder As New Recorder(gid)
                Dim failure As Exception = Run(recorder, gid)

                ' The failure message has the form "Test case 'name': action n 'action name'
                ' failed: cause".
                Assert.Equal("Test case 'Broken': action 2 'Broken action 2' failed: Task 'UNSERVED' is not served by this session.", failure.Message)
                Assert.IsType(Of NotSupportedException)(failure.InnerException)
                ' The failing action still reports POST_EXECUTE_ACTION, action 3 never starts, and
                ' the case still reports POST_EXECUTE_TESTCASE.
                Assert.Equal(New String() {"PRE_EXECUTE_TESTCASE testCaseGID=Broken",
                    "PRE_EXECUTE_ACTION testCaseGID=Broken,actionGID=Broken action 1", "POST_EXECUTE_ACTION testCaseGID=Broken,actionGID=Broken action 1",
                    "PRE_EXECUTE_ACTION testCaseGID=Broken,actionGID=Broken action 2", "POST_EXECUTE_ACTION testCaseGID=Broken,actionGID=Broken action 2",
                    "POST_EXECUTE_TESTCASE testCaseGID=Broken"}, recorder.Seen.ToArray())
            End Sub)

        ' A type missing from the library, and a case that is not stored, fail the same way.
        Dim untyped As Guid = TestData.SaveCase("Untyped", String.Empty, New TestData.ActionSpec() With {.TypeName = "NONE"})
        Assert.Equal("Test case 'Untyped': action 1 'Untyped action 1' failed: The action has no action type in the action library.", Run(New Recorder(untyped), untyped).Message)
        Dim missing As Guid = Guid.NewGuid()
        ' A recorder built with no cases knows no names, so the unknown case GID prints as "?".
        Dim missingRecorder As New Recorder()
        Assert.Contains("was not found", Run(missingRecorder, missing).Message)
        Assert.Equal(New String() {"PRE_EXECUTE_TESTCASE testCaseGID=?", "POST_EXECUTE_TESTCASE testCaseGID=?"}, missingRecorder.Seen.ToArray())
    End Sub

    <Fact>
    Public Sub StopEndsTheCaseAfterTheRunningActionAndIsClearedByTheNextRun()
        TestData.Reset()
        Dim gid As Guid = TestData.SaveCase("Long", String.Empty, TestData.Act(), TestData.Act(), TestData.Act())
        ' The stop is requested while action 2 of 3 is about to run.
        Dim recorder As New Recorder(gid) With {.StopAt = "Long action 2"}

        Dim stopped As Exception = Run(recorder, gid)
        Assert.IsType(Of TestCaseExecutionStoppedException)(stopped)
        Assert.Equal("The execution of test case 'Long' was stopped.", stopped.Message)
        ' Skip(3) drops PRE_EXECUTE_TESTCASE and action 1's pair. Action 2 still finishes, then
        ' TESTCASE_EXECUTION_STOPPED and POST_EXECUTE_TESTCASE follow, and action 3 never starts.
        Assert.Equal(New String() {
            "PRE_EXECUTE_ACTION testCaseGID=Long,actionGID=Long action 2", "POST_EXECUTE_ACTION testCaseGID=Long,actionGID=Long action 2",
            "TESTCASE_EXECUTION_STOPPED testCaseGID=Long", "POST_EXECUTE_TESTCASE testCaseGID=Long"}, recorder.Seen.Skip(3).ToArray())

        ' A stop that arrives between runs of the same engine does not stop the next run.
        recorder.StopAt = String.Empty
        ' This stop arrives while the engine is idle.
        recorder.Engine.UpdateObserver(New StopMessage())
        Dim engine As Telroro.Tests.IEngine.Engine = CType(recorder.Engine, Telroro.Tests.IEngine.Engine)
        recorder.Seen.Clear()
        engine.ExecuteTestCase(LoginSession.GetCurrentSession(True), gid, New Dictionary(Of String, Object), Nothing)
        ' 8 = PRE and POST for the case plus three PRE/POST action pairs, so the earlier stop did
        ' not cut the new run short.
        Assert.Equal(8, recorder.Seen.Count)
    End Sub

End Class
