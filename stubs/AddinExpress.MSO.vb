' Stand-in for Add-in Express (AddinExpress.MSO), the layer that joins an add-in module to Office,
' which can't be had here. The module registers itself where Outlook looks for add-ins, the host
' connects it the way IDTExtensibility2 does, and its command bars are shown as the host's bars.
Namespace AddinExpress.MSO

    Public Enum ADXOfficeHostApp
        ohaOutlook = 4
    End Enum

    Public Enum ADXMsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum ADXMsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

    Public Enum ADXOLItemTypeAction
        olEnable = 1
    End Enum

    Public Delegate Sub ADXClick_EventHandler(ByVal sender As Object)
    Public Delegate Sub ADXChange_EventHandler(ByVal sender As Object)

    ''' <summary>The base of an add-in module: registration, connection to the host, its bars and property page.</summary>
    Public Class ADXAddinModule
        Inherits Component

        Private Const ADDINS_KEY As String = "Software\Microsoft\Office\Outlook\Addins\"

        Public Shared Property CurrentInstance As ADXAddinModule
        Public Property HostApplication As Object
        Public Property AddinName As String
        Public Property PageTitle As String
        Public Property PageType As String
        Public Property SupportedApps As ADXOfficeHostApp

        Public Event AddinStartupComplete(ByVal sender As Object, ByVal e As EventArgs)
        Public Event AfterUninstallControls(ByVal sender As Object, ByVal hostApp As ADXOfficeHostApp, ByVal hostAppObj As Object)

        Public Overridable Function GetContainer() As IContainer
            Return Container
        End Function

        ''' <summary>Records the add-in under Outlook's Addins key, so that Outlook loads it at startup.</summary>
        Public Shared Sub ADXRegister(ByVal t As Type)
            Dim addin As ADXAddinModule = CType(Activator.CreateInstance(t), ADXAddinModule)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(ADDINS_KEY & Marshal.GenerateProgIdForType(t))
                key.SetValue("FriendlyName", addin.AddinName)
                key.SetValue("LoadBehavior", 3)
            End Using
        End Sub

        ''' <summary>Removes the add-in's record and uninstalls its controls.</summary>
        Public Shared Sub ADXUnregister(ByVal t As Type)
            Registry.CurrentUser.DeleteSubKeyTree(ADDINS_KEY & Marshal.GenerateProgIdForType(t), False)
            CType(Activator.CreateInstance(t), ADXAddinModule).UninstallControls()
        End Sub

        Public Overridable Sub UninstallControls()
            RemoveCommandBars()
            RaiseEvent AfterUninstallControls(Me, SupportedApps, HostApplication)
        End Sub

        ''' <summary>Called by the host when it loads the add-in: shows the bars and joins the events.</summary>
        Public Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As Integer, ByVal AddInInst As Object, ByRef custom As Array)
            Dim app As Outlook._Application = CType(Application, Outlook._Application)
            HostApplication = app
            CurrentInstance = Me
            For Each bar As ADXCommandBar In GetContainer().Components.OfType(Of ADXCommandBar)()
                bar.Install(app.ActiveExplorer().CommandBars)
            Next
            For Each events As ADXOutlookAppEvents In GetContainer().Components.OfType(Of ADXOutlookAppEvents)()
                events.Connect(app)
            Next
            AddHandler app.OptionsPagesAdd, AddressOf AddPropertyPage
        End Sub

        Public Sub OnStartupComplete(ByRef custom As Array)
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub

        Public Sub OnDisconnection(ByVal RemoveMode As Integer, ByRef custom As Array)
            RemoveCommandBars()
        End Sub

        Private Sub AddPropertyPage(ByVal Pages As Outlook.PropertyPages)
            If PageType <> "" Then Pages.Add(Activator.CreateInstance(Me.GetType().Assembly.GetType(PageType)), PageTitle)
        End Sub

        Private Sub RemoveCommandBars()
            For Each bar As ADXCommandBar In GetContainer().Components.OfType(Of ADXCommandBar)()
                bar.Remove()
            Next
        End Sub
    End Class

    ''' <summary>A command bar of the add-in, shown as the host's bar CommandBarObj.</summary>
    Public Class ADXCommandBar
        Inherits Component

        Private hostBars As Office.CommandBars

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property CommandBarName As String
        Public Property CommandBarTag As String
        Public Property Position As ADXMsoBarPosition
        Public Property UpdateCounter As Integer
        Public Property UseForRibbon As Boolean
        Public ReadOnly Property Controls As New ADXBaseControlCollection
        Public Property CommandBarObj As Office.CommandBar

        Friend Sub Install(ByVal Bars As Office.CommandBars)
            hostBars = Bars
            CommandBarObj = If(Bars.Find(Function(b) b.Name = CommandBarName), Bars.Add(CommandBarName))
            UpdateCommandBarObj(Nothing)
            For Each ctl As ADXCommandBarControl In Controls
                Controls.Show(ctl, 0)
            Next
        End Sub

        ''' <summary>Points the controls at CommandBarObj; each is shown there when it is added.</summary>
        Public Sub UpdateCommandBarObj(ByVal AddinModule As ADXAddinModule)
            Controls.HostControls = CommandBarObj.Controls
        End Sub

        Friend Sub Remove()
            If hostBars IsNot Nothing Then hostBars.Remove(CommandBarObj)
        End Sub
    End Class

    ''' <summary>The controls of a bar or popup, keyed by ControlTag.</summary>
    Public Class ADXBaseControlCollection
        Inherits List(Of ADXCommandBarControl)

        ''' <summary>The host's controls these are shown in.</summary>
        Friend HostControls As Office.CommandBarControls

        Public Function GetControlByControlTag(ByVal ControlTag As String, ByVal Recursive As Boolean) As ADXCommandBarControl
            Return Find(Function(c) c.ControlTag = ControlTag)
        End Function

        ''' <summary>Adds a control of the given type before the 1-based position Before, or returns the one with
        ''' this tag; either way it is shown in the host's bar.</summary>
        Public Overloads Function Add(ByVal Type As Type, ByVal ControlTag As String, ByVal Id As Integer, ByVal Before As Integer, ByVal Temporary As Boolean) As ADXCommandBarControl
            Dim ctl As ADXCommandBarControl = GetControlByControlTag(ControlTag, False)
            If ctl Is Nothing Then
                ctl = CType(Activator.CreateInstance(Type), ADXCommandBarControl)
                ctl.ControlTag = ControlTag
                Insert(If(Before >= 1 AndAlso Before <= Count, Before - 1, Count), ctl)
            End If
            Show(ctl, Before)
            Return ctl
        End Function

        Friend Sub Show(ByVal ctl As ADXCommandBarControl, ByVal Before As Integer)
            If HostControls Is Nothing OrElse HostControls.Contains(ctl.ControlObj) Then Return
            ctl.Prepare()
            ' A popup shown anew gets back only the entries that are added to it again.
            ctl.ControlObj.Controls.Clear()
            HostControls.Add(ctl.ControlObj, Before)
        End Sub
    End Class

    ''' <summary>A control of the add-in; ControlObj is the host's control that shows it.</summary>
    Public Class ADXCommandBarControl
        Inherits Component

        Public ReadOnly ControlObj As New Office.CommandBarControl

        Protected Sub New(ByVal Type As Office.MsoControlType, ByVal container As IContainer)
            ControlObj.Type = Type
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property ControlTag As String
        Public Property UpdateCounter As Integer
        Public Property OlItemTypeAction As ADXOLItemTypeAction

        Public Property Caption As String
            Get
                Return ControlObj.Caption
            End Get
            Set(ByVal value As String)
                ControlObj.Caption = value
            End Set
        End Property

        Public Property BeginGroup As Boolean
            Get
                Return ControlObj.BeginGroup
            End Get
            Set(ByVal value As Boolean)
                ControlObj.BeginGroup = value
            End Set
        End Property

        Public Property TooltipText As String
            Get
                Return ControlObj.TooltipText
            End Get
            Set(ByVal value As String)
                ControlObj.TooltipText = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return ControlObj.Width
            End Get
            Set(ByVal value As Integer)
                ControlObj.Width = value
            End Set
        End Property

        Public ReadOnly Property AsButton As ADXCommandBarButton
            Get
                Return CType(Me, ADXCommandBarButton)
            End Get
        End Property

        Public ReadOnly Property AsEdit As ADXCommandBarEdit
            Get
                Return CType(Me, ADXCommandBarEdit)
            End Get
        End Property

        Public ReadOnly Property AsDropDownList As ADXCommandBarDropDownList
            Get
                Return CType(Me, ADXCommandBarDropDownList)
            End Get
        End Property

        Public ReadOnly Property AsComboBox As ADXCommandBarComboBox
            Get
                Return CType(Me, ADXCommandBarComboBox)
            End Get
        End Property

        ''' <summary>Brings what the host shows up to date before the control is shown.</summary>
        Friend Overridable Sub Prepare()
        End Sub
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXCommandBarControl

        Public Event Click As ADXClick_EventHandler

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(Office.MsoControlType.msoControlButton, container)
            AddHandler ControlObj.Click, Sub(ctrl) RaiseEvent Click(Me)
        End Sub

        Public Property Image As Integer = -1
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color
        Public Property Style As ADXMsoButtonStyle

        Friend Overrides Sub Prepare()
            If ImageList IsNot Nothing AndAlso Image >= 0 AndAlso Image < ImageList.Images.Count Then ControlObj.Picture = ImageList.Images(Image)
        End Sub
    End Class

    Public Class ADXCommandBarPopup
        Inherits ADXCommandBarControl

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(Office.MsoControlType.msoControlPopup, container)
            Controls.HostControls = ControlObj.Controls
        End Sub

        Public ReadOnly Property Controls As New ADXBaseControlCollection
    End Class

    ''' <summary>An edit box; Text is what the host's control holds, Change is raised when the user changes it.</summary>
    Public Class ADXCommandBarEdit
        Inherits ADXCommandBarControl

        Public Event Change As ADXChange_EventHandler

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(Office.MsoControlType.msoControlEdit, container)
            AddHandler ControlObj.Change, Sub(ctrl) RaiseEvent Change(Me)
        End Sub

        Public Property Text As String
            Get
                Return ControlObj.Text
            End Get
            Set(ByVal value As String)
                ControlObj.Text = value
            End Set
        End Property
    End Class

    Public Class ADXCommandBarDropDownList
        Inherits ADXCommandBarEdit

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
            ControlObj.Type = Office.MsoControlType.msoControlDropdown
        End Sub

        Public Property DropDownWidth As Integer

        Public ReadOnly Property Items As List(Of String)
            Get
                Return ControlObj.List
            End Get
        End Property
    End Class

    Public Class ADXCommandBarComboBox
        Inherits ADXCommandBarDropDownList
    End Class

    ''' <summary>Outlook's events as the add-in module handles them.</summary>
    Public Class ADXOutlookAppEvents
        Inherits Component

        Public Event ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object)
        Public Event CommandBarsUpdate(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Friend Sub Connect(ByVal app As Outlook._Application)
            Dim explorer As Outlook.Explorer = app.ActiveExplorer()
            AddHandler explorer.FolderSwitch, Sub() RaiseEvent ExplorerFolderSwitch(Me, explorer)
            AddHandler explorer.CommandBars.OnUpdate, Sub() RaiseEvent CommandBarsUpdate(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A page that the add-in module offers to Outlook's Options dialog.</summary>
    Public Class ADXOlPropertyPage
        Inherits UserControl
    End Class

End Namespace
