''' <summary>The "E-Mail Move To" options page adds, changes and deletes shortcuts.</summary>
Public Class OptionsPageTests
    Inherits HostTest

    ''' <summary>
    ''' The options form is kept so that Dispose can close it. The page is kept so the tests can
    ''' read its data source and row count.
    ''' </summary>
    Private options As Form
    Private page As MoveItemsFaster.ppMoveItemsFaster

    ''' <summary>Opens Tools > Options on the add-in's page and returns its grid.</summary>
    Private Function OpenPage() As DataGridView
        StartOutlook()
        options = Explorer.OptionsDialog()
        options.Show()
        ' The add-in's page is found by its tab text, not by its position.
        Dim tab As TabPage = options.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().Single(Function(t) t.Text = "E-Mail Move To")
        page = tab.Controls.OfType(Of MoveItemsFaster.ppMoveItemsFaster)().Single()
        Return page.ugFolderPath.Grid
    End Function

    <Fact>
    Public Sub EditOnTheNewRowSavesTheShortcutAndOffersIt()
        Dim grid As DataGridView = OpenPage()

        TypeCell(grid, 0, "Name", "Work")
        ' The picker is armed before the Edit click that opens it.
        PickFolder("Mailbox\Projects")
        ClickCell(grid, 0, "Edit")

        ' The picked path is written back to the cell, saved to MoveTo.xml and offered in the
        ' drop-down.
        Assert.Equal("Mailbox\Projects", grid("Path", 0).Value)
        Assert.Equal({"Work=Mailbox\Projects"}, SavedShortcuts())
        Assert.Equal({"Work"}, Addin.cmdddlMoveTo.Items)
    End Sub

    <Fact>
    Public Sub NewRowRulesBlankASavedNameAndKeepARowWithoutPathOrPick()
        SaveShortcuts("Archive")
        Dim grid As DataGridView = OpenPage()

        ' Row 1 is the new row that follows the single saved shortcut. A name that is already
        ' saved is blanked when the cell is left.
        TypeCell(grid, 1, "Name", "Archive")
        Assert.Equal("", grid("Name", 1).Value)

        TypeCell(grid, 1, "Name", "Work")
        ' Cancelling the picker leaves MoveTo.xml unchanged.
        PickFolder(Nothing)
        ClickCell(grid, 1, "Edit")
        Assert.Equal({"Archive=Mailbox\Archive"}, SavedShortcuts())

        ' Left without a path, the row is not committed to the page's shortcuts.
        grid.CurrentCell = grid("Name", 0)
        Assert.Equal({"Archive"}, CType(page.ugFolderPath.DataSource, DataSet).Tables(0).AsEnumerable().Select(Function(r) r("Name")))
    End Sub

    <Fact>
    Public Sub EditOnARenamedRowReplacesTheSavedShortcut()
        SaveShortcuts("Archive", "Projects")
        Dim grid As DataGridView = OpenPage()

        ' Row 0 is Archive. Renaming it and picking a folder replaces its saved entry rather than
        ' adding one.
        TypeCell(grid, 0, "Name", "Old mail")
        PickFolder("Mailbox\Inbox")
        ClickCell(grid, 0, "Edit")

        Assert.Equal({"Old mail=Mailbox\Inbox", "Projects=Mailbox\Projects"}, SavedShortcuts())
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstAndDeletingTheLastShortcutDeletesMoveToXml()
        SaveShortcuts("Archive", "Projects")
        Dim grid As DataGridView = OpenPage()

        AnswerMessage("No")
        ' Answering "No" must keep both rows.
        ClickCell(grid, 0, "Delete")
        Assert.Equal("Do you wish to delete this profile?", LastMessage)
        Assert.Equal(2, page.ugFolderPath.Rows.Count)

        AnswerMessage("Yes")
        ClickCell(grid, 0, "Delete")
        Assert.Equal({"Projects=Mailbox\Projects"}, SavedShortcuts())
        Assert.Equal({"Projects"}, Addin.cmdddlMoveTo.Items)

        AnswerMessage("Yes")
        ' Deleting the last shortcut removes MoveTo.xml instead of leaving an empty file.
        ClickCell(grid, 0, "Delete")
        Assert.False(File.Exists(MoveItemsFaster.CONFIG_FILE))
        Assert.Equal(0, page.ugFolderPath.Rows.Count)
    End Sub

    Public Overrides Sub Dispose()
        ' The options form is closed before the base Dispose unregisters the add-in and deletes
        ' the mail folder.
        If options IsNot Nothing Then options.Dispose()
        MyBase.Dispose()
    End Sub

End Class
