' Stand-in for the Janus multi-column combo (Janus.Windows.GridEX.EditControls): a ComboBox whose
' drop-down shows several columns of the bound list.
Imports System.ComponentModel

Namespace Janus.Windows.GridEX.EditControls

    ''' <summary>
    ''' A combo over a bound list; Value is the selected item's value and can be data-bound.
    ''' </summary>
    Public Class MultiColumnCombo
        Inherits ComboBox
        Implements ISupportInitialize

        Private _comboStyle As ComboStyle = ComboStyle.Combo

        ''' <summary>
        ''' True once the selection changed other than through Value, until it is validated.
        ''' </summary>
        Private valueModified As Boolean

        ''' <summary>
        ''' The columns shown side by side in the drop-down.
        ''' </summary>
        Friend ReadOnly DropDownColumns As New List(Of GridEXColumn)

        ''' <summary>
        ''' Raised whenever the selection changes.
        ''' </summary>
        Public Event ValueChanged As EventHandler

        Public Sub New()
            MyBase.New()
            Me.DrawMode = DrawMode.OwnerDrawFixed
        End Sub

#Region "Properties"
        ''' <summary>
        ''' DropDownList: the value can only be chosen from the list.
        ''' </summary>
        Public Property ComboStyle As ComboStyle
            Get
                Return Me._comboStyle
            End Get
            Set(ByVal value As ComboStyle)
                Me._comboStyle = value
                Me.DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>
        ''' The designer's layout; it is only kept.
        ''' </summary>
        Public Property DesignTimeLayout As GridEXLayout

        ''' <summary>
        ''' The selected item's value, or Nothing; Nothing or DBNull selects nothing.
        ''' </summary>
        Public Property Value As Object
            Get
                If Me.SelectedIndex < 0 Then
                    Return Nothing
                End If
                Return Me.FilterItemOnProperty(Me.SelectedItem, Me.ValueMember)
            End Get
            Set(ByVal value As Object)
                Dim index As Integer = -1
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                    For i As Integer = 0 To Me.Items.Count - 1
                        If Object.Equals(Me.FilterItemOnProperty(Me.Items(i), Me.ValueMember), value) Then
                            index = i
                            Exit For
                        End If
                    Next
                End If
                Me.SelectedIndex = index
                Me.valueModified = False
            End Set
        End Property
#End Region

#Region "Overrides"
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            Me.valueModified = True
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Only a changed selection is validated, so a binding writes its source only then.
        ''' </summary>
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If Me.valueModified Then
                Me.valueModified = False
                MyBase.OnValidating(e)
            End If
        End Sub

        ''' <summary>
        ''' The drop-down list is as wide as its columns.
        ''' </summary>
        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            Dim width As Integer = SystemInformation.VerticalScrollBarWidth
            For Each column As GridEXColumn In Me.DropDownColumns
                width += column.Column.Width
            Next
            Me.DropDownWidth = Math.Max(Me.Width, width)
            MyBase.OnDropDown(e)
        End Sub

        ''' <summary>
        ''' Draws the list items as the columns side by side, and the closed box as the display member.
        ''' </summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
                Dim item As Object = Me.Items(e.Index)
                Dim color As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, Me.ForeColor)
                If (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit OrElse Me.DropDownColumns.Count = 0 Then
                    TextRenderer.DrawText(e.Graphics, Me.GetItemText(item), Me.Font, e.Bounds, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
                Else
                    Dim left As Integer = e.Bounds.Left
                    For Each column As GridEXColumn In Me.DropDownColumns
                        Dim cell As New Rectangle(left, e.Bounds.Top, column.Column.Width, e.Bounds.Height)
                        TextRenderer.DrawText(e.Graphics, Convert.ToString(Me.FilterItemOnProperty(item, column.DataMember)), Me.Font, cell, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        left += column.Column.Width
                    Next
                End If
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
#End Region

#Region "ISupportInitialize"
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
#End Region

    End Class

End Namespace
