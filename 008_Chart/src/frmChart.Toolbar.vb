' Handles the chart form's toolbar commands, screen capture, emailing of the chart image and the
' bookkeeping done when the form closes. toolBarFunction is the hub: the indicator help button and
' the price and volume combo handlers all reach it as upper-case command strings, and it calls
' SavePicture and printPicture, which act only when mblnIsTechnicalChart is True. Colour commands
' store the picked RGB triple in Current*Color arrays that the rest of the class reads.
' mPrintBitMap is shared by pd_PrintPage and getEmailParams, and getEmailParams disposes it and
' sets it to Nothing, so it must be filled again before either uses it.
#Region " Imports "

Imports System.Drawing.Printing
Imports GUI
Imports Constants

#End Region

Partial Public Class frmChart
    Inherits GUI.cmpForm

#Region " Enumerators "

    'Variable Used To select Default Colors of Chart
    Private Enum DefaultWallColor
        ''' <summary>
        ''' Members of one enum may share a value, as all three do here; each value is an RGB
        ''' component in the 0 to 255 range.
        ''' </summary>
        Red = 0
        Green = 0
        Blue = 0
    End Enum

    Private Enum DefaultBackDropColor
        Red = 0
        Green = 0
        Blue = 0
    End Enum

    Private Enum DefaultGridsColor
        Red = 0
        Green = 0
        Blue = 0
    End Enum
    Private Enum DefaultLegendsColor
        Red = 255
        Green = 255
        Blue = 255
    End Enum

    Private Enum DefaultFootNoteColor
        Red = 255
        Green = 0
        Blue = 0
    End Enum

    Private Enum DefaultAxisColor
        Red = 255
        Green = 255
        Blue = 255
    End Enum

    Private Enum DefaultVolumeColor
        Red = 0
        Green = 0
        Blue = 255
    End Enum

    Private Enum DefaultPriceColor
        Red = 0
        Green = 255
        Blue = 0
    End Enum

#End Region

#Region " Constants "


#End Region

#Region " Class Level Variable Declartions "

