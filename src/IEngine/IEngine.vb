Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.IEngine

    ''' <summary>
    ''' Runs test cases, lists and sets.
    ''' </summary>
    Public Interface Engine
        Sub ExecuteTestCase(ByVal session As ESSession, ByVal testCaseGID As Guid, ByVal inArgs As IDictionary(Of String, Object), ByVal context As Object)
        Sub ExecuteList(ByVal session As ESSession, ByVal listGID As Guid, ByVal context As Object)
        Sub ExecuteSet(ByVal session As ESSession, ByVal setGID As Guid, ByVal context As Object)
    End Interface

End Namespace

Namespace Global.Telroro.Tests.IEngine.Exceptions

    ''' <summary>
    ''' Thrown when a run ends because a stop was requested.
    ''' </summary>
    Public Class TestCaseExecutionStoppedException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

    End Class

End Namespace
