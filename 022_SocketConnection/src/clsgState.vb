''' <summary>
''' One client of the local ServerSocket (Chart.exe or the Excel add-in). intIndex is its position
''' in ServerSocket.gobjList and stays valid after it disconnects; sTag says what the client is
''' ("CHART", "ExcelId"), set by the program from its first messages.
''' </summary>
Public Class clsgState
    Public sTag As String
    Public intIndex As Integer
    Public Client As TcpClient
    Public Connected As Boolean
    Friend Buffer As New Text.StringBuilder

    Public Sub New(ByVal pobjClient As TcpClient, ByVal pintIndex As Integer)
        Client = pobjClient
        intIndex = pintIndex
        Connected = True
    End Sub
End Class
