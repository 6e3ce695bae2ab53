' A user control that lists user configurations from a server, filtered by back-office id and
' profile name, and lets the user find, add, edit or delete them. Add and Edit show or activate a
' separate details form (CalledForm) and pass the chosen id through the UserConfigurationDetails
' object. Delete sends the selected id to the delete servlet and reloads the list with
' FillListView. The host form, details form, server accessor and UserConfiguration must all be
' assigned before the buttons are used. Closing the details form only hides it until
' MainFormIsActuallyClosed is called, so one instance is reused.
Imports System.Windows.Forms
Imports RecordSplitter
Imports Utilities
Imports GUI
Imports GUI.Constants
Imports CommonDialog
Imports DataForStocks
Imports System.ComponentModel
Imports Constants.UserConfigurationBean
Imports Constants.UserBean
Imports Constants.SearchConstants
Imports Constants.General

Partial Public Class ListUserConfiguration

    ''' <summary>
    ''' Used by FillListView and btnDelete_Click. If it is unset, the resulting exception is raised
    ''' inside their Try blocks and shown as a message.
    ''' </summary>
    Private mobjGetDataFromServer As GetDataForStocks
    ''' <summary>
    ''' Host form. Add and Edit search its MdiParent's children and pass it as CallingForm. It is
    ''' shown again when the details form hides, and btnClose closes it.
    ''' </summary>
    Private mobjGetControlParent As Form
    ''' <summary>
    ''' Details form opened by Add and Edit. Its Closing event is routed to CalledForm_Closing.
    ''' </summary>
    Private mobjCalledForm As Form
    ''' <summary>
    ''' When True, the details form joins the host's MDI parent before it is first shown.
    ''' </summary>
    Private mblnMDIChild As Boolean
    Private mobjBusinessLogic As BusinessLogic
    Private mobjLoginDetails As UtilitiesHelper.UtilityLoginDetails
    Private mobjUserConfiguration As UserConfigurationDetails
    ''' <summary>
    ''' Both flags default to True and are read only in OnParentChanged, so changing them later
    ''' takes effect only on the next parent change.
    ''' </summary>
    Private mblnUseAcceptButton As Boolean = True
    Private mblnUseCancelButton As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        InitializeComponentCustom()
    End Sub

    Public Property BusinessLayer() As BusinessLogic
        Get
            Return mobjBusinessLogic
        End Get
        Set(ByVal Value As BusinessLogic)
            mobjBusinessLogic = Value
        End Set
    End Property
    Public Property LoginDetails() As UtilitiesHelper.UtilityLoginDetails
        Get
            Return mobjLoginDetails
        End Get
        Set(ByVal Value As UtilitiesHelper.UtilityLoginDetails)
            mobjLoginDetails = Value
            ' Forwards the login to the back-office picker, whose SubUserBackOfficeId value
            ' filters FillListView.
            ctlBackOfficeId.LoginDetails = Value
        End Set
    End Property
    Public WriteOnly Property GetParentForm() As Form
        Set(ByVal Value As Form)
            mobjGetControlParent = Value
        End Set
    End Property
    Public Property GetDataFromServer() As GetDataForStocks
        Get
            Return mobjGetDataFromServer
        End Get
        Set(ByVal Value As GetDataForStocks)
            mobjGetDataFromServer = Value

        End Set
    End Property
    Public Property CalledForm() As Form
        Get
            Return mobjCalledForm
        End Get
        Set(ByVal Value As Form)
            mobjCalledForm = Value
            ' A handler is added on every assignment and never removed here, so assigning the same
            ' form twice runs CalledForm_Closing twice per close.
            If Not mobjCalledForm Is Nothing Then AddHandler mobjCalledForm.Closing, AddressOf CalledForm_Closing
        End Set
    End Property
    Public Property UserConfiguration() As UserConfigurationDetails
        Get
            Return mobjUserConfiguration
        End Get
        Set(ByVal Value As UserConfigurationDetails)
            mobjUserConfiguration = Value

        End Set
    End Property
    Public Property IsMdiChild() As Boolean
        Get
            Return mblnMDIChild
        End Get
        Set(ByVal Value As Boolean)
            mblnMDIChild = Value
        End Set
    End Property
    Public Property UseAcceptButton() As Boolean
        Get
            Return mblnUseAcceptButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseAcceptButton = Value
        End Set
    End Property
    Public Property UseCancelButton() As Boolean
        Get
            Return mblnUseCancelButton
        End Get
        Set(ByVal Value As Boolean)
            mblnUseCancelButton = Value
        End Set
    End Property

    Private Sub InitializeComponentCustom()

        AddHandler txtProfileName.KeyPress, AddressOf UtilityKeyEvents.TextBox_SpecialCustom_KeyPress

    End Sub

    ''' <summary>
    ''' Does nothing if the list is empty or CalledForm is unset. If the details form is already an
    ''' MDI child, it is found by handle, activated and reloaded with the selected id. Otherwise it
    ''' is attached, shown and then loaded.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ctlInheritedList.Items.Count > 0 Then
            If ctlInheritedList.SelectedItems.Count > 0 Then
                If Not mobjCalledForm Is Nothing Then

                    'if the form is already opened then activate that form.
                    If Not mobjCalledForm.MdiParent Is Nothing Then

                        Dim objForm As Form
                        ' Iterates the host's MdiParent, so when the details form has an MDI
                        ' parent the host must have one too.
                        For Each objForm In mobjGetControlParent.MdiParent.MdiChildren
                            ' Reading Handle creates the window if it does not exist yet. Matching
                            ' handles identify the same open form.
                            If mobjCalledForm.Handle.GetHashCode() = objForm.Handle.GetHashCode() Then
                                objForm.Activate()
                                mobjUserConfiguration.CallingForm = mobjGetControlParent
                                mobjUserConfiguration.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                                mobjUserConfiguration.SetUserConfigurationDetails()
                                Exit Sub
                            End If
                        Next

                    End If
                    If mblnMDIChild = True Then
                        mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
                    End If

                    mobjCalledForm.Show()
                    If Not mobjUserConfiguration Is Nothing Then
                        mobjUserConfiguration.CallingForm = mobjGetControlParent
                        ' The id is parsed from the first column of the first selected row.
                        ' Non-numeric text throws.
                        mobjUserConfiguration.Id = CInt(ctlInheritedList.SelectedItems(0).Text)
                        ' The back-reference is set only on this first-show path. The activate
                        ' path above relies on it having been set earlier.
                        mobjUserConfiguration.ListUserConfiguration = Me
                        mobjUserConfiguration.SetUserConfigurationDetails()
                    End If
                End If
            Else
                ' Reached only when the list has rows but none is selected. An empty list exits
                ' silently.
                MyMessage.Show("There is no User Selected", "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the details form for a new record. An already-open MDI instance is reused with Id set
    ''' to ADD_MODE.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If Not mobjCalledForm Is Nothing Then
            'if the form is already opened then activate that form.
            If Not mobjCalledForm.MdiParent Is Nothing Then
                Dim objForm As Form
                For Each objForm In mobjGetControlParent.MdiParent.MdiChildren
                    ' Reading Handle on a disposed form throws. A disposed form is skipped in
                    ' the comparison instead.
                    If objForm.IsDisposed Then
                        Continue For
                    End If
                    If mobjCalledForm.Handle.GetHashCode() = objForm.Handle.GetHashCode() Then
                        objForm.Activate()
                        mobjUserConfiguration.CallingForm = mobjGetControlParent
                        mobjUserConfiguration.Id = Constants.General.ADD_MODE
                        mobjUserConfiguration.SetUserConfigurationDetails()
                        Exit Sub

                    End If
                Next

            End If
            If mblnMDIChild = True Then
                mobjCalledForm.MdiParent = mobjGetControlParent.MdiParent
            End If
            mobjCalledForm.Show()
            mobjUserConfiguration.CallingForm = mobjGetControlParent
            ' A freshly shown form gets Id Nothing and empty ProfileId and UserId, so values from
            ' an earlier edit do not carry over.
            mobjUserConfiguration.Id = Nothing
            mobjUserConfiguration.ProfileId = ""
            mobjUserConfiguration.UserId = ""
            mobjUserConfiguration.ListUserConfiguration = Me
            mobjUserConfiguration.SetUserConfigurationDetails()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim objRecordHelper As RecordHelper = Nothing
        ' Only index 0 of each array is filled. The remaining entries stay Nothing.
        Dim strFieldNames(3), strFieldValues(3), strResult As String
        If ctlInheritedList.Items.Count <= 0 Then Exit Sub
        If ctlInheritedList.SelectedItems.Count = 0 Then
            MyMessage.Show("Please Select a configuration to be deleted", "", MY_TITLE, CustomDialogIcons.DLGICON_INFORMATION)
        Else
            Try
                If MyMessage.Show("Are you sure you want to Delete the selected User Configuration ?", "", MY_TITLE, CustomDialogButtons.DLGBTN_YESNO, CustomDialogIcons.DLGICON_QUESTION) = CustomDialogResults.DLGRES_YES Then

                    strFieldNames(0) = f_Id
                    ' Only the first selected row is deleted, even when several are selected.
                    strFieldValues(0) = ctlInheritedList.SelectedItems(0).Text

                    ' The reply is parsed by RecordHelper. Field (0,0) is a status code and field
                    ' (0,1) is the server's message.
                    strResult = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_DELETE_USERCONFIGURATION, strFieldNames, strFieldValues, False, Nothing)
                    objRecordHelper = New RecordHelper(strResult)

                    If Convert.ToInt16(objRecordHelper.getField(0, 0)) = SUCCESS_FLAG Then
                        ' The helper is cleared before the refresh, so an exception from
                        ' FillListView shows its own text rather than the stale delete reply.
                        objRecordHelper = Nothing
                        FillListView()
                    Else
                        MyMessage.Show(objRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
                    End If
                End If
            Catch ex As Exception
                ' If the reply was parsed but not confirmed, the server's own message is shown
                ' instead of the exception text.
                If objRecordHelper Is Nothing Then
                    MyMessage.Show(ex.Message, "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
                Else
                    MyMessage.Show(objRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
                End If
            End Try
        End If
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        FillListView()

    End Sub

    ''' <summary>
    ''' Public so the list can be reloaded from outside. It sends the back-office id and the trimmed
    ''' profile name as filters. A status of 0 loads the whole raw reply into the list. Any other
    ''' status shows the server's message.
    ''' </summary>
    Public Sub FillListView()
        Dim strFieldNames(4), strFieldValues(4), strResult As String
        Dim objRecordHelper As RecordHelper = Nothing
        Try
            strFieldNames(0) = f_BackOfficeId
            strFieldValues(0) = ctlBackOfficeId.SubUserBackOfficeId()
            strFieldNames(1) = PARAMPROFILENAME
            strFieldValues(1) = txtProfileName.Text.Trim
            strResult = mobjGetDataFromServer.GetDataFromServer(SERVLET_NAME_LIST_USERCONFIGURATION, strFieldNames, strFieldValues, False, Nothing)
        Catch ex As Exception
            MyMessage.Show(ex.Message, "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
            ' On a failed request the list keeps its previous contents.
            Exit Sub
        End Try

        ' Parsing runs outside the Try, so a malformed reply throws to the caller. From
        ' btnDelete_Click it lands in that method's Catch.
        objRecordHelper = New RecordHelper(strResult)
        If Convert.ToInt16(objRecordHelper.getField(0, 0)) = 0 Then
            ctlInheritedList.AutoAdjustSize = False
            ctlInheritedList.SetMessage(strResult)
        Else
            MyMessage.Show(objRecordHelper.getField(0, 1), "", MY_TITLE, CustomDialogIcons.DLGICON_ERROR)
        End If
    End Sub
    ''' <summary>
    ''' False by default. Once set by MainFormIsActuallyClosed it is never reset here.
    ''' </summary>
    Private mblnMainFormIsActuallyClosed As Boolean

    Public Sub MainFormIsActuallyClosed()
        mblnMainFormIsActuallyClosed = True
    End Sub

    ''' <summary>
    ''' While the flag is False, closing the details form is cancelled, the form is hidden and the
    ''' host is shown again, so Add and Edit can reuse the same instance. After
    ''' MainFormIsActuallyClosed, the close proceeds normally.
    ''' </summary>
    Private Sub CalledForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs)
        If mblnMainFormIsActuallyClosed = False Then
            ' sender is typed Object, so this is a late-bound call.
            sender.Hide()
            e.Cancel = True
            If Not IsNothing(mobjGetControlParent) Then
                mobjGetControlParent.Show()
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' When placed on a form, claims that form's empty AcceptButton for Find and its empty
    ''' CancelButton for Close, if the flags allow it. If Find or Close already hold the slot but
    ''' the flag is False, the slot is cleared. Buttons set by other code are left alone. Buttons
    ''' are compared by handle.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)

        If Not Me.ParentForm Is Nothing Then
            If Me.ParentForm.AcceptButton Is Nothing Then
                If mblnUseAcceptButton = True Then
                    Me.ParentForm.AcceptButton = btnFind
                End If
            ElseIf CType(Me.ParentForm.AcceptButton, Button).Handle.ToInt32 = btnFind.Handle.ToInt32 AndAlso Not mblnUseAcceptButton Then
                Me.ParentForm.AcceptButton = Nothing
            End If

            If Me.ParentForm.CancelButton Is Nothing Then
                If mblnUseCancelButton = True Then
                    Me.ParentForm.CancelButton = btnClose
                End If
            ElseIf CType(Me.ParentForm.CancelButton, Button).Handle.ToInt32 = btnClose.Handle.ToInt32 AndAlso Not mblnUseCancelButton Then
                Me.ParentForm.CancelButton = Nothing
            End If
        End If
        ' The base call raises ParentChanged after the button slots have been adjusted.
        MyBase.OnParentChanged(e)


    End Sub

    ''' <summary>
    ''' Closes the host form, not the details form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If Not mobjGetControlParent Is Nothing Then
            mobjGetControlParent.Close()
        End If
    End Sub
End Class
