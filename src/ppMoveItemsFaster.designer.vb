<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.Runtime.InteropServices.ProgIdAttribute("ppMoveItemsFaster.OutlookPage"), _
 Global.System.Runtime.InteropServices.GuidAttribute("08C74C0E-A16C-456D-99A5-9361C06401EE")> _
Partial Class ppMoveItemsFaster
    Inherits AddinExpress.MSO.ADXOlPropertyPage

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ugbProfileDetails As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ugFolderPath As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ulblURL As System.Windows.Forms.LinkLabel
    Friend WithEvents ulblHelp As System.Windows.Forms.LinkLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ppMoveItemsFaster))
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ScrollBarLook1 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.ugbProfileDetails = New Infragistics.Win.Misc.UltraGroupBox
        Me.ulblURL = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ugFolderPath = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ulblHelp = New System.Windows.Forms.LinkLabel
        CType(Me.ugbProfileDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbProfileDetails.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugFolderPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugbProfileDetails
        '
        Me.ugbProfileDetails.Controls.Add(Me.ulblHelp)
        Me.ugbProfileDetails.Controls.Add(Me.ulblURL)
        Me.ugbProfileDetails.Controls.Add(Me.PictureBox1)
        Me.ugbProfileDetails.Controls.Add(Me.ugFolderPath)
        Appearance1.FontData.BoldAsString = "True"
        Me.ugbProfileDetails.HeaderAppearance = Appearance1
        Me.ugbProfileDetails.Location = New System.Drawing.Point(3, 3)
        Me.ugbProfileDetails.Name = "ugbProfileDetails"
        Me.ugbProfileDetails.Size = New System.Drawing.Size(407, 352)
        Me.ugbProfileDetails.TabIndex = 0
        Me.ugbProfileDetails.Text = "Folder Shortcuts"
        Me.ugbProfileDetails.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.VisualStudio2005
        '
        'ulblURL
        '
        Me.ulblURL.AutoSize = True
        Me.ulblURL.BackColor = System.Drawing.Color.Transparent
        Me.ulblURL.Location = New System.Drawing.Point(73, 328)
        Me.ulblURL.Name = "ulblURL"
        Me.ulblURL.Size = New System.Drawing.Size(121, 13)
        Me.ulblURL.TabIndex = 10
        Me.ulblURL.TabStop = True
        Me.ulblURL.Text = "www.EvvaVio.com"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = My.Resources.Resources.imgbn
        Me.PictureBox1.Location = New System.Drawing.Point(16, 275)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(376, 50)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'ugFolderPath
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.ForeColor = System.Drawing.Color.White
        Me.ugFolderPath.DisplayLayout.AddNewBox.Appearance = Appearance2
        Me.ugFolderPath.DisplayLayout.AddNewBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance3.ForeColor = System.Drawing.Color.Black
        Appearance3.ImageBackground = CType(resources.GetObject("Appearance3.ImageBackground"), System.Drawing.Image)
        Appearance3.ImageBackgroundAlpha = Infragistics.Win.Alpha.Transparent
        Appearance3.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3)
        Appearance3.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.ugFolderPath.DisplayLayout.AddNewBox.ButtonAppearance = Appearance3
        Me.ugFolderPath.DisplayLayout.AddNewBox.ButtonConnectorColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.ugFolderPath.DisplayLayout.AddNewBox.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.ugFolderPath.DisplayLayout.AddNewBox.Hidden = False
        Me.ugFolderPath.DisplayLayout.AddNewBox.Prompt = "."
        Appearance4.BackColor = System.Drawing.Color.White
        Me.ugFolderPath.DisplayLayout.Appearance = Appearance4
        Me.ugFolderPath.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        UltraGridBand1.AddButtonCaption = "Add Profile"
        UltraGridBand1.GroupHeadersVisible = False
        UltraGridBand1.Header.Caption = "New"
        Me.ugFolderPath.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(85, Byte), Integer))
        Appearance5.FontData.Name = "Trebuchet MS"
        Appearance5.FontData.SizeInPoints = 9.0!
        Appearance5.ForeColor = System.Drawing.Color.White
        Appearance5.TextHAlignAsString = "Right"
        Me.ugFolderPath.DisplayLayout.CaptionAppearance = Appearance5
        Me.ugFolderPath.DisplayLayout.FixedHeaderOffImage = CType(resources.GetObject("ugFolderPath.DisplayLayout.FixedHeaderOffImage"), System.Drawing.Image)
        Me.ugFolderPath.DisplayLayout.FixedHeaderOnImage = CType(resources.GetObject("ugFolderPath.DisplayLayout.FixedHeaderOnImage"), System.Drawing.Image)
        Me.ugFolderPath.DisplayLayout.FixedRowOffImage = CType(resources.GetObject("ugFolderPath.DisplayLayout.FixedRowOffImage"), System.Drawing.Image)
        Me.ugFolderPath.DisplayLayout.FixedRowOnImage = CType(resources.GetObject("ugFolderPath.DisplayLayout.FixedRowOnImage"), System.Drawing.Image)
        Appearance6.FontData.BoldAsString = "True"
        Appearance6.FontData.Name = "Trebuchet MS"
        Appearance6.FontData.SizeInPoints = 10.0!
        Appearance6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(177, Byte), Integer))
        Appearance6.ImageBackground = CType(resources.GetObject("Appearance6.ImageBackground"), System.Drawing.Image)
        Appearance6.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(0, 2, 0, 3)
        Appearance6.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.ugFolderPath.DisplayLayout.GroupByBox.Appearance = Appearance6
        Me.ugFolderPath.DisplayLayout.GroupByBox.ButtonBorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance24.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(118, Byte), Integer))
        Appearance24.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.ugFolderPath.DisplayLayout.Override.ActiveRowAppearance = Appearance24
        Me.ugFolderPath.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
        Me.ugFolderPath.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugFolderPath.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugFolderPath.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.ugFolderPath.DisplayLayout.Override.BorderStyleHeader = Infragistics.Win.UIElementBorderStyle.None
        Me.ugFolderPath.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Me.ugFolderPath.DisplayLayout.Override.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Appearance7.BackColor = System.Drawing.Color.Transparent
        Me.ugFolderPath.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Gray
        Appearance8.FontData.Name = "Verdana"
        Me.ugFolderPath.DisplayLayout.Override.CellAppearance = Appearance8
        Appearance9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(85, Byte), Integer))
        Appearance9.ImageBackground = CType(resources.GetObject("Appearance9.ImageBackground"), System.Drawing.Image)
        Appearance9.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3)
        Appearance9.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.ugFolderPath.DisplayLayout.Override.CellButtonAppearance = Appearance9
        Appearance10.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.ugFolderPath.DisplayLayout.Override.FilterCellAppearance = Appearance10
        Appearance11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(85, Byte), Integer))
        Appearance11.ImageBackground = CType(resources.GetObject("Appearance11.ImageBackground"), System.Drawing.Image)
        Appearance11.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3)
        Me.ugFolderPath.DisplayLayout.Override.FilterClearButtonAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer))
        Appearance12.BackColorAlpha = Infragistics.Win.Alpha.Opaque
        Me.ugFolderPath.DisplayLayout.Override.FilterRowPromptAppearance = Appearance12
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(252, Byte), Integer))
        Appearance13.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(252, Byte), Integer))
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Appearance13.FontData.BoldAsString = "True"
        Appearance13.FontData.Name = "Trebuchet MS"
        Appearance13.FontData.SizeInPoints = 10.0!
        Appearance13.ForeColor = System.Drawing.Color.White
        Appearance13.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Tiled
        Appearance13.TextHAlignAsString = "Left"
        Appearance13.ThemedElementAlpha = Infragistics.Win.Alpha.UseAlphaLevel
        Me.ugFolderPath.DisplayLayout.Override.HeaderAppearance = Appearance13
        Me.ugFolderPath.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Appearance23.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ugFolderPath.DisplayLayout.Override.RowAlternateAppearance = Appearance23
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(254, Byte), Integer))
        Appearance14.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(254, Byte), Integer))
        Appearance14.BorderColor = System.Drawing.Color.Transparent
        Me.ugFolderPath.DisplayLayout.Override.RowAppearance = Appearance14
        Appearance15.BackColor = System.Drawing.Color.White
        Me.ugFolderPath.DisplayLayout.Override.RowSelectorAppearance = Appearance15
        Me.ugFolderPath.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BorderColor = System.Drawing.Color.Transparent
        Appearance16.ForeColor = System.Drawing.Color.Black
        Me.ugFolderPath.DisplayLayout.Override.SelectedCellAppearance = Appearance16
        Appearance17.BorderColor = System.Drawing.Color.Transparent
        Appearance17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(27, Byte), Integer), CType(CType(85, Byte), Integer))
        Appearance17.ImageBackground = CType(resources.GetObject("Appearance17.ImageBackground"), System.Drawing.Image)
        Appearance17.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(1, 1, 1, 4)
        Appearance17.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.ugFolderPath.DisplayLayout.Override.SelectedRowAppearance = Appearance17
        Me.ugFolderPath.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugFolderPath.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugFolderPath.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance18.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(2, 4, 2, 4)
        Appearance18.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        ScrollBarLook1.Appearance = Appearance18
        Appearance19.ImageBackground = CType(resources.GetObject("Appearance19.ImageBackground"), System.Drawing.Image)
        Appearance19.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(3, 2, 3, 2)
        ScrollBarLook1.AppearanceHorizontal = Appearance19
        Appearance20.ImageBackground = CType(resources.GetObject("Appearance20.ImageBackground"), System.Drawing.Image)
        Appearance20.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(2, 3, 2, 3)
        Appearance20.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        ScrollBarLook1.AppearanceVertical = Appearance20
        Appearance21.ImageBackground = CType(resources.GetObject("Appearance21.ImageBackground"), System.Drawing.Image)
        Appearance21.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(0, 2, 0, 1)
        ScrollBarLook1.TrackAppearanceHorizontal = Appearance21
        Appearance22.ImageBackground = CType(resources.GetObject("Appearance22.ImageBackground"), System.Drawing.Image)
        Appearance22.ImageBackgroundStretchMargins = New Infragistics.Win.ImageBackgroundStretchMargins(2, 0, 1, 0)
        Appearance22.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        ScrollBarLook1.TrackAppearanceVertical = Appearance22
        Me.ugFolderPath.DisplayLayout.ScrollBarLook = ScrollBarLook1
        Me.ugFolderPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ugFolderPath.Location = New System.Drawing.Point(16, 21)
        Me.ugFolderPath.Name = "ugFolderPath"
        Me.ugFolderPath.Size = New System.Drawing.Size(376, 248)
        Me.ugFolderPath.TabIndex = 7
        Me.ugFolderPath.Text = "Add Folder Path"
        Me.ugFolderPath.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'ulblHelp
        '
        Me.ulblHelp.AutoSize = True
        Me.ulblHelp.BackColor = System.Drawing.Color.Transparent
        Me.ulblHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ulblHelp.Location = New System.Drawing.Point(347, 328)
        Me.ulblHelp.Name = "ulblHelp"
        Me.ulblHelp.Size = New System.Drawing.Size(29, 13)
        Me.ulblHelp.TabIndex = 11
        Me.ulblHelp.TabStop = True
        Me.ulblHelp.Text = "Help"
        '
        'ppMoveItemsFaster
        '
        Me.Controls.Add(Me.ugbProfileDetails)
        Me.Name = "ppMoveItemsFaster"
        Me.Size = New System.Drawing.Size(413, 358)
        CType(Me.ugbProfileDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbProfileDetails.ResumeLayout(False)
        Me.ugbProfileDetails.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugFolderPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
