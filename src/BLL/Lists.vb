Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.BLL

    ''' <summary>
    ''' Keeps lists with their items as files Lists\&lt;GID&gt;.xml under the data root.
    ''' </summary>
    Friend Class Lists
        Implements IBLL.Lists

        Private ReadOnly store As New XmlFileStore(Of BE.Lists)("Lists")

        ''' <summary>
        ''' The list with its items; empty for an unknown GID.
        ''' </summary>
        Public Function Read(ByVal session As ESSession, ByVal listGID As Guid) As BE.Lists Implements IBLL.Lists.Read
            Return Me.store.Read(listGID)
        End Function

        ''' <summary>
        ''' The lists of that namespace (the root is the empty string, as is a missing Namespace).
        ''' </summary>
        Public Function ReadAll(ByVal session As ESSession, ByVal namespaceName As String) As BE.Lists Implements IBLL.Lists.ReadAll
            Return Me.store.ReadWhere(Function(row As DataRow) row("Namespace").ToString() = namespaceName)
        End Function

        ''' <summary>
        ''' Writes each list of the data set with its current items under that namespace.
        ''' </summary>
        Public Sub Save(ByVal session As ESSession, ByVal dataSet As BE.Lists, ByVal namespaceName As String) Implements IBLL.Lists.Save
            Me.store.Save(dataSet, namespaceName)
        End Sub

        ''' <summary>
        ''' Removes the list's file.
        ''' </summary>
        Public Sub Delete(ByVal session As ESSession, ByVal listGID As Guid) Implements IBLL.Lists.Delete
            Me.store.Delete(listGID)
        End Sub

    End Class

End Namespace
