' Lets the user pick a set XML file from the configured Sets folder and run it through the test
' engine. The constructor appends the configured version to the title. The select button calls
' Open to get a path and asks for confirmation. It then treats the file name without its extension
' as the set's GUID and executes the set with the session taken when the form was created.
Imports Telroro.Framework.Platform
Imports Telroro.Framework.Helpers
Imports Telroro.Framework.Windows.Shared
Imports System.IO
Imports Telroro.Framework.Helpers.Configurations
Imports Telroro.Framework.Windows.Components

Public Class frmSetsList
    ''' <summary>
    ''' Fetched once when the form is built and reused for every set run.
    ''' </summary>
    Private session As ESSession = LoginSession.GetCurrentSession(True)

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim strVersion As String = Sections.Settings("Tests.xml", "Version")
        ' The title changes only when a version is configured, so a value V turns the title into
        ' the old title plus " (vV)".
        If strVersion <> String.Empty Then
            Me.Text = Me.Text + " (v" + strVersion + ")"
        End If
        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Exit from application
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Display information about ESUnit Framework
    ''' </summary>
    Private Sub AboutESUnitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutESUnitToolStripMenuItem.Click
        Dim strVersion As String = Sections.Settings("Tests.xml", "Version")
        ESMessageBox.Inform(String.Format("Version {0}", strVersion), "ESUnit")
    End Sub

    ''' <summary>
    ''' Select a set and run it
    ''' </summary>
    Private Sub selectSetButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectSetButton.Click
        Dim fileName As String = String.Empty
        If Open("xml files (*.xml)|*.xml", fileName) Then
            Dim answer As Boolean = ESMessageBox.Confirm("Run Set?", "")
            If answer Then
                ' The bare file name must be a GUID string, since the Guid constructor below
                ' throws on anything else and that error is reported by the Catch.
                fileName = Path.GetFileNameWithoutExtension(fileName)
                Try
                    ' The wait cursor is turned on inside the Try so that the Finally turns it off
                    ' even when the run fails.
                    ESCursor.WaitOn(False)

                    Dim setGuid As System.Guid = New System.Guid(fileName)
                    Dim engine As IEngine.Engine = EngineFactory.Engine.Create()
                    engine.ExecuteSet(session, setGuid, Nothing)

                    ESMessageBox.Inform("Set run successfully!!!", "")

                Catch ex As Exception
                    ESMessageBox.ReportException(ex, "", "")
                Finally
                    ESCursor.WaitOff()
                End Try

            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns True and overwrites fileName only when the user presses OK; on cancel, fileName
    ''' keeps the caller's value.
    ''' </summary>
    Public Function Open(ByVal filter As String, ByRef fileName As String) As Boolean
        Dim dlg As New OpenFileDialog

        With dlg
            ' The three parts are joined by plain concatenation, so no separator is added between
            ' the base path and the configured directory.
            .InitialDirectory = ESConstants.GetDirectoryPath(ESDirectoryPath.__Path__Files) + Sections.Settings("Tests.xml", "XMLFiles_Directory") + "\Sets\"
            .Filter = filter
            .RestoreDirectory = False
            .ValidateNames = True
            .CheckPathExists = True
            If .ShowDialog <> DialogResult.OK Then
                .Dispose()
                Return False
            End If
            fileName = .FileName
        End With

        dlg.Dispose()
        dlg = Nothing
        Return True

    End Function


End Class
