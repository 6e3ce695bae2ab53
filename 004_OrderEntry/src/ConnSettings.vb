Imports System.IO

''' <summary>
''' Connection settings of one profile (LAN, INTERNET, LEASED LINE): application server, proxy,
''' FTP, lock and logout intervals, HTTP and socket options. Each profile has its own file in
''' StartupPath, like the ports files: ConnSettings.txt (LAN and anything else),
''' IConnSettings.txt (INTERNET), LConnSettings.txt (LEASED LINE). Lines are KEY=value.
''' </summary>
Public Class ConnSettings

    ''' <summary>
    ''' Both defaults are in minutes and are written back to the file unchanged by SaveSettings, so
    ''' a profile file that never set these keys ends up holding 30 and 480 after its first save.
    ''' </summary>
    Public Const DEFAULT_LOCK_INTERVAL As Long = 30     ' minutes without input before the terminal locks
    Public Const DEFAULT_LOGOUT_INTERVAL As Long = 480  ' minutes without input before logout

    ''' <summary>
    ''' GetFileName picks one of these three names by profile, so each profile keeps a separate file
    ''' in StartupPath.
    ''' </summary>
    Private Const LAN_SETTINGS As String = "ConnSettings.txt"
    Private Const INTERNET_SETTINGS As String = "IConnSettings.txt"
    Private Const LEASE_SETTINGS As String = "LConnSettings.txt"

    ''' <summary>
    ''' A new instance starts from these defaults, and ReadSettings overwrites only the keys its
    ''' file contains. A reused instance therefore keeps values from an earlier read for any key the
    ''' next file lacks.
    ''' </summary>
    Public Server As String = ""
    Public ProxyServer As String = ""
    Public ProxyPort As String = ""
    Public ProxyUser As String = ""
    Public ProxyPassword As String = ""
    Public VSATUser As Boolean = False
    Public FtpServer As String = ""
    Public FtpUserName As String = ""
    Public FtpPassword As String = ""
    Public FtpPath As String = ""
    Public FtpMastersFileName As String = "Masters.zip"
    Public FtpScreensFileName As String = "Screens.zip"
    Public FtpCommoditiesFileName As String = ""
    Public LockInterval As Long = DEFAULT_LOCK_INTERVAL
    Public LogOutTime As Long = DEFAULT_LOGOUT_INTERVAL
    Public HTTPTimeOut As Integer = Constants.General.HTTP_TIMEOUT_MIN
    Public HTTPCompressed As Boolean = False
    Public UseSecureHTTP As Boolean = False
    Public SocketCompression As String = SocketConnection.SocketHelper.Compression_Normal
    Public CombinedMBP As Boolean = False

    ''' <summary>file of a profile, in StartupPath</summary>
    Public Shared Function GetFileName(ByVal pstrProfile As String) As String
        Dim strFile As String
        ' The comparison is exact and case-sensitive: "internet", an empty string or Nothing all
        ' fall through to the LAN file.
        If pstrProfile = "INTERNET" Then
            strFile = INTERNET_SETTINGS
        ElseIf pstrProfile = "LEASED LINE" Then
            strFile = LEASE_SETTINGS
        Else
            strFile = LAN_SETTINGS
        End If
        Return Path.Combine(Application.StartupPath, strFile)
    End Function

    ''' <summary>reads the profile's file; keys missing from the file keep their defaults</summary>
    Public Sub ReadSettings(ByVal pstrProfile As String)
        Dim strFile As String = GetFileName(pstrProfile)
        ' A missing file is only traced, not thrown, so the caller silently gets the field
        ' defaults.
        If Not File.Exists(strFile) Then
            Trace.WriteLine("Error in ReadSettings. File not found." & strFile)
            Exit Sub
        End If
        For Each strLine As String In File.ReadAllLines(strFile)
            ' The limit of 2 splits only at the first "=", so "FTPPASSWORD=a=b" yields the value
            ' "a=b". Lines without "=" are skipped.
            Dim arrParts() As String = strLine.Split(New Char() {"="c}, 2)
            If arrParts.Length <> 2 Then Continue For
            Dim strValue As String = arrParts(1).Trim
            ' Keys are trimmed and upper-cased, so " ftpPath =x" still matches. Unknown keys are
            ' ignored, and when a key repeats, the last line wins.
            Select Case arrParts(0).Trim.ToUpper
                Case "SERVER" : Server = strValue
                Case "PROXYSERVER" : ProxyServer = strValue
                Case "PROXYPORT" : ProxyPort = strValue
                Case "PROXYUSER" : ProxyUser = strValue
                Case "PROXYPASSWORD" : ProxyPassword = strValue
                Case "VSATUSER" : VSATUser = IsYes(strValue)
                Case "FTPSERVER" : FtpServer = strValue
                Case "FTPUSERNAME" : FtpUserName = strValue
                Case "FTPPASSWORD" : FtpPassword = strValue
                Case "FTPPATH" : FtpPath = strValue
                Case "FTPMASTERSFILENAME" : FtpMastersFileName = strValue
                Case "FTPSCREENSFILENAME" : FtpScreensFileName = strValue
                Case "FTPCOMMODITIESFILENAME" : FtpCommoditiesFileName = strValue
                ' A non-numeric value keeps the current value. A fractional one is rounded by
                ' CLng, so "12.7" becomes 13. A numeric string beyond the Long range makes CLng
                ' throw out of ReadSettings.
                Case "LOCKINTERVAL" : If IsNumeric(strValue) Then LockInterval = CLng(strValue)
                Case "LOGOUTTIME" : If IsNumeric(strValue) Then LogOutTime = CLng(strValue)
                Case "HTTPTIMEOUT" : If IsNumeric(strValue) Then HTTPTimeOut = CInt(strValue)
                Case "HTTPCOMPRESSED" : HTTPCompressed = IsYes(strValue)
                Case "USESECUREHTTP" : UseSecureHTTP = IsYes(strValue)
                Case "SOCKETCOMPRESSION" : SocketCompression = strValue
                Case "COMBINEDMBP" : CombinedMBP = IsYes(strValue)
            End Select
        Next
    End Sub

    ''' <summary>rewrites the profile's file with every key</summary>
    Public Sub SaveSettings(ByVal pstrProfile As String)
        ' Append is False, so the file is truncated or created. Only the keys listed below
        ' survive, and any other lines in the old file are lost.
        Dim objWriter As New StreamWriter(GetFileName(pstrProfile), False)
        Try
            objWriter.WriteLine("SERVER=" & Server)
            objWriter.WriteLine("PROXYSERVER=" & ProxyServer)
            objWriter.WriteLine("PROXYPORT=" & ProxyPort)
            objWriter.WriteLine("PROXYUSER=" & ProxyUser)
            objWriter.WriteLine("PROXYPASSWORD=" & ProxyPassword)
            objWriter.WriteLine("VSATUSER=" & YesNo(VSATUser))
            objWriter.WriteLine("FTPSERVER=" & FtpServer)
            objWriter.WriteLine("FTPUSERNAME=" & FtpUserName)
            objWriter.WriteLine("FTPPASSWORD=" & FtpPassword)
            objWriter.WriteLine("FTPPATH=" & FtpPath)
            objWriter.WriteLine("FTPMASTERSFILENAME=" & FtpMastersFileName)
            objWriter.WriteLine("FTPSCREENSFILENAME=" & FtpScreensFileName)
            objWriter.WriteLine("FTPCOMMODITIESFILENAME=" & FtpCommoditiesFileName)
            objWriter.WriteLine("LOCKINTERVAL=" & LockInterval)
            objWriter.WriteLine("LOGOUTTIME=" & LogOutTime)
            objWriter.WriteLine("HTTPTIMEOUT=" & HTTPTimeOut)
            objWriter.WriteLine("HTTPCOMPRESSED=" & YesNo(HTTPCompressed))
            objWriter.WriteLine("USESECUREHTTP=" & YesNo(UseSecureHTTP))
            objWriter.WriteLine("SOCKETCOMPRESSION=" & SocketCompression)
            objWriter.WriteLine("COMBINEDMBP=" & YesNo(CombinedMBP))
        Finally
            ' Close runs in Finally, so the handle is released even when a write throws. The file
            ' then holds only the lines written before the failure.
            objWriter.Close()
        End Try
    End Sub

    Private Shared Function IsYes(ByVal pstrValue As String) As Boolean
        ' The caller has already trimmed the value, and the match ignores case. Only "Y" and
        ' "TRUE" give True, so "YES" or "1" read as False.
        Return pstrValue.ToUpper = "Y" OrElse pstrValue.ToUpper = "TRUE"
    End Function

    Private Shared Function YesNo(ByVal pblnValue As Boolean) As String
        ' The Y/N written here is what IsYes reads back, so a save followed by a read keeps every
        ' flag.
        If pblnValue Then Return "Y"
        Return "N"
    End Function

End Class
