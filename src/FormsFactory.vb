Namespace FormsFactory

    ''' <summary>
    ''' Creates the test case forms.
    ''' </summary>
    Public Class TestCases

        ''' <summary>
        ''' Returns a new run window for the given test case GIDs on each call, so no two callers
        ''' share one instance.
        ''' </summary>
        Public Shared Function CreateRunForm(ByVal testCaseGIDs() As Guid) As Form
            Return New frmTestCasesRun(testCaseGIDs)
        End Function

        ''' <summary>
        ''' Hands the results data set to a new window on each call.
        ''' </summary>
        Public Shared Function CreateInstrumentationResultsForm(ByVal resultsDataSet As DataSet) As Form
            Return New frmInstrumentationResults(resultsDataSet)
        End Function

        ''' <summary>
        ''' The two Invg factories each take the search text and return a fresh window for it.
        ''' </summary>
        Public Shared Function CreateInvgByNameForm(ByVal invgText As String) As Form
            Return New frmTestCasesInvgByName(invgText)
        End Function

        Public Shared Function CreateInvgByDescriptionForm(ByVal invgText As String) As Form
            Return New frmTestCasesInvgByDescription(invgText)
        End Function

    End Class

    ''' <summary>
    ''' Creates the lists editor.
    ''' </summary>
    Public Class Lists

        Public Shared Function CreateListForm() As Form
            Return New frmListsList()
        End Function

    End Class

    ''' <summary>
    ''' Creates the sets window.
    ''' </summary>
    Public Class Sets

        ''' <summary>
        ''' Shares its name with Lists.CreateListForm, so the class called through picks the window.
        ''' </summary>
        Public Shared Function CreateListForm() As Form
            Return New frmSetsList()
        End Function

    End Class

End Namespace
