' Extends FastObjectListView into a grid that is filled from a delimited server message wrapped in
' RecordSplitter.RecordHelper. Records 0 to 4 carry the header: counts, totals-row index, column
' names, types, widths and positions. Every later record is a data row. EvaluateExpression builds
' two row classes at runtime and compiles them: a typed one whose field types come from
' screen-field metadata matched by column display name, and an all-string one for the totals row.
' Each row becomes an instance whose Field_i backs column i. The row-level helpers keep the base
' class's item cache, myListViewItemHash, in step with the model objects. ScreenId and
' FetchNSaveToLDB must be set before SetMessage, and insertItem needs the constructor that an
' earlier SetMessage compiled.
Imports System.Text
Imports System.Data.SqlClient
Imports System.IO

Imports RenmeRioListview


Partial Public Class InheritedVirtualListfast
    Inherits RenmeRioListview.FastObjectListView
    ''' <summary>
    ''' Shared by every instance. When True, the Font setter loads the font from the ListViewFont*
    ''' app settings; when False it uses an 11px Tahoma.
    ''' </summary>
    Public Shared USE_COLORS As Boolean = True


    ''' <summary>
    ''' The order matters here: InitializeComponent creates the menu items before they are made
    ''' visible, and Initialize reads the user id from the GetDataForStocks singleton.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Forms Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        Initialize()

        mntSaveToTextFile.Visible = True
        mntCopy.Visible = True
        Dim reader As New System.Configuration.AppSettingsReader()
        Try
            ' Any failure to read or convert AutoAdjust is swallowed, which leaves mintAutoAdjust
            ' at 0, so AutoAdjustColumns then does nothing.
            mintAutoAdjust = CType(reader.GetValue("AutoAdjust", GetType(Integer)), Integer)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Kept as a string but converted with CInt, CLng or CDbl wherever it is used, so it must hold
    ''' a number before the screen fields or dialogs are needed.
    ''' </summary>
    Private mstrScreenId As String
    Private mlngUserId As Long
    Private mblnFetchNSaveToLDB As Boolean
    Private mobjGetDataForStocks As DataForStocks.GetDataForStocks
    ''' <summary>
    ''' Both counts are set from header record 0 in SetColumnMessage; mintNumberOfColumns sizes
    ''' mobjColumnDetails.
    ''' </summary>
    Private mintNumberOfColumns As Integer
    Private mintNumberOfRecords As Integer
    ''' <summary>
    ''' Index i lines up with column i and with the generated field Field_i; AutoAdjustColumns reads
    ''' it by column index.
    ''' </summary>
    Private mobjColumnDetails() As ColumnDetail
    Private mblnAutoAdjustSize As Boolean
    Private mintPrevSelectedCol As Integer
    ''' <summary>
    ''' ByRef, so a handler can hand back a column collection that mntSaveSettings_Click persists in
    ''' place of Me.Columns.
    ''' </summary>
    Public Event GetColumnProperties(ByRef lobjColHeaderColl As ColumnHeaderCollection)
    ''' <summary>
    ''' Raised after column settings are saved or the column dialog closes, just after
    ''' mblnColumnResizedHandled is cleared so that the next fill recompiles the row classes.
    ''' </summary>
    Public Event ColumnResizePositionComplete()
    ''' <summary>
    ''' Raised at the start of SaveToTextFile so the host can refresh the rows before they are
    ''' written out.
    ''' </summary>
    Public Event RefreshListView()

    Private mblnAllowTextFileSaveOption As Boolean
    Private mblnDisableRightClick As Boolean
    Private mstrDescription As String = ""
    Private mintIndex As Short = 1

    ''' <summary>
    ''' The SqlConnection pair feeds LocalDb.ScreenSQL and frmScreenFields when FetchNSaveToLDB is
    ''' True; the SQLite pair further down feeds LocalDb.Screen when it is False.
    ''' </summary>
    Private mobjScreensCon As SqlConnection
    Private mobjUserScreenFieldsCon As SqlConnection

    Private mblnSaveSettings As Boolean = True
    Private mblnSelectColumns As Boolean = True
    Private mblnGetColumnsWidth As Boolean
    Private mblnSaveToTextFile As Boolean = True
    Private mblnSaveCheckBoxColumn As Boolean
    Private mblnTotalIncluded As Boolean
    'Flag set when we get the Data from the Server with last Row as Total Row
    Private mintRowIndexOfTotals As Integer = -1

    ''' <summary>
    ''' Mode 0 does nothing, 1 fits columns to their headers, 2 fits them to their data, and 3 fits
    ''' them to their data but never below the declared length.
    ''' </summary>
    Private mintAutoAdjust As Integer = 0
    ''' <summary>
    ''' Shared, so the first Font assignment on any instance fixes the font that every later
    ''' instance gets.
    ''' </summary>
    Private Shared mobjFont As Font
    ''' <summary>
    ''' Once the host form's menu has been merged, the Opening handler returns at once, so the menu
    ''' keeps the layout it had at the merge.
    ''' </summary>
    Private mblnismerge As Boolean = False
    Private _IscheckBoxVisible As Boolean
    Private _IsLoaded As Boolean
    ''' <summary>
    ''' Holds six slots; SetMessage fills the first five from the "~" split of the raw message, and
    ''' GetColumnHeaders and GetHeaderString read them back.
    ''' </summary>
    Private mstrColumnHeader(5) As String
    Private mblnStopFlicker As Boolean = False
    Private mobjItemToFreeze As ListViewItem = Nothing
    Private mobjLastItem As ListViewItem = Nothing
    Private WM_ERASEBKGND As Integer = &H14
    ''' <summary>
    ''' False means the compiled row classes are stale and EvaluateExpression must rebuild them;
    ''' ColumnsChanged exposes the inverse of this flag.
    ''' </summary>
    Private mblnColumnResizedHandled As Boolean
    ''' <summary>
    ''' Reused for both generated sources and cleared before each one.
    ''' </summary>
    Private lobjStringBuilder As New StringBuilder
    Private assembly As System.Reflection.Assembly
    Private compilerResults As CodeDom.Compiler.CompilerResults
    Private MyType As System.Type
    ''' <summary>
    ''' Constructors for the typed class; their companion field array is field. The Last pair
    ''' belongs to the all-string class built for the totals row.
    ''' </summary>
    Private mobjConstructor() As System.Reflection.ConstructorInfo
    Private mobjConstructorLast() As System.Reflection.ConstructorInfo
    Private mobjInstance As Object
    Private mobjInstanceLast As Object
    ''' <summary>
    ''' Shared by EvaluateExpression, insertItem and SetModifiedValueToRecord, and the latter
    ''' reassigns it to the fields of whatever object it updates.
    ''' </summary>
    Private field() As System.Reflection.FieldInfo
    Private fieldLast() As System.Reflection.FieldInfo
    Private mobjScreens As LocalDb.Screen
    Private mobjScreensSQL As LocalDb.ScreenSQL
    Private mobjSQLLiteScreensCon As Finisar.SQLite.SQLiteConnection
    Private mobjSQLLiteUserScreenFieldsCon As Finisar.SQLite.SQLiteConnection

    Public Property IscheckBoxVisible() As Boolean
        Get
            Return _IscheckBoxVisible
        End Get
        Set(ByVal Value As Boolean)
            _IscheckBoxVisible = Value
        End Set
    End Property
    ''' <summary>
    ''' Private and not read anywhere in this class.
    ''' </summary>
    Private Property IsLoaded() As Boolean
        Get
            Return _IsLoaded
        End Get
        Set(ByVal Value As Boolean)
            _IsLoaded = Value
        End Set
    End Property
    ''' <summary>
    ''' Takes the user id once at construction; changing the singleton's user later does not update
    ''' mlngUserId.
    ''' </summary>
    Private Sub Initialize()
        mobjGetDataForStocks = DataForStocks.GetDataForStocks.GetInstance
        mlngUserId = mobjGetDataForStocks.UserId

    End Sub

    Public Property stopFlicker() As Boolean
        Get
            Return mblnStopFlicker
        End Get
        Set(ByVal value As Boolean)
            mblnStopFlicker = value
        End Set
    End Property
    ''' <summary>
    ''' Write-only; the stored item is not read anywhere in this class.
    ''' </summary>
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

    ''' <summary>
    ''' The size and style settings are read as strings and converted with CInt, and the style
    ''' number is cast straight to FontStyle flags. Any missing or bad setting is swallowed and
    ''' leaves mobjFont as Nothing.
    ''' </summary>
    Public Shared Sub LoadFontDetails()
        Dim lstrFontFamily As String
        Dim lintFontSize As Integer
        Dim lintFontStyle As Integer

        Dim reader As New System.Configuration.AppSettingsReader()
        Try
            lstrFontFamily = CStr(reader.GetValue("ListViewFontFamily", GetType(String)))
            lintFontSize = CInt(reader.GetValue("ListViewFontSize", GetType(String)))
            lintFontStyle = CInt(reader.GetValue("ListViewFontStyle", GetType(String)))
            ' Sizes are in pixels rather than points, and the character set is 0.
            mobjFont = New Font(lstrFontFamily, lintFontSize, CType(lintFontStyle, FontStyle), GraphicsUnit.Pixel, Byte.Parse("0"))
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The setter ignores the value passed in: it decides the shared font only on the first call,
    ''' and every later call on any instance reapplies that same font.
    ''' </summary>
    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get

        Set(ByVal Value As Font)
            If mobjFont Is Nothing Then
                If USE_COLORS Then
                    InheritedVirtualListfast.LoadFontDetails()

                Else
                    mobjFont = New Font("Tahoma", 11.0!, FontStyle.Regular, GraphicsUnit.Pixel, 0)
                End If
            End If
            MyBase.Font = mobjFont
        End Set
    End Property
    'disabled bcoz we are using back buffer
    Public Shadows Property HideSelection() As Boolean
        Get
            ' Shadows, so the setter below runs only through a reference of this type; it always
            ' stores False whatever the caller passes.
            Return MyBase.HideSelection

        End Get
        Set(ByVal Value As Boolean)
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
    Public Shadows Property HoverSelection() As Boolean
        Get
            ' Through this type the setter always stores False.
            Return MyBase.HoverSelection

        End Get
        Set(ByVal Value As Boolean)
            MyBase.HoverSelection = False

        End Set

    End Property
    Public Shadows Property FullRowSelect() As Boolean
        Get
            ' Through this type the setter always stores True, so rows are always selected as a
            ' whole.
            Return MyBase.FullRowSelect

        End Get
        Set(ByVal Value As Boolean)
            MyBase.FullRowSelect = True

        End Set

    End Property
    ''' <summary>
    ''' Adjusts only the record counter; no rows or cached items are touched.
    ''' </summary>
    Public Sub DecrementRecordCount()
        mintNumberOfRecords -= 1
    End Sub
    ''' <summary>
    ''' Builds a new ListViewItem from each checked model object on every call, so changes to the
    ''' returned items do not reach the list.
    ''' </summary>
    Public ReadOnly Property CheckedItems() As ArrayList
        Get
            Dim lobjItemArray As New ArrayList
            For Each lobjCObject In Me.CheckedObjects
                lobjItemArray.Add(Me.CreateLItemFromOLVItem(lobjCObject))
            Next
            Return lobjItemArray
        End Get
    End Property

    ''' <summary>
    ''' Like CheckedItems, but built from the selected model objects; copySelitemsToClipboard walks
    ''' this list.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As ArrayList
        Get
            Dim lobjItemArray As New ArrayList
            For Each lobjCObject In Me.SelectedObjects
                lobjItemArray.Add(Me.CreateLItemFromOLVItem(lobjCObject))
            Next
            Return lobjItemArray
        End Get
    End Property

    ''' <summary>
    ''' Reads each field by its generated name Field_0, Field_1 and so on, and converts it with
    ''' CType to String, so typed values come back as their VB string forms. For example, an object
    ''' with three fields yields a three-element array used as the item text and its subitems, with
    ''' image index 0.
    ''' </summary>
    Private Function CreateLItemFromOLVItem(ByVal pobjObject As Object) As ListViewItem
        'Make arraylist from this pobjObject
        Dim lstrSubitems(pobjObject.GetType.GetFields.Length - 1) As String
        For i As Integer = 0 To pobjObject.GetType.GetFields.Length - 1
            lstrSubitems(i) = CType(pobjObject.GetType.GetField("Field_" & i.ToString).GetValue(pobjObject), String)
        Next
        Dim lobjItem As New ListViewItem(lstrSubitems, 0)
        Return lobjItem
    End Function


    ''' <summary>
    ''' SetMessage does not read this, but GetScreenFields and both menu dialogs convert it to a
    ''' number.
    ''' </summary>
    Public Property ScreenId() As String
        Get
            Return mstrScreenId
        End Get
        Set(ByVal Value As String)
            mstrScreenId = Value

        End Set
    End Property

    ''' <summary>
    ''' Chooses where screen-field metadata comes from: False uses LocalDb.Screen over the SQLite
    ''' connections, True uses LocalDb.ScreenSQL over the SqlConnections.
    ''' </summary>
    Public Property FetchNSaveToLDB() As Boolean
        Get
            Return mblnFetchNSaveToLDB

        End Get
        Set(ByVal Value As Boolean)
            mblnFetchNSaveToLDB = Value

        End Set


    End Property

    Public Property AutoAdjustSize() As Boolean
        Get
            Return mblnAutoAdjustSize
        End Get
        Set(ByVal value As Boolean)
            mblnAutoAdjustSize = value
        End Set
    End Property

    Public Property AllowTextFileSaveOption() As Boolean
        Get
            Return mblnAllowTextFileSaveOption
        End Get
        Set(ByVal value As Boolean)
            mblnAllowTextFileSaveOption = value
            ' Takes effect at once, but the next menu Opening resets this item from
            ' ShowSaveToTextFile or DisableRightClick.
            mntSaveToTextFile.Visible = value
        End Set
    End Property

    Public Property DisableRightClick() As Boolean
        Get
            Return mblnDisableRightClick
        End Get
        Set(ByVal value As Boolean)
            mblnDisableRightClick = value
        End Set
    End Property

    Property Title() As String
        Get
            Return (mstrDescription)
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value

        End Set

    End Property

    ''' <summary>
    ''' A Short that defaults to 1 and is only stored and returned here.
    ''' </summary>
    Public Property ControlIndex() As Short
        Get
            Return (mintIndex)
        End Get
        Set(ByVal Value As Short)
            mintIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' These Show* flags are applied to the context menu each time it opens, unless right-click is
    ''' disabled or the menu has been merged.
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

    Public Property TotalIncluded() As Boolean
        Get
            Return mblnTotalIncluded
        End Get
        Set(ByVal value As Boolean)
            mblnTotalIncluded = value
            ' Also sets the base class's IsTotalIncluded so that it treats the last row as totals
            ' too.
            Me.IsTotalIncluded = value
        End Set
    End Property

    Public Property RowIndexOfTotals() As Integer
        Get
            Return mintRowIndexOfTotals
        End Get
        Set(ByVal value As Integer)
            mintRowIndexOfTotals = value
        End Set
    End Property

    ''' <summary>
    ''' Parses the raw string into a RecordHelper and hands it to the main overload.
    ''' </summary>
    Public Sub SetMessage(ByVal pData As String)
        Dim lData As RecordSplitter.RecordHelper = New RecordSplitter.RecordHelper(pData)
        SetMessage(lData)
    End Sub

    ''' <summary>
    ''' The order of steps matters. The header parts are saved first, SetColumnMessage may rebuild
    ''' the columns, the old objects are cleared, rows from record 5 onward become model objects,
    ''' and sizing runs only if the columns were rebuilt. Any exception is logged and leaves
    ''' whatever was loaded so far, often an empty list. EndUpdate and ResumeLayout run in all
    ''' cases.
    ''' </summary>
    Public Sub SetMessage(ByVal pData As RecordSplitter.RecordHelper)

        Dim lobjStopwatch As New System.Diagnostics.Stopwatch
        lobjStopwatch.Start()
        Try
            Me.SuspendLayout()

            Me.BeginUpdate()
            Dim lstrTemp As String = pData.GetActualData
            Dim lstrTempString() As String = lstrTemp.Split(New Char() {"~"c})
            ' Array.Copy needs at least five "~"-separated parts; with fewer it throws, the catch
            ' logs the error and no rows are loaded.
            Array.Copy(lstrTempString, mstrColumnHeader, 5)
            ' Only SetColumnMessage sets this back to True, so column sizing below happens only
            ' when a header was processed.
            mblnMessageSet = False
            Me.SetColumnMessage(pData)
            Me.ClearObjects()
            ' Rows are built only when a data record exists and it has at least as many fields as
            ' there are column names in record 1. Only record 5 is checked; later rows are not.
            If pData.records.Length > 5 AndAlso pData.records(5).Length >= pData.records(1).Length Then
                Dim myArray As New ArrayList
                Me.InitializeCache()
                For i As Integer = 5 To pData.records.Length - 1
                    ' With TotalIncluded, the final record becomes an all-string instance. For
                    ' example, with 8 records, records 5 and 6 become typed objects and record 7
                    ' becomes the string-only totals object.
                    If Me.TotalIncluded AndAlso i = pData.records.Length - 1 Then
                        myArray.Add(EvaluateExpression(pData.records(i), pData.getRecord(1), 2, True))
                    Else
                        myArray.Add(EvaluateExpression(pData.records(i), pData.getRecord(1), 1, False))
                    End If
                Next

                Me.SetObjects(myArray)
                Me.ClearCache()

            End If
            ' Runs only after a header rebuild: the optional SizeToFitGrid first, then
            ' AutoAdjustColumns according to the AutoAdjust setting.
            If mblnMessageSet Then
                If mblnAutoAdjustSize Then Me.SizeToFitGrid()

                AutoAdjustColumns()
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Error in SetMessage of FastListView " & ex.Message)

        Finally
            Me.EndUpdate()

            Me.ResumeLayout(True)


        End Try
        lobjStopwatch.Stop()
        ' Times the whole fill for the trace log, whether or not it succeeded.
        System.Diagnostics.Trace.WriteLine("Time taken in Setmessage--->" & lobjStopwatch.ElapsedMilliseconds.ToString & "  count --->" & Me.Items.Count.ToString & "--->" & DateTime.Now.ToLongTimeString)
        Try
            ' DirectCast fails if the top-level control is not a Form, and the catch only logs it.
            ' Removing each handler before adding it keeps repeated SetMessage calls from
            ' subscribing more than once.
            Dim lfrmParent As Form = DirectCast(Me.TopLevelControl, Form)
            RemoveHandler lfrmParent.FormClosing, AddressOf ParentFormClosing
            AddHandler lfrmParent.FormClosing, AddressOf ParentFormClosing
            RemoveHandler lfrmParent.Move, AddressOf ParentFormMove
            AddHandler lfrmParent.Move, AddressOf ParentFormMove

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Error while attaching to the ParentFormClosing event in the listview." & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Setting True clears mblnColumnResizedHandled, so the next EvaluateExpression compiles fresh
    ''' row classes for the current column names.
    ''' </summary>
    Public Property ColumnsChanged() As Boolean
        Get
            Return Not (Me.mblnColumnResizedHandled)
        End Get
        Set(ByVal value As Boolean)
            Me.mblnColumnResizedHandled = Not (value)
        End Set
    End Property
    ''' <summary>
    ''' Both caches are filled on first use and then kept for the life of the control; nothing in
    ''' this class rebuilds them when the columns change.
    ''' </summary>
    Private mobjScreenFields As ArrayList
    Private mobjDisplayName_DataTypeMAP As Hashtable
    Private mblnMessageSet As Boolean
    ''' <summary>
    ''' Returns a type keyword padded with spaces, such as " long ", ready to paste into the
    ''' generated source. Lookup is by trimmed, upper-cased display name, and a name with no entry
    ''' or an empty type gives " string ".
    ''' </summary>
    Private Function GetDataType(ByVal pstrColumnName As String) As String


        If mobjScreenFields Is Nothing Then
            mobjScreenFields = GetScreenFields()

        End If
        If mobjDisplayName_DataTypeMAP Is Nothing Then
            mobjDisplayName_DataTypeMAP = New Hashtable()

            For i As Integer = 0 To mobjScreenFields.Count - 1
                If Me.FetchNSaveToLDB Then
                    ' The field is held as Object, so DisplayName and DataType are bound late. The
                    ' cast throws if the list holds the other ScreenField type, which happens when
                    ' FetchNSaveToLDB changed after the list was first loaded.
                    Dim lobjScreenField As Object = DirectCast(mobjScreenFields(i), LocalDb.ScreenSQL.ScreenField)
                    ' If two fields share a display name, the first one keeps its type.
                    If Not mobjDisplayName_DataTypeMAP.Contains(lobjScreenField.DisplayName.Trim.ToUpper) Then
                        mobjDisplayName_DataTypeMAP.Add(lobjScreenField.DisplayName.Trim.ToUpper, GetCSharpDataTypeInStringValue(lobjScreenField.DataType))
                    End If
                Else
                    Dim lobjScreenField As Object = DirectCast(mobjScreenFields(i), LocalDb.Screen.ScreenField)
                    If Not mobjDisplayName_DataTypeMAP.Contains(lobjScreenField.DisplayName.Trim.ToUpper) Then
                        mobjDisplayName_DataTypeMAP.Add(lobjScreenField.DisplayName.Trim.ToUpper, GetCSharpDataTypeInStringValue(lobjScreenField.DataType))
                    End If
                End If
            Next
        End If
        Dim lstrDataType As String = CType(mobjDisplayName_DataTypeMAP.Item(pstrColumnName.Trim.ToUpper), String)
        If Not String.IsNullOrWhiteSpace(lstrDataType) Then
            Return lstrDataType
        Else
            Return " string "
        End If
    End Function

    ''' <summary>
    ''' Dates map to DateTime and integers to long, while times stay string. Any code not listed,
    ''' and the double code only where noted, falls back as shown: double maps to double and
    ''' everything else to string. The surrounding spaces let the result be concatenated straight
    ''' into source, and GetTypedObject trims them before comparing.
    ''' </summary>
    Private Function GetCSharpDataTypeInStringValue(ByVal pintDataType As Integer) As String
        Select Case pintDataType

            Case ScreensConstants.DataType.DATA_TYPE_DATE, ScreensConstants.DataType.DATA_TYPE_DATE_TIME _
                        , ScreensConstants.DataType.DATA_TYPE_PURE_DATE_TIME, ScreensConstants.DataType.DATA_TYPE_PURE_DATE
                Return " DateTime "

            Case ScreensConstants.DataType.DATA_TYPE_TIME, ScreensConstants.DataType.DATA_TYPE_PURE_TIME
                Return " string "

            Case ScreensConstants.DataType.DATA_TYPE_INTEGER
                Return " long "

            Case ScreensConstants.DataType.DATA_TYPE_DOUBLE
                Return " double "
            Case Else
                Return " string "
        End Select
    End Function

    ''' <summary>
    ''' Each source object is created once on first use, with the user id and the screen id
    ''' converted by CInt, which throws if mstrScreenId is not numeric.
    ''' </summary>
    Private Function GetScreenFields() As ArrayList
        If Not mblnFetchNSaveToLDB Then
            If mobjScreens Is Nothing Then
                mobjScreens = New LocalDb.Screen(mlngUserId, CInt(mstrScreenId), mobjSQLLiteScreensCon, mobjSQLLiteUserScreenFieldsCon)
            End If
            Return mobjScreens.ScreenFieldsArray
        Else
            If mobjScreensSQL Is Nothing Then
                mobjScreensSQL = New LocalDb.ScreenSQL(mlngUserId, CInt(mstrScreenId), mobjScreensCon, mobjUserScreenFieldsCon)
            End If
            Return mobjScreensSQL.ScreenFieldsArray

        End If
    End Function
    ''' <summary>
    ''' Recompiles only when no typed instance exists yet or when mblnColumnResizedHandled is False,
    ''' so a later message with different columns reuses the old classes until ColumnsChanged is
    ''' set. The class has one field Field_i per column name. For example, names Qty, Price and Code
    ''' with integer, double and other types give long Field_0, double Field_1 and string Field_2.
    ''' </summary>
    Public Function EvaluateExpression(ByVal pstrRecord As String(), ByVal pstrColumnNames As String(), ByVal pintNoOfFieldToDeducted As Integer, ByVal pblnIsLast As Boolean) As Object

        If mobjInstance Is Nothing OrElse mblnColumnResizedHandled = False Then
            lobjStringBuilder.Clear()
            ' The typed class needs the System namespace for DateTime; the all-string class below
            ' does without it.
            lobjStringBuilder.AppendLine("using System;  public class DynamicClass {")

            For i As Integer = 0 To pstrColumnNames.Length - 1
                lobjStringBuilder.AppendLine("public " & GetDataType(pstrColumnNames(i)) & " Field_" & i.ToString & ";")
            Next

            lobjStringBuilder.AppendLine("}")
            compilerResults = CompileScript(lobjStringBuilder.ToString)
            ' This throw escapes to SetMessage's catch, so the list stays cleared and no rows
            ' load.
            If (compilerResults.Errors.HasErrors) Then
                Throw New InvalidOperationException("Expression has a syntax error.")
            End If
            ' MyType is reused by the second compile, so the typed type is reached afterwards only
            ' through field and mobjConstructor.
            assembly = compilerResults.CompiledAssembly
            MyType = assembly.GetType("DynamicClass")
            field = MyType.GetFields
            mobjConstructor = MyType.GetConstructors

            lobjStringBuilder.Clear()
            ' This second class is always all-string, so totals rows can hold labels or formatted
            ' text in any column.
            lobjStringBuilder.AppendLine("public class DynamicClass {")


            For i As Integer = 0 To pstrColumnNames.Length - 1
                lobjStringBuilder.AppendLine("public string  Field_" & i.ToString & ";")

            Next
            lobjStringBuilder.AppendLine("}")
            compilerResults = CompileScript(lobjStringBuilder.ToString)
            If (compilerResults.Errors.HasErrors) Then
                Throw New InvalidOperationException("Expression has a syntax error.")
            End If
            assembly = compilerResults.CompiledAssembly
            MyType = assembly.GetType("DynamicClass")
            fieldLast = MyType.GetFields
            mobjConstructorLast = MyType.GetConstructors
            ' Marks the classes as current; the menu handlers and ColumnsChanged clear this to
            ' force a rebuild.
            mblnColumnResizedHandled = True
        End If

        If pblnIsLast = True Then



            ' The generated class has only the default constructor, so entry 0 is it. This branch
            ' has no try, so a record shorter than the field list throws out to the caller.
            mobjInstanceLast = mobjConstructorLast(0).Invoke(Nothing)

            For i As Integer = 0 To fieldLast.Length - 1
                fieldLast(i).SetValue(mobjInstanceLast, pstrRecord(i))

            Next

            Return mobjInstanceLast


        Else

            'Compare the length of the arrays and strart setting the values into the constructiors.

            mobjInstance = mobjConstructor(0).Invoke(Nothing)

            For i As Integer = 0 To field.Length - 1
                Try
                    ' FieldType.ToString yields names like "System.String", and every record value
                    ' is a String, so only string fields take the direct path.
                    If field(i).FieldType.ToString = pstrRecord(i).GetType.ToString Then
                        field(i).SetValue(mobjInstance, pstrRecord(i))
                    Else
                        ' Blank values are skipped, so a typed field keeps its default, such as 0
                        ' or DateTime.MinValue, rather than failing conversion.
                        If pstrRecord(i).Trim.Length > 0 Then
                            field(i).SetValue(mobjInstance, GetTypedObject(pstrColumnNames(i), pstrRecord(i)))

                        End If

                    End If

                Catch ex As ArgumentException
                    ' Retries through GetTypedObject outside any try, so a failure here goes to
                    ' the caller.
                    field(i).SetValue(mobjInstance, GetTypedObject(pstrColumnNames(i), pstrRecord(i)))

                Catch ex As Exception
                    ' Covers failed conversions and records shorter than the field list; the field
                    ' keeps its default and the row is still returned.
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            Next
            Return mobjInstance

        End If


    End Function
    ''' <summary>
    ''' Converts with CLng, CDate or CDbl, which follow the current culture, based on the type
    ''' looked up for the column name; for any other type it returns the string unchanged. For
    ''' example, "12" under a long column becomes 12L, while "abc" throws InvalidCastException.
    ''' </summary>
    Private Function GetTypedObject(ByVal pstrColumnName As String, ByVal pstrValue As String) As Object
        Dim lstrDataType As String = GetDataType(pstrColumnName)
        If lstrDataType.Trim = "long" Then
            Return CLng(pstrValue)
        End If
        If lstrDataType.Trim = "DateTime" Then
            Return CDate(pstrValue)
        End If
        If lstrDataType.Trim = "double" Then
            Return CDbl(pstrValue)
        End If
        Return pstrValue

    End Function


    ''' <summary>
    ''' Searches from the start index to the last row, or to the row before it when a totals row is
    ''' present. An empty list returns an empty Integer array.
    ''' </summary>
    Public Function FindTextMatchsInRange(ByVal pstrText As String, ByVal pintStartIndex As Integer, ByVal pintColumnIndex As Integer) As Integer()
        If Me.GetItemCount > 0 Then
            If Me.TotalIncluded Then
                Return Me.FindMatchsInRange(pstrText, pintStartIndex, Me.GetItemCount - 2, DirectCast(Me.Columns(pintColumnIndex), OLVColumn))

            Else
                Return Me.FindMatchsInRange(pstrText, pintStartIndex, Me.GetItemCount - 1, DirectCast(Me.Columns(pintColumnIndex), OLVColumn))

            End If

        Else
            Return New ArrayList().ToArray(GetType(Integer))
        End If
    End Function

    ''' <summary>
    ''' Uses the caller's end index as given, so the totals row can be included here.
    ''' </summary>
    Public Function FindTextMatchInRange(ByVal pstrText As String, ByVal pintStartIndex As Integer, ByVal pintEndIndex As Integer, ByVal pintColumnIndex As Integer) As Integer
        If Me.GetItemCount > 0 Then
            Return Me.FindMatchInRange(pstrText, pintStartIndex, pintEndIndex, DirectCast(Me.Columns(pintColumnIndex), OLVColumn))

        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Same as the overload above but with an automatic end: the row before the totals row when
    ''' TotalIncluded, otherwise the last row. An empty list returns -1.
    ''' </summary>
    <System.ComponentModel.Category("InheritedVirtualListFast"), _
    System.ComponentModel.Description("Searches the entire range, total row included of not taken into consideration."), _
    System.ComponentModel.DefaultValue(GetType(Integer), "-1")> _
    Public Function FindTextMatchInRange(ByVal pstrText As String, ByVal pintStartIndex As Integer, ByVal pintColumnIndex As Integer) As Integer
        If Me.GetItemCount > 0 Then
            If Me.TotalIncluded Then
                Return Me.FindMatchInRange(pstrText, pintStartIndex, Me.GetItemCount - 2, DirectCast(Me.Columns(pintColumnIndex), OLVColumn))

            Else
                Return Me.FindMatchInRange(pstrText, pintStartIndex, Me.GetItemCount - 1, DirectCast(Me.Columns(pintColumnIndex), OLVColumn))

            End If


        Else
            Return -1
        End If
    End Function


    ''' <summary>
    ''' Picks the field by its position in the array GetFields returns, not by the Field_ name, and
    ''' converts it with CStr. A negative row index or a missing model object returns Nothing.
    ''' </summary>
    Public Function GetItemAt(ByVal pintItemIndex As Integer, ByVal pintSubItemIndex As Integer) As String

        If pintItemIndex > -1 Then
            Dim lobjObject As Object = Me.GetModelObject(pintItemIndex)
            Dim lobjType As System.Type = Nothing
            Dim lfield() As System.Reflection.FieldInfo = Nothing
            Dim lobjInstance As Object = Nothing
            If lobjObject IsNot Nothing Then
                lobjType = lobjObject.GetType()
                lfield = lobjType.GetFields()
                lobjInstance = lobjObject
                Return CStr(lfield(pintSubItemIndex).GetValue(lobjInstance))
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' ByRef is not used to change the argument; a Nothing object or a negative index returns
    ''' Nothing.
    ''' </summary>
    Public Function GetValueOfObjectAt(ByRef pobjDynamicObject As Object, ByVal pintSubItemIndex As Integer) As String
        If pobjDynamicObject IsNot Nothing AndAlso pintSubItemIndex > -1 Then
            Dim lfield() As System.Reflection.FieldInfo = Nothing
            Dim lobjInstance As Object = Nothing
            lfield = pobjDynamicObject.GetType.GetFields()
            Return CStr(lfield(pintSubItemIndex).GetValue(pobjDynamicObject))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Drops the cached ListViewItem first, so the later cached entries shift along with the rows.
    ''' For example, with the cache starting at 100 and holding 50 items, removing row 120 removes
    ''' cache slot 20, while removing row 160 leaves the cache alone. The upper bound is exclusive
    ''' here, unlike the inclusive checks in RefreshRow.
    ''' </summary>
    Public Shadows Sub RemoveObjectAt(ByVal pintIndex As Integer)
        Dim lintCacheIndex As Integer = pintIndex - Me.IndexOfFirstCachedItem
        If pintIndex >= Me.IndexOfFirstCachedItem AndAlso pintIndex < (Me.IndexOfFirstCachedItem + MyBase.myListViewItemHash.Count) Then
            SyncLock MyBase.myListViewItemHash
                MyBase.myListViewItemHash.RemoveAt(lintCacheIndex)
            End SyncLock
        End If
        MyBase.RemoveObjectAt(pintIndex)

    End Sub


    ''' <summary>
    ''' Needs mobjConstructor and field from an earlier EvaluateExpression. Types are looked up by
    ''' the current header text of column i, so visible column order must match field order. After
    ''' AddObject, a freshly made item is put at slot 0 of the base cache under its lock.
    ''' </summary>
    Public Sub insertItem(ByVal lstrResult As String())

        mobjInstance = mobjConstructor(0).Invoke(Nothing)

        For i As Integer = 0 To field.Length - 1
            Try
                If field(i).FieldType.ToString = lstrResult(i).GetType.ToString Then
                    field(i).SetValue(mobjInstance, lstrResult(i))
                Else
                    If lstrResult(i).Trim.Length > 0 Then
                        field(i).SetValue(mobjInstance, GetTypedObject(Me.Columns(i).Text, lstrResult(i)))

                    End If

                End If

            Catch ex As ArgumentException
                field(i).SetValue(mobjInstance, GetTypedObject(Me.Columns(i).Text, lstrResult(i)))

            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
            End Try

        Next
        Me.AddObject(mobjInstance)
        SyncLock (MyBase.myListViewItemHash)
            MyBase.myListViewItemHash.Insert(0, Me.MakeListViewItem(mobjInstance))
        End SyncLock


    End Sub
    ''' <summary>
    ''' pintRecordIndex defaults to 5, the first data record of a message. pstrColumnNames, when
    ''' given, replaces the header text for the type lookup; otherwise both branches behave alike.
    ''' </summary>
    Public Sub insertItem(ByVal lobjRecordHelper As RecordSplitter.RecordHelper, Optional ByVal pintRecordIndex As Integer = 5, Optional ByVal pstrColumnNames As String() = Nothing)

        mobjInstance = mobjConstructor(0).Invoke(Nothing)
        If pstrColumnNames Is Nothing Then
            For i As Integer = 0 To field.Length - 1
                Try
                    If field(i).FieldType.ToString = lobjRecordHelper.records(pintRecordIndex)(i).GetType.ToString Then
                        field(i).SetValue(mobjInstance, lobjRecordHelper.records(pintRecordIndex)(i))
                    Else
                        If lobjRecordHelper.records(pintRecordIndex)(i).Trim.Length > 0 Then
                            field(i).SetValue(mobjInstance, GetTypedObject(Me.Columns(i).Text, lobjRecordHelper.records(pintRecordIndex)(i)))

                        End If

                    End If

                Catch ex As ArgumentException
                    field(i).SetValue(mobjInstance, GetTypedObject(Me.Columns(i).Text, lobjRecordHelper.records(pintRecordIndex)(i)))

                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            Next
        Else
            For i As Integer = 0 To field.Length - 1
                Try
                    If field(i).FieldType.ToString = lobjRecordHelper.records(pintRecordIndex)(i).GetType.ToString Then
                        field(i).SetValue(mobjInstance, lobjRecordHelper.records(pintRecordIndex)(i))
                    Else
                        If lobjRecordHelper.records(pintRecordIndex)(i).Trim.Length > 0 Then
                            field(i).SetValue(mobjInstance, GetTypedObject(pstrColumnNames(i), lobjRecordHelper.records(pintRecordIndex)(i)))
                        End If

                    End If

                Catch ex As ArgumentException
                    field(i).SetValue(mobjInstance, GetTypedObject(pstrColumnNames(i), lobjRecordHelper.records(pintRecordIndex)(i)))

                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            Next
        End If
        Me.AddObject(mobjInstance)
        SyncLock (MyBase.myListViewItemHash)
            MyBase.myListViewItemHash.Insert(0, Me.MakeListViewItem(mobjInstance))

        End SyncLock


    End Sub
    ''' <summary>
    ''' Overwrites the existing model object in place from record 5 of the message, using the same
    ''' conversion rules as EvaluateExpression. It does not redraw, so RefreshRow is needed to show
    ''' the change.
    ''' </summary>
    Public Sub SetModifiedValueToRecord(ByVal lobjRecordHelper As RecordSplitter.RecordHelper, ByVal pintIndexOfRecord As Integer)
        Dim lobjDynamicObject As Object = Me.GetModelObject(pintIndexOfRecord)

        If lobjDynamicObject IsNot Nothing Then
            ' After this call, the shared field array holds the fields of this object's class; for
            ' a totals-row object that is the all-string class.
            field = lobjDynamicObject.GetType.GetFields

            For i As Integer = 0 To field.Length - 1
                Try
                    If field(i).FieldType.ToString = lobjRecordHelper.records(5)(i).GetType.ToString Then
                        field(i).SetValue(lobjDynamicObject, lobjRecordHelper.records(5)(i))
                    Else
                        If lobjRecordHelper.records(5)(i).Trim.Length > 0 Then
                            field(i).SetValue(lobjDynamicObject, GetTypedObject(Me.Columns(i).Text, lobjRecordHelper.records(5)(i)))
                        End If

                    End If

                Catch ex As ArgumentException
                    field(i).SetValue(lobjDynamicObject, GetTypedObject(Me.Columns(i).Text, lobjRecordHelper.records(5)(i)))

                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            Next

        End If

    End Sub

    ''' <summary>
    ''' A blank value returns at once, so this overload cannot clear a cell.
    ''' </summary>
    Public Sub SetModifiedValueToRecord(ByVal lstrValue As String, ByVal pintIndexOfRecord As Integer, ByVal pintSubItemIndex As Integer, ByVal pblnIsLastRow As Boolean)
        If lstrValue.Trim.Length = 0 Then
            Exit Sub
        End If
        Dim lobjDynamicObject As Object = Me.GetModelObject(pintIndexOfRecord)


        If lobjDynamicObject IsNot Nothing Then
            If Not pblnIsLastRow Then
                field = lobjDynamicObject.GetType.GetFields

                Try

                    ' The conversion is chosen from the runtime type name of the target field. For
                    ' example, "System.Int64" uses CLng, "System.DateTime" uses CDate,
                    ' "System.Double" uses CDbl, and anything else stores the string as it is. A
                    ' failed conversion is logged and the cell keeps its old value.
                    Select Case field(pintSubItemIndex).FieldType.ToString.ToUpper
                        Case "INT64", "SYSTEM.INT64"
                            field(pintSubItemIndex).SetValue(lobjDynamicObject, CLng(lstrValue))
                        Case "DATETIME", "SYSTEM.DATETIME"
                            field(pintSubItemIndex).SetValue(lobjDynamicObject, CDate(lstrValue))
                        Case "SYSTEM.DOUBLE", "DOUBLE"
                            field(pintSubItemIndex).SetValue(lobjDynamicObject, CDbl(lstrValue))
                        Case Else
                            field(pintSubItemIndex).SetValue(lobjDynamicObject, lstrValue)
                    End Select


                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            Else
                ' Totals-row objects are all-string, so the value is stored without conversion.
                fieldLast = lobjDynamicObject.GetType.GetFields
                Try

                    fieldLast(pintSubItemIndex).SetValue(lobjDynamicObject, lstrValue)

                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine("Error while casting  in InheritedVirtualListFast." & ex.Message)
                End Try

            End If
        End If

    End Sub
    ''' <summary>
    ''' Does nothing while scrolling or when the target row is outside the cached window
    ''' [IndexOfFirstCachedItem, IndexOfFirstCachedItem + CacheLength]. The indices to clear are
    ''' copied into AL first, because a ListView.SelectedIndexCollection follows the live selection
    ''' and would change while rows are being deselected.
    ''' </summary>
    Public Sub CheckSetNRemoveFocusNSelection(ByVal pintIndexToSet As Integer, ByVal pintIndexsToUnSet As ListView.SelectedIndexCollection)
        If Me.ISScrolling Then Exit Sub
        Dim lintCacheIndex As Integer
        Dim lintIndex As Integer
        Dim lobjOLVListItem, lobjOLVListItem1 As OLVListItem
        Dim AL As New ArrayList
        lintCacheIndex = pintIndexToSet - Me.IndexOfFirstCachedItem
        If pintIndexToSet >= Me.IndexOfFirstCachedItem AndAlso pintIndexToSet <= Me.IndexOfFirstCachedItem + Me.CacheLength Then
            For i As Integer = 0 To pintIndexsToUnSet.Count - 1
                lintIndex = pintIndexsToUnSet.Item(i)
                If lintIndex >= Me.IndexOfFirstCachedItem AndAlso lintIndex <= Me.IndexOfFirstCachedItem + Me.CacheLength Then AL.Add(lintIndex)
            Next
            For i As Integer = 0 To AL.Count - 1
                lobjOLVListItem = Me.Items.Item(AL.Item(i))
                ' Focus changes only for rows whose Position.Y is not negative; selection is
                ' cleared either way.
                If lobjOLVListItem.Position.Y > -1 Then lobjOLVListItem.Focused = False
                lobjOLVListItem.Selected = False

            Next
            lobjOLVListItem1 = Me.Items(pintIndexToSet)
            'lobjOLVListItem1.Position.Y > -1 means it is in the plain of Windows so need to set focus on the item
            If lobjOLVListItem1.Position.Y > -1 Then
                lobjOLVListItem1.Focused = True
            End If
            lobjOLVListItem1.Selected = True

        End If
    End Sub
    ''' <summary>
    ''' Uses the same scrolling and cached-window checks as CheckSetNRemoveFocusNSelection, but sets
    ''' or clears one row.
    ''' </summary>
    Public Sub SetFocusNSelection(ByVal pintIndex As Integer, ByVal pblnTrue As Boolean)
        If Me.ISScrolling Then Exit Sub
        Dim lobjOLVListItem As OLVListItem
        If pintIndex >= Me.IndexOfFirstCachedItem AndAlso pintIndex <= Me.IndexOfFirstCachedItem + Me.CacheLength Then
            lobjOLVListItem = Me.Items(pintIndex)
            If lobjOLVListItem.Position.Y > -1 Then lobjOLVListItem.Focused = pblnTrue
            lobjOLVListItem.Selected = pblnTrue

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the cached ListViewItem from the current model object, so edits made by
    ''' SetModifiedValueToRecord appear. For example, with the cache starting at 100, row 105
    ''' replaces slot 5 if the cache holds more than 5 items, then only that row is redrawn.
    ''' </summary>
    Public Sub RefreshRow(ByVal pintIndex As Integer)
        If Me.ISScrolling Then Exit Sub
        Dim lintCacheIndex As Integer = pintIndex - Me.IndexOfFirstCachedItem
        If pintIndex >= Me.IndexOfFirstCachedItem AndAlso pintIndex <= Me.IndexOfFirstCachedItem + Me.CacheLength Then
            SyncLock MyBase.myListViewItemHash
                If MyBase.myListViewItemHash.Count > lintCacheIndex Then MyBase.myListViewItemHash.Item(lintCacheIndex) = Me.MakeListViewItem(pintIndex)
            End SyncLock
            ' Keeps the base class's last-retrieved item pointing at the new object so it does not
            ' hand back the stale one.
            If pintIndex = Me.lastRetrieveVirtualItemIndex Then Me.lastRetrieveVirtualItem = DirectCast(MyBase.myListViewItemHash(lintCacheIndex), OLVListItem)
            Me.RedrawItems(pintIndex, pintIndex, False)

        End If

    End Sub
    ''' <summary>
    ''' Compiles C# source in memory with no debug info and returns the results without checking
    ''' them, so callers must inspect Errors. Each call yields a separate in-memory assembly.
    ''' </summary>
    Public Shared Function CompileScript(ByVal source As String) As CodeDom.Compiler.CompilerResults
        Dim Results As CodeDom.Compiler.CompilerResults
        Dim Options As New CodeDom.Compiler.CompilerParameters
        Options.GenerateExecutable = False
        Options.GenerateInMemory = True
        Options.IncludeDebugInformation = False
        Dim Provider As CodeDom.Compiler.CodeDomProvider
        Provider = CodeDom.Compiler.CodeDomProvider.CreateProvider("CSharp")
        Results = Provider.CompileAssemblyFromSource(Options, source)
        Return Results
    End Function


    Public Overloads Property View() As Windows.Forms.View
        Get
            Return MyBase.View
        End Get
        Set(ByVal Value As Windows.Forms.View)
            MyBase.View = Value
        End Set
    End Property

