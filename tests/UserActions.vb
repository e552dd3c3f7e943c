Imports System.Reflection

''' <summary>
''' What a user does in the windows the tests open: answering dialogs, typing in the grid, clicking.
''' </summary>
Friend Module UserActions

    ''' <summary>The text of the last message box answered by AnswerMessage.</summary>
    Public LastMessage As String

    ''' <summary>Once a window titled Title is shown, acts on it.</summary>
    Public Sub WhenShown(ByVal Title As String, ByVal Act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed AndAlso f.Text = Title)
                                   If shown Is Nothing Then Return
                                   timer.Stop()
                                   Act(shown)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the add-in's next message box with Button and keeps its text in LastMessage.</summary>
    Public Sub AnswerMessage(ByVal Button As String)
        LastMessage = Nothing
        WhenShown(MoveItemsFaster.PROJECT_CAPTION, Sub(box)
                                                       LastMessage = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                                       ClickButton(box, Button)
                                                   End Sub)
    End Sub

    ''' <summary>Picks FolderPath (e.g. "Mailbox\Archive") in the next folder picker, or cancels it when Nothing.</summary>
    Public Sub PickFolder(ByVal FolderPath As String)
        WhenShown("Select Folder", Sub(picker)
                                       Dim tree As TreeView = picker.Controls.OfType(Of TreeView)().First()
                                       tree.ExpandAll()
                                       If FolderPath IsNot Nothing Then tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.FullPath = FolderPath)
                                       ClickButton(picker, If(FolderPath Is Nothing, "Cancel", "OK"))
                                   End Sub)
    End Sub

    Private Function AllNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    Public Sub ClickButton(ByVal Window As Control, ByVal Text As String)
        Window.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = Text).PerformClick()
    End Sub

    ''' <summary>Types Text into the Key cell of the grid's Row and leaves the cell.</summary>
    Public Sub TypeCell(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Key As String, ByVal Text As String)
        Grid.CurrentCell = Grid(Key, Row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Grid.NotifyCurrentCellDirty(True)
        Grid.CurrentCell = Grid("Path", Row)
    End Sub

    ''' <summary>Clicks the button in the Key cell of the grid's Row.</summary>
    Public Sub ClickCell(ByVal Grid As DataGridView, ByVal Row As Integer, ByVal Key As String)
        Grid.CurrentCell = Grid(Key, Row)
        ' Through the grid's protected OnCellContentClick, as a mouse click raises it.
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Grid, {New DataGridViewCellEventArgs(Grid.Columns(Key).Index, Row)})
    End Sub

End Module
