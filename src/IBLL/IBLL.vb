Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.IBLL

    ''' <summary>
    ''' Reads and writes test cases with their actions.
    ''' </summary>
    Public Interface TestCases
        ''' <summary>
        ''' The XML-file implementation returns an empty data set for an unknown GID instead of
        ''' throwing, so callers check the row count, as the engine does.
        ''' </summary>
        Function Read(ByVal session As ESSession, ByVal testCaseGID As Guid) As Telroro.Tests.BE.TestCases
        ''' <summary>
        ''' Matches Namespace exactly; the empty string selects the root, which also holds rows with
        ''' no Namespace.
        ''' </summary>
        Function ReadAll(ByVal session As ESSession, ByVal namespaceName As String) As Telroro.Tests.BE.TestCases
        Function ReadByName(ByVal session As ESSession, ByVal text As String) As Telroro.Tests.BE.TestCases
        Function ReadByDescription(ByVal session As ESSession, ByVal text As String) As Telroro.Tests.BE.TestCases
        ''' <summary>
        ''' Each non-deleted row is written with namespaceName replacing its Namespace; deleted rows
        ''' are skipped, so removing a stored case needs Delete.
        ''' </summary>
        Sub Save(ByVal session As ESSession, ByVal dataSet As Telroro.Tests.BE.TestCases, ByVal namespaceName As String)
        Sub Delete(ByVal session As ESSession, ByVal testCaseGID As Guid)
    End Interface

    ''' <summary>
    ''' Reads and writes lists with their items.
    ''' </summary>
    Public Interface Lists
        Function Read(ByVal session As ESSession, ByVal listGID As Guid) As Telroro.Tests.BE.Lists
        Function ReadAll(ByVal session As ESSession, ByVal namespaceName As String) As Telroro.Tests.BE.Lists
        Sub Save(ByVal session As ESSession, ByVal dataSet As Telroro.Tests.BE.Lists, ByVal namespaceName As String)
        Sub Delete(ByVal session As ESSession, ByVal listGID As Guid)
    End Interface

    ''' <summary>
    ''' Reads the library of action types.
    ''' </summary>
    Public Interface Actions
        ''' <summary>
        ''' An empty library when the file is missing; the engine then fails every action for
        ''' lacking an action type.
        ''' </summary>
        Function ReadAll(ByVal session As ESSession) As Telroro.Tests.BE.Actions
    End Interface

End Namespace
