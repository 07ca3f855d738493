Namespace Global.Telroro.Tests.IPLL

    ''' <summary>
    ''' A dialog that hands out what the user accepted.
    ''' </summary>
    Public Interface AcceptSelection
        Function GetAcceptedSelection() As Object
    End Interface

End Namespace
