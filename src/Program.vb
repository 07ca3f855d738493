''' <summary>
''' The program's start.
''' </summary>
Public Module Program

    ''' <summary>
    ''' Runs the main window, the test cases list of the current session.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        AddHandler Application.ThreadException, AddressOf OnThreadException
        Application.Run(New frmTestCasesList())
    End Sub

    ''' <summary>
    ''' Reports an exception that a window's handler lets escape; the window stays open.
    ''' </summary>
    Private Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Telroro.Framework.Windows.Shared.ESMessageBox.ReportException(e.Exception, String.Empty, String.Empty)
    End Sub

End Module
