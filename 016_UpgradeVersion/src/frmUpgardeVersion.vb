Imports UpgradeVersion.clsDownLoadVersion
Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' Form that turns the download events of clsDownLoadVersion into label and progress bar updates,
''' and offers a restart once the download succeeds.
''' </summary>
Public Class frmUpgardeVersion

    Private mobjDownLoadVersion As UpgradeVersion.clsDownLoadVersion
    ''' <summary>
    ''' Stays Nothing until a download thread is assigned; CloseThread aborts and clears it when the
    ''' form closes.
    ''' </summary>
    Private mobjDownloadThread As Threading.Thread

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler btndownload.Click, AddressOf btndownload_Click
    End Sub

#Region " Events "
    '************************************************************************
    ' Name      : frmUpgardeVersion_Load   Version :1.01              
    ' Date      : 20/10/05         
    ' Purpose   : Form_load event
    ' Input     :    NUll
    ' Output    :    NUll        
    ' Methods   :    NUll
    '************************************************************************
    Private Sub frmUpgardeVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.mobjDownLoadVersion = New UpgradeVersion.clsDownLoadVersion
        ' All five handlers are attached in Load, so they are in place before the user can press
        ' the download button.
        AddHandler Me.mobjDownLoadVersion.EInitialize, New clsDownLoadVersion.EInitializeEventHandler(AddressOf Me.InitializeDownload)
        AddHandler Me.mobjDownLoadVersion.EShowDownLoadRate, New clsDownLoadVersion.EShowDownLoadRateEventHandler(AddressOf Me.ShowDownLoadRate)
        AddHandler Me.mobjDownLoadVersion.EShowDownLoadStatus, New clsDownLoadVersion.EShowDownLoadStatusEventHandler(AddressOf Me.ShowDownLoadStatus)
        AddHandler Me.mobjDownLoadVersion.EShowIndividualFileDownload, New clsDownLoadVersion.EShowIndividualFileDownloadEventHandler(AddressOf Me.ShowIndividualFileDownload)
        AddHandler Me.mobjDownLoadVersion.EshowIndividualFileDownloadProgrs, New clsDownLoadVersion.EshowIndividualFileDownloadProgrsEventHandler(AddressOf Me.showIndividualFileDownloadProgrs)

        ' The banner image is optional; without the file the panel simply stays blank.
        If System.IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Login.JPG")) Then
            Dim objImage As New Bitmap(IO.Path.Combine(Application.StartupPath, "Login.JPG"))
            ' Draws a copy scaled to the panel's display area, e.g. 344 by 56 with the designer
            ' size.
            Me.pnlImage.BackgroundImage = New Bitmap(objImage, pnlImage.DisplayRectangle.Width, pnlImage.DisplayRectangle.Height)
        End If
    End Sub
    ''' <summary>
    ''' Starts the download on its own thread, so the form keeps showing the progress.
    ''' </summary>
    Private Sub btndownload_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.btndownload.Enabled = False
        Me.mobjDownloadThread = New Threading.Thread(AddressOf Me.mobjDownLoadVersion.StartDownLoad)
        Me.mobjDownloadThread.Start()
    End Sub
    ''' <summary>
    ''' To initialize the control for the download process
    ''' </summary>
    ''' <remarks>Initialize only 2 controls,the rest get initialize when perrforming operations.
    ''' Cross thread call exception would be thrown if these control gets initialized en</remarks>
    ''' Created On - 26/Oct/2007

    Private Sub InitializeDownload()
        ' Turns off the cross-thread check for every control, so these direct updates do not throw
        ' when the event is raised from the download thread.
        Control.CheckForIllegalCrossThreadCalls = False
        Me.lblDownLoadRate.Visible = True
        Me.lblDownLoadRate.Text = "Initializing...."
        Me.prgDownloadRate.Visible = True
    End Sub
    ''' <summary>
    ''' Used to show the progress of the file.
    ''' </summary>
    ''' <remarks>
    ''' Update the lable and progress bar to show the current %age of file download.
    ''' </remarks>
    ''' Created On - 26/Oct/2007
    Delegate Sub del_StatusDownloadRate(ByVal pintDownloadRate As Integer, ByVal pstrBytesRecvd As String)
    Private Sub ShowDownLoadRate(ByVal pintDownloadRate As Integer, ByVal pstrBytesRecvd As String)
        ' When called off the UI thread, the method re-runs itself on the UI thread through
        ' Invoke, which waits for it to finish.
        If (Me.InvokeRequired) Then
            Invoke(New del_StatusDownloadRate(AddressOf ShowDownLoadRate), New Object() {pintDownloadRate, pstrBytesRecvd})
        Else
            Me.lblDownLoadRate.Text = "Application_Version4.zip : " & pintDownloadRate & "% completed. Bytes Received " & pstrBytesRecvd
            ' Value must stay within Minimum and Maximum; with the designer default of 0 to 100
            ' the percentage maps directly, e.g. 45 fills 45% of the bar.
            Me.prgDownloadRate.Value = pintDownloadRate
            'Controlled passed to the system for executing the messgae queue
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Used to show the current status of the version file
    ''' </summary>
    ''' <param name="pblnStatus">Whether file download sucesss fully</param>
    ''' <param name="pstrMsg">Repective status about the file download</param>
    ''' <remarks>
    ''' Show the status of the download process,If there are any exceptions while performing download 
    ''' red message shall be shown.
    ''' </remarks>
    ''' Created On - 26/Oct/2007
    Delegate Sub del_StatusDownloadStatus(ByVal pblnStatus As Boolean, ByVal pstrMsg As String)
    Private Sub ShowDownLoadStatus(ByVal pblnStatus As Boolean, ByVal pstrMsg As String)
        If (Me.InvokeRequired) Then
            Invoke(New del_StatusDownloadStatus(AddressOf ShowDownLoadStatus), New Object() {pblnStatus, pstrMsg})
        Else
            ' Both outcomes hide the bar and re-enable the button, so a failed download can be
            ' started again.
            Me.prgDownloadRate.Visible = False
            Me.btndownload.Enabled = True
            If pblnStatus = False Then 'if error 
                Me.lblDownLoadRate.ForeColor = Color.Red
                ' The fixed text is followed by pstrMsg, the FTP server's error.
                Me.lblDownLoadRate.Text = "Error Occured While Downloading : " & pstrMsg
            Else 'if sucess
                ' "CLOSE" marks a success with nothing to report, and the form closes without
                ' asking to restart.
                If pstrMsg <> "CLOSE" Then ' File downloaded successfully
                    Me.lblDownLoadRate.ForeColor = Color.Blue
                    Me.lblDownLoadRate.Text = "Successfully Upgarded version"
                    If MessageBox.Show("Application is upgraded successfully." & vbCrLf & "Do you want to restart application ?", "Upgrade Version", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                        Try

                            ' A relative name is looked up from the current directory, not from
                            ' Application.StartupPath, and a failure is only traced.
                            Diagnostics.Process.Start("FasTradePlus.exe")
                        Catch ex As Exception
                            Trace.WriteLine("Error while restarting the FasTrade Application." & ex.Message)
                        End Try
                    End If
                Else
                    Me.Close()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' To display message and initialize progress progress bar for downloading individual files
    ''' </summary>
    ''' <param name="pintFileCount">Number of Files to download</param>
    ''' Created On - 26/Oct/2007
    Private Sub ShowIndividualFileDownload(ByVal pintFileCount As Int16)
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            ' The text says the zip could not be extracted and files are fetched one at a time.
            Me.lblDownLoadRate.Text = "Unable to UnZip.Downloading Individual files......"
            Me.prgDownloadRate.Minimum = 0
            ' Value is reset to 0 before Maximum changes, e.g. 12 files give a Maximum of 12 and
            ' one step per file.
            Me.prgDownloadRate.Value = 0
            Me.prgDownloadRate.Maximum = pintFileCount
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub
    ''' <summary>
    ''' To show the progress value of downloading individual file
    ''' </summary>
    ''' <param name="pintFileCount">Incremental Value indicating number of files downloaded</param>
    ''' Created On - 26/Oct/2007
    Private Sub showIndividualFileDownloadProgrs(ByVal pintFileCount As Int16)
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            ' A count outside Minimum to Maximum throws, and the exception is ignored.
            Me.prgDownloadRate.Value = pintFileCount
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub
    ''' <summary>
    ''' To abort the current running the thread(download version) when the form is closed in the middle 
    ''' Abort the current active thread when the form is closed in the middle of the process, to terminate
    ''' the complete process when form is closed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' Created On - 26/Oct/2007
    Private Sub frmUpgardeVersion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Call the close function to terminate current running application
        Me.CloseThread()
    End Sub
#End Region
#Region "Functions"
    ''' <summary>
    ''' Closing of the active running thread.
    ''' </summary>
    ''' <remarks>
    ''' Abort the active running thread ,to terminate the process</remarks>
    ''' Created On - 26/Oct/2007
    Private Sub CloseThread()
        ' Closing before any download thread exists does nothing; clearing the field stops a
        ' second abort on a later close.
        If Not Me.mobjDownloadThread Is Nothing Then
            Me.mobjDownloadThread.Abort()
            Me.mobjDownloadThread = Nothing
        End If
    End Sub
#End Region
End Class
