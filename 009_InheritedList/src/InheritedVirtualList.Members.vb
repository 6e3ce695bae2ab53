' Extends a virtual list control that shows tabular data held in a RecordHelper. Record 0 is a
' header giving the data-row count, the column count and the totals row. Records 1 to 4 describe
' each column's name, type, width and position, and the data rows follow. SetMessage loads that
' data, sets ItemCount from the header, rebuilds the columns and applies the configured widths,
' while the query handlers read cell text and checkbox images from the record data on demand.
' Column clicks install a SortClass, and color rules from a shared controller restyle matching
' rows. Checked rows are kept in checkarray as row indices, which AddNewRecord shifts when it
' inserts a row at the top.
Imports System.ComponentModel
Imports GUI.Constants
Imports RecordSplitter
Imports CommonDialog
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ExplorerBar
Imports GUI
Imports System.Text
Imports Vs2010Renderers.Controls
Imports MyColorConfiguration

Public Class InheritedVirtualList

    ''' <summary>
    ''' Shared by every instance. When True, the font comes from application settings and color
    ''' rules run; when False, a fixed Tahoma font is used and ApplyColorToListView returns at once.
    ''' </summary>
    Public Shared USE_COLORS As Boolean = True
#Region "globals"
    Private mstrScreenId As String
    Private mlngUserId As Long
    Private mblnFetchNSaveToLDB As Boolean
    Private mobjGetDataForStocks As DataForStocks.GetDataForStocks
    Private mobjRecordHelper As RecordSplitter.RecordHelper

    ''' <summary>
    ''' Column count from field 3 of the header record; FillListViewColumns creates exactly this
    ''' many headers, hidden ones included.
    ''' </summary>
    Private mintNumberOfColumns As Integer
    ''' <summary>
    ''' Data-row count from field 2 of the header. It bounds the row loops in ApplyColorToListView
    ''' and can be lowered by DecrementRecordCount.
    ''' </summary>
    Private mintNumberOfRecords As Integer
    ''' <summary>
    ''' One entry per column, in the same order as Columns, so a column index from a click or an
    ''' auto-adjust loop indexes this array directly.
    ''' </summary>
    Private mobjColumnDetails() As ColumnDetail
    Private mblnAutoAdjustSize As Boolean
    ''' <summary>
    ''' Replaced on every column click, so each sort starts from fresh options.
    ''' </summary>
    Private mobjMySortClass As New SortClass
    ''' <summary>
    ''' Index of the last clicked column, or -1 after a repeat click. It starts at 0, so the first
    ''' click on column 0 already counts as a repeat and sorts with AltSort.
    ''' </summary>
    Private mintPrevSelectedCol As Integer

    ''' <summary>
    ''' Raised with a ByRef argument so a handler can hand back its own column collection for
    ''' saving; if it stays Nothing, the control saves its own columns.
    ''' </summary>
    Public Event GetColumnProperties(ByRef lobjColHeaderColl As ListView.ColumnHeaderCollection)
    ''' <summary>
    ''' Raised after Save Settings yields a non-empty result and after the column chooser dialog
    ''' closes.
    ''' </summary>
    Public Event ColumnResizePositionComplete()
    ''' <summary>
    ''' Raised at the start of SaveToTextFile, before the dialog opens and before any record data is
    ''' read.
    ''' </summary>
    Public Event RefreshListView()
    Private mblnAllowTextFileSaveOption As Boolean
    Private mblnDisableRightClick As Boolean
    Private mstrDescription As String = ""
    Private mintIndex As Short = 1
    Private mobjSQLLiteScreensCon As Data.SqlClient.SqlConnection
    Private mobjSQLLiteUserScreenFieldsCon As Data.SqlClient.SqlConnection

    'Not Resixable Collapsible Menu Items.
    Private mblnSaveSettings As Boolean = True
    Private mblnSelectColumns As Boolean = True
    Private mblnGetColumnsWidth As Boolean
    Private mblnSaveToTextFile As Boolean = True
    Private mblnSaveCheckBoxColumn As Boolean
    Private mblnTotalIncluded As Boolean
    ''' <summary>
    ''' Index of the totals row, or -1 when there is none; SetMessage derives it from field 4 of the
    ''' header record.
    ''' </summary>
    Private mintRowIndexOfTotals As Integer = -1
    ''' <summary>
    ''' Column auto-size mode read from the AutoAdjust setting: 0 leaves widths alone, and 1 to 3
    ''' select the branches in AutoAdjustColumns.
    ''' </summary>
    Private mintAutoAdjust As Integer = 0

    ''' <summary>
    ''' Shared by all instances and created once by the Font setter, so the first successful load
    ''' fixes the font for every list.
    ''' </summary>
    Private Shared mobjFont As Font
    ''' <summary>
    ''' Set once the form's context menu has been merged in; from then on cmPersistInfo_Popup
    ''' returns at once and leaves the menu as it is.
    ''' </summary>
    Private mblnismerge As Boolean = False
    ''' <summary>
    ''' Row indices of checked rows in image-checkbox mode, stored as boxed Integers. MouseClick and
    ''' KeyDown toggle entries, QueryItemImage reads them and AddNewRecord shifts them.
    ''' </summary>
    Public checkarray As New ArrayList()
    ''' <summary>
    ''' Turns on the image-based checkboxes; SetMessage reads it to decide whether to load the check
    ''' images and wire the click and key handlers.
    ''' </summary>
    Private _IscheckBoxVisible As Boolean
    ''' <summary>
    ''' Guards that one-time wiring, so repeated SetMessage calls do not attach the handlers twice.
    ''' </summary>
    Private _IsLoaded As Boolean

    Public Property IscheckBoxVisible() As Boolean
        Get
            Return _IscheckBoxVisible
        End Get
        Set(ByVal value As Boolean)
            _IscheckBoxVisible = value
        End Set
    End Property

    Private Property IsLoaded() As Boolean
        Get
            Return _IsLoaded
        End Get
        Set(ByVal value As Boolean)
            _IsLoaded = value
        End Set
    End Property
