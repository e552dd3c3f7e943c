Imports System.IO
Imports System.IO.Path
Imports System.Data
Imports System.Reflection
Imports AddinExpress.MSO

Module ModMain

    Public Const REGISTRY_PATH As String = "Software\EvvaVio\Outlook Move To"
    Public Const LASTMOVETOFOLDER As String = "LastMoveToFolder"
    Public Const LOG_LEVEL As String = "LogLevel"
    Public Const PROJECT_CAPTION As String = "E-Mail Move To by www.EvvaVio.com - v1.00"

    Public sAppPath As String = GetDirectoryName([Assembly].GetExecutingAssembly.CodeBase).Replace("file:\", "")
    Public sAppPathEnviron As String = Environ("APPDATA") & "\EvvaVio\E-Mail Move To"
    ''' <summary>
    ''' The shortcut file is per user, under the roaming APPDATA folder.
    ''' </summary>
    Public CONFIG_FILE As String = sAppPathEnviron & "\MoveTo.xml"

    Public hfLogger As New Helper.Functions._2005.Logging.Logger
    Public hfErrorDisplay As New Helper.Functions._2005.ErrorDetail.DisplayError
    Public hfRegistry As New Helper.Functions._2005.RegistryInterface.RegistryInterface(Helper.Functions._2005.RegistryInterface.RegistryInterface.RegistryType.CurrentUser)

    Public dsFolderList As New DataSet

    ''' <summary>
    ''' The command bars that FindCommandBarObj searches, set by the caller before the search.
    ''' </summary>
    Public CommandBarsObj As Office.CommandBars

    ''' <summary>
    ''' Finds a command bar of CommandBarsObj by name; Nothing when there is none.
    ''' </summary>
    Public Function FindCommandBarObj(ByVal Name As String) As Office.CommandBar
        For Each objCommandBar As Office.CommandBar In CommandBarsObj
            If objCommandBar.Name = Name Then Return objCommandBar
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a backslash path by walking Parent upward and prepending each name. It stops at the
    ''' first error, which is how the top of the hierarchy is detected.
    ''' </summary>
    Public Function GetFolderPath(ByVal Folder As Outlook.MAPIFolder) As String
        On Error Resume Next
        Dim sFolderPath As String
        Dim oRtnFolder As Outlook.MAPIFolder
        Dim oCurFolder As Outlook.MAPIFolder

        sFolderPath = "\" & Folder.Name
        oCurFolder = Folder

        ' On Error Resume Next means nothing throws here. If reading Folder.Name fails, the loop
        ' never runs.
        Do While Err().Number = 0
            oRtnFolder = oCurFolder.Parent
            If Err().Number <> 0 Then Exit Do
            sFolderPath = "\" & oRtnFolder.Name & sFolderPath
            oCurFolder = oRtnFolder
        Loop

        ' Drops the leading backslash, e.g. "\Mailbox\Inbox\Projects" becomes
        ' "Mailbox\Inbox\Projects", the form GetFolder expects.
        sFolderPath = sFolderPath.Substring(1, sFolderPath.Length - 1)

        Return sFolderPath

    End Function

    ''' <summary>
    ''' Reverses GetFolderPath. The first segment names a top-level folder of the MAPI namespace,
    ''' and each later segment is a subfolder of the previous one.
    ''' </summary>
    Public Function GetFolder(ByVal FolderPath As String) As Outlook.MAPIFolder
        On Error Resume Next

        Dim oFolder As Outlook.MAPIFolder = Nothing
        Dim oFolders() As String
        Dim iIter As Integer
        Dim myAddin As AddinModule

        myAddin = CType(ADXAddinModule.CurrentInstance, AddinModule)
        Dim nms As Outlook.NameSpace = myAddin.OutlookApp.GetNamespace("MAPI")

        ' The path must not begin with a backslash, or the first segment is empty. Later segments
        ' are trimmed, the first is not.
        oFolders = FolderPath.Split("\"c)
        oFolder = nms.Folders.Item(oFolders(0))
        For iIter = 1 To oFolders.Length - 1
            oFolder = oFolder.Folders.Item(Trim(oFolders(iIter)))
        Next
        ' A segment that is not found (a folder renamed or deleted) gives Nothing.
        If Err().Number <> 0 Then Return Nothing

        Return oFolder

    End Function

    ''' <summary>
    ''' Generates the XML File for storing UNC Path of the Folders 
    ''' </summary>
    ''' <param name="ShortcutName">Name of the Shortcut User wants to name the Folder</param>
    ''' <param name="Path">UNC Path of the Folder</param>
    ''' <remarks></remarks>
    Public Sub GenerateXml(ByVal ShortcutName As String, ByVal Path As String)

        ' Check whether config file exists
        If Not File.Exists(CONFIG_FILE) Then ' Not Exist - Create New File then
            Dim xmlTextWriter As System.Xml.XmlTextWriter = Nothing

            Try
                xmlTextWriter = New System.Xml.XmlTextWriter(CONFIG_FILE, System.Text.Encoding.UTF8)

                ' * Make Document
                xmlTextWriter.WriteStartDocument()
                ' <Profiles>
                xmlTextWriter.WriteStartElement("Profiles")

                ' <Profile>
                xmlTextWriter.WriteStartElement("Profile")

                ' <Name>
                xmlTextWriter.WriteStartElement("Name")
                ' CDATA keeps characters such as & and < literal. WriteCData throws if the text
                ' contains "]]>", and that is logged by the Catch below.
                xmlTextWriter.WriteCData(ShortcutName)
                ' </Name>
                xmlTextWriter.WriteEndElement()

                ' <Path>
                xmlTextWriter.WriteStartElement("Path")
                xmlTextWriter.WriteCData(Path)
                ' </Path>
                xmlTextWriter.WriteEndElement()

                ' </Profile>
                xmlTextWriter.WriteEndElement()

                ' </Profiles>
                xmlTextWriter.WriteEndElement()
                xmlTextWriter.WriteEndDocument()

                xmlTextWriter.Close()
            Catch ex As Exception
                hfLogger.Log("GenerateXml", "Error while Initialize the xml file. Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
                ' The file that this call created is closed and removed.
                If Not xmlTextWriter Is Nothing Then
                    xmlTextWriter.Close()
                    File.Delete(CONFIG_FILE)
                End If
            Finally
                xmlTextWriter = Nothing
            End Try
        Else ' Exist - just add nodes
            Dim shortcutNamecData As System.Xml.XmlCDataSection
            Dim pathcData As System.Xml.XmlCDataSection
            Dim profileNode As System.Xml.XmlElement
            Dim nameNode As System.Xml.XmlElement
            Dim pathNode As System.Xml.XmlElement
            Dim rootNode As System.Xml.XmlNode
            Dim xmlDoc As New System.Xml.XmlDocument

            Try
                xmlDoc.Load(CONFIG_FILE)

                ' Get the Root Node
                rootNode = xmlDoc.SelectSingleNode("//Profiles")

                ' Create Nodes
                profileNode = xmlDoc.CreateElement("Profile") ' <Profile>

                ' Append to Profile Node 
                nameNode = xmlDoc.CreateElement("Name") ' <Name>
                pathNode = xmlDoc.CreateElement("Path") ' <Path>

                shortcutNamecData = xmlDoc.CreateCDataSection(ShortcutName)
                pathcData = xmlDoc.CreateCDataSection(Path)

                nameNode.AppendChild(shortcutNamecData)
                pathNode.AppendChild(pathcData)

                ' Build Tree
                profileNode.AppendChild(nameNode)
                profileNode.AppendChild(pathNode)

                rootNode.AppendChild(profileNode) ' </Profile>

                xmlDoc.Save(CONFIG_FILE)
            Catch ex As Exception
                hfLogger.Log("GenerateXml", "Error while add data to xml file. Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
            Finally
                xmlDoc = Nothing
                rootNode = Nothing
                profileNode = Nothing
                shortcutNamecData = Nothing
                pathcData = Nothing
                nameNode = Nothing
                pathNode = Nothing
            End Try
        End If

        ' Reload the DataSet
        InitializeProfilesDataSet()
    End Sub

    ''' <summary>
    ''' update the access data by node
    ''' </summary>
    ''' <param name="Name">Shortcut Name</param>
    ''' <param name="Path">UNC Path</param>
    ''' <param name="ActualNameValue">Actual Name</param>
    ''' <param name="Mode">Mode: Edit / Delete</param>
    ''' <returns>true / false</returns>
    Public Function UpdateXmlNode(ByVal Name As String, ByVal Path As String, ByVal ActualNameValue As String, ByVal Mode As String) As Boolean
        Dim bSuccess As Boolean = False

        If Name = "" Then
            bSuccess = False
        End If

        If File.Exists(CONFIG_FILE) Then
            Dim xmlDoc As New System.Xml.XmlDocument
            Dim firstNode As System.Xml.XmlNode

            Try
                xmlDoc.Load(CONFIG_FILE)
                ' The Name elements are copied to a list first, as a delete changes the live list.
                For Each firstNode In xmlDoc.GetElementsByTagName("Name").Cast(Of System.Xml.XmlNode)().ToList()

                    ' Reads the CDATA text. A Name element with no child throws, which ends the
                    ' scan and is logged.
                    If firstNode.ChildNodes.Item(0).Value = Name Then 'Name's value 

                        ' A Mode other than "Edit" or "Delete" changes nothing but still saves and
                        ' counts as success.
                        If Mode = "Edit" Then
                            firstNode.FirstChild.Value = ActualNameValue 'Name Value
                            ' Relies on Path directly following Name, as GenerateXml writes it.
                            firstNode.NextSibling.FirstChild.Value = Path 'Path value
                        ElseIf Mode = "Delete" Then
                            'Reach and delete the entire profile node.
                            firstNode.ParentNode.ParentNode.RemoveChild(firstNode.ParentNode)
                        End If

                        xmlDoc.Save(CONFIG_FILE)

                        InitializeProfilesDataSet()

                        bSuccess = True

                    End If

                Next

            Catch ex As Exception
                hfLogger.Log("UpdateXmlNode", "Error while updating the data to xml . Error returned was" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
            Finally
                xmlDoc = Nothing
            End Try
        End If

        Return bSuccess

    End Function

    ''' <summary>
    ''' Replaces dsFolderList before reading, so after a failed read callers see an empty DataSet.
    ''' With no file, an empty Profile table with the same Name and Path columns is built.
    ''' </summary>
    Public Sub InitializeProfilesDataSet()
        Try
            dsFolderList = New DataSet

            If Not File.Exists(CONFIG_FILE) Then
                dsFolderList.Tables.Add("Profile")
                dsFolderList.Tables("Profile").Columns.Add("Name", GetType(String))
                dsFolderList.Tables("Profile").Columns.Add("Path", GetType(String))
            Else
                dsFolderList.ReadXml(CONFIG_FILE) 'read xml.
            End If
        Catch ex As Exception
            hfLogger.Log("InitializeGrid", "Error occured when initialize the grid.Error returned was " & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
        End Try
    End Sub
End Module
