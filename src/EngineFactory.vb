Namespace Global.Telroro.Tests.EngineFactory

    ''' <summary>
    ''' Creates the test engine.
    ''' </summary>
    Public Class Engine

        ''' <summary>
        ''' A new engine, with no observers and no stop request.
        ''' </summary>
        Public Shared Function Create() As Telroro.Tests.IEngine.Engine
            Return New Telroro.Tests.Engine.TestEngine()
        End Function

    End Class

End Namespace