#End Region


    Public Sub New()
        InitializeComponent()
        Initialize()

        ' Double buffering draws into an off-screen buffer first, and Opaque skips painting the
        ' background; together they reduce flicker on repaint.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.Opaque, True)

        ' Copy and Save start out visible; the menu's Opening handler recomputes both each time
        ' the menu opens.
        mntSaveToTextFile.Visible = True
        mntCopy.Visible = True

        ' AutoAdjust is optional: a missing or non-integer value is swallowed and mode 0 stays in
        ' effect.
        Dim lobjConfigReader As New System.Configuration.AppSettingsReader
        Try
            mintAutoAdjust = CInt(lobjConfigReader.GetValue("AutoAdjust", GetType(Integer)))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Caches the shared data-source instance and its user id, then wires the virtual list's query
    ''' and draw events to the handlers below.
    ''' </summary>
    Private Sub Initialize()
        mobjGetDataForStocks = DataForStocks.GetDataForStocks.GetInstance
        mlngUserId = mobjGetDataForStocks.UserId
        AddHandler Me.QueryItemText, AddressOf virtualListView_QueryItemText
        AddHandler Me.QueryItemImage, AddressOf virtualListView_QueryItemImage
        AddHandler Me.QueryItemIndent, AddressOf virtualListView_QueryItemIndent
        AddHandler Me.QueryItem, AddressOf virtualListView_QueryItem
        AddHandler Me.RetrieveVirtualItem, AddressOf virtualListView_RetrieveVirtualItem
        AddHandler Me.DrawItem, AddressOf virtualListView_DrawItem
    End Sub

    ''' <summary>
    ''' Supplies a cell's text on demand. Display row item maps to record item plus the number of
    ''' leading records, which is the total record count minus the data-row count in field 2 of the
    ''' header. For example, 15 records with a count of 10 give an offset of 5, so row 0 reads
    ''' record 5. Until SetMessage has run, or with six records or fewer, text is left as the caller
    ''' passed it.
    ''' </summary>
    Private Sub virtualListView_QueryItemText(ByVal item As Integer, ByVal subItem As Integer, ByRef text As String)
        If mblnMessageSet AndAlso mobjRecordHelper IsNot Nothing AndAlso mobjRecordHelper.numberOfRecords() > 6 Then
            ' A missing field gives an empty string instead of Nothing, and a present field is
            ' trimmed.
            If mobjRecordHelper.getField(item + Convert.ToInt32(mobjRecordHelper.numberOfRecords() - mobjRecordHelper.getField(0, 2)), subItem) IsNot Nothing Then
                text = mobjRecordHelper.getField(item + Convert.ToInt32(mobjRecordHelper.numberOfRecords() - mobjRecordHelper.getField(0, 2)), subItem).ToString().Trim()
                If text = "Buy" Then
                ElseIf text = "Sell" Then
                End If
            Else
                text = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the checkbox image: index 1, the checked image, for rows listed in checkarray, and
    ''' index 0, the unchecked one, for all others. This matches the order in which SetMessage loads
    ''' them into SmallImageList.
    ''' </summary>
    Private Sub virtualListView_QueryItemImage(ByVal item As Integer, ByVal subItem As Integer, ByRef imageIndex As Integer)
        If Not IscheckBoxVisible Then
            imageIndex = 2
        End If
        If checkarray.Count > 0 AndAlso checkarray.Contains(item) Then
            imageIndex = 1
        Else
            imageIndex = 0
        End If
    End Sub

    Private Sub virtualListView_QueryItemIndent(ByVal item As Integer, ByRef itemIndent As Integer)
        itemIndent = 0
    End Sub

    ''' <summary>
    ''' Fills a requested item with placeholder text built from its index, for example {3, 0} for
    ''' index 3.
    ''' </summary>
    Private Sub virtualListView_QueryItem(ByVal idx As Integer, ByRef item As ListViewItem)
        item = New ListViewItem("{" & idx.ToString() & ", 0}")
    End Sub

    Private Sub virtualListView1_ItemDrag(ByVal sender As Object, ByRef e As ItemDragEventArgs)
        Me.DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub

    Private Sub virtualListView_RetrieveVirtualItem(ByVal sender As Object, ByVal e As RetrieveVirtualItemEventArgs)
    End Sub

    Private Sub virtualListView_DrawItem(ByVal sender As Object, ByVal e As DrawListViewItemEventArgs)
        e.Item.Checked = True
    End Sub

    ''' <summary>
    ''' Builds the shared list font from the ListViewFontFamily, ListViewFontSize and
    ''' ListViewFontStyle settings. The size is read as pixels and the style as FontStyle flag bits,
    ''' so 1 gives Bold and 3 gives Bold and Italic. A missing or unparsable setting leaves the
    ''' previous font, possibly Nothing, in place.
    ''' </summary>
    Public Shared Sub LoadFontDetails()
        Dim lobjConfigReader As New System.Configuration.AppSettingsReader

        Dim lstrFontFamily As String
        Dim lintFontSizeInPixels As Integer
        Dim lintFontStyle As Integer

        Try
            lstrFontFamily = CType(lobjConfigReader.GetValue("ListViewFontFamily", GetType(String)), String)
            lintFontSizeInPixels = CInt(lobjConfigReader.GetValue("ListViewFontSize", GetType(String)))
            lintFontStyle = CInt(lobjConfigReader.GetValue("ListViewFontStyle", GetType(String)))

            mobjFont = New Font(lstrFontFamily, lintFontSizeInPixels, CType(lintFontStyle, FontStyle), GraphicsUnit.Pixel, System.Byte.Parse("0"))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The setter ignores the value passed in and always applies the shared font. On first use it
    ''' loads that font from settings or, with USE_COLORS off, creates 11-pixel Tahoma.
    ''' </summary>
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            If (mobjFont Is Nothing) Then
                If (USE_COLORS) Then
                    LoadFontDetails()
                Else
                    mobjFont = New Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.Pixel, CType(0, Byte))
                End If
            End If
            MyBase.Font = mobjFont
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value and always writes False, so the selection stays highlighted
    ''' when the list loses focus.
    ''' </summary>
    Public Overloads Property HideSelection() As Boolean
        Get
            Return MyBase.HideSelection
        End Get
        Set(value As Boolean)
            MyBase.HideSelection = False
        End Set
    End Property
    Public Property SaveCheckBoxColumn() As Boolean
        Get
            Return mblnSaveCheckBoxColumn
        End Get
        Set(ByVal value As Boolean)
            mblnSaveCheckBoxColumn = value
        End Set
    End Property
    ''' <summary>
    ''' The setter always writes False, so hovering never selects rows.
    ''' </summary>
    Public Overloads Property HoverSelection() As Boolean
        Get
            Return MyBase.HoverSelection
        End Get
        Set(value As Boolean)
            MyBase.HoverSelection = False
        End Set
    End Property
    ''' <summary>
    ''' The setter always writes True, so a click selects the whole row.
    ''' </summary>
    Public Overloads Property FullRowSelect() As Boolean
        Get
            Return MyBase.FullRowSelect
        End Get
        Set(value As Boolean)
            MyBase.FullRowSelect = True
        End Set
    End Property
    ''' <summary>
    ''' Lowers only the stored count used by ApplyColorToListView's row loops; ItemCount and the
    ''' record data are left unchanged.
    ''' </summary>
    Public Sub DecrementRecordCount()
        mintNumberOfRecords = mintNumberOfRecords - 1
    End Sub

    ''' <summary>
    ''' Given to frmScreenFields, and compared with the net position screen constant to decide
    ''' whether the column chooser receives the current columns.
    ''' </summary>
    Property ScreenId() As String
        Get
            Return mstrScreenId
        End Get
        Set(ByVal value As String)
            mstrScreenId = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to frmScreenFields by both column menu actions.
    ''' </summary>
    Property FetchNSaveToLDB() As Boolean
        Get
            Return mblnFetchNSaveToLDB
        End Get
        Set(ByVal value As Boolean)
            mblnFetchNSaveToLDB = value
        End Set
    End Property

    ''' <summary>
    ''' When True, the private SetMessage calls SizeToFitGrid after building the columns.
    ''' </summary>
    Property AutoAdjustSize() As Boolean
        Get
            Return mblnAutoAdjustSize
        End Get
        Set(ByVal Value As Boolean)
            mblnAutoAdjustSize = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the save item at once, but cmPersistInfo_Popup recomputes its visibility from
    ''' ShowSaveToTextFile and DisableRightClick each time the menu opens.
    ''' </summary>
    Property AllowTextFileSaveOption() As Boolean
        Get
            Return mblnAllowTextFileSaveOption
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowTextFileSaveOption = Value
            mntSaveToTextFile.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Read when the context menu opens: True hides the settings, column, width, export and select
    ''' items and stops any further menu setup.
    ''' </summary>
    Property DisableRightClick() As Boolean
        Get
            Return mblnDisableRightClick
        End Get
        Set(ByVal Value As Boolean)
            mblnDisableRightClick = Value
        End Set
    End Property

    Property Title() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property

    Property ControlIndex() As Short
        Get
            Return mintIndex
        End Get
        Set(ByVal Value As Short)
            mintIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here only swaps the helper; ItemCount, the columns and the header-derived fields
    ''' keep their old values until SetMessage runs.
    ''' </summary>
    Property RecordHelper() As RecordSplitter.RecordHelper
        Set(ByVal Value As RecordSplitter.RecordHelper)
            mobjRecordHelper = Value
        End Set

        Get
            Return mobjRecordHelper
        End Get
    End Property

    ''' <summary>
    ''' Read each time the menu opens to show or hide Save Settings; ignored while DisableRightClick
    ''' is set.
    ''' </summary>
    Public Property ShowSaveSettings() As Boolean
        Get
            Return mblnSaveSettings
        End Get
        Set(ByVal value As Boolean)
            mblnSaveSettings = value
        End Set
    End Property

    Public Property ShowSelectColumns() As Boolean
        Get
            Return mblnSelectColumns
        End Get
        Set(ByVal value As Boolean)
            mblnSelectColumns = value
        End Set
    End Property


    ''' <summary>
    ''' Off by default, so the column-width item stays hidden unless the host turns it on.
    ''' </summary>
    Public Property ShowGetColumnsWidth() As Boolean
        Get
            Return mblnGetColumnsWidth
        End Get
        Set(ByVal value As Boolean)
            mblnGetColumnsWidth = value
        End Set
    End Property

    Public Property ShowSaveToTextFile() As Boolean
        Get
            Return mblnSaveToTextFile
        End Get
        Set(ByVal value As Boolean)
            mblnSaveToTextFile = value
        End Set
    End Property

    ''' <summary>
    ''' SetMessage overwrites this and RowIndexOfTotals from the header record, so values set here
    ''' last only until the next load.
    ''' </summary>
    Property TotalIncluded() As Boolean
        Get
            Return mblnTotalIncluded
        End Get
        Set(ByVal value As Boolean)
            mblnTotalIncluded = value
        End Set
    End Property 'TotalIncluded

    Property RowIndexOfTotals() As Integer
        Get
            Return mintRowIndexOfTotals
        End Get
        Set(ByVal value As Integer)
            mintRowIndexOfTotals = value
        End Set
    End Property 'RowIndexOfTotals

    ''' <summary>
    ''' Loads a raw message string. It parses the string into a new RecordHelper and sets ItemCount
    ''' to the data-row count. On the first call with checkboxes enabled, it also wires the click
    ''' and key toggles and loads the check images. The rest of the setup runs in the private
    ''' SetMessage. Unlike the RecordHelper overload, this one keeps checkarray.
    ''' </summary>
    Public Sub SetMessage(ByVal pData As String)
        mobjRecordHelper = New RecordHelper(pData)
        ' Written as total minus (total minus count), this equals the count in field 2; for 15
        ' records and a count of 10 it gives 10.
        Me.ItemCount = mobjRecordHelper.numberOfRecords() - Convert.ToInt32(mobjRecordHelper.numberOfRecords() - mobjRecordHelper.getField(0, 2))
        If Me.IsLoaded = False Then
            If Me.IscheckBoxVisible Then

                Me.IsLoaded = True
                AddHandler Me.MouseClick, AddressOf ctlInheritedList_MouseClick
                AddHandler Me.KeyDown, AddressOf ctlInheritedList_KeyDown
                Dim imglist As New ImageList()
                ' Image order matters: index 0 is unchecked and index 1 checked, as QueryItemImage
                ' expects. A missing file throws out of this method.
                imglist.Images.Add(Image.FromFile(IO.Path.Combine(Application.StartupPath, "unchecked.png")))
                imglist.Images.Add(Image.FromFile(IO.Path.Combine(Application.StartupPath, "checked.png")))
                Me.SmallImageList = imglist
            End If
        End If
        SetMessage()
    End Sub

    ''' <summary>
    ''' Same as the string overload, but takes an already parsed helper and clears checkarray, so
    ''' checked indices from the previous data are dropped.
    ''' </summary>
    Public Sub SetMessage(ByVal pData As RecordHelper)
        Me.ItemCount = pData.numberOfRecords() - Convert.ToInt32(pData.numberOfRecords() - pData.getField(0, 2))

        If Me.IsLoaded = False Then
            If Me.IscheckBoxVisible Then
                Me.IsLoaded = True

                AddHandler Me.MouseClick, AddressOf ctlInheritedList_MouseClick
                AddHandler Me.KeyDown, AddressOf ctlInheritedList_KeyDown
                Dim imglist As New ImageList()
                imglist.Images.Add(Image.FromFile(IO.Path.Combine(Application.StartupPath, "unchecked.png")))
                imglist.Images.Add(Image.FromFile(IO.Path.Combine(Application.StartupPath, "checked.png")))
                Me.SmallImageList = imglist
            End If
        End If
        checkarray.Clear()
        mobjRecordHelper = pData
        SetMessage()
    End Sub
    ''' <summary>
    ''' Builds a new record array with pData's first data row inserted as the first data row of the
    ''' current data, and returns it without applying it to the list. The count in field 2 of the
    ''' current header is first raised by one in place. Because Array.Copy copies row references,
    ''' the new array shares that header row. Checked indices move down by one to follow the rows
    ''' they marked.
    ''' </summary>
    Public Function AddNewRecord(ByVal pData As RecordHelper) As String()()
        ' Declaring upper bound Length gives Length plus one slots; for 8 records (5 leading, 3
        ' data) the result has 9.
        Dim strNewMessage(RecordHelper.records.Length)() As String
        Try
            If IscheckBoxVisible Then
                For i As Integer = 0 To checkarray.Count - 1
                    checkarray(i) += 1
                Next
            End If

            RecordHelper.records(0)(2) = (Convert.ToInt32(RecordHelper.records(0)(2)) + 1).ToString()
            ' Slots 0 to 4 get the header and column records, slot 5 the new row, and slots 6
            ' onward the old data rows. An exception returns whatever has been filled so far.
            Array.Copy(RecordHelper.records, 0, strNewMessage, 0, 5)
            strNewMessage(5) = pData.getRecord(5)
            Array.Copy(RecordHelper.records, 5, strNewMessage, 6, RecordHelper.records.Length - 5)
            Return strNewMessage
        Catch ex As Exception
            Return strNewMessage
        End Try

    End Function

    Public Overloads Property View As View
        Get
            Return MyBase.View
        End Get
        Set(value As View)
            MyBase.View = value
        End Set
    End Property

    ''' <summary>
    ''' Applies the loaded helper's header; a positive value in field 0 stops here with nothing
    ''' changed. Otherwise it reads the data-row and column counts, settles the totals row and
    ''' rebuilds the columns. It then marks the message as set, so QueryItemText starts answering,
    ''' and sizes the control and columns. Any failure is swallowed and leaves the list as far as it
    ''' got.
    ''' </summary>
    Private Sub SetMessage()
        Try
            If Convert.ToInt16(mobjRecordHelper.getField(0, 0)) > 0 Then Exit Sub

            mintNumberOfRecords = Convert.ToInt32(mobjRecordHelper.getField(0, 2))
            mintNumberOfColumns = Convert.ToInt16(mobjRecordHelper.getField(0, 3))

            ' Field 4 is optional. A blank value is written back as -1, and any negative index
            ' means no totals row. For example, 3 puts the totals at row 3, while blank or -2 give
            ' -1 with totals off.
            If (mobjRecordHelper.getRecord(0).Length > 4) Then
                If mobjRecordHelper.getField(0, 4).Trim() = "" Then
                    mobjRecordHelper.setField(0, 4, "-1")
                End If
                mintRowIndexOfTotals = Convert.ToInt32(mobjRecordHelper.getField(0, 4))
                mblnTotalIncluded = True
                If mintRowIndexOfTotals < 0 Then
                    mintRowIndexOfTotals = -1
                    mblnTotalIncluded = False
                End If
            Else
                mblnTotalIncluded = False
                mintRowIndexOfTotals = -1
            End If

            ' BeginUpdate and SuspendLayout are paired with the Finally block, so drawing and
            ' layout resume even if column building throws.
            Me.SuspendLayout()
            Me.BeginUpdate()
            Try
            Me.Items.Clear()

            FillListViewColumns()

            mblnMessageSet = True

            If mblnAutoAdjustSize = True Then
                SizeToFitGrid()
            End If

            ' Runs regardless of AutoAdjustSize; its own mode setting decides whether widths
            ' change.
            AutoAdjustColumns()

            Finally
            Me.EndUpdate()
            Me.ResumeLayout(True)
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recreates one header per column from records 1 to 4: name, type code, width and position,
    ''' with the position becoming the header's ColumnId. Hidden columns are still added with width
    ''' 0, so header indices stay equal to field indices; export, copy and value lookups rely on
    ''' this. Columns whose Alignment is L align left, and all others align right.
    ''' </summary>
    Private Sub FillListViewColumns()
        Dim lintCounter As Integer
        Dim lobjColumnHeader As MyColumnHeader

        ReDim mobjColumnDetails(mintNumberOfColumns - 1)

        ' Clear removes both columns and items before the rebuild.
        Me.Clear()

        For lintCounter = 0 To mintNumberOfColumns - 1
            mobjColumnDetails(lintCounter) = New ColumnDetail

            mobjColumnDetails(lintCounter).Name = mobjRecordHelper.getField(1, lintCounter)
            mobjColumnDetails(lintCounter).SetType(mobjRecordHelper.getField(2, lintCounter))
            mobjColumnDetails(lintCounter).Length = Convert.ToInt16(mobjRecordHelper.getField(3, lintCounter))
            mobjColumnDetails(lintCounter).Position = Convert.ToInt16(mobjRecordHelper.getField(4, lintCounter))

            If mobjColumnDetails(lintCounter).Visible = "H" Then
                mobjColumnDetails(lintCounter).Length = 0
            End If

            If mobjColumnDetails(lintCounter).Visible <> "H" Then
                If mobjColumnDetails(lintCounter).Alignment = "L" Then
                    lobjColumnHeader = New MyColumnHeader(mobjColumnDetails(lintCounter).Name, mobjColumnDetails(lintCounter).Position)
                    lobjColumnHeader.Width = CInt(Convert.ToInt16(mobjColumnDetails(lintCounter).Length))
                    lobjColumnHeader.TextAlign = HorizontalAlignment.Left
                    Me.Columns.Add(lobjColumnHeader)
                Else
                    lobjColumnHeader = New MyColumnHeader(mobjColumnDetails(lintCounter).Name, mobjColumnDetails(lintCounter).Position)
                    lobjColumnHeader.Width = CInt(Convert.ToInt16(mobjColumnDetails(lintCounter).Length))
                    lobjColumnHeader.TextAlign = HorizontalAlignment.Right
                    Me.Columns.Add(lobjColumnHeader)
                End If
            Else
                lobjColumnHeader = New MyColumnHeader(mobjColumnDetails(lintCounter).Name, mobjColumnDetails(lintCounter).Position)
                lobjColumnHeader.Width = 0
                lobjColumnHeader.TextAlign = HorizontalAlignment.Right
                Me.Columns.Add(lobjColumnHeader)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits a pipe-separated row and adds it only when it has no more fields than there are
    ''' columns. With three columns, A|B|C is added and A|B|C|D is dropped. Errors are ignored.
    ''' </summary>
    Public Sub AddRow(ByVal pstrRowString As String)
        Dim larrRow As String()
        Try
            larrRow = pstrRowString.Split(CType("|", Char))

            If larrRow.Length <= Me.Columns.Count Then
                Me.Items.Add(New ListViewItem(larrRow))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends the data rows of the given helper as regular items, with drawing and layout
    ''' suspended during the fill; passing Nothing uses the control's own helper.
    ''' </summary>
    Public Sub AddListViewRows(ByVal pobjRecordHelper As RecordSplitter.RecordHelper)
        Me.SuspendLayout()
        Me.BeginUpdate()

        ShowListViewColumns(pobjRecordHelper)

        Me.EndUpdate()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Adds one item per data row, taking the last count records, where count is field 2 of the
    ''' header; for 15 records with count 10 that is records 5 to 14. Field 0 becomes the item text
    ''' and the remaining fields become subitems, trimmed at the end. Blank fields are added as
    ''' empty subitems, so subitem positions match column positions.
    ''' </summary>
    Private Sub ShowListViewColumns(Optional ByVal pobjRecordHelper As RecordSplitter.RecordHelper = Nothing)
        Dim lintFieldCounter As Integer
        Dim lintRecordCounter As Integer
        Dim lobjMainRecordHelper As RecordSplitter.RecordHelper

        If pobjRecordHelper Is Nothing Then
            lobjMainRecordHelper = mobjRecordHelper
        Else
            lobjMainRecordHelper = pobjRecordHelper
        End If

        Me.ListViewItemSorter = Nothing

        Try
            If lobjMainRecordHelper Is Nothing = False Then
                ' Rows are added only when the header has at least three fields and its count is a
                ' positive number no larger than the record count; otherwise nothing is added.
                If lobjMainRecordHelper.numberOfRecords() > 0 AndAlso lobjMainRecordHelper.getRecord(0).Length > 2 _
                    AndAlso lobjMainRecordHelper.getField(0, 2).Trim().Length > 0 _
                    AndAlso lobjMainRecordHelper.getField(0, 2).Trim() > 0 _
                    AndAlso lobjMainRecordHelper.numberOfRecords() >= lobjMainRecordHelper.getField(0, 2) Then

                    For lintRecordCounter = Convert.ToInt32(lobjMainRecordHelper.numberOfRecords() - lobjMainRecordHelper.getField(0, 2)) To lobjMainRecordHelper.numberOfRecords() - 1
                        If lobjMainRecordHelper.getRecord(lintRecordCounter).Length > 0 Then
                            Me.Items.Add(lobjMainRecordHelper.getField(lintRecordCounter, 0).TrimEnd())
                        End If

                        If mintNumberOfColumns <= Me.Columns.Count Then
                            For lintFieldCounter = 1 To mintNumberOfColumns - 1
                                If lobjMainRecordHelper.getField(lintRecordCounter, lintFieldCounter).Trim().Length > 0 Then
                                    Me.Items(Me.Items.Count - 1).SubItems.Add(lobjMainRecordHelper.getField(lintRecordCounter, lintFieldCounter).TrimEnd())
                                Else
                                    Me.Items(Me.Items.Count - 1).SubItems.Add("")
                                End If
                                ' In the totals row each non-empty cell is made bold; per-subitem
                                ' fonts only show once UseItemStyleForSubItems is False.
                                If mblnTotalIncluded = True _
                            AndAlso Me.Items.Count - 1 = mintRowIndexOfTotals _
                            AndAlso Me.Items(Me.Items.Count - 1).SubItems(lintFieldCounter).Text <> "" Then
                                    Me.Items(Me.Items.Count - 1).UseItemStyleForSubItems = False
                                    Me.Items(Me.Items.Count - 1).SubItems(lintFieldCounter).Font = New Font(Me.Items(Me.Items.Count - 1).SubItems(lintFieldCounter).Font, FontStyle.Bold)
                                End If

                            Next lintFieldCounter
                        End If
                    Next lintRecordCounter
                End If
            End If
        Catch ex As Exception
        End Try

        ' Color rules run even when no rows were added.
        Me.ApplyColorToListView()
    End Sub

    ''' <summary>
    ''' Reads the column names from the raw text rather than from the headers: the second ~ segment,
    ''' split on |. Returns Nothing when there is no data or fewer than two segments.
    ''' </summary>
    Public Function GetColumnHeaders() As String()
        Dim strArray() As String
        Dim larrData() As String
        Dim strActualData As String

        If mobjRecordHelper Is Nothing = False Then
            strActualData = mobjRecordHelper.GetActualData()
            larrData = strActualData.Split(CType("~", Char))

            If larrData Is Nothing = False AndAlso larrData.Length > 1 Then
                strArray = larrData(1).Split(CType("|", Char))
                GetColumnHeaders = strArray
            Else
                GetColumnHeaders = Nothing
            End If
        Else
            GetColumnHeaders = Nothing
        End If
    End Function

    ''' <summary>
    ''' Rejoins the four ~ segments after the first, the column descriptions, into one ~ separated
    ''' string. With fewer than five segments the index error reaches the caller.
    ''' </summary>
    Public Function GetHeaderString() As String
        Dim larrData() As String
        Dim strActualData As String
        Dim lsb As New StringBuilder()

        If mobjRecordHelper Is Nothing = False Then
            strActualData = mobjRecordHelper.GetActualData()
            larrData = strActualData.Split(CType("~", Char))
            lsb.Append(larrData(1))
            lsb.Append("~")
            lsb.Append(larrData(2))
            lsb.Append("~")
            lsb.Append(larrData(3))
            lsb.Append("~")
            lsb.Append(larrData(4))
            GetHeaderString = lsb.ToString
        Else
            GetHeaderString = Nothing
        End If
    End Function


    Private Function SumColumnWidths() As Integer
        Dim lintCounter As Integer
        Dim lintWidth As Integer

        lintWidth = 0

        For lintCounter = 0 To Me.Columns.Count - 1
            lintWidth = lintWidth + Me.Columns(lintCounter).Width
        Next

        Return lintWidth
    End Function

    ''' <summary>
    ''' Resizes the control to fit all rows. Width is the column sum plus 20 pixels; height is one
    ''' row height per item, plus one more row and 10 pixels. For 10 rows of 17 pixels that is
    ''' 10*17+17+10 = 197. With no items nothing changes.
    ''' </summary>
    Public Sub SizeToFitGrid()
        Dim lobjItemRectangle As Rectangle

        Try
            If Me.Items.Count > 0 Then
                lobjItemRectangle = Me.Items(0).GetBounds(ItemBoundsPortion.Entire)
                lobjItemRectangle.Width = SumColumnWidths() + 20 'Alloc 20 Pixels for the scrollbar
                lobjItemRectangle.Height = Me.Items.Count * lobjItemRectangle.Height + lobjItemRectangle.Height + 10

                Me.SetBounds(Me.Bounds.X, Me.Bounds.Y, lobjItemRectangle.Width, lobjItemRectangle.Height)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the AutoAdjust mode to every column except the first. Mode 1 sets width -2 and mode
    ''' 2 width -1, the ListView values for sizing to the header and to the content. Mode 3 sizes to
    ''' content, then widens any column narrower than its configured length back to that length, and
    ''' keeps zero-length hidden columns at 0. For example, content width 40 with length 60 ends at
    ''' 60.
    ''' </summary>
    Private Sub AutoAdjustColumns()
        Dim lintColumnIndexPosition As Integer

        If mintAutoAdjust = 0 Then Exit Sub

        If mintAutoAdjust = 3 Then
            For lintColumnIndexPosition = 1 To Me.Columns.Count - 1
                Me.Columns(lintColumnIndexPosition).Width = -1
            Next

            For lintColumnIndexPosition = 1 To Me.Columns.Count - 1
                If mobjColumnDetails(lintColumnIndexPosition).Length <> 0 Then
                    If Me.Columns(lintColumnIndexPosition).Width < mobjColumnDetails(lintColumnIndexPosition).Length Then
                        Me.Columns(lintColumnIndexPosition).Width = mobjColumnDetails(lintColumnIndexPosition).Length
                    End If
                Else
                    Me.Columns(lintColumnIndexPosition).Width = 0
                End If
            Next
        ElseIf mintAutoAdjust = 1 Then
            For lintColumnIndexPosition = 1 To Me.Columns.Count - 1
                Me.Columns(lintColumnIndexPosition).Width = -2
            Next
        ElseIf mintAutoAdjust = 2 Then
            For lintColumnIndexPosition = 1 To Me.Columns.Count - 1
                Me.Columns(lintColumnIndexPosition).Width = -1
            Next
        End If
    End Sub

    Private Sub InheritedList_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BindingContextChanged

    End Sub

    ''' <summary>
    ''' Builds a sorter for the clicked column. Clicking the same column twice in a row sets
    ''' AltSort, and the reset to -1 makes a third click sort the normal way again. The column's
    ''' type code picks numeric (N) or date (D) comparison; any other code sorts as text. The totals
    ''' options are passed on so that row stays last.
    ''' </summary>
    Private Sub InheritedList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick
        Try
            'Set it every time, in case a new record is been added or deleted,
            ' then the index will reset
            mobjMySortClass = New SortClass()
            mobjMySortClass.column = e.Column
            mobjMySortClass.TotalIncluded = mblnTotalIncluded
            mobjMySortClass.RowIndexOfTotals = mintRowIndexOfTotals

            If mintPrevSelectedCol = e.Column Then
                mobjMySortClass.AltSort = True
                mintPrevSelectedCol = -1
            Else
                mintPrevSelectedCol = e.Column
            End If

            If mobjColumnDetails Is Nothing = False Then
                Select Case mobjColumnDetails(e.Column).DataType
                    Case "N"
                        mobjMySortClass.Numeric = True

                    Case "A"
                    ' DO NOtHING
                    Case "D"
                        mobjMySortClass.Dates = True
                End Select
            End If

            Me.ListViewItemSorter = mobjMySortClass

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the totals row from being checked. When MultiSelect is off and checkboxes show, it
    ''' unchecks every other row, so at most one row stays checked.
    ''' </summary>
    Private Sub InheritedList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Me.ItemCheck
        Dim lobjListViewItem As ListViewItem

        If mblnTotalIncluded = True Then
            If e.Index = mintRowIndexOfTotals Then
                e.NewValue = CheckState.Unchecked
            End If
        End If

        If Me.MultiSelect = False AndAlso Me.CheckBoxes = True AndAlso Me.Items.Count > 0 Then
            For Each lobjListViewItem In Me.Items
                If e.Index <> lobjListViewItem.Index Then
                    lobjListViewItem.Checked = False
                End If
            Next
        End If
    End Sub

#Region "Shortcut menu"

    ''' <summary>
    ''' Saves column settings through a hidden frmScreenFields. A GetColumnProperties handler may
    ''' supply the column collection to save; the result is then parsed and field 1 of its header is
    ''' shown. Without a supplied collection, the control's own columns are saved and the raw result
    ''' is shown. A non-empty result raises ColumnResizePositionComplete.
    ''' </summary>
    Private Sub mntSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSaveSettings.Click
        Dim lobjScreenField As frmScreenFields
        Dim lstrPersistInfo As String
        Dim lobjColHeaderColl As ListView.ColumnHeaderCollection = Nothing
        Dim lobjRecordHelper As RecordHelper

        lobjScreenField = New frmScreenFields
        lobjScreenField.Visible = False
        lobjScreenField.ScreenId = mstrScreenId
        lobjScreenField.DataForStocks = mobjGetDataForStocks
        lobjScreenField.SetLocalDatabaseConnections(mobjSQLLiteScreensCon, mobjSQLLiteUserScreenFieldsCon)
        lobjScreenField.FetchNSaveToLDB = mblnFetchNSaveToLDB
        lobjScreenField.Visible = False

        ' The user id is passed when there is no data-source instance or when the id is positive.
        If mobjGetDataForStocks Is Nothing = True Or mlngUserId > 0 Then
            lobjScreenField.UserId = mlngUserId
        End If

        RaiseEvent GetColumnProperties(lobjColHeaderColl)

        If lobjColHeaderColl Is Nothing = False Then
            lstrPersistInfo = lobjScreenField.PersistInformation(lobjColHeaderColl)
            lobjRecordHelper = New RecordHelper(lstrPersistInfo)
            MessageBox.Show(lobjRecordHelper.getField(0, 1), MY_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            lstrPersistInfo = lobjScreenField.PersistInformation(Me.Columns)
            MessageBox.Show(lstrPersistInfo, "Columns Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        lobjScreenField = Nothing

        If lstrPersistInfo = "" = False Or lstrPersistInfo = "NULL" Then
            RaiseEvent ColumnResizePositionComplete()
        End If
    End Sub

    ''' <summary>
    ''' Opens the column chooser modally with the parent container hidden. The Finally block makes
    ''' the parent visible again and disposes the form even if the dialog throws. The net position
    ''' screen also gets the current columns.
    ''' </summary>
    Private Sub mntSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSelectColumns.Click
        Dim lobjScreenField As frmScreenFields

        lobjScreenField = New frmScreenFields
        lobjScreenField.ScreenId = mstrScreenId
        lobjScreenField.DataForStocks = mobjGetDataForStocks

        If mobjGetDataForStocks Is Nothing = True Or mlngUserId > 0 Then
            lobjScreenField.UserId = mlngUserId
        End If
        lobjScreenField.FetchNSaveToLDB = mblnFetchNSaveToLDB
        Me.Parent.Visible = False
        Try

        If mstrScreenId = ScreenConstants.SCREEN_LIST_NETPOSITION Then
            lobjScreenField.ColumnsForNetPosition = Me.Columns
        End If

        lobjScreenField.ShowDialog(Me)
        Finally
        Me.Parent.Visible = True
        lobjScreenField.Dispose()
        End Try

        RaiseEvent ColumnResizePositionComplete()
    End Sub

    ''' <summary>
    ''' Checks every row; does nothing on an empty list. With MultiSelect off, ItemCheck unchecks
    ''' the others as each row is checked, so only the last stays checked.
    ''' </summary>
    Private Sub mntSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSelectAll.Click
        Dim lobjListViewItem As ListViewItem

        If Me.Items.Count > 0 Then
            For Each lobjListViewItem In Me.Items
                lobjListViewItem.Checked = True
            Next
        End If
    End Sub

    Private Sub mntDeSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntDeSelectAll.Click
        Dim lobjListViewItem As ListViewItem

        If Me.Items.Count > 0 Then
            For Each lobjListViewItem In Me.Items
                lobjListViewItem.Checked = False
            Next
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the context menu each time it opens. Visibility is first set from DisableRightClick
    ''' alone, and the method stops there if that is set. Otherwise the settings, column, width and
    ''' export items follow their Show properties. Select All and Deselect All appear only with
    ''' checkboxes, MultiSelect and at least one row. Finally, the items are re-added in a fixed
    ''' order.
    ''' </summary>
    Private Sub cmPersistInfo_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPersistInfo.Opening

        If mblnismerge = True Then Exit Sub

        Dim lblnDisable As Boolean

        lblnDisable = mblnDisableRightClick

        mntSaveSettings.Visible = Not lblnDisable
        mntSelectColumns.Visible = Not lblnDisable
        mntGetColumnsWidth.Visible = Not lblnDisable
        mntSaveSettings.Visible = Not lblnDisable
        mntSaveToTextFile.Visible = Not lblnDisable
        mntMenuItemSeperator1.Visible = Not lblnDisable
        mntSelectAll.Visible = Not lblnDisable
        mntDeSelectAll.Visible = Not lblnDisable
        mntMenuItemSeperator2.Visible = False
        mntToggleCheckBox.Visible = False

        If lblnDisable = True Then
            Exit Sub
        End If

        ' Saving or choosing columns needs at least one column.
        If Me.Columns.Count > 0 Then
            mntSaveSettings.Enabled = True
            mntSelectColumns.Enabled = True
        Else
            mntSaveSettings.Enabled = False
            mntSelectColumns.Enabled = False
        End If

        mntSaveSettings.Visible = mblnSaveSettings
        mntSelectColumns.Visible = mblnSelectColumns
        mntGetColumnsWidth.Visible = mblnGetColumnsWidth
        mntSaveSettings.Visible = mblnSaveSettings
        mntSaveToTextFile.Visible = mblnSaveToTextFile
        mntCopy.Visible = True

        Dim blnShowSelectAll As Boolean = False

        If Me.CheckBoxes = False Then
            blnShowSelectAll = False
        Else
            If Me.CheckBoxes = True AndAlso Me.MultiSelect = True AndAlso Me.Items.Count > 0 Then
                blnShowSelectAll = True
            End If
        End If

        mntMenuItemSeperator1.Visible = blnShowSelectAll
        mntSelectAll.Visible = blnShowSelectAll
        mntDeSelectAll.Visible = blnShowSelectAll
        cmPersistInfo.Items.Clear()
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripMenuItem() {mntCopy, mntSaveSettings, mntSelectColumns, mntGetColumnsWidth, mntSaveToTextFile})
        cmPersistInfo.Items.Add(Me.mntMenuItemSeperator1)
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripMenuItem() {mntSelectAll, mntDeSelectAll})
        cmPersistInfo.Items.Add(Me.mntMenuItemSeperator2)
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripMenuItem() {mntToggleCheckBox})

        If Me.CheckBoxes = True Then
            Me.mntToggleCheckBox.Text = "Hide CheckBoxes"
        Else
            Me.mntToggleCheckBox.Text = "Show CheckBoxes"
        End If

        'Merge Menu items of other controls, hosted by the "Form", on which "listview" has been place.
        If Me.FindForm() Is Nothing = False AndAlso Me.ContextMenuStrip IsNot Nothing _
        AndAlso Me.FindForm().ContextMenuStrip IsNot Nothing AndAlso Me.FindForm().ContextMenuStrip.Items.Count > 0 Then
            ' Merging happens only once: the flag set below makes later openings skip this whole
            ' method, and a separator is added on each side of the merged items.
            Dim myStrip As New ToolStripSeparator()
            Me.cmPersistInfo.Items.Add(myStrip)
            cmPersistInfo.AllowMerge = True
            ToolStripManager.Merge(Me.FindForm.ContextMenuStrip, cmPersistInfo)
            mblnismerge = True
            Me.cmPersistInfo.Items.Add(New ToolStripSeparator())

        End If
        ' Assigning the strip here also satisfies the ContextMenuStrip check for merging on the
        ' next opening.
        Me.ContextMenuStrip = cmPersistInfo
    End Sub

    ''' <summary>
    ''' Copies the first selected row to the clipboard as the values of its visible columns, each
    ''' followed by a comma; values A and B give A,B,. With no selection an empty string is copied;
    ''' with no items nothing happens.
    ''' </summary>
    Private Sub copySelitemsToClipboard()
        Dim lintColumnIndexPosition As Integer
        Dim strSelItems As System.Text.StringBuilder

        Try
            If Me.ItemCount > 0 Then
                strSelItems = New System.Text.StringBuilder
                If Me.SelectedItems.Count > 0 Then
                    'Select only one item without checkboxes or with checkboxes
                    'and one of them selected

                    For lintColumnIndexPosition = 0 To Me.Columns.Count - 1
                        If Me.Columns(lintColumnIndexPosition).Width > 0 Then
                            ' The row is read from the record data at selected index plus 5, the
                            ' first data record; columns at width 0 are skipped.
                            strSelItems.Append(Me.RecordHelper.records(Me.SelectedIndices(0) + 5)(lintColumnIndexPosition) & ",")
                        End If
                    Next
                End If

                Clipboard.SetDataObject(strSelItems.ToString(), True)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exports the data to a file chosen by the user. The name defaults to the top-level window's
    ''' title and the folder to the startup path; cancelling ends the method. The header line lists
    ''' visible column titles, and each data record from 5 onward becomes one line of its visible
    ''' fields. The checkbox column 0 is left out unless SaveCheckBoxColumn is set or checkboxes are
    ''' off.
    ''' </summary>
    Sub SaveToTextFile(Optional ByVal pblnSkipHeader As Boolean = False)
        RaiseEvent RefreshListView()
        Dim lobjFileStr As System.IO.StreamWriter = Nothing
        Dim lobjColumnHeader As ColumnHeader

        Dim lobjSaveFileDialog As New SaveFileDialog
        Dim lstrHeader As New System.Text.StringBuilder
        Dim llngRowCnt As Integer
        Dim lintColumnIndexPosition As Integer

        Try
            Try
                lobjSaveFileDialog.FileName = Me.TopLevelControl.Text
            Catch ex As Exception
            End Try
            lobjSaveFileDialog.AddExtension = True
            lobjSaveFileDialog.DefaultExt = "*.csv"
            lobjSaveFileDialog.Filter = "Comma Seperated File (*.csv)|*.csv|Text files (*.txt)|*.txt|All files (*.*)|*.*"
            lobjSaveFileDialog.InitialDirectory = Application.StartupPath

            If lobjSaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Catch ex As Exception
        End Try

        Try
            If lobjSaveFileDialog.CheckPathExists = True Then
                If lobjSaveFileDialog.CheckFileExists = True Then
                End If

                Me.Cursor = Cursors.WaitCursor

                Dim lstrFileName As String = lobjSaveFileDialog.FileName

                ' False overwrites any existing file at that path.
                lobjFileStr = New System.IO.StreamWriter(lstrFileName, False)

                If pblnSkipHeader = False Then
                    For Each lobjColumnHeader In Me.Columns
                        If lobjColumnHeader.Width > 0 Then
                            If lstrHeader.Length > 0 Then
                                lstrHeader.Append(",")
                            End If
                            If Me.CheckBoxes = False OrElse mblnSaveCheckBoxColumn OrElse lobjColumnHeader.Index <> 0 Then
                                lstrHeader.Append(lobjColumnHeader.Text)
                            End If
                        End If
                    Next lobjColumnHeader

                    lobjFileStr.WriteLine(lstrHeader.ToString)
                End If

                ' The same builder is reused for each data line and cleared after every write.
                lstrHeader.Remove(0, lstrHeader.Length)

                ' Rows come from the record data rather than the displayed items, so they are
                ' written in record order.
                For llngRowCnt = 5 To mobjRecordHelper.numberOfRecords - 1
                    For lintColumnIndexPosition = 0 To Me.Columns.Count - 1
                        If Me.Columns(lintColumnIndexPosition).Width > 0 Then
                            If lintColumnIndexPosition = 0 AndAlso Me.CheckBoxes Then
                                If mblnSaveCheckBoxColumn = False Then
                                    Continue For
                                End If
                            End If
                            If lstrHeader.Length > 0 Then lstrHeader.Append(",")
                            ' Commas are stripped from values so they cannot split a field;
                            ' 1,250.50 is written as 1250.50.
                            lstrHeader.Append(Replace(mobjRecordHelper.getField(llngRowCnt, lintColumnIndexPosition), ",", ""))
                        End If
                    Next
                    lobjFileStr.WriteLine(lstrHeader.ToString)
                    lstrHeader.Remove(0, lstrHeader.Length)
                Next

                lstrHeader = Nothing
                lobjFileStr.Flush()
                lobjFileStr.Close()
                lobjFileStr = Nothing

                Me.Cursor = Cursors.Default

                MessageBox.Show("Data Successfully stored to " & lstrFileName, MY_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Cursor = Cursors.WaitCursor

                ' The last three characters of the name pick the viewer, ignoring case: for
                ' report.CSV, Mid from position 8 of 10 gives CSV.
                If Mid(lstrFileName, lstrFileName.Length - 2, 3).ToUpper() = "csv".ToUpper Then
                    Try
                        ' If starting Excel throws, the file opens in Notepad instead; any
                        ' extension other than csv or txt opens nothing.
                        Shell("Excel """ & lstrFileName & """", AppWinStyle.MinimizedFocus)
                    Catch ex As Exception
                        Shell("Notepad """ & lstrFileName & """", AppWinStyle.NormalFocus) ' start notepad to see results
                    End Try
                ElseIf Mid(lstrFileName, lstrFileName.Length - 2, 3).ToUpper() = "txt".ToUpper Then
                    Shell("Notepad """ & lstrFileName & """", AppWinStyle.NormalFocus) ' start notepad to see results
                End If

                Me.Cursor = Cursors.Default
            End If

        Catch Ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Some Error Occured While Saving the File " & vbCrLf & Ex.Message, MY_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            If lobjFileStr Is Nothing = False Then
                lobjFileStr.Close()
            End If
        End Try
    End Sub

    Private Sub mntSaveToTextFile_Click(sender As Object, e As EventArgs) Handles mntSaveToTextFile.Click
        SaveToTextFile()
    End Sub


    Private Sub mntCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCopy.Click
        copySelitemsToClipboard()
    End Sub


    ''' <summary>
    ''' Lists each column as Title = width, with hidden columns showing 0.
    ''' </summary>
    Private Sub mntGetColumnsWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntGetColumnsWidth.Click
        Dim lsblist As New System.Text.StringBuilder()

        For Each lobjColumnHeader As ColumnHeader In Me.Columns
            lsblist.AppendLine(lobjColumnHeader.Text & " = " & lobjColumnHeader.Width)
        Next
        MessageBox.Show(lsblist.ToString(), MY_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

    ''' <summary>
    ''' Cancels every label edit, keeping item text read-only.
    ''' </summary>
    Private Sub InheritedList_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles Me.BeforeLabelEdit

        e.CancelEdit = True

    End Sub

    ''' <summary>
    ''' Applies colors and a font to every subitem of one row. An empty back or fore color and a
    ''' Nothing font are skipped; comparing a Color with Nothing tests it against the empty Color.
    ''' Errors are swallowed.
    ''' </summary>
    Sub CustomizeInheritedListRow(ByVal rowNum As Integer, ByVal pobjBackColor As Color, ByVal pobjForeColor As Color, ByVal pobjFont As Font)
        Dim lintFieldCounter As Integer = 0
        Try
            If rowNum <= Me.Items.Count Then
                While (lintFieldCounter < Me.Items(rowNum).SubItems.Count)
                    If pobjBackColor.Equals(Nothing) = False Then
                        Me.Items(rowNum).SubItems(lintFieldCounter).BackColor = pobjBackColor
                    End If
                    If pobjForeColor.IsEmpty = False Then
                        Me.Items(rowNum).SubItems(lintFieldCounter).ForeColor = pobjForeColor
                    End If
                    If Not (pobjFont Is Nothing) Then
                        Me.Items(rowNum).SubItems(lintFieldCounter).Font = pobjFont
                    End If
                    lintFieldCounter = lintFieldCounter + 1
                End While
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Colors only odd-numbered rows, giving alternating stripes; even rows keep their color. The
    ''' Interlocked call only advances the counter, and its Min result is discarded.
    ''' </summary>
    Sub setRowColor(ByVal rowNum As Integer, ByVal colr As Color)
        Dim lintFieldCounter As Integer = 0

        While (lintFieldCounter < Me.Items(rowNum).SubItems.Count)
            If ((rowNum Mod 2) <> 0) Then
                Me.Items(rowNum).SubItems(lintFieldCounter).BackColor = colr
            End If
            System.Math.Min(System.Threading.Interlocked.Increment(lintFieldCounter), lintFieldCounter - 1)
        End While
    End Sub

    ''' <summary>
    ''' Sets one cell's colors: odd rows get colr and even rows a fixed background. Column 0 then
    ''' gets its own fixed fore and back colors, overriding that; other columns get a fixed text
    ''' color.
    ''' </summary>
    Sub setColColor(ByVal rowNum As Integer, ByVal colNum As Integer, ByVal colr As Color)

        If ((rowNum Mod 2) <> 0) Then
            Me.Items(rowNum).SubItems(colNum).BackColor = colr
        Else
            Me.Items(rowNum).SubItems(colNum).BackColor = Color.FromArgb(248, 248, 248)
        End If
        If (colNum = 0) Then
            Me.Items(rowNum).SubItems(colNum).ForeColor = Color.FromArgb(128, 0, 64)
            Me.Items(rowNum).SubItems(colNum).BackColor = Color.FromArgb(197, 197, 182)
        Else
            Me.Items(rowNum).SubItems(colNum).ForeColor = Color.FromArgb(20, 20, 20)
        End If
    End Sub

    ''' <summary>
    ''' Highlights one cell with colr behind a fixed text color.
    ''' </summary>
    Sub setColColorHL(ByVal rowNum As Integer, ByVal colNum As Integer, ByVal colr As Color)
        Me.Items(rowNum).SubItems(colNum).BackColor = colr
        Me.Items(rowNum).SubItems(colNum).ForeColor = Color.FromArgb(255, 255, 255)
    End Sub

    ''' <summary>
    ''' Returns the record value under the named column for the single selected row, read from
    ''' record selected index plus 5. Returns Nothing when there is not exactly one selection, no
    ''' column matches, the name is Nothing, or an error occurs. Both loops search the same way; the
    ''' first applies only with checkboxes shown.
    ''' </summary>
    Public Function GetSelectedValue(ByVal pstrColumnHeader As String) As String

        Try
            If pstrColumnHeader Is Nothing = False Then
                If Me.CheckBoxes = True AndAlso Me.SelectedIndices.Count = 1 Then
                    For Each lobjColumn As ColumnHeader In Me.Columns
                        ' Titles are compared after trimming and upper-casing, so " price "
                        ' matches "Price".
                        If lobjColumn.Text.Trim().ToUpper() = pstrColumnHeader.Trim().ToUpper() Then
                            Return RecordHelper.records(Me.SelectedIndices(0) + 5)(lobjColumn.Index)
                        End If
                    Next
                End If

                If Me.SelectedItems.Count = 1 Then
                    For Each lobjColumn As ColumnHeader In Me.Columns
                        If lobjColumn.Text.Trim().ToUpper() = pstrColumnHeader.Trim().ToUpper() Then
                            Return RecordHelper.records(Me.SelectedIndices(0) + 5)(lobjColumn.Index)
                        End If
                    Next
                End If
            End If

            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetColumnIndexForMultinames(ByVal pstrColumnHeader As String, ByVal pstrAlternateNM As String) As Integer
        Try
            ' -999 means not found, also when an exception occurs, such as one from a Nothing
            ' argument.
            Dim lintIndex As Integer = -999

            ' The first column matching either name wins.
            For Each lobjColumn As ColumnHeader In Me.Columns
                If lobjColumn.Text.Trim().ToUpper() = pstrColumnHeader.Trim().ToUpper() OrElse lobjColumn.Text.Trim().ToUpper() = pstrAlternateNM.Trim().ToUpper() Then
                    lintIndex = lobjColumn.Index
                    Exit For
                End If
            Next
            Return lintIndex
        Catch ex As Exception
            Return -999
        End Try
    End Function


    ''' <summary>
    ''' Finds a column index by title, ignoring case and surrounding spaces; -999 means no match.
    ''' </summary>
    Public Function GetColumnIndex(ByVal pstrColumnHeader As String) As Integer
        Try
            Dim lintIndex As Integer = -999

            For Each lobjColumn As ColumnHeader In Me.Columns
                If lobjColumn.Text.Trim().ToUpper() = pstrColumnHeader.Trim().ToUpper() Then
                    lintIndex = lobjColumn.Index
                    Exit For
                End If
            Next
            Return lintIndex
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the named column's value for every row, not only the selected ones: for ItemCount 3,
    ''' the fields of records 5, 6 and 7. The array always has ItemCount slots (empty for 0), left
    ''' Nothing when the name is Nothing or matches no column. An error returns Nothing.
    ''' </summary>
    Public Function GetAllTheSelectedValues(ByVal pstrColumnHeader As String) As String()

        Dim larrSelectedValues(ItemCount - 1) As String
        Dim lintColIndex As Integer = -999

        Try
            If pstrColumnHeader Is Nothing = False Then
                For Each lobjColumn As ColumnHeader In Me.Columns
                    If lobjColumn.Text.Trim().ToUpper() = pstrColumnHeader.Trim().ToUpper() Then
                        lintColIndex = lobjColumn.Index
                        Exit For
                    End If
                Next

                If lintColIndex <> -999 Then
                    Dim lintRecordIndex As Integer
                    For lintRecordIndex = 0 To ItemCount - 1
                        larrSelectedValues(lintRecordIndex) = mobjRecordHelper.getField(lintRecordIndex + 5, lintColIndex)
                    Next
                End If
            End If

            Return larrSelectedValues
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Color functionality"

    ''' <summary>
    ''' Shared by all lists and assigned through ListColorController; each list looks up its rules
    ''' by the name of its form.
    ''' </summary>
    Shared _ListColorController As MyColorConfiguration.ColorController
    Shared Property ListColorController() As MyColorConfiguration.ColorController
        Get
            Return _ListColorController
        End Get
        Set(ByVal value As MyColorConfiguration.ColorController)
            _ListColorController = value
        End Set
    End Property

    ''' <summary>
    ''' Applies the color rules stored for the containing form, to every row or, when pintRowNum is
    ''' given, to that row only. Rules are ordered by Priority: each goes into the slot of its
    ''' number if that slot exists and is free, and the rest fill empty slots from 1 up. The array
    ''' is then reversed, so lower numbers apply last and win. For priorities 0, 2, 2 the array has
    ''' five slots, the second 2 lands in slot 1, and the order applied is 2, second 2, 0.
    ''' </summary>
    Public Sub ApplyColorToListView(Optional ByVal pintRowNum As Int16 = -1)

        Dim lintColumnIndexPosition As Integer
        Dim lintRowCounter As Integer
        Dim lobjColorInfoCollection As ColorInfoCollection

        If (Not USE_COLORS) Then
            Return
        End If

        Dim lobjQueue As Queue = Nothing

        Try
            ' The container must be a Form; any other container throws, and the whole pass is
            ' skipped.
            Dim strFormNm As String = CType(Me.GetContainerControl(), Form).Name

            ' A form named frmOrdTrdSummary uses the rules stored for frmListOrders.
            If strFormNm = "frmOrdTrdSummary" Then
                strFormNm = "frmListOrders"
            End If
            If ListColorController IsNot Nothing Then lobjColorInfoCollection = ListColorController.ColorInfoCollection(strFormNm)

            If Not (lobjColorInfoCollection Is Nothing) AndAlso (lobjColorInfoCollection.Count > 0) Then
                Dim lintLength As Integer
                Dim larrColorObject() As ColorInfo
                Dim lobjItem As ColorInfo
                Dim lintCounter As Integer

                lintLength = lobjColorInfoCollection.Count
                ReDim larrColorObject(lintLength + 1)

                For Each lobjItem In lobjColorInfoCollection
                    ' Priorities outside 0 to count plus 1, or ones that share an already taken
                    ' slot, are queued in arrival order.
                    If lobjItem.Priority >= 0 AndAlso lobjItem.Priority < larrColorObject.Length AndAlso larrColorObject(lobjItem.Priority) Is Nothing Then
                        larrColorObject(lobjItem.Priority) = lobjItem
                    Else
                        If lobjQueue Is Nothing Then lobjQueue = New Queue
                        lobjQueue.Enqueue(lobjItem)
                    End If
                Next

                If Not lobjQueue Is Nothing Then
                    ' Queued rules fill the first empty slots from 1 up; slot 0 is left for a rule
                    ' with priority 0.
                    For lintCounter = 1 To lintLength + 1
                        If larrColorObject(lintCounter) Is Nothing AndAlso lobjQueue.Count > 0 Then larrColorObject(lintCounter) = lobjQueue.Dequeue()
                    Next
                End If

                Array.Reverse(larrColorObject)

                For Each lobjItem In larrColorObject
                    If Not (lobjItem Is Nothing) Then
                        ' The rule names its column either by ColumnId or by title; a result of -1
                        ' skips the rule.
                        lintColumnIndexPosition = GetColumnIndex(lobjItem.ColumnIdentifier, lobjItem.ColumnId)

                        If lintColumnIndexPosition >= 0 Then
                            If pintRowNum = -1 Then
                                ' With a totals row, the loop stops one short of the stored count,
                                ' leaving the last row out, and colors whole items. A rule font
                                ' here goes to MyBase.Font, which bypasses this class's Font
                                ' setter and changes the whole control.
                                If (mblnTotalIncluded = True) Then
                                    For lintRowCounter = 0 To mintNumberOfRecords - 2
                                        If CompareValues(lobjItem.ComparisonCondition, Me.Items(lintRowCounter).SubItems(lintColumnIndexPosition).Text.ToString, lobjItem.CompareValue) = True Then
                                            Try
                                                If lobjItem.BackColor.Equals(Nothing) = False Then
                                                    Me.Items(lintRowCounter).BackColor = lobjItem.BackColor
                                                End If
                                                If lobjItem.ForeColor.IsEmpty = False Then
                                                    Me.Items(lintRowCounter).ForeColor = lobjItem.ForeColor
                                                End If
                                                If (Not lobjItem.Font Is Nothing) Then
                                                    MyBase.Font = lobjItem.Font
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                Else
                                    ' Without totals, every counted row is styled cell by cell
                                    ' through CustomizeInheritedListRow.
                                    For lintRowCounter = 0 To mintNumberOfRecords - 1
                                        If CompareValues(lobjItem.ComparisonCondition, Me.Items(lintRowCounter).SubItems(lintColumnIndexPosition).Text.ToString, lobjItem.CompareValue) = True Then
                                            CustomizeInheritedListRow(lintRowCounter, lobjItem.BackColor, lobjItem.ForeColor, lobjItem.Font)
                                        End If
                                    Next
                                End If
                            Else
                                ' Single-row mode colors the whole item without the totals check;
                                ' a row index past the items throws and stops the pass.
                                If CompareValues(lobjItem.ComparisonCondition, Me.Items(pintRowNum).SubItems(lintColumnIndexPosition).Text.ToString, lobjItem.CompareValue) = True Then
                                    Try
                                        If lobjItem.BackColor.Equals(Nothing) = False Then
                                            Me.Items(pintRowNum).BackColor = lobjItem.BackColor
                                        End If
                                        If lobjItem.ForeColor.IsEmpty = False Then
                                            Me.Items(pintRowNum).ForeColor = lobjItem.ForeColor
                                        End If
                                        If (Not lobjItem.Font Is Nothing) Then
                                            MyBase.Font = lobjItem.Font
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                Next lobjItem
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of the first column whose ColumnId equals the identifier as a number, or
    ''' whose title matches ignoring case and spaces. It returns -1 when none matches, unlike the
    ''' -999 of the public overload. The id search requires every column to be a MyColumnHeader.
    ''' </summary>
    Private Function GetColumnIndex(ByVal pstrColumnIdentifier As String, ByVal pblnIsColumnId As Boolean) As Integer
        Dim lintCounter As Integer

        If pblnIsColumnId = True Then
            For lintCounter = 0 To Me.Columns.Count - 1
                ' An identifier that is not a 16-bit number throws from Convert.ToInt16; the
                ' caller's Catch then ends the coloring pass.
                If (CType(Me.Columns(lintCounter), MyColumnHeader)).ColumnId = Convert.ToInt16(pstrColumnIdentifier) Then
                    Return Me.Columns(lintCounter).Index
                End If
            Next
        Else
            For lintCounter = 0 To Me.Columns.Count - 1
                If Me.Columns(lintCounter).Text.Trim().ToUpper() = pstrColumnIdentifier.Trim().ToUpper() Then
                    Return Me.Columns(lintCounter).Index
                End If
            Next
        End If

        Return -1
    End Function

    ''' <summary>
    ''' For "=", two non-numeric values match ignoring case and surrounding spaces. If either value
    ''' is numeric the raw strings must be identical, so "5" and "5.0" differ. The other operators
    ''' treat a blank left side as 0 and parse both sides as Double, so "1.5" compares as a
    ''' number. Unknown operators give False.
    ''' </summary>
    Private Function CompareValues(ByVal pstrCompareCondition As String, ByVal pstrLHSValue As String, ByVal pstrRHSValue As String) As Boolean
        Select Case pstrCompareCondition
            Case "="
                If Not IsNumeric(pstrLHSValue) AndAlso Not IsNumeric(pstrRHSValue) Then
                    ' String.Compare returns 0 on a match, which Convert.ToBoolean turns into
                    ' False, so the test is True exactly when the texts match.
                    Return (Convert.ToBoolean(String.Compare(pstrLHSValue.Trim, pstrRHSValue.Trim, True)) = False)
                Else
                    Return (pstrLHSValue = pstrRHSValue)
                End If
            Case ">"
                If pstrLHSValue.Trim().Length = 0 Then pstrLHSValue = "0"
                Return (Convert.ToDouble(pstrLHSValue) > Convert.ToDouble(pstrRHSValue))
            Case "<"
                If pstrLHSValue.Trim().Length = 0 Then pstrLHSValue = "0"
                Return (Convert.ToDouble(pstrLHSValue) < Convert.ToDouble(pstrRHSValue))
            Case "<="
                If pstrLHSValue.Trim().Length = 0 Then pstrLHSValue = "0"
                Return (Convert.ToDouble(pstrLHSValue) <= Convert.ToDouble(pstrRHSValue))
            Case ">="
                If pstrLHSValue.Trim().Length = 0 Then pstrLHSValue = "0"
                Return (Convert.ToDouble(pstrLHSValue) >= Convert.ToDouble(pstrRHSValue))
            Case Else
                Return False
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Each time the parent changes, the form's classic ContextMenu items are merged into this
    ''' control's classic ContextMenu between two separators. This happens only when both menus
    ''' exist and the form's menu has items.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Me.FindForm() Is Nothing = False AndAlso Me.ContextMenu IsNot Nothing AndAlso Me.FindForm().ContextMenu IsNot Nothing AndAlso Me.FindForm().ContextMenu.MenuItems.Count > 0 Then
            Me.ContextMenu.MenuItems.Add("-")
            Me.ContextMenu.MergeMenu(Me.FindForm().ContextMenu)
            Me.ContextMenu.MenuItems.Add("-")
        End If
    End Sub
    ''' <summary>
    ''' Set by the private SetMessage after the columns are built; until then QueryItemText supplies
    ''' no text.
    ''' </summary>
    Private mblnMessageSet As Boolean
    ''' <summary>
    ''' Switches the built-in checkboxes, which are separate from the image-based ones tracked in
    ''' checkarray.
    ''' </summary>
    Private Sub mntToggleCheckBox_Click(sender As System.Object, e As System.EventArgs) Handles mntToggleCheckBox.Click
        Me.CheckBoxes = Not Me.CheckBoxes
    End Sub

    Private Sub mntToggleCheckBox_Popup(sender As Object, e As System.EventArgs) Handles mntToggleCheckBox.DropDownOpening
        If Me.CheckBoxes Then
            Me.mntToggleCheckBox.Text = "Hide CheckBoxes"
        Else
            Me.mntToggleCheckBox.Text = "Show CheckBoxes"
        End If
    End Sub

    ''' <summary>
    ''' In image-checkbox mode, a left click toggles the first selected row in checkarray and
    ''' repaints, so QueryItemImage shows the new state. The last row, index ItemCount minus 1,
    ''' cannot be toggled. SetMessage wires this handler only when IscheckBoxVisible is set.
    ''' </summary>
    Private Sub ctlInheritedList_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Me.SelectedIndices.Count > 0 AndAlso Me.SelectedIndices(0) <> Me.ItemCount - 1 Then
            If checkarray.Contains(Me.SelectedIndices(0)) Then
                checkarray.Remove(Me.SelectedIndices(0))
            Else
                checkarray.Add(Me.SelectedIndices(0))
            End If
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Space toggles a row the same way as a left click, with the same exception for the last row.
    ''' </summary>
    Private Sub ctlInheritedList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = System.Windows.Forms.Keys.Space _
            AndAlso Me.SelectedIndices.Count > 0 _
            AndAlso Me.SelectedIndices(0) <> Me.ItemCount - 1 Then

            If checkarray.Contains(Me.SelectedIndices(0)) Then
                checkarray.Remove(Me.SelectedIndices(0))
            Else
                checkarray.Add(Me.SelectedIndices(0))
            End If
            Invalidate()
        End If
    End Sub

    Private Sub InheritedVirtualList_MarginChanged(sender As Object, e As System.EventArgs) Handles Me.MarginChanged

    End Sub

    Private mobjItemToFreeze As ListViewItem = Nothing
    Private mobjLastItem As ListViewItem = Nothing

    Public WriteOnly Property ItemToFreeze() As ListViewItem
        Set(ByVal value As ListViewItem)
            mobjItemToFreeze = value
        End Set
    End Property
    Public WriteOnly Property LastItemToFreeze() As ListViewItem
        Set(ByVal value As ListViewItem)
            mobjLastItem = value
        End Set
    End Property
#Region "Screen Flickers"
    Private mblnStopFlicker As Boolean = False

    Public Property stopFlicker() As Boolean
        Get
            Return mblnStopFlicker
        End Get

        Set(ByVal value As Boolean)
            mblnStopFlicker = value
        End Set
    End Property
#End Region

    Private WM_ERASEBKGND As Integer = 20

    ''' <summary>
    ''' Column header carrying a numeric ColumnId for color rules. A numeric, non-blank id string
    ''' sets it, and anything else leaves -1; "7" gives 7 and "" gives -1.
    ''' </summary>
    Private Class MyColumnHeader
        Inherits ColumnHeader

        Private mintColumnId As Integer = -1

        Public ReadOnly Property ColumnId() As Integer
            Get
                Return mintColumnId
            End Get
        End Property

        Public Sub New(ByVal pstrName As String, ByVal pstrColumnId As String)
            Text = pstrName
            If pstrColumnId IsNot Nothing AndAlso pstrColumnId.Trim().Length > 0 AndAlso IsNumeric(pstrColumnId) Then
                mintColumnId = CInt(pstrColumnId)
            End If
        End Sub
    End Class

End Class