#Region "Unwanted code Here"
    ''' <summary>
    ''' Stores header text and a numeric id. For example, "12" gives a ColumnId of 12, while
    ''' Nothing, blank or "abc" leaves it at -1.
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
            Me.Text = pstrName
            If pstrColumnId IsNot Nothing AndAlso pstrColumnId.Trim.Length > 0 AndAlso IsNumeric(pstrColumnId) Then
                mintColumnId = CInt(pstrColumnId)
            End If

        End Sub
    End Class
#End Region

#Region "Data for Columns logic"

    ''' <summary>
    ''' Acts only when field 0 of record 0 is zero or negative. Fields 2, 3 and 4 then give the
    ''' record count, the column count and the optional totals-row index. For example, a blank field
    ''' 4 becomes "-1", which means no totals, while "12" sets TotalIncluded with row 12 as totals.
    ''' A conversion error is rethrown to SetMessage.
    ''' </summary>
    Private Sub SetColumnMessage(ByVal pData As RecordSplitter.RecordHelper)

        Try

            If Convert.ToInt16(pData.getField(0, 0)) <= 0 Then

                mintNumberOfRecords = Convert.ToInt32(pData.getField(0, 2))
                mintNumberOfColumns = Convert.ToInt16(pData.getField(0, 3))
                If pData.getRecord(0).Length > 4 Then
                    If pData.getField(0, 4).Trim = "" Then
                        pData.setField(0, 4, "-1")
                    End If
                    mintRowIndexOfTotals = Convert.ToInt32(pData.getField(0, 4))
                    TotalIncluded = True
                    If mintRowIndexOfTotals < 0 Then
                        mintRowIndexOfTotals = -1
                        TotalIncluded = False
                    End If
                Else
                    TotalIncluded = False
                    mintRowIndexOfTotals = -1

                End If
                ' These nest inside SetMessage's own BeginUpdate and SuspendLayout, so drawing
                ' resumes only after the outer calls end.
                Me.SuspendLayout()
                Me.BeginUpdate()
                Try
                    Me.Items.Clear()
                    FillListViewColumns(pData)
                    ' Set only after the columns were rebuilt without error; SetMessage uses it to
                    ' decide on column sizing.
                    mblnMessageSet = True
                Finally
                    Me.EndUpdate()


                    Me.ResumeLayout(True)
                End Try
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Record 1 gives names, 2 types, 3 widths and 4 positions. Each column's aspect name Field_i
    ''' binds it to the matching field of the generated class. Columns marked "H" get width 0. "L"
    ''' aligns left, and any other alignment aligns right.
    ''' </summary>
    Private Sub FillListViewColumns(ByVal pData As RecordSplitter.RecordHelper)
        ' Me.Clear removes both columns and items, so this must run before any rows are set.
        ReDim mobjColumnDetails(mintNumberOfColumns - 1)
        Me.Clear()
        For i As Integer = 0 To mintNumberOfColumns - 1
            mobjColumnDetails(i) = New ColumnDetail
            mobjColumnDetails(i).Name = pData.getField(1, i)
            mobjColumnDetails(i).SetType(pData.getField(2, i))
            mobjColumnDetails(i).Length = Convert.ToInt16(pData.getField(3, i))
            mobjColumnDetails(i).Position = Convert.ToInt16(pData.getField(4, i))
            If mobjColumnDetails(i).Visible = "H" Then
                mobjColumnDetails(i).Length = 0
            End If
            If mobjColumnDetails(i).Visible <> "H" Then
                If mobjColumnDetails(i).Alignment = "L" Then
                    Dim lobjColumnHeader As OLVColumn
                    lobjColumnHeader = New OLVColumn(mobjColumnDetails(i).Name, "Field_" & i.ToString)
                    ' Convert.ToInt16 limits widths to 32767 and throws on a larger value.
                    lobjColumnHeader.Width = Convert.ToInt16(mobjColumnDetails(i).Length)
                    lobjColumnHeader.TextAlign = HorizontalAlignment.Left
                    Me.Columns.Add(lobjColumnHeader)
                Else
                    Dim lobjColumnHeader As OLVColumn
                    lobjColumnHeader = New OLVColumn(mobjColumnDetails(i).Name, "Field_" & i.ToString)
                    lobjColumnHeader.Width = Convert.ToInt16(mobjColumnDetails(i).Length)
                    lobjColumnHeader.TextAlign = HorizontalAlignment.Right
                    Me.Columns.Add(lobjColumnHeader)
                End If
            Else
                Dim lobjColumnHeader As OLVColumn
                lobjColumnHeader = New OLVColumn(mobjColumnDetails(i).Name, "Field_" & i.ToString)
                lobjColumnHeader.Width = 0
                lobjColumnHeader.TextAlign = HorizontalAlignment.Right
                Me.Columns.Add(lobjColumnHeader)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns part 1 of the saved header split on "|", or Nothing before any message has been set.
    ''' </summary>
    Public Function GetColumnHeaders() As String()
        If mstrColumnHeader IsNot Nothing Then
            Try
                If mstrColumnHeader IsNot Nothing AndAlso mstrColumnHeader.Length > 1 AndAlso mstrColumnHeader(1) IsNot Nothing Then
                    Return mstrColumnHeader(1).Split(New Char() {"|"c})
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rejoins parts 1 to 4 with "~" and drops part 0. For example, parts A, B, C, D, E give
    ''' "B~C~D~E". Any missing part makes it return Nothing.
    ''' </summary>
    Public Function GetHeaderString() As String
        Dim lobjStrBuilder As New StringBuilder
        Try
            If mstrColumnHeader IsNot Nothing AndAlso mstrColumnHeader(1) IsNot Nothing Then
                lobjStrBuilder.Append(mstrColumnHeader(1).ToString)
                lobjStrBuilder.Append("~")
                lobjStrBuilder.Append(mstrColumnHeader(2).ToString)
                lobjStrBuilder.Append("~")
                lobjStrBuilder.Append(mstrColumnHeader(3).ToString)
                lobjStrBuilder.Append("~")
                lobjStrBuilder.Append(mstrColumnHeader(4).ToString)

                Return lobjStrBuilder.ToString

            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Includes hidden columns, whose width is 0, so they add nothing.
    ''' </summary>
    Private Function SumColumnWidths() As Integer
        Dim lintSumOfWidth As Integer = 0
        For i As Integer = 0 To Me.Columns.Count - 1
            lintSumOfWidth += Me.Columns.Item(i).Width
        Next
        Return lintSumOfWidth
    End Function

    ''' <summary>
    ''' The width is the sum of the columns plus 20, and the height has one extra row for the header
    ''' plus 10. For example, 10 rows of 18 pixels give 11 × 18 + 10 = 208. The location is kept,
    ''' and errors are ignored.
    ''' </summary>
    Public Sub SizeToFitGrid()
        Dim lobjRectangle As Rectangle
        Try
            If Me.Items.Count > 0 Then
                lobjRectangle = Me.Items.Item(0).GetBounds(ItemBoundsPortion.Entire)
                lobjRectangle.Width = Me.SumColumnWidths + 20

                lobjRectangle.Height = Me.Items.Count * lobjRectangle.Height + lobjRectangle.Height + 10 + 0

                Me.SetBounds(Me.Bounds.X, Me.Bounds.Y, lobjRectangle.Width, lobjRectangle.Height)
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Every mode starts at column 1, so the first column always keeps its width. A width of -1
    ''' fits the column to its content and -2 fits it to its header.
    ''' </summary>
    Private Sub AutoAdjustColumns()
        If mintAutoAdjust = 0 Then Exit Sub

        ' For example, content needing 40 with a declared length of 60 gives 60, and content
        ' needing 90 gives 90; a column with length 0 is set to width 0.
        If mintAutoAdjust = 3 Then
            'If length is specified then it should be max of length and data
            For i As Integer = 1 To Me.Columns.Count - 1

                Me.Columns.Item(i).Width = -1
            Next
            For i As Integer = 1 To Me.Columns.Count - 1
                If mobjColumnDetails(i).Length <> 0 Then
                    If Me.Columns.Item(i).Width < mobjColumnDetails(i).Length Then
                        Me.Columns.Item(i).Width = mobjColumnDetails(i).Length
                    End If
                Else
                    Me.Columns.Item(i).Width = 0
                End If
            Next

        ElseIf mintAutoAdjust = 1 Then
            For i As Integer = 1 To Me.Columns.Count - 1

                Me.Columns.Item(i).Width = -2
            Next

        ElseIf mintAutoAdjust = 2 Then
            For i As Integer = 1 To Me.Columns.Count - 1

                Me.Columns.Item(i).Width = -1
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Refuses every check on the totals row, so bulk checking and CheckedItems never include it.
    ''' </summary>
    Private Sub InheritedList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Me.ItemCheck

        If mblnTotalIncluded AndAlso e.Index = mintRowIndexOfTotals Then
            e.NewValue = CheckState.Unchecked
        End If

    End Sub

