''' <summary>
''' The program's start: the main window as Sub Main creates it.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowShowsTheRootTestCases()
        TestData.Reset("A")
        TestData.SaveCase("Login", String.Empty, TestData.Act())
        TestData.SaveCase("Logout", String.Empty)
        ' The case saved in namespace A must not appear among the root cases.
        TestData.SaveCase("Nested", "A")

        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Assert.Equal("Test Cases", main.Text)
            Assert.Equal(New String() {"Login", "Logout"}, TestData.GridNames(Ui.Find(Of DataGridView)(main, "testCasesGrid")).OrderBy(Function(n As String) n).ToArray())
            ' The "&" mnemonic markers are removed before the menu texts are compared.
            Dim menus As IEnumerable(Of String) = From item As ToolStripItem In main.MainMenuStrip.Items Select item.Text.Replace("&", String.Empty)
            Assert.Equal(New String() {"File", "Tools", "Help"}, menus.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ExceptionThatAClickLetsEscapeIsReportedAndTheWindowStays()
        TestData.Reset()
        Dim main As Form = Nothing
        Dim reported As Boolean = False
        Dim stayed As Boolean = False
        Dim ticks As Integer = 0
        ' The timer ticks every 50 ms on the message loop that Program.Main runs, driving the
        ' window from inside that loop.
        Dim driver As New Timer() With {.Interval = 50}
        AddHandler driver.Tick,
            Sub()
                ticks += 1
                ' A second open form is taken as the report dialog, so the escaped exception has
                ' been shown.
                If Application.OpenForms.Count > 1 Then
                    reported = True
                ElseIf main IsNot Nothing AndAlso (reported OrElse ticks > 600) Then
                    driver.Stop()
                    stayed = main.Visible
                    main.Close()
                ElseIf main Is Nothing Then
                    ' The first tick after Main opens its window takes that window as main.
                    main = Application.OpenForms(0)
                    main.Location = Drawing.Point.Empty
                ElseIf ticks Mod 20 = 0 Then
                    Ui.PointerClick(Ui.Find(Of Button)(main, "addActionButton"))
                End If
            End Sub
        driver.Start()
        ' Program.Main returns only after the timer closes main, so the assertions run after the
        ' whole session.
        Dim shown As List(Of String) = Ui.Answering(AddressOf Telroro.Tests.WinForms.Program.Main, "OK")
        driver.Dispose()
        Assert.True(stayed)
        Assert.StartsWith("There is no row at position 0.", shown(0))
    End Sub

End Class
