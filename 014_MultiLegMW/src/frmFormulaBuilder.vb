' Implements a form for creating or editing a formula that combines legs and columns, such as
' "1.Name+2.Name", using operators. On load it fills the leg, operator and column combos. For an
' existing formula it either fetches the record from the server or uses values the caller set
' through the properties. It then decides which fields the user may change. Saving first validates
' the text against the column list and works out the leg count. It then posts the formula to the
' server, or raises SaveLocal when working locally. Closing the form always raises Cancel.
Imports CommonDialog.MyMessage
Imports DataForStocks.GetDataForStocks
Imports RecordSplitter.RecordHelper
Imports Constants.UserConstants
Imports CommonDialog

Public Class frmFormulaBuilder
#Region "Declaration"
	''' <summary>
	''' Highest leg index offered in cboLegs; the load loop is inclusive, so the combo holds 0
	''' through 9.
	''' </summary>
	Private mintLegs As Integer = 9
	Private mobjGetDataForStocks As DataForStocks.GetDataForStocks
	''' <summary>
	''' -1 marks a new formula; any other value means an existing record is being edited.
	''' </summary>
	Dim mIntFormulaID As Integer = -1
	Dim mstrFormulaName As String
	Dim mstrFormula As String
	Dim mintNoOfLegs As Integer
	Dim mintRowState As Integer
	Private mstrBackOfficeId As String
	Private mobjUtilityLoginDetails As Utilities.UtilitiesHelper.UtilityLoginDetails
	Private mobjFrmUserSearch As Search.frmUserSearch
	Private mblnLoadFromLocal As Boolean
	Private mobjFormulaColl As ArrayList
	Public Shared mblnIS_Use As Boolean

	Public Event SaveLocal(ByVal lobjFormulaData As FormulaData)
	Public Event Cancel()

	''' <summary>
	''' One selectable entry: Name is the token written into the formula, and text is what the
	''' combos show through DisplayMember "text".
	''' </summary>
	Public Structure Column
		Private mPositionInBC As Integer
		Private mName As String
		Private mDisplay As String

		Public Sub New(ByVal pPositionInBroadCast As Integer, ByVal pName As String, ByVal pDisplay As String)
			mPositionInBC = pPositionInBroadCast
			mName = pName
			mDisplay = pDisplay
		End Sub

		Public ReadOnly Property text() As String
			Get
				Return mDisplay
			End Get
		End Property

		Public ReadOnly Property Name() As String
			Get
				Return mName
			End Get
		End Property

		Public ReadOnly Property PositionInBC() As Integer
			Get
				Return mPositionInBC
			End Get
		End Property
	End Structure

	Private Class ListOpretar
		Private Shared mOpretar() As Column

		Private Sub New()
		End Sub
	End Class

	Public Class ListColoumn
		Private Shared mColumns() As Column
	End Class

#End Region

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

#Region "Properties"
	Public Property FormulaID() As Integer
		Get
			Return mIntFormulaID
		End Get
		Set(ByVal Value As Integer)
			mIntFormulaID = Value
		End Set
	End Property

	Public Property FormulaName() As String
		Get
			Return mstrFormulaName
		End Get
		Set(ByVal Value As String)
			mstrFormulaName = Value
		End Set
	End Property

	Public Property Formula() As String
		Get
			Return mstrFormula
		End Get
		Set(ByVal Value As String)
			mstrFormula = Value
		End Set
	End Property

	Public Property NoOfLegs() As Integer
		Get
			Return mintNoOfLegs
		End Get
		Set(ByVal Value As Integer)
			mintNoOfLegs = Value
		End Set
	End Property

	Public Property RowState() As Integer
		Get
			Return mintRowState
		End Get
		Set(ByVal Value As Integer)
			mintRowState = Value
		End Set
	End Property

	Public Property LoadFromLocal() As Boolean
		Get
			Return mblnLoadFromLocal
		End Get
		Set(ByVal Value As Boolean)
			mblnLoadFromLocal = Value
		End Set
	End Property

	Public Property BackOfficeId() As String
		Get
			Return mstrBackOfficeId
		End Get
		Set(ByVal Value As String)
			mstrBackOfficeId = Value
		End Set
	End Property

	Public WriteOnly Property FormulaCollection() As ArrayList
		Set(ByVal Value As ArrayList)
			mobjFormulaColl = Value
		End Set
	End Property
#End Region

#Region "FormLoadEvents"
	''' <summary>
	''' Order matters here: the leg list must exist before CallPreEdit replaces it, and the column
	''' combo must be filled before PopulateControlWithValues sets SelectedIndex 0 on it.
	''' </summary>
	Private Sub frmFormulaBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		mobjGetDataForStocks = DataForStocks.GetDataForStocks.GetInstance
		mobjUtilityLoginDetails = Utilities.UtilitiesHelper.UtilityLoginDetails.GETInstance

		BackOffice1.LoginDetails = mobjUtilityLoginDetails

		Dim lintCount As Integer
		For lintCount = 0 To mintLegs
			cboLegs.Items.Add(lintCount)
		Next

		' With LoadFromLocal set, the caller has already supplied Formula, FormulaName, NoOfLegs
		' and BackOfficeId, so no server lookup is made.
		If FormulaID <> -1 AndAlso Not mblnLoadFromLocal Then
			If Not CallPreEdit() Then
				Me.Close()
				Exit Sub
			End If
		End If

		cboOperator.DisplayMember = "text"
		Dim I As Int16
		For I = 0 To ListOpretar.listOpretar.Length - 1
			cboOperator.Items.Add(ListOpretar.listOpretar(I))
		Next
		cboColoumns.DisplayMember = "text"
		Dim intCount2 As Int16
		For intCount2 = 0 To ListColoumn.listColumn.Length - 1
			cboColoumns.Items.Add(ListColoumn.listColumn(intCount2))
		Next

		PopulateControlWithValues()

		' The search form is created once and reused; it delivers its result through
		' SelectionFinished, handled below.
		If mobjFrmUserSearch Is Nothing Then
			mobjFrmUserSearch = New Search.frmUserSearch
		End If

		' A new formula with UserType 3 may pick another user's back office. A new formula with
		' UserType 1 or 2 may only edit the name. Every other case, including any edit, locks the
		' name, back office and search.
		If mIntFormulaID = -1 AndAlso mobjUtilityLoginDetails.UserType = 3 Then
			btnUserSearch.Enabled = True
		Else
			If mIntFormulaID = -1 Then
				If mobjUtilityLoginDetails.UserType = 1 OrElse mobjUtilityLoginDetails.UserType = 2 Then
					txtFormulaName.Enabled = True
				Else
					btnUserSearch.Enabled = False
					BackOffice1.Enabled = False
					txtFormulaName.Enabled = False
				End If
			Else
				btnUserSearch.Enabled = False
				BackOffice1.Enabled = False
				txtFormulaName.Enabled = False
			End If
		End If

		AddHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
	End Sub
#End Region

#Region "PrivateFunctions"
	''' <summary>
	''' In edit mode cboLegs was rebuilt to 0..mintNoOfLegs, so selecting index mintNoOfLegs picks
	''' its last entry.
	''' </summary>
	Private Sub PopulateControlWithValues()
		If mIntFormulaID = -1 Then
			txtFormula.Text = ""
			txtFormulaName.Text = ""
			cboOperator.SelectedIndex = 0
			cboColoumns.SelectedIndex = 0
			cboLegs.SelectedIndex = 0
			BackOffice1.SetTxtBackOfficeId = mobjUtilityLoginDetails.UserBackOfficeId
		Else
			txtFormula.Text = mstrFormula
			txtFormulaName.Text = mstrFormulaName
			cboLegs.SelectedIndex = mintNoOfLegs
			BackOffice1.SetTxtBackOfficeId = mstrBackOfficeId
		End If
	End Sub

	''' <summary>
	''' Appends "leg.column" at the end of the text. For example, leg 2 with a column named Close
	''' adds "2.Close", the form ValidateFormula expects.
	''' </summary>
	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCol.Click
		Dim lColum As Column = cboColoumns.SelectedItem
		Dim lstrval As String = cboLegs.Text & "." & lColum.Name
		txtFormula.Text = txtFormula.Text + lstrval
	End Sub

	Private Sub btnAddOperator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddOperator.Click
		txtFormula.Text = txtFormula.Text + cboOperator.Text
	End Sub

	''' <summary>
	''' The reset to 0 is needed because ValidateFormula only raises mintNoOfLegs to the highest leg
	''' index it finds. A stale value would otherwise survive.
	''' </summary>
	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

		If txtFormulaName.Text.Trim = "" Then
			MyMessage.Show("Please insert Formula Name", "", MyText, CustomDialogIcons.Icon)
			Exit Sub
		End If
		mintNoOfLegs = 0
		If ValidateFormula() Then
			Try
				If mblnLoadFromLocal = False Then
					Dim lstrParameter() As String = New String(8) {}
					Dim lstrValue() As String = New String(8) {}
					Me.Cursor = Cursors.WaitCursor
					lstrParameter(0) = PARAMUSERBACKOFFICEID
					lstrValue(0) = BackOffice1.SubUserBackOfficeId
					lstrParameter(1) = Constants.Formula.f_Name
					lstrValue(1) = txtFormulaName.Text
					lstrParameter(2) = Constants.Formula.f_FormuLa
					' URL-encoding keeps operator characters such as + and & intact when sent as a
					' parameter value.
					lstrValue(2) = System.Web.HttpUtility.UrlEncode(txtFormula.Text)
					lstrParameter(3) = Constants.Formula.f_NoofleGs
					' Legs are numbered from 0, so a formula using legs 0 and 3 leaves
					' mintNoOfLegs at 3 and sends 4.
					lstrValue(3) = CStr(mintNoOfLegs + 1)
					Dim lstrOutput As String
					Dim lstrURL As String
					' A new formula posts to the add URL. An edit also sends the row state and id
					' read by CallPreEdit.
					If mIntFormulaID = -1 Then
						lstrURL = URL_ADD_Formula
					Else
						lstrURL = URL_EDIT_FORMULA
						lstrParameter(4) = Constants.Formula.f_RowState
						lstrValue(4) = CStr(mintRowState)
						lstrParameter(5) = Constants.Formula.f_Id
						lstrValue(5) = CStr(mIntFormulaID)
					End If
					lstrOutput = mobjGetDataForStocks.GetDataFromServer(lstrURL, lstrParameter, lstrValue, False, Nothing)
					Dim lobjOutput As New RecordSplitter.RecordHelper(lstrOutput)
					' A first field above 0 means the server rejected the request, and the second
					' field carries its message. Otherwise the message is shown and the form
					' closes through btnClose.
					If Convert.ToInt16(lobjOutput.getField(0, 0)) > 0 Then
						Me.Cursor = Cursors.Default
						MyMessage.Show(lobjOutput.getField(0, 1), "", MyText, CustomDialogIcons.Icon)
						Exit Sub
					Else
						MyMessage.Show(lobjOutput.getField(0, 1), "", MyText, CustomDialogIcons.Information)
						btnClose.PerformClick()
					End If
				Else
					' The duplicate-name check runs only for new formulas. It compares trimmed,
					' upper-cased names against the caller's collection, so "abc " clashes with
					' "ABC".
					If mIntFormulaID = -1 Then
						Dim I As Integer
						For I = 0 To mobjFormulaColl.Count - 1
							If DirectCast(mobjFormulaColl(I), FormulaData).FormulaName.Trim.ToUpper = txtFormulaName.Text.Trim.ToUpper Then
								MyMessage.Show("Formula Name Already Exists.", "", MyText, CustomDialogIcons.Information)
								Exit Sub
							End If
						Next
					End If
					Dim lobjFormulasdData As FormulaData = New FormulaData
					lobjFormulasdData.Id = mIntFormulaID
					lobjFormulasdData.BackOfficeId = BackOffice1.SubUserBackOfficeId
					lobjFormulasdData.NoOfLegs = mintNoOfLegs + 1
					lobjFormulasdData.FormulaName = txtFormulaName.Text
					lobjFormulasdData.Formula = txtFormula.Text
					' The form stays open after this event; closing is left to whoever handles
					' SaveLocal.
					RaiseEvent SaveLocal(lobjFormulasdData)
				End If
				Exit Sub
			Catch lobjException As Exception
				Me.Cursor = Cursors.Default
				MyMessage.Show("Error : " & lobjException.Message & " occured trying to save Formula", "", MyText, CustomDialogIcons.Icon)
				Me.Close()
			Finally
				Me.Cursor = Cursors.Default
			End Try

		Else
			MyMessage.Show("Error While Saveing Form.", "", MyText, CustomDialogIcons.Icon)
		End If
	End Sub
#End Region

	''' <summary>
	''' Loads the formula record for mIntFormulaID into the fields and controls. Record fields used:
	''' 0 id, 2 name, 3 formula text, 4 leg count, 13 row state, 14 back office id. lblnLoadFound
	''' becomes True whenever no exception is thrown. A server-reported error therefore hides the
	''' form, but Load carries on.
	''' </summary>
	Private Function CallPreEdit() As Boolean
		Dim lblnLoadFound As Boolean = False
		Try
			Dim lstrParameter(4) As String
			Dim lstrValue(4) As String
			Me.Cursor = Cursors.WaitCursor
			lstrParameter(0) = Constants.Formula.f_Id
			lstrValue(0) = mIntFormulaID
			Dim lstrOutput As String
			lstrOutput = mobjGetDataForStocks.GetDataFromServer(URL_PRE_EDIT_Formula, lstrParameter, lstrValue, False, Nothing)
			Dim lobjOutput As New RecordSplitter.RecordHelper(lstrOutput)
			If Convert.ToInt16(lobjOutput.getField(0, 0)) > 0 Then
				Me.Cursor = Cursors.Default
				MyMessage.Show(lobjOutput.getField(0, 1), "", MyText, CustomDialogIcons.Icon)
				Me.Hide()
			Else
				Dim lstrRecord() As String
				lstrRecord = lobjOutput.getRecord(1)
				txtFormula.Text = lstrRecord(3)
				txtFormulaName.Text = lstrRecord(2)
				mstrFormula = lstrRecord(3)
				mstrFormulaName = lstrRecord(2)
				mintNoOfLegs = CInt(lstrRecord(4))
				' The leg choices are limited to 0..stored leg count, replacing the 0..9 list
				' built in Load.
				cboLegs.Items.Clear()
				Dim intCount As Integer
				For intCount = 0 To CInt(lstrRecord(4))
					cboLegs.Items.Add(intCount)
				Next
				mintRowState = Convert.ToInt16(lstrRecord(13))
				mIntFormulaID = Convert.ToInt32(lstrRecord(0))
				BackOffice1.SetTxtBackOfficeId = lstrRecord(14)
				mstrBackOfficeId = lstrRecord(14)
			End If
			lblnLoadFound = True
		Catch lobjException As Exception
			Me.Cursor = Cursors.Default
			MyMessage.Show("Error : " & lobjException.Message & " occured trying to get list of Formulas", "", MyText, CustomDialogIcons.Icon)
			lblnLoadFound = False
		Finally
			Me.Cursor = Cursors.Default
		End Try
		Return lblnLoadFound
	End Function

	''' <summary>
	''' Parses the formula through Evaluator and checks every variable in its postfix elements. Each
	''' one must be "leg.column" with exactly one dot, and column must match the Name of a
	''' cboColoumns item after trimming. The largest leg seen is stored in mintNoOfLegs for btnSave.
	''' Any error, including a parse failure inside Evaluator, is shown and yields False.
	''' </summary>
	Private Function ValidateFormula() As Boolean
		Dim lstrOpr(0) As String
		lstrOpr(0) = txtFormula.Text
		Try
			Dim lObjVal As Evaluator = New Evaluator(lstrOpr)
			Dim lL_Element() As Element = Nothing
			Dim IntTotal As Integer = 0
			Dim lAllListCol() As ArrayList = lObjVal.PostFixElements
			Dim I, J As Integer
			' Grows lL_Element to hold the element count of each postfix list in turn, preserving
			' what is already there.
			For I = 0 To lAllListCol.Length - 1
				If Not IsNothing(lL_Element) Then
					IntTotal = lL_Element.Length + lAllListCol(I).Count - 1
				Else
					IntTotal = lAllListCol(I).Count - 1
				End If
				ReDim Preserve lL_Element(IntTotal)
				For J = 0 To lAllListCol(0).Count - 1
					lL_Element(J) = lAllListCol(0).Item(J)
				Next
			Next
			For J = 0 To lL_Element.Length - 1
				If IsNothing(lL_Element(J).VariableName) = False Then
					Dim lValName = lL_Element(J).VariableName
					Dim Ltmp() As String = Split(lValName, ".")
					Dim lblncolompre As Boolean = False
					' UBound 1 means exactly two parts. "3.Close" passes, while "Close" or
					' "1.2.Close" throws the leg error.
					If UBound(Ltmp) = 1 Then
						' For example, variables "1.X" then "4.Y" leave mintNoOfLegs at 4.
						If mintNoOfLegs < Ltmp(0) Then
							mintNoOfLegs = CInt(Ltmp(0))
						End If
						For I = 0 To cboColoumns.Items.Count - 1
							Dim lCol As Column = cboColoumns.Items(I)
							If lCol.Name.ToString.Trim = Ltmp(1).ToString.Trim Then
								lblncolompre = True
								Exit For
							End If
						Next
						If lblncolompre = False Then
							Throw New Exception("Column is not Proper " & Ltmp(1))
						Else
							lblncolompre = False
						End If
					Else
						Throw New Exception("Leg is not spicify in Column " & lValName)
					End If
				End If

			Next
		Catch lobjExce As Exception
			Call MyMessage.Show(lobjExce.Message, "", MyText, CustomDialogIcons.Icon)
			Return False
		End Try
		Return True
	End Function

#Region "ButtonClickEvents"
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
#End Region

#Region "Editing_Back_Office"
	''' <summary>
	''' MultiSelect is off so a single user comes back. The search opens inside the same MDI parent
	''' as this form.
	''' </summary>
	Private Sub btnUserSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUserSearch.Click
		mobjFrmUserSearch.MultiSelect = False
		mobjFrmUserSearch.Clear()
		mobjFrmUserSearch.MdiParent = Me.MdiParent
		mobjFrmUserSearch.Show()
	End Sub

	''' <summary>
	''' Copies the chosen user's back office id and user id into BackOffice1; those values are used
	''' as SubUserBackOfficeId when saving. The search form is hidden in every case, even after an
	''' error.
	''' </summary>
	Private Sub ReceiveSelectedUser(ByVal sender As Object, ByVal e As Search.UserSearchEventArgs)
		Try
			If Not e Is Nothing AndAlso Not e.Users Is Nothing Then
				With e.Users
					If .Count > 0 Then
						Dim lobjSearchedUser As Search.SearchedUser = .Item(1)
						BackOffice1.SetTxtBackOfficeId = lobjSearchedUser.BackOfficeId
						BackOffice1.UserId = lobjSearchedUser.Id
					End If
				End With
			End If
		Catch ex As Exception
			CommonDialog.MyMessage.Show(ex.Message, "", Me.Text, CommonDialog.CustomDialogIcons.Icon)
		Finally
			If Not sender Is Nothing Then
				sender.Hide()
			End If
		End Try
	End Sub
#End Region

	''' <summary>
	''' Cancel is raised on every close, including the close that follows a successful server save.
	''' The handler added in Load is removed so the reused search form stops calling back into this
	''' form.
	''' </summary>
	Private Sub frmFormulaBuilder_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		RaiseEvent Cancel()

		If mobjFrmUserSearch IsNot Nothing Then
			RemoveHandler mobjFrmUserSearch.SelectionFinished, AddressOf ReceiveSelectedUser
		End If
	End Sub

End Class
