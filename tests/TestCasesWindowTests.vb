''' <summary>
''' The Test Cases window's jobs, through the window as Sub Main creates it.
''' </summary>
Public Class TestCasesWindowTests

    <Fact>
    Public Sub NewCaseIsSavedAndListedAfterRefresh()
        TestData.Reset()
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Ui.Click(main, "newTestCaseButton")
            Assert.Equal("(give a name)", Ui.Find(Of TextBox)(main, "testCaseNameTextBox").Text)
            Ui.TypeText(main, "testCaseNameTextBox", "Checkout")
            Ui.Click(main, "saveTestCaseButton")
            Ui.Click(main, "refreshTestCasesButton")
            Assert.Equal(New String() {"Checkout"}, TestData.GridNames(Ui.Find(Of DataGridView)(main, "testCasesGrid")).ToArray())
            Dim shown As List(Of String) = Ui.Answering(Sub() Ui.Click(main, "newTestCaseButton"))
            Assert.Empty(shown)
        End Using
    End Sub

End Class
