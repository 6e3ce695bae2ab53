' Lets the user choose which columns a screen shows, in what order and at what width, and then
' saves that choice. On load, the Net Position screen (when not using the local database) builds
' its list from a column-header collection passed in by the caller. Every other case goes through
' LoadScreenFields and LoadFields, which fetch field records from LocalDb.ScreenSQL or from the
' server and keep the parsed RecordHelper in mobjRecordHelper. Saving goes either to
' SaveNetColumnListToFile, which writes a per-user text file, or to SaveData, which builds flat
' name/value arrays. SaveData, IsRemovable and GetWidth all read the records and counts that
' LoadFields left behind, so a load must come before them. Callers set ScreenId, the data source
' or the connections, and FetchNSaveToLDB before the form loads.
Option Explicit On 

#Region "Imports "
Imports Constants
Imports System.Text
Imports RecordSplitter
Imports DataForStocks
Imports CommonDialog.MyMessage
Imports CommonDialog.MessageButtons
Imports CommonDialog.CustomDialogIcons
Imports CommonDialog.CallingParams
Imports System.Data.SqlClient
Imports System.Collections
Imports System.Collections.Generic
Imports Utilities
Imports System.ComponentModel
Imports System.Runtime.InteropServices
#End Region

Public Class frmScreenFields
    Inherits GUI.cmpForm

#Region "Declarations"

    ''' <summary>
    ''' Selected screen id; -1 means no screen, and LoadScreenFields and LoadFields then do nothing.
    ''' </summary>
    Private mlngScreenId As Long
    ''' <summary>
    ''' Six fetch slots, but LoadScreenFields fills only the first four names and LoadFields the
    ''' first four values; the last two go to the server as Nothing.
    ''' </summary>
    Private mstrFetchParameterNames(5) As String
    Private mstrFetchParameterValues(5) As String
    ''' <summary>
    ''' Sized and filled in LoadScreenFields; SaveData appends a row number to each entry to build
    ''' the per-row parameter names.
    ''' </summary>
    Private mstrSaveParameterNames() As String
    ''' <summary>
    ''' Parsed result of the last fetch: record 0 is a header and records 1 onward are field rows.
    ''' SaveData replaces it with the parsed save result.
    ''' </summary>
    Private mobjRecordHelper As RecordHelper
    ''' <summary>
    ''' Count of rows that LoadFields marked as shown (default or not removable), excluding
    ''' set-to-default loads; SaveData pads its output to at least this many rows.
    ''' </summary>
    Private mintNumberOfShowRecords As Integer
    ''' <summary>
    ''' Number of rows in the last load, either fetched records or net-position headers; it bounds
    ''' the lookups in IsRemovable, GetWidth and SaveData.
    ''' </summary>
    Private mintNumberOfRecords As Integer
    Private mobjGetDataForStocks As DataForStocks.GetDataForStocks
    Private mobjScreens As LocalDb.ScreenSQL
    Private mlngUserId As Long
    ''' <summary>
    ''' True routes fetch and save through LocalDb.ScreenSQL; false uses the server or, for Net
    ''' Position, the text file.
    ''' </summary>
    Private mblnFetchNSaveToLDB As Boolean
    ''' <summary>
    ''' Set while rows are being filled so ItemCheck does not force mandatory columns or reset
    ''' widths during the fill.
    ''' </summary>
    Private mblnIsLoading As Boolean = False '--> Boolean to set column check when loading from file
    ''' <summary>
    ''' Live column headers of the caller's Net Position list view; GetColumnListFrmFile builds its
    ''' rows from these.
    ''' </summary>
    Private mobjColunmHeaderColl As ListView.ColumnHeaderCollection
    Private mobjSQLLiteScreensCon As SqlClient.SqlConnection
    Private mobjSQLLiteUserScreenFieldsCon As SqlClient.SqlConnection
    ''' <summary>
    ''' Header texts of Net Position columns that cannot be unchecked; created only in Load, and
    ''' only for that screen.
    ''' </summary>
    Private mobjMandatoryCols4NetPos As ArrayList

#End Region

#Region "Nested Structure for ColumnHeader"

    ''' <summary>
    ''' Mirrors the layout of the native list-view column record; only iOrder is filled in by the
    ''' SendMessage function below.
    ''' </summary>
    Public Structure LV_COLUMN
        Public mask As Int32
        Public fmt As Int32
        Public cx As Int32
        Public pszText As String
        Public cchTextMax As Int32
        Public iSubItem As Int32
        Public iImage As Int32
        Public iOrder As Int32
    End Structure
    ''' <summary>
    ''' These message constants are passed to the SendMessage function below, which ignores the
    ''' message value and only reads the column's display index.
    ''' </summary>
    Const LVM_FIRST = &H1000
    Const LVM_GETCOLUMN As Integer = LVM_FIRST + 95
    Const LVM_SETCOLUMN As Integer = LVM_FIRST + 96
    ' Stands in for user32's SendMessage (LVM_GETCOLUMN), which Mono cannot call: gives the column's display order.
    Public Shared Function SendMessage(ByVal hWnd As System.IntPtr, ByVal Message As Integer, ByVal wParam As Integer, ByRef objLVCOLUMN As LV_COLUMN) As Integer
        ' Resolves the handle back to a managed ListView; a foreign handle or an out-of-range
        ' column index returns 0 and leaves iOrder unchanged, so a reused structure keeps the
        ' previous column's order.
        Dim lobjListView As ListView = TryCast(Control.FromHandle(hWnd), ListView)
        If lobjListView Is Nothing OrElse wParam < 0 OrElse wParam >= lobjListView.Columns.Count Then Return 0
        objLVCOLUMN.iOrder = lobjListView.Columns(wParam).DisplayIndex
        Return 1
    End Function

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so that cboScreenName exists before the custom setup
    ''' touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitializeComponentCustom()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Sets the datafor stocks in case the value is passed from outside
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public WriteOnly Property DataForStocks() As DataForStocks.GetDataForStocks
        Set(ByVal Value As DataForStocks.GetDataForStocks)
            ' UserId is copied from the data source here, so setting the UserId property
            ' afterwards overrides it, and setting it before is overwritten.
            mobjGetDataForStocks = Value
            If Not mobjGetDataForStocks Is Nothing Then mlngUserId = mobjGetDataForStocks.UserId
        End Set
    End Property

    ''' <summary>
    ''' Sets the columns for Net Position Screen
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ColumnsForNetPosition() As ListView.ColumnHeaderCollection
        Set(ByVal Value As ListView.ColumnHeaderCollection)
            ' Only stored here; GetColumnListFrmFile reads it on load, and when it is Nothing the
            ' form falls back to LoadScreenFields.
            mobjColunmHeaderColl = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the passed connection objects 
    ''' </summary>
    ''' <param name="pobjScreensConnection"></param>
    ''' <param name="pobjUserScreenFieldsConnections"></param>
    ''' <remarks></remarks>
    Public Sub SetLocalDatabaseConnections(ByRef pobjScreensConnection As SqlConnection, _
                                      ByRef pobjUserScreenFieldsConnections As SqlConnection)
        ' Stored for use when LoadFields first creates LocalDb.ScreenSQL; after that object
        ' exists, later calls here do not reach it.
        mobjSQLLiteScreensCon = pobjScreensConnection
        mobjSQLLiteUserScreenFieldsCon = pobjUserScreenFieldsConnections
    End Sub

    ''' <summary>
    ''' Reads Screen Name
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadScreenNames()

        ' Fills the screen combo from ScreenId.txt in the startup folder, one "id,name" pair per
        ' line. Each call appends to the existing items.
        Dim lstrCurrentLine As String
        Dim lstrScreens() As String
        Dim objStrReader As IO.StreamReader = Nothing
        Dim lstrSeparator As String

        lstrCurrentLine = ""
        lstrSeparator = ","

        Try

            objStrReader = New IO.StreamReader(IO.Path.Combine(Application.StartupPath, "ScreenId.txt"))
            ' The real exit is the Nothing check on ReadLine at end of file.
            Do Until IsDBNull(lstrCurrentLine)


                lstrCurrentLine = objStrReader.ReadLine()
                If lstrCurrentLine Is Nothing Then Exit Do
                ' A line with no comma or a non-numeric id throws. The empty Catch then ends
                ' reading, and items added before that line are kept.
                lstrScreens = lstrCurrentLine.Split(CChar(lstrSeparator))
                cboScreenName.Items.Add(New ScreenIds(CLng(lstrScreens(0)), lstrScreens(1)))
            Loop

        Catch ex As Exception

        Finally

            If Not objStrReader Is Nothing Then
                objStrReader.Close()
                objStrReader = Nothing
            End If
        End Try

    End Sub

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Offsets of each value inside one record's block of save parameters, and the column indexes
    ''' used to read fetched rows; SIZE gives the block length of 15 that the local-database save
    ''' format also uses.
    ''' </summary>
    Private Enum UserScreenFields As Integer
        USFID = 0
        USFUSID = 1
        USFModeId = 2
        USFSCRID = 3
        USFSFID = 4
        USFPosition = 5
        USFCreatedBy = 6
        USFCreatedAt = 7
        USFLastUpdatedBy = 8
        USFLastUpdatedAt = 9
        USFFIELD1 = 10
        USFFIELD2 = 11
        USFFIELD3 = 12
        USFFIELD4 = 13
        USFROWSTATE = 14
        SIZE = 15
    End Enum

    ''' <summary>
    ''' Column indexes in fetched field rows for values beyond the save block; SFId matches USFSFID.
    ''' </summary>
    Private Enum UserScreenFieldsPosition As Integer
        SFId = 4
        Width = 12
        DisplayName = 15
        IsRemovable = 16
        IsDefault = 17
    End Enum

