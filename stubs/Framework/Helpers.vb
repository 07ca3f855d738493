' Stand-in for the Telroro.Framework.Helpers layer: settings files and the namespaces registry.
Imports System.Xml
Imports Telroro.Framework.Platform

Namespace Telroro.Framework.Helpers.Configurations

    ''' <summary>
    ''' Reads settings from XML files in the program's folder.
    ''' </summary>
    Public Class Sections

        Private Shared cache As New Dictionary(Of String, XmlDocument)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' The text of element key under the root of the file; empty when the file or the element is
        ''' missing. A file is read once and kept until DropCache.
        ''' </summary>
        Public Shared Function Settings(ByVal fileName As String, ByVal key As String) As String
            Dim document As XmlDocument = Nothing
            SyncLock cache
                If Not cache.TryGetValue(fileName, document) Then
                    Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)
                    If IO.File.Exists(path) Then
                        document = New XmlDocument()
                        document.Load(path)
                    End If
                    cache(fileName) = document
                End If
            End SyncLock
            If document Is Nothing OrElse document.DocumentElement Is Nothing Then
                Return String.Empty
            End If
            Dim element As XmlNode = document.DocumentElement.SelectSingleNode(key)
            If element Is Nothing Then
                Return String.Empty
            End If
            Return element.InnerText
        End Function

        ''' <summary>
        ''' Forgets every cached file, so the next read loads it again.
        ''' </summary>
        Friend Shared Sub DropCache()
            SyncLock cache
                cache.Clear()
            End SyncLock
        End Sub

    End Class

End Namespace

Namespace Telroro.Framework.Helpers.BE

    ''' <summary>
    ''' Typed data set of namespaces: table Namespaces with GID (key) and Name.
    ''' </summary>
    Public Class Namespaces
        Inherits DataSet

        Public Sub New()
            MyBase.New("Namespaces")
            Me.Tables.Add(New NamespacesDataTable())
        End Sub

        Public ReadOnly Property _Namespaces As NamespacesDataTable
            Get
                Return CType(Me.Tables("Namespaces"), NamespacesDataTable)
            End Get
        End Property

        ''' <summary>
        ''' The Namespaces table.
        ''' </summary>
        Public Class NamespacesDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("Namespaces")
                Me.Columns.Add("GID", GetType(Guid))
                Me.Columns.Add("Name", GetType(String))
                Me.PrimaryKey = New DataColumn() {Me.Columns("GID")}
            End Sub

            Public Function NewNamespacesRow() As NamespacesRow
                Return CType(Me.NewRow(), NamespacesRow)
            End Function

            Public Sub AddNamespacesRow(ByVal row As NamespacesRow)
                Me.Rows.Add(row)
            End Sub

            Public Function FindByGID(ByVal gid As Guid) As NamespacesRow
                Return CType(Me.Rows.Find(gid), NamespacesRow)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(NamespacesRow)
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New NamespacesRow(builder)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New NamespacesDataTable()
            End Function

        End Class

        ''' <summary>
        ''' A row of the Namespaces table.
        ''' </summary>
        Public Class NamespacesRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property GID As Guid
                Get
                    Return CType(Me("GID"), Guid)
                End Get
                Set(ByVal value As Guid)
                    Me("GID") = value
                End Set
            End Property

            Public Property Name As String
                Get
                    Return CStr(Me("Name"))
                End Get
                Set(ByVal value As String)
                    Me("Name") = value
                End Set
            End Property

        End Class

    End Class

End Namespace

Namespace Telroro.Framework.Helpers.IBLL

    ''' <summary>
    ''' Reads the namespaces registry.
    ''' </summary>
    Public Interface Namespaces
        Function ReadNextLevel(ByVal session As ESSession, ByVal namespaceName As String) As Telroro.Framework.Helpers.BE.Namespaces
    End Interface

End Namespace

Namespace Telroro.Framework.Helpers.BLLFactory

    ''' <summary>
    ''' Creates the namespaces business object.
    ''' </summary>
    Public Class Namespaces

        Public Shared Function Create() As Telroro.Framework.Helpers.IBLL.Namespaces
            Return New XmlNamespaces()
        End Function

        ''' <summary>
        ''' The registry is Namespaces.xml in the Files folder: elements whose Name holds a full dotted
        ''' namespace name, for example &lt;Namespaces&gt;&lt;Namespace&gt;&lt;Name&gt;A.B&lt;/Name&gt;&lt;/Namespace&gt;&lt;/Namespaces&gt;.
        ''' </summary>
        Private Class XmlNamespaces
            Implements Telroro.Framework.Helpers.IBLL.Namespaces

            ''' <summary>
            ''' The registered namespaces one level below namespaceName (the root when empty), each
            ''' named by its last segment, under a new GID.
            ''' </summary>
            Public Function ReadNextLevel(ByVal session As ESSession, ByVal namespaceName As String) As Telroro.Framework.Helpers.BE.Namespaces Implements Telroro.Framework.Helpers.IBLL.Namespaces.ReadNextLevel
                Dim result As New Telroro.Framework.Helpers.BE.Namespaces()
                Dim path As String = ESConstants.GetDirectoryPath(ESDirectoryPath.__Path__Files) & "Namespaces.xml"
                If Not IO.File.Exists(path) Then
                    Return result
                End If
                Dim prefix As String = String.Empty
                If namespaceName <> String.Empty Then
                    prefix = namespaceName & "."
                End If
                Dim document As New XmlDocument()
                document.Load(path)
                For Each node As XmlNode In document.SelectNodes("//Name")
                    Dim fullName As String = node.InnerText.Trim()
                    If fullName.StartsWith(prefix, StringComparison.Ordinal) AndAlso fullName.Length > prefix.Length Then
                        Dim lastSegment As String = fullName.Substring(prefix.Length)
                        If lastSegment.IndexOf("."c) = -1 Then
                            Dim row As Telroro.Framework.Helpers.BE.Namespaces.NamespacesRow = result._Namespaces.NewNamespacesRow()
                            row.GID = Guid.NewGuid()
                            row.Name = lastSegment
                            result._Namespaces.AddNamespacesRow(row)
                        End If
                    End If
                Next
                result.AcceptChanges()
                Return result
            End Function

        End Class

    End Class

End Namespace
