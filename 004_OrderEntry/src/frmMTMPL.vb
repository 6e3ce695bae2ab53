''' <summary>
''' Online mark-to-market profit and loss (gfrmOnlineMTMPL). The user setting that shows it is
''' forced off (modMDI.UserSettings) and nothing opens it yet; TokenColl holds the scrips
''' ("token^exchangeId^marketId") of the positions it values, and GetOpenMessage subscribes to
''' their prices.
''' </summary>
Public Class frmMTMPL
    Inherits GUI.cmpForm

    Private mobjTokenColl As New ArrayList

    Public Sub New()
        MyBase.New()
        Me.Text = "Online MTM P/L"
    End Sub

    Public ReadOnly Property TokenColl() As ArrayList
        Get
            Return mobjTokenColl
        End Get
    End Property

    ''' <summary>OPENMBP|user|key|token~token... for the scrips in TokenColl ("" when none)</summary>
    Public Function GetOpenMessage() As String
        If mobjTokenColl.Count = 0 Then Return ""
        Dim lobjTokens As New List(Of String)
        For Each lobjToken As Object In mobjTokenColl
            lobjTokens.Add(CStr(lobjToken))
        Next
        Return "OPENMBP|" & gobjUtilityLoginDetails.UserId & "|" & gobjUtilityConnParameters.LoginKeyValue & "|" & String.Join("~", lobjTokens.ToArray)
    End Function
End Class
