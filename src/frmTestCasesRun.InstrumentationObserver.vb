Imports Telroro.Framework.Platform
Imports Telroro.Framework.Platform.CommonHelpers.Counters
Imports Telroro.Framework.Platform.CommonHelpers.Counters.Administration

Partial Class frmTestCasesRun

    Partial Private Class RunTestCasesInstrumentationObserver

        ''' <summary>
        ''' Times the test cases of one run into a new counters set of the session.
        ''' </summary>
        Public Sub New(ByVal session As ESSession)
            Me._session = session
            Me.testCasesBO = BLLFactory.TestCases.Create()
            Me.instrumentationSetGID = Guid.NewGuid()
            Me.testCasesAdmin = New CountersAdministration()
            Me.testCaseDurationCounter = New StopwatchDurationCounter()
        End Sub

    End Class

End Class
