Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.BLL

    ''' <summary>
    ''' Keeps test cases with their actions as files TestCases\&lt;GID&gt;.xml under the data root.
    ''' </summary>
    Friend Class TestCases
        Implements IBLL.TestCases

        Private ReadOnly store As New XmlFileStore(Of BE.TestCases)("TestCases")

        ''' <summary>
        ''' The test case with its actions; empty for an unknown GID.
        ''' </summary>
        Public Function Read(ByVal session As ESSession, ByVal testCaseGID As Guid) As BE.TestCases Implements IBLL.TestCases.Read
            Return Me.store.Read(testCaseGID)
        End Function

        ''' <summary>
        ''' The test cases of that namespace (the root is the empty string, as is a missing Namespace).
        ''' </summary>
        Public Function ReadAll(ByVal session As ESSession, ByVal namespaceName As String) As BE.TestCases Implements IBLL.TestCases.ReadAll
            Return Me.store.ReadWhere(Function(row As DataRow) row("Namespace").ToString() = namespaceName)
        End Function

        ''' <summary>
        ''' The test cases of any namespace whose Name contains the text, ignoring case.
        ''' </summary>
        Public Function ReadByName(ByVal session As ESSession, ByVal text As String) As BE.TestCases Implements IBLL.TestCases.ReadByName
            Return Me.store.ReadWhere(Function(row As DataRow) row("Name").ToString().IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0)
        End Function

        ''' <summary>
        ''' The test cases of any namespace whose Description contains the text, ignoring case.
        ''' </summary>
        Public Function ReadByDescription(ByVal session As ESSession, ByVal text As String) As BE.TestCases Implements IBLL.TestCases.ReadByDescription
            Return Me.store.ReadWhere(Function(row As DataRow) row("Description").ToString().IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0)
        End Function

        ''' <summary>
        ''' Writes each test case of the data set with its current actions under that namespace.
        ''' </summary>
        Public Sub Save(ByVal session As ESSession, ByVal dataSet As BE.TestCases, ByVal namespaceName As String) Implements IBLL.TestCases.Save
            Me.store.Save(dataSet, namespaceName)
        End Sub

        ''' <summary>
        ''' Removes the test case's file.
        ''' </summary>
        Public Sub Delete(ByVal session As ESSession, ByVal testCaseGID As Guid) Implements IBLL.TestCases.Delete
            Me.store.Delete(testCaseGID)
        End Sub

    End Class

End Namespace
