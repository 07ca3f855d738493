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
        Application.Run(New frmTestCasesList())
    End Sub

End Module
