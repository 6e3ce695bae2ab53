' Gathers shared helpers for the MDI shell: closing SQLite connections, checking the client
' version stored in SQLite, small string and array utilities, cycling keyboard focus between popup
' windows, opening and refreshing market watch windows, and managing trace and debug log files at
' startup. Popup cycling depends on shared state: isTopmostFormVisible(True) numbers each popup's
' Tag from 1 upward and stores the highest number in gintLastPopupTabIndex.
' ShiftBetweenPopupWindows then walks those tags, using gstrActivePopupWin to remember the current
' popup. Tags must be renumbered whenever the popup collection changes, or the cycling will skip
' or repeat windows. MainProcess runs the startup order: a single-instance check, log cleanup, a
' configuration check, then raising the process priority.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Configuration
Imports Finisar.SQLite
Imports Utilities.UtilitiesHelper
Imports Search
Imports CommonDialog
Imports GUI

Partial Module modMDI


	'Purpose    : This Connection Object will be used by all the Forms

	' Test existing key state.


	' Holds List of SwitchPopupWindow Forms available in Popup Window

	'  Holds Collection of Popup Window on Single Level

	' Set focus on the specified screen element
	'*****************************************************************

#Region "DisConnectSQlLite"
	''' <summary>
	''' Closes every masters connection it can reach: the utility script's own connection, then the
	''' shared MastersConnection, then the private connection of each open contract search child.
	''' Returns False only if one of these steps throws, and logs the message and stack trace to
	''' Trace.
	''' </summary>
	Public Function DisConnectSQLLiteMasters() As Boolean
		Try
			If Not gobjUtilityScript Is Nothing Then
				gobjUtilityScript.DisConnectSQLLiteMasters()
			End If

			If UtilityScript.MastersConnection IsNot Nothing Then
				If UtilityScript.MastersConnection.State <> ConnectionState.Closed Then
					UtilityScript.MastersConnection.Close()
				End If
			End If

			'Deallocating memory of Screens connection if it was made active
			'by this use
			For Each lobjChildForm As System.Windows.Forms.Form In gfrmMDIMain.MdiChildren
				' The exact type is compared, so forms derived from frmSearchContracts are not
				' disconnected here.
				If lobjChildForm.GetType Is GetType(frmSearchContracts) Then
					CType(lobjChildForm, frmSearchContracts).DisConnectSQLLite()
				End If
			Next

			DisConnectSQLLiteMasters = True
		Catch ex As Exception
			Trace.WriteLine("Error in DisConnectSqliteMasters" & ex.Message)
			Trace.WriteLine("Error in DisConnectSqliteMasters" & ex.StackTrace)

			DisConnectSQLLiteMasters = False
		End Try
	End Function
	''' <summary>
	''' Hands the close to the SQL utility script object. Any exception is swallowed and reported
	''' only as False.
	''' </summary>
	Public Function DisConnectSQLExpressMasters() As Boolean
		Try
			If Not gobjUtilitySQLScript Is Nothing Then
				gobjUtilitySQLScript.DisConnectSQLLiteMasters()
			End If
			DisConnectSQLExpressMasters = True
		Catch ex As Exception
			DisConnectSQLExpressMasters = False
		End Try
	End Function
	''' <summary>
	''' Closes the shared screens connection only when it exists and is not already closed, so
	''' calling this twice is harmless.
	''' </summary>
	Public Function DisConnectSQLLiteScreens() As Boolean
		Try
			If gobjSQLLiteScreensCon IsNot Nothing Then
				If gobjSQLLiteScreensCon.State <> ConnectionState.Closed Then
					gobjSQLLiteScreensCon.Close()
				End If
			End If
			DisConnectSQLLiteScreens = True
		Catch ex As Exception
			DisConnectSQLLiteScreens = False
		End Try
	End Function
