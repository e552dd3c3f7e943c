' Adds a toolbar and an Outlook context-menu entry that move the selected explorer items into a
' destination folder chosen by profile name. Profile names and folder paths come from the Profile
' table of dsFolderList. LoadDestinationFolders copies the names into the toolbar drop-down, and
' each command bar update rebuilds a Move To popup with one button per profile. Both the Move
' button and the popup buttons end in MoveItems, which looks the name up again to find the folder
' path and moves each selected item. The constructor sets up logging and loads the data set before
' any of these handlers can run.
Imports System
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports stdole
Imports Microsoft.Office.Core
Imports AddinExpress.MSO

Imports Helper.Functions._2005.Logging
Imports Helper.Functions._2005.Cryptography
Imports Helper.Functions._2005.Windows
Imports Helper.Functions._2005.Windows.Configuration
Imports Helper.Functions._2005.Office
Imports Helper.Functions._2005.Xml
Imports Helper.Functions._2005.WebRequests
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid

''' <summary>
'''  Represents the entire add-in.
''' </summary>
<ProgIdAttribute("MoveItemsFaster.AddinModule"), _
GuidAttribute("E1CD9687-7825-4E66-AAF4-1B41F3BC9CF9")> _
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ' Commmand buttons & bar related declarations
    Private cmdCommandBar As AddinExpress.MSO.ADXCommandBar

    ''' <summary>
    ''' Exposes the host application as Outlook's application interface; MoveItems and the command
    ''' bar handler reach the active explorer and its selection through it.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return HostApplication
        End Get
    End Property

