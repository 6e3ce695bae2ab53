Imports System.IO

''' <summary>
''' Downloads the latest version from the FTP server given on the command line (gstrFtpServer,
''' gstrFtpUserName, gstrFtpPassword) into the program folder, and tells frmUpgardeVersion how it goes.
''' </summary>
''' <remarks>
''' Application_Version4.zip is downloaded and unzipped over the program's files. When it cannot be
''' unzipped, every other file of the server folder is downloaded one by one instead.
''' StartDownLoad runs on the form's download thread; the events are passed to the thread that
''' created this object (the form's), since Mono draws a control only on the thread that made its window.
''' </remarks>
Public Class clsDownLoadVersion

    Private Const VERSION_FILE_NAME As String = "Application_Version4.zip"

    Public Event EInitialize()
    Public Event EShowDownLoadRate(ByVal pintDownloadRate As Integer, ByVal pstrBytesRecvd As String)
    ''' <summary>
    ''' pblnStatus False: pstrMsg is the FTP error. True with "CLOSE": there was nothing to download.
    ''' </summary>
    Public Event EShowDownLoadStatus(ByVal pblnStatus As Boolean, ByVal pstrMsg As String)
    Public Event EShowIndividualFileDownload(ByVal pintFileCount As Int16)
    Public Event EshowIndividualFileDownloadProgrs(ByVal pintFileCount As Int16)

    ''' <summary>
    ''' Folder the version goes into: the program folder.
    ''' </summary>
    Public DownloadPath As String = Application.StartupPath

    Private WithEvents mobjFTP As Downloads.clsFTP
    Private mobjContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
    ''' <summary>
    ''' Set while single files download: the bar then counts files, not the zip's bytes.
    ''' </summary>
    Private mblnIndividualFiles As Boolean

    ''' <summary>
    ''' Downloads and installs the version, then raises EShowDownLoadStatus with the result.
    ''' </summary>
    Public Sub StartDownLoad()
        OnUIThread(Sub() RaiseEvent EInitialize())

        ' Started without a server: nothing to download, the form just closes.
        If String.IsNullOrEmpty(gstrFtpServer) Then
            OnUIThread(Sub() RaiseEvent EShowDownLoadStatus(True, "CLOSE"))
            Exit Sub
        End If

        mblnIndividualFiles = False
        mobjFTP = New Downloads.clsFTP(gstrFtpServer, gstrFtpUserName, gstrFtpPassword)
        If Not mobjFTP.DownloadFile(VERSION_FILE_NAME, DownloadPath) Then
            Debug.WriteLine("Error while downloading " & VERSION_FILE_NAME & ": " & mobjFTP.ErrorMessage)
            OnUIThread(Sub() RaiseEvent EShowDownLoadStatus(False, mobjFTP.ErrorMessage))
            Exit Sub
        End If

        Try
            Downloads.clsFTP.UnZip(Path.Combine(DownloadPath, VERSION_FILE_NAME), DownloadPath)
        Catch ex As Exception
            Debug.WriteLine("Unable to UnZip " & VERSION_FILE_NAME & ": " & ex.Message)
            If Not DownLoadIndividualFiles() Then
                Debug.WriteLine("Error while downloading individual files: " & mobjFTP.ErrorMessage)
                OnUIThread(Sub() RaiseEvent EShowDownLoadStatus(False, mobjFTP.ErrorMessage))
                Exit Sub
            End If
        End Try

        Debug.WriteLine("Version downloaded into " & DownloadPath)
        OnUIThread(Sub() RaiseEvent EShowDownLoadStatus(True, ""))
    End Sub

    ''' <summary>
    ''' Downloads every file of the server folder except the zip, counting them on the progress bar.
    ''' </summary>
    Private Function DownLoadIndividualFiles() As Boolean
        Dim lstrFiles() As String = mobjFTP.GetFileList()
        If lstrFiles Is Nothing Then Return False

        Dim lobjFiles As New List(Of String)
        For Each lstrFile As String In lstrFiles
            If Not lstrFile.Equals(VERSION_FILE_NAME, StringComparison.OrdinalIgnoreCase) Then lobjFiles.Add(lstrFile)
        Next

        mblnIndividualFiles = True
        OnUIThread(Sub() RaiseEvent EShowIndividualFileDownload(CShort(lobjFiles.Count)))
        For lintIndex As Integer = 0 To lobjFiles.Count - 1
            If Not mobjFTP.DownloadFile(lobjFiles(lintIndex), DownloadPath) Then Return False
            OnUIThread(Sub() RaiseEvent EshowIndividualFileDownloadProgrs(CShort(lintIndex + 1)))
        Next
        Return True
    End Function

    Private Sub OnUIThread(ByVal pobjRaise As Action)
        If mobjContext Is Nothing Then
            pobjRaise()
        Else
            mobjContext.Send(Sub(state) pobjRaise(), Nothing)
        End If
    End Sub

    Private Sub mobjFTP_DownloadProgress(ByVal pintPercent As Integer, ByVal plngBytesReceived As Long) Handles mobjFTP.DownloadProgress
        If Not mblnIndividualFiles Then OnUIThread(Sub() RaiseEvent EShowDownLoadRate(pintPercent, plngBytesReceived.ToString()))
    End Sub

End Class