#Region "Personalise ContextMenu Click Event handlers For Listview"


    ''' <summary>
    ''' Persists column settings through frmScreenFields, using the host's column collection from
    ''' GetColumnProperties if one is given, otherwise this control's columns. VB treats Nothing as
    ''' equal to "", so only a non-empty result, which includes "NULL", marks the classes stale and
    ''' raises ColumnResizePositionComplete.
    ''' </summary>
    Private Sub mntSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSaveSettings.Click
        Dim lfrmScreenFields As New frmScreenFields()
        Dim lobjColumnHeaderColl As ColumnHeaderCollection = Nothing
        lfrmScreenFields.Visible = False
        lfrmScreenFields.ScreenId = CLng(mstrScreenId)
        lfrmScreenFields.DataForStocks = Me.mobjGetDataForStocks
        lfrmScreenFields.SetLocalDatabaseConnections(mobjScreensCon, mobjUserScreenFieldsCon)
        lfrmScreenFields.FetchNSaveToLDB = Me.mblnFetchNSaveToLDB
        lfrmScreenFields.Visible = False
        ' Or evaluates both sides; the user id is passed only when there is no data object or the
        ' id is positive.
        If Me.mobjGetDataForStocks Is Nothing Or Me.mlngUserId > 0 Then
            lfrmScreenFields.UserId = Me.mlngUserId
        End If
        RaiseEvent GetColumnProperties(lobjColumnHeaderColl)
        Dim lstrMessage As String
        If lobjColumnHeaderColl IsNot Nothing Then
            ' A host-supplied collection returns a record message, so field 1 of record 0 is
            ' shown; the fallback path shows the raw result instead.
            lstrMessage = lfrmScreenFields.PersistInformation(lobjColumnHeaderColl)
            Dim lobjRecordHelper As New RecordSplitter.RecordHelper(lstrMessage)
            MessageBox.Show(lobjRecordHelper.getField(0, 1), GUI.Constants.MY_TITLE, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)

        Else

            lstrMessage = lfrmScreenFields.PersistInformation(Me.Columns)
            MessageBox.Show(lstrMessage, "Columns Settings", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        lfrmScreenFields = Nothing

        If (Not lstrMessage = "") Or lstrMessage = "NULL" Then
            Me.mblnColumnResizedHandled = False
            RaiseEvent ColumnResizePositionComplete()
        End If
    End Sub

    ''' <summary>
    ''' Hides the parent while the modal column dialog is open. The net-position screen is also
    ''' given the current columns. The row classes are marked stale whatever the dialog result.
    ''' </summary>
    Private Sub mntSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntSelectColumns.Click
        Dim lfrmScreenFields As New frmScreenFields()
        lfrmScreenFields.ScreenId = CLng(mstrScreenId)
        lfrmScreenFields.DataForStocks = Me.mobjGetDataForStocks
        If Me.mobjGetDataForStocks Is Nothing Or Me.mlngUserId > 0 Then
            lfrmScreenFields.UserId = Me.mlngUserId
        End If
        lfrmScreenFields.FetchNSaveToLDB = Me.mblnFetchNSaveToLDB
        Me.Parent.Visible = False
        If CDbl(mstrScreenId) = ScreenConstants.SCREEN_LIST_NETPOSITION Then
            lfrmScreenFields.ColumnsForNetPosition = Me.Columns
        End If
        lfrmScreenFields.ShowDialog(Me)
        Me.Parent.Visible = True
        lfrmScreenFields.Dispose()

        Me.mblnColumnResizedHandled = False
        RaiseEvent ColumnResizePositionComplete()
    End Sub

    ''' <summary>
    ''' Checks every row up to the one before the totals row. For example, 50 rows with totals check
    ''' rows 0 to 48.
    ''' </summary>
    Private Sub mntSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSelectAll.Click
        If Me.GetItemCount > 0 Then
            Dim lintUpperLimit As Integer
            If Me.TotalIncluded Then
                lintUpperLimit = Me.GetItemCount - 2
            Else
                lintUpperLimit = Me.GetItemCount - 1
            End If
            For i As Integer = 0 To lintUpperLimit
                Me.CheckObject(Me.GetModelObject(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Uses the same range as select-all, so the totals row is never unchecked here either.
    ''' </summary>
    Private Sub mntDeSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntDeSelectAll.Click
        If Me.GetItemCount > 0 Then
            Dim lintUpperLimit As Integer
            If Me.TotalIncluded Then
                lintUpperLimit = Me.GetItemCount - 2
            Else
                lintUpperLimit = Me.GetItemCount - 1
            End If

            For i As Integer = 0 To lintUpperLimit
                Me.UncheckObject(Me.GetModelObject(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists each column as "text = width" in a message box, hidden columns included.
    ''' </summary>
    Private Sub mntGetColumnsWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntGetColumnsWidth.Click
        Dim lobjStrBuilder As New StringBuilder
        For Each lobjColumn As ColumnHeader In Me.Columns
            lobjStrBuilder.AppendLine(lobjColumn.Text & " = " & CStr(lobjColumn.Width))
        Next
        MessageBox.Show(lobjStrBuilder.ToString, GUI.Constants.MY_TITLE, _
                     MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Runs each time the menu opens, unless it has already been merged. Visibility is set in
    ''' layers: DisableRightClick first, then column-dependent enabling, then the Show* flags, then
    ''' the checkbox items.
    ''' </summary>
    Private Sub cmPersistInfo_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmPersistInfo.Opening
        If Me.mblnismerge Then
            Exit Sub

        End If

        Dim lblnRightClickDisabled As Boolean = mblnDisableRightClick
        mntSaveSettings.Visible = Not lblnRightClickDisabled
        mntSelectColumns.Visible = Not lblnRightClickDisabled
        mntGetColumnsWidth.Visible = Not lblnRightClickDisabled
        mntSaveSettings.Visible = Not lblnRightClickDisabled
        mntSaveToTextFile.Visible = Not lblnRightClickDisabled

        mntMenuItemSeperator1.Visible = Not lblnRightClickDisabled
        mntSelectAll.Visible = Not lblnRightClickDisabled
        mntDeSelectAll.Visible = Not lblnRightClickDisabled
        ' The second separator and the checkbox toggle stay hidden in every path through this
        ' handler.
        mntMenuItemSeperator2.Visible = False
        mntToggleCheckBox.Visible = False

        If lblnRightClickDisabled Then
            Exit Sub
        End If

        ' Save settings and column selection are enabled only when the grid has columns.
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

        Dim lblnShowCheckbox As Boolean = False
        If Me.CheckBoxes = False Then
            lblnShowCheckbox = False
        Else
            ' Select and deselect all appear only when checkboxes are on, multi-select is on and
            ' there are rows.
            If Me.CheckBoxes AndAlso Me.MultiSelect AndAlso Me.Items.Count > 0 Then
                lblnShowCheckbox = True

            End If
        End If
        'Show/hide Check Box column
        mntMenuItemSeperator1.Visible = lblnShowCheckbox
        mntSelectAll.Visible = lblnShowCheckbox
        mntDeSelectAll.Visible = lblnShowCheckbox

        ' Rebuilds the menu in a fixed order each time, so items from earlier openings do not pile
        ' up.
        cmPersistInfo.Items.Clear()
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntCopy, Me.mntSaveSettings, Me.mntSelectColumns, Me.mntGetColumnsWidth, Me.mntSaveToTextFile})
        cmPersistInfo.Items.Add(Me.mntMenuItemSeperator1)
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntSelectAll, Me.mntDeSelectAll})
        cmPersistInfo.Items.Add(Me.mntMenuItemSeperator2)
        cmPersistInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntToggleCheckBox})

        If Me.CheckBoxes Then
            Me.mntToggleCheckBox.Text = "Hide CheckBoxes"
        Else
            mntToggleCheckBox.Text = "Show CheckBoxes"
        End If

        ' Merges the host form's context menu once and sets mblnismerge, after which this handler
        ' returns at once.
        If Me.FindForm() IsNot Nothing AndAlso Me.ContextMenuStrip IsNot Nothing AndAlso Me.FindForm.ContextMenuStrip IsNot Nothing AndAlso Me.FindForm.ContextMenuStrip.Items.Count > 0 Then
            Dim lobjToolStrip As New ToolStripSeparator
            Me.cmPersistInfo.Items.Add(lobjToolStrip)
            Me.cmPersistInfo.AllowMerge = True
            ToolStripManager.Merge(Me.FindForm.ContextMenuStrip, Me.cmPersistInfo)
            mblnismerge = True
            Me.cmPersistInfo.Items.Add(lobjToolStrip)

        End If
        Me.ContextMenuStrip = Me.cmPersistInfo

    End Sub
    ''' <summary>
    ''' Copies the selected rows, rebuilt from the model objects, as comma-terminated lines; a
    ''' subitem is skipped when its column's width is 0. Subitem j is matched to column j, and any
    ''' error is ignored.
    ''' </summary>
    Private Sub copySelitemsToClipboard()
        Try
            If Me.Items.Count > 0 Then

                Dim lobjStrBuilder As New StringBuilder()
                Dim litem As ListViewItem
                Dim j As Short
                For Each litem In Me.SelectedItems
                    For j = 0 To CShort(litem.SubItems.Count - 1)
                        'check the Column length if its 0 then Dont append as the column is hidden
                        If Me.Columns.Item(j).Width > 0 Then
                            lobjStrBuilder.Append(litem.SubItems(j).Text & ",")
                        End If
                    Next
                    lobjStrBuilder.Append(vbCrLf)
                Next

                ' Passing True keeps the text on the clipboard after the application exits.
                Clipboard.SetDataObject(lobjStrBuilder.ToString(), True)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the visible columns, and then every row, to a user-chosen file. The checkbox column 0
    ''' is left out unless SaveCheckBoxColumn is set. Commas inside values are removed, so
    ''' "1,250.50" is written as 1250.50. Afterwards a .csv file is opened in Excel, or Notepad if
    ''' that fails, and a .txt file in Notepad.
    ''' </summary>
    Public Sub SaveToTextFile(Optional ByVal pblnSkipHeader As Boolean = False)
        RaiseEvent RefreshListView()
        Dim lSW As StreamWriter = Nothing
        Dim lFileName As SaveFileDialog = New SaveFileDialog
        Dim strTextInLine As StringBuilder = New StringBuilder
        Try
            Try
                ' The suggested file name comes from the top-level window's caption; any failure
                ' is ignored.
                lFileName.FileName = Me.TopLevelControl.Text
            Catch ex As Exception

            End Try
            lFileName.AddExtension() = True
            lFileName.DefaultExt = "*.csv"
            lFileName.Filter = "Comma Seperated File (*.csv)|*.csv|Text files (*.txt)|*.txt|All files (*.*)|*.*"
            lFileName.InitialDirectory = Application.StartupPath
            Dim lDiaRes As DialogResult
            lDiaRes = lFileName.ShowDialog()
            ' Cancelling the dialog returns at once, and no file is written.
            If lDiaRes <> Windows.Forms.DialogResult.OK Then

                Exit Sub
            End If
        Catch ex As Exception
        End Try
        Try
            ' CheckPathExists and CheckFileExists are the dialog's validation settings, not
            ' results for this file, and the inner If has no body.
            If lFileName.CheckPathExists Then
                If lFileName.CheckFileExists Then
                End If
                Me.Cursor = Cursors.WaitCursor
                Dim lstrFileName As String = lFileName.FileName
                lSW = New StreamWriter(lstrFileName, False)
                If pblnSkipHeader = False Then
                    For Each lclmHead As ColumnHeader In Me.Columns
                        If lclmHead.Width > 0 Then
                            If strTextInLine.Length > 0 Then
                                strTextInLine.Append(",")
                            End If
                            ' When column 0 is skipped, nothing has been appended yet, so no
                            ' leading comma is written. For example, columns check, A and B give
                            ' the header "A,B".
                            If Not (Me.CheckBoxes) OrElse Me.mblnSaveCheckBoxColumn OrElse lclmHead.Index <> 0 Then
                                strTextInLine.Append(lclmHead.Text)
                            End If


                        End If


                    Next
                    lSW.WriteLine(strTextInLine.ToString)
                End If
                strTextInLine.Remove(0, strTextInLine.Length)
                For i As Integer = 0 To Me.Items.Count - 1
                    Dim lItem As ListViewItem = Me.Items(i)
                    For j As Integer = 0 To lItem.SubItems.Count - 1
                        If Me.Columns.Item(j).Width > 0 Then

                            If j = 0 AndAlso Me.CheckBoxes AndAlso Not Me.mblnSaveCheckBoxColumn Then
                                Continue For
                            End If
                            If strTextInLine.Length > 0 Then
                                strTextInLine.Append(",")
                            End If
                            'Need not write Comma with data if data contains comma
                            strTextInLine.Append(Replace(lItem.SubItems(j).Text, ",", ""))
                        End If
                    Next
                    lSW.WriteLine(strTextInLine.ToString)
                    strTextInLine.Remove(0, strTextInLine.Length)
                Next
                strTextInLine = Nothing
                lSW.Flush()
                lSW.Close()
                lSW = Nothing
                Me.Cursor = Cursors.Default
                MessageBox.Show("Data Successfully stored to " & lstrFileName, GUI.Constants.MY_TITLE, _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)

                Me.Cursor = Cursors.WaitCursor
                ' Mid takes the last three characters, compared case-insensitively, to choose the
                ' viewer.
                If Mid(lstrFileName, lstrFileName.Length - 2, 3).ToUpper = "csv".ToUpper Then
                    Try
                        Shell("Excel """ & lstrFileName & """", AppWinStyle.MinimizedFocus)
                    Catch ex As Exception
                        Shell("Notepad """ & lstrFileName & """", AppWinStyle.NormalFocus)
                    End Try

                End If

                If Mid(lstrFileName, lstrFileName.Length - 2, 3).ToUpper = "txt".ToUpper Then
                    Shell("Notepad """ & lstrFileName & """", AppWinStyle.NormalFocus)
                End If
                Me.Cursor = Cursors.Default

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Some Error Occured While Saving the File " & vbCrLf & ex.Message, GUI.Constants.MY_TITLE, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Always restores the cursor, and closes the writer if the write path threw before its
            ' own Close.
            Me.Cursor = Cursors.Default
            If (Not lSW Is Nothing) Then
                lSW.Close()

            End If

        End Try
    End Sub

    Private Sub mntSaveToTextFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntSaveToTextFile.Click
        SaveToTextFile()
    End Sub

    Private Sub mntCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntCopy.Click
        copySelitemsToClipboard()
    End Sub

#End Region

    ''' <summary>
    ''' Cancels every label edit, so rows are never renamed in place.
    ''' </summary>
    Private Sub InheritedList_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles Me.BeforeLabelEdit
        e.CancelEdit = True
    End Sub

    'Get value of column selected by the user for list view.
    Public Function GetSelectedValue(ByVal pstrColumnHeader As String) As String
        ' Matches the header text trimmed and case-insensitively. A single checked row wins when
        ' checkboxes are on; otherwise a single selected row is used. Any other case, or an error,
        ' returns Nothing.
        Try
            If pstrColumnHeader IsNot Nothing Then
                pstrColumnHeader = pstrColumnHeader.Trim.ToUpper
                If Me.CheckBoxes AndAlso Me.CheckedItems.Count = 1 Then
                    For i As Integer = 0 To Me.Columns.Count - 1
                        If pstrColumnHeader = Me.Columns(i).Text.Trim.ToUpper() Then
                            Return DirectCast(Me.CheckedItems(0), ListViewItem).SubItems(i).Text
                        End If
                    Next
                End If

                If Me.SelectedIndices.Count = 1 Then
                    For i As Integer = 0 To Me.Columns.Count - 1
                        If pstrColumnHeader = Me.Columns(i).Text.Trim.ToUpper() Then
                            Return Me.GetItemAt(Me.SelectedIndices(0), i)
                        End If
                    Next

                End If
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns -999 when neither name matches and also if an exception occurs, for example on a
    ''' null name.
    ''' </summary>
    Public Function GetColumnIndexForMultinames(ByVal pstrColumnHeader As String, ByVal pstrAlternateNM As String) As Integer
        ' Returns the first column whose text matches either name.
        Try
            Dim lintColumnIndex As Integer = -999
            For Each lobjColHeader As ColumnHeader In Me.Columns
                If lobjColHeader.Text.Trim.ToUpper = pstrColumnHeader.Trim.ToUpper OrElse lobjColHeader.Text.Trim.ToUpper = pstrAlternateNM.Trim.ToUpper Then
                    lintColumnIndex = lobjColHeader.Index
                    Exit For
                End If
            Next

            Return lintColumnIndex
        Catch ex As Exception

        End Try
        Return -999
    End Function

    ''' <summary>
    ''' Returns -999 for a blank name or when no column text matches, trimmed and ignoring case.
    ''' </summary>
    Public Function GetColumnIndex(ByVal pstrColumnHeader As String) As Integer
        Dim lintColumnIndex As Integer = -999
        Try
            If Not String.IsNullOrWhiteSpace(pstrColumnHeader) Then
                pstrColumnHeader = pstrColumnHeader.Trim.ToUpper

                For i As Integer = 0 To Me.Columns.Count - 1
                    If pstrColumnHeader = Me.Columns(i).Text.Trim.ToUpper() Then
                        lintColumnIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return lintColumnIndex
    End Function
    'Returns the values of a particular column for all the rows.

    Public Function GetAllTheSelectedValues(ByVal pstrColumnHeader As String) As String()
        ' Returns the named column's value for every row, not only selected ones. The array always
        ' has Items.Count slots; an unknown or blank header leaves them all Nothing.
        Dim lstrValues(Me.Items.Count - 1) As String
        Dim lintColumnIndex As Integer = -999
        Try

            If Not String.IsNullOrWhiteSpace(pstrColumnHeader) Then
                pstrColumnHeader = pstrColumnHeader.Trim.ToUpper

                For i As Integer = 0 To Me.Columns.Count - 1
                    If pstrColumnHeader = Me.Columns(i).Text.Trim.ToUpper() Then
                        lintColumnIndex = i
                        Exit For
                    End If
                Next
                If lintColumnIndex <> -999 Then
                    For i As Integer = 0 To Me.Items.Count - 1

                        lstrValues(i) = Me.GetItemAt(i, lintColumnIndex)

                    Next
                End If

            End If
            Return lstrValues
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Uses the older ContextMenu rather than ContextMenuStrip, merging the form's menu between two
    ''' separators when both have one.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        If Me.FindForm() IsNot Nothing AndAlso Me.ContextMenu IsNot Nothing AndAlso Me.FindForm.ContextMenu IsNot Nothing AndAlso Me.FindForm.ContextMenu.MenuItems.Count > 0 Then
            Me.ContextMenu.MenuItems.Add("-")
            Me.ContextMenu.MergeMenu(Me.FindForm.ContextMenu)
            Me.ContextMenu.MenuItems.Add("-")
        End If
    End Sub

    'Check Box column in Listview
    Private Sub mntToggleCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mntToggleCheckBox.Click
        Me.CheckBoxes = Not (Me.CheckBoxes)
    End Sub

    Private Sub mntToggleCheckBox_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mntToggleCheckBox.DropDownOpening
        If CheckBoxes Then
            mntToggleCheckBox.Text = "Hide CheckBoxes"
        Else

            mntToggleCheckBox.Text = "Show CheckBoxes"
        End If
    End Sub


    ''' <summary>
    ''' After this clears the objects and sets the base cache to Nothing, the cache-using row
    ''' methods, such as RemoveObjectAt, insertItem and RefreshRow, must not be called.
    ''' </summary>
    Private Sub ParentFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Me.ClearObjects()
        If Me.myListViewItemHash IsNot Nothing Then
            Me.myListViewItemHash.Clear()
            Me.myListViewItemHash = Nothing

        End If
    End Sub
    ''' <summary>
    ''' Attached by SetMessage alongside the closing handler; it takes no action.
    ''' </summary>
    Private Sub ParentFormMove(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Skips the check when the scroll came through keyboard handling, detected by "HandleKeyDown"
    ''' in the stack trace. Otherwise every selected row outside a middle band loses focus and
    ''' selection. For example, with 18-pixel rows in a 400-pixel control, a row is kept only when
    ''' 28 &lt; Y &lt; 344.
    ''' </summary>
    Private Sub InheritedVirtualListfast_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll
        'Check if its is Scrolled by using mouse wheel then dont set the focus to the selected Item.
        Dim lstrStackTrace As New System.Diagnostics.StackTrace
        If lstrStackTrace.ToString.Contains("HandleKeyDown") Then Exit Sub

        ' We will simply remove the Focus from the Rows if the Row is not in the visible area.
        Dim alstrSelectedItemIndices As New ArrayList
        Dim lobjItem As OLVListItem
        ' The indices are copied first because deselecting rows changes SelectedIndices while it
        ' is being walked.
        For lintKeyCounter = 0 To Me.SelectedIndices.Count - 1
            alstrSelectedItemIndices.Add(Me.SelectedIndices(lintKeyCounter))
        Next

        For lintKeyCounter = 0 To alstrSelectedItemIndices.Count - 1
            lobjItem = DirectCast(Me.Items(alstrSelectedItemIndices(lintKeyCounter)), OLVListItem)
            'Check the Current Visible region so that we can set the focus on the appropriate item.

            If lobjItem.Position.Y > lobjItem.Bounds.Height + 10 AndAlso lobjItem.Position.Y + lobjItem.Bounds.Height + 10 < Me.Height - (lobjItem.Bounds.Height + 10) Then

            Else
                lobjItem.Focused = False
                lobjItem.Selected = False
            End If
        Next
    End Sub

End Class