#Region "ADX Outlook Events"
    ''' <summary>
    ''' Source of the ExplorerFolderSwitch and CommandBarsUpdate events handled below.
    ''' </summary>
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents AdxCommandBarButton1 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbarMoveItemsFaster As AddinExpress.MSO.ADXCommandBar
    Friend WithEvents cmdMoveTo As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Filled with profile names by LoadDestinationFolders; its current text is what the Move
    ''' button passes to MoveItems, so an empty text produces the select-folder prompt.
    ''' </summary>
    Friend WithEvents cmdddlMoveTo As AddinExpress.MSO.ADXCommandBarDropDownList
    Friend WithEvents cmdbtnMoveTo As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents imglstCmdBar As System.Windows.Forms.ImageList
#End Region

    Private components As System.ComponentModel.IContainer

#Region " ADX Add-in Module Designer Generated Code "
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.AdxCommandBarButton1 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbarMoveItemsFaster = New AddinExpress.MSO.ADXCommandBar(Me.components)
        Me.cmdMoveTo = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.imglstCmdBar = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdddlMoveTo = New AddinExpress.MSO.ADXCommandBarDropDownList(Me.components)
        Me.cmdbtnMoveTo = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        '
        'adxOutlookEvents
        '
        '
        'AdxCommandBarButton1
        '
        Me.AdxCommandBarButton1.ControlTag = "7c9d0913-7d20-4b4c-9e71-22898f077165"
        Me.AdxCommandBarButton1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxCommandBarButton1.UpdateCounter = 2
        '
        'cmdbarMoveItemsFaster
        '
        Me.cmdbarMoveItemsFaster.CommandBarName = "GC Outlook Move Items"
        Me.cmdbarMoveItemsFaster.CommandBarTag = "20b3c5b7-197b-4258-9c7c-7689180d1191"
        Me.cmdbarMoveItemsFaster.Controls.Add(Me.cmdMoveTo)
        Me.cmdbarMoveItemsFaster.Controls.Add(Me.cmdddlMoveTo)
        Me.cmdbarMoveItemsFaster.Controls.Add(Me.cmdbtnMoveTo)
        Me.cmdbarMoveItemsFaster.Position = AddinExpress.MSO.ADXMsoBarPosition.msoBarTop
        Me.cmdbarMoveItemsFaster.UpdateCounter = 12
        Me.cmdbarMoveItemsFaster.UseForRibbon = True
        '
        'cmdMoveTo
        '
        Me.cmdMoveTo.BeginGroup = True
        Me.cmdMoveTo.Caption = "Select Destination Folder"
        Me.cmdMoveTo.ControlTag = "feda7c53-bf4f-4fd4-ae54-12c01d27aa95"
        Me.cmdMoveTo.Image = 0
        Me.cmdMoveTo.ImageList = Me.imglstCmdBar
        Me.cmdMoveTo.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMoveTo.OlItemTypeAction = AddinExpress.MSO.ADXOLItemTypeAction.olEnable
        Me.cmdMoveTo.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
        Me.cmdMoveTo.TooltipText = "EvvaVio - E-Mail Move To v1.00"
        Me.cmdMoveTo.UpdateCounter = 11
        '
        'imglstCmdBar
        '
        Me.imglstCmdBar.ImageStream = CType(resources.GetObject("imglstCmdBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstCmdBar.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstCmdBar.Images.SetKeyName(0, "newlogo.ico")
        Me.imglstCmdBar.Images.SetKeyName(1, "moveto1.ico")
        '
        'cmdddlMoveTo
        '
        Me.cmdddlMoveTo.ControlTag = "05fced69-3324-4785-85f4-3c0355ef5e1c"
        Me.cmdddlMoveTo.DropDownWidth = 140
        Me.cmdddlMoveTo.UpdateCounter = 13
        Me.cmdddlMoveTo.Width = 142
        '
        'cmdbtnMoveTo
        '
        Me.cmdbtnMoveTo.Caption = "Move "
        Me.cmdbtnMoveTo.ControlTag = "b48d30d7-7f8e-4b32-bdc7-49a217286183"
        Me.cmdbtnMoveTo.Image = 1
        Me.cmdbtnMoveTo.ImageList = Me.imglstCmdBar
        Me.cmdbtnMoveTo.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtnMoveTo.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
        Me.cmdbtnMoveTo.UpdateCounter = 6
        '
        'AddinModule
        '
        Me.AddinName = "MoveItemsFaster"
        Me.PageTitle = "E-Mail Move To"
        Me.PageType = "MoveItemsFaster.ppMoveItemsFaster"
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub
    'NOTE: The following procedure is required by the Add-in Express Add-in Module
    'It can be modified using the Add-in Express Add-in Module Designer.
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Creates the container on first request if InitializeComponent has not yet set it, so
        ' callers never receive Nothing.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Return components
    End Function

    ''' <summary>
    ''' Runs during COM registration of the assembly and hands registration to Add-in Express.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Runs during COM unregistration and hands it to Add-in Express.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub
#End Region

    Public Sub New()
        MyBase.New()

        cmdCommandBar = Nothing

        'This call is required by the Add-in Express Add-in Module.
        InitializeComponent()

        ' Add any initialization after the
        ' InitializeComponent() call.

        On Error Resume Next
        ' The log level is read from the registry and converted to Integer, with the All level
        ' passed as the default argument; under On Error Resume Next a failure here or in the
        ' steps below is skipped and construction continues.
        hfLogger.InitializeLog(sAppPathEnviron & "\Log.txt", CInt(hfRegistry.ReadValue(REGISTRY_PATH, LOG_LEVEL, CInt(Logger.DetailLevel.All))), 10000)

        If System.IO.Directory.Exists(sAppPathEnviron) = False Then
            System.IO.Directory.CreateDirectory(sAppPathEnviron)
        End If

        ' Fills dsFolderList, whose Profile table every other method reads; the drop-down is
        ' filled from it later, when startup completes.
        InitializeProfilesDataSet()

    End Sub

#Region "Addin Express Module Events"
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
        ' Errors during the first fill of the drop-down are ignored so add-in startup is not
        ' interrupted.
        On Error Resume Next
        Call LoadDestinationFolders()
    End Sub
#End Region 'Addin Express Module Events

#Region "Private Methods"

    ''' <summary>
    ''' Adds a control of the given type to the Controls collection of Container, which is a command
    ''' bar or a popup control reached by late binding, and returns it. A control with the same tag
    ''' may already exist from an earlier update, so the handler is first detached from it;
    ''' delegates built from the same method on the same instance compare equal, so RemoveHandler
    ''' finds the earlier one and the event is not wired twice. Types outside the four listed, such
    ''' as the popup, get no handler.
    ''' </summary>
    Private Function AddControl(ByVal Container As Object, ByVal CtrlType As Type, _
       ByVal Caption As String, ByVal ControlTag As String, ByVal Before As Integer, _
       ByVal BeginGroup As Boolean, ByVal EventHandler As Object) _
       As ADXCommandBarControl

        ' Any failed step is skipped, so the returned control may be Nothing or only partly
        ' configured.
        On Error Resume Next

        Dim cbc As ADXCommandBarControl = Nothing
        Dim cbcs As ADXBaseControlCollection = Nothing

        cbcs = CType(Container.Controls, ADXBaseControlCollection)

        If Not EventHandler Is Nothing Then
            cbc = cbcs.GetControlByControlTag(ControlTag, False)
            If Not (cbc Is Nothing) Then
                Select Case CtrlType.Name
                    Case "ADXCommandBarButton"
                        RemoveHandler cbc.AsButton.Click, DirectCast(EventHandler, ADXClick_EventHandler)
                    Case "ADXCommandBarComboBox"
                        RemoveHandler cbc.AsComboBox.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                    Case "ADXCommandBarDropDownList"
                        RemoveHandler cbc.AsDropDownList.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                    Case "ADXCommandBarEdit"
                        RemoveHandler cbc.AsEdit.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                End Select
            End If
        End If

        cbc = cbcs.Add(CtrlType, ControlTag, 1, Before, True)
        cbc.BeginGroup = BeginGroup
        cbc.Caption = Caption

        Select Case CtrlType.Name
            Case "ADXCommandBarButton"
                cbc.AsButton.Style = ADXMsoButtonStyle.msoButtonIconAndCaption
                If Not EventHandler Is Nothing Then
                    AddHandler cbc.AsButton.Click, DirectCast(EventHandler, ADXClick_EventHandler)
                End If
            Case "ADXCommandBarComboBox"
                If Not EventHandler Is Nothing Then
                    AddHandler cbc.AsComboBox.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                End If
            Case "ADXCommandBarDropDownList"
                If Not EventHandler Is Nothing Then
                    AddHandler cbc.AsDropDownList.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                End If
            Case "ADXCommandBarEdit"
                If Not EventHandler Is Nothing Then
                    AddHandler cbc.AsEdit.Change, DirectCast(EventHandler, ADXChange_EventHandler)
                End If
        End Select

        Return cbc
    End Function


#End Region 'Private Methods

#Region "Command Button Events"

    ''' <summary>
    ''' Both entry points pass a profile name: the drop-down text or the caption of a context-menu
    ''' button. The name is matched against the Profile table to find the folder path; if nothing
    ''' matches, nothing is moved and no message is shown. Errors are logged at the Minimal level
    ''' and not shown to the user.
    ''' </summary>
    Private Sub MoveItems(ByVal DestinationProfile As String)

        If DestinationProfile = "" Then
            MessageBox.Show("Please select the destination folder that you would like to move to.", PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If OutlookApp.ActiveExplorer().Selection.Count = 0 Then
            MessageBox.Show("Please select the items that you would like to move.", PROJECT_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try


            Dim sDestinationFolderPath As String = ""
            Dim objDestinationFolder As Outlook.MAPIFolder

            ' Single quotes are doubled for DataView filter syntax, so a profile named Client's
            ' becomes Name='Client''s'. The filter is set on the table's shared default view,
            ' which is why it is cleared again after the move.
            dsFolderList.Tables("Profile").DefaultView.RowFilter = "Name='" & DestinationProfile.Replace("'", "''") & "'"

            If dsFolderList.Tables("Profile").DefaultView.Count <> 0 Then
                ' Column 1 of the Profile row holds the folder path. If several profiles share
                ' a name, only the first match is used.
                sDestinationFolderPath = dsFolderList.Tables("Profile").DefaultView(0).Item(1).ToString

                objDestinationFolder = GetFolder(sDestinationFolderPath)

                ' Outlook collections are 1-based. The selection is read again from the active
                ' explorer on every pass, and each item moved leaves it, so it is walked from the end.
                For iCounter As Integer = OutlookApp.ActiveExplorer().Selection.Count To 1 Step -1
                    OutlookApp.ActiveExplorer().Selection.Item(iCounter).Move(objDestinationFolder)

                Next

            End If
            ' Cleared so the next lookup starts from an unfiltered default view.
            dsFolderList.Tables("Profile").DefaultView.RowFilter = ""
            objDestinationFolder = Nothing

        Catch ex As Exception
            hfLogger.Log("MoveItems", "Error while moving the items to destination folders. Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Logger.DetailLevel.Minimal)
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Shared click handler for every profile button in the context menu. The clicked button's
    ''' caption is the profile name it was created with, which is how a click maps back to a
    ''' destination; Caption is read from sender by late binding.
    ''' </summary>
    Private Sub MoveAllItemsClick_Event(ByVal sender As Object)
        On Error Resume Next

        MoveItems(sender.Caption)
    End Sub

