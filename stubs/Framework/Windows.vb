' Stand-in for the Telroro.Framework.Windows layer: message boxes, the wait cursor, the data set
' errors dialog, form helpers, the currency manager adapter and the sign-in component.
Imports Telroro.Framework.Platform

Namespace Telroro.Framework.Windows.Shared

    ''' <summary>
    ''' The program's message boxes: a dialog with the message, optional details and its buttons.
    ''' </summary>
    Public Class ESMessageBox
        Inherits Form

        Private messageLabel As New Label()
        Private buttonsPanel As New FlowLayoutPanel()

        Private Sub New(ByVal text As String, ByVal caption As String, ByVal details As String, ByVal ParamArray buttons() As DialogResult)
            Me.Text = caption
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.ClientSize = New Size(460, 150)
            Me.messageLabel.Text = text
            Me.messageLabel.Dock = DockStyle.Fill
            Me.messageLabel.Padding = New Padding(10)
            Me.buttonsPanel.Dock = DockStyle.Bottom
            Me.buttonsPanel.Height = 36
            Me.buttonsPanel.FlowDirection = FlowDirection.RightToLeft
            Me.Controls.Add(Me.messageLabel)
            If details <> String.Empty Then
                Dim detailsTextBox As New TextBox()
                detailsTextBox.Multiline = True
                detailsTextBox.ReadOnly = True
                detailsTextBox.ScrollBars = ScrollBars.Both
                detailsTextBox.WordWrap = False
                detailsTextBox.Text = details
                detailsTextBox.Dock = DockStyle.Bottom
                detailsTextBox.Height = 180
                Me.ClientSize = New Size(620, 330)
                Me.Controls.Add(detailsTextBox)
            End If
            Me.Controls.Add(Me.buttonsPanel)
            For Each result As DialogResult In buttons
                Dim answerButton As New Button()
                answerButton.Text = result.ToString()
                answerButton.DialogResult = result
                Me.buttonsPanel.Controls.Add(answerButton)
            Next
        End Sub

        Private Shared Function Ask(ByVal text As String, ByVal caption As String, ByVal details As String, ByVal ParamArray buttons() As DialogResult) As DialogResult
            Using dialog As New ESMessageBox(text, caption, details, buttons)
                Return dialog.ShowDialog()
            End Using
        End Function

        Public Shared Sub Inform(ByVal text As String, ByVal caption As String)
            Ask(text, caption, String.Empty, DialogResult.OK)
        End Sub

        ''' <summary>
        ''' True when the user answers Yes.
        ''' </summary>
        Public Shared Function Confirm(ByVal text As String, ByVal caption As String) As Boolean
            Return Ask(text, caption, String.Empty, DialogResult.No, DialogResult.Yes) = DialogResult.Yes
        End Function

        ''' <summary>
        ''' Asks text, then secondText; True when the user answers Yes to both.
        ''' </summary>
        Public Shared Function DoubleConfirm(ByVal text As String, ByVal secondText As String, ByVal caption As String) As Boolean
            Return Confirm(text, caption) AndAlso Confirm(secondText, caption)
        End Function

        ''' <summary>
        ''' Shows the exception's message, after text when there is one, and its details.
        ''' </summary>
        Public Shared Sub ReportException(ByVal ex As Exception, ByVal text As String, ByVal caption As String)
            Dim message As String = ex.Message
            If text <> String.Empty Then
                message = text & Environment.NewLine & message
            End If
            Ask(message, caption, ex.ToString(), DialogResult.OK)
        End Sub

    End Class

    ''' <summary>
    ''' The wait cursor.
    ''' </summary>
    Public Class ESCursor

        Public Shared Sub WaitOn(ByVal doEvents As Boolean)
            Cursor.Current = Cursors.WaitCursor
            If doEvents Then
                Application.DoEvents()
            End If
        End Sub

        Public Shared Sub WaitOff()
            Cursor.Current = Cursors.Default
        End Sub

    End Class

End Namespace

Namespace Telroro.Framework.Windows.Forms

    ''' <summary>
    ''' A dialog that lists the row and column errors of a data set.
    ''' </summary>
    Public Class DataSetErrors
        Inherits Form

        Private errorsTextBox As New TextBox()

        Public Sub New()
            Me.Text = "Errors"
            Me.ClientSize = New Size(520, 260)
            Me.StartPosition = FormStartPosition.CenterParent
            Me.errorsTextBox.Multiline = True
            Me.errorsTextBox.ReadOnly = True
            Me.errorsTextBox.ScrollBars = ScrollBars.Vertical
            Me.errorsTextBox.Dock = DockStyle.Fill
            Dim closeButton As New Button()
            closeButton.Text = "OK"
            closeButton.Dock = DockStyle.Bottom
            closeButton.DialogResult = DialogResult.OK
            Me.Controls.Add(Me.errorsTextBox)
            Me.Controls.Add(closeButton)
            Me.AcceptButton = closeButton
        End Sub

        ''' <summary>
        ''' Shows every row error and column error of the data set, one a line.
        ''' </summary>
        Public Sub ShowErrors(ByVal dataSet As DataSet, ByVal owner As IWin32Window)
            Dim lines As New List(Of String)
            For Each table As DataTable In dataSet.Tables
                For Each row As DataRow In table.GetErrors()
                    If row.RowError <> String.Empty Then
                        lines.Add(row.RowError)
                    End If
                    For Each column As DataColumn In row.GetColumnsInError()
                        lines.Add(row.GetColumnError(column))
                    Next
                Next
            Next
            Me.errorsTextBox.Lines = lines.ToArray()
            Me.ShowDialog(owner)
        End Sub

    End Class

    ''' <summary>
    ''' Helpers for forms.
    ''' </summary>
    Public Class FormUtil

        ''' <summary>
        ''' Commits the edits still open in the form's grids and bound controls into the data set: the
        ''' grids' cell edits, the value of the focused bound control and every binding's current row.
        ''' A row that holds only the values it was read with counts as unchanged.
        ''' </summary>
        Public Shared Sub HandleIncompleteEditingOnClosingForm(ByVal form As Form, ByVal dataSet As DataSet)
            CommitControls(form.Controls)
            For Each table As DataTable In dataSet.Tables
                form.BindingContext(dataSet, table.TableName).EndCurrentEdit()
                ' Closing the form validates every bound control, which writes the value it shows back
                ' into the row even when it is the same.
                For Each row As DataRow In table.Rows
                    If row.RowState = DataRowState.Modified AndAlso Not Edited(row) Then
                        row.RejectChanges()
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' True when a value of the row shows otherwise than the one it was read with (a null shows
        ''' as an empty text).
        ''' </summary>
        Private Shared Function Edited(ByVal row As DataRow) As Boolean
            For Each column As DataColumn In row.Table.Columns
                If Convert.ToString(row(column, DataRowVersion.Original)) <> Convert.ToString(row(column)) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Private Shared Sub CommitControls(ByVal controls As Control.ControlCollection)
            For Each ctl As Control In controls
                If TypeOf ctl Is DataGridView Then
                    CType(ctl, DataGridView).EndEdit()
                End If
                If ctl.Focused Then
                    For Each bound As Binding In ctl.DataBindings
                        If bound.IsBinding AndAlso bound.BindingManagerBase.Count > 0 AndAlso Differs(bound) Then
                            bound.WriteValue()
                        End If
                    Next
                End If
                For Each bound As Binding In ctl.DataBindings
                    bound.BindingManagerBase.EndCurrentEdit()
                Next
                CommitControls(ctl.Controls)
            Next
        End Sub

        ''' <summary>
        ''' True when the control shows another value than the row holds.
        ''' </summary>
        Private Shared Function Differs(ByVal bound As Binding) As Boolean
            Dim shown As Object = bound.Control.GetType().GetProperty(bound.PropertyName).GetValue(bound.Control, Nothing)
            Dim stored As Object = CType(bound.BindingManagerBase.Current, DataRowView)(bound.BindingMemberInfo.BindingField)
            Return Convert.ToString(shown) <> Convert.ToString(stored)
        End Function

    End Class

    ''' <summary>
    ''' The form's currency manager of a data view, addressed by the rows' GID.
    ''' </summary>
    Public Class CurrencyManagerAdapter

        Private manager As CurrencyManager
        Private view As DataView

        Public Sub New(ByVal form As Form, ByVal dataView As DataView)
            Me.view = dataView
            Me.manager = CType(form.BindingContext(dataView), CurrencyManager)
        End Sub

        ''' <summary>
        ''' Makes the row with that GID the current one.
        ''' </summary>
        Public Sub MoveTo(ByVal gid As Guid)
            For i As Integer = 0 To Me.view.Count - 1
                If Object.Equals(Me.view(i)("GID"), gid) Then
                    Me.manager.Position = i
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' The current row, or Nothing.
        ''' </summary>
        Public ReadOnly Property DataRow As DataRow
            Get
                If Me.manager.Count = 0 OrElse Me.manager.Position < 0 Then
                    Return Nothing
                End If
                Return CType(Me.manager.Current, DataRowView).Row
            End Get
        End Property

    End Class

End Namespace

Namespace Telroro.Framework.Windows.Components

    ''' <summary>
    ''' Sign-in is not rebuilt: this stand-in hands out the one current session.
    ''' </summary>
    Public Class LoginSession

        Private Shared currentSession As ESSession

        Public Shared Function GetCurrentSession(ByVal login As Boolean) As ESSession
            If currentSession Is Nothing Then
                currentSession = New ESSession()
            End If
            Return currentSession
        End Function

    End Class

End Namespace
