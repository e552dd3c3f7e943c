<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test: a mail folder with one store, Mailbox, holding Inbox (mail1-3.eml), Archive and Projects;
''' the add-in registered; no MoveTo.xml. Set MONO_IOMAP=all and APPDATA before the run (see README).
''' </summary>
Public MustInherit Class HostTest
    Implements IDisposable

    Protected ReadOnly MailRoot As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly AddinFile As String = GetType(MoveItemsFaster.AddinModule).Assembly.Location
    Protected Explorer As Outlook.Explorer

    Protected Sub New()
        For Each folder As String In {"Inbox", "Archive", "Projects"}
            Directory.CreateDirectory(Path.Combine(MailRoot, "Mailbox", folder))
        Next
        For Each item As String In {"mail1.eml", "mail2.eml", "mail3.eml"}
            File.WriteAllText(Path.Combine(MailRoot, "Mailbox", "Inbox", item), "mail")
        Next
        Host.Host.Register(AddinFile, True)
        File.Delete(MoveItemsFaster.CONFIG_FILE)
        File.Delete(LogFile)
    End Sub

    Protected ReadOnly Property LogFile As String
        Get
            Return MoveItemsFaster.sAppPathEnviron & "\Log.txt"
        End Get
    End Property

    ''' <summary>Saves a shortcut to Mailbox\Name for each name, as the options page does.</summary>
    Protected Sub SaveShortcuts(ByVal ParamArray Names() As String)
        For Each name As String In Names
            MoveItemsFaster.GenerateXml(name, "Mailbox\" & name)
        Next
    End Sub

    ''' <summary>Starts Outlook on the mail folder with the registered add-ins and shows its explorer.</summary>
    Protected Sub StartOutlook()
        Explorer = Host.Host.Start(MailRoot).ActiveExplorer()
        Explorer.Show()
    End Sub

    Protected ReadOnly Property Addin As MoveItemsFaster.AddinModule
        Get
            Return CType(Host.Host.AddIns.Single(), MoveItemsFaster.AddinModule)
        End Get
    End Property

    ''' <summary>The names of the items in Mailbox\Folder.</summary>
    Protected Function ItemsIn(ByVal Folder As String) As String()
        Return Directory.GetFiles(Path.Combine(MailRoot, "Mailbox", Folder)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>Selects the named items in the explorer's list.</summary>
    Protected Sub SelectItems(ByVal ParamArray Names() As String)
        For Each item As ListViewItem In Explorer.ItemList.Items
            item.Selected = Names.Contains(item.Text)
        Next
    End Sub

    ''' <summary>The shortcuts saved in MoveTo.xml, as "name=path".</summary>
    Protected Function SavedShortcuts() As String()
        If Not File.Exists(MoveItemsFaster.CONFIG_FILE) Then Return Nothing
        Return XDocument.Load(MoveItemsFaster.CONFIG_FILE).Descendants("Profile").Select(Function(p) p.Element("Name").Value & "=" & p.Element("Path").Value).ToArray()
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If Explorer IsNot Nothing Then Explorer.Dispose()
        Host.Host.Register(AddinFile, False)
        Directory.Delete(MailRoot, True)
    End Sub

End Class
