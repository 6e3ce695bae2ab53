''' <summary>
''' Status strip of the main window that shows the latest trades, newest first, one panel each
''' (TradeTickerSettings.NoOfPanels panels), buy trades in BuyColor and sell trades in SellColor.
''' </summary>
Public Class TradeTicker
    Inherits StatusStrip

    Public Sub New()
        MyBase.New()
        Me.SizingGrip = False
    End Sub

    ''' <summary>puts a trade in front; the oldest one drops off when all panels are full</summary>
    Public Sub AddTrade(ByVal pstrTrade As String, ByVal pstrBuySell As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, String)(AddressOf AddTrade), pstrTrade, pstrBuySell)
            Exit Sub
        End If
        Dim lintPanels As Integer = 5
        If IsNumeric(TradeTickerSettings.NoOfPanels) AndAlso CInt(TradeTickerSettings.NoOfPanels) > 0 Then lintPanels = CInt(TradeTickerSettings.NoOfPanels)

        Dim lobjPanel As New ToolStripStatusLabel(pstrTrade)
        lobjPanel.BorderSides = ToolStripStatusLabelBorderSides.Right
        If pstrBuySell = Constants.General.BUY_VALUE OrElse pstrBuySell.ToUpper = Constants.General.BUY.ToUpper Then
            lobjPanel.ForeColor = Color.FromArgb(CInt(TradeTickerSettings.BuyColor))
        Else
            lobjPanel.ForeColor = Color.FromArgb(CInt(TradeTickerSettings.SellColor))
        End If
        Me.Items.Insert(0, lobjPanel)
        While Me.Items.Count > lintPanels
            Me.Items.RemoveAt(Me.Items.Count - 1)
        End While
    End Sub
End Class
