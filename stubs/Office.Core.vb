' Stand-in for Microsoft.Office.Core (Office's command bars), which can't be had here.
' Holds only what the add-in layer and the explorer window use: the host's bars and their controls.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlEdit = 2
        msoControlDropdown = 3
        msoControlPopup = 10
    End Enum

    ''' <summary>The host's command bars; OnUpdate is raised before a bar is shown.</summary>
    Public Class CommandBars
        Inherits List(Of CommandBar)

        Public Event OnUpdate()

        Public Overloads Function Add(ByVal Name As String) As CommandBar
            Dim bar As New CommandBar With {.Name = Name}
            Add(bar)
            Return bar
        End Function

        Public Sub FireUpdate()
            RaiseEvent OnUpdate()
        End Sub
    End Class

    Public Class CommandBar
        Public Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls
        ''' <summary>The bar's own entries, which Reset brings back.</summary>
        Public ReadOnly Property BuiltIn As New List(Of CommandBarControl)

        Public Sub Reset()
            Controls.Clear()
            Controls.AddRange(BuiltIn)
        End Sub
    End Class

    Public Class CommandBarControls
        Inherits List(Of CommandBarControl)

        ''' <summary>Puts a control before the 1-based position Before, or at the end.</summary>
        Public Overloads Sub Add(ByVal Control As CommandBarControl, ByVal Before As Integer)
            Insert(If(Before >= 1 AndAlso Before <= Count, Before - 1, Count), Control)
        End Sub
    End Class

    ''' <summary>A button, drop-down, combo box, edit box or popup on a bar.</summary>
    Public Class CommandBarControl
        Public Property Type As MsoControlType = MsoControlType.msoControlButton
        Public Property Caption As String = ""
        Public Property TooltipText As String = ""
        Public Property BeginGroup As Boolean
        Public Property Picture As Image
        Public Property Width As Integer
        Public Property Text As String = ""
        ''' <summary>The entries of a drop-down or combo box.</summary>
        Public ReadOnly Property List As New List(Of String)
        ''' <summary>The entries of a popup.</summary>
        Public ReadOnly Property Controls As New CommandBarControls

        Public Event Click(ByVal Ctrl As CommandBarControl)
        Public Event Change(ByVal Ctrl As CommandBarControl)

        ''' <summary>What a click on the control does.</summary>
        Public Sub Execute()
            RaiseEvent Click(Me)
        End Sub

        ''' <summary>What choosing or typing a text in the control does.</summary>
        Public Sub SetText(ByVal Value As String)
            Text = Value
            RaiseEvent Change(Me)
        End Sub
    End Class

End Namespace
