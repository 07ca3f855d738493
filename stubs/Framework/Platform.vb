' Stand-in for the Telroro.Framework.Platform application-server layer: the session, its task
' interface, the program's directories and the resource manager helpers.
Namespace Telroro.Framework.Platform

    ''' <summary>
    ''' The folders under the program's folder that ESConstants.GetDirectoryPath returns.
    ''' </summary>
    Public Enum ESDirectoryPath
        __Path__Files
        DataSerialization
    End Enum

    ''' <summary>
    ''' The arguments of a task run through IESTask.
    ''' </summary>
    Public Class ESTaskInArgs

        Private _customInArgs As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' The name of the task to run.
        ''' </summary>
        Public Property TaskID As String = String.Empty

        ''' <summary>
        ''' The named arguments of the task.
        ''' </summary>
        Public ReadOnly Property CustomInArgs As IDictionary(Of String, Object)
            Get
                Return Me._customInArgs
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Something that runs tasks by their TaskID.
    ''' </summary>
    Public Interface IESTask
        Sub Run(ByVal args As ESTaskInArgs)
    End Interface

    ''' <summary>
    ''' The application server's session. This stand-in serves the general broadcast task only.
    ''' </summary>
    Public Class ESSession
        Implements IESTask

        ''' <summary>
        ''' GENERALBROADCAST needs MSGID; DROPALLCACHES drops the cached settings files and any other
        ''' message has no listener. Any other TaskID is not served.
        ''' </summary>
        Public Sub Run(ByVal args As ESTaskInArgs) Implements IESTask.Run
            If Not String.Equals(args.TaskID, "GENERALBROADCAST", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException(String.Format("Task '{0}' is not served by this session.", args.TaskID))
            End If
            If Not args.CustomInArgs.ContainsKey("MSGID") Then
                Throw New ArgumentException("GENERALBROADCAST needs the argument MSGID.")
            End If
            If String.Equals(CStr(args.CustomInArgs("MSGID")), "DROPALLCACHES", StringComparison.OrdinalIgnoreCase) Then
                Telroro.Framework.Helpers.Configurations.Sections.DropCache()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' The program's directories.
    ''' </summary>
    Public Class ESConstants

        ''' <summary>
        ''' The folder under the program's folder, created when missing, ending with a separator.
        ''' </summary>
        Public Shared Function GetDirectoryPath(ByVal which As ESDirectoryPath) As String
            Dim name As String = "Files"
            If which = ESDirectoryPath.DataSerialization Then
                name = "DataSerialization"
            End If
            Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
            IO.Directory.CreateDirectory(path)
            Return path & IO.Path.DirectorySeparatorChar
        End Function

    End Class

    ''' <summary>
    ''' Resource manager helpers.
    ''' </summary>
    Public Class ESResMngr

        ''' <summary>
        ''' A Hashtable whose string keys ignore case.
        ''' </summary>
        Public Shared Function CreateCIHashTable() As Hashtable
            Return New Hashtable(StringComparer.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace

Namespace Telroro.Framework.Platform.DevPatterns.Observer

    ''' <summary>
    ''' A subject that observers attach to and that notifies them.
    ''' </summary>
    Public Interface ISubject(Of T)
        Sub AttachObserver(ByVal o As IObserver(Of T))
        Sub DetachObserver(ByVal o As IObserver(Of T))
        Sub NotifyObservers(ByVal m As T)
    End Interface

    ''' <summary>
    ''' An observer that a subject notifies.
    ''' </summary>
    Public Interface IObserver(Of T)
        Sub UpdateObserver(ByVal m As T)
    End Interface

End Namespace

Namespace Telroro.Framework.Platform.DevPatterns.IntegrationPatterns.MessagingSystems

    ''' <summary>
    ''' A message with a header, a body and attachments.
    ''' </summary>
    Public Interface IMessage(Of THeader, TBody, TAttachments)
        Function GetHeader() As THeader
        Function GetBody() As TBody
        Function GetAttacments() As TAttachments
    End Interface

End Namespace
