''' <summary>Moving the selected items with the toolbar and with the context menu.</summary>
Public Class MoveTests
    Inherits HostTest

    ''' <summary>
    ''' The toolbar is looked up afresh on each call. Controls(1) is the shortcut drop-down and
    ''' Controls(2) is the move button.
    ''' </summary>
    Private Function Toolbar() As Office.CommandBar
        Return Explorer.CommandBars.Single(Function(b) b.Name = "GC Outlook Move Items")
    End Function

    Private Function ShowContextMenu() As ToolStripItemCollection
        Dim menu As ContextMenuStrip = Explorer.ItemList.ContextMenuStrip
        ' Showing the menu lets the add-in update it. The items stay readable after Close.
        menu.Show(Explorer.ItemList, 5, 5)
        menu.Close()
        Return menu.Items
    End Function

    <Fact>
    Public Sub ToolbarMovesTheSelectionToTheChosenShortcut()
        ' Shortcuts are saved out of alphabetical order. The context menu test expects them listed
        ' as Archive, Projects.
        SaveShortcuts("Projects", "Archive")
        StartOutlook()
        Toolbar().Controls(1).SetText("Archive")
        ' Each item moved leaves the selection, as in Outlook.
        SelectItems("mail1.eml", "mail3.eml")

        Toolbar().Controls(2).Execute()

        ' ItemsIn sorts file names, so the order in which items are moved does not matter.
        Assert.Equal({"mail1.eml", "mail3.eml"}, ItemsIn("Archive"))
        Assert.Equal({"mail2.eml"}, ItemsIn("Inbox"))
    End Sub

    <Fact>
    Public Sub ToolbarWarnsAndMovesNothingWithoutShortcutOrSelection()
        SaveShortcuts("Archive")
        StartOutlook()
        SelectItems("mail1.eml")

        ' WhenShown stops after the first matching window, so a new answer is armed before each
        ' warning.
        AnswerMessage("OK")
        Toolbar().Controls(2).Execute()
        Assert.Equal("Please select the destination folder that you would like to move to.", LastMessage)

        Toolbar().Controls(1).SetText("Archive")
        ' With no names given, every item is deselected.
        SelectItems()
        AnswerMessage("OK")
        Toolbar().Controls(2).Execute()
        Assert.Equal("Please select the items that you would like to move.", LastMessage)

        Assert.Empty(ItemsIn("Archive"))
    End Sub

    <Fact>
    Public Sub ToolbarMovesNothingWhenTheShortcutsFolderIsGone()
        SaveShortcuts("Archive")
        StartOutlook()
        ' The folder is removed after loading, so the drop-down still offers Archive.
        Directory.Delete(Path.Combine(MailRoot, "Mailbox", "Archive"))
        Toolbar().Controls(1).SetText("Archive")
        SelectItems("mail1.eml")

        Toolbar().Controls(2).Execute()

        Assert.Equal({"mail1.eml", "mail2.eml", "mail3.eml"}, ItemsIn("Inbox"))
        ' Mailbox itself holds no files, so the item was not written to the store's root in place
        ' of the missing folder.
        Assert.Empty(Directory.GetFiles(Path.Combine(MailRoot, "Mailbox")))
    End Sub

    <Fact>
    Public Sub ContextMenuOffersEachShortcutOnceAndMovesTheSelection()
        SaveShortcuts("Projects", "Archive")
        StartOutlook()
        SelectItems("mail1.eml", "mail2.eml")

        ' This first showing is discarded. The second showing checks that a repeated update adds
        ' no duplicate entries.
        ShowContextMenu()
        Dim moveTo As ToolStripMenuItem = ShowContextMenu().OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Move To")
        Assert.Equal({"Archive", "Projects"}, moveTo.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        moveTo.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Archive").PerformClick()

        Assert.Equal({"mail1.eml", "mail2.eml"}, ItemsIn("Archive"))
        Assert.Equal({"mail3.eml"}, ItemsIn("Inbox"))
        ' A handler attached once per update moves each item once: no failed second move is logged.
        Assert.False(File.Exists(LogFile))
    End Sub

    <Fact>
    Public Sub ContextMenuIsLeftAsItWasWithoutShortcuts()
        StartOutlook()
        SelectItems("mail1.eml")

        ' With no shortcuts saved, no Move To entry is added to the menu.
        Assert.Equal({"Refresh"}, ShowContextMenu().Cast(Of ToolStripItem)().Select(Function(i) i.Text))
    End Sub

End Class
