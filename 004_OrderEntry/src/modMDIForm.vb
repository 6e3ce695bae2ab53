' Declares, within the modMDI module, a Ticker record of name, group, exchange and segment
' identifiers with a visibility flag, and TickerData positions 0 to 3 for its first four fields.
#Region "Imports"

Imports Options
Imports BoFramework

Imports System.Timers
Imports System.Windows.Forms
Imports System.Threading.Timer

Imports Tools
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Implementation

#End Region
Partial Module modMDI
    Public Structure Ticker
        Dim Name As String
        Dim GroupId As String
        Dim ExchangeId As String
        Dim SegmentId As String
        Dim Visible As Boolean    'true or false
    End Structure
    Public Enum TickerData
        Name = 0
        GroupId = 1
        ExchangeId = 2
        SegmentId = 3
    End Enum
End Module
