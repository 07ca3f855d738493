Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.BLL

    ''' <summary>
    ''' Reads the action-type library, the file Actions.xml in the data root.
    ''' </summary>
    Friend Class Actions
        Implements IBLL.Actions

        ''' <summary>
        ''' The action types; empty when the file is missing.
        ''' </summary>
        Public Function ReadAll(ByVal session As ESSession) As BE.Actions Implements IBLL.Actions.ReadAll
            Return XmlFileStore(Of BE.Actions).ReadFile(IO.Path.Combine(XmlFileStore(Of BE.Actions).DataRoot(), "Actions.xml"))
        End Function

    End Class

End Namespace
