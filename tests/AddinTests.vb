Imports Microsoft.Win32

''' <summary>Registration, loading in Outlook, folder switch, logging.</summary>
Public Class AddinTests
    Inherits HostTest

    ''' <summary>
    ''' The base constructor has already registered the add-in, so this key must exist before
    ''' anything else runs; a missing key would fail on key.GetValue rather than on the assertion.
    ''' </summary>
    <Fact>
    Public Sub RegisterRecordsTheAddinAndUnregisterRemovesItAndMoveToXml()
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Outlook\Addins\MoveItemsFaster.AddinModule")
            Assert.Equal(3, key.GetValue("LoadBehavior"))
        End Using
        ' This saves a shortcut so that MoveTo.xml exists. The check that it is gone after
        ' unregistering then shows that unregistering removes it, not that it was never written.
        SaveShortcuts("Archive")

        Host.Host.Register(AddinFile, False)

        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Outlook\Addins\MoveItemsFaster.AddinModule"))
        Assert.False(File.Exists(MoveItemsFaster.CONFIG_FILE))
    End Sub

    <Fact>
    Public Sub LoadShowsTheToolbarWithEveryShortcut()
        SaveShortcuts("Archive", "Projects")

        StartOutlook()

        ' Single also fails if the toolbar was added twice.
        Dim bar As Office.CommandBar = Explorer.CommandBars.Single(Function(b) b.Name = "GC Outlook Move Items")
        ' The middle control is the shortcut drop-down, whose caption is empty. The last caption,
        ' "Move ", includes its trailing space.
        Assert.Equal({"Select Destination Folder", "", "Move "}, bar.Controls.Select(Function(c) c.Caption))
        Assert.Equal({"Archive", "Projects"}, bar.Controls(1).List)
    End Sub

    <Fact>
    Public Sub LoadWithoutMoveToXmlListsNoShortcut()
        ' The HostTest constructor deleted MoveTo.xml, so the add-in loads with no file at all.
        StartOutlook()

        Assert.Empty(Addin.cmdddlMoveTo.Items)
    End Sub

    <Fact>
    Public Sub FolderSwitchReloadsTheDropDown()
        SaveShortcuts("Archive")
        StartOutlook()
        ' MoveTo.xml is changed after the add-in loaded, so "Projects" can only reach the
        ' drop-down if switching folders rereads the file.
        SaveShortcuts("Projects")

        Explorer.CurrentFolder = Explorer.CurrentFolder.Parent.Folders("Archive")

        Assert.Equal({"Archive", "Projects"}, Addin.cmdddlMoveTo.Items)
    End Sub

    <Fact>
    Public Sub LogWritesOnlyLevelsWithinLogLevel()
        ' An unreadable MoveTo.xml is logged at level Normal when the add-in loads, the empty
        ' drop-down that follows at level Minimal.
        File.WriteAllText(MoveItemsFaster.CONFIG_FILE, "<Profiles>")
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\EvvaVio\Outlook Move To")
            ' The LogLevel value is written before Outlook starts, so the add-in sees it while
            ' loading.
            key.SetValue("LogLevel", 1)
            StartOutlook()
            Assert.Contains("LoadDestinationFolders", File.ReadAllText(LogFile))
            Assert.DoesNotContain("InitializeGrid", File.ReadAllText(LogFile))

            ' The log file is not cleared between the two loads. InitializeGrid therefore shows up
            ' only if the second load, without LogLevel, writes it.
            key.DeleteValue("LogLevel")
            Explorer.Dispose()
            StartOutlook()
            Assert.Contains("InitializeGrid", File.ReadAllText(LogFile))
        End Using
    End Sub

End Class
