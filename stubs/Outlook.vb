' Stand-in for Outlook (Microsoft.Office.Interop.Outlook), which can't be had here: Outlook's object
' model over a mail folder on disk, where each sub-directory is a folder (the top ones are the stores)
' and each file an item, and a plain explorer window that shows it with the add-ins' command bars.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderInbox = 6
    End Enum

    Public Class _Application
        Private ReadOnly explorer As Explorer
        Public ReadOnly Property Session As [NameSpace]

        Public Event OptionsPagesAdd(ByVal Pages As PropertyPages)

        ''' <summary>Opens Outlook on the mail folder MailRoot, whose sub-directories are the stores.</summary>
        Public Sub New(ByVal MailRoot As String)
            Session = New [NameSpace] With {.Root = MailRoot}
            explorer = New Explorer(Me)
        End Sub

        Public Function ActiveExplorer() As Explorer
            Return explorer
        End Function

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return Session
        End Function

        Friend Sub AddOptionsPages(ByVal Pages As PropertyPages)
            RaiseEvent OptionsPagesAdd(Pages)
        End Sub
    End Class

    ''' <summary>The MAPI namespace: its folders are the stores, the directories under Root.</summary>
    Public Class _NameSpace
        Friend Root As String

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Root, Me)
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Return Folders(0).Folders.Find(Function(f) f.Name = "Inbox")
        End Function

        ''' <summary>Lets the user pick a folder; Nothing when the user cancels.</summary>
        Public Function PickFolder() As MAPIFolder
            Using dlg As New Form With {.Text = "Select Folder", .Size = New Size(300, 400), .StartPosition = FormStartPosition.CenterScreen}
                Dim tree As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
                dlg.Controls.AddRange(New Control() {tree, ok, cancel})
                dlg.AcceptButton = ok
                dlg.CancelButton = cancel
                ShowFolders(tree.Nodes, Folders)
                Dim picked As MAPIFolder = Nothing
                AddHandler tree.AfterSelect, Sub(sender, e) picked = CType(e.Node.Tag, MAPIFolder)
                Return If(dlg.ShowDialog() = DialogResult.OK, picked, Nothing)
            End Using
        End Function

        Friend Shared Sub ShowFolders(ByVal Nodes As TreeNodeCollection, ByVal Folders As Folders)
            For Each folder As MAPIFolder In Folders
                Dim node As TreeNode = Nodes.Add(folder.Name)
                node.Tag = folder
                ShowFolders(node.Nodes, folder.Folders)
            Next
        End Sub
    End Class

    Public Class [NameSpace]
        Inherits _NameSpace
    End Class

    Public Class Folders
        Inherits List(Of MAPIFolder)

        Friend Sub New(ByVal DiskPath As String, ByVal Parent As Object)
            For Each folderPath As String In Directory.GetDirectories(DiskPath).OrderBy(Function(d) d)
                Add(New MAPIFolder(folderPath, Parent))
            Next
        End Sub

        ''' <summary>The folder named Name; as in Outlook, an error when there is none.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As MAPIFolder
            Get
                Return Me.First(Function(f) f.Name = Name)
            End Get
        End Property
    End Class

    ''' <summary>A folder: a directory; its sub-directories are its folders and its files its items. The
    ''' Parent of a store is the NameSpace.</summary>
    Public Class MAPIFolder
        Friend ReadOnly DiskPath As String
        Public ReadOnly Property Parent As Object

        Friend Sub New(ByVal DiskPath As String, ByVal Parent As Object)
            Me.DiskPath = DiskPath
            Me.Parent = Parent
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(DiskPath)
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(DiskPath, Me)
            End Get
        End Property

        Public ReadOnly Property Items As List(Of MailItem)
            Get
                Return Directory.GetFiles(DiskPath).OrderBy(Function(f) f).Select(Function(f) New MailItem(f)).ToList()
            End Get
        End Property
    End Class

    ''' <summary>An item: a file in its folder's directory.</summary>
    Public Class MailItem
        Friend ReadOnly DiskPath As String

        Friend Sub New(ByVal DiskPath As String)
            Me.DiskPath = DiskPath
        End Sub

        Public ReadOnly Property Subject As String
            Get
                Return Path.GetFileName(DiskPath)
            End Get
        End Property

        ''' <summary>Moves the item to DestFldr and returns it there.</summary>
        Public Function Move(ByVal DestFldr As MAPIFolder) As MailItem
            Dim target As String = Path.Combine(DestFldr.DiskPath, Subject)
            File.Move(DiskPath, target)
            Return New MailItem(target)
        End Function
    End Class

    Public Class Selection
        Private ReadOnly selected As List(Of Object)

        Friend Sub New(ByVal Items As IEnumerable(Of Object))
            selected = Items.ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return selected.Count
            End Get
        End Property

        ''' <summary>The Index-th selected item, counted from 1.</summary>
        Public Function Item(ByVal Index As Integer) As Object
            Return selected(Index - 1)
        End Function
    End Class

    ''' <summary>The pages that add-ins add to the Options dialog, each on a tab.</summary>
    Public Class PropertyPages
        Inherits List(Of TabPage)

        Public Overloads Sub Add(ByVal Page As Object, ByVal Title As String)
            Dim tab As New TabPage(Title)
            tab.Controls.Add(CType(Page, Control))
            Add(tab)
        End Sub
    End Class

    ''' <summary>The explorer window: the folder tree, the current folder's items, the command bars as
    ''' toolbars, the "Context Menu" bar as the items' right-click menu, and Tools > Options.</summary>
    Public Class Explorer
        Inherits Form

        Private ReadOnly outlookApp As _Application
        Private current As MAPIFolder
        Private ReadOnly toolbars As New Panel With {.Dock = DockStyle.Top, .Height = 0}
        Public ReadOnly Property CommandBars As New Core.CommandBars
        Private ReadOnly folderTree As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .HideSelection = False}
        Public ReadOnly ItemList As New ListView With {.Dock = DockStyle.Fill, .View = View.List, .HideSelection = False, .ContextMenuStrip = New ContextMenuStrip}

        Public Event FolderSwitch()

        Friend Sub New(ByVal OutlookApp As _Application)
            Me.outlookApp = OutlookApp
            Text = "Outlook"
            Size = New Size(800, 500)
            Dim contextMenu As Core.CommandBar = CommandBars.Add("Context Menu")
            ' Its own entry; a command refreshes the view when it returns.
            contextMenu.BuiltIn.Add(New Core.CommandBarControl With {.Caption = "Refresh"})
            Dim tools As New ToolStripMenuItem("Tools")
            tools.DropDownItems.Add("Options...", Nothing, AddressOf ShowOptions)
            Dim menu As New MenuStrip
            menu.Items.Add(tools)
            Controls.AddRange(New Control() {ItemList, folderTree, toolbars, menu})
            _NameSpace.ShowFolders(folderTree.Nodes, OutlookApp.Session.Folders)
            AddHandler folderTree.AfterSelect, Sub(sender, e) CurrentFolder = CType(e.Node.Tag, MAPIFolder)
            AddHandler ItemList.ContextMenuStrip.Opening, AddressOf ShowContextMenu
            current = If(OutlookApp.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox), OutlookApp.Session.Folders(0))
            AddHandler Load, Sub() RefreshView()
        End Sub

        ''' <summary>The folder shown; setting it switches folders.</summary>
        Public Property CurrentFolder As MAPIFolder
            Get
                Return current
            End Get
            Set(ByVal value As MAPIFolder)
                current = value
                RaiseEvent FolderSwitch()
                RefreshView()
            End Set
        End Property

        ''' <summary>The items selected in the list; as in Outlook, an item moved away leaves the selection.</summary>
        Public ReadOnly Property Selection As Selection
            Get
                Return New Selection(From item As ListViewItem In ItemList.SelectedItems Where File.Exists(CType(item.Tag, MailItem).DiskPath) Select item.Tag)
            End Get
        End Property

        ''' <summary>Shows the current folder's items and the command bars as they are now.</summary>
        Public Sub RefreshView()
            ItemList.Items.Clear()
            For Each item As MailItem In current.Items
                ItemList.Items.Add(New ListViewItem(item.Subject) With {.Tag = item})
            Next
            toolbars.Controls.Clear()
            For Each bar As Core.CommandBar In CommandBars
                If bar.Name = "Context Menu" Then Continue For
                Dim strip As New ToolStrip With {.Text = bar.Name, .GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top}
                AddItems(strip.Items, bar.Controls)
                toolbars.Controls.Add(strip)
            Next
            toolbars.Height = toolbars.Controls.Count * 27
        End Sub

        ''' <summary>Tools > Options: a dialog with a tab for each page that the add-ins add.</summary>
        Public Function OptionsDialog() As Form
            Dim pages As New PropertyPages
            outlookApp.AddOptionsPages(pages)
            Dim dlg As New Form With {.Text = "Options", .ClientSize = New Size(440, 440)}
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            tabs.TabPages.AddRange(pages.ToArray())
            dlg.Controls.Add(tabs)
            dlg.Controls.Add(New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK})
            Return dlg
        End Function

        Private Sub ShowOptions(ByVal sender As Object, ByVal e As EventArgs)
            Using dlg As Form = OptionsDialog()
                dlg.ShowDialog(Me)
            End Using
            RefreshView()
        End Sub

        ''' <summary>As Outlook does, resets the "Context Menu" bar and raises the bars' update before showing it.</summary>
        Private Sub ShowContextMenu(ByVal sender As Object, ByVal e As CancelEventArgs)
            Dim bar As Core.CommandBar = CommandBars.Find(Function(b) b.Name = "Context Menu")
            bar.Reset()
            CommandBars.FireUpdate()
            ItemList.ContextMenuStrip.Items.Clear()
            AddItems(ItemList.ContextMenuStrip.Items, bar.Controls)
            e.Cancel = False
        End Sub

        Private Sub AddItems(ByVal Items As ToolStripItemCollection, ByVal Controls As Core.CommandBarControls)
            For Each ctl As Core.CommandBarControl In Controls
                If ctl.BeginGroup AndAlso Items.Count > 0 Then Items.Add(New ToolStripSeparator)
                Items.Add(ToItem(ctl))
            Next
        End Sub

        Private Function ToItem(ByVal ctl As Core.CommandBarControl) As ToolStripItem
            Select Case ctl.Type
                Case Core.MsoControlType.msoControlButton, Core.MsoControlType.msoControlPopup
                    Dim item As New ToolStripMenuItem(ctl.Caption, ctl.Picture) With {.ToolTipText = ctl.TooltipText}
                    AddItems(item.DropDownItems, ctl.Controls)
                    If ctl.Type = Core.MsoControlType.msoControlButton Then AddHandler item.Click, Sub() RunCommand(AddressOf ctl.Execute)
                    Return item
            End Select
            Dim box As New ToolStripComboBox With {.ToolTipText = ctl.TooltipText, .DropDownStyle = ComboBoxStyle.DropDownList}
            box.Items.AddRange(ctl.List.ToArray())
            box.SelectedIndex = box.Items.IndexOf(ctl.Text)
            If ctl.Width > 0 Then box.Width = ctl.Width
            AddHandler box.SelectedIndexChanged, Sub() ctl.SetText(box.Text)
            Return box
        End Function

        ''' <summary>Runs a command, then shows the folder and bars as the command left them.</summary>
        Private Sub RunCommand(ByVal Command As Action)
            Command()
            BeginInvoke(New MethodInvoker(AddressOf RefreshView))
        End Sub
    End Class

End Namespace
