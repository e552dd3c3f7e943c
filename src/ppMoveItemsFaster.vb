' Manages named shortcuts to Outlook folders in a grid bound to the profile dataset dsFolderList.
' The Edit button opens Outlook's folder picker, stores the chosen path in the row and updates or
' creates the matching XML entry. The Delete button removes that entry after confirmation. After
' either button the add-in reloads its destination folders, and removing the last row deletes the
' config file.
#Region "Imported Namespaces"

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid

#End Region

Public Class ppMoveItemsFaster

#Region "Form Load Event"

    ''' <summary>
    ''' The dataset must be initialized before binding so the grid finds its tables; with On Error
    ''' Resume Next, any failure here is skipped silently.
    ''' </summary>
    Private Sub ppMoveItemsFaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' Initializes the Profile Data.
        InitializeProfilesDataSet()

        ' Bind the folder list to the UltraGrid.
        ugFolderPath.DataSource = dsFolderList

    End Sub

#End Region

#Region "E-Mail & Help URL Click Events"

    Private Sub ulblURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ulblURL.LinkClicked

        On Error Resume Next
        ' Opens the page in the default browser; any failure is ignored.
        Process.Start("http://www.evvavio.com")

    End Sub

    Private Sub ulblHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ulblHelp.LinkClicked
        On Error Resume Next
        Process.Start("http://evvavio.com/products/outlook_move_to.html")

    End Sub

#End Region

