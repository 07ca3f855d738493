''' <summary>
''' The program's start: the main window as Sub Main creates it.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowShowsTheRootTestCases()
        TestData.Reset("A")
        TestData.SaveCase("Login", String.Empty, TestData.Act())
        TestData.SaveCase("Logout", String.Empty)
        TestData.SaveCase("Nested", "A")

        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Assert.Equal("Test Cases", main.Text)
            Assert.Equal(New String() {"Login", "Logout"}, TestData.GridNames(Ui.Find(Of DataGridView)(main, "testCasesGrid")).OrderBy(Function(n As String) n).ToArray())
            Dim menus As IEnumerable(Of String) = From item As ToolStripItem In main.MainMenuStrip.Items Select item.Text.Replace("&", String.Empty)
            Assert.Equal(New String() {"File", "Tools", "Help"}, menus.ToArray())
        End Using
    End Sub

End Class
