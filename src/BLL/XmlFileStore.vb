Imports System.IO
Imports Telroro.Framework.Helpers.Configurations
Imports Telroro.Framework.Platform

Namespace Global.Telroro.Tests.BLL

    ''' <summary>
    ''' Keeps typed data sets of one kind as XML files written by WriteXml, one file per row of the
    ''' first table, named &lt;GID&gt;.xml, in a folder under the data root. Each file holds that row
    ''' (its GID and Namespace columns) and its children through the data set's first relation.
    ''' </summary>
    Friend Class XmlFileStore(Of T As {DataSet, New})

        Private ReadOnly folderName As String

        ''' <summary>
        ''' A store in the folder folderName under the data root.
        ''' </summary>
        Public Sub New(ByVal folderName As String)
            Me.folderName = folderName
        End Sub

#Region "Shared"

        ''' <summary>
        ''' The data root: the Files folder and the XMLFiles_Directory setting of Tests.xml.
        ''' </summary>
        Public Shared Function DataRoot() As String
            Return ESConstants.GetDirectoryPath(ESDirectoryPath.__Path__Files) & Sections.Settings("Tests.xml", "XMLFiles_Directory")
        End Function

        ''' <summary>
        ''' The data set in the file, empty when the file is missing, with its changes accepted.
        ''' </summary>
        Public Shared Function ReadFile(ByVal path As String) As T
            Dim result As New T()
            If File.Exists(path) Then
                result.ReadXml(path)
            End If
            result.AcceptChanges()
            Return result
        End Function

#End Region

#Region "Files"

        ''' <summary>
        ''' The row with that GID and its children; empty when there is no such file.
        ''' </summary>
        Public Function Read(ByVal gid As Guid) As T
            Return ReadFile(Me.FilePath(gid))
        End Function

        ''' <summary>
        ''' Every stored row, with its children, that match accepts.
        ''' </summary>
        Public Function ReadWhere(ByVal match As Func(Of DataRow, Boolean)) As T
            Dim result As New T()
            For Each path As String In Directory.GetFiles(Me.Folder(), "*.xml")
                Dim one As T = ReadFile(path)
                If one.Tables(0).Rows.Count = 1 AndAlso match(one.Tables(0).Rows(0)) Then
                    result.Merge(one)
                End If
            Next
            result.AcceptChanges()
            Return result
        End Function

        ''' <summary>
        ''' Writes each row of the first table that is not deleted, with its current children, to
        ''' its file under namespaceName. The caller's data set is not changed.
        ''' </summary>
        Public Sub Save(ByVal dataSet As T, ByVal namespaceName As String)
            For Each row As DataRow In dataSet.Tables(0).Rows
                If row.RowState <> DataRowState.Deleted Then
                    Dim one As New T()
                    one.Tables(0).ImportRow(row)
                    one.Tables(0).Rows(0)("Namespace") = namespaceName
                    For Each child As DataRow In row.GetChildRows(dataSet.Relations(0))
                        one.Tables(1).ImportRow(child)
                    Next
                    one.WriteXml(Me.FilePath(CType(row("GID"), Guid)))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Removes the file of the row with that GID.
        ''' </summary>
        Public Sub Delete(ByVal gid As Guid)
            File.Delete(Me.FilePath(gid))
        End Sub

        ''' <summary>
        ''' The store's folder, created when missing.
        ''' </summary>
        Private Function Folder() As String
            Dim result As String = Path.Combine(DataRoot(), Me.folderName)
            Directory.CreateDirectory(result)
            Return result
        End Function

        ''' <summary>
        ''' The file of the row with that GID.
        ''' </summary>
        Private Function FilePath(ByVal gid As Guid) As String
            Return Path.Combine(Me.Folder(), gid.ToString() & ".xml")
        End Function

#End Region

    End Class

End Namespace