#End Region

	''' <summary>
	''' Returns True only when the first SysInfo row's ClientVersion equals the given number. A
	''' failed connect, an empty table or any error gives False.
	''' </summary>
	Private Function IsSQLiteVersionInSync(ByVal pintVersionToMatch As Integer) As Boolean
		Dim lSQLiteCmd As SQLiteCommand = Nothing
		Dim lSQLitedataReader As SQLiteDataReader = Nothing
		Dim lstrSyncQuery As String


		Try


			'Check whether Client version installed matches with Sqlites on system
			If ConnectToSQLLiteMasters() Then
				lstrSyncQuery = " SELECT ClientVersion FROM SysInfo "

				Try
					lSQLiteCmd = UtilityScript.MastersConnection.CreateCommand
					lSQLiteCmd.CommandType = CommandType.Text
					lSQLiteCmd.CommandText = lstrSyncQuery.ToString
					lSQLitedataReader = lSQLiteCmd.ExecuteReader
					If lSQLitedataReader.Read Then
						' Option Strict Off lets the reader's Object value be compared with the
						' Integer through late binding.
						If lSQLitedataReader("ClientVersion") = pintVersionToMatch Then
							Return True
						End If
					End If
				Catch ex As Exception
					Return False
				Finally
					' Finally also runs after the Return True above. It reads any rows that remain
					' before closing the reader and disposing the command.
					If lSQLitedataReader IsNot Nothing Then
						While lSQLitedataReader.Read
							'Read all records so that following is made successful
						End While
						lSQLitedataReader.Close()
						If lSQLiteCmd IsNot Nothing Then lSQLiteCmd.Dispose()
						lSQLitedataReader = Nothing
					End If
					lSQLiteCmd = Nothing
				End Try
			End If


			Return False
		Catch ex As Exception
			Return False
		End Try


	End Function

	''' <summary>
	''' Selects list rows from a comma-separated id list. A trimmed id equal to the intraday
	''' constant selects row 0, and one equal to the delivery constant selects row 1. Existing
	''' selections are never cleared, and unknown ids are ignored.
	''' </summary>
	Public Sub SetOrderType(ByVal pstrOrderTypeId As String, ByRef plbxOrderType As System.Windows.Forms.ListBox)
		Dim lstrOrderTypeIds() As String
		Dim lintCtr As Integer


		If pstrOrderTypeId Is Nothing Then Return
		lstrOrderTypeIds = pstrOrderTypeId.Split(",")

		For lintCtr = 0 To lstrOrderTypeIds.Length - 1
			If lstrOrderTypeIds(lintCtr).Trim() = Constants.General.ORDER_TYPE_INTRADAY_VALUE Then
				plbxOrderType.SetSelected(0, True)
			End If

			If lstrOrderTypeIds(lintCtr).Trim() = Constants.General.ORDER_TYPE_DELIVERY_VALUE Then
				plbxOrderType.SetSelected(1, True)
			End If
		Next lintCtr
	End Sub
	''' <summary>
	''' Pads on the right with spaces up to the required length. For example, "AB" with 5 gives "AB
	''' ". Longer or equal strings are returned unchanged and are not cut.
	''' </summary>
	Public Function appendBlankSpaces(ByVal pstrValue As String, ByVal pintLenReq As Integer) As String
		If pstrValue.Length < pintLenReq Then
			Do While pstrValue.Length < pintLenReq
				pstrValue = pstrValue & " "
			Loop
			Return pstrValue
		Else
			Return pstrValue
		End If
	End Function
	''' <summary>
	''' Returns the values of the fields of a type, read as strings. The assembly name is the text
	''' before the first dot, so "Lib.Consts" loads assembly "Lib" and looks up type "Lib.Consts".
	''' Fields whose names start with NUMBER or SERVLET are skipped.
	''' </summary>
	Public Function GetFieldNames(ByVal pstrAssemblyClassName As String) As String()
		Dim lobjAssembly As System.Reflection.Assembly
		Dim lobjType As Type
		Dim lobjfld As FieldInfo, lobjFields() As FieldInfo
		Dim larrstrFieldNames() As String
		Dim lintCount As Integer
		lobjAssembly = System.Reflection.Assembly.Load(pstrAssemblyClassName.Split(".").GetValue(0))
		lobjType = lobjAssembly.GetType(pstrAssemblyClassName)
		lobjFields = lobjType.GetFields(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
		ReDim larrstrFieldNames(lobjFields.Length - 1)
		lintCount = 0

		For Each lobjfld In lobjFields
			If lobjfld.Name.StartsWith("NUMBER") OrElse lobjfld.Name.StartsWith("SERVLET") Then
				'Significance of N in these variables (starting with N) is not to read them
			Else
				' GetValue(Nothing) reads the field without an instance, which works for Shared
				' fields and constants.
				larrstrFieldNames(lintCount) = CStr(lobjfld.GetValue(Nothing))
				lintCount = lintCount + 1
			End If
		Next

		If lintCount >= 0 Then
			' Shrinks the array to the number of values collected. If every field was skipped, the
			' bound becomes -1 and the result is an empty array.
			ReDim Preserve larrstrFieldNames(lintCount - 1)
			GetFieldNames = larrstrFieldNames
		Else
			GetFieldNames = Nothing
		End If
	End Function

	''' <summary>
	''' Appends the same suffix to every element in place. For example, {"a","b"} with "_x" becomes
	''' {"a_x","b_x"}. A Nothing element becomes just the suffix.
	''' </summary>
	Public Function ConcatinateStringToArrayName(ByRef parrStringArray() As String, ByVal pstrStringValue As String) As Boolean
		Dim lintUpperBound As Integer, lintCount As Integer

		lintUpperBound = parrStringArray.Length


		For lintCount = 0 To lintUpperBound - 1

			parrStringArray(lintCount) += pstrStringValue

		Next


		Return True
	End Function

	''' <summary>
	''' Appends one array after another by resizing the target. A target with two or fewer elements
	''' is treated as empty and is overwritten from index 0. A source with two or fewer elements is
	''' rejected with False and leaves the target untouched.
	''' </summary>
	Public Function FillArrayWithArray(ByRef parrFillArray() As String, ByVal parrWithArray() As String) As Boolean

		Dim lintUpperBound As Integer, lintWithUBound As Integer, lintCount As Integer, lintLowerBound As Integer

		If parrFillArray Is Nothing Then
			lintLowerBound = 0
		ElseIf parrFillArray.Length > 2 Then
			lintLowerBound = parrFillArray.Length
		Else
			lintLowerBound = 0
		End If


		If parrWithArray.Length > 2 Then
			lintWithUBound = parrWithArray.Length
		Else
			lintWithUBound = 0
			Return False
		End If

		' Worked case: a target of length 3 and a source of length 4 give a start of 3 and an
		' upper bound of 6. Slots 3 to 6 then receive source items 0 to 3.
		lintUpperBound = lintLowerBound + lintWithUBound - 1

		ReDim Preserve parrFillArray(lintUpperBound)

		For lintCount = lintLowerBound To lintUpperBound
			parrFillArray(lintCount) = parrWithArray(lintCount - lintLowerBound)
		Next

		Return True

	End Function


	''' <summary>
	''' Restores focus after Alt+Tab. A visible active popup wins and ends the method. Otherwise the
	''' floating order form is focused first, and then the active MDI child, so the MDI child ends
	''' up with focus when both exist.
	''' </summary>
	Public Sub activateFormOnALTTAB()

		Try

			If Not gstrActivePopupWin = "" Then
				Dim lfrmPopup As System.Windows.Forms.Form = CType(gfrmPopupWinColl(gstrActivePopupWin), GUI.cmpForm)
				If Not lfrmPopup Is Nothing Then
					If lfrmPopup.Visible Then
						Putfocus(lfrmPopup.Handle)
						Return
					End If
				End If
			End If
			If (Not gfrmFloatingOrder Is Nothing) Then
				If (gfrmFloatingOrder.Visible) Then gfrmFloatingOrder.Focus()
			End If
			If (Not gfrmMDIMain Is Nothing) Then
				If Not gfrmMDIMain.ActiveMdiChild Is Nothing Then
					Putfocus(gfrmMDIMain.ActiveMdiChild.Handle)
				End If
			End If
		Catch ex As Exception
			'Do Nothing
		End Try
	End Sub
	''' <summary>
	''' Escape handling: focuses the first visible popup found in the switch collection, in key
	''' order, and records it as active. When none is visible, it clears the active name and focuses
	''' the active MDI child.
	''' </summary>
	Public Sub ShiftBetweenPopupWindowsOnEscape(Optional ByVal pblnCalledFrmPOPUP As Boolean = False)
		' Purpose: The Procedure Shifts between Popup Windows Available in the Collection
		Dim lstrFormName As String
		Dim lblnPopupVisible As Boolean = False

		'       ******************************************************************
		' First It Checks if Popup window is Visible or not.If Visible
		' Gives it Focus.
		' If not Goes to Mdi
		'       ******************************************************************

		For Each lstrFormName In gfrmSwitchPopupWinColl.Keys
			If Not lstrFormName = "frmGrabAnalysis" Then
				If CType(gfrmSwitchPopupWinColl.Item(lstrFormName), cmpForm).Visible = True Then
					Putfocus(CType(gfrmSwitchPopupWinColl.Item(lstrFormName), cmpForm).Handle)
					lblnPopupVisible = True
					gstrActivePopupWin = lstrFormName
					Exit For
				End If
			End If

		Next
		'       ******************************************************************
		'Last it makes sure that MDI is active
		'       ******************************************************************
		If lblnPopupVisible = False Then
			gstrActivePopupWin = System.String.Empty
			If gfrmMDIMain.ActiveMdiChild IsNot Nothing Then
				Putfocus(gfrmMDIMain.ActiveMdiChild.Handle)
			End If
		End If
	End Sub
	''' <summary>
	''' Moves focus to the next visible popup in Tag order. It returns whether any visible popup was
	''' seen during the scan, or False when focus goes back to the MDI child or an error occurs.
	''' </summary>
	Public Function ShiftBetweenPopupWindows(Optional ByVal pblnCalledFrmPOPUP As Boolean = False) As Boolean

		' Purpose: The Procedure Shifts between Popup Windows Available in the Collection
		' Parameters: pblnCalledFrmPOPUP(Boolean), Whether the Procedure Called from the POPUP Window or the Parent Application

		Dim lblnIsVisible As Boolean
		Dim lbytTabIndex As Integer
		Dim lstrFormName As String


		Dim lblnPopupOpen As Boolean = False

		Try
			lblnIsVisible = False

			lbytTabIndex = 0
			' Used to Increment tab index successively

			If Not gfrmPopupWinColl Is Nothing Then
				If (gfrmPopupWinColl.Count > 0) Then
					' From a popup, the target is the active popup's Tag plus one. Past the last
					' tag, focus returns to the MDI child, or wraps to tag 1 when there is no MDI
					' child. From the parent, the search always starts at tag 1.
					If pblnCalledFrmPOPUP = True Then
						If Not gstrActivePopupWin = "" Then
							lbytTabIndex = CType(gfrmPopupWinColl(gstrActivePopupWin), cmpForm).Tag + 1
						Else
							lbytTabIndex = gintLastPopupTabIndex
						End If
						If lbytTabIndex > gintLastPopupTabIndex Then
							If (gfrmMDIMain.ActiveMdiChild) IsNot Nothing Then
								gstrActivePopupWin = ""
								Putfocus(gfrmMDIMain.ActiveMdiChild.Handle)
								Return False
							End If

							lbytTabIndex = 1
						End If
					Else
						lbytTabIndex = 1
					End If

					' Keys are visited in the same order isTopmostFormVisible used to number them,
					' so a hidden form with the target tag pushes the target to the next tag.
					' Worked case: tags A=1, B=2, C=3, with A active and the call made from a
					' popup. The target is 2, hidden B moves it to 3, and visible C is focused.
					For Each lstrFormName In gfrmPopupWinColl.Keys
						If Not lstrFormName = "frmGrabAnalysis" Then
							If CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Visible = True Then
								lblnPopupOpen = True
								If Not CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Tag = lbytTabIndex Then Continue For

								' From a popup, the active window is never chosen again, so the
								' cycle always moves forward.
								If lstrFormName = gstrActivePopupWin AndAlso pblnCalledFrmPOPUP <> False Then Continue For

								Putfocus(CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Handle)
								gstrActivePopupWin = lstrFormName
								lblnIsVisible = True
								lblnPopupOpen = True
								Exit For
							Else
								If Not CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Tag = lbytTabIndex Then Continue For
								lbytTabIndex = lbytTabIndex + 1
								If lbytTabIndex > gintLastPopupTabIndex Then
									If pblnCalledFrmPOPUP AndAlso (gfrmMDIMain.ActiveMdiChild) IsNot Nothing Then
										Putfocus(gfrmMDIMain.ActiveMdiChild.Handle)
										Return False
									End If
									lbytTabIndex = 1
								End If
								lblnIsVisible = False
							End If
						End If
					Next
					' Second pass with the possibly advanced target. It catches a visible form
					' whose tag came earlier in key order than the hidden form that moved the
					' target.
					If lblnIsVisible = False Then
						For Each lstrFormName In gfrmPopupWinColl.Keys
							If Not lstrFormName = "frmGrabAnalysis" Then
								If CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Visible = True Then
									If CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Tag = lbytTabIndex Then
										If lstrFormName <> gstrActivePopupWin OrElse pblnCalledFrmPOPUP = False Then
											CType(gfrmPopupWinColl.Item(lstrFormName), Form).Activate()
											gstrActivePopupWin = lstrFormName
											lblnIsVisible = True
											lblnPopupOpen = True
											Exit For
										End If
									End If
								End If
							End If
						Next
					End If
					' From the parent, when popups are open but none matched, the current active
					' popup is brought forward again.
					If lblnPopupOpen AndAlso (lblnIsVisible = False AndAlso pblnCalledFrmPOPUP = False AndAlso Not (gstrActivePopupWin = "")) Then
						CType(gfrmPopupWinColl.Item(gstrActivePopupWin), Form).Activate()
						lblnIsVisible = True
					End If
				End If
			End If
			Return lblnPopupOpen
		Catch ex As Exception
			Return False
		End Try
	End Function
	''' <summary>
	''' Has two modes. Normally it returns True as soon as any visible popup (other than
	''' frmGrabAnalysis) is found. With pblnResetTags it skips the visibility test, numbers every
	''' popup 1, 2, 3… in key order, stores the count in gintLastPopupTabIndex, and always returns
	''' False.
	''' </summary>
	Public Function isTopmostFormVisible(Optional ByVal pblnResetTags As Boolean = False) As Boolean

		Dim lblnFormVisible As Boolean
		Dim lstrFormName As String
		Dim lbytIndex As Short

		lblnFormVisible = False
		lbytIndex = 0
		If Not gfrmPopupWinColl Is Nothing Then
			If (gfrmPopupWinColl.Count > 0) Then

				For Each lstrFormName In gfrmPopupWinColl.Keys
					If Not lstrFormName = "frmGrabAnalysis" Then
						If CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Visible = True AndAlso Not pblnResetTags Then
							lblnFormVisible = True
							Exit For
						End If
						If pblnResetTags Then
							lbytIndex = lbytIndex + 1
							CType(gfrmPopupWinColl.Item(lstrFormName), cmpForm).Tag = lbytIndex
						End If
					End If
				Next
			End If
		End If
		If pblnResetTags Then
			gintLastPopupTabIndex = lbytIndex
		End If
		Return lblnFormVisible

	End Function

	''' <summary>
	''' Refreshes colours on each live market watch form. It stops as soon as the number refreshed
	''' equals gintNoOfMWOpen, so correct results depend on that counter matching the live forms.
	''' </summary>
	Public Sub SetMarketWatchColorSettings()

		Dim lintLoopCount As Integer
		Dim lintMWCount As Integer
		Dim lfrmMarketWatch As frmMultiLegMW
		Try
			' Open each
			lintMWCount = 0
			For lintLoopCount = 0 To gfrmMarketWatch.Length - 1
				If Not gfrmMarketWatch(lintLoopCount) Is Nothing _
				AndAlso Not gfrmMarketWatch(lintLoopCount).IsDisposed() Then
					lfrmMarketWatch = CType(gfrmMarketWatch(lintLoopCount), frmMultiLegMW)

					lfrmMarketWatch.RefreshColorSettings()
					lintMWCount = lintMWCount + 1
					lfrmMarketWatch = Nothing

				End If

				If lintMWCount = gintNoOfMWOpen Then
					Exit Sub
				End If
			Next

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Activates the form already showing this market watch, or opens one in the first free slot.
	''' Disposed forms found in the first pass are cleared to Nothing so that their slots can be
	''' reused below.
	''' </summary>
	Public Function OpenMarketWatch(ByVal pintMarketWatchID As Int32) As Boolean

		Dim lfrmMarketWatch As frmMultiLegMW
		Dim lintLoopCount As Integer
		Dim lstrMarketWatchName As String = Nothing
		Dim lmwReader As AppSettingsReader = New AppSettingsReader()

		' Checking whether market watch is already open. If it is open just activate the form.

		Dim lobjMW As LDB.LocalMarketWatch.MarketWatch

		Try
			For lintLoopCount = LBound(gfrmMarketWatch) To UBound(gfrmMarketWatch)
				If Not gfrmMarketWatch(lintLoopCount) Is Nothing Then
					If Not gfrmMarketWatch(lintLoopCount).IsDisposed Then

						' The id on the form is compared with the collection entry's Id, which is
						' looked up through the passed id.
						If gfrmMarketWatch(lintLoopCount).MarketWatchId = gobjMarketWatchColl.MarketWatch(pintMarketWatchID).Id Then
							gfrmMarketWatch(lintLoopCount).Activate()
							Return True
						End If
					Else
						gfrmMarketWatch(lintLoopCount) = Nothing
					End If
				End If
			Next
			'Get the MArketWatch Name for the given MWID
			For Each lobjMW In gobjMarketWatchColl
				If pintMarketWatchID = lobjMW.Id Then
					lstrMarketWatchName = lobjMW.Name
					Exit For
				End If
			Next
			' Nothing and "" both compare equal to "" in VB. An id missing from the collection
			' therefore clears the default market watch id and fails.
			If lstrMarketWatchName = "" Then
				'The market watch id passed does not match with the market watch master table
				gobjUtilityLoginDetails.DefaultMWID = ""
				OpenMarketWatch = False
				Return False
			End If
			For lintLoopCount = LBound(gfrmMarketWatch) To UBound(gfrmMarketWatch)
				If gfrmMarketWatch(lintLoopCount) Is Nothing Then

					gfrmMarketWatch(lintLoopCount) = New frmMultiLegMW
					gfrmMarketWatch(lintLoopCount).MdiParent = gfrmMDIMain

					lfrmMarketWatch = CType(gfrmMarketWatch(lintLoopCount), frmMultiLegMW)
					lfrmMarketWatch.MarketWatchId = pintMarketWatchID

					lfrmMarketWatch.Text = lstrMarketWatchName

					lfrmMarketWatch.Show()
					Return True
				End If
			Next


			' Reached only when every slot holds a live form.
			Return False


		Catch ex As Exception
			MyMessage.Show(ex.Message, "", "Mod", CustomDialogIcons.Error)
			Return False
		End Try

	End Function

	''' <summary>
	''' Tracing is turned on by a Boolean app setting. Console output is sent to the same file
	''' writer, and the listener is named so StopTracing can find it. A missing or invalid setting
	''' is swallowed, which leaves tracing off.
	''' </summary>
	Public Sub StartTracing()

		' Purpose: Used to Trace

		Dim ltextListener As TextWriterTraceListener
		Dim lappReader As AppSettingsReader = New AppSettingsReader()

		Try
			If CBool(lappReader.GetValue(TRACE_NAME, GetType(Boolean))) = True Then
				ltextListener = New TextWriterTraceListener(Application.StartupPath & "\" & TRACE_FILE_NAME)

				ltextListener.Name = TRACE_NAME
				Trace.Listeners.Add(ltextListener)
				Trace.AutoFlush = True

				System.Console.SetOut(ltextListener.Writer)

			End If
		Catch ex As Exception
		End Try
		lappReader = Nothing

	End Sub

	Public Sub StopTracing()

		Try
			If Not Trace.Listeners(TRACE_NAME) Is Nothing Then
				' Console output must point back to standard output before the listener closes.
				' Otherwise Console.Out would still refer to the closed writer.
				Dim lobjStandardOutput As StreamWriter = New StreamWriter(System.Console.OpenStandardOutput())
				lobjStandardOutput.AutoFlush = True
				System.Console.SetOut(lobjStandardOutput)
				Trace.Listeners(TRACE_NAME).Close()
				' Trace.Listeners and Debug.Listeners are the same shared collection, so only the
				' trace listener is removed and the debug listener stays in place.
				Trace.Listeners.Remove(TRACE_NAME)
			End If
		Catch ex As Exception

		End Try

	End Sub
	''' <summary>
	''' Compares the trace file's length with TRACE_FILE_SIZE, so SetTraceFileSize must run first. A
	''' missing file or any I/O error gives False.
	''' </summary>
	Public Function IsTraceFileLarge() As Boolean

		Dim lobjFileStream As FileStream
		Try
			If File.Exists(Application.StartupPath & "\" & TRACE_FILE_NAME) Then
				lobjFileStream = File.OpenRead(Application.StartupPath & "\" & TRACE_FILE_NAME)
				If lobjFileStream.Length > TRACE_FILE_SIZE Then
					lobjFileStream.Close()
					Return True
				End If
				lobjFileStream.Close()
			End If
			Return False
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Sub DeleteTraceFile()

		Try
			If File.Exists(Application.StartupPath & "\" & TRACE_FILE_NAME) Then
				' Clearing attributes first lets a read-only file be deleted.
				File.SetAttributes(Application.StartupPath & "\" & TRACE_FILE_NAME, FileAttributes.Normal)
				File.Delete(Application.StartupPath & "\" & TRACE_FILE_NAME)
			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Reads the trace size limit as a Long. If the setting is missing or not a number, the
	''' previous value stays in place.
	''' </summary>
	Public Sub SetTraceFileSize()
		' Purpose: Used to ReadTheconfiguration Value

		Dim lappReader As AppSettingsReader

		Try
			lappReader = New AppSettingsReader
			TRACE_FILE_SIZE = CType(lappReader.GetValue(TRACE_FILE_SIZE_CONFIG_NAME, GetType(Long)), Long)

		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Works the same way as StartTracing, but keyed by the debug setting and file. This also
	''' redirects the console, replacing any redirection made by StartTracing.
	''' </summary>
	Public Sub StartDebuging()

		' Purpose: Initializes Debugging 

		Dim ltextListener As TextWriterTraceListener
		Dim lappReader As AppSettingsReader = New AppSettingsReader()

		Try
			If CBool(lappReader.GetValue(DEBUG_NAME, GetType(Boolean))) = True Then
				ltextListener = New TextWriterTraceListener(Application.StartupPath & "\" & DEBUG_FILE_NAME)

				ltextListener.Name = DEBUG_NAME
				Debug.Listeners.Add(ltextListener)
				Debug.AutoFlush = True

				System.Console.SetOut(ltextListener.Writer)

			End If
		Catch ex As Exception

		End Try
		lappReader = Nothing

	End Sub
	Public Sub StopDebuging()

		Dim lobjStandardOutput As StreamWriter
		Try
			If Not Debug.Listeners(DEBUG_NAME) Is Nothing Then
				lobjStandardOutput = New StreamWriter(System.Console.OpenStandardOutput())
				lobjStandardOutput.AutoFlush = True
				System.Console.SetOut(lobjStandardOutput)
				Debug.Listeners(DEBUG_NAME).Close()

				' Clear empties the whole listener collection, so any trace listener is removed
				' along with the debug one.
				Debug.Listeners.Clear()

			End If
		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Compares the debug file's length with DEBUG_FILE_SIZE. A missing file or any I/O error gives
	''' False.
	''' </summary>
	Public Function IsDebugFileLarge() As Boolean

		Dim lobjFileStream As FileStream
		Try

			If File.Exists(Application.StartupPath & "\" & DEBUG_FILE_NAME) Then
				lobjFileStream = File.OpenRead(Application.StartupPath & "\" & DEBUG_FILE_NAME)
				If lobjFileStream.Length > DEBUG_FILE_SIZE Then
					lobjFileStream.Close()
					Return True
				End If
				lobjFileStream.Close()
			End If
			Return False

		Catch ex As Exception
			Return False

		End Try

	End Function

	''' <summary>
	''' Deletes both the debug file and the trace file, each only if it exists. Errors are ignored.
	''' </summary>
	Public Sub DeleteDebugFile()

		Try
			If File.Exists(Application.StartupPath & "\" & DEBUG_FILE_NAME) Then
				File.SetAttributes(Application.StartupPath & "\" & DEBUG_FILE_NAME, FileAttributes.Normal)
				File.Delete(Application.StartupPath & "\" & DEBUG_FILE_NAME)
			End If
			If File.Exists(Application.StartupPath & "\" & TRACE_FILE_NAME) Then
				File.SetAttributes(Application.StartupPath & "\" & TRACE_FILE_NAME, FileAttributes.Normal)
				File.Delete(Application.StartupPath & "\" & TRACE_FILE_NAME)
			End If
		Catch ex As Exception

		End Try

	End Sub
	''' <summary>
	''' Builds a two-line message in the form "Form: Method()", then "Exception: text", and shows it
	''' in an error dialog.
	''' </summary>
	Public Sub ExceptionHandler(ByVal pstrFrmName As String, ByVal pstrMethodName As String, ByRef ex As Exception)
		Dim ExceptionMessage As String
		ExceptionMessage = pstrFrmName & ": " & pstrMethodName & "()" & vbCrLf & "Exception: " & ex.Message
		MyMessage.Show(ExceptionMessage, "", "My Broker", CustomDialogIcons.Error)
	End Sub
	''' <summary>
	''' Startup sequence. It registers the UI-thread exception handler, exits if another process
	''' with the same name runs, and clears old log files. It then makes sure the configuration file
	''' exists, wires the stock data event, and raises priority.
	''' </summary>
	Public Sub MainProcess()
		Try
			'** Force all unhandled exceptions to UnHandledException() 
			AddHandler Application.ThreadException, AddressOf UnHandledException

			'******************************************************************
			' Making Sure Only one Instance of the Program is Running
			'******************************************************************

			If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
				' UBound above 0 means at least two processes share this name, including this one.
				MyMessage.Show("Another Instance Of the Application is Currently Running.", gstrMyTitle, "Alert", CustomDialogIcons.Warning)
				End
			End If
		Catch ex As Exception
			Trace.WriteLine(ex.Message)
		End Try

		'******************************************************************
		'Before the Application Loads for General Info it Deletes the 
		'Debug and Trace file if exists
		'******************************************************************
		DeleteDebugFile()

		' The limit is read before the size check. Because DeleteDebugFile has already removed the
		' trace file, this check only matters if that deletion failed.
		SetTraceFileSize()
		If IsTraceFileLarge() = True Then
			DeleteTraceFile()
		End If
		' Pending input is pumped so the UI stays responsive during startup.
		If GetInputState() <> 0 Then
			Application.DoEvents()
		End If

		' When the logo file is missing and the configuration download tool is present, the tool
		' runs and startup waits for it to exit. The application then ends in both outcomes,
		' asking either for the license file or for a restart. If the tool is absent, startup
		' simply continues.
		If Not File.Exists(Application.StartupPath & "\" & "logo_1024.gif") Then

			If File.Exists("DownloadFasTradeConfig.exe") Then
				Shell("DownloadFasTradeConfig.exe", AppWinStyle.NormalFocus, True)
				If Not File.Exists(Application.StartupPath & "\" & "logo_1024.gif") Then
					MyMessage.Show("Exiting Application - Please select Application.license file from setup instllation folder.", gstrMyTitle, "Missing Application License", CustomDialogIcons.Information)
					End
				Else
					MyMessage.Show("Application has been configured properly.Please restart the apllication for further usage.", gstrMyTitle, "Restart Application", CustomDialogIcons.Information)
					End
				End If
			End If

		End If

		AddHandler DataForStocks.GetDataForStocks.ForceDoEvent, AddressOf ForceDoEvent
		' High priority applies to the whole process for the rest of its life.
		Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High

	End Sub





#Region " Local Declarations "

#End Region
End Module
