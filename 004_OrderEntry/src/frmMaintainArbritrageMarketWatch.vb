Imports System.Collections.ObjectModel
Imports GUI
Imports Constants
Imports CommonDialog
Imports LDB
Imports LDB.LocalMarketWatch
Imports MultiLegMW

''' <summary>
''' The dialog for adding or editing an arbitrage market watch. It loads and saves through the
''' server when neither gblnMarketWatchLocal nor IsTemporaryMarketWatch is set, and through
''' MarketWatchController and the local store otherwise.
''' </summary>
Public Class frmMaintainArbritrageMarketWatch

    #Region "MarketWatch"

    Private Class MarketWatchParameter

        #Region "Declarations"

        Public lstrMWID As String = ""
        Public lstrMWUSID As String = ""
        Public lstrMWName As String = ""
        Public lstrMWSegmentId As String = "1"
        Public lstrMWFormat As String = "3"
        Public lstrMWFIELD1 As String = ""
        Public lstrMWFIELD2 As String = ""
        Public lstrMWFIELD3 As String = ""
        Public lstrMWFIELD4 As String = ""
        Public lstrMWROWSTATE As String = ""
        Public lstrMWType As String = "1"
        Public lstrMWAdmin As String = "N"
        Public lstrMWNoOfLegs As String = ""
        Public lstrMWSortType As String = ""
        Public lstrMWSortOrder As String = ""
        Public lstrMWSortFrequency As String = ""
        ''' <summary>
        ''' The values are positions in the server's watch record. Positions 5 to 8 are not read by
        ''' the constructor.
        ''' </summary>
        Enum FIELDS
            ID = 0
            USID
            Name
            SegmentId
            Format
            CreatedBy
            CreatedAt
            LastUpdatedBy
            LastUpdatedAt
            FIELD1
            FIELD2
            FIELD3
            FIELD4
            ROWSTATE
            Type
            Admin
            NoOfLegs
            SortType
            SortFrequency
        End Enum

        #End Region

        #Region " Constructors "

        'constructor
        Public Sub New(ByVal pstrFields() As String)
            ' The record must have at least 19 fields, because SortFrequency is read from index
            ' 18. SortOrder has no slot in FIELDS, so it keeps its empty default when built from a
            ' record.
            Me.lstrMWID = pstrFields(FIELDS.ID)
            Me.lstrMWUSID = pstrFields(FIELDS.USID)
            Me.lstrMWName = pstrFields(FIELDS.Name)
            Me.lstrMWSegmentId = pstrFields(FIELDS.SegmentId)
            Me.lstrMWFormat = pstrFields(FIELDS.Format)
            Me.lstrMWFIELD1 = pstrFields(FIELDS.FIELD1)
            Me.lstrMWFIELD2 = pstrFields(FIELDS.FIELD2)
            Me.lstrMWFIELD3 = pstrFields(FIELDS.FIELD3)
            Me.lstrMWFIELD4 = pstrFields(FIELDS.FIELD4)
            Me.lstrMWROWSTATE = pstrFields(FIELDS.ROWSTATE)
            Me.lstrMWType = pstrFields(FIELDS.Type)
            Me.lstrMWAdmin = pstrFields(FIELDS.Admin)
            Me.lstrMWNoOfLegs = pstrFields(FIELDS.NoOfLegs)
            Me.lstrMWSortType = pstrFields(FIELDS.SortType)
            Me.lstrMWSortFrequency = pstrFields(FIELDS.SortFrequency)

        End Sub

        'constructor
        Public Sub New(ByVal pstrMWName As String, ByVal pstrMWNoOfLegs As String, _
            Optional ByVal pstrMWUSID As String = "")

            ' This constructor is used for a new watch. The other members keep their declared
            ' defaults: segment "1", format "3", type "1" and admin "N".
            Me.lstrMWName = pstrMWName
            Me.lstrMWUSID = pstrMWUSID
            Me.lstrMWNoOfLegs = pstrMWNoOfLegs
        End Sub

        #End Region

    End Class

    Private Class MarketWatchFieldParameter

        Public lstrMWFID As String = ""
        Public lstrMWFFieldId As String = "0"
        Public lstrMWFLegId As String = "0"
        Public lstrMWFFMId As String = "0"
        Public lstrMWFSortSequence As String = ""
        Public lstrMWFSortOrder As String = ""
        Public lstrMWFPosition As String = "0"
        Public lstrMWFFIELD1 As String = ""
        Public lstrMWFFIELD2 As String = ""
        Public lstrMWFFIELD3 As String = ""
        Public lstrMWFFIELD4 As String = ""
        Public lstrMWFROWSTATE As String = ""
        Public lstrDisplayName As String = ""
        Public lstrIsRemovable As String = ""
        Public lstrName As String = ""
        Public lstrForumlaText As String = ""
        Public lstrNoOfLegsInFormula As String = ""

        ''' <summary>
        ''' The values are positions in one server field record. The constructor reads up to
        ''' MaxVariableToSet, so a record needs at least 11 fields.
        ''' </summary>
        Enum FIELDS
            ID = 0
            ROWSTATE
            LegId
            Position
            FieldId
            DisplayName
            IsRemovable
            FMId
            Name
            ForumlaText
            MaxVariableToSet
            size
        End Enum

        'Constructor
        Public Sub New(ByVal pstrFields() As String)
            Me.lstrMWFID = pstrFields(FIELDS.ID)
            Me.lstrMWFROWSTATE = pstrFields(FIELDS.ROWSTATE)
            Me.lstrMWFLegId = pstrFields(FIELDS.LegId)
            Me.lstrMWFPosition = pstrFields(FIELDS.Position)
            Me.lstrMWFFieldId = pstrFields(FIELDS.FieldId)
            Me.lstrDisplayName = pstrFields(FIELDS.DisplayName)
            Me.lstrIsRemovable = pstrFields(FIELDS.IsRemovable)
            Me.lstrMWFFMId = pstrFields(FIELDS.FMId)
            Me.lstrName = pstrFields(FIELDS.Name)
            Me.lstrForumlaText = pstrFields(FIELDS.ForumlaText)
            Me.lstrNoOfLegsInFormula = pstrFields(FIELDS.MaxVariableToSet)
        End Sub

        Public Sub New(ByVal pstrMWFFieldId As String, ByVal pstrMWFLegId As String, ByVal pstrDisplayName As String)
            ' Nothing as the leg marks a formula field: the id goes to FMId, the leg becomes "0"
            ' and FieldId keeps "0". Any other leg makes an ordinary field with FMId "0".
            If pstrMWFLegId Is Nothing Then
                Me.lstrMWFFMId = pstrMWFFieldId
                Me.lstrMWFLegId = 0
            Else
                Me.lstrMWFFieldId = pstrMWFFieldId
                Me.lstrMWFLegId = pstrMWFLegId
            End If
            Me.lstrDisplayName = pstrDisplayName
        End Sub

    End Class

    ''' <summary>
    ''' Holds one leg entry of the "name^exchange id^market id" string stored in Field4. The enum
    ''' values are the positions of its parts.
    ''' </summary>
    Public Class Field4
        Public Name As String = ""
        Public MarketId As Integer
        Public ExchangeId As Integer
        Enum Field4Details
            Name = 0
            MarketId = 2
            ExchangeId = 1
        End Enum
    End Class

    ''' <summary>
    ''' A list item wrapping a local field. The text shows Removeable, followed by the display name
    ''' and the field id.
    ''' </summary>
    Public Class ScreenFieldListView
        Inherits ListViewItem

        Private mobjMWField As LDB.LocalMarketWatch.MarketWatchField
        Private mintMarketWatchId As Integer

        Public Sub New(ByRef pobjMWField As LDB.LocalMarketWatch.MarketWatchField, ByVal pintMWId As Integer)
            mobjMWField = pobjMWField
            mintMarketWatchId = pintMWId
            SetDataFromScreenField()
        End Sub

        Public ReadOnly Property MarketWatchField() As LDB.LocalMarketWatch.MarketWatchField
            Get
                Return mobjMWField
            End Get
        End Property

        Private Sub SetDataFromScreenField()

            Text = mobjMWField.Removeable
            SubItems.Add(mobjMWField.DisplayName)
            SubItems.Add(mobjMWField.FieldId)
            ' An existing watch shows its saved selection, while a new one starts with the default
            ' fields ticked.
            If mintMarketWatchId > 0 Then
                Checked = mobjMWField.Selected
            Else
                Checked = mobjMWField.DefaultField
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Index i in each of these lists is leg i on the server path. The local path uses
    ''' MarketWatchLegInfo controls instead.
    ''' </summary>
    Private mListviewList As New ArrayList
    Private mCboExchangeList As New ArrayList
    Private mCboMarketList As New ArrayList
    Private mUpDownButtons As New ArrayList
    Private mTxtNameList As New ArrayList
    'these two objects help you to store the values
    'from the resultset sent by the server while loading 
    'the data from the server during a EDIT OR ADD operation
    'These would later be used to populate the value on the listview
    Private mobjMarketWatchParameter As MarketWatchParameter

    'These would later be used to populate the value on the formula listview
    Private mHTobjMWFParam As New Hashtable
    ''' <summary>
    ''' Formula fields of this watch, keyed by FMId text when loaded from the server and by
    ''' FormulaID when loaded locally. Both FormulaItemChecked and setMarketWatchField look entries
    ''' up here.
    ''' </summary>
    Private mHTobjMWFFormulaParam As New Hashtable

    'This is the URL that is currently being used
    Private mURL As String = ""

    'this object is used to split the response sent by
    'the server and extract the records out of it
    Private mobjRecordHelper As RecordSplitter.RecordHelper

    ''' <summary>
    ''' A value of 0 or less means a new watch and anything above 0 means an edit. It decides the
    ''' URLs, the extra edit-only parameters and which fields start ticked.
    ''' </summary>
    Private mlngMarketWatchId As Long
    ''' <summary>
    ''' True only when the load finished without an exception.
    ''' </summary>
    Public mLoaded As Boolean
    Private mobjFormulaCollection As LDB.LocalMarketWatch.MarketWatchFieldsCollection
    ''' <summary>
    ''' 0 means the formula collection still has to be created by FormulaItemChecked.
    ''' </summary>
    Private mintNoOfTimesMWCreated As Integer = 0
    Private mblnAddMode As Boolean
    Private mblnIsTemporaryMarketWatch As Boolean

    ''' <summary>
    ''' Raised after a successful save with the watch id.
    ''' </summary>
    Public Event MarketWatchUpdated(ByVal pintMarketWatchId As Integer)
    ''' <summary>
    ''' Created only on the local path, and Nothing on the server path.
    ''' </summary>
    Private mobjMarketWatchController As MarketWatchController

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because Load picks add or edit from it.
    ''' </summary>
    Property MarketWatchId() As Long
        Get
            Return mlngMarketWatchId
        End Get
        Set(ByVal lngId As Long)
            mlngMarketWatchId = lngId
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form loads. True sends loading and saving to the local store.
    ''' </summary>
    Property IsTemporaryMarketWatch() As Boolean
        Get
            Return mblnIsTemporaryMarketWatch
        End Get
        Set(ByVal blnIsTemporaryMarketWatch As Boolean)
            mblnIsTemporaryMarketWatch = blnIsTemporaryMarketWatch
        End Set
    End Property

    ''' <summary>
    ''' A non-numeric or negative count only shows a warning, and the leg lists stay as they were. A
    ''' zero count is turned into 1.
    ''' </summary>
    Private Sub txtNoOfLegs_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoOfLegs.LostFocus
        If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then
            If Not IsNumeric(txtNoOfLegs.Text) OrElse CInt(txtNoOfLegs.Text) < 0 Then
                MyMessage.Show("Please Insert Numric Value", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                Exit Sub
            ElseIf CDbl(txtNoOfLegs.Text) = 0 Then
                txtNoOfLegs.Text = 1
            End If
            cmdSave.Enabled = True
            ' In local mode the controller regenerates its field list for the new leg count before
            ' the panels are rebuilt from it.
            mobjMarketWatchController.MarketWatch.NoOfLegs = CInt(txtNoOfLegs.Text)
            mobjMarketWatchController.GenerateMWFieldList()
            mHTobjMWFFormulaParam.Clear()
            CreateListViewsLocal(Integer.Parse(txtNoOfLegs.Text))
            ' A new collection drops any formula ticks made before the leg count changed.
            mobjFormulaCollection = New MarketWatchFieldsCollection
            cmdSave.Enabled = True
        Else
            If Not IsNumeric(txtNoOfLegs.Text) OrElse CInt(txtNoOfLegs.Text) < 0 Then
                MyMessage.Show("Please Insert Numeric Value", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                Exit Sub
            ElseIf CDbl(txtNoOfLegs.Text) = 0 Then
                txtNoOfLegs.Text = 1
            End If
            cmdSave.Enabled = True
            'create the listview with headers
            CreateListViews(0)
            cmdSave.Enabled = True

        End If
      
    End Sub

    ''' <summary>
    ''' This handler is shared by the designer checkbox and the per-leg checkboxes. A digit at the
    ''' end of the sender's name selects that leg's list from mListviewList. The designer checkbox
    ''' name ends in a letter, so it selects the formula list.
    ''' </summary>
    Private Sub chkMarkUnmarkAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMarkUnmarkAll.CheckedChanged
        Dim x As Int16
        Dim objCheckState = CheckState.Checked
        Dim strTag As String
        Dim objListView As ListView

        strTag = sender.Name
        strTag = strTag.Substring(strTag.Length - 1)

        If IsNumeric(strTag) Then
            objListView = mListviewList.Item(strTag)
        Else
            objListView = lvwFormulaColumns
        End If

        ' Any state other than Checked, including the Indeterminate state the leg checkboxes start
        ' in, unmarks every item.
        If sender.CheckState = CheckState.Checked Then
            objCheckState = CheckState.Checked
        Else
            objCheckState = CheckState.Unchecked
        End If

        sender.CheckState = objCheckState
        'loop thro' all the items and then
        For x = 0 To objListView.Items.Count - 1
            'set the state for all the items
            objListView.Items(x).Checked = objCheckState
        Next

    End Sub

    Private Sub lvwFormulaColumns_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim objListViewItem As ListViewItem
        objListViewItem = sender.Items(e.Index)
        If CInt(objListViewItem.Text) > CInt(txtNoOfLegs.Text) Then
            MyMessage.Show("This Formula Supports Minimum " + objListViewItem.Text + " Legs.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
            e.NewValue = CheckState.Unchecked
        End If
    End Sub

    Private Sub lvwColumns_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim objListViewItem As ListViewItem

        objListViewItem = sender.Items(e.Index)
        'if the id of the item is not 1 then the user should not be able to uncheck it
        'and the item is set back to CHECKED
        'e.NewValue is passed as a reference variable, so the value set here
        'is caught in the method from where the event is fired
        If CDbl(objListViewItem.Text) <> 1 Then
            e.NewValue = CheckState.Checked
        End If
    End Sub

    #Region "WINDOWS events"

    Private Sub frmMaintainArbritrageMarketWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            AddHandler txtNoOfLegs.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_Numeric_KeyPress


            ' A temporary watch always uses the local store, even when gblnMarketWatchLocal is
            ' False.
            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then
                LoadMarketWatchLocal()
            ElseIf Not gblnMarketWatchLocal Then
                LoadMarketWatch()
            End If
            mLoaded = True
        Catch ex As Exception
            'do not continue if the server returns the error
            cmdSave.Enabled = False
            Me.AcceptButton = cmdCancel
            mLoaded = False
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
        End Try
        ' For a new watch this builds the leg lists even after a failed load. The handler uses
        ' neither of its arguments.
        If mlngMarketWatchId = 0 Then txtNoOfLegs_LostFocus(Nothing, Nothing)
    End Sub

#End Region

#Region "Server Events "

    ''' <summary>
    ''' loads the marketwatch 
    ''' 1) parameters incase of a edit
    ''' 2) listviews if a marketwatch fields are present 
    ''' 3) fields loading into the listview
    '''       a) mark check box of the fields if they are present in
    '''          the marker watch already
    ''' Date Changed:  7/6/08
    ''' Description:
    ''' Fix for Suppose currently a market watch is created with single legs and then user has all the columns marked there are 20 columns 
    ''' and then now if the same marketwatch is edited to have two legs then the columns get set to nothing at all, all the legs are unchecked
    ''' now if user presses save without looking at the marketwatch. Server will generate the error as more then 20 fields are not permissible
    ''' with 2 legs. now if the user keeps everything as is and only increases the legs then the marketwatch is saved. as there is no need to handle
    ''' multiple legs related fields.
    ''' ------------------------------------------------------------------------------
    ''' Changes are made to make sure that while loading the screen if more then  20 
    ''' values are loaded , user pauses at the screen itself and do not go to other view
    ''' and then increases the legs value then he will be able to amend his selection. 
    ''' This is 
    '''    a) no of connection issue from the client should be reduced
    '''    b) last screen deviation
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadMarketWatch()

        Try
            'set the url which you are going to use
            If mlngMarketWatchId > 0 Then
                mURL = MarketwatchConstants.URL_PRE_EDIT_ARBITRAGE_MARKET_WATCH
            Else
                mURL = MarketwatchConstants.URL_PRE_ADD_ARBITRAGE_MARKET_WATCH
            End If

            PRE_ADD_EDIT()

            Dim sintTotalRecords As Short
            Dim sintRecordPointer As Short
            Dim sintNoOfFields As Short
            sintRecordPointer = 0
            Dim intCounter As Short
            ' In edit mode the response is laid out as follows. Record 0 is the status that
            ' PRE_ADD_EDIT has already checked. Record 1 is the watch itself. Record 2 is a header
            ' whose field 2 counts the saved field records that follow it. After those come the
            ' header and records of all available leg fields, and then the formula header and its
            ' records. For example, with 4 saved fields, records 3 to 6 are the saved fields and
            ' the available-field header is record 7.
            If mlngMarketWatchId > 0 Then
                If CDbl(mobjRecordHelper.getField(sintRecordPointer, 0)) = 0 Then
                    sintRecordPointer = sintRecordPointer + 1
                    'save the marketwatch parameters
                    Save_PreEdit_AMW_Parms(sintRecordPointer)
                End If
                sintRecordPointer = sintRecordPointer + 1
                'if the execution of the query was successful
                'then save the values of the market watch fields
                'in a local object which would be used to populate
                'the fields
                If CDbl(mobjRecordHelper.getField(sintRecordPointer, 0)) = 0 Then
                    ' Field 2 of a header record is the count of data records that follow it.
                    ' FillColumns and FillFormulaColumns read their headers the same way and
                    ' return the pointer just past the last record they read.
                    sintTotalRecords = CShort(mobjRecordHelper.getField(sintRecordPointer, 2))

                    'increment the counter
                    sintRecordPointer = sintRecordPointer + 1
                    mHTobjMWFParam.Clear()
                    mHTobjMWFFormulaParam.Clear()
                    'the no of records returned by the server is the no of records
                    'but there is a slight catch here , you know for sure that you need to create
                    'only certain no of fields with the marketwatch but the server after returning
                    'the first record returns one more record which tells you the NUMBER OF LEGS
                    'and the no of the market watch fields that were created using each of the legs.
                    'This bit of information is extracted from the first field because it is very important bit of info that you need
                    For intCounter = 0 To sintTotalRecords - 1
                        'saves the market watch 
                        Save_PreEdit_AMWF_Parms(sintRecordPointer)
                        sintRecordPointer = sintRecordPointer + 1
                    Next

                End If
                'populate the value on the screen
                txtMWName.Text = mobjMarketWatchParameter.lstrMWName
                txtNoOfLegs.Text = mobjMarketWatchParameter.lstrMWNoOfLegs
                ' The leg count is fixed for an existing watch. CreateListViews also disables the
                ' exchange and market boxes in that case.
                txtNoOfLegs.Enabled = False
                '1)Create The listviews on the screen and populate it with the values
                sintRecordPointer = CreateListViews(sintRecordPointer)
                If sintRecordPointer = 0 Then Throw New Exception("The leg lists could not be created")
                '2)Fill the formula values fill the listview for the columns 
                sintRecordPointer = FillFormulaColumns(sintRecordPointer)
            Else
                'now fill the value of the formulas 
                'sintNoOfFields contains the no of fields that are needed to be read
                'there is one more field that is sent in the fetch query for getting the NO OF LEGS
                'so actual no of fields that are received is sintNoOfFields+1
                sintNoOfFields = CShort(mobjRecordHelper.getField(sintRecordPointer, 2) + 1)
                sintRecordPointer = FillFormulaColumns(sintNoOfFields)
            End If
            AddHandler txtMWName.KeyPress, AddressOf Utilities.UtilityKeyEvents.TextBox_SpecialCustom_KeyPress
        Catch ex As Exception
            cmdSave.Enabled = False
            Me.AcceptButton = cmdCancel
            ' The prefix identifies where the failure happened, and the form's Load handler shows
            ' this message.
            Throw New Exception("LoadMarketWatch : " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This function loads the marketwatch related information into the form
    ''' 1) Market watch parameters
    ''' 2) Market watch fields into the listview
    '''    a) this includes all the formula fields
    '''    b) Other basic fields
    ''' Changes : October 25, 2008
    ''' include the unique id which is with every fields sent by the server
    ''' This would make sure that we can distinguish the data that we are bing send back to
    ''' the server which we get.since during the edit the idetifier for the server becomes the 
    ''' server provided id and is not the local id 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PRE_ADD_EDIT()
        'query the server and get the records
        Dim strFieldNames(4) As String 'The FieldNames
        Dim strFieldValues(4) As String 'The Field Values
        'Add the record ID to the parameter names array
        strFieldNames(0) = MarketWatchBean.f_Id
        'Add the record ID to the parameter names array
        strFieldNames(1) = MarketWatchBean.f_UsId
        'Add the record ID to the parameter values array
        strFieldValues(0) = mlngMarketWatchId
        'Add the record ID to the parameter values array
        strFieldValues(1) = gobjUtilityLoginDetails.UserLoginId

        'Now get the record from the server
        'NOTE: that the SERVER SIDE VALIDATION always returns the no of records that are
        'returned by the server this is sent to the client so that the client can distinguish between 
        'the valid data that is send by the server and the INVALID data that is sent by the 
        'Server. If the server encounters an error during the validations then restricts the 
        'desrializer to de-serialize the data that is retrieved from the DB and instead
        'sends AT THE MINIMUM ONE RECORD WHICH REPRESENTS THE SERVER SIDE ERROR
        Dim strResponse As String
        strResponse = GetDataFromServer(mURL, strFieldNames, strFieldValues, False, Nothing, False, "")
        'Initialise the record helper object using the response from the server
        'record helper object is used to extract the information out of the response
        'sent by the server which is split by CRF,F RF 
        mobjRecordHelper = New RecordSplitter.RecordHelper(strResponse)

        'Check if the Pre Execution Function had Errors
        If CInt(mobjRecordHelper.getField(0, 0)) <> 0 Then
            Throw New Exception("PRE_ADD_EDIT : " & mobjRecordHelper.getField(0, 1))
        End If

    End Sub

    ''' <summary>
    ''' Saves the esponse related to the marketwatch parameter , This is nothinge but getting the next record which will be of 
    ''' the market watch and storing the values of the fields that are being returned by the server into the local object
    ''' Changes : October 25, 2008
    ''' include the unique id which is with every fields sent by the server
    ''' This would make sure that we can distinguish the data that we are bing send back to
    ''' the server which we get.since during the edit the idetifier for the server becomes the 
    ''' server provided id and is not the local id 
    ''' </summary>
    ''' <param name="pintRecordPointer">The Field Being Currently Handled.</param>
    ''' <remarks></remarks>
    Public Sub Save_PreEdit_AMW_Parms(ByRef pintRecordPointer As Short)
        'call the marketwatch parameter , it does that
        mobjMarketWatchParameter = New MarketWatchParameter(mobjRecordHelper.getRecord(pintRecordPointer))
    End Sub

    ''' <summary>
    ''' Saves the response related to the marketwatch parameter , This is nothinge but getting the next record which will be of 
    ''' the market watch fields and storing the values of the fields that are being returned by the server into the 
    ''' local object
    ''' Changes : October 25, 2008
    ''' include the unique id which is with every fields sent by the server
    ''' This would make sure that we can distinguish the data that we are bing send back to
    ''' the server which we get.since during the edit the idetifier for the server becomes the 
    ''' server provided id and is not the local id 
    ''' </summary>
    ''' <param name="pintRecordPointer">The Field Being Currently Handled.</param>
    ''' <remarks></remarks>
    Public Sub Save_PreEdit_AMWF_Parms(ByRef pintRecordPointer As Short)
        Dim objMarketWatchFieldParameter As New MarketWatchFieldParameter(mobjRecordHelper.getRecord(pintRecordPointer))
        ' Records with empty formula text are plain leg fields keyed by "leg|field id", for
        ' example "1|23". All other records are formulas keyed by their FMId. Hashtable.Add throws
        ' on a repeated key, and that ends the whole load through the catch in LoadMarketWatch.
        If objMarketWatchFieldParameter.lstrForumlaText = "" Then
            mHTobjMWFParam.Add(objMarketWatchFieldParameter.lstrMWFLegId + "|" + objMarketWatchFieldParameter.lstrMWFFieldId, objMarketWatchFieldParameter)
        Else
            mHTobjMWFFormulaParam.Add(objMarketWatchFieldParameter.lstrMWFFMId, objMarketWatchFieldParameter)
        End If

    End Sub

    ''' <summary>
    ''' when a user creates a new marketwatch then the server returns all the formulas that are
    ''' present into the form 
    ''' </summary>
    ''' <param name="pintRecordPointer">Points to the last record that is read</param>
    ''' <remarks>When a user need to edit a market watch then at the time of loading the market watch the listview that holds the formula gets filled with the values of the formula that are returned by the server</remarks>
    Public Function FillFormulaColumns(ByVal pintRecordPointer As Short) As Short
        Dim sintNoOfRecords As Short

        'add a new handler to check the items which are checked 
        AddHandler lvwFormulaColumns.ItemCheck, AddressOf FormulaItemChecked
        'get the total no of records and put it into the local variable
        'the total no of records to be read would be the NULL TERMINATED RECORD

        lvwFormulaColumns.Clear()
        lvwFormulaColumns.Columns.Add("", 20, HorizontalAlignment.Right)
        lvwFormulaColumns.Columns.Add("Columns", lvwFormulaColumns.Width, HorizontalAlignment.Left)
        lvwFormulaColumns.Columns.Add("Id", 10, HorizontalAlignment.Left)
        lvwFormulaColumns.CheckBoxes = True


        'keep the record pointer for the record 2
        sintNoOfRecords = mobjRecordHelper.getField(pintRecordPointer, 2)
        pintRecordPointer = pintRecordPointer + 1
        sintNoOfRecords = sintNoOfRecords + pintRecordPointer

        'Continue until you reach the end of the total no of records which shall tell the system that
        'NOW THE NULL TERMINATING RECORD
        While pintRecordPointer < sintNoOfRecords

            'start from the start of the record
            'and fill in the values of the market watch field

            'Create a new item
            lvwFormulaColumns.Items.Add("")

            'now fill this with the data that is present in the record which is returned by the server
            'get the id of the field from the record that is being returned by the server
            Dim strId As String = mobjRecordHelper.getField(pintRecordPointer, MarketWatchFieldParameter.FIELDS.ID)
            'get the id of the field from the record that is being returned by the server
            Dim strFieldId As String = mobjRecordHelper.getField(pintRecordPointer, 1)
            Dim strFieldName = mobjRecordHelper.getField(pintRecordPointer, 3)

            'Get the Field Name ..
            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).Text = strFieldName
            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).SubItems.Add(strFieldId)
            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).SubItems.Add(strId)

            If mlngMarketWatchId > 0 Then
                Dim objMarketWatchFieldParameter As MarketWatchFieldParameter
                ' A Hashtable lookup for a missing key returns Nothing, so formulas not saved with
                ' this watch stay unticked.
                objMarketWatchFieldParameter = mHTobjMWFFormulaParam.Item(strId)
                If Not IsNothing(objMarketWatchFieldParameter) Then
                    lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).Checked = True
                End If
            End If

            'increment the record pointer
            pintRecordPointer = pintRecordPointer + 1
        End While
        ' With no formulas at all, both the panel and the checkbox that shows it are hidden.
        If lvwFormulaColumns.Items.Count > 0 Then
            chkShowFormulas.CheckState = CheckState.Checked
            pnlFormula.Visible = True
        Else
            pnlFormula.Visible = False
            chkShowFormulas.Visible = False
            chkShowFormulas.CheckState = CheckState.Unchecked
        End If
        Return pintRecordPointer
    End Function

    Public Sub FillFormulaColumnsLocal()
        Dim objFormula As FormulaData
        Dim objFormulaCollection As ArrayList
        'get the total no of records and put it into the local variable
        'the total no of records to be read would be the NULL TERMINATED RECORD

        Dim objSQLiteConnection As Finisar.SQLite.SQLiteConnection = Nothing
        Dim objFormulalocal As FormulaLocal
        objFormulalocal = New FormulaLocal(objSQLiteConnection, gobjUtilityLoginDetails.UserId)
        objFormulaCollection = FormulaLocal.GetFormulas(objSQLiteConnection, gobjUtilityLoginDetails.UserBackOfficeId)

        'add a new handler to check the items which are checked 
        RemoveHandler lvwFormulaColumns.ItemCheck, AddressOf FormulaItemChecked
        AddHandler lvwFormulaColumns.ItemCheck, AddressOf FormulaItemChecked

        lvwFormulaColumns.Clear()
        lvwFormulaColumns.Enabled = True
        lvwFormulaColumns.Columns.Add("", 20, HorizontalAlignment.Right)
        lvwFormulaColumns.Columns.Add("Columns", lvwFormulaColumns.Width, HorizontalAlignment.Left)
        lvwFormulaColumns.Columns.Add("Id", 10, HorizontalAlignment.Left)
        lvwFormulaColumns.CheckBoxes = True

        ''Array Checklist , on each element Add Into Formula Collection 
        For intIndex As Integer = 0 To objFormulaCollection.Count - 1
            'now fill this with the data that is present in the record which is returned by the server
            lvwFormulaColumns.Items.Add("")
            'Get the Field Name ..
            objFormula = CType(objFormulaCollection.Item(intIndex), FormulaData)

            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).Text = objFormula.NoOfLegs
            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).SubItems.Add(objFormula.FormulaName)
            lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).SubItems.Add(objFormula.Id)

            If mlngMarketWatchId > 0 Then
                Dim objMarketWatchFieldParameter As MarketWatchField
                objMarketWatchFieldParameter = mHTobjMWFFormulaParam.Item(objFormula.Id)
                If Not objMarketWatchFieldParameter Is Nothing Then
                    lvwFormulaColumns.Items(lvwFormulaColumns.Items.Count - 1).Checked = True
                End If
            End If
        Next

        If lvwFormulaColumns.Items.Count > 0 Then
            chkShowFormulas.CheckState = CheckState.Checked
            pnlFormula.Visible = True
        Else
            pnlFormula.Visible = False
            chkShowFormulas.Visible = False
            chkShowFormulas.CheckState = CheckState.Unchecked
        End If

    End Sub

    ''' <summary>
    ''' handles the formula items check
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormulaItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim objMarketWatchField As MarketWatchField
        Dim intId As Integer
        Dim strFieldName As String
        Dim intFieldId As Integer
        ' The collection is created on the first tick only. After that the counter stays at 1, so
        ' every field built here gets position 1. SaveDataLocal resets it to 0.
        If mintNoOfTimesMWCreated = 0 Then
            mobjFormulaCollection = New MarketWatchFieldsCollection
            mintNoOfTimesMWCreated = mintNoOfTimesMWCreated + 1
        End If
        ' SubItems(0) is the item Text, which holds the number of legs the formula needs. For
        ' example, a formula marked 3 is refused on a 2-leg watch.
        intId = CInt(lvwFormulaColumns.Items(e.Index).SubItems(0).Text)
        strFieldName = lvwFormulaColumns.Items(e.Index).SubItems(1).Text
        intFieldId = CInt(lvwFormulaColumns.Items(e.Index).SubItems(2).Text)
        If intId > CDbl(txtNoOfLegs.Text) Then
            MyMessage.Show("Formula " & strFieldName & " can only be applied to  " & intId & " Legged MarketWatch", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
            e.NewValue = CheckState.Unchecked
        Else
            'Set Default Values
            objMarketWatchField = New MarketWatchField
            objMarketWatchField.LegId = 0
            objMarketWatchField.MarketWatchType = "0"
            objMarketWatchField.Field3 = "80"
            objMarketWatchField.MarketWatchId = mlngMarketWatchId
            objMarketWatchField.Position = mintNoOfTimesMWCreated
            objMarketWatchField.Removeable = False
            objMarketWatchField.DefaultField = True
            objMarketWatchField.DisplayName = strFieldName
            objMarketWatchField.Name = strFieldName
            objMarketWatchField.FormulaID = intFieldId
            If e.NewValue = CheckState.Checked Then
                objMarketWatchField.Selected = True
                ' Ticking a formula that is already in the table adds nothing. This is how saved
                ' formulas re-ticked during loading avoid being added twice.
                If Not mHTobjMWFFormulaParam.Contains(objMarketWatchField.FormulaID) Then
                    mHTobjMWFFormulaParam.Add(objMarketWatchField.FormulaID, objMarketWatchField)
                    mobjFormulaCollection.Add(objMarketWatchField)
                End If
              
            Else
                ' Unticking a known formula marks the stored entry as unselected and queues a copy
                ' carrying the stored Id, so the save can identify the field to drop. Unticking a
                ' formula that is not in the table changes nothing.
                If mHTobjMWFFormulaParam.Contains(objMarketWatchField.FormulaID) Then
                    CType(mHTobjMWFFormulaParam.Item(objMarketWatchField.FormulaID), MarketWatchField).Selected = False
                    objMarketWatchField.Selected = False
                    objMarketWatchField.Id = CType(mHTobjMWFFormulaParam.Item(objMarketWatchField.FormulaID), MarketWatchField).Id
                    mobjFormulaCollection.Add(objMarketWatchField)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills in the columns based on the values provided in the server
    ''' Changes : October 25, 2008
    ''' include the unique id which is with every fields sent by the server
    ''' This would make sure that we can distinguish the data that we are bing send back to
    ''' the server which we get.since during the edit the idetifier for the server becomes the 
    ''' server provided id and is not the local id 
    ''' </summary>
    ''' <param name="pobjListView">The LISTVIEW which has to be populated</param>
    ''' <param name="pintRecordPointer">The Record Which NEEDS TO BE Populated </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FillColumns(ByRef pobjListView As ListView, ByVal pintRecordPointer As Short) As Short
        'declare vars
        Dim sintNoOfRecords As Short 'holds the total no of records
        Dim intCounter As Int32 'counter
        Dim intElementCounter As Int32

        pobjListView.Clear()
        'add table columns
        pobjListView.Columns.Add("HH", 20, HorizontalAlignment.Right)
        pobjListView.Columns.Add("Columns", pobjListView.Width, HorizontalAlignment.Left)
        pobjListView.Columns.Add("Id", 10, HorizontalAlignment.Left)
        pobjListView.CheckBoxes = True


        'keep the record pointer for the record 2
        sintNoOfRecords = mobjRecordHelper.getField(pintRecordPointer, 2)
        pintRecordPointer = pintRecordPointer + 1

        intElementCounter = 0

        'Continue until you reach the end of the total no of records which shall tell the system that
        'NOW THE NULL TERMINATING RECORD
        For intCounter = 0 To sintNoOfRecords - 1
            Dim strFieldId As String
            Dim strFieldName As String
            Dim strId As String
            Dim strLocalLegId As String
            Dim objMarketWatchFieldParameter As MarketWatchFieldParameter
            'now fill this with the data that is present in the record which is returned by the server
            'get the id of the field from the record that is being returned by the server
            strFieldId = mobjRecordHelper.getField(pintRecordPointer, 0)
            'used to restric the user frombeing able to UNCHECK anything which will affect the working of the fetch , for e.g his ltp
            strId = mobjRecordHelper.getField(pintRecordPointer, 2)
            'get the name of the field
            strFieldName = mobjRecordHelper.getField(pintRecordPointer, 3)

            'should check whether its an insert or edit
            If mlngMarketWatchId > 0 Then
                Dim objListViewItem As ListViewItem

                ' The leg index comes from the last character of the list's name, "lvwColumns"
                ' plus the index. In edit mode a list whose name does not end in a digit gets no
                ' items at all.
                strLocalLegId = pobjListView.Name

                strLocalLegId = strLocalLegId.Substring(strLocalLegId.Length - 1)

                If IsNumeric(strLocalLegId) Then
                    objMarketWatchFieldParameter = mHTobjMWFParam.Item(strLocalLegId + "|" + strFieldId)

                    If Not IsNothing(objMarketWatchFieldParameter) Then
                        objListViewItem = New ListViewItem
                        objListViewItem.Text = strFieldName
                        objListViewItem.SubItems.Add(strId)
                        objListViewItem.SubItems.Add(strFieldId)
                        ' Saved fields are inserted one after another at the top, in the order the
                        ' server sent them, and the other fields are appended after them. For
                        ' example, records A (not saved), B (saved) and C (saved) appear as B, C,
                        ' A.
                        pobjListView.Items.Insert(intElementCounter, objListViewItem)
                        pobjListView.Items(intElementCounter).Checked = True
                        intElementCounter = intElementCounter + 1
                    Else
                        'Create a new item
                        pobjListView.Items.Add("")
                        pobjListView.Items(pobjListView.Items.Count - 1).Text = strFieldName
                        pobjListView.Items(pobjListView.Items.Count - 1).SubItems.Add(strId)
                        pobjListView.Items(pobjListView.Items.Count - 1).SubItems.Add(strFieldId)

                    End If
                End If

            Else
                ' In add mode, field 4 equal to "1" marks a field that starts ticked and is listed
                ' at the top.
                If mobjRecordHelper.getField(pintRecordPointer, 4) = "1" Then
                    Dim objListViewItem = New ListViewItem
                    objListViewItem.Text = strFieldName
                    objListViewItem.SubItems.Add(strId)
                    objListViewItem.SubItems.Add(strFieldId)
                    pobjListView.Items.Insert(intElementCounter, objListViewItem)
                    pobjListView.Items(intElementCounter).Checked = True
                    intElementCounter = intElementCounter + 1
                Else
                    'Create a new item
                    pobjListView.Items.Add("")
                    pobjListView.Items(pobjListView.Items.Count - 1).Text = strFieldName
                    pobjListView.Items(pobjListView.Items.Count - 1).SubItems.Add(strId)
                    pobjListView.Items(pobjListView.Items.Count - 1).SubItems.Add(strFieldId)
                End If
            End If
            'increment the record pointer
            pintRecordPointer = pintRecordPointer + 1
        Next
        intElementCounter = 0

        Return pintRecordPointer
    End Function

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            Dim blnReturnValue As Boolean

            If gblnMarketWatchLocal OrElse mblnIsTemporaryMarketWatch Then
                blnReturnValue = SaveDataLocal()
                If blnReturnValue Then

                    ' SaveDataLocal does not update mlngMarketWatchId, so on an add this raises 0.
                    ' The new id is read from the controller below.
                    RaiseEvent MarketWatchUpdated(mlngMarketWatchId)
                    MyMessage.Show("Market Watch Successfully saved.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                    If mblnAddMode Then
                        If MyMessage.Show("Do you want to open this Market Watch", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.CDB_YES_NO, CommonDialog.CustomDialogIcons.CDI_QUESTION) = CommonDialog.CustomDialogResults.CDR_YES Then
                            Dim objListMarketWatchForm As New frmListMarketWatch
                            objListMarketWatchForm.OpenMarketWatch(mobjMarketWatchController.MarketWatch.Id, mobjMarketWatchController.MarketWatch.Name.Trim, False)
                            objListMarketWatchForm = Nothing
                        End If
                        ' The combos of other open forms are refreshed on a best-effort basis, and
                        ' a failure here does not stop the form from closing.
                        Try
                            Dim objMasterScrollerForm As frmMasters
                            Dim objMultipleMarketWatchForm As frmMultipleMW
                            objMasterScrollerForm = CType(GetHandleFormAlreadyOpen(GetType(frmMasters)), frmMasters)
                            objMultipleMarketWatchForm = CType(GetHandleFormAlreadyOpen(GetType(frmMultipleMW)), frmMultipleMW)
                            If Not objMasterScrollerForm Is Nothing Then
                                objMasterScrollerForm.FillMarketWatchCombo()
                            End If
                            If Not objMultipleMarketWatchForm Is Nothing Then
                                objMultipleMarketWatchForm.FillMarketWatchCombo()
                            End If
                            objMultipleMarketWatchForm = Nothing
                            objMasterScrollerForm = Nothing
                        Catch ex As Exception
                            'nothing to handle 
                        End Try
                    End If
                    Me.Close()
                End If
            Else
                Dim strLegInfo As String

                If txtMWName.Text.Trim.Length = 0 Then
                    MyMessage.Show("Please enter a valid Marketwatch Name", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                    Exit Sub
                ElseIf CInt(txtNoOfLegs.Text.Trim) < 1 Then
                    MyMessage.Show("Please enter a valid Leg, It should be more then 0", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                    Exit Sub
                End If

                ' The result is one "name^exchange id^market id" entry per leg, joined by commas.
                ' "ERROR" means a leg name is missing on a watch with more than one leg.
                strLegInfo = getLegInfo()

                If strLegInfo.Trim.ToUpper = "ERROR".Trim Then
                    MyMessage.Show("Please Specify the Name Of Each Leg.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
                    Exit Sub
                ElseIf strLegInfo.Trim.ToUpper = "CONSTRAINT".Trim Then
                    MyMessage.Show("Please Select A Exchange.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
                    Exit Sub
                End If


                If mobjMarketWatchParameter Is Nothing Then
                    ' For a new watch the user id is sent as the owner, and the defaults of the
                    ' short constructor apply.
                    mobjMarketWatchParameter = New MarketWatchParameter(txtMWName.Text.Trim, txtNoOfLegs.Text.Trim, gobjUtilityLoginDetails.UserId)
                Else
                    mobjMarketWatchParameter.lstrMWName = txtMWName.Text.Trim
                    mobjMarketWatchParameter.lstrMWNoOfLegs = txtNoOfLegs.Text.Trim
                End If

                mobjMarketWatchParameter.lstrMWFIELD4 = strLegInfo

                ' SaveData shows its own messages and returns False to keep the form open. The
                ' exception from getNoOfFildsToSend, which names the leg with no ticked fields,
                ' reaches the catch below.
                blnReturnValue = SaveData()
                If blnReturnValue Then
                    'IF UPDATION OR NEW ADDITION IS SUCESSFULLY DONE
                    'THEN
                    'Fire the Event CLOSE THE Form
                    'provide an event that the market watch has been updated
                    Try
                        Dim objMasterScrollerForm As frmMasters
                        Dim objMultipleMarketWatchForm As frmMultipleMW
                        objMasterScrollerForm = CType(GetHandleFormAlreadyOpen(GetType(frmMasters)), frmMasters)
                        objMultipleMarketWatchForm = CType(GetHandleFormAlreadyOpen(GetType(frmMultipleMW)), frmMultipleMW)
                        If Not objMasterScrollerForm Is Nothing Then
                            objMasterScrollerForm.FillMarketWatchCombo()
                        End If
                        If Not objMultipleMarketWatchForm Is Nothing Then
                            objMultipleMarketWatchForm.FillMarketWatchCombo()
                        End If
                        objMultipleMarketWatchForm = Nothing
                        objMasterScrollerForm = Nothing
                    Catch ex As Exception
                        'nothing to handle 
                    End Try
                    RaiseEvent MarketWatchUpdated(mlngMarketWatchId)

                    If mblnAddMode Then
                        If MyMessage.Show("Do you want to open this Market Watch", gstrMyTitle, Me.Text, CommonDialog.CustomDialogButtons.CDB_YES_NO, CommonDialog.CustomDialogIcons.CDI_QUESTION) = CommonDialog.CustomDialogResults.CDR_YES Then
                            Dim objListMarketWatchForm As New frmListMarketWatch
                            ' On an add, SaveData has already stored the id returned by the
                            ' server.
                            objListMarketWatchForm.OpenMarketWatch(mlngMarketWatchId, mobjMarketWatchParameter.lstrMWName, False)
                            objListMarketWatchForm = Nothing
                        End If
                    End If

                    Me.Close()
                Else
                    'STAY ON THE SCREEN THERE IS AN ERROR
                End If
            End If
        Catch ex As Exception
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
        End Try

    End Sub

    ''' <summary>
    ''' When the user tries to save a new MarketWatch or edit an existing marketwatch 
    ''' the marketwatch feilds are send to the server in array format where each field in the
    ''' marketwatch is represented as a single array element 
    ''' This fucntion allows you to set the names of the field parameters
    ''' </summary>
    ''' <param name="pstrArrMWParameterNames">reference variable used to set the array values</param>
    ''' <remarks>pass the array by ref so that u can set the values directly and change the values of the
    ''' original variable rather then returning the value</remarks>
    Private Sub SetMW_ParameterName(ByRef pstrArrMWParameterNames As ArrayList)
        ' Names and values are built as two parallel lists, and the i-th name goes with the i-th
        ' value. Any change here must be mirrored in SetMW_ParameterValues, including the
        ' edit-only block. That gives 12 entries on an add and 16 on an edit.
        pstrArrMWParameterNames.Add(MarketWatchBean.f_UsId)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Name)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_SegmentId)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Format)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_NoOfLegs)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Type)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Admin)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Field1)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Field2)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Field3)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_Field4)
        pstrArrMWParameterNames.Add(MarketWatchBean.f_RowState)
        If mlngMarketWatchId > 0 Then
            pstrArrMWParameterNames.Add(MarketWatchBean.f_Id)
            pstrArrMWParameterNames.Add(MarketWatchBean.f_SortType)
            pstrArrMWParameterNames.Add(MarketWatchBean.f_SortOrder)
            pstrArrMWParameterNames.Add(MarketWatchBean.f_SortFrequency)
        End If
       
    End Sub

    ''' <summary>
    ''' When the user tries to save a new MarketWatch or edit an existing marketwatch 
    ''' the marketwatch feilds are send to the server in array format where each field in the
    ''' marketwatch is represented as a single array element 
    ''' This fucntion allows you to set the values of the field parameters names
    ''' set using SetMW_ParameterName
    ''' </summary>
    ''' <param name="pstrArrMWParameterValues">reference variable used to set the array values</param>
    ''' <remarks>pass the array by ref so that u can set the values directly and change the values of the
    ''' original variable rather then returning the value</remarks>
    Private Sub SetMW_ParameterValues(ByRef pstrArrMWParameterValues As ArrayList)
        ' Keep this order identical to SetMW_ParameterName.
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWUSID)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWName)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWSegmentId)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWFormat)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWNoOfLegs)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWType)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWAdmin)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWFIELD1)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWFIELD2)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWFIELD3)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWFIELD4)
        pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWROWSTATE)
        If mlngMarketWatchId > 0 Then
            pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWID)
            pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWSortType)
            pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWSortOrder)
            pstrArrMWParameterValues.Add(mobjMarketWatchParameter.lstrMWSortFrequency)
        End If
        
    End Sub

    ''' <summary>
    ''' function extracts the fields information present in the listview sets the array parameter name which is later used to send to the server
    ''' </summary>
    ''' <param name="pstrArrMWFieldParameterNames">reference variable used to set the array values</param>
    ''' <param name="pintNoOfTimes">provides the no of times the for loop has to run i.e one less the parameter length </param>
    ''' <remarks></remarks>
    Private Sub SetMWField_ParameterNames(ByRef pstrArrMWFieldParameterNames As ArrayList, ByVal pintNoOfTimes As Short)
        Dim sintCounter As Short

        ' Each field sends 9 names, or 12 in edit mode, all suffixed with the field's index (for
        ' example the FieldId name with 0 appended for the first field). The values must come in
        ' the same order in SetMWField_ParameterValues.
        For sintCounter = 0 To pintNoOfTimes - 1
            'store values from the mwparameter object into the array
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_FieldId + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_LegId + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_FMId + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Position + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Field1 + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Field2 + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Field3 + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Field4 + sintCounter.ToString)
            pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_RowState + sintCounter.ToString)
            If mlngMarketWatchId > 0 Then
                pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_SortOrder + sintCounter.ToString)
                pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_SortSequence + sintCounter.ToString)
                pstrArrMWFieldParameterNames.Add(MarketWatchFieldBean.f_Id + sintCounter.ToString)

            End If

        Next

    End Sub

    ''' <summary>
    ''' sets the MarketWatchField values 
    ''' Changes : October 25, 2008
    ''' include the unique id which is with every fields sent by the server
    ''' This would make sure that we can distinguish the data that we are bing send back to
    ''' the server which we get.since during the edit the idetifier for the server becomes the 
    ''' server provided id and is not the local id 
    ''' </summary>
    ''' <param name="pstrArrMWFieldParameterValues">reference variable used to set the array values</param>
    ''' <param name="pobjMarketWatchFieldParameter">reference variable used to set the array values</param>
    ''' <remarks></remarks>
    Private Sub SetMWField_ParameterValues(ByRef pstrArrMWFieldParameterValues As ArrayList, ByRef pobjMarketWatchFieldParameter() As MarketWatchFieldParameter)
        Dim intCounter As Int16
        'store values from the mwparameter object into the array
        For intCounter = 0 To pobjMarketWatchFieldParameter.Length - 1
            ' setMarketWatchField removes all empty slots, so no entry is skipped here. A skipped
            ' entry would shift the values away from the indexed names built in
            ' SetMWField_ParameterNames.
            If Not pobjMarketWatchFieldParameter(intCounter) Is Nothing Then
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFieldId)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFLegId)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFMId)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFPosition)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFIELD1)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFIELD2)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFIELD3)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFFIELD4)
                pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFROWSTATE)
                If mlngMarketWatchId > 0 Then
                    pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFSortOrder)
                    pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFSortSequence)
                    pstrArrMWFieldParameterValues.Add(pobjMarketWatchFieldParameter(intCounter).lstrMWFID)
                End If
               
            End If
        Next

    End Sub

    ''' <summary>
    ''' collects the checked fields of the formula listview and of every leg listview,
    ''' keeps the position of the fields that already exist on the server and
    ''' appends the new fields after them
    ''' </summary>
    ''' <returns>the market watch fields in the order of their position</returns>
    ''' <remarks></remarks>
    Private Function setMarketWatchField() As MarketWatchFieldParameter()
        Dim sintTotalFields As Short
        Dim sintMaxPosition As Short
        Dim sintNoOfNewFields As Short
        Dim intNoOfLegs As Integer
        Dim arrOrderedFields As ArrayList
        Dim objListView As ListView
        Dim objParameter As MarketWatchFieldParameter
        Dim arrNewFields As New ArrayList
        Dim arrExistingFields As New ArrayList
        sintTotalFields = 0
        sintMaxPosition = -1
        Dim strDisplayName As String
        Dim strFieldId As String
        Dim intItemCounter As Integer
        Dim sintLegCounter As Short
        Dim intLegItemCounter As Integer
        Dim sintCounter As Short

        'the formula fields
        For intItemCounter = 0 To lvwFormulaColumns.Items.Count - 1
            If lvwFormulaColumns.Items(intItemCounter).Checked Then
                strFieldId = lvwFormulaColumns.Items(intItemCounter).SubItems(2).Text
                strDisplayName = lvwFormulaColumns.Items(intItemCounter).SubItems(1).Text
                intNoOfLegs = CInt(lvwFormulaColumns.Items(intItemCounter).SubItems(0).Text)
                objParameter = mHTobjMWFFormulaParam.Item(strFieldId.ToString)
                If objParameter Is Nothing Then
                    ' Passing Nothing as the leg makes the constructor store the id as FMId with
                    ' leg 0, which marks the entry as a formula field.
                    arrNewFields.Add(New MarketWatchFieldParameter(strFieldId, Nothing, strDisplayName))
                Else
                    If sintMaxPosition < CDbl(objParameter.lstrMWFPosition) Then
                        sintMaxPosition = CShort(objParameter.lstrMWFPosition)
                    End If
                    arrExistingFields.Add(objParameter)
                End If
                sintTotalFields = sintTotalFields + 1
            End If
        Next

        'the fields of each leg
        For sintLegCounter = 0 To mListviewList.Count - 1
            objListView = CType(mListviewList.Item(sintLegCounter), ListView)
            For intLegItemCounter = 0 To objListView.Items.Count - 1
                If objListView.Items(intLegItemCounter).Checked Then
                    strFieldId = objListView.Items(intLegItemCounter).SubItems(2).Text
                    strDisplayName = objListView.Items(intLegItemCounter).SubItems(1).Text
                    ' The key uses the list's index in mListviewList as the leg number. A saved
                    ' field is found only if that index equals the LegId the server returned; a
                    ' miss makes the field count as new.
                    objParameter = mHTobjMWFParam.Item(sintLegCounter.ToString + "|" + strFieldId)
                    If objParameter Is Nothing Then
                        arrNewFields.Add(New MarketWatchFieldParameter(strFieldId, CStr(sintLegCounter), strDisplayName))
                    Else
                        If sintMaxPosition < CDbl(objParameter.lstrMWFPosition) Then
                            sintMaxPosition = CShort(objParameter.lstrMWFPosition)
                        End If
                        arrExistingFields.Add(objParameter)
                    End If
                    sintTotalFields = sintTotalFields + 1
                End If
            Next
        Next

        sintNoOfNewFields = CShort(arrNewFields.Count)
        arrOrderedFields = New ArrayList
        ' Saved fields keep their relative order and new fields go after them. Say saved fields
        ' sit at positions 0 and 3 and two new ones are ticked. Slots 0 to 3 are reserved, the
        ' saved fields fill slots 0 and 3, the new fields take 4 and 5, the empty slots 1 and 2
        ' are dropped, and the final positions become 0, 1, 2, 3.
        If sintMaxPosition <> -1 Then
            'reserve the slots for the existing fields
            For sintCounter = 0 To sintMaxPosition
                arrOrderedFields.Add(Nothing)
            Next
            'put the existing fields at their positions
            For sintCounter = 0 To sintMaxPosition
                If arrExistingFields.Count <= sintCounter Then
                    Exit For
                End If
                objParameter = CType(arrExistingFields.Item(sintCounter), MarketWatchFieldParameter)
                ' The saved position is always at most sintMaxPosition, because sintMaxPosition
                ' was taken as the largest of them, so RemoveAt and Insert stay inside the
                ' reserved slots.
                arrOrderedFields.RemoveAt(CInt(objParameter.lstrMWFPosition))
                arrOrderedFields.Insert(CInt(objParameter.lstrMWFPosition), objParameter)
            Next
        Else
            sintMaxPosition = -1
        End If

        'append the new fields
        For sintCounter = 0 To sintNoOfNewFields - 1
            objParameter = CType(arrNewFields.Item(sintCounter), MarketWatchFieldParameter)
            sintMaxPosition = sintMaxPosition + 1
            objParameter.lstrMWFPosition = CStr(sintMaxPosition)
            arrOrderedFields.Insert(sintMaxPosition, objParameter)
        Next

        'remove the empty slots
        For sintCounter = arrOrderedFields.Count - 1 To 0 Step -1
            If arrOrderedFields.Item(sintCounter) Is Nothing Then
                arrOrderedFields.RemoveAt(sintCounter)
            End If
        Next

        'renumber the positions
        For sintCounter = 0 To arrOrderedFields.Count - 1
            objParameter = CType(arrOrderedFields.Item(sintCounter), MarketWatchFieldParameter)
            objParameter.lstrMWFPosition = CStr(sintCounter)
        Next

        Return CType(arrOrderedFields.ToArray(GetType(MarketWatchFieldParameter)), MarketWatchFieldParameter())
    End Function

    ''' <summary>
    ''' gets the legname and its exchange code of the legs of the marketwatch that the user wants to save
    ''' returns the values of the legs which should then be stored into the field4 of the marketwatch
    ''' </summary>
    ''' <returns>String : conatains the leg pattern to be saved</returns>
    ''' <remarks></remarks>
    Private Function getLegInfo() As String
        Dim strField4 As String = Nothing
        Dim strExchange As String
        Dim strLegName As String
        Dim strMarket As String

        strLegName = ""
        strExchange = ""
        strMarket = ""

        For index As Short = 0 To mListviewList.Count - 1
            ' strField4 starts as Nothing, and joining it with "," yields just ",", so no leading
            ' separator appears before the first leg.
            If index <> 0 Then strField4 += ","
            'insert the stock name
            strLegName = CType(mTxtNameList.Item(index), cmpTextbox).Text
            'insert the exchange 
            strExchange = CStr(gobjUtilityEMS.GetExchangeId(mCboExchangeList.Item(index)))
            strMarket = CStr(gobjUtilityEMS.GetMarketId(mCboMarketList.Item(index)))
            ' A blank name is accepted only when there is exactly one leg. A name typed as "NULL"
            ' in any case is saved as empty.
            If strLegName = "" Then
                If mTxtNameList.Count <> 1 Then
                    Return "ERROR"
                End If
            ElseIf strLegName.Trim.ToUpper = "NULL" Then
                strLegName = ""
            End If
            strField4 += strLegName
            strField4 += "^"
            strField4 += strExchange
            strField4 += "^"
            strField4 += strMarket
        Next

        Return strField4
    End Function

    ''' <summary>
    ''' When the user tries to save a new MarketWatch or edit an existing marketwatch 
    ''' this fucntion it decides how many fields should it send to the server and created an arraylist 
    ''' of the values of the parameter name , which is then used by the (objMarketWatchParameter.Set_MW_ParameterName) (function) and (objMarketWatchParameter.Set_MW_ParameterValue) (function to
    ''' set the array values for the parameters
    ''' </summary>
    ''' <returns>Short</returns>
    ''' <remarks></remarks>
    Private Function getNoOfFildsToSend() As Short
        Dim intCounter As Int32
        Dim objCheckListView As ListView
        Dim sintTotalChecked As Short

        For intCounter = 0 To mListviewList.Count - 1
            objCheckListView = CType(mListviewList.Item(intCounter), ListView)

            ' Every leg must have at least one ticked field. Legs are numbered from 0 in the
            ' message. For example, 5 and 4 ticked fields on two legs plus 2 formulas give 11.
            If objCheckListView.CheckedItems.Count = 0 Then
                'tell the user that how many fields he can send to the server
                Throw New Exception("Please select fields in leg number " & intCounter)
            Else
                'increment the no of fields to be send to the server by 
                'the no of fields the user has selected in the listview
                sintTotalChecked = sintTotalChecked + objCheckListView.CheckedItems.Count
            End If

        Next
        sintTotalChecked = sintTotalChecked + lvwFormulaColumns.CheckedItems.Count
        getNoOfFildsToSend = sintTotalChecked

    End Function
     
    ''' <summary>
    ''' when the user tries to create a new marketwatch or edit an existing marketwatch
    ''' 1) This prepares the parameters to be send to the server
    ''' 2) counter is used to find out how many fields are checked
    ''' 3) Sets the parameters values of the market watch
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SaveData() As Boolean

        Dim arrMarketWatchParameterNames As New ArrayList
        'To hold the value of Parameter values
        Dim arrMarketWatchParameterValues As New ArrayList
        Dim sintNoOfFieldstoSend As Short
        'Local to Hold each Marketwatch Field Information
        Dim objMWFieldParams() As MarketWatchFieldParameter
        Dim rhPostEx As RecordSplitter.RecordHelper
        'SET THE PARAMETER NAME AS DEFINED BY YOU IN YOUR MARKETWATCH 
        SetMW_ParameterName(arrMarketWatchParameterNames)
        'SET THE PARAMETER values AS DEFINED BY YOU IN YOUR MARKETWATCH 
        SetMW_ParameterValues(arrMarketWatchParameterValues)

        'now find out the total no of values that you need to send which represents the total no of values that the
        'user has checked in the listviews , only those values that are checked will ge send 
        sintNoOfFieldstoSend = getNoOfFildsToSend()
        ' The count sent is the number of ticked items in the leg lists and the formula list.
        ' setMarketWatchField returns one entry per ticked item, so the two agree.
        arrMarketWatchParameterNames.Add(MarketwatchConstants.PARAMNUMBEROFMARKETWATCHFIELDS)
        arrMarketWatchParameterValues.Add(sintNoOfFieldstoSend.ToString)


        objMWFieldParams = setMarketWatchField()

        'Fill in all MW_Field Parameters ..

        SetMWField_ParameterNames(arrMarketWatchParameterNames, CShort(objMWFieldParams.Length))
        SetMWField_ParameterValues(arrMarketWatchParameterValues, objMWFieldParams)

        ' These empty pairs go into both lists, so names and values stay aligned.
        arrMarketWatchParameterNames.Add("")
        arrMarketWatchParameterValues.Add("")
        arrMarketWatchParameterNames.Add("")
        arrMarketWatchParameterValues.Add("")

        Dim strURL As String



        If mlngMarketWatchId > 0 Then
            strURL = MarketwatchConstants.URL_EDIT_ARBITRAGE_MARKET_WATCH
        Else
            strURL = MarketwatchConstants.URL_ADD_ARBITRAGE_MARKET_WATCH
            ' cmdSave_Click reads this flag afterwards to offer opening the new watch. It is set
            ' before the request is sent.
            mblnAddMode = True
        End If

        Dim arrFieldNames() As String = CType(arrMarketWatchParameterNames.ToArray(GetType(String)), String())
        Dim arrFieldValues() As String = CType(arrMarketWatchParameterValues.ToArray(GetType(String)), String())

        Dim strResponse As String

        strResponse = GetDataFromServer( _
                                        strURL, _
                                        arrFieldNames, _
                                        arrFieldValues, _
                                        False, _
                                        Nothing, _
                                        False, _
                                        "" _
                                        )
        'Initialize the object to the response got from the server
        mobjRecordHelper = New RecordSplitter.RecordHelper(strResponse)

        'now split the record 
        rhPostEx = New RecordSplitter.RecordHelper(strResponse)
        'get the first record from the record helper which holds two values 
        'first value is the error code which tells whether the server returned the error
        'second value is the error message in case there is an error
        If CDbl(rhPostEx.getField(0, 0)) Then 'errors occured
            'Server Validations or Some Other Validations were not succesful
            'hence cannot continue and returnt the error message
            MyMessage.Show(rhPostEx.getField(0, 1), gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
            Return False
        Else
            'OK validation was successfull
            Dim objMarketWatchColl As LDB.LocalMarketWatch.MarketWatch
            Dim blnMWExists As Boolean = False
            For Each objMarketWatchColl In gobjMarketWatchColl
                ' For a watch already in the global list only the name is updated. A new watch is
                ' added, its id is stored in mlngMarketWatchId, and the global count goes up by
                ' one.
                If objMarketWatchColl.Id = rhPostEx.getField(1, 0) Then
                    'market watch already exists
                    blnMWExists = True
                    objMarketWatchColl.Name = rhPostEx.getField(1, 2)
                    Exit For
                End If
            Next

            'now set the id and the name of the market watch which has been saved by the user
            If Not blnMWExists Then
                Dim objMarketWatch As New LDB.LocalMarketWatch.MarketWatch
                objMarketWatch.Id = CInt(rhPostEx.getField(1, 0))
                objMarketWatch.Name = rhPostEx.getField(1, 2)
                objMarketWatch.Type = CStr(1)
                gobjMarketWatchColl.Add(objMarketWatch)
                mlngMarketWatchId = CLng(rhPostEx.getField(1, 0))
                gintNumberOfMarketWatch = gintNumberOfMarketWatch + 1
            End If

            MyMessage.Show("Market watch is successfully saved", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
            Return True
        End If
    End Function

    ''' <summary>
    ''' 1) Listview Should be create with correct properties
    ''' 3) The values should be filled into the various listviews based on the no of legs selected
    ''' by the user
    ''' 2) When a market watch is created then the fields are send to server and the server supplies
    ''' the fields for the marketwatch , the fields consist of the list of market watch fields 
    ''' along with the no of legs used
    ''' </summary>
    ''' <param name="pintRecordPointer"></param>
    ''' <remarks>reusability , can be used to create the same legs view while creating the market watch</remarks>
    Public Function CreateListViews(ByVal pintRecordPointer As Short) As Short
        Dim intCount As Int16
        Dim intCounter As Integer    'stores the column which is being udated
        Dim sintLastRecordPointer As Short

        Dim sintNoOfLegs As Short = CInt(txtNoOfLegs.Text)
        Try
            'Create the dynamic list and add and remove controls
            If mListviewList.Count = sintNoOfLegs Then
                ' When the number of leg lists already matches txtNoOfLegs, this returns 0 instead
                ' of a record pointer. The shrinking branch below also ends up returning 0.
                Return 0
            ElseIf mListviewList.Count > sintNoOfLegs Then
                Dim strControlName As String
                Dim objControl As Object
                'create a dummy list to remove the controls from the array element
                Dim objListControlToRemove As New ArrayList
                ' Every per-leg control whose trailing digit is at or above the new leg count is
                ' removed, together with its entry in the parallel lists.
                For Each objControl In plnListView.Controls
                    If Not objControl Is Nothing AndAlso _
                         (objControl.GetType() Is GetType(GUI.cmpCheckbox) Or _
                          objControl.GetType() Is GetType(GUI.cmpTextbox) Or _
                          objControl.GetType() Is GetType(GUI.cmpCombobox) Or _
                          objControl.GetType() Is GetType(GUI.cmpLabel) Or _
                            objControl.GetType() Is GetType(ListView)) Then
                        strControlName = objControl.Name().ToString().Trim.Substring(objControl.Name().ToString().Length - 1)
                        If IsNumeric(strControlName) Then
                            If CInt(strControlName) >= sintNoOfLegs Then
                                'add the removable controls into the list
                                objListControlToRemove.Add(objControl)
                            End If
                        End If
                    End If
                Next
                Dim intRemoveCounter As Int16
                For intRemoveCounter = 0 To objListControlToRemove.Count - 1
                    'remove each and every individial controls which were added
                    'to the list 
                    Dim objControlToRemove As Object
                    objControlToRemove = objListControlToRemove.Item(intRemoveCounter)
                    If objControlToRemove.GetType Is GetType(ListView) Then
                        mListviewList.Remove(objControlToRemove)
                    ElseIf objControlToRemove.GetType Is GetType(GUI.cmpCombobox) Then
                        Try
                            mCboExchangeList.Remove(objControlToRemove)
                        Catch
                        End Try
                        Try
                            mCboMarketList.Remove(objControlToRemove)
                        Catch
                        End Try
                    ElseIf objControlToRemove.GetType Is GetType(GUI.cmpTextbox) Then
                        mTxtNameList.Remove(objControlToRemove)
                    End If
                    'in both cases
                    plnListView.Controls.Remove(objControlToRemove)
                Next
            Else
                Dim objListView As ListView
                If mListviewList.Count = 0 Then
                    ' The first leg list goes just right of the formula panel's left edge, and
                    ' each further list goes right of the previous one. Each is offset by 8
                    ' pixels.
                    intCount = pnlFormula.Left()
                Else
                    objListView = mListviewList.Item(mListviewList.Count - 1)
                    intCount = objListView.Left() + objListView.Width
                End If


            End If

            If mListviewList.Count < sintNoOfLegs Then

                Dim objListView As ListView
                Dim txtName As cmpTextbox
                Dim lblName As cmpLabel
                Dim lblExchange As cmpLabel
                Dim lblMarket As cmpLabel
                Dim chkMarkUnmark As cmpCheckbox
                Dim cboExchange As cmpCombobox
                Dim cboMarket As cmpCombobox

                Dim strTempVariable As String
                Dim arrFields() As String = Nothing
                Dim arrTempExchange() As String = Nothing
                ' Field4 holds one entry per leg, and each entry is split on "^" into name,
                ' exchange id and market id. Missing entries or parts leave the controls empty.
                If Not mobjMarketWatchParameter Is Nothing Then arrFields = mobjMarketWatchParameter.lstrMWFIELD4.Split(CType(",", Char))

                For intCounter = mListviewList.Count To sintNoOfLegs - 1

                    If Not arrFields Is Nothing Then
                        If arrFields.Length - 1 >= intCounter Then
                            strTempVariable = arrFields(intCounter)
                            arrTempExchange = strTempVariable.Split(CType("^", Char))
                        End If
                    End If

                    objListView = New ListView
                    chkMarkUnmark = New cmpCheckbox
                    lblName = New cmpLabel
                    lblExchange = New cmpLabel
                    lblMarket = New cmpLabel
                    txtName = New cmpTextbox
                    cboMarket = New cmpCombobox
                    cboExchange = New cmpCombobox

                    'set the anchor and other properties of the check box
                    'base the property of the checkbox on the properties of the labels
                    objListView.Anchor = lvwFormulaColumns.Anchor
                    objListView.CheckBoxes = lvwFormulaColumns.CheckBoxes
                    objListView.FullRowSelect = lvwFormulaColumns.FullRowSelect()
                    objListView.HeaderStyle = lvwFormulaColumns.HeaderStyle()
                    objListView.HideSelection = lvwFormulaColumns.HideSelection()
                    objListView.MultiSelect = lvwFormulaColumns.MultiSelect()
                    ' The last character of every per-leg control name is its leg index.
                    ' FillColumns, chkMarkUnmarkAll_CheckedChanged and the removal loop above each
                    ' read that single character, so the scheme holds only for legs 0 to 9. The
                    ' one-character txtNoOfLegs box keeps the count within that range.
                    objListView.Name = "lvwColumns" + intCounter.ToString
                    objListView.Size = lvwFormulaColumns.Size
                    objListView.View = lvwFormulaColumns.View()
                    objListView.Location = lvwFormulaColumns.Location
                    objListView.Top = lvwFormulaColumns.Top() - 4
                    objListView.Left = intCount + 8

                    'Base the property of the control on the already created controls
                    With chkMarkUnmark
                        ' Starts Indeterminate. The first click therefore moves it to Unchecked,
                        ' which unmarks the whole list.
                        .CheckState = CheckState.Indeterminate
                        .Name = chkMarkUnmarkAll.Name & CStr(intCounter)
                        .Text = chkMarkUnmarkAll.Text
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Top = chkMarkUnmarkAll.Top() - 4
                        .Left = objListView.Left()
                    End With

                    With lblName
                        .Name = "lblName" & CStr(intCounter)
                        .Text = "LegName"
                        .AutoSize = True
                        .Size = chkMarkUnmarkAll.Size

                        .Location = chkMarkUnmarkAll.Location

                        .Left = chkMarkUnmark.Left + chkMarkUnmark.Width
                        .Top = chkMarkUnmark.Top + 2

                    End With

                    With txtName
                        .Name = "ltxtName" & CStr(intCounter)
                        .AutoSize = True
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Left = objListView.Left + objListView.Width - .Width
                        .Top = chkMarkUnmark.Top
                        If Not arrFields Is Nothing AndAlso arrFields.Length - 1 >= intCounter Then
                            ' A saved name of "NULL" is shown as empty, and getLegInfo writes an
                            ' empty name back in that case.
                            If arrTempExchange(0).Trim.ToUpper = "NULL" Then
                                .Text = ""
                            Else
                                .Text = arrTempExchange(0)
                            End If
                        End If
                    End With

                    With cboMarket
                        .Name = "cboMarket" + intCounter.ToString
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Left = objListView.Left + objListView.Width - .Width
                        .Top = chkMarkUnmarkAll.Top() - chkMarkUnmarkAll.Height
                        ' An existing watch keeps its exchange and market, so both boxes are
                        ' locked.
                        If mlngMarketWatchId > 0 Then .Enabled = False
                        gobjUtilityEMS.FillMarketCombo(cboMarket, True)
                        If Not arrFields Is Nothing Then
                            If arrFields.Length - 1 >= intCounter Then
                                If arrTempExchange.Length > 2 Then
                                    .Text = gobjUtilityEMS.GetMarketString(arrTempExchange(2))
                                End If
                            End If
                        End If
                    End With

                    With cboExchange
                        .Name = "cboExchange" + intCounter.ToString
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Left = objListView.Left
                        .Top = chkMarkUnmarkAll.Top() - chkMarkUnmarkAll.Height
                        If mlngMarketWatchId > 0 Then .Enabled = False
                        gobjUtilityEMS.FillExchangeCombo(cboExchange, True)
                        If Not arrFields Is Nothing Then
                            If arrFields.Length - 1 >= intCounter Then
                                If arrTempExchange.Length > 1 Then
                                    .Text = gobjUtilityEMS.GetExchangeString(arrTempExchange(1))
                                End If
                            End If
                        End If
                    End With

                    With lblExchange
                        .Name = "lblExchange" & CStr(intCounter)
                        .Text = "Exchange"
                        .AutoSize = True
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Left = objListView.Left
                        .Top = -3
                    End With

                    With lblMarket
                        .Name = "lblMarket" & CStr(intCounter)
                        .Text = "Market"
                        .AutoSize = True
                        .Size = chkMarkUnmarkAll.Size
                        .Location = chkMarkUnmarkAll.Location
                        .Left = objListView.Left + objListView.Width - .Width
                        .Top = -3
                    End With

                    intCount = objListView.Left() + objListView.Width()

                    ' Add controls to the plnListView
                    plnListView.Controls.Add(lblExchange)
                    plnListView.Controls.Add(lblMarket)
                    plnListView.Controls.Add(cboExchange)
                    plnListView.Controls.Add(cboMarket)

                    plnListView.Controls.Add(lblName)
                    plnListView.Controls.Add(txtName)
                    plnListView.Controls.Add(chkMarkUnmark)
                    plnListView.Controls.Add(objListView)

                    ' FILL THE LISTVIEW WITH THE COLUMNS
                    sintLastRecordPointer = FillColumns(objListView, pintRecordPointer)

                    'now set the events that are to be handled by the check box and also the
                    'list view all at once
                    AddHandler chkMarkUnmark.CheckedChanged, AddressOf Me.chkMarkUnmarkAll_CheckedChanged
                    ' The veto handler is attached only after FillColumns, so the ticks set while
                    ' filling are not forced by it.
                    AddHandler objListView.ItemCheck, AddressOf Me.lvwColumns_ItemCheck
                    plnListView.Refresh()
                    'Do no longer hide the Listviews
                    mListviewList.Add(objListView)
                    mCboExchangeList.Add(cboExchange)
                    mCboMarketList.Add(cboMarket)
                    mTxtNameList.Add(txtName)
                Next


            End If

            'return 
            Return sintLastRecordPointer
        Catch ex As Exception
            ' On any error the message is shown and 0 is returned, so a caller that chains the
            ' pointer must treat 0 as a failure.
            MyMessage.Show(ex.Message, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The user wants to raise the new values of the leg , or lower them so that the order in which they apply
    ''' the constraints can be changed
    ''' </summary>
    ''' <param name="sender">sender of the event</param>
    ''' <param name="e">event arguments</param>
    ''' <remarks></remarks>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        HandleUpDownArrow(btnUp, e)
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        HandleUpDownArrow(btnDown, e)
    End Sub

    ''' <summary>
    ''' handles the depression of the up and the down arrow for the listviews
    ''' user shuld be able to select an item from the listview and then select which listview he 
    ''' wants to move it up or down in the orde of the items
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HandleUpDownArrow(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objListView As ListView
        Dim strListViewInfo As String
        Dim chrIndex As String
        Dim chrTempSeperator As Char() = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}

        'get the index of the number of the digit word
        strListViewInfo = CType(sender, Button).Name.Trim.ToUpper
        'get the index of the first number from 0 to 9 which tells you which list view you would need to get
        Dim intDigitIndex As Integer = strListViewInfo.IndexOfAny(chrTempSeperator)
        If intDigitIndex >= 0 Then
            chrIndex = strListViewInfo.Substring(intDigitIndex, 1)
        Else
            chrIndex = ""
        End If

        If Not IsNumeric(chrIndex) Then
            objListView = lvwFormulaColumns
        Else
            'get the right listview based on the array index per listview
            objListView = GetListViewControl(chrIndex)
        End If
        'get the listview which is changed
        'Get The Value of The List View
        If Not objListView Is Nothing Then
            'check for the word up , if the word up appears then the move itme up
            If strListViewInfo.IndexOfAny(CType("UP", Char())) > 0 Then
                SwapSelection(objListView, True)
            ElseIf strListViewInfo.IndexOfAny(CType("DOWN", Char())) > 0 Then
                SwapSelection(objListView, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' gives you the reference to the listview which is being tried to change the name of the element 
    ''' </summary>
    ''' <param name="pstrIndex">stores the index of the listview which needs to be changed up or down</param>
    ''' <returns>ListView    : conatains the listview to be changed</returns>
    ''' <remarks></remarks>
    Private Function GetListViewControl(ByVal pstrIndex As String) As ListView
        Dim strControlName As String
        Dim objControl As Control
        For Each objControl In plnListView.Controls
            If objControl.GetType().Name.ToUpper = "LISTVIEW" Then
                strControlName = CType(objControl, ListView).Name
                If strControlName.IndexOfAny(CType(pstrIndex, Char())) > 0 Then
                    Return CType(objControl, ListView)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' swaps the selection from the list and then , also the up and down changes the order of the selected
    ''' if not able to get the listview pass it as nothing 
    ''' </summary>
    ''' <param name="pobjListView">list view whose change needs to be done</param>
    ''' <param name="pblnUp">stores whether it is an increase or a decrese</param>
    ''' <remarks></remarks>
    Private Sub SwapSelection(ByRef pobjListView As ListView, ByVal pblnUp As Boolean)
        Dim intCurrentIndex As Integer
        'if list view is not equal to nothing and it does not have a nhothing selection 
        'then change the index of the selected item 
        If Not pobjListView Is Nothing AndAlso pobjListView.SelectedItems.Count > 0 Then
            Dim objListViewItem As ListViewItem
            objListViewItem = pobjListView.SelectedItems.Item(0)
            intCurrentIndex = objListViewItem.Index
            If pblnUp = True Then
                'dont swap for first element
                If intCurrentIndex <= 0 Then
                    'just get out of code
                Else
                    'remove the item and then 
                    pobjListView.Items.Remove(objListViewItem)
                    pobjListView.Items.Insert(intCurrentIndex - 1, objListViewItem)
                    pobjListView.Items.Item(intCurrentIndex - 1).Selected = True
                    pobjListView.Items.Item(intCurrentIndex - 1).Focused = True
                End If
            Else
                'dont swap for last element
                If intCurrentIndex >= pobjListView.Items.Count - 1 Then
                    'do nothing as the value cannot be decreases the last row
                Else
                    'remove the item and then 
                    pobjListView.Items.Remove(objListViewItem)
                    pobjListView.Items.Insert(intCurrentIndex + 1, objListViewItem)
                    pobjListView.Items.Item(intCurrentIndex + 1).Selected = True
                    pobjListView.Items.Item(intCurrentIndex + 1).Focused = True
                End If
            End If
        End If
    End Sub

#End Region

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The controller loads the watch for this id, or starts an empty one when the id is 0.
    ''' </summary>
    Private Sub LoadMarketWatchLocal()
        mobjMarketWatchController = New MarketWatchController(gobjUtilityLoginDetails.UserId, gobjSQLLiteUserScreenFieldsCon, mlngMarketWatchId)
        If mlngMarketWatchId > 0 Then
            txtNoOfLegs.Text = mobjMarketWatchController.MarketWatch.NoOfLegs
            txtMWName.Text = mobjMarketWatchController.MarketWatch.Name
            CreateListViewsLocal(mobjMarketWatchController.MarketWatch.NoOfLegs)
            ' This must run after CreateListViewsLocal, because it writes into the leg panels
            ' created there.
            SetField4()

            txtNoOfLegs.Enabled = False
        Else
            ' For a new watch only the formulas are loaded here. The leg panels come from the
            ' leg-count handler called at the end of Load.
            FillFormulaColumnsLocal()
        End If

    End Sub


    Private Sub FillColumnsLocal(ByRef pobjListView As ListView, ByVal pintLegId As Integer)
        Dim objMarketWatchField As MarketWatchField
        Dim intListViewIndex As Integer

        pobjListView.Clear()
        pobjListView.Items.Clear()

        'add table columns
        pobjListView.Columns.Add("HH", 20, HorizontalAlignment.Right)
        pobjListView.Columns.Add("Columns", pobjListView.Width, HorizontalAlignment.Left)
        pobjListView.Columns.Add("Id", 10, HorizontalAlignment.Left)
        pobjListView.CheckBoxes = True
        intListViewIndex = 0
        For Each objMarketWatchField In mobjMarketWatchController.MarketWatchFields
            ' Only fields with exchange 0 that belong to this leg are listed. Selected fields are
            ' inserted at the top in their stored order, and the rest are appended.
            If objMarketWatchField.ExchangeId = 0 AndAlso objMarketWatchField.LegId = pintLegId Then
                If objMarketWatchField.Selected Then
                    pobjListView.Items.Insert(intListViewIndex, New ScreenFieldListView(objMarketWatchField, mlngMarketWatchId))
                    intListViewIndex = intListViewIndex + 1
                Else
                    pobjListView.Items.Add(New ScreenFieldListView(objMarketWatchField, mlngMarketWatchId))
                End If
            End If
        Next
    End Sub

    Private Sub CreateListViewsLocal(ByVal pintNumberOfLegs As Integer)
        Dim objMarketWatchLegInfo As MarketWatchLegInfo
        Dim intLegNo As Integer
        Dim objMarketWatchField As MarketWatchField
        Dim intFieldNo As Integer
        ' The panel is cleared, so the leg panels are always rebuilt from scratch for the current
        ' count.
        For intControlNo As Integer = plnListView.Controls.Count - 1 To 0 Step -1
            plnListView.Controls(intControlNo).Dispose()
        Next
        plnListView.Controls.Clear()

        ' For an existing watch the formula table is rebuilt from the selected fields that have a
        ' FormulaID, so the formula list below starts with those formulas ticked.
        If mlngMarketWatchId > 0 Then
            mHTobjMWFFormulaParam.Clear()
            For intFieldNo = 0 To mobjMarketWatchController.MarketWatchSelectedFields.Count - 1
                objMarketWatchField = mobjMarketWatchController.MarketWatchSelectedFields.Item(intFieldNo)
                If objMarketWatchField.FormulaID <> 0 Then
                    mHTobjMWFFormulaParam.Add(objMarketWatchField.FormulaID, objMarketWatchField)
                End If
            Next
        End If
        FillFormulaColumnsLocal()


        For intLegNo = 0 To pintNumberOfLegs - 1
            objMarketWatchLegInfo = New MarketWatchLegInfo
            If intLegNo = 0 AndAlso objMarketWatchLegInfo.Visible Then
                objMarketWatchLegInfo.Left = objMarketWatchLegInfo.Width + 8
            End If
            objMarketWatchLegInfo.Name = "MWLegInfoControl" & CStr(intLegNo)
            objMarketWatchLegInfo.Dock = DockStyle.Left
            gobjUtilityEMS.FillExchangeCombo(objMarketWatchLegInfo.cboExchange, True)
            gobjUtilityEMS.FillMarketCombo(objMarketWatchLegInfo.cboMarket, True)
            ' An existing watch keeps each leg's exchange and market.
            If mlngMarketWatchId > 0 Then
                objMarketWatchLegInfo.cboExchange.Enabled = False
                objMarketWatchLegInfo.cboMarket.Enabled = False
            End If
            FillColumnsLocal(objMarketWatchLegInfo.lvwFields, intLegNo)
            ' The handler is attached after filling, so the initial check states are not passed
            ' through it.
            AddHandler objMarketWatchLegInfo.lvwFields.ItemCheck, AddressOf ItemCheckLocal
            plnListView.Controls.Add(objMarketWatchLegInfo)
        Next
    End Sub

    Private Sub ItemCheckLocal(ByVal sender As Object, ByVal e As ItemCheckEventArgs)

        Dim objListViewItem As ListViewItem
        If Not sender Is Nothing Then
            ' Only a sender whose type is exactly ListView is handled.
            If Not sender.GetType Is GetType(ListView) Then Exit Sub
            objListViewItem = CType(sender, ListView).Items(e.Index)
            ' Non-removable fields cannot be unticked.
            If Not CType(objListViewItem, ScreenFieldListView).MarketWatchField.Removeable Then
                e.NewValue = CheckState.Checked
            End If
            ' The new state is written straight into the controller's field. CBool treats both
            ' Checked and Indeterminate as True.
            CType(objListViewItem, ScreenFieldListView).MarketWatchField.Selected = CBool(e.NewValue)
        End If

    End Sub

    Private Function SaveDataLocal() As Boolean
        Dim strField4 As String
        If Not mobjMarketWatchController Is Nothing Then
            If txtMWName.Text.Trim.Length = 0 Then
                MyMessage.Show("Please enter a valid Marketwatch Name", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                Return False
            End If
            If mlngMarketWatchId <= 0 Then
                mblnAddMode = True
            Else
                mblnAddMode = False
            End If
            If mlngMarketWatchId <= 0 Then
                Dim objMarketWatchLocal As MarketWatch
                For Each objMarketWatchLocal In gobjMarketWatchColl
                    ' Names are compared without regard to case. The typed name is compared
                    ' and stored trimmed.
                    If objMarketWatchLocal.Name.ToUpper = txtMWName.Text.Trim.ToUpper Then
                        MyMessage.Show("Name already exists : Please change the Marketwatch Name", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                        Return False
                    End If
                Next
            End If


            ' Same format as getLegInfo, with one entry per MarketWatchLegInfo in panel order.
            ' Names are trimmed, and "NULL" is kept as typed.
            strField4 = GetField4()

            If strField4.Trim.ToUpper = "ERROR".Trim Then
                MyMessage.Show("Please Specify the Name Of Each Leg.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
                Return False
            ElseIf strField4.Trim.ToUpper = "CONSTRAINT".Trim Then
                MyMessage.Show("Please Select A Exchange.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
                Return False
            End If

            If mlngMarketWatchId <= 0 Then
                If gintNumberOfMarketWatch < gintMaxNoOfMWsCreatable Then
                    mobjMarketWatchController.MarketWatch.Id = 0
                    mobjMarketWatchController.MarketWatch.Name = txtMWName.Text.Trim
                    mobjMarketWatchController.MarketWatch.NoOfLegs = CInt(txtNoOfLegs.Text)
                    mobjMarketWatchController.MarketWatch.Type = CStr(1)
                    mobjMarketWatchController.MarketWatch.UserId = gobjUtilityLoginDetails.UserId
                    mobjMarketWatchController.MarketWatch.Field4 = strField4
                    mobjMarketWatchController.MarketWatchSelectedFormulas = mobjFormulaCollection
                    ' The global list and count change only when AddMarketWatch succeeds.
                    If mobjMarketWatchController.AddMarketWatch() Then
                        gobjMarketWatchColl.Add(mobjMarketWatchController.MarketWatch)
                        gintNumberOfMarketWatch = gintNumberOfMarketWatch + 1
                    Else
                        MyMessage.Show("Market Watch could not be saved.", gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_ERROR)
                        Return False
                    End If

                Else
                    MyMessage.Show("Number of Market Watches exceed the Max Limit of " & gintMaxNoOfMWsCreatable, gstrMyTitle, Me.Text, CommonDialog.CustomDialogIcons.CDI_WARNING)
                    Return False
                End If
            Else
                Dim objMarketWatchLocal As New MarketWatch
                mobjMarketWatchController.MarketWatch.Name = txtMWName.Text.Trim
                mobjMarketWatchController.MarketWatch.Field4 = strField4
                mobjMarketWatchController.MarketWatchSelectedFormulas = mobjFormulaCollection
                mobjMarketWatchController.EditMarketWatch()
                ' The update event is raised only when SaveMarketWatchTokens succeeds and the id
                ' is in gobjMarketWatchColl.
                If mobjMarketWatchController.SaveMarketWatchTokens Then
                    For Each objMarketWatchLocal In gobjMarketWatchColl
                        If objMarketWatchLocal.Id = mlngMarketWatchId Then
                            RaiseEvent MarketWatchUpdated(mlngMarketWatchId)
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Resetting these means the next formula tick starts a fresh collection.
            mintNoOfTimesMWCreated = 0
            If Not mobjFormulaCollection Is Nothing Then
                mobjFormulaCollection.Clear()
            End If
            If Not mHTobjMWFFormulaParam Is Nothing Then
                mHTobjMWFFormulaParam.Clear()
            End If
            Return True
        End If

        Return False
    End Function

    Private Function GetField4() As String
        Dim strField4 As String = Nothing
        Dim strExchange As String = ""
        Dim strLegName As String = ""
        Dim strMarket As String = ""
        Dim objControl As Control
        Dim intcounter As Integer
        Dim objControlCounter As Control
        For Each objControl In Me.plnListView.Controls
            If objControl.GetType() Is GetType(MarketWatchLegInfo) Then
                If Not strField4 Is Nothing Then
                    strField4 = strField4 + ","
                End If
                strLegName = CType(objControl, MarketWatchLegInfo).txtName.Text.Trim

                'insert the exchange 
                strExchange = gobjUtilityEMS.GetExchangeId(CType(objControl, MarketWatchLegInfo).cboExchange.Text)
                strMarket = gobjUtilityEMS.GetMarketId(CType(objControl, MarketWatchLegInfo).cboMarket.Text)

                ' A blank name is refused when there is more than one leg panel.
                If strLegName = "" Then
                    For Each objControlCounter In Me.plnListView.Controls
                        If objControlCounter.GetType() Is GetType(MarketWatchLegInfo) Then
                            intcounter = intcounter + 1
                        End If
                    Next
                    If intcounter > 1 Then
                        Return "ERROR"
                    End If
                End If
                strField4 = strField4 + strLegName
                strField4 = strField4 + "^"
                strField4 = strField4 + strExchange
                strField4 = strField4 + "^"
                strField4 = strField4 + strMarket
            End If
        Next

        Return strField4
    End Function

    Private Sub SetField4()
        Dim strField4Items() As String
        Dim astrFieldLegInfo() As String
        Dim intLegCounter As Integer
        Dim objField4 As frmMaintainArbritrageMarketWatch.Field4
        Dim field4StuctureArray As New ArrayList
        Dim intInnerCtr As Integer
        Dim objMarketWatchLegInfo As MarketWatchLegInfo
        Dim objControl As Control

        intLegCounter = 0
        ' Each comma-separated entry has the form "name^exchange id^market id". Missing or blank
        ' ids stay 0; for example, "A^3^" gives name A, exchange 3 and market 0.
        If Not mobjMarketWatchController.MarketWatch.Field4 Is Nothing AndAlso mobjMarketWatchController.MarketWatch.Field4.Trim.Length > 0 Then
            strField4Items = mobjMarketWatchController.MarketWatch.Field4.Split(CType(",", Char))
            If Not strField4Items Is Nothing AndAlso strField4Items.Length > 0 Then
                For intLegCounter = 0 To strField4Items.Length - 1
                    astrFieldLegInfo = strField4Items(intLegCounter).Split(CType("^", Char))
                    If Not astrFieldLegInfo Is Nothing AndAlso astrFieldLegInfo.Length > 0 Then
                        If (astrFieldLegInfo.Length > 0) Then
                            objField4 = New Field4
                            For intInnerCtr = 0 To astrFieldLegInfo.Length - 1
                                If intInnerCtr = Field4.Field4Details.Name Then
                                    objField4.Name = astrFieldLegInfo(intInnerCtr)
                                ElseIf intInnerCtr = Field4.Field4Details.MarketId Then
                                    If astrFieldLegInfo(intInnerCtr).Trim.Length > 0 Then
                                        objField4.MarketId = CInt(astrFieldLegInfo(intInnerCtr))
                                    End If
                                ElseIf intInnerCtr = Field4.Field4Details.ExchangeId Then
                                    If astrFieldLegInfo(intInnerCtr).Trim.Length > 0 Then
                                        objField4.ExchangeId = CInt(astrFieldLegInfo(intInnerCtr))
                                    End If
                                End If
                            Next
                            field4StuctureArray.Add(objField4)
                        End If
                    End If
                Next
            End If
        End If
        intLegCounter = 0
        ' Entries are matched to leg panels in the order of the panel's Controls. Extra entries
        ' are ignored, and panels without an entry are left as they were.
        For Each objControl In Me.plnListView.Controls
            If objControl.GetType() Is GetType(MarketWatchLegInfo) Then
                If field4StuctureArray.Count > intLegCounter Then
                    objMarketWatchLegInfo = CType(objControl, MarketWatchLegInfo)
                    objMarketWatchLegInfo.txtName.Text = CType(field4StuctureArray.Item(intLegCounter), frmMaintainArbritrageMarketWatch.Field4).Name
                    objMarketWatchLegInfo.cboMarket.Text = gobjUtilityEMS.GetMarketString(CType(field4StuctureArray.Item(intLegCounter), frmMaintainArbritrageMarketWatch.Field4).MarketId)
                    objMarketWatchLegInfo.cboExchange.Text = gobjUtilityEMS.GetExchangeString(CType(field4StuctureArray.Item(intLegCounter), frmMaintainArbritrageMarketWatch.Field4).ExchangeId.ToString)
                End If
                intLegCounter = intLegCounter + 1
            End If
        Next
    End Sub

    #End Region

    Private Sub chkShowFormulas_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowFormulas.CheckedChanged
        If chkShowFormulas.CheckState = CheckState.Checked Then
            pnlFormula.Visible = True
            plnListView.Width = pnlMain.Width
        Else
            pnlFormula.Visible = False
            plnListView.Width = pnlMain.Width - pnlFormula.Width
        End If
    End Sub
End Class
