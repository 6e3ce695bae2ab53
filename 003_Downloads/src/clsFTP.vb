Imports System.IO
Imports System.Net

''' <summary>
''' Downloads files from the FTP server named in the connection settings: the masters
''' (Masters.zip, Screens.zip) at login, and the version files for the upgrade program.
''' </summary>
''' <remarks>
''' The address is "ftp://" &amp; server [&amp; "/" &amp; path] &amp; "/" &amp; file name; the server may carry a port
''' ("127.0.0.1:2121"). Without a user name the login is anonymous.
''' </remarks>
Public Class clsFTP

    Private Const BUFFER_SIZE As Integer = 8192

    Private mstrServer As String
    Private mstrUserName As String
    Private mstrPassword As String
    Private mstrPath As String
    Private mstrErrorMessage As String = ""

    ''' <summary>
    ''' Raised after each download with its result.
    ''' </summary>
    Public Event DownloadStatus(ByVal pblnDownLoadStatus As Boolean)
    ''' <summary>
    ''' Raised while a file downloads, each time the percentage completed changes.
    ''' </summary>
    Public Event DownloadProgress(ByVal pintPercent As Integer, ByVal plngBytesReceived As Long)

    Public Sub New(ByVal pstrServer As String, ByVal pstrUserName As String, ByVal pstrPassword As String, Optional ByVal pstrPath As String = "")
        mstrServer = pstrServer
        mstrUserName = pstrUserName
        mstrPassword = pstrPassword
        mstrPath = pstrPath
    End Sub

    ''' <summary>
    ''' The FTP server's reply (or other error) of the last download or listing that failed.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mstrErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Downloads one file of the server folder into pstrLocalFolder, under the same name.
    ''' </summary>
    ''' <returns>True when the whole file arrived; else False with ErrorMessage set.</returns>
    Public Function DownloadFile(ByVal pstrFileName As String, ByVal pstrLocalFolder As String) As Boolean
        Dim lstrLocalFile As String = Path.Combine(pstrLocalFolder, pstrFileName)
        Dim llngSize As Long
        Dim llngReceived As Long = 0
        Dim lintPercent As Integer = -1
        Dim lblnStatus As Boolean = False

        mstrErrorMessage = ""
        Try
            llngSize = GetFileSize(pstrFileName)

            Using lobjResponse As FtpWebResponse = GetResponse(pstrFileName, WebRequestMethods.Ftp.DownloadFile)
                Using lobjStream As Stream = lobjResponse.GetResponseStream(),
                      lobjFile As New FileStream(lstrLocalFile, FileMode.Create, FileAccess.Write)
                    Dim lbytBuffer(BUFFER_SIZE - 1) As Byte
                    Dim lintRead As Integer = lobjStream.Read(lbytBuffer, 0, BUFFER_SIZE)
                    Do While lintRead > 0
                        lobjFile.Write(lbytBuffer, 0, lintRead)
                        llngReceived += lintRead
                        Dim lintNow As Integer = If(llngSize > 0, CInt(Math.Min(100, llngReceived * 100 \ llngSize)), 0)
                        If lintNow <> lintPercent Then
                            lintPercent = lintNow
                            RaiseEvent DownloadProgress(lintPercent, llngReceived)
                        End If
                        lintRead = lobjStream.Read(lbytBuffer, 0, BUFFER_SIZE)
                    Loop
                End Using
            End Using
            If lintPercent < 100 Then RaiseEvent DownloadProgress(100, llngReceived)
            lblnStatus = True
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            mstrErrorMessage = GetFtpError(ex)
            Trace.WriteLine("FTP download of " & pstrFileName & " failed: " & mstrErrorMessage)
        End Try

        RaiseEvent DownloadStatus(lblnStatus)
        Return lblnStatus
    End Function

    ''' <summary>
    ''' Names of the files in the server folder.
    ''' </summary>
    ''' <returns>The names, or Nothing with ErrorMessage set.</returns>
    Public Function GetFileList() As String()
        mstrErrorMessage = ""
        Try
            Using lobjResponse As FtpWebResponse = GetResponse("", WebRequestMethods.Ftp.ListDirectory),
                  lobjReader As New StreamReader(lobjResponse.GetResponseStream())
                Return lobjReader.ReadToEnd().Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            mstrErrorMessage = GetFtpError(ex)
            Trace.WriteLine("FTP listing failed: " & mstrErrorMessage)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Extracts every file of a downloaded zip into pstrFolder, replacing the files there.
    ''' Throws when the file is no zip.
    ''' </summary>
    Public Shared Sub UnZip(ByVal pstrZipFile As String, ByVal pstrFolder As String)
        Using lobjZip As Compression.ZipArchive = Compression.ZipFile.OpenRead(pstrZipFile)
            For Each lobjEntry As Compression.ZipArchiveEntry In lobjZip.Entries
                Dim lstrTarget As String = Path.Combine(pstrFolder, lobjEntry.FullName)
                If lobjEntry.Name = "" Then
                    Directory.CreateDirectory(lstrTarget)
                Else
                    Directory.CreateDirectory(Path.GetDirectoryName(lstrTarget))
                    Compression.ZipFileExtensions.ExtractToFile(lobjEntry, lstrTarget, True)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The file's size from its directory line: Mono sends SIZE in ASCII mode, which servers refuse.
    ''' Reads the Unix layout ("-rw-r--r-- 1 owner group SIZE Mon dd hh:mm name") and the DOS one
    ''' ("mm-dd-yy hh:mmAM SIZE name"); 0 when neither fits.
    ''' </summary>
    Private Function GetFileSize(ByVal pstrFileName As String) As Long
        Dim lstrLine As String
        Using lobjResponse As FtpWebResponse = GetResponse(pstrFileName, WebRequestMethods.Ftp.ListDirectoryDetails),
              lobjReader As New StreamReader(lobjResponse.GetResponseStream())
            lstrLine = lobjReader.ReadLine()
        End Using
        If lstrLine Is Nothing Then Return 0
        Dim lstrFields() As String = lstrLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim llngSize As Long = 0
        If lstrFields.Length > 4 AndAlso lstrLine.StartsWith("-") Then
            Long.TryParse(lstrFields(4), llngSize)
        ElseIf lstrFields.Length > 3 Then
            Long.TryParse(lstrFields(2), llngSize)
        End If
        Return llngSize
    End Function

    Private Function GetResponse(ByVal pstrFileName As String, ByVal pstrMethod As String) As FtpWebResponse
        Dim lstrUri As String = "ftp://" & mstrServer & "/"
        If Not String.IsNullOrEmpty(mstrPath) Then lstrUri &= mstrPath.Trim("/"c) & "/"
        Dim lobjRequest As FtpWebRequest = CType(WebRequest.Create(lstrUri & pstrFileName), FtpWebRequest)
        lobjRequest.Method = pstrMethod
        lobjRequest.UseBinary = True
        lobjRequest.UsePassive = True
        lobjRequest.KeepAlive = False
        If Not String.IsNullOrEmpty(mstrUserName) Then
            lobjRequest.Credentials = New NetworkCredential(mstrUserName, mstrPassword)
        End If
        Return CType(lobjRequest.GetResponse(), FtpWebResponse)
    End Function

    ''' <summary>
    ''' The server's reply line where there is one (e.g. "530 Authentication failed."), else the
    ''' exception's message.
    ''' </summary>
    Private Shared Function GetFtpError(ByVal ex As Exception) As String
        Dim lobjWebEx As WebException = TryCast(ex, WebException)
        If lobjWebEx IsNot Nothing AndAlso TypeOf lobjWebEx.Response Is FtpWebResponse Then
            Dim lstrStatus As String = CType(lobjWebEx.Response, FtpWebResponse).StatusDescription
            If Not String.IsNullOrEmpty(lstrStatus) Then Return lstrStatus.Trim()
        End If
        Return ex.Message
    End Function

End Class
