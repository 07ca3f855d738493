Imports System.IO

''' <summary>
''' The Sets window, About, Reset Cache and Exit, through the windows as the program opens them.
''' </summary>
Public Class SetsAndMenusTests

    ''' <summary>
    ''' Answers the open-file dialog with the file in the data root's Sets folder and checks the
    ''' folder it opened in.
    ''' </summary>
    Private Shared Function OpenSetFile(ByVal fileName As String) As Action(Of Form)
        ' The returned action is passed as an answer, so it runs against the open-file dialog when
        ' that dialog appears.
        Return Sub(dialog As Form)
                   Dim boxes As List(Of ComboBox) = dialog.Controls.OfType(Of ComboBox)().ToList()
                   ' First throws if the dialog has no DirComboBox, which fails the test before
                   ' any folder check.
                   Dim folder As ComboBox = dialog.Controls.OfType(Of ComboBox)().First(Function(box As ComboBox) box.GetType().Name = "DirComboBox")
                   Assert.Equal("Sets", folder.Text)
                   ' The exact-type test excludes ComboBox subclasses such as the folder combo.
                   ' The empty plain combo is the file name box, and it receives a full path, so
                   ' the dialog's current folder does not matter.
                   boxes.First(Function(box As ComboBox) box.GetType() Is GetType(ComboBox) AndAlso box.Text = String.Empty).Text = Path.Combine(TestData.Root(), "Sets", fileName)
                   Ui.ClickButton(dialog, "Open")
               End Sub
    End Function

    ''' <summary>
    ''' Writes a set file of those lists, numbered 1, 2, ...
    ''' </summary>
    Private Shared Sub WriteSet(ByVal fileName As String, ByVal ParamArray listGIDs() As Guid)
        ' A DataSet named "Sets" writes a root element of that name, with one SetItems element per
        ' row.
        Dim data As New DataSet("Sets")
        Dim items As DataTable = data.Tables.Add("SetItems")
        items.Columns.Add("SeqNum", GetType(Integer))
        items.Columns.Add("fListGID", GetType(Guid))
        For i As Integer = 0 To listGIDs.Length - 1
            ' SeqNum starts at 1: the list GIDs a and b become rows (1, a) and (2, b).
            items.Rows.Add(i + 1, listGIDs(i))
        Next
        ' CreateDirectory does nothing when the folder already exists, so several sets can be
        ' written in a row.
        Directory.CreateDirectory(Path.Combine(TestData.Root(), "Sets"))
        data.WriteXml(Path.Combine(TestData.Root(), "Sets", fileName))
    End Sub

    <Fact>
    Public Sub SetsWindowRunsASetFileAndReportsItsFailures()
        TestData.Reset()
        Dim passing As Guid = TestData.SaveList("Passing", False, TestData.SaveCase("Good", String.Empty, TestData.Act()))
        Dim failing As Guid = TestData.SaveList("Failing", False, TestData.SaveCase("Bad", String.Empty, TestData.Act(String.Empty)))
        Dim goodSet As Guid = Guid.NewGuid()
        Dim badSet As Guid = Guid.NewGuid()
        Dim missingSet As Guid = Guid.NewGuid()
        ' The good set names the passing list twice, so a repeated list must not fail the set.
        WriteSet(goodSet.ToString() & ".xml", passing, passing)
        WriteSet(badSet.ToString() & ".xml", passing, failing)
        ' This set names a list GID that was never saved, and its report must contain "not found".
        WriteSet(missingSet.ToString() & ".xml", Guid.NewGuid())
        ' This file name is not a GUID, and its report must mention "Guid".
        WriteSet("not-a-guid.xml", passing)
        Dim reports As New List(Of String)

        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Ui.Answering(Sub() Ui.Menu(main, "SetsEditorToolStripMenuItem"),
                CType(Sub(sets As Form)
                          Assert.Equal("Sets (v1.0)", sets.Text)
                          For Each fileName As String In New String() {goodSet.ToString(), badSet.ToString(), missingSet.ToString(), "not-a-guid"}
                              ' Each file gives three texts: the open dialog, the confirmation and
                              ' the result. The results of the four files are therefore at indexes
                              ' 2, 5, 8 and 11.
                              reports.AddRange(Ui.Answering(Sub() Ui.Click(sets, "selectSetButton"), OpenSetFile(fileName & ".xml"), "Yes", "OK"))
                          Next
                          Ui.Menu(sets, "ExitToolStripMenuItem")
                      End Sub, Action(Of Form)))
        End Using

        Assert.Equal("Set run successfully!!!", reports(2))
        Assert.Contains("Failing", reports(5))
        ' Only the first line of the bad set's report is checked. The failing list must be named
        ' there and the passing one must not.
        Assert.DoesNotContain("Passing", reports(5).Split(ControlChars.Lf)(0))
        Assert.Contains("not found", reports(8))
        Assert.Contains("Guid", reports(11))
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndResetCacheRereadsIt()
        TestData.Reset()
        Dim settings As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tests.xml")
        ' The original text is kept so the Finally block can restore the settings file.
        Dim original As String = File.ReadAllText(settings)
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Try
                Assert.Equal("Version 1.0", Ui.Answering(Sub() Ui.Menu(main, "AboutESUnitToolStripMenuItem"), "OK")(0))
                ' The version is changed on disk while the windows are open. A read that does not
                ' go through Reset Cache keeps showing 1.0.
                File.WriteAllText(settings, original.Replace("<Version>1.0<", "<Version>2.5<"))
                Dim texts As List(Of String) = Ui.Answering(Sub() Ui.Menu(main, "ListsEditorToolStripMenuItem"),
                    CType(Sub(lists As Form)
                              Ui.Menu(lists, "AboutESUnitToolStripMenuItem")
                              ' The first About in the Lists window still shows 1.0. Only after
                              ' this Reset Cache does the second About show 2.5.
                              Ui.Menu(lists, "ResetCacheToolStripMenuItem1")
                              Ui.Menu(lists, "AboutESUnitToolStripMenuItem")
                              lists.Close()
                          End Sub, Action(Of Form)), "OK", "OK")
                ' Skip(1) drops the Lists window's own entry.
                Assert.Equal(New String() {"Version 1.0", "Version 2.5"}, texts.Skip(1).ToArray())
                File.WriteAllText(settings, original.Replace("<Version>1.0<", "<Version>3.0<"))
                ' Reset Cache from the main window must also reach the Sets window opened after
                ' it, which then shows 3.0.
                Ui.Menu(main, "ResetCacheToolStripMenuItem1")
                texts = Ui.Answering(Sub() Ui.Menu(main, "SetsEditorToolStripMenuItem"),
                    CType(Sub(sets As Form)
                              Ui.Menu(sets, "AboutESUnitToolStripMenuItem")
                              sets.Close()
                          End Sub, Action(Of Form)), "OK")
                Assert.Equal("Version 3.0", texts(1))
            Finally
                ' The settings file is restored and the cache reread even when an assertion fails,
                ' so later tests see version 1.0.
                File.WriteAllText(settings, original)
                Ui.Menu(main, "ResetCacheToolStripMenuItem1")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesEachWindowAskingToSaveUnsavedEdits()
        TestData.Reset()
        Using main As Form = Ui.Open(New Telroro.Tests.WinForms.frmTestCasesList())
            Dim texts As List(Of String) = Ui.Answering(Sub() Ui.Menu(main, "ListsEditorToolStripMenuItem"),
                CType(Sub(lists As Form)
                          ' A new unsaved list makes Exit ask "Save changes?". The "No" answer
                          ' leaves no list file.
                          Ui.Click(lists, "newListButton")
                          Ui.Menu(lists, "ExitToolStripMenuItem")
                      End Sub, Action(Of Form)), "No")
            Assert.Equal("Save changes?", texts(1))
            Ui.Click(main, "newTestCaseButton")
            ' Exit from the main window asks about the unsaved new case. "Yes" saves it before the
            ' window is disposed.
            texts = Ui.Answering(Sub() Ui.Menu(main, "ExitToolStripMenuItem"), "Yes")
            Assert.Equal(New String() {"Save changes?"}, texts.ToArray())
            Assert.True(main.IsDisposed)
        End Using
        ' Exactly one case file comes from the "Yes" answer, and no list file from the "No".
        Assert.Single(Directory.GetFiles(Path.Combine(TestData.Root(), "TestCases")))
        Assert.Empty(Directory.GetFiles(Path.Combine(TestData.Root(), "Lists")))
    End Sub

End Class
