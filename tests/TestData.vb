Imports System.IO
Imports Telroro.Framework.Windows.Components
Imports Msg = Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems.IMessage(Of String, System.Collections.Generic.IDictionary(Of String, Object), Object)

''' <summary>
''' The data folder of the program under test, written the way the program's layers write it.
''' </summary>
Public Module TestData

    ''' <summary>
    ''' An action of a test case saved by SaveCase: a type from the library and its params.
    ''' </summary>
    Public Class ActionSpec
        Public TypeName As String = "GENERALBROADCAST"
        Public Params As String = "MSGID=DROPALLCACHES"
        Public Inactive As Boolean = False
        Public ExpectedException As Boolean = False
    End Class

    ''' <summary>
    ''' The data root: Files/XMLFiles in the program's folder.
    ''' </summary>
    Public Function Root() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Files", "XMLFiles")
    End Function

    ''' <summary>
    ''' Closes the forms earlier tests left open, removes the cases, lists and sets they wrote and
    ''' registers the namespaces given.
    ''' </summary>
    Public Sub Reset(ByVal ParamArray namespaces() As String)
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Application.OpenForms(i).Dispose()
        Next
        For Each folder As String In New String() {"TestCases", "Lists", "Sets"}
            If Directory.Exists(Path.Combine(Root(), folder)) Then
                Directory.Delete(Path.Combine(Root(), folder), True)
            End If
        Next
        Dim registry As New Xml.Linq.XElement("Namespaces",
            From name As String In namespaces Select New Xml.Linq.XElement("Namespace", New Xml.Linq.XElement("Name", name)))
        registry.Save(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Files", "Namespaces.xml"))
    End Sub

    ''' <summary>
    ''' An action of the library type with those params.
    ''' </summary>
    Public Function Act(Optional ByVal params As String = "MSGID=DROPALLCACHES", Optional ByVal inactive As Boolean = False, Optional ByVal expectedException As Boolean = False) As ActionSpec
        Return New ActionSpec() With {.Params = params, .Inactive = inactive, .ExpectedException = expectedException}
    End Function

    ''' <summary>
    ''' Saves a test case with its actions, numbered 1, 2, ... in the namespace; returns its GID.
    ''' </summary>
    Public Function SaveCase(ByVal name As String, ByVal namespaceName As String, ByVal ParamArray actions() As ActionSpec) As Guid
        Dim session As Telroro.Framework.Platform.ESSession = LoginSession.GetCurrentSession(True)
        Dim library As Telroro.Tests.BE.Actions = Telroro.Tests.BLLFactory.Actions.Create().ReadAll(session)
        Dim data As New Telroro.Tests.BE.TestCases()
        Dim testCase As Telroro.Tests.BE.TestCases.TestCasesRow = data._TestCases.NewTestCasesRow()
        testCase.GID = Guid.NewGuid()
        testCase.Name = name
        testCase.Description = name & " description"
        data._TestCases.AddTestCasesRow(testCase)
        For i As Integer = 0 To actions.Length - 1
            Dim action As Telroro.Tests.BE.TestCases.ActionsRow = data.Actions.NewActionsRow()
            action.GID = Guid.NewGuid()
            action.fTestCaseGID = testCase.GID
            action.SeqNum = i + 1
            action.Name = name & " action " & (i + 1).ToString()
            action.Params = actions(i).Params
            action.Inactive = actions(i).Inactive
            action.ExpectedException = actions(i).ExpectedException
            Dim libraryRows() As DataRow = library._Actions.Select("Name = '" & actions(i).TypeName & "'")
            If libraryRows.Length = 1 Then
                action.fActionGID = CType(libraryRows(0)("GID"), Guid)
            End If
            data.Actions.AddActionsRow(action)
        Next
        Telroro.Tests.BLLFactory.TestCases.Create().Save(session, data, namespaceName)
        Return testCase.GID
    End Function

    ''' <summary>
    ''' Saves a list in the root namespace with one item per case, named as the case and numbered
    ''' 1, 2, ...; returns its GID.
    ''' </summary>
    Public Function SaveList(ByVal name As String, ByVal threads As Boolean, ByVal ParamArray cases() As Guid) As Guid
        Dim data As New Telroro.Tests.BE.Lists()
        Dim list As Telroro.Tests.BE.Lists.ListsRow = data._Lists.NewListsRow()
        list.GID = Guid.NewGuid()
        list.Name = name
        list.Description = name & " description"
        list.ExecuteInThreads = threads
        data._Lists.AddListsRow(list)
        For i As Integer = 0 To cases.Length - 1
            Dim testCase As DataRow = ReadCase(cases(i))._TestCases.Rows(0)
            Dim item As Telroro.Tests.BE.Lists.ListItemsRow = data.ListItems.NewListItemsRow()
            item.GID = Guid.NewGuid()
            item.fListGID = list.GID
            item.SeqNum = i + 1
            item.fTestCaseGID = cases(i)
            item.Name = testCase("Name").ToString()
            item.Description = testCase("Description").ToString()
            data.ListItems.AddListItemsRow(item)
        Next
        Telroro.Tests.BLLFactory.Lists.Create().Save(LoginSession.GetCurrentSession(True), data, String.Empty)
        Return list.GID
    End Function

    ''' <summary>
    ''' The test case as stored.
    ''' </summary>
    Public Function ReadCase(ByVal gid As Guid) As Telroro.Tests.BE.TestCases
        Return Telroro.Tests.BLLFactory.TestCases.Create().Read(LoginSession.GetCurrentSession(True), gid)
    End Function

    ''' <summary>
    ''' The names of the rows the grid shows, in order.
    ''' </summary>
    Public Function GridNames(ByVal grid As DataGridView) As List(Of String)
        Dim names As New List(Of String)
        For Each row As DataGridViewRow In grid.Rows
            names.Add(CType(row.DataBoundItem, DataRowView)("Name").ToString())
        Next
        Return names
    End Function

End Module

''' <summary>
''' The stop request the Stop button sends.
''' </summary>
Friend Class StopMessage
    Implements Msg

    Public Function GetHeader() As String Implements Msg.GetHeader
        Return "STOP_TESTCASE_EXECUTION"
    End Function

    Public Function GetBody() As IDictionary(Of String, Object) Implements Msg.GetBody
        Return New Dictionary(Of String, Object)
    End Function

    Public Function GetAttacments() As Object Implements Msg.GetAttacments
        Return Nothing
    End Function
End Class
