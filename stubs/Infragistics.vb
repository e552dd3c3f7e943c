' Stand-in for Infragistics' WinForms controls (UltraGrid, UltraGroupBox), which can't be had here.
' UltraGrid is WinForms' DataGridView with the events and cell access the property page uses; the
' appearance and layout settings that the designer makes are kept as plain settings.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum Alpha
        [Default]
        UseAlphaLevel
        Opaque
        Transparent
    End Enum

    Public Enum GradientStyle
        [Default]
        None
        Vertical
    End Enum

    Public Enum ImageBackgroundStyle
        [Default]
        Stretched
        Tiled
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        None
    End Enum

    Public Enum UIElementButtonStyle
        [Default]
        Flat
    End Enum

    Public Enum HeaderStyle
        [Default]
        WindowsXPCommand
    End Enum

    Public Class FontData
        Public Name, BoldAsString As String
        Public SizeInPoints As Single
    End Class

    Public Class ImageBackgroundStretchMargins
        Public ReadOnly Left, Top, Right, Bottom As Integer

        Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal Right As Integer, ByVal Bottom As Integer)
            Me.Left = Left
            Me.Top = Top
            Me.Right = Right
            Me.Bottom = Bottom
        End Sub
    End Class

    ''' <summary>
    ''' None of these appearance settings, nor the FontData inside, is applied to any control in
    ''' this stub, so they change nothing on screen, whereas Infragistics styles the element with
    ''' them.
    ''' </summary>
    Public Class Appearance
        Public BackColor, BackColor2, ForeColor, BorderColor As Color
        Public BackGradientStyle As GradientStyle
        Public BackColorAlpha, ImageBackgroundAlpha, ThemedElementAlpha As Alpha
        Public Image, ImageBackground As Image
        Public ImageBackgroundStretchMargins As ImageBackgroundStretchMargins
        Public ImageBackgroundStyle As ImageBackgroundStyle
        Public TextHAlignAsString As String
        Public ReadOnly FontData As New FontData
    End Class

End Namespace

Namespace Infragistics.Win.Misc

    Public Enum GroupBoxViewStyle
        [Default]
        VisualStudio2005
    End Enum

    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        ''' <summary>
        ''' HeaderAppearance and ViewStyle are only stored and the box draws as a plain GroupBox,
        ''' while Infragistics' UltraGroupBox draws its header with them.
        ''' </summary>
        Public HeaderAppearance As Win.Appearance
        Public ViewStyle As GroupBoxViewStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinScrollBar

    Public Class ScrollBarLook
        Public Appearance, AppearanceHorizontal, AppearanceVertical, TrackAppearanceHorizontal, TrackAppearanceVertical As Win.Appearance
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinGrid

    Public Enum Activation
        AllowEdit
        Disabled
    End Enum

    Public Enum ColumnStyle
        [Default]
        Button
    End Enum

    Public Enum ButtonDisplayStyle
        [Default]
        Always
    End Enum

    Public Enum AutoFitStyle
        None
        ResizeAllColumns
    End Enum

    Public Enum AllowAddNew
        [Default]
        Yes
    End Enum

    Public Enum SelectType
        [Default]
        None
        [Single]
    End Enum

    Public Class AddNewBox
        Public Appearance, ButtonAppearance As Win.Appearance
        Public BorderStyle As UIElementBorderStyle
        Public ButtonConnectorColor As Color
        Public ButtonStyle As UIElementButtonStyle
        Public Hidden As Boolean
        Public Prompt As String
    End Class

    Public Class GroupByBox
        Public Appearance As Win.Appearance
        Public ButtonBorderStyle As UIElementBorderStyle
    End Class

    Public Class UltraGridOverride
        Public ActiveRowAppearance, CardAreaAppearance, CellAppearance, CellButtonAppearance, FilterCellAppearance,
            FilterClearButtonAppearance, FilterRowPromptAppearance, HeaderAppearance, RowAlternateAppearance,
            RowAppearance, RowSelectorAppearance, SelectedCellAppearance, SelectedRowAppearance As Win.Appearance
        Public AllowAddNew As AllowAddNew
        Public AllowDelete, AllowUpdate, RowSelectors As DefaultableBoolean
        Public BorderStyleCell, BorderStyleHeader, BorderStyleRow As UIElementBorderStyle
        Public ButtonStyle As UIElementButtonStyle
        Public HeaderStyle As HeaderStyle
        Public SelectTypeCell, SelectTypeCol, SelectTypeRow As SelectType
    End Class

    Public Class UltraGridLayout
        Public ReadOnly AddNewBox As New AddNewBox
        Public ReadOnly GroupByBox As New GroupByBox
        Public ReadOnly Override As New UltraGridOverride
        Public Appearance, CaptionAppearance As Win.Appearance
        Public FixedHeaderOffImage, FixedHeaderOnImage, FixedRowOffImage, FixedRowOnImage As Image
        Public ScrollBarLook As UltraWinScrollBar.ScrollBarLook
        Public ReadOnly BandsSerializer As New List(Of UltraGridBand)
        ''' <summary>The grid's one band, over the bound table's columns.</summary>
        Public ReadOnly Bands As New List(Of UltraGridBand)

        Private ReadOnly grid As DataGridView

        Friend Sub New(ByVal Grid As DataGridView)
            Me.grid = Grid
            Bands.Add(New UltraGridBand(Grid))
        End Sub

        ''' <summary>ResizeAllColumns fits the columns to the grid's width, in proportion to their widths.</summary>
        Public WriteOnly Property AutoFitStyle As AutoFitStyle
            Set(ByVal value As AutoFitStyle)
                grid.AutoSizeColumnsMode = If(value = UltraWinGrid.AutoFitStyle.ResizeAllColumns, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            End Set
        End Property
    End Class

    Public Class UltraGridBand
        Public AddButtonCaption As String
        Public GroupHeadersVisible As Boolean
        ''' <summary>
        ''' This header wraps no column, so setting its Caption does nothing, whereas UltraGrid
        ''' shows a band's caption in its header.
        ''' </summary>
        Public ReadOnly Header As New HeaderBase(Nothing)
        Public ReadOnly Columns As ColumnsCollection

        ''' <summary>
        ''' Both arguments are ignored here and Columns stays Nothing, so a band made this way has
        ''' no columns.
        ''' </summary>
        Public Sub New(ByVal Key As String, ByVal ParentIndex As Integer)
        End Sub

        Friend Sub New(ByVal Grid As DataGridView)
            Columns = New ColumnsCollection(Grid)
        End Sub
    End Class

    ''' <summary>A band's or column's header; a column's caption is its header text.</summary>
    Public Class HeaderBase
        Private ReadOnly column As DataGridViewColumn

        Friend Sub New(ByVal Column As DataGridViewColumn)
            Me.column = Column
        End Sub

        Public WriteOnly Property Caption As String
            Set(ByVal value As String)
                If column IsNot Nothing Then column.HeaderText = value
            End Set
        End Property
    End Class

    Public Class ColumnsCollection
        Private ReadOnly grid As DataGridView

        Friend Sub New(ByVal Grid As DataGridView)
            Me.grid = Grid
        End Sub

        Default Public ReadOnly Property Item(ByVal Key As String) As UltraGridColumn
            Get
                ' Each lookup returns a new wrapper, so values stored only on it, such as
                ' ButtonDisplayStyle, are lost, unlike UltraGrid, where the same column keeps its
                ' settings.
                Return New UltraGridColumn(grid, Key)
            End Get
        End Property

        ''' <summary>Adds an unbound column.</summary>
        Public Sub Add(ByVal Key As String)
            grid.Columns.Add(Key, Key)
        End Sub
    End Class

    Public Class UltraGridColumn
        Private ReadOnly grid As DataGridView
        Public ReadOnly Key As String
        Public ButtonDisplayStyle As ButtonDisplayStyle

        Friend Sub New(ByVal Grid As DataGridView, ByVal Key As String)
            Me.grid = Grid
            Me.Key = Key
        End Sub

        Public ReadOnly Property Header As HeaderBase
            Get
                Return New HeaderBase(grid.Columns(Key))
            End Get
        End Property

        Public WriteOnly Property Width As Integer
            Set(ByVal value As Integer)
                grid.Columns(Key).Width = value
                grid.Columns(Key).FillWeight = value
            End Set
        End Property

        Public WriteOnly Property CellActivation As Activation
            Set(ByVal value As Activation)
                grid.Columns(Key).ReadOnly = value <> Activation.AllowEdit
            End Set
        End Property

        ''' <summary>Button makes the column one of buttons that raise ClickCellButton; each shows the column's key.</summary>
        Public WriteOnly Property Style As ColumnStyle
            Set(ByVal value As ColumnStyle)
                Dim old As DataGridViewColumn = grid.Columns(Key)
                If value <> ColumnStyle.Button OrElse TypeOf old Is DataGridViewButtonColumn Then Return
                ' Each button shows the column's key rather than the cell's value, unlike
                ' UltraGrid, whose button cells show their own text.
                grid.Columns.Insert(old.Index, New DataGridViewButtonColumn With {.Name = Key, .HeaderText = old.HeaderText, .Text = Key, .ToolTipText = Key, .UseColumnTextForButtonValue = True})
                grid.Columns.Remove(old)
            End Set
        End Property
    End Class

    Public Class UltraGridRow
        Private ReadOnly owner As UltraGrid
        Private ReadOnly row As DataGridViewRow

        Friend Sub New(ByVal Owner As UltraGrid, ByVal Row As DataGridViewRow)
            Me.owner = Owner
            Me.row = Row
        End Sub

        Public Function Cells(ByVal Key As String) As UltraGridCell
            Return New UltraGridCell(row.Cells(Key))
        End Function

        ''' <summary>Deletes the row from the grid and its data source.</summary>
        Public Sub Delete(ByVal DisplayPrompt As Boolean)
            ' DisplayPrompt is ignored and no confirmation is ever asked for, unlike UltraGrid,
            ' which shows a delete prompt when it is True.
            owner.DeleteRow(row)
        End Sub
    End Class

    Public Class UltraGridCell
        Private ReadOnly cell As DataGridViewCell
        ''' <summary>
        ''' Each cell wrapper gets a fresh Appearance that nothing reads, so changing a cell's
        ''' button look has no effect here.
        ''' </summary>
        Public ReadOnly ButtonAppearance As New Win.Appearance

        Friend Sub New(ByVal Cell As DataGridViewCell)
            Me.cell = Cell
        End Sub

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return New UltraGridColumn(cell.DataGridView, cell.OwningColumn.Name)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return cell.Value
            End Get
            Set(ByVal value As Object)
                cell.Value = value
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Return If(cell.Value Is Nothing OrElse IsDBNull(cell.Value), "", cell.Value.ToString())
            End Get
        End Property

        ''' <summary>The value the row was loaded with (a row added since: first committed with); else DBNull.</summary>
        Public ReadOnly Property OriginalValue As Object
            Get
                Return If(cell.Tag, DBNull.Value)
            End Get
        End Property
    End Class

    Public Class RowsCollection
        Private ReadOnly grid As DataGridView

        Friend Sub New(ByVal Grid As DataGridView)
            Me.grid = Grid
        End Sub

        ''' <summary>The rows, without the add-new row (the last).</summary>
        Public ReadOnly Property Count As Integer
            Get
                ' Before any DataSource is set the grid has no rows, and this gives -1 where
                ' UltraGrid gives 0.
                Return grid.Rows.Count - 1
            End Get
        End Property
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Cell As UltraGridCell

        Friend Sub New(ByVal Cell As UltraGridCell)
            Me.Cell = Cell
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public ReadOnly Layout As UltraGridLayout

        Friend Sub New(ByVal Layout As UltraGridLayout)
            Me.Layout = Layout
        End Sub
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Row As UltraGridRow

        Friend Sub New(ByVal Row As UltraGridRow)
            Me.Row = Row
        End Sub
    End Class

    Public Class CancelableRowEventArgs
        Inherits CancelEventArgs
    End Class

    ''' <summary>The grid: a DataGridView showing the first table of the DataSet given as DataSource.</summary>
    Public Class UltraGrid
        Inherits UserControl
        Implements ISupportInitialize

        ''' <summary>The grid shown; its last row is the add-new row, which becomes a row of its own once it holds a value.</summary>
        Public ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Public ReadOnly DisplayLayout As UltraGridLayout
        Public ReadOnly Rows As RowsCollection
        Public UseOsThemes As DefaultableBoolean
        Private source As Object

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
        Public Event InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        Public Event ClickCellButton(ByVal sender As Object, ByVal e As CellEventArgs)
        Public Event AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs)
        Public Event BeforeRowUpdate(ByVal sender As Object, ByVal e As CancelableRowEventArgs)
        Public Event AfterRowsDeleted(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Grid)
            Rows = New RowsCollection(Grid)
            Controls.Add(Grid)
            AddHandler Grid.RowsAdded, Sub(sender, e)
                                           For index As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
                                               RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(New UltraGridRow(Me, Grid.Rows(index))))
                                           Next
                                       End Sub
            AddHandler Grid.CellEndEdit, Sub(sender, e)
                                             RaiseEvent AfterCellUpdate(Me, New CellEventArgs(New UltraGridCell(Grid(e.ColumnIndex, e.RowIndex))))
                                             If e.RowIndex = Grid.Rows.Count - 1 AndAlso Grid.Rows(e.RowIndex).Cells.Cast(Of DataGridViewCell)().Any(Function(c) c.Value IsNot Nothing AndAlso c.Value.ToString() <> "") Then Grid.Rows.Add()
                                         End Sub
            AddHandler Grid.CellContentClick, Sub(sender, e)
                                                  If e.RowIndex >= 0 AndAlso TypeOf Grid.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                                                      RaiseEvent ClickCellButton(Me, New CellEventArgs(New UltraGridCell(Grid(e.ColumnIndex, e.RowIndex))))
                                                  End If
                                              End Sub
            AddHandler Grid.RowLeave, Sub(sender, e) CommitRow(Grid.Rows(e.RowIndex))
        End Sub

        ''' <summary>Shows the first table of a DataSet: a column for each of its columns, InitializeLayout, then
        ''' a row for each of its rows (the row's Tag is the table's row, each cell's Tag the value it was loaded with).</summary>
        Public Property DataSource As Object
            Get
                Return source
            End Get
            Set(ByVal value As Object)
                source = value
                ' Anything but a DataSet fails this cast, and only the first table is shown,
                ' whereas UltraGrid also binds DataTables and lists and shows related tables as
                ' child bands.
                Dim table As DataTable = CType(value, DataSet).Tables(0)
                Grid.Rows.Clear()
                Grid.Columns.Clear()
                For Each column As DataColumn In table.Columns
                    Grid.Columns.Add(column.ColumnName, column.ColumnName)
                Next
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
                For Each loaded As DataRow In table.Rows
                    Dim row As New DataGridViewRow With {.Tag = loaded}
                    row.CreateCells(Grid, loaded.ItemArray)
                    Grid.Rows.Add(row)
                    For Each cell As DataGridViewCell In row.Cells
                        cell.Tag = cell.Value
                    Next
                Next
                Grid.Rows.Add()
            End Set
        End Property

        ''' <summary>The current row, or Nothing.</summary>
        Public ReadOnly Property ActiveRow As UltraGridRow
            Get
                Return If(Grid.CurrentRow Is Nothing, Nothing, New UltraGridRow(Me, Grid.CurrentRow))
            End Get
        End Property

        ''' <summary>Writes a row left with changes to the data source, unless BeforeRowUpdate cancels it.</summary>
        Private Sub CommitRow(ByVal Row As DataGridViewRow)
            Dim table As DataTable = CType(source, DataSet).Tables(0)
            Dim committed As DataRow = If(TryCast(Row.Tag, DataRow), table.NewRow())
            Dim values() As Object = table.Columns.Cast(Of DataColumn)().Select(Function(c) If(Row.Cells(c.ColumnName).Value, DBNull.Value)).ToArray()
            If values.SequenceEqual(committed.ItemArray) OrElse Row.Index = Grid.Rows.Count - 1 Then Return
            Dim args As New CancelableRowEventArgs
            RaiseEvent BeforeRowUpdate(Me, args)
            If args.Cancel Then Return
            committed.ItemArray = values
            If Row.Tag Is Nothing Then
                table.Rows.Add(committed)
                For Each cell As DataGridViewCell In Row.Cells
                    cell.Tag = cell.Value
                Next
            End If
            Row.Tag = committed
        End Sub

        Friend Sub DeleteRow(ByVal Row As DataGridViewRow)
            Grid.Rows.Remove(Row)
            If TypeOf Row.Tag Is DataRow Then CType(Row.Tag, DataRow).Delete()
            RaiseEvent AfterRowsDeleted(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
