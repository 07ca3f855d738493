
''' <summary>
''' Drives the program's forms as a user would: finds controls by name, clicks them, and answers the
''' dialogs that the forms open from a timer.
''' </summary>
Public Module Ui

#Region " Controls "

    ''' <summary>
    ''' The control named name anywhere under root.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
        Return CType(root.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Clicks the button named name.
    ''' </summary>
    Public Sub Click(ByVal root As Control, ByVal name As String)
        Find(Of Button)(root, name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks the control's middle with the X server's pointer, as a user does; the click arrives
    ''' through the message loop.
    ''' </summary>
    Public Sub PointerClick(ByVal target As Control)
        Dim middle As Drawing.Point = target.PointToScreen(New Drawing.Point(target.Width \ 2, target.Height \ 2))
        Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", middle.X, middle.Y))
    End Sub

    ''' <summary>
    ''' Clicks the menu item named name of the form's menu.
    ''' </summary>
    Public Sub Menu(ByVal form As Form, ByVal name As String)
        For Each top As ToolStripMenuItem In Find(Of MenuStrip)(form, "MenuStrip1").Items
            For Each item As ToolStripItem In top.DropDownItems
                If item.Name = name Then
                    top.ShowDropDown()
                    item.PerformClick()
                    Application.DoEvents()
                    Return
                End If
            Next
        Next
        Assert.True(False, "No menu item " & name)
    End Sub

    ''' <summary>
    ''' Types text into the text box named name and leaves it, as a user does.
    ''' </summary>
    Public Sub TypeText(ByVal root As Control, ByVal name As String, ByVal text As String)
        Dim box As TextBox = Find(Of TextBox)(root, name)
        box.Text = text
        For Each bound As Binding In box.DataBindings
            bound.WriteValue()
        Next
    End Sub

    ''' <summary>
    ''' Shows the form and lets it load.
    ''' </summary>
    Public Function Open(Of T As Form)(ByVal form As T) As T
        form.Show()
        Application.DoEvents()
        Return form
    End Function

#End Region

#Region " Dialogs "

    ''' <summary>
    ''' How many Answering calls are running; only the innermost answers dialogs.
    ''' </summary>
    Private depth As Integer = 0

    ''' <summary>
    ''' Runs the action and answers the dialogs it opens, in order: an answer is the text of the button
    ''' to click, or an Action(Of Form) that handles the dialog. Forms open before the call are not
    ''' answered. An answer runs from the dialog's own message loop, so the dialogs it opens in turn
    ''' take the next answers. Returns the texts the dialogs showed.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As Object) As List(Of String)
        Dim shown As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        Dim handled As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Dim level As Integer = depth + 1
        Dim timer As New Timer()
        timer.Interval = 40
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = TopDialog()
                If level <> depth OrElse dialog Is Nothing OrElse handled.Contains(dialog) Then
                    Return
                End If
                handled.Add(dialog)
                shown.Add(DialogText(dialog))
                If pending.Count = 0 Then
                    dialog.Close()
                    Return
                End If
                Dim answer As Object = pending.Dequeue()
                dialog.BeginInvoke(CType(
                    Sub()
                        Try
                            If TypeOf answer Is String Then
                                ClickButton(dialog, CStr(answer))
                            Else
                                CType(answer, Action(Of Form))(dialog)
                            End If
                        Catch ex As Exception
                            failure = If(failure, ex)
                            dialog.Close()
                        End Try
                    End Sub, MethodInvoker))
            End Sub
        depth = level
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
            depth = level - 1
        End Try
        If failure IsNot Nothing Then
            Throw New InvalidOperationException("A dialog's answer failed; shown: " & String.Join(" | ", shown), failure)
        End If
        Assert.True(pending.Count = 0, "Dialogs not shown; shown: " & String.Join(" | ", shown))
        Return shown
    End Function

    ''' <summary>
    ''' The last modal form that is open, or Nothing.
    ''' </summary>
    Private Function TopDialog() As Form
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim candidate As Form = Application.OpenForms(i)
            If candidate.Modal AndAlso candidate.Visible Then
                Return candidate
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The texts of the dialog's labels and text boxes, one a line.
    ''' </summary>
    Public Function DialogText(ByVal dialog As Control) As String
        Dim texts As New List(Of String)
        For Each ctl As Control In dialog.Controls
            If TypeOf ctl Is Label OrElse TypeOf ctl Is TextBox Then
                texts.Add(ctl.Text)
            End If
            Dim inner As String = DialogText(ctl)
            If inner <> String.Empty Then
                texts.Add(inner)
            End If
        Next
        Return String.Join(Environment.NewLine, texts)
    End Function

    ''' <summary>
    ''' Clicks the dialog's button whose text is text.
    ''' </summary>
    Public Sub ClickButton(ByVal dialog As Control, ByVal text As String)
        Dim target As Button = Nothing
        FindButton(dialog, text, target)
        Assert.True(target IsNot Nothing, "No button " & text & " on " & DialogText(dialog))
        target.PerformClick()
    End Sub

    Private Sub FindButton(ByVal root As Control, ByVal text As String, ByRef target As Button)
        For Each ctl As Control In root.Controls
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", String.Empty) = text Then
                target = CType(ctl, Button)
            End If
            FindButton(ctl, text, target)
        Next
    End Sub

#End Region

End Module