#Region "UltraGrid Events"

    Private Sub ugFolderPath_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugFolderPath.AfterCellUpdate

        On Error Resume Next

        ' An empty Path marks a row whose folder has not been picked yet, so only such rows get
        ' the duplicate-name check.
        If ugFolderPath.ActiveRow.Cells("Path").Text = "" Then

            ' Doubling single quotes escapes the name for the filter expression, so a typed name
            ' Bob's becomes Name='Bob''s'.
            dsFolderList.Tables("Profile").DefaultView.RowFilter = "Name='" & ugFolderPath.ActiveRow.Cells("Name").Text.Replace("'", "''") & "'"

            ' If any Profile row already has this name, the typed name is cleared, which blocks
            ' duplicates.
            If dsFolderList.Tables("Profile").DefaultView.Count <> 0 Then

                ugFolderPath.ActiveRow.Cells("Name").Value = ""

            End If
        End If

    End Sub

    Private Sub ugFolderPath_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugFolderPath.ClickCellButton

        Dim objAddIn As AddinModule = CType(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        If e.Cell.Column.Key = "Edit" Then

            Try

                Dim olns As Outlook._NameSpace
                olns = objAddIn.OutlookApp.GetNamespace("MAPI")
                Dim spath As String
                ' The picked folder is turned into a backslash-separated path and split to count
                ' its segments.
                spath = GetFolderPath(olns.PickFolder)
                Dim Arr() As String = spath.Split("\"c)

                ' The row is accepted only with a non-empty path, a name, and at least one
                ' backslash in the path (more than one segment). And does not short-circuit, so
                ' every part is evaluated.
                If spath <> "" And ugFolderPath.ActiveRow.Cells("Name").Text <> "" And Arr.Length <> 1 Then

                    ugFolderPath.ActiveRow.Cells("Path").Value = spath

                    'Updating Both New Name and Old Name in Order to handle the scenario wherein in the user clicks OK instead of Apply
                    If UpdateXmlNode(ugFolderPath.ActiveRow.Cells("Name").Text, ugFolderPath.ActiveRow.Cells("Path").Text, ugFolderPath.ActiveRow.Cells("Name").Text, "Edit") = False And _
                        UpdateXmlNode(ugFolderPath.ActiveRow.Cells("Name").OriginalValue.ToString, ugFolderPath.ActiveRow.Cells("Path").Text, ugFolderPath.ActiveRow.Cells("Name").Text, "Edit") = False Then

                        ' Both UpdateXmlNode calls above always run because And does not
                        ' short-circuit; a new XML entry is written only when neither the current
                        ' name nor the name before editing matched an existing node.
                        GenerateXml(ugFolderPath.ActiveRow.Cells("Name").Text, ugFolderPath.ActiveRow.Cells("Path").Text)

                    End If

                End If
            Catch ex As Exception
                hfLogger.Log("ugFolderPath_ClickCellButton", "Error occured when inserting the records in xml file .Error returned was " & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
            End Try

        ElseIf e.Cell.Column.Key = "Delete" Then

            Try

                If MessageBox.Show("Do you wish to delete this profile?", PROJECT_CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' The current name is tried first; the original cell value is used only when
                    ' that fails, covering a name changed in the grid but not yet saved.
                    If UpdateXmlNode(ugFolderPath.ActiveRow.Cells("Name").Text, ugFolderPath.ActiveRow.Cells("Path").Text, "", "Delete") = False Then
                        UpdateXmlNode(ugFolderPath.ActiveRow.Cells("Name").OriginalValue.ToString, ugFolderPath.ActiveRow.Cells("Path").Text, "", "Delete")

                    End If
                    ' Passing False deletes the row without the grid's own prompt, since the user
                    ' has already confirmed.
                    ugFolderPath.ActiveRow.Delete(False)

                End If
            Catch ex As Exception
                hfLogger.Log("ugFolderPath_ClickCellButton", "Error occured when deleting the records in XML file .Error returned was " & ex.Message & vbNewLine & ex.StackTrace, Helper.Functions._2005.Logging.Logger.DetailLevel.Normal)
            End Try

        End If

        ' Runs after every button click, including a cancelled delete or a caught error, so the
        ' add-in's folder list is rebuilt each time.
        objAddIn.LoadDestinationFolders()
    End Sub

    Private Sub ugFolderPath_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugFolderPath.InitializeLayout

        On Error Resume Next

        ' Change Caption of Name to "Shortcut Name"
        e.Layout.Bands(0).Columns("Name").Header.Caption = "Shortcut Name"

        e.Layout.Bands(0).Columns("Name").Width = 150

        ' Change Caption of Path to "Folder Path"
        e.Layout.Bands(0).Columns("Path").Header.Caption = "Folder Path"
        ' Disabled so the path can only be set through the folder picker.
        e.Layout.Bands(0).Columns("Path").CellActivation = Activation.Disabled
        e.Layout.Bands(0).Columns("Path").Width = 275

        ' Edit and Delete are unbound columns shown as always-visible buttons that ClickCellButton
        ' tells apart by key.
        e.Layout.Bands(0).Columns.Add("Edit")
        e.Layout.Bands(0).Columns("Edit").Header.Caption = ""
        e.Layout.Bands(0).Columns("Edit").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
        e.Layout.Bands(0).Columns("Edit").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns("Edit").Width = 25

        e.Layout.Bands(0).Columns.Add("Delete")
        e.Layout.Bands(0).Columns("Delete").Header.Caption = ""
        e.Layout.Bands(0).Columns("Delete").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
        e.Layout.Bands(0).Columns("Delete").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns("Delete").Width = 20

    End Sub

    Private Sub ugFolderPath_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ugFolderPath.InitializeRow

        On Error Resume Next
        ' Icons load from the Images folder under sAppPath; a missing file leaves the button
        ' without an image.
        e.Row.Cells("Edit").ButtonAppearance.Image = Image.FromFile(sAppPath & "\Images\opensize.gif")
        e.Row.Cells("Delete").ButtonAppearance.Image = Image.FromFile(sAppPath & "\Images\cancel1.gif")

    End Sub

    Private Sub ugFolderPath_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles ugFolderPath.BeforeRowUpdate

        ' A row lacking a name or a path is not committed, so a new row stays pending until a
        ' folder is picked.
        If ugFolderPath.ActiveRow.Cells("Name").Text = "" Or ugFolderPath.ActiveRow.Cells("Path").Text = "" Then
            e.Cancel = True
        End If

    End Sub

    Private Sub ugFolderPath_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugFolderPath.AfterRowsDeleted
        ' When the last row is removed, the config file itself is deleted rather than left empty.
        If ugFolderPath.Rows.Count = 0 Then
            File.Delete(CONFIG_FILE)
        End If
    End Sub

#End Region

End Class
