Namespace Global.Telroro.Tests.BLLFactory

    ''' <summary>
    ''' Creates the test cases business object.
    ''' </summary>
    Public Class TestCases

        ''' <summary>
        ''' A business object that keeps test cases as XML files.
        ''' </summary>
        Public Shared Function Create() As IBLL.TestCases
            Return New BLL.TestCases()
        End Function

    End Class

    ''' <summary>
    ''' Creates the lists business object.
    ''' </summary>
    Public Class Lists

        ''' <summary>
        ''' A business object that keeps lists as XML files.
        ''' </summary>
        Public Shared Function Create() As IBLL.Lists
            Return New BLL.Lists()
        End Function

    End Class

    ''' <summary>
    ''' Creates the action-type library business object.
    ''' </summary>
    Public Class Actions

        ''' <summary>
        ''' A business object that reads the library XML file.
        ''' </summary>
        Public Shared Function Create() As IBLL.Actions
            Return New BLL.Actions()
        End Function

    End Class

End Namespace