#End Region
    'This procedure Handle all toolbar functions
    Public Sub toolBarFunction(ByVal pstrMenutext As String)
        ' Any exception from a command is written to Trace and swallowed, so callers never see a
        ' failure.
        Try
            ' Matching is exact and case-sensitive, so callers pass upper-case text; a string that
            ' matches no label does nothing.
            Select Case pstrMenutext
                Case "LEGENDS"
                Case "INDHELP"
                    StockChartX1.ShowHelp("TA.chm", cboIndicators.SelectedIndex)
                Case "ZOOMIN" 'Magnifier
                    ' Zoom and scroll commands return at once unless the chart is a technical
                    ' chart.
                    If (mblnIsTechnicalChart = False) Then
                        Exit Sub
                    End If
                    StockChartX1.ZoomUserDefined()
                    Exit Sub
                Case "ZOOMOUT" 'Zoom
                    If (mblnIsTechnicalChart = False) Then
                        Exit Sub
                    End If
                    StockChartX1.ResetZoom()
                    Exit Sub
                Case "PRINT"
                    printPicture(False)
                    Exit Sub

                Case "DATAPOINTS"
                    Exit Sub

                Case "DEFAULTS"


                Case "SCROLLLEFT"
                    If (mblnIsTechnicalChart = True) Then
                        ' Passes 1 to the chart control's scroll call for each toolbar click.
                        StockChartX1.ScrollLeft(1)
                    Else
                        Exit Sub
                    End If
                Case "SCROLLRIGHT"
                    If (mblnIsTechnicalChart = True) Then
                        StockChartX1.ScrollRight(1)
                    Else
                        Exit Sub
                    End If
                Case "2D BAR"
                Case "3D BAR"
                Case "2D LINE"
                Case "3D LINE"
                Case "2D AREA"
                Case "3D AREA"
                Case "2D STEP"
                Case "3D STEP"
                Case "2D COMBO"
                Case "3D COMBO"
                Case "2D PIE"
                Case "WALLCOLOR" 'Wall Color
                    ' Each colour command follows the same pattern: it shows the shared dlgchart
                    ' dialog and, on OK, copies the chosen colour's R, G and B bytes into a fresh
                    ' three-element array.
                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    ' Cancel exits the whole sub, so the previous colour array is kept unchanged.
                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        ' Index 0 holds red, 1 green and 2 blue; picking R=255, G=128, B=0 stores
                        ' {255, 128, 0}.
                        CurrentWallColor = New Integer(2) {}
                        CurrentWallColor(0) = lngRedColorValue
                        CurrentWallColor(1) = lngGreenColorValue
                        CurrentWallColor(2) = lngBlueColorValue

                    End If
                Case "BACKDROP"
                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        ' Only the backdrop is applied on screen at once, by colouring pnlChart;
                        ' the other colour commands only store their arrays.
                        pnlChart.BackColor = objDlg.Color
                        CurrentBackDropColor = New Integer(2) {}
                        CurrentBackDropColor(0) = lngRedColorValue
                        CurrentBackDropColor(1) = lngGreenColorValue
                        CurrentBackDropColor(2) = lngBlueColorValue
                    End If
                Case "GRIDSCOLOR"
                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        CurrentGridsColor = New Integer(2) {}
                        CurrentGridsColor(0) = lngRedColorValue
                        CurrentGridsColor(1) = lngGreenColorValue
                        CurrentGridsColor(2) = lngBlueColorValue
                    End If
                Case "FOOTNOTECOLOR"
                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        CurrentFootNoteColor = New Integer(2) {}
                        CurrentFootNoteColor(0) = lngRedColorValue
                        CurrentFootNoteColor(1) = lngGreenColorValue
                        CurrentFootNoteColor(2) = lngBlueColorValue
                    End If
                Case "AXISCOLORS"

                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        currentAxisColor = New Integer(2) {}
                        currentAxisColor(0) = lngRedColorValue
                        currentAxisColor(1) = lngGreenColorValue
                        currentAxisColor(2) = lngBlueColorValue
                    End If
                Case "LEGENDCOLORS"

                    Dim objDlg As ColorDialog = dlgchart
                    Dim lngRedColorValue As Integer
                    Dim lngBlueColorValue As Integer

                    Dim lngGreenColorValue As Integer

                    If objDlg.ShowDialog <> DialogResult.OK Then
                        Exit Sub
                    Else
                        lngRedColorValue = objDlg.Color.R
                        lngGreenColorValue = objDlg.Color.G
                        lngBlueColorValue = objDlg.Color.B
                        CurrentLegendsColor = New Integer(2) {}
                        CurrentLegendsColor(0) = lngRedColorValue
                        CurrentLegendsColor(1) = lngGreenColorValue
                        CurrentLegendsColor(2) = lngBlueColorValue
                    End If
                Case "CHARTGRIDS"
                Case "SAVECOLORS"
                Case "DEFAULTCOLORS"
                    ' Sets the flag only; no colours are changed here.
                    mblnUseDefaultColors = True
                Case "PREVIEW"
                    ' Processes pending window messages before the preview runs.
                    Application.DoEvents()
                    printPicture(True)
                Case "NORMALVIEW"
                    ' Sets the scroll bar maximum to 100 and raises the chart panel above any
                    ' sibling controls.
                    HScroll1.Maximum = 100
                    pnlChart.BringToFront()
                Case "ROTATE"
                Case "STOPROTATE"
                Case "DIVISION"
                Case "MARKER"
                Case "MAXIMUM"
                Case "MINIMUM"
                Case "SHOW/HIDE MEAN"
                Case "SHOW/HIDE REGRESSION"
                Case "SHOW/HIDE DEVIATION"
                Case "BORDER"
                Case "SHADOW"
                Case "SAVE"
                    SavePicture()
                Case "EMAIL"
            End Select
        Catch ex As Exception
            ' Logs both the message and the stack trace under the same prefix.
            Trace.WriteLine("Error in ToolBarFunction." & ex.Message)
            Trace.WriteLine("Error in ToolBarFunction." & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the control's on-screen pixels into a new bitmap by blitting from the window's device
    ''' context with GDI BitBlt, leaving out the bottom 21 pixel rows.
    ''' </summary>
    Public Function CreateBitmap(ByVal Control As Control) As Bitmap
        Dim mHdc As IntPtr
        Dim mHwnd As Integer
        Dim mWindowHdc As Integer
        Dim mBitMap As Bitmap = Nothing
        Dim mGraphics As Graphics = Nothing

        Try
            mHwnd = Control.Handle.ToInt32
            ' A 400 by 300 control gives a 400 by 279 bitmap; if the size is invalid the
            ' constructor throws, the catch logs it and Nothing is returned.
            mBitMap = New Bitmap(Control.Width, Control.Height - 21)
            mGraphics = Graphics.FromImage(mBitMap)
            ' GetWindowDC covers the whole window, so the copy starts at the window's top-left
            ' corner, borders included.
            mWindowHdc = GetWindowDC(mHwnd)
            mHdc = mGraphics.GetHdc
            BitBlt(mHdc.ToInt32, 0, 0, Control.Width, Control.Height - 21, mWindowHdc, 0, 0, SRCCOPY)
        Catch ex As Exception
            Trace.WriteLine("Error in CreateBitMap" & ex.Message)
            Trace.WriteLine("Error in CreateBitMap" & ex.StackTrace)
        Finally
            ' The bitmap's HDC is released before the Graphics is disposed; each handle is
            ' released only if it was obtained, because the zero defaults mark handles never
            ' taken.
            If mHdc <> IntPtr.Zero Then mGraphics.ReleaseHdc(mHdc)
            If mWindowHdc <> 0 Then ReleaseDC(mHwnd, mWindowHdc)
            If mGraphics IsNot Nothing Then mGraphics.Dispose()
        End Try
        ' Returns Nothing when creation failed, otherwise the bitmap, which the caller must
        ' dispose.
        Return mBitMap
    End Function

    Public Sub SavePicture()
        Try
            ' Saving applies only to technical charts; others return without showing the dialog.
            If (mblnIsTechnicalChart = False) Then
                Exit Sub
            End If
            CD1.Filter = "Stock Chart Files|*.scf"
            CD1.FileName = mstrTitle
            CD1.ShowSave()
            ' A missing or empty file name after the dialog ends the save with no message.
            If (CD1.FileName Is Nothing OrElse CD1.FileName = "") Then
                Exit Sub
            End If

            Try

            Catch ex As Exception
                MessageBox.Show("Couldn't save chart", "Save Chart.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        Catch ex As Exception
            MessageBox.Show("Couldn't save chart", "Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub printPicture(ByVal pblnPreview As Boolean)
        ' Returns at once for non-technical charts.
        If (mblnIsTechnicalChart = False) Then
            Exit Sub
        End If
    End Sub
    'Summary     : This is for sending mail
    'Arguments   : pstrToEmailID for whom to mail.

    Private Sub getEmailParams(ByVal pstrToEmailID As String, ByVal pstrEmailBody As String)
        ' mobjEmail is closed and disposed before the address check, so it is released even when
        ' no address was given.
        mobjEmail.Close()
        mobjEmail.Dispose()
        If (pstrToEmailID = "") Then
            Exit Sub
        End If
        Try
            Dim objApp As Object
            Dim objMsg As Object
            Dim lstrFileName As String

            Try
                ' The image is written beside the executable and named after the chart title, so a
                ' title of ABC gives ABC.bmp in the startup folder.
                lstrFileName = Application.StartupPath & IO.Path.DirectorySeparatorChar & mstrTitle & ".bmp"
                mPrintBitMap.Save(lstrFileName)
                ' The shared bitmap is disposed and cleared here, so a later print or email needs
                ' a new capture first.
                mPrintBitMap.Dispose()
                mPrintBitMap = Nothing

                objApp = CreateObject("Outlook.Application", "")
                ' Outlook is driven by late-bound COM; item type 0 is a mail item, and the saved
                ' bitmap is attached before Send.
                objMsg = objApp.CreateItem(0)
                With objMsg
                    .To = pstrToEmailID
                    .Subject = mstrTitle
                    .Body = pstrEmailBody
                    .Attachments.Add(lstrFileName)
                    .Send()
                End With

                objMsg = Nothing
                objApp = Nothing

                ' The temporary image file is removed only after Send returns without error.
                If (IO.File.Exists(lstrFileName)) Then
                    IO.File.Delete(lstrFileName)
                End If

                MessageBox.Show("Chart emailed successfully ", mstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception
                MessageBox.Show("Unable to Send Email -" & ex.Message, mstrTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Finally
        End Try
    End Sub

    'Summary     : Set charts in combination.
    'Arguments   : Numeric vale of combinational charts.

    Private Sub SetCombinationalCharts(ByVal pintPriceChart As Integer, _
                                       ByVal pintVolChart As Integer)
        ' Setting SelectedIndex raises each combo's SelectedIndexChanged, whose handlers decide
        ' whether a chart command follows.
        cboPriceChartType.SelectedIndex = pintPriceChart
        cboVolChartType.SelectedIndex = pintVolChart
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim objFont As Font = New Font("tahoma", 6)
        ' Draws the shared capture unscaled at the page's top-left corner; mPrintBitMap must be
        ' set before printing starts.
        e.Graphics.DrawImage(mPrintBitMap, 0, 0)
        objFont.Dispose()

    End Sub

    Private Sub chkPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrice.Click
        ' Together with chkVolume_Click this keeps at least one of the price and volume boxes
        ' checked: unchecking price forces volume on and enables its combo.
        If (chkPrice.Checked = True) Then
            cboPriceChartType.Enabled = True
        Else
            cboPriceChartType.Enabled = False
            ChkVolume.Checked = True
            cboVolChartType.Enabled = True
        End If
    End Sub

    Private Sub chkVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkVolume.Click
        If (ChkVolume.Checked = True) Then
            cboVolChartType.Enabled = True
        Else
            cboVolChartType.Enabled = False
            chkPrice.Checked = True
            cboPriceChartType.Enabled = True
        End If
    End Sub

    Private Sub cboPriceChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPriceChartType.SelectedIndexChanged
        ' A combo change is forwarded only outside default set-up and only when the other series'
        ' box is unchecked, that is, when this series is shown alone.
        If (mblnIsDefault) Then Exit Sub
        If (ChkVolume.Checked) Then
            Exit Sub
        End If
        ' The combo text is trimmed and upper-cased, so " 2d Line" becomes "2D LINE" and matches a
        ' toolBarFunction label.
        toolBarFunction(UCase(cboPriceChartType.Text.Trim))
    End Sub

    Private Sub cboVolChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVolChartType.SelectedIndexChanged
        If (mblnIsDefault) Then Exit Sub
        If (chkPrice.Checked) Then
            Exit Sub
        End If
        toolBarFunction(UCase(cboVolChartType.Text.Trim))
    End Sub


    Private Sub btnIndHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndHelp.Click
        toolBarFunction("INDHELP")
    End Sub

    Private Sub frmChart_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim strRequest As String

        ' Drops this chart's token from both global collections so the token is no longer listed
        ' as an open chart.
        If Not gobjChartsColl Is Nothing Then
            If gobjChartsColl.ContainsKey(mstrToken) Then
                gobjChartsColl.Remove(mstrToken)
            End If
        End If
        If Not gobjOpenTokenColl Is Nothing Then
            If gobjOpenTokenColl.Contains(mstrToken) Then
                gobjOpenTokenColl.Remove(mstrToken)
            End If
        End If
        If mintChartType = 0 Then
            ' For chart type 0 the server is told to stop; user U1, key K and token T give
            ' "CHART~CLOSEMBP|U1|K|T".
            strRequest = "CHART~CLOSEMBP|" & mobjBusinessLogic.LoginDetails.UserId & "|" & mobjBusinessLogic.LoginDetails.LoginKeyValue & "|" & mstrToken
            gfrmMdiMain.SendMessageOverSocket(strRequest)
        End If
    End Sub

    Private Sub frmChart_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Records this chart as the active one whenever the form is activated or its chart control
        ' gets focus.
        gstrActiveChartKey = mstrToken
    End Sub

    Private Sub StockChartX1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.GotFocus
        gstrActiveChartKey = mstrToken
    End Sub

    Private Sub frmChart_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' Any error from restyling the main window is ignored so closing always completes.
            gfrmMdiMain.SetWindowStyle()
        Catch ex As Exception
        End Try
    End Sub

End Class