#End Region 'Command Button Events

#Region "Add a custom toolbar button, drop down listbox"

    ''' <summary>
    ''' Rebuilds the drop-down from the Name column of the Profile table, in row order, so it
    ''' mirrors the current table. Clearing the list first keeps repeated calls from folder switches
    ''' from duplicating entries, and a failure on one row is logged while the loop moves on to the
    ''' next.
    ''' </summary>
    Public Sub LoadDestinationFolders()

        Try
            Me.cmdddlMoveTo.Items.Clear()
            Dim ictr As Integer
            For ictr = 0 To dsFolderList.Tables("Profile").Rows.Count - 1

                Try
                    Me.cmdddlMoveTo.Items.Add(dsFolderList.Tables("Profile").Rows(ictr).Item("Name").ToString)
                Catch ex As Exception
                    hfLogger.Log("LoadDestinationFolders", "Error while items add in the dropdown. Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Logger.DetailLevel.Minimal)
                End Try

            Next


        Catch ex As Exception
            hfLogger.Log("LoadDestinationFolders", "Error while loading destination folders. Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Logger.DetailLevel.Minimal)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the drop-down's current text as the profile name; errors are skipped.
    ''' </summary>
    Private Sub cmdbtnMoveTo_Click(ByVal sender As Object) Handles cmdbtnMoveTo.Click
        On Error Resume Next
        MoveItems(Me.cmdddlMoveTo.Text)
    End Sub

#End Region   ''Add a custom toolbar button, drop down listbox

#Region "Outlook Events"
    ''' <summary>
    ''' Reloads the drop-down on each folder switch, picking up any change to the profile table
    ''' since the last fill.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
        LoadDestinationFolders()
    End Sub

    ''' <summary>
    ''' Rebuilds the Move To popup on the explorer's context menu each time Outlook updates its
    ''' command bars. Nothing is done when there are no profiles, no selected items, or no context
    ''' menu with controls, and every error is swallowed by the outer handler.
    ''' </summary>
    Private Sub adxOutlookEvents_CommandBarsUpdate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.CommandBarsUpdate

        Try


            If dsFolderList.Tables("Profile").Rows.Count > 0 Then

                Dim objOutlookNameSpace As Outlook.NameSpace
                Dim objOutlookExplorer As Outlook.Explorer
                Dim objOutlookSelection As Outlook.Selection = Nothing
                objOutlookNameSpace = Nothing
                objOutlookExplorer = Nothing
                Dim objOutlookRoot As Outlook.MAPIFolder = Nothing
                Dim objOutlookCurrentFolder As Outlook.MAPIFolder = Nothing

                Try
                    objOutlookNameSpace = OutlookApp.GetNamespace("MAPI")
                    objOutlookExplorer = OutlookApp.ActiveExplorer()

                    Try
                        objOutlookRoot = objOutlookNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                        objOutlookCurrentFolder = objOutlookExplorer.CurrentFolder
                        Try
                            ' If reading the selection fails, it stays Nothing and the context
                            ' menu is left unchanged.
                            objOutlookSelection = objOutlookExplorer.Selection
                        Catch
                        End Try

                        Dim CtrlCont As Office.CommandBar = Nothing
                        Dim CtrlType As Type = GetType(ADXCommandBarButton)
                        Dim CtrlPopupType As Type = GetType(ADXCommandBarPopup)

                        If Not objOutlookSelection Is Nothing AndAlso objOutlookSelection.Count > 0 Then

                            ' update outlook context menu


                            CommandBarsObj = objOutlookExplorer.CommandBars
                            Try
                                CtrlCont = FindCommandBarObj("Context Menu")
                                If Not CtrlCont Is Nothing Then
                                    If CtrlCont.Controls.Count > 0 Then
                                        ' The wrapper is created once and kept in the field, then
                                        ' pointed at the current context menu on each update.
                                        If cmdCommandBar Is Nothing Then
                                            cmdCommandBar = New ADXCommandBar
                                        End If
                                        cmdCommandBar.CommandBarObj = CtrlCont
                                        cmdCommandBar.UpdateCommandBarObj(Me)

                                        Try
                                            ' The popup takes tag suffix 1 and profile row i takes
                                            ' suffix i+2, so three profiles give tags 2, 3 and 4.
                                            ' Each update therefore reuses the same tags, letting
                                            ' AddControl find earlier controls and detach their
                                            ' handlers.
                                            Dim cbcMoveTo As ADXCommandBarControl = AddControl(cmdCommandBar, CtrlPopupType, "Move To", "MY_UNIQUE_TAG 1", 2, True, New ADXClick_EventHandler(AddressOf MoveAllItemsClick_Event))
                                            Dim iCounter As Integer

                                            For iCounter = 0 To dsFolderList.Tables("Profile").Rows.Count - 1
                                                Try
                                                    ' A failure on one profile is ignored so the
                                                    ' remaining buttons are still added; the caption
                                                    ' carries the profile name that
                                                    ' MoveAllItemsClick_Event passes on.
                                                    AddControl(cbcMoveTo, CtrlType, dsFolderList.Tables("Profile").Rows(iCounter).Item("Name").ToString, "MY_UNIQUE_TAG " & CStr(iCounter + 2) & "", 1, False, New ADXClick_EventHandler(AddressOf MoveAllItemsClick_Event))
                                                Catch ex As Exception

                                                End Try

                                            Next

                                        Catch ex As Exception
                                            hfLogger.Log("adxOutlookEvents_CommandBarsUpdate", "Error in updating outlook command bar. Error returned was " & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Logger.DetailLevel.Minimal)

                                        End Try
                                    End If
                                End If
                            Finally
                                ' COM references taken in this handler are released in Finally
                                ' blocks so they are freed even when building the menu fails.
                                If Not CtrlCont Is Nothing Then
                                    Marshal.ReleaseComObject(CtrlCont)
                                End If
                            End Try
                            CommandBarsObj = Nothing

                        End If

                    Finally
                        If Not objOutlookSelection Is Nothing Then
                            Marshal.ReleaseComObject(objOutlookSelection)
                        End If
                        If Not objOutlookRoot Is Nothing Then
                            Marshal.ReleaseComObject(objOutlookRoot)

                        End If
                        If Not objOutlookCurrentFolder Is Nothing Then
                            Marshal.ReleaseComObject(objOutlookCurrentFolder)

                        End If
                    End Try

                Finally
                    If Not objOutlookNameSpace Is Nothing Then
                        Marshal.ReleaseComObject(objOutlookNameSpace)
                    End If
                    If Not objOutlookExplorer Is Nothing Then
                        Marshal.ReleaseComObject(objOutlookExplorer)
                    End If
                End Try

            End If

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the configuration file once the add-in's controls are removed; File.Delete raises no
    ''' error if the file is already gone.
    ''' </summary>
    Private Sub AddinModule_AfterUninstallControls(ByVal sender As System.Object, ByVal hostApp As AddinExpress.MSO.ADXOfficeHostApp, ByVal hostAppObj As Object) Handles Me.AfterUninstallControls

        System.IO.File.Delete(CONFIG_FILE)

    End Sub

#End Region

End Class