#End Region

    Private Sub InitializeComponentCustom()

        cboScreenName.DisplayMember = "Text"
    End Sub

    ''' <summary>
    ''' Net Position without the local database is built from the caller's headers; every other case
    ''' fetches records. Both paths set mblnIsLoading so that ItemCheck leaves the rows as loaded.
    ''' </summary>
    Private Sub frmScreenFields_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' These texts are compared exactly, including case and punctuation, with header texts in
        ' GetColumnListFrmFile and ItemCheck.
        If mlngScreenId = ScreenConstants.SCREEN_LIST_NETPOSITION Then
            mobjMandatoryCols4NetPos = New ArrayList
            mobjMandatoryCols4NetPos.Add("Select")
            mobjMandatoryCols4NetPos.Add("Symbol")
            mobjMandatoryCols4NetPos.Add("CMP")
            mobjMandatoryCols4NetPos.Add("LTP")
            mobjMandatoryCols4NetPos.Add("M2M+PL")
            mobjMandatoryCols4NetPos.Add("M2M")
            mobjMandatoryCols4NetPos.Add("P/L")
            mobjMandatoryCols4NetPos.Add("Del/Intra Day")
            mobjMandatoryCols4NetPos.Add("UserId")
            mobjMandatoryCols4NetPos.Add("Exch")
            mobjMandatoryCols4NetPos.Add("Mkt")
            mobjMandatoryCols4NetPos.Add("Seg")
            mobjMandatoryCols4NetPos.Add("B. Qty")
            mobjMandatoryCols4NetPos.Add("S. Qty.")
            mobjMandatoryCols4NetPos.Add("C/F Qty")
            mobjMandatoryCols4NetPos.Add("C/F Av Pr")
            mobjMandatoryCols4NetPos.Add("B. Val")
            mobjMandatoryCols4NetPos.Add("S. Val")
            mobjMandatoryCols4NetPos.Add("CMP Identifier")
            mobjMandatoryCols4NetPos.Add("Unique Identifier")
            mobjMandatoryCols4NetPos.Add("Dealer Id")
            mobjMandatoryCols4NetPos.Add("Delv/Intra Day")
        End If

        ' Routing depends on ScreenId and FetchNSaveToLDB, so both must be set before the form is
        ' shown.
        If mlngScreenId = ScreenConstants.SCREEN_LIST_NETPOSITION AndAlso FetchNSaveToLDB = False Then
            mblnIsLoading = True
            GetColumnListFrmFile()
            mblnIsLoading = False
        Else
            mblnIsLoading = True
            LoadScreenFields()
            mblnIsLoading = False
        End If

    End Sub

    ''' <summary>
    '''  Loads the Screen Fields For the Selected Screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadScreenFields(Optional ByVal pblnSetToDefault As Boolean = False)

        ' ReDim to the parameter-count constant gives one more slot than that constant, because
        ' the value is an upper bound; indexes 0 to 14 are filled below.
        ReDim mstrSaveParameterNames(UserScreenFieldBean.NUMBER_OF_USERSCREENFIELD_PARAMETERS)
        ReadScreenNames()

        mstrFetchParameterNames(0) = UserScreenFieldBean.f_UsId
        mstrFetchParameterNames(1) = UserScreenFieldBean.f_ModeId
        mstrFetchParameterNames(2) = UserScreenFieldBean.f_ScrId
        ' Carries the reset flag; LoadFields sets its value to "Y" or "N".
        mstrFetchParameterNames(3) = "SETDEFAULT"

        mstrSaveParameterNames(0) = UserScreenFieldBean.f_Id
        mstrSaveParameterNames(1) = UserScreenFieldBean.f_UsId
        mstrSaveParameterNames(2) = UserScreenFieldBean.f_ModeId
        mstrSaveParameterNames(3) = UserScreenFieldBean.f_ScrId
        mstrSaveParameterNames(4) = UserScreenFieldBean.f_SfId
        mstrSaveParameterNames(5) = UserScreenFieldBean.f_Position
        mstrSaveParameterNames(6) = UserScreenFieldBean.f_CreatedBy
        mstrSaveParameterNames(7) = UserScreenFieldBean.f_CreatedAt
        mstrSaveParameterNames(8) = UserScreenFieldBean.f_LastUpdatedBy
        mstrSaveParameterNames(9) = UserScreenFieldBean.f_LastUpdatedAt
        mstrSaveParameterNames(10) = UserScreenFieldBean.f_Field1
        mstrSaveParameterNames(11) = UserScreenFieldBean.f_Field2
        mstrSaveParameterNames(12) = UserScreenFieldBean.f_Field3
        mstrSaveParameterNames(13) = UserScreenFieldBean.f_Field4
        mstrSaveParameterNames(14) = UserScreenFieldBean.f_RowState

        ' The matching combo entry is shown and locked, and LoadFields runs. If ScreenId.txt has
        ' no matching id, no fields are loaded.
        If mlngScreenId <> -1 Then
            For Each lobjItem As ScreenIds In cboScreenName.Items
                If lobjItem.ScreenId = mlngScreenId Then
                    cboScreenName.Text = lobjItem.ScreenName
                    cboScreenName.Enabled = False
                    Call LoadFields(pblnSetToDefault)
                    Exit Sub
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Handles the click event of the button btnGetScreenFields
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnGetScreenFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Uses the id of the last item whose name equals the combo text; with no match, the
        ' previous id is kept.
        For Each lobjItem As ScreenIds In cboScreenName.Items
            If lobjItem.ScreenName = cboScreenName.Text Then
                mlngScreenId = lobjItem.ScreenId
            End If
        Next
        LoadFields()

    End Sub

    ''' <summary>
    ''' Getting column details for Net position screen from a txt file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetColumnListFrmFile()

        ' Builds one row per header of the caller's Net Position list view: text, display order in
        ' the Id column, and current width. Any exception is swallowed and leaves the list partly
        ' filled.
        Try

            Dim lstruct As LV_COLUMN
            Dim lblnretValue As Boolean

            If Not mobjColunmHeaderColl Is Nothing Then

                Call ReadScreenNames()
                'Set the screen name
                For Each lobjItem As ScreenIds In cboScreenName.Items
                    If lobjItem.ScreenId = mlngScreenId Then
                        cboScreenName.Text = lobjItem.ScreenName
                        cboScreenName.Enabled = False
                        Exit For 'To exit for loop
                    End If
                Next

                'Set the Screen Fields
                lstruct = New LV_COLUMN
                ' Mask value passed through unchanged; the SendMessage function here only reads
                ' the column's display index.
                lstruct.mask = &H20


                lvwScreenFields.Items.Clear()
                ' Clear removes columns as well as items, so the four columns are re-added:
                ' checkbox, visible name, and the zero-width Id and Width columns that SubItems 2
                ' and 3 read.
                lvwScreenFields.Clear()
                lvwScreenFields.Columns.Add("", 20, HorizontalAlignment.Right)
                lvwScreenFields.Columns.Add("Columns", lvwScreenFields.Width, HorizontalAlignment.Left)
                lvwScreenFields.Columns.Add("Id", 0, HorizontalAlignment.Left)
                lvwScreenFields.Columns.Add("Width", 0, HorizontalAlignment.Left)
                lvwScreenFields.CheckBoxes = True
                lvwScreenFields.FullRowSelect = True

                For Each lobjColHeader As ColumnHeader In mobjColunmHeaderColl
                    lvwScreenFields.Items.Add("")
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add(lobjColHeader.Text)
                    ' lstruct is reused across headers, so a failed lookup repeats the previous
                    ' header's order.
                    lblnretValue = SendMessage(lobjColHeader.ListView.Handle, LVM_GETCOLUMN, lobjColHeader.Index, lstruct) <> 0
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add(CStr(lstruct.iOrder))
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add(CStr(lobjColHeader.Width))

                    ' A header with zero width counts as hidden unless it is mandatory; for
                    ' example, a zero-width "Symbol" column still comes up checked.
                    If lobjColHeader.Width > 0 OrElse mobjMandatoryCols4NetPos.Contains(lobjColHeader.Text) Then
                        lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).Checked = True
                    Else
                        lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).Checked = False
                    End If
                Next lobjColHeader
                mintNumberOfRecords = mobjColunmHeaderColl.Count
            Else
                ' Without headers from the caller, the form falls back to loading fields from the
                ' server.
                Call LoadScreenFields()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' saving the NetPosition Screen's Column Order/Display Information to a file
    ''' </summary>
    ''' <param name="pobjColumnHeader"></param>
    ''' <remarks></remarks>
    Private Function SaveNetColumnListToFile(Optional ByRef pobjColumnHeader As ListView.ColumnHeaderCollection = Nothing) As String

        ' Writes one line to <startup folder>\<user id>\netpositioncollist.txt. Each column
        ' becomes "text,order,width,flag|". If the user folder is missing, the stream constructor
        ' throws and the failure message is returned.
        Try
            Dim lblnretValue As Boolean
            Dim lstrItemCheck As String
            Dim lstrFilepath As String = IO.Path.Combine(Application.StartupPath, CStr(mlngUserId), "netpositioncollist.txt")
            ' The old file is deleted first, so Append mode always starts an empty file.
            If System.IO.File.Exists(lstrFilepath) Then
                System.IO.File.Delete(lstrFilepath)
            End If

            Dim fs As New System.IO.FileStream(lstrFilepath, System.IO.FileMode.Append, System.IO.FileAccess.Write)
            Dim sw As New System.IO.StreamWriter(fs)

            Dim lsbText As New System.Text.StringBuilder

            ' Without an argument, rows come from this form's list. btnSave has already rewritten
            ' SubItems(2) to each row's index, so the order follows the list as the user arranged
            ' it.
            If pobjColumnHeader Is Nothing Then
                'Save from the Local Control
                For intCounter As Integer = 0 To lvwScreenFields.Items.Count - 1
                    lsbText.Append(lvwScreenFields.Items(intCounter).SubItems(1).Text + ",")
                    lsbText.Append(lvwScreenFields.Items(intCounter).SubItems(2).Text + ",")
                    If lvwScreenFields.Items(intCounter).Checked = True Then
                        lsbText.Append(lvwScreenFields.Items(intCounter).SubItems(3).Text + ",")
                        lstrItemCheck = "1|"
                    Else
                        ' An unchecked row is saved with width 0 and flag 0; for example, an
                        ' unchecked "LTP" at row 3 becomes "LTP,3,0,0|".
                        lsbText.Append("0,")
                        lstrItemCheck = "0|"
                    End If
                    lsbText.Append(lstrItemCheck)
                Next intCounter


            Else
                'Save from the previously displayed Screen
                Dim lstrct As New LV_COLUMN
                lstrct.mask = &H20
                For Each lobjColHeader As ColumnHeader In pobjColumnHeader
                    lsbText.Append(lobjColHeader.Text & ",")
                    lblnretValue = SendMessage(lobjColHeader.ListView.Handle, LVM_GETCOLUMN, lobjColHeader.Index, lstrct) <> 0
                    ' Select is always saved with order 0. Any other column at display position 0
                    ' gets the header count instead; for example, with 24 headers it is written as
                    ' order 24.
                    If lobjColHeader.Text.Trim.ToUpper <> "SELECT" Then
                        If lstrct.iOrder <> 0 Then
                            lsbText.Append(lstrct.iOrder & ",")
                        Else
                            lsbText.Append(pobjColumnHeader.Count & ",")
                        End If
                    Else
                        lsbText.Append("0,")
                    End If

                    lsbText.Append(lobjColHeader.Width & ",")
                    ' Columns saved from the caller's headers are always flagged visible.
                    lsbText.Append("1|")
                Next

            End If

            ' All columns go out as a single line that ends in "|".
            sw.WriteLine(lsbText.ToString)
            sw.Close()
            fs.Close()
            lsbText.Length = 0
            Return "Successfully Saved"

        Catch ex As Exception
            Return "Unable to save column details"
        End Try

    End Function

    ''' <summary>
    ''' Sets the Screen Id
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property ScreenId() As Long
        Get
            Return mlngScreenId
        End Get
        Set(ByVal Value As Long)
            mlngScreenId = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the user Id of the logged in user
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property UserId() As Long
        Get
            Return mlngUserId
        End Get
        Set(ByVal Value As Long)
            mlngUserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets whether to fetch and save the data to sqllite
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property FetchNSaveToLDB() As Boolean
        Get
            Return mblnFetchNSaveToLDB
        End Get
        Set(ByVal Value As Boolean)
            mblnFetchNSaveToLDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the screen fields for the selected screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFields(Optional ByVal pblnSetToDefault As Boolean = False)

        ' Fetches field records for mlngScreenId and rebuilds the list from them. Record 0 carries
        ' an error code in field 0, a message in field 1 and the row count in field 2.
        Dim lintRows As Integer
        Dim lstrRetData As String

        If mlngScreenId <> -1 Then

            mstrFetchParameterValues(0) = CStr(mlngUserId)
            mstrFetchParameterValues(1) = CStr(ScreenConstants.MODE_THICK_CLIENT)
            mstrFetchParameterValues(2) = CStr(mlngScreenId)


            ' "Y" asks the source for default settings instead of the user's saved ones; the
            ' local-database path receives the same flag directly.
            If pblnSetToDefault Then
                mstrFetchParameterValues(3) = "Y"
            Else
                mstrFetchParameterValues(3) = "N"
            End If

            If FetchNSaveToLDB Then
                ' Created once per form with the connections stored at that moment; SaveData needs
                ' this same instance when saving locally.
                If mobjScreens Is Nothing Then
                    mobjScreens = New LocalDb.ScreenSQL(mlngUserId, CInt(mlngScreenId), mobjSQLLiteScreensCon, mobjSQLLiteUserScreenFieldsCon)
                End If
                lstrRetData = mobjScreens.GetPreEditUserScreenFields(pblnSetToDefault)
            Else
                ' Server path; mobjGetDataForStocks must have been set through the DataForStocks
                ' property, or this call fails.
                lstrRetData = mobjGetDataForStocks.GetDataFromServer(ScreenConstants.URL_PRE_EDIT_USER_SCREEN_FIELD, _
                                                mstrFetchParameterNames, _
                                                mstrFetchParameterValues, _
                                                False, Nothing)
            End If
            mobjRecordHelper = New RecordHelper(lstrRetData)

            ' A non-numeric header field makes Convert.ToInt16 throw, and this method does not
            ' catch it.
            If Convert.ToInt16(mobjRecordHelper.getField(0, 0)) > 0 Then
                CommonDialog.MyMessage.Show(mobjRecordHelper.getField(0, 1), "", GUI.Constants.MY_TITLE, MyCriticalIcon)
            Else

                lvwScreenFields.Items.Clear()
                lvwScreenFields.Clear()
                lvwScreenFields.Columns.Add("", 20, HorizontalAlignment.Right)
                lvwScreenFields.Columns.Add("Columns", lvwScreenFields.Width, HorizontalAlignment.Left)
                lvwScreenFields.Columns.Add("Id", 0, HorizontalAlignment.Left)
                lvwScreenFields.Columns.Add("Width", 0, HorizontalAlignment.Left)
                lvwScreenFields.CheckBoxes = True
                lvwScreenFields.FullRowSelect = True

                ' Rows are numbered from 1 because record 0 is the header.
                For lintRows = 1 To Convert.ToInt16(mobjRecordHelper.getField(0, 2))

                    lvwScreenFields.Items.Add("")

                    ' SubItems(1) holds the display name and SubItems(2) the field id;
                    ' IsRemovable, GetWidth and SaveData look rows up by that id.
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add((mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.DisplayName)))
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add(mobjRecordHelper.getField(lintRows, UserScreenFields.USFSFID))
                    lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).SubItems.Add((mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.Width)))

                    ' Default fields and fields that cannot be removed start checked; any value
                    ' other than exactly "Y" or "N" counts as neither.
                    If (mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.IsDefault) = "Y") Or _
                     (mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.IsRemovable) = "N") Then
                        lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).Checked = True
                        If pblnSetToDefault = False Then
                            mintNumberOfShowRecords = mintNumberOfShowRecords + 1
                        End If
                    Else
                        lvwScreenFields.Items(lvwScreenFields.Items.Count - 1).Checked = False
                    End If

                Next
                mintNumberOfRecords = Convert.ToInt16(mobjRecordHelper.getField(0, 2))

            End If

        End If


    End Sub

    ''' <summary>
    ''' Description  : Saves the screen fields for the selected screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SaveData(ByRef pobjColumnHeader As ListView.ColumnHeaderCollection) As String

        ' Builds one block of values per checked row and at least mintNumberOfShowRecords blocks
        ' in all, plus a trailing row count. It sends them to the local database or the server and
        ' returns the message from the parsed reply.
        Dim lstruct As LV_COLUMN
        Dim lblnretValue As Boolean
        Dim index, lintNumberOfCol, lintNumberOfSelRecords As Integer
        Dim lstrParamName(), lstrParamValue() As String
        Dim lstrRetData As String
        lstruct = New LV_COLUMN
        lstruct.mask = &H20


        ' Each row block is this many slots wide; the arrays get two extra slots past the last
        ' block for the row count.
        lintNumberOfCol = UserScreenFieldBean.NUMBER_OF_USERSCREENFIELD_PARAMETERS
        lintNumberOfSelRecords = lvwScreenFields.CheckedItems.Count
        ' Sized for whichever is larger, checked rows or rows shown at load. With a block width of
        ' 15, 4 checked and 3 shown, the upper bound is 62, so 63 slots.
        If lintNumberOfSelRecords > mintNumberOfShowRecords Then
            ReDim lstrParamName(lintNumberOfCol * lintNumberOfSelRecords + 2)
            ReDim lstrParamValue(lintNumberOfCol * lintNumberOfSelRecords + 2)
        Else

            ReDim lstrParamName(lintNumberOfCol * mintNumberOfShowRecords + 2)
            ReDim lstrParamValue(lintNumberOfCol * mintNumberOfShowRecords + 2)
        End If


        ' Checked rows are taken in list order, so a row's position is its rank among checked
        ' rows, not its original record.
        For index = 0 To lvwScreenFields.CheckedIndices.Count - 1

            For columnIndex As Integer = 0 To lintNumberOfCol
                ' Each name is the base save name followed by the row number, for example the id
                ' name followed by "0" for the first checked row.
                lstrParamName(index * lintNumberOfCol + columnIndex) = mstrSaveParameterNames(columnIndex) & index
                If mintNumberOfRecords > index Then
                    ' Values are copied by position: the nth checked row starts from the nth
                    ' fetched record, and the fields below then overwrite that copy.
                    lstrParamValue(index * lintNumberOfCol + columnIndex) = mobjRecordHelper.getField(index + 1, columnIndex)

                End If
            Next columnIndex
            If index <= mintNumberOfRecords Then
                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFUSID) = CStr(mlngUserId)
                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFModeId) = CStr(ScreenConstants.MODE_THICK_CLIENT)
                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFSCRID) = CStr(mlngScreenId)
                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFPosition) = CStr(index)
                ' GetWidth looks the width up from the fetched records by field id, and returns 0
                ' for an id it does not find.
                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFFIELD3) = CStr(GetWidth(lvwScreenFields.Items(lvwScreenFields.CheckedIndices(index)).SubItems(2).Text))
                ' A row whose copied record id is blank takes its width from the list's Width
                ' column instead.
                If lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFID).Trim.Length = 0 Then

                    lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFFIELD3) = lvwScreenFields.Items(lvwScreenFields.CheckedIndices(index)).SubItems.Item(3).Text

                End If
            End If

            ' The field id always comes from the list row, whatever record the values were copied
            ' from.
            lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFSFID) = lvwScreenFields.Items(lvwScreenFields.CheckedIndices(index)).SubItems(2).Text
            Dim lstrFieldText As String = lvwScreenFields.Items(lvwScreenFields.CheckedIndices(index)).SubItems(1).Text
            ' When live headers are passed in, as PersistInformation does, position and width come
            ' from the header with the same text.
            If Not pobjColumnHeader Is Nothing Then
                If lstrFieldText.Trim.Length <> 0 Then
                    For Each lobjColHeader As ColumnHeader In pobjColumnHeader
                        If lobjColHeader.Text = lstrFieldText Then
                            Try
                                lblnretValue = SendMessage(lobjColHeader.ListView.Handle, LVM_GETCOLUMN, lobjColHeader.Index, lstruct) <> 0
                                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFPosition) = CStr(lstruct.iOrder)
                                lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFFIELD3) = CStr(lobjColHeader.Width)
                                Exit For
                            Catch ex As Exception
                                Exit For
                            End Try

                        End If
                    Next lobjColHeader
                Else
                    ' A row with no display name gets position 0 and width 10.
                    lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFPosition) = CStr(0)
                    lstrParamValue(index * lintNumberOfCol + UserScreenFields.USFFIELD3) = CStr(10)
                End If
            End If
        Next

        ' Rows that were shown at load but are no longer checked are sent blank except for the
        ' record id and the block's last slot. For example, with 5 shown and 3 checked, blocks 3
        ' and 4 are blanked.
        For index = lvwScreenFields.CheckedItems.Count To mintNumberOfShowRecords - 1
            For columnIndex As Integer = 0 To lintNumberOfCol
                lstrParamName(index * lintNumberOfCol + columnIndex) = mstrSaveParameterNames(columnIndex) & index
                lstrParamValue(index * lintNumberOfCol + columnIndex) = ""
            Next
            lstrParamValue(index * lintNumberOfCol) = mobjRecordHelper.getField(index + 1, 0)
            lstrParamValue(index * lintNumberOfCol + lintNumberOfCol - 1) = mobjRecordHelper.getField(index + 1, lintNumberOfCol - 1)
        Next

        ' The row count goes three slots before the end, the first slot after the last full block.
        lstrParamName(lstrParamName.Length - 3) = ScreenConstants.PARAMROWCOUNT
        If lintNumberOfSelRecords > mintNumberOfShowRecords Then
            lstrParamValue(lstrParamName.Length - 3) = CStr(lintNumberOfSelRecords)
        Else
            lstrParamValue(lstrParamName.Length - 3) = CStr(mintNumberOfShowRecords)
        End If

        If FetchNSaveToLDB Then
            Try

                '--> Assuming on first click page number will be 0 as its default thats why passing "0||" before the no of rows
                Dim lstringBuilder As New System.Text.StringBuilder
                ' Local format: "0||" and the checked count, then "~", then all values joined by
                ' "|", with "~" in place of "|" before every 15th value. For example, value 15
                ' starts the second record.
                lstringBuilder.Append("0||")
                lstringBuilder.Append(lintNumberOfSelRecords)
                lstringBuilder.Append("~")
                For count As Integer = 0 To lstrParamValue.Length - 1
                    If count > 0 AndAlso count Mod 15 = 0 Then
                        lstringBuilder.Append("~")
                    ElseIf count > 0 Then
                        lstringBuilder.Append("|")
                    End If

                    lstringBuilder.Append(lstrParamValue(count))
                Next
                Dim mobjuserscreen As New ArrayList
                ' Uses the ScreenSQL instance created in LoadFields; if none exists, the Catch
                ' turns the exception into a "1|" message.
                mobjScreens.SetPreEditUserScreenFields((lstringBuilder.ToString))
                lstrRetData = "0|Column Settings Successfully Saved"
            Catch ex As Exception
                lstrRetData = "1|Error while Saving to Local Database : " & ex.Message
            End Try
        Else
            lstrRetData = mobjGetDataForStocks.GetDataFromServer(ScreenConstants.URL_EDIT_USER_SCREEN_FIELDS, _
                                                  lstrParamName, _
                                                  lstrParamValue, _
                                                  False, Nothing)

        End If

        Try
            ' Both paths give back a "code|message" string; field 1 of record 0 is returned as the
            ' message.
            mobjRecordHelper = New RecordHelper(lstrRetData)

            lstrRetData = mobjRecordHelper.getField(0, 1)


        Catch ex As Exception
            lstrRetData = "Error while Saving to Local Database : " & ex.Message
        End Try

        Return lstrRetData

    End Function


    ''' <summary>
    ''' Saves the fields in the database
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnSave.Click
        ' Saves by the same route that loading took, shows the resulting message, and closes the
        ' form in either case.
        Dim mstrRetData As String
        If mlngScreenId = ScreenConstants.SCREEN_LIST_NETPOSITION AndAlso Not FetchNSaveToLDB Then

            ' Rewrites the Id column to row indexes so that the saved order follows the Up and
            ' Down moves.
            For index As Integer = 0 To lvwScreenFields.Items.Count - 1
                lvwScreenFields.Items(index).SubItems(2).Text = CStr(index)
            Next
            mstrRetData = SaveNetColumnListToFile()

        Else

            mstrRetData = SaveData(Nothing)
            ' SaveData already returns the message text. An empty message falls through
            ' to the default message below.
        End If


        ' An empty reply falls back to a fixed success text.
        If mstrRetData Is Nothing OrElse mstrRetData.Trim.Length = 0 Then
            mstrRetData = " Saved Successfully"
        End If
        CommonDialog.MyMessage.Show(mstrRetData, "", GUI.Constants.MY_TITLE, MyInfoIcon)
        Me.Close()

    End Sub


    ''' <summary>
    ''' Handles the ItemCheck event of the listview lvwScreenFields
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvwScreenFields_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwScreenFields.ItemCheck
        ' Enforces which rows may be unchecked. Other screens look the field up by id; Net
        ' Position uses the mandatory-name list and gives a newly checked column a width of 75.
        Dim lstrSFID As String
        If mlngScreenId <> ScreenConstants.SCREEN_LIST_NETPOSITION Then


            lstrSFID = lvwScreenFields.Items(e.Index).SubItems(2).Text
            ' IsRemovable returns False for ids not in the records, so such rows also cannot be
            ' unchecked.
            If Not IsRemovable(lstrSFID) Then
                If e.NewValue = CheckState.Unchecked Then
                    lvwScreenFields.Items(e.Index).Checked = True
                    e.NewValue = CheckState.Checked

                End If
            End If

        Else
            Dim lstrColumnText As String
            lstrColumnText = lvwScreenFields.Items(e.Index).SubItems(1).Text
            ' Skipped while loading, so the saved widths and check states come through unchanged.
            If mobjMandatoryCols4NetPos.Contains(lstrColumnText) AndAlso Not mblnIsLoading Then
                If e.CurrentValue = CheckState.Unchecked AndAlso e.NewValue = CheckState.Checked Then
                    ' A column that was hidden had width 0, so checking it sets 75 to make it
                    ' visible once saved.
                    lvwScreenFields.Items(e.Index).SubItems(3).Text = "75"
                End If
                e.NewValue = CheckState.Checked
            ElseIf e.CurrentValue = CheckState.Unchecked AndAlso e.NewValue = CheckState.Checked AndAlso Not mblnIsLoading Then
                lvwScreenFields.Items(e.Index).SubItems(3).Text = "75"
            End If
        End If
    End Sub

    ''' <summary>
    ''' returns whether the particular field can be removed or not
    ''' </summary>
    ''' <param name="pstrFieldId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsRemovable(ByVal pstrFieldId As String) As Boolean
        ' Linear search over the loaded records by field id; the first matching row decides, and
        ' only an exact "Y" makes a field removable.
        Dim lintTotalRecords As Integer
        lintTotalRecords = mintNumberOfRecords
        For lintRows As Integer = 1 To lintTotalRecords

            If mobjRecordHelper.getField(lintRows, UserScreenFields.USFSFID) = pstrFieldId Then
                If (mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.IsRemovable) = "Y") Then

                    Return True
                Else

                    Return False
                End If
            End If

        Next

        Return False
    End Function

    ''' <summary>
    ''' Gets the width of the particular field
    ''' </summary>
    ''' <param name="pstrFieldId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWidth(ByVal pstrFieldId As String) As Integer
        ' Linear search over the loaded records by field id; the first match's width is converted
        ' with CInt, so a non-numeric width throws.
        Dim lintTotalRecords As Integer
        lintTotalRecords = mintNumberOfRecords

        For lintRows As Integer = 1 To lintTotalRecords

            If mobjRecordHelper.getField(lintRows, UserScreenFields.USFSFID) = pstrFieldId Then

                Return CInt(mobjRecordHelper.getField(lintRows, UserScreenFieldsPosition.Width))
            End If

        Next

        Return 0
    End Function

    ''' <summary>
    ''' Saves settings from a caller's live list-view headers. Net Position without the local
    ''' database writes the file; any other case first reloads the fields so that SaveData has
    ''' records and counts, then saves using the header order and widths.
    ''' </summary>
    Public Function PersistInformation(ByRef pobjColumnHeader As ListView.ColumnHeaderCollection) As String

        If mlngScreenId = ScreenConstants.SCREEN_LIST_NETPOSITION AndAlso FetchNSaveToLDB = False Then
            Return SaveNetColumnListToFile(pobjColumnHeader)
        Else
            Try
                ' Only this reload is guarded; an exception inside SaveData reaches the caller.
                LoadScreenFields()
            Catch ex As Exception
                Return "Some Error Occured while Loading ScreenFields"
            End Try

            Return SaveData(pobjColumnHeader)


        End If

    End Function

    ''' <summary>
    ''' Handles the click event of the Cancel Button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns the text between the first and second "|" of a reply of the form "c|message|...".
    ''' For example, "0|Saved|x" gives "Saved", and "0|NULL|" gives " NO RECORDS CHANGED".
    ''' </summary>
    Private Shared Function GetMessage(ByVal pstrMsg As String) As String
        Try

            ' The search starts at index 2. If there is no second "|", posr is -1, Substring
            ' throws, and "" is returned.
            Dim posr As Integer = pstrMsg.IndexOf("|", 2)
            Dim lstrmsg As String = pstrMsg.Substring(2, posr - 2)

            If lstrmsg.ToUpper = "NULL" Then
                lstrmsg = " NO RECORDS CHANGED"
            End If

            Return lstrmsg


        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Handles the click event of the btnUp to switch position
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUp_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnUp.Click
        ' Moves the selected row up one place by removing it and re-inserting it, then reselects
        ' it.
        Dim lintSelecteItemIndex As Integer
        Dim lListItem As ListViewItem
        Try
            If lvwScreenFields.SelectedItems.Count > 0 Then
                ' Only rows at index 2 or below move up, so the row at index 1 can never displace
                ' the first row.
                If lvwScreenFields.SelectedItems(0).Index > 1 Then
                    lListItem = lvwScreenFields.SelectedItems(0)
                    lintSelecteItemIndex = lListItem.Index
                    lvwScreenFields.Items.Remove(lListItem)
                    lvwScreenFields.Items.Insert(lintSelecteItemIndex - 1, lListItem)
                    lvwScreenFields.Items(lintSelecteItemIndex - 1).Focused = True
                    lvwScreenFields.Items(lintSelecteItemIndex - 1).Selected = True
                End If
            End If
        Catch ex As Exception
            CommonDialog.MyMessage.Show("Exception while switching position." + ex.Message, "", GUI.Constants.MY_TITLE, MyCriticalIcon)
        End Try


    End Sub
    ''' <summary>
    ''' Handles the click event of the btnDown to switch position
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' Moves the selected row down one place unless it is already last, by removing it,
        ' re-inserting it and reselecting it.
        Dim lintSelecteItemIndex As Integer
        Dim lListItem As ListViewItem
        Try
            If lvwScreenFields.SelectedItems.Count > 0 Then
                If lvwScreenFields.SelectedItems(0).Index <> lvwScreenFields.Items.Count - 1 Then
                    lListItem = lvwScreenFields.SelectedItems(0)
                    lintSelecteItemIndex = lListItem.Index
                    lvwScreenFields.Items.Remove(lListItem)
                    lvwScreenFields.Items.Insert(lintSelecteItemIndex + 1, lListItem)
                    lvwScreenFields.Items(lintSelecteItemIndex + 1).Focused = True
                    lvwScreenFields.Items(lintSelecteItemIndex + 1).Selected = True

                End If
            End If
        Catch ex As Exception
            CommonDialog.MyMessage.Show("Exception while switching position." + ex.Message, "", GUI.Constants.MY_TITLE, MyCriticalIcon)
        End Try
    End Sub

    ''' <summary>
    ''' Set the fields to Default value inn View
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks> </remarks>
    Private Sub btnSetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefault.Click

        ' Clears rows and columns, reloads with the reset flag so that defaults come back checked,
        ' and when not using the local database puts the checked rows first.
        lvwScreenFields.Clear()
        LoadScreenFields(True)
        If mblnFetchNSaveToLDB = False Then

            RearrangeListViewColumnsBasedOnSelection()

        End If

    End Sub

    ''' <summary>
    ''' Stable partition: checked rows first, then unchecked rows, each group keeping its current
    ''' order.
    ''' </summary>
    Private Sub RearrangeListViewColumnsBasedOnSelection()

        Dim lintCnt As Integer
        Dim larrListViewitemCheck As New ArrayList
        Dim larrListViewitemUnChecked As New ArrayList
        For index As Integer = 0 To lvwScreenFields.Items.Count - 1
            If lvwScreenFields.Items(index).Checked = True Then
                larrListViewitemCheck.Add(lvwScreenFields.Items(index))
            Else
                larrListViewitemUnChecked.Add(lvwScreenFields.Items(index))

            End If

        Next
        ' The items must leave the list before they are added back, because a ListViewItem cannot
        ' be added while it still belongs to a ListView.
        lvwScreenFields.Items.Clear()

        For lintCnt = 0 To larrListViewitemCheck.Count - 1

            lvwScreenFields.Items.Add(CType(larrListViewitemCheck(lintCnt), ListViewItem))

        Next
        For i As Integer = 0 To larrListViewitemUnChecked.Count - 1

            lvwScreenFields.Items.Add(CType(larrListViewitemUnChecked(i), ListViewItem))

        Next
        larrListViewitemCheck = Nothing
        larrListViewitemUnChecked = Nothing


    End Sub


End Class
