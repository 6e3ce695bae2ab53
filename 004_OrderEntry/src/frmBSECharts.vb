''' <summary>
''' Chart of a BSE equity scrip, opened from the market watch's chart menu with the scrip's symbol
''' and BSE scrip code. OpenReport shows it in the program's chart (Chart.exe), keyed by the
''' scrip code on BSE equity; this window only names the scrip.
''' </summary>
Public Class frmBSECharts
    Inherits GUI.cmpForm

    Private mstrSymbol As String = ""
    Private mstrScripCode As String = ""

    Public Sub New()
        MyBase.New()
        Me.Text = "BSE Chart"
    End Sub

    Public Property Symbol() As String
        Get
            Return mstrSymbol
        End Get
        Set(ByVal value As String)
            mstrSymbol = value
            Me.Text = "BSE Chart - " & value
        End Set
    End Property

    Public Property ScripCode() As String
        Get
            Return mstrScripCode
        End Get
        Set(ByVal value As String)
            mstrScripCode = value
        End Set
    End Property

    Public Sub OpenReport()
        OpenChartWindow(mstrScripCode & "^" & Constants.General.EX_BSE_VALUE & "^" & Constants.General.MKT_EQUITY_VALUE)
        Me.Close()
    End Sub
End Class
