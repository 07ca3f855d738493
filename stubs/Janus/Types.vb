' Stand-in for the small types of the Janus GridEX grid (Janus.Windows.GridEX): enumerations, the
' combo layout and the format style of the total row.

Namespace Janus.Windows.GridEX

    ''' <summary>
    ''' A switch that can be left to its default.
    ''' </summary>
    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    ''' <summary>
    ''' A Boolean style value that can be left unset.
    ''' </summary>
    Public Enum TriState
        Empty
        [True]
        [False]
    End Enum

    ''' <summary>
    ''' Whether the user can type a filter that narrows the grid's rows.
    ''' </summary>
    Public Enum FilterMode
        None
        Automatic
    End Enum

    ''' <summary>
    ''' How many whole rows the user can select.
    ''' </summary>
    Public Enum SelectionMode
        SingleSelection
        MultipleSelection
    End Enum

    ''' <summary>
    ''' The button shown in a column's cells.
    ''' </summary>
    Public Enum ButtonStyle
        NoButton
        Ellipsis
    End Enum

    ''' <summary>
    ''' The value a column shows in the total row.
    ''' </summary>
    Public Enum AggregateFunction
        None
        Sum
    End Enum

    ''' <summary>
    ''' Whether a combo's text can be typed or only chosen from the list.
    ''' </summary>
    Public Enum ComboStyle
        Combo
        DropDownList
    End Enum

    ''' <summary>
    ''' A saved layout; it is only kept.
    ''' </summary>
    Public Class GridEXLayout

        ''' <summary>
        ''' The layout text.
        ''' </summary>
        Public Property LayoutString As String = String.Empty

    End Class

    ''' <summary>
    ''' The look of the grid's total row.
    ''' </summary>
    Public Class GridEXFormatStyle

        Private ReadOnly owner As GridEX
        Private _fontBold As TriState = TriState.Empty

        Friend Sub New(ByVal owner As GridEX)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' True shows the text bold.
        ''' </summary>
        Public Property FontBold As TriState
            Get
                Return Me._fontBold
            End Get
            Set(ByVal value As TriState)
                Me._fontBold = value
                Me.owner.UpdateTotal()
            End Set
        End Property

    End Class

End Namespace
